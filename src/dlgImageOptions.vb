Imports System.Windows.Forms
Imports System.IO

Friend Class dlgImageOptions
    Inherits baseDlg

    Friend Function ShowImageOptions(ByRef imageFilePath As String) As Boolean
        '
        ' Opens a dialog with options to select a directory and a checkbox
        '   to set the image store to use the database.  Returns true if
        '   user clicks on 'ok', and sets the input string with the result.

        Dim success As Boolean = False

        Try
            '   Initialize class variables
            _myName = "dlgImageOptions."
            _allowEnterToCloseForm = False
            _isClosing = False
            _isLoaded = False

            '   Set the to the current value
            Me.txtDir.Text = imageFilePath
            ' An empty path is the signal for database storage, so the checkbox starts checked
            ' only when no folder is set.
            Me.chkOptDB.Checked = (imageFilePath.Length = 0)

            '   Open this form like a dialog
            Me.FormBorderStyle = FormBorderStyle.Sizable
            gForms.LocateMe(Me, False, "", False, False)

            ' Set after the checkbox is initialized so CheckedChanged ignores that programmatic
            ' change and only reacts to the user.
            _isLoaded = True
            If (Me.ShowDialog() = DialogResult.OK) Then
                ' imageFilePath changes only on OK; on Cancel or an exception the caller keeps its
                ' old value.
                imageFilePath = Me.txtDir.Text
                success = True
            End If

            ' save my position
            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return success
    End Function

    Private Sub btnBrowse_Click(sender As Object, e As System.EventArgs) Handles btnBrowse.Click
        '   Let user choose the image base directory
        Dim currentPath As String = Me.txtDir.Text
        Dim newPath As String = gDialogs.ShowOpenFolder("Choose Base Folder for Images", currentPath)
        ' An empty result leaves the current path unchanged.
        If (newPath.Length > 0) Then
            Me.txtDir.Text = newPath
        End If
    End Sub

    Private Sub chkOptDB_CheckedChanged(sender As Object, e As System.EventArgs) Handles chkOptDB.CheckedChanged
        If (_isLoaded) Then
            If (Me.chkOptDB.Checked) Then
                ' Clearing the path makes the returned value empty, matching database storage;
                ' unchecking leaves the box for the user to fill.
                Me.txtDir.Text = ""
            End If
        End If
    End Sub

    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click
        TryOKClick()
    End Sub

    Private Sub TryOKClick()
        Try
            ' DialogResult is left unset on failed validation, so the modal dialog stays open.
            If (ValidateInput()) Then
                ' user selection is OK
                _isClosing = True
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' just close without saving
        On Error Resume Next
        _isClosing = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Function ValidateInput() As Boolean
        '
        ' Check to make sure that the input directory exists
        '
        Dim success As Boolean = False

        Try
            If (Not Me.chkOptDB.Checked) Then
                '   Test to make sure that the new directory exists
                Me.txtDir.Text = Me.txtDir.Text.Trim()
                If (Me.txtDir.Text.Length = 0) Then
                    MessageBox.Show("Click the 'Browse' button to choose the Directory where images will be stored.", "No Folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.btnBrowse.Select()
                    ' Leaving here keeps success False.
                    Exit Try
                End If
                If (Not Directory.Exists(Me.txtDir.Text)) Then
                    MessageBox.Show("The selected directory either does not exist or you do not have access to it.  Please choose another location.", "Directory Not Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.btnBrowse.Select()
                    Exit Try
                End If
            Else
                ' Database storage is signalled by an empty path.
                Me.txtDir.Text = ""
            End If

            success = True

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return success
    End Function
End Class
