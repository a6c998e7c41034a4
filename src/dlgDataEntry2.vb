''' <summary>
''' Shows a modal dialog that collects one or two text values and hands them back through ByRef
''' arguments when the user confirms. ShowTwoFieldDataEntry sets up the form from its options, runs
''' ShowDialog, and copies the boxes back only on an OK result. The OK button and the Enter keys all
''' go through TryOKClick, which closes the dialog only after ValidateInput passes. An empty second
''' caption switches to single-entry mode, which hides the second box and lets Enter in the first
''' box submit.
''' </summary>
Friend Class dlgDataEntry2
  Inherits baseDlg

  Private _validateFindReplace As Boolean = False
  Private _passwordCharOn As Boolean = False
  Private _isSingleEntry As Boolean = False

  ''' <summary>
  ''' Returns True only when the dialog closes with OK. On cancel, entry1 and entry2 keep their
  ''' incoming values; on an exception, which is logged, the function returns False.
  ''' </summary>
  Friend Function ShowTwoFieldDataEntry(ByRef entry1 As String, ByRef entry2 As String, Optional caption1 As String = "Enter First Value", Optional caption2 As String = "Enter Second Value", Optional validateFindReplace As Boolean = False, Optional valuesArePasswords As Boolean = False) As Boolean

    ShowTwoFieldDataEntry = False

    Try
      '
      _myName = "dlgDataEntry2."
      _allowEnterToCloseForm = True
      _isClosing = False
      '
      _validateFindReplace = validateFindReplace
      If _validateFindReplace Then Me.Text = "Enter Find / Replace Text"
      '
      AddHandler txtEntry1.KeyPress, AddressOf EnterToTabForwardKillBeep
      '
      Me.btnPwd.Visible = valuesArePasswords
      Me.sepPwd.Visible = valuesArePasswords
      ' Seeds the toggle state so that, when the dialog opened masked, the first btnPwd click
      ' reveals the text.
      _passwordCharOn = valuesArePasswords
      '
      _isSingleEntry = caption2.Length = 0
      '
      If valuesArePasswords Then
        Me.txtEntry1.PasswordChar = "*"c
        Me.txtEntry2.PasswordChar = "*"c
      End If
      '
      Me.lblEntry1.Text = caption1
      Me.txtEntry1.Text = entry1
      '
      If Not _isSingleEntry Then
        Me.lblEntry2.Text = caption2
        Me.txtEntry2.Text = entry2
      Else
        ' With an empty caption2 the second row is hidden.
        Me.lblEntry2.Visible = False
        Me.txtEntry2.Visible = False
      End If
      '
      Me.txtEntry1.Select()
      '
      Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable

      gForms.LocateMe(Me, False, "", False, False)

      ' ShowDialog blocks until a button or Enter handler sets DialogResult, and only OK copies
      ' the boxes back.
      If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then

        ShowTwoFieldDataEntry = True

        entry1 = Me.txtEntry1.Text
        entry2 = Me.txtEntry2.Text

      End If

      ' Runs after either result, so the position is saved whether the user confirmed or
      ' cancelled.
      gForms.LocateMeSave(Me, "")

    Catch ex As Exception
      gLogs.WriteErrorLog("ShowTwoFieldDataEntry Failed:" & vbNewLine & ex.Message, ex.ToString, True)
    End Try

  End Function

  Private Sub btnPwd_Click(sender As Object, e As EventArgs) Handles btnPwd.Click
    _passwordCharOn = Not _passwordCharOn
    If _passwordCharOn Then
      Me.txtEntry1.PasswordChar = "*"c
      Me.txtEntry2.PasswordChar = "*"c
    Else
      ' NullChar turns masking off, so the typed text shows as plain characters.
      Me.txtEntry1.PasswordChar = ControlChars.NullChar
      Me.txtEntry2.PasswordChar = ControlChars.NullChar
    End If
  End Sub

  Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
    TryOKClick()
  End Sub

  Private Sub TryOKClick()
    Try
      ' On a validation failure DialogResult stays unset, so the modal dialog remains open for
      ' correction.
      If Me.ValidateInput Then
        _isClosing = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try


  End Sub

  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    On Error Resume Next
    _isClosing = True
    Me.DialogResult = Windows.Forms.DialogResult.Cancel

  End Sub

  Private Sub EnterToTabForwardKillBeep(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)
    On Error Resume Next
    ' Attached only to txtEntry1, where marking the Enter key press handled stops the beep while
    ' KeyDown moves focus or submits.
    If e.KeyChar = ControlChars.Cr Or e.KeyChar = ChrW(Keys.Return) Then e.Handled = True
  End Sub

  Private Sub txtEntry1_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEntry1.KeyDown
    On Error Resume Next
    If e.KeyCode = Windows.Forms.Keys.Return Or e.KeyCode = Windows.Forms.Keys.Enter Then
      If _isSingleEntry Then
        TryOKClick()
      Else
        ' In two-field mode Enter moves to the second box instead of submitting with only the
        ' first value filled in.
        Me.txtEntry2.Select()
      End If
    End If
  End Sub

  Private Sub txtEntry2_KeyDown(sender As Object, e As KeyEventArgs) Handles txtEntry2.KeyDown
    On Error Resume Next
    If e.KeyCode = Windows.Forms.Keys.Return Or e.KeyCode = Windows.Forms.Keys.Enter Then
      ' Enter in the second box always tries to submit.
      TryOKClick()
    End If
  End Sub


  Private Function ValidateInput() As Boolean

    ValidateInput = False

    Try

      'Only validate in Find / Replace mode...
      If _validateFindReplace Then

        ' Exit Try skips the final assignment, so the function returns False.
        If Me.txtEntry1.Text.Length = 0 Then
          MessageBox.Show("Please enter the text to find (will be replaced).", "No Entry", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
          Me.txtEntry1.Select()
          Exit Try
        End If
        '
        If _isSingleEntry Then
          'no need to check this condition
        ElseIf Me.txtEntry2.Text.Length = 0 Then
          ' An empty second value passes only on Yes. For example, find "abc" with an empty second
          ' box prompts, and No refocuses the first box and returns False.
          If MessageBox.Show("Is it your intent to replace '" & Me.txtEntry1.Text & "' with an empty value?", "Use Empty Text?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
            Me.txtEntry1.Select()
            Exit Try
          End If
        End If

      End If

      ' Reached directly outside find/replace mode, so any input there passes, empty included.
      ValidateInput = True

    Catch ex As Exception
      ValidateInput = False
      gLogs.WriteErrorLog("ValidateInput" & vbNewLine & ex.Message, ex.ToString, False)
    End Try

  End Function

End Class
