''' <summary>
''' The report list of the main window. It shows the active System_Reports rows that match the
''' table filter, one node per Report_Category with its report titles below it, and raises
''' _ShowReport with the title of the report the user chooses.
''' </summary>
Friend Class ctrlMainTab
    Friend Event _ShowReport(ByVal reportName As String)
    ''' <summary>
    ''' fMain handles this event with the vendor's support access. Nothing in this control raises
    ''' it, so that access stays shut.
    ''' </summary>
    Friend Event _BackDoorOpen()

    ''' <summary>
    ''' showCategories is a "|"-separated list of the categories to show; an empty list shows every
    ''' category. Single-record reports need a current record, so they are left out unless
    ''' showSingleReports is set. categoryColor is ARGB integer text, as in Default_Color. The
    ''' support access flag is not used: this control never opens that access.
    ''' </summary>
    Friend Sub InitializeControl(ByVal showReports As Boolean, ByVal showSingleReports As Boolean,
                                 ByVal enableReports As Boolean, ByVal allowSupportAccess As Boolean,
                                 ByVal showCategories As String, ByVal tableFilter As String, ByVal categoryColor As String)
        Dim dt As DataTable = Nothing
        Dim catList As New List(Of String)
        Dim catNode As TreeNode = Nothing
        Try
            tvReports.Nodes.Clear()
            Me.Visible = showReports
            tvReports.Enabled = enableReports
            If Not showReports Then Exit Sub
            If showCategories.Length > 0 Then catList.AddRange(showCategories.Split("|"c))
            Dim catColor As Color = Color.FromArgb(CInt(categoryColor))

            ' Sorted by category, so the rows of one category come together under one node.
            dt = gBase.ReadTableData(gBase._tblSysReports, False, 0, tableFilter, "Report_Category ASC, Report_Title ASC", False, False)
            If dt Is Nothing Then Exit Sub
            For Each dRow As DataRow In dt.Rows
                Dim cat As String = dRow("Report_Category").ToString
                If catList.Count > 0 AndAlso Not catList.Contains(cat) Then Continue For
                If Not showSingleReports AndAlso dRow("Is_SingleReport").ToString = "Yes" Then Continue For
                If catNode Is Nothing OrElse catNode.Text <> cat Then
                    catNode = tvReports.Nodes.Add(cat)
                    catNode.BackColor = catColor
                End If
                catNode.Nodes.Add(dRow("Report_Title").ToString)
            Next
            tvReports.ExpandAll()
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        Finally
            dt = Nothing
        End Try
    End Sub

    Friend Sub CloseControl()
        On Error Resume Next
        tvReports.Nodes.Clear()
    End Sub

    Private Sub ShowReport(ByVal reportNode As TreeNode)
        ' Only report nodes (level 1) are reports; category nodes do nothing.
        If reportNode IsNot Nothing AndAlso reportNode.Level = 1 Then RaiseEvent _ShowReport(reportNode.Text)
    End Sub

    Private Sub tvReports_NodeMouseDoubleClick(sender As Object, e As TreeNodeMouseClickEventArgs) Handles tvReports.NodeMouseDoubleClick
        ShowReport(e.Node)
    End Sub

    Private Sub tvReports_KeyDown(sender As Object, e As KeyEventArgs) Handles tvReports.KeyDown
        If e.KeyCode = Keys.Enter Then ShowReport(tvReports.SelectedNode)
    End Sub

End Class
