<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class ctrlNav
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlNav))
        Me.cboNav = New System.Windows.Forms.ComboBox()
        Me.mnuNav = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miViewRecord = New System.Windows.Forms.ToolStripMenuItem()
        Me.miViewRecordGrid = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepView = New System.Windows.Forms.ToolStripSeparator()
        Me.miCopyName = New System.Windows.Forms.ToolStripMenuItem()
        Me.miCopyList = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepCopyKey = New System.Windows.Forms.ToolStripSeparator()
        Me.miCopyKey = New System.Windows.Forms.ToolStripMenuItem()
        Me.txtSearch = New System.Windows.Forms.TextBox()
        Me.btnClear = New System.Windows.Forms.PictureBox()
        Me.lstNav = New System.Windows.Forms.ListBox()
        Me.mnuUserFilter = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miUserFilterUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepF = New System.Windows.Forms.ToolStripSeparator()
        Me.miUserFilterClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.lblFilter = New System.Windows.Forms.Label()
        Me.btnFilter = New System.Windows.Forms.PictureBox()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.cboNav2 = New System.Windows.Forms.ComboBox()
        Me.mnuNav.SuspendLayout()
        CType(Me.btnClear, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuUserFilter.SuspendLayout()
        CType(Me.btnFilter, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cboNav
        '
        Me.cboNav.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboNav.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboNav.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboNav.BackColor = System.Drawing.Color.White
        Me.cboNav.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNav.ForeColor = System.Drawing.Color.Black
        Me.cboNav.FormattingEnabled = True
        Me.cboNav.Location = New System.Drawing.Point(3, 6)
        Me.cboNav.Name = "cboNav"
        Me.cboNav.Size = New System.Drawing.Size(415, 23)
        Me.cboNav.TabIndex = 0
        '
        'mnuNav
        '
        Me.mnuNav.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuNav.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miViewRecord, Me.miViewRecordGrid, Me.sepView, Me.miCopyName, Me.miCopyList, Me.sepCopyKey, Me.miCopyKey})
        Me.mnuNav.Name = "mnuGrid"
        Me.mnuNav.Size = New System.Drawing.Size(219, 126)
        '
        'miViewRecord
        '
        Me.miViewRecord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miViewRecord.Name = "miViewRecord"
        Me.miViewRecord.Size = New System.Drawing.Size(218, 22)
        Me.miViewRecord.Text = "View Record"
        '
        'miViewRecordGrid
        '
        Me.miViewRecordGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miViewRecordGrid.Name = "miViewRecordGrid"
        Me.miViewRecordGrid.Size = New System.Drawing.Size(218, 22)
        Me.miViewRecordGrid.Text = "View Record in Worksheet"
        '
        'sepView
        '
        Me.sepView.Name = "sepView"
        Me.sepView.Size = New System.Drawing.Size(215, 6)
        '
        'miCopyName
        '
        Me.miCopyName.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miCopyName.Name = "miCopyName"
        Me.miCopyName.Size = New System.Drawing.Size(218, 22)
        Me.miCopyName.Text = "Copy Selected Name"
        '
        'miCopyList
        '
        Me.miCopyList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miCopyList.Name = "miCopyList"
        Me.miCopyList.Size = New System.Drawing.Size(218, 22)
        Me.miCopyList.Text = "Copy Items to Clipboard"
        '
        'sepCopyKey
        '
        Me.sepCopyKey.Name = "sepCopyKey"
        Me.sepCopyKey.Size = New System.Drawing.Size(215, 6)
        '
        'miCopyKey
        '
        Me.miCopyKey.Name = "miCopyKey"
        Me.miCopyKey.Size = New System.Drawing.Size(218, 22)
        Me.miCopyKey.Text = "Copy Selected KeyID"
        '
        'txtSearch
        '
        Me.txtSearch.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtSearch.BackColor = System.Drawing.Color.White
        Me.txtSearch.ForeColor = System.Drawing.Color.Navy
        Me.txtSearch.Location = New System.Drawing.Point(3, 36)
        Me.txtSearch.Name = "txtSearch"
        Me.txtSearch.Size = New System.Drawing.Size(377, 21)
        Me.txtSearch.TabIndex = 1
        '
        'btnClear
        '
        Me.btnClear.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnClear.BackColor = System.Drawing.Color.Transparent
        Me.btnClear.BackgroundImage = CType(resources.GetObject("btnClear.BackgroundImage"), System.Drawing.Image)
        Me.btnClear.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnClear.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnClear.Location = New System.Drawing.Point(385, 30)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(32, 31)
        Me.btnClear.TabIndex = 3
        Me.btnClear.TabStop = False
        '
        'lstNav
        '
        Me.lstNav.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstNav.BackColor = System.Drawing.Color.White
        Me.lstNav.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.lstNav.ForeColor = System.Drawing.Color.Black
        Me.lstNav.FormattingEnabled = True
        Me.lstNav.ItemHeight = 15
        Me.lstNav.Location = New System.Drawing.Point(3, 97)
        Me.lstNav.Name = "lstNav"
        Me.lstNav.Size = New System.Drawing.Size(417, 135)
        Me.lstNav.MinimumSize = New System.Drawing.Size(0, 15)
        Me.lstNav.TabIndex = 2
        '
        'mnuUserFilter
        '
        Me.mnuUserFilter.AccessibleDescription = ""
        Me.mnuUserFilter.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuUserFilter.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miUserFilterUpdate, Me.sepF, Me.miUserFilterClear})
        Me.mnuUserFilter.Name = "mnuUtils"
        Me.mnuUserFilter.Size = New System.Drawing.Size(244, 54)
        '
        'miUserFilterUpdate
        '
        Me.miUserFilterUpdate.Name = "miUserFilterUpdate"
        Me.miUserFilterUpdate.Size = New System.Drawing.Size(243, 22)
        Me.miUserFilterUpdate.Text = "Update User Filter"
        '
        'sepF
        '
        Me.sepF.Name = "sepF"
        Me.sepF.Size = New System.Drawing.Size(240, 6)
        '
        'miUserFilterClear
        '
        Me.miUserFilterClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miUserFilterClear.Name = "miUserFilterClear"
        Me.miUserFilterClear.Size = New System.Drawing.Size(243, 22)
        Me.miUserFilterClear.Tag = "x"
        Me.miUserFilterClear.Text = "Clear User Filter (Until Reload)"
        '
        'lblFilter
        '
        Me.lblFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblFilter.AutoEllipsis = True
        Me.lblFilter.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilter.Location = New System.Drawing.Point(3, 68)
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(377, 21)
        Me.lblFilter.TabIndex = 3
        Me.lblFilter.Text = "No User Filter"
        '
        'btnFilter
        '
        Me.btnFilter.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFilter.BackColor = System.Drawing.Color.Transparent
        Me.btnFilter.BackgroundImage = CType(resources.GetObject("btnFilter.BackgroundImage"), System.Drawing.Image)
        Me.btnFilter.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnFilter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnFilter.Location = New System.Drawing.Point(385, 63)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(32, 31)
        Me.btnFilter.TabIndex = 6
        Me.btnFilter.TabStop = False
        '
        'lblCount
        '
        Me.lblCount.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lblCount.AutoSize = True
        Me.lblCount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCount.Location = New System.Drawing.Point(6, 249)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(60, 15)
        Me.lblCount.TabIndex = 7
        Me.lblCount.Text = "Count = 0"
        '
        'cboNav2
        '
        Me.cboNav2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboNav2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboNav2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboNav2.BackColor = System.Drawing.Color.White
        Me.cboNav2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboNav2.ForeColor = System.Drawing.Color.Black
        Me.cboNav2.FormattingEnabled = True
        Me.cboNav2.Location = New System.Drawing.Point(3, 100)
        Me.cboNav2.Name = "cboNav2"
        Me.cboNav2.Size = New System.Drawing.Size(415, 23)
        Me.cboNav2.TabIndex = 8
        Me.cboNav2.Visible = False
        '
        'ctrlNav
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.Transparent
        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Controls.Add(Me.cboNav2)
        Me.Controls.Add(Me.lblCount)
        Me.Controls.Add(Me.btnFilter)
        Me.Controls.Add(Me.lblFilter)
        Me.Controls.Add(Me.lstNav)
        Me.Controls.Add(Me.btnClear)
        Me.Controls.Add(Me.txtSearch)
        Me.Controls.Add(Me.cboNav)
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.Name = "ctrlNav"
        Me.Size = New System.Drawing.Size(423, 276)
        Me.mnuNav.ResumeLayout(False)
        CType(Me.btnClear, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuUserFilter.ResumeLayout(False)
        CType(Me.btnFilter, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents cboNav As ComboBox
    Friend WithEvents mnuNav As ContextMenuStrip
    Friend WithEvents miCopyList As ToolStripMenuItem
    Friend WithEvents miCopyName As ToolStripMenuItem
    Friend WithEvents txtSearch As TextBox
    Friend WithEvents btnClear As PictureBox
    Friend WithEvents lstNav As ListBox
    Friend WithEvents miViewRecord As ToolStripMenuItem
    Friend WithEvents sepView As ToolStripSeparator
    Friend WithEvents mnuUserFilter As ContextMenuStrip
    Friend WithEvents miUserFilterUpdate As ToolStripMenuItem
    Friend WithEvents sepF As ToolStripSeparator
    Friend WithEvents miUserFilterClear As ToolStripMenuItem
    Friend WithEvents lblFilter As Label
    Friend WithEvents btnFilter As PictureBox
    Friend WithEvents lblCount As Label
    Friend WithEvents sepCopyKey As ToolStripSeparator
    Friend WithEvents miCopyKey As ToolStripMenuItem
    Friend WithEvents miViewRecordGrid As ToolStripMenuItem
    Friend WithEvents cboNav2 As ComboBox
End Class
