''' <summary>
''' Shows a modal password dialog in one of two modes: changing a password, or just entering one.
''' Each prompt function sets the base-dialog fields and which controls are visible, calls
''' ShowDialog, and returns the typed text only when the dialog closed with OK; otherwise it returns
''' the blank initial value. The OK button and Enter in the last box both go through TryOKClick,
''' which sets DialogResult only after ValidateInput passes. The _isGettingPwd and _isNewPwd flags,
''' set by the prompt functions, decide which checks ValidateInput applies.
''' </summary>
Friend Class dlgChgPwd
    Inherits baseDlg
    ''' <summary>
    ''' Text the old-password box must match in change mode.
    ''' </summary>
    Private _correctPwd As String = ""
    ''' <summary>
    ''' True when the caller passes a zero-length current password, which hides the old-password row
    ''' and skips both old-password checks.
    ''' </summary>
    Private _isNewPwd As Boolean = False
    ''' <summary>
    ''' Set only by PromptToEnterPassword; it makes ValidateInput accept any non-empty txtPwd1 and
    ''' skip every other check.
    ''' </summary>
    Private _isGettingPwd As Boolean = False

    Friend Function PromptForPasswordChange(ByVal correctPwd As String) As String
        Dim retPwd As String = ""
        Try
            'constructor turned out to be unreliable, so I am moving this initialization to the prompt function. 
            MyBase._myName = "dlgPasswordChange."
            MyBase._allowEnterToCloseForm = False
            MyBase._backcolorDark = gPrefs.PrefFormBackColor
            MyBase._isClosing = False
            _correctPwd = correctPwd
            ' For example, passing a password of length 0 gives True, so only the new and confirm
            ' boxes stay visible.
            _isNewPwd = (correctPwd.Length = 0)
            If _isNewPwd Then
                lblPwd.Visible = False
                txtPwd1.Visible = False
                btnPwd1.Visible = False
            End If

            MyBase.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            gForms.LocateMe(Me, False, "", False, False)
            ' ValidateInput has already required txtPwd3 to equal txtPwd2, so either box holds the
            ' accepted new password.
            If (MyBase.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then retPwd = txtPwd3.Text
            gForms.LocateMeSave(Me, "")
        Catch ex As Exception
            ' Any exception is logged and the caller receives the blank retPwd.
            gLogs.WriteErrorLog("PromptForPasswordChange Failed:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
        Return retPwd
    End Function
    Friend Function PromptToEnterPassword() As String
        Dim retPwd As String = ""
        Try
            'constructor turned out to be unreliable, so I am moving this initialization to the prompt function. 
            MyBase._myName = "dlgPasswordChange."
            MyBase._allowEnterToCloseForm = False
            MyBase._backcolorDark = gPrefs.PrefFormBackColor
            MyBase._isClosing = False
            _correctPwd = ""
            _isNewPwd = False
            ' Enter mode reuses the first box as the single input, shows it masked, and hides the
            ' new and confirm fields.
            lblPwd.Text = "Enter Password"
            lblPwd.Visible = True
            txtPwd1.Visible = True
            txtPwd1.PasswordChar = "*"
            Label1.Visible = False
            Label2.Visible = False
            txtPwd2.Visible = False
            txtPwd3.Visible = False
            _isGettingPwd = True
            MyBase.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            gForms.LocateMe(Me, False, "", False, False)
            ' Here the result comes from txtPwd1, because it is the only visible input.
            If (MyBase.ShowDialog() = System.Windows.Forms.DialogResult.OK) Then retPwd = txtPwd1.Text
            gForms.LocateMeSave(Me, "")
        Catch ex As Exception
            gLogs.WriteErrorLog("PromptToEnterPassword Failed:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
        Return retPwd
    End Function

    Private Sub btnPwd1_Click(sender As Object, e As EventArgs) Handles btnPwd1.Click 'TogglePassword
        Try
            ' Clicking switches the first box between masked and plain text; only the branch that
            ' masks again copies the mask to the other two boxes.
            If txtPwd1.PasswordChar = "*" Then
                txtPwd1.PasswordChar = ""
            Else
                txtPwd1.PasswordChar = "*"
                txtPwd2.PasswordChar = txtPwd1.PasswordChar
                txtPwd3.PasswordChar = txtPwd1.PasswordChar
            End If
        Catch ex As Exception
            gLogs.WriteErrorLog("TogglePassword Failed:" & vbCrLf & ex.Message, ex.ToString, False)
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        TryOKClick()
    End Sub

    ''' <summary>
    ''' Setting DialogResult on a modal form closes it and makes ShowDialog return that value; if
    ''' validation fails, the form stays open.
    ''' </summary>
    Private Sub TryOKClick()
        Try
            If ValidateInput() Then
                _isClosing = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        On Error Resume Next
        _isClosing = True
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub txtPwd1_KeyUp(sender As Object, e As KeyEventArgs) Handles txtPwd1.KeyUp
        On Error Resume Next
        ' Keys.Enter and Keys.Return have the same value, so either test matches. Pressing Enter
        ' moves focus to the next box and selects its text.
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            txtPwd2.Select()
            txtPwd2.SelectAll()
        End If
    End Sub
    Private Sub txtPwd2_KeyUp(sender As Object, e As KeyEventArgs) Handles txtPwd2.KeyUp
        On Error Resume Next
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            txtPwd3.Select()
            txtPwd3.SelectAll()
        End If
    End Sub
    ''' <summary>
    ''' Pressing Enter in the confirm box submits the form, just as the OK button does.
    ''' </summary>
    Private Sub txtPwd3_KeyUp(sender As Object, e As KeyEventArgs) Handles txtPwd3.KeyUp
        On Error Resume Next
        If e.KeyCode = Keys.Enter Or e.KeyCode = Keys.Return Then
            TryOKClick()
        End If
    End Sub


    Private Function ValidateInput() As Boolean
        Dim retIsOK As Boolean = False
        Try
            If _isGettingPwd Then
                If txtPwd1.Text.Length > 0 Then retIsOK = True
            Else
                ' For example, with the current password "abc", typing "abc" as old and "abc" as
                ' new passes the first check and then fails as a duplicate.
                If Not _isNewPwd Then
                    If _correctPwd <> txtPwd1.Text Then
                        txtPwd1.Select()
                        MessageBox.Show("The Old Password is not correct.", "Incorrect Password", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Function
                    ElseIf txtPwd1.Text = txtPwd2.Text Then
                        txtPwd2.Select()
                        MessageBox.Show("Please enter a different password than your current one.", "Duplicate Password", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Function
                    End If
                End If
                ' This runs for both a new password and a change, and it returns False until the
                ' two new-password boxes match exactly.
                If txtPwd2.Text <> txtPwd3.Text Then
                    txtPwd3.Select()
                    MessageBox.Show("Please reconfirm your new password.", "Passwords Do Not Match", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Function
                End If

                retIsOK = True
            End If

        Catch ex As Exception
            ' An exception counts as failed validation, so the dialog stays open.
            retIsOK = False
            gLogs.WriteErrorLog("ValidateInput" & vbCrLf & ex.Message, ex.ToString, False)
        End Try
        Return retIsOK

    End Function

End Class
