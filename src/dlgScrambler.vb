''' <summary>
''' A dialog that scrambles or unscrambles the text in TextBox1 into TextBox2 and copies the result
''' to the clipboard. ShowTextScrambler sets it up, places it with gForms.LocateMe and shows it, and
''' closing records its placement with gForms.LocateMeSave. On btnChange, chkOpt picks the direction
''' and chkChar picks gCharEncrypt over gText.
''' </summary>
Friend Class dlgScrambler
    Inherits baseDlg

    Public Sub New()
        InitializeComponent()
    End Sub

    Friend Sub ShowTextScrambler()
        Try
            _myName = "TextScrambler."
            _allowEnterToCloseForm = False

            _backcolorDark = gPrefs.PrefFormBackColor
            Me.FormBorderStyle = FormBorderStyle.FixedSingle
            gForms.LocateMe(Me, True, "", False, False)
            Me.Show()
        Catch ex As Exception
            gLogs.WriteErrorLog("ShowTextDecrypter" & vbNewLine & ex.Message & vbNewLine & ex.ToString, CStr(True), False)
        End Try
    End Sub


    Private Sub dlgScrambler_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        gForms.LocateMeSave(Me, "")
    End Sub


    Private Sub btnChange_Click(sender As Object, e As EventArgs) Handles btnChange.Click
        Dim txt As String = TextBox1.Text
        Try
            ' Empty input does nothing, so TextBox2 keeps its earlier text and the clipboard is
            ' untouched.
            If txt.Length > 0 Then
                If chkOpt.Checked Then
                    If chkChar.Checked Then
                        TextBox2.Text = gCharEncrypt.UnEncryptEx(txt, "CHAR_ENCRYPTION_KEY_PLACEHOLDER")
                    Else
                        ' When chkBitFlip is on and chkChar is off, the dialog beeps and returns
                        ' before gText is called, in either direction.
                        If chkBitFlip.Checked Then
                            Beep()
                            Return
                        End If
                        TextBox2.Text = gText.UnencryptText(txt)
                    End If
                Else
                    If chkChar.Checked Then
                        TextBox2.Text = gCharEncrypt.EncryptEx(txt, "CHAR_ENCRYPTION_KEY_PLACEHOLDER", False)
                    Else
                        If chkBitFlip.Checked Then
                            Beep()
                            Return
                        End If
                        TextBox2.Text = gText.EncryptText(txt)
                    End If
                End If
                ' Only a non-empty result is copied, and selecting the input lets the next typing
                ' replace it.
                If TextBox2.Text.Length > 0 Then
                    My.Computer.Clipboard.SetText(TextBox2.Text)
                    TextBox1.SelectAll()
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        On Error Resume Next
        Me.Close()
    End Sub
End Class
