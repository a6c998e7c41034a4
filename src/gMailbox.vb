''' <summary>
''' Keeps a single shared mailbox dialog and adds files to it, creating a new dialog when there is
''' none or the previous one was disposed. Hide and show only change the window state of an existing
''' dialog. Closing tears the dialog down and clears the shared reference, so the next added file
''' builds a fresh one. A separate helper asks the user to edit an email subject and suggests a
''' default. Errors are logged rather than raised.
''' </summary>
Friend NotInheritable Class gMailbox
    ''' <summary>
    ''' Shared by every call; it is Nothing until the first file is added and again after
    ''' CloseMailbox.
    ''' </summary>
    Private Shared _thisDlg As dlgMailbox = Nothing

#Region "Allow user to add files to our mailbox for sending emails"
    Friend Shared Sub AddFileToMailbox(filePath As String, Optional parentRecordKeyID As String = "",
                                       Optional parentTable As String = "")
        Try
            If _thisDlg Is Nothing Then
                _thisDlg = New dlgMailbox
            Else
                ' A dialog the user closed is disposed but still referenced, so a new one replaces
                ' it.
                If _thisDlg.IsDisposed = True Then
                    _thisDlg = New dlgMailbox
                End If
            End If
            _thisDlg.AddDocumentFileToList(filePath, parentRecordKeyID, parentTable)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Shared Function HideMailbox() As Boolean
        Dim bReply As Boolean = False
        Try
            If _thisDlg IsNot Nothing Then
                _thisDlg.WindowState = FormWindowState.Minimized
                ' True only means a dialog existed to minimize; with no dialog the result is
                ' False.
                bReply = True
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            bReply = False
        End Try
        Return bReply
    End Function

    Friend Shared Sub ShowMailbox()
        Try
            If _thisDlg IsNot Nothing Then
                _thisDlg.WindowState = FormWindowState.Normal
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Shared Sub CloseMailbox()
        ' Errors from closing are ignored, and the reference is still cleared.
        On Error Resume Next
        If _thisDlg IsNot Nothing Then
            _thisDlg.CloseThisDialog()
            _thisDlg = Nothing
        End If
    End Sub

    Friend Shared Function PromptUserForSubjectChange(currentSubject As String,
                                                      tableName As String, fileCount As Integer) As String
        PromptUserForSubjectChange = ""
        Dim sNewSubject As String = currentSubject
        Try
            ' A subject containing both brackets is replaced by a suggestion based on file count,
            ' for example 3 files gives "See Attached Files (3)".
            If sNewSubject.Contains("[") And sNewSubject.Contains("]") Then
                Select Case fileCount
                    Case 1
                        sNewSubject = "See Attached File"
                    Case 0
                        sNewSubject = "Attention: "
                    Case Else
                        sNewSubject = "See Attached Files (" & fileCount.ToString & ")"
                End Select
            End If
            ' Cancelling the input box returns an empty string to the caller.
            PromptUserForSubjectChange = InputBox("Edit Email Subject:", "Change Subject?", sNewSubject)
        Catch ex As Exception
            PromptUserForSubjectChange = currentSubject
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Function
#End Region

End Class
