Partial Friend Class ctrlSheet
    Inherits System.Windows.Forms.UserControl

    Friend WithEvents sepSaveCols As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem7 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem6 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem5 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem4 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripMenuItem3 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepIndex As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miTableIndex As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepUserFilter As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miUserFilterUpdate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miUserFilterClear As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepCopyPwd As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miCopyPwd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miOpenWebsite As ToolStripMenuItem

#Region "events"
    Friend Event _ClosePage As _ClosePageEventHandler
    Friend Event _RequestEdit As _RequestEditEventHandler
    Friend Event _RequestLoadData As _RequestLoadDataEventHandler
    Friend Event _RequestPrintReports As _RequestPrintReportsEventHandler
    Friend Event _RequestCopyRecord As _RequestCopyRecordEventHandler
    Friend Event _RequestBatchEdit As _RequestBatchEditEventHandler
    Friend Event _RequestTextFormatting As _RequestTextFormattingEventHandler
    Friend Event _RequestDeduplicateTable As _RequestDeduplicateTableEventHandler
    Friend Event _RequestResaveTable As _RequestResaveTableEventHandler
    Friend Event _RequestImportData As _RequestImportDataEventHandler
    Friend Event _RequestExportData As _RequestExportDataEventHandler
    Friend Event _RequestRenumberAutoNumberField As _RequestRenumberAutoNumberFieldEventHandler
    Friend Event _RequestSwapAutoNumberValues As _RequestSwapAutoNumberValuesEventHandler
    Friend Event _RequestTextSearch As _RequestTextSearchEventHandler
    Friend Event _RequestOptionClicked As _RequestOptionClickedEventHandler
#End Region

End Class
