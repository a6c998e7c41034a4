Partial Class ctrlFlds
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents btnRefresh As Button
    Friend WithEvents btnBrowse As Button
    Friend WithEvents btnAttPreview As Button
    Friend WithEvents btnCustomSm As Button
    Friend WithEvents mnuRefresh As ContextMenuStrip
    Friend WithEvents miRefresh As ToolStripMenuItem
    Friend WithEvents miRefreshNew As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents miRefreshEdit As ToolStripMenuItem
    Friend WithEvents mnuDefaults As ContextMenuStrip
    Friend WithEvents miDefaultSet As ToolStripMenuItem
    Friend WithEvents miDefaultClear As ToolStripMenuItem
    Friend WithEvents btnColor As Button
    Friend WithEvents btnHelp As Button
    Friend WithEvents pnlControls As Panel
    Friend WithEvents btnComment As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents btnDown As Button
    Friend WithEvents btnUp As Button
    Friend WithEvents miSearchList As ToolStripMenuItem
    Friend WithEvents sepList As ToolStripSeparator
    Friend WithEvents btnCustomFront As Button
    Friend WithEvents txtFileName As TextBox
    Friend WithEvents mnuOpts As ContextMenuStrip
    Friend WithEvents btnOpts As PictureBox
    Friend WithEvents btnStickyNote As PictureBox
    Friend WithEvents miRefreshList As ToolStripMenuItem
    Friend WithEvents tsOptions As ToolStrip
    Friend WithEvents mnuToolbarColor As ContextMenuStrip
    Friend WithEvents miTextColor As ToolStripMenuItem
    Friend WithEvents miToolbarWhite As ToolStripMenuItem
    Friend WithEvents miToolbarBlack As ToolStripMenuItem
    Friend WithEvents mnuAppSettings As ContextMenuStrip
    Friend WithEvents miAppSettingsRefresh As ToolStripMenuItem
    Friend WithEvents sepEdit As ToolStripSeparator
    Friend WithEvents miAppSettingsEdit As ToolStripMenuItem
    Friend WithEvents btnAppSettings As Button

    Friend Event _ButtonClickBrowse As _ButtonClickBrowseEventHandler
    Friend Event _ButtonClickColor As _ButtonClickColorEventHandler
    Friend Event _RequestRefreshList As _RequestRefreshListEventHandler
    Friend Event _RequestRefreshAddEditItem As _RequestRefreshAddEditItemEventHandler
    Friend Event _ComboBoxValueChanged As _ComboBoxValueChangedEventHandler
    Friend Event _CheckBoxValueChanged As _CheckBoxValueChangedEventHandler
    Friend Event _ListBoxDoubleClick As _ListBoxDoubleClickEventHandler
    Friend Event _ListBoxItemSelected As _ListBoxItemSelectedEventHandler
End Class
