''' <summary>
''' The login dialog. The name and password are checked against the active rows of the security
''' table that objSysSecurity passes in; the dialog stays open until they match or the user cancels.
''' </summary>
Friend Class dlgSecurity
    Inherits baseDlg
    Private _secTbl As DataTable = Nothing
    Private _userName As String = ""

    ''' <summary>
    ''' On success lastUser holds the user name as the security row stores it, and True is returned.
    ''' Cancel returns False and leaves lastUser as it was.
    ''' </summary>
    Friend Function PromptForLoginInfo(ByRef lastUser As String, ByVal secTbl As DataTable, ByVal curDB As String, ByVal changeLogin As Boolean) As Boolean
        Dim retValue As Boolean = False
        Try
            MyBase._myName = "dlgSecurity."
            MyBase._backcolorDark = gPrefs.PrefFormBackColor
            MyBase._isClosing = False
            _secTbl = secTbl
            If changeLogin Then Me.Text = "Change Login"
            lblDB.Text = curDB
            txtName.Text = lastUser
            gForms.LocateMe(Me, False, "", False, False)
            ' A known name puts the cursor in the password box.
            If lastUser.Length > 0 Then Me.ActiveControl = txtPwd
            If MyBase.ShowDialog() = System.Windows.Forms.DialogResult.OK Then
                lastUser = _userName
                retValue = True
            End If
            gForms.LocateMeSave(Me, "")
        Catch ex As Exception
            gLogs.WriteErrorLog("PromptForLoginInfo Failed:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            _secTbl = Nothing
        End Try
        Return retValue
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        TryOKClick()
    End Sub

    Private Sub txtPwd_KeyUp(sender As Object, e As KeyEventArgs) Handles txtPwd.KeyUp
        If e.KeyCode = Keys.Enter Then TryOKClick()
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        On Error Resume Next
        _isClosing = True
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub TryOKClick()
        Try
            ' The same lookup objSysSecurity makes after the dialog: one active row with this name.
            Dim drs As DataRow() = _secTbl.Select("User_Name = '" & Replace(txtName.Text.Trim, "'", "''") & "' AND " & FILTER_ACTIVE)
            If drs.Length <> 1 Then
                txtName.Select()
                MessageBox.Show("Unable to find this Login Name in this database.", "User Not Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ElseIf gText.UnencryptText(drs(0)("User_Password").ToString) <> txtPwd.Text Then
                ' Passwords are stored encrypted and compared as objSysSecurity and dlgChgPwd do.
                txtPwd.Select()
                txtPwd.SelectAll()
                MessageBox.Show("The Password is not correct.", "Incorrect Password", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                _userName = drs(0)("User_Name").ToString
                _isClosing = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
