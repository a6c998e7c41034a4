' Hosts a report preview control in a maximized dialog and passes preview, print and PDF-export
' requests on to it. Each public entry point first calls SetupInterface, which creates, places and
' anchors the control on first use only. Later calls reuse that control. The close button and the
' control's _ClosePage event both go through CloseThisPage. Closing the form then raises
' FormClosing, which removes and disposes the control. Resize and visibility changes keep the
' control sized to the form.
Imports DataReports.ReportPrint
Imports DataReports.Session

Partial Friend Class dlgRptPreview
    Inherits baseDlg

    ''' <summary>
    ''' Declared WithEvents so its _ClosePage event can be handled below; it is created by
    ''' SetupInterface and released in FormClosing.
    ''' </summary>
    Private WithEvents _ctrlPreview As ctrlRptPreview = Nothing
    ''' <summary>
    ''' Copied into the preview control each time ShowReportPrintPreview runs, so set it before that
    ''' call.
    ''' </summary>
    Friend EMailSubjectTemplate As String = ""
    Friend EmailFileNameTemplate As String = ""

    ''' <summary>
    ''' Forwards every report argument to the control and maximizes the form, but shows it only when
    ''' previewReport is True; showModal chooses ShowDialog over a modeless Show.
    ''' </summary>
    Friend Sub ShowReportPrintPreview(ByRef rptDataTable As DataTable, ByVal layoutFileName As String, ByVal fontColor As String, ByVal fontName As String, ByVal previewReport As Boolean, Optional ByVal reportTitle As String = "", Optional ByVal reportID As String = "", Optional ByVal attachToRecordID As String = "", Optional ByVal attachTableName As String = "", Optional ByVal queryPromptText As String = "", Optional ByVal queryResultsText As String = "", Optional ByVal showModal As Boolean = False, Optional ByVal useTodayDate As Boolean = False)
        Try

            If SetupInterface() Then

                _ctrlPreview.EMailSubjectTemplate = EMailSubjectTemplate
                _ctrlPreview.EmailFileNameTemplate = EmailFileNameTemplate

                Me.Text = "Reports: " & layoutFileName
                _ctrlPreview.ShowReportPrintPreview(rptDataTable, layoutFileName, fontColor, fontName, previewReport, reportTitle, reportID, attachToRecordID, attachTableName, queryPromptText, queryResultsText, useTodayDate)
                Me.WindowState = FormWindowState.Maximized

                _isLoaded = True
                If previewReport Then
                    If showModal Then
                        Me.ShowDialog()
                    Else
                        ' Guards against showing a form that has already been disposed, which
                        ' would throw.
                        If Not Me.IsDisposed Then MyBase.Show()
                    End If
                End If
            End If
        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Sub PrintReport(ByRef rptDataTable As DataTable, ByVal layoutFileName As String, ByVal fontColor As String, ByVal fontName As String, Optional ByVal reportID As String = "", Optional ByVal queryPromptText As String = "", Optional ByVal queryResultsText As String = "")
        Try
            If SetupInterface() Then
                ' Uses the same hosted control as the preview, but the form itself is never shown.
                _ctrlPreview.PrintReport(rptDataTable, layoutFileName, fontColor, fontName, reportID, False, queryPromptText, queryResultsText)
            End If
        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Friend Sub SaveReportAsPDFFile(ByRef rptDataTable As DataTable, ByVal layoutFileName As String, ByVal fontColor As String, ByVal fontName As String, ByVal exportFilePath As String, ByVal addToMailbox As Boolean, Optional ByVal reportID As String = "", Optional ByVal queryPromptText As String = "", Optional ByVal queryResultsText As String = "")
        Try
            If SetupInterface() Then
                _ctrlPreview.SaveReportAsPDFFile(rptDataTable, layoutFileName, fontColor, fontName, exportFilePath, addToMailbox, reportID, queryPromptText, queryResultsText)
            End If
        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns True once the control exists, or False if an exception was caught and logged.
    ''' </summary>
    Private Function SetupInterface() As Boolean
        Dim state As Boolean = False

        Try
            _myName = "dlgDataRptPreview."

            _isClosing = True
            If _ctrlPreview Is Nothing Then
                _ctrlPreview = New ctrlRptPreview
                Me.Controls.Add(_ctrlPreview)

                With _ctrlPreview
                    .Location = New Point(2, 2)
                    ResizeMe()
                    ' A value of -1 sets every flag bit, so the control is anchored to all four
                    ' sides and stretches with the form.
                    .Anchor = CType(-1, AnchorStyles)
                    .Visible = True
                End With

                With btnClose
                    .Size = New Size(26, 26)
                    .Location = New Point(6, 3)
                    ' The control was added first, so the button must be brought to front to stay
                    ' visible over it.
                    .BringToFront()
                End With

                Dim tt As New ToolTip
                tt.SetToolTip(btnClose, "Close Report")
                btnClose.Select()
            End If

            state = Not _ctrlPreview Is Nothing
        Catch ex As System.Exception
            state = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return state
    End Function

    Private Sub dlgRptPreview_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize, Me.VisibleChanged
        ResizeMe()
    End Sub
    Private Sub ResizeMe()
        Try
            If _ctrlPreview IsNot Nothing Then
                With _ctrlPreview
                    ' Leaves a margin of 8 pixels in width and 40 in height; for example, a
                    ' 1000x700 form gives a 992x660 control.
                    .Size = New Size(Me.Width - 8, Me.Height - 40)
                End With
            End If
        Catch ex As System.Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' On Error Resume Next lets the close go on even if a cleanup step fails. Setting the field to
    ''' Nothing makes ResizeMe skip the control afterwards.
    ''' </summary>
    Private Sub dlgRptPreview_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        If _ctrlPreview IsNot Nothing Then
            Me.Controls.Remove(_ctrlPreview)
            _ctrlPreview.Dispose()
            _ctrlPreview = Nothing
        End If
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        CloseThisPage()
    End Sub

    Private Sub _ctrlPreview__ClosePage() Handles _ctrlPreview._ClosePage
        CloseThisPage()

    End Sub
    ''' <summary>
    ''' Both close paths end here; the control is told to close before the form closes, and the form
    ''' close then raises FormClosing for cleanup.
    ''' </summary>
    Private Sub CloseThisPage()
        On Error Resume Next
        _isClosing = True
        _ctrlPreview.CloseControl()
        Me.Close()
    End Sub

End Class
