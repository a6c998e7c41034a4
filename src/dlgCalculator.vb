''' <summary>
''' Runs a modal keypad calculator that takes a starting value and hands back the computed result.
''' Key presses and button clicks both feed EnterNumber and EnterOperator. These build the whole
''' expression as space-separated tokens in txtKeys, while txtResults shows the current entry or the
''' last result. ShowCalculatedValue cleans that expression, evaluates it with DataTable.Compute and
''' writes the answer into both boxes, so the next operator chains onto it. ShowCalculator returns
''' txtResults only when the dialog closes with OK.
''' </summary>
Friend Class dlgCalculator : Inherits baseDlg

    ''' <summary>
    ''' True right after an evaluation, so the next digit clears both boxes and starts a new
    ''' expression instead of appending to the result.
    ''' </summary>
    Private _justCalcd As Boolean = False
    ''' <summary>
    ''' Remembers a "C" key press so that a following "E" acts as clear-entry.
    ''' </summary>
    Dim _lastKey As String

    Friend Function ShowCalculator(ByVal currentValue As String) As String
        Dim results As String = currentValue
        Try
            _myName = "Calculator."
            _isClosing = False
            Me.txtResults.TextAlign = HorizontalAlignment.Right
            Me.KeyPreview = True
            ClearCalculator()
            Me.txtResults.Text = ""
            If currentValue.Length > 0 Then
                ' A percentage is turned into its fraction, e.g. "15%" becomes 15 / 100 = 0.15,
                ' and that fraction is what gets returned on Cancel.
                If currentValue.Contains("%") Then
                    currentValue = currentValue.Replace("%", "")
                    currentValue = (CDbl(currentValue) / 100).ToString
                    results = currentValue
                End If
                ' Non-numeric input falls back to "0", which the zero check below then leaves out
                ' of the display.
                If IsNumeric(currentValue) = False Then
                    currentValue = "0"
                    results = "0"
                End If
                ' Only a non-zero value seeds both boxes, so a zero start shows an empty
                ' calculator.
                If CDbl(currentValue) <> CDbl(0) Then
                    Me.txtResults.Text = currentValue
                    txtKeys.Text = currentValue
                End If
            End If
            Call LocateMe(Me, False, "", False, False)
            Me.Select()
            ' Cancel or closing the window keeps results, which holds the original or normalised
            ' input rather than anything typed.
            If Me.ShowDialog = Windows.Forms.DialogResult.OK Then results = txtResults.Text
            Call LocateMeSave(Me, "")
        Catch ex As Exception
            WriteErrorLog("ShowCalculator" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
        Return results
    End Function

#Region " CALCULATOR STUFF "

    Private Sub Me_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        Dim strKey As String
        Dim keyText As String = ""
        strKey = e.KeyChar.ToString
        Try
            Select Case strKey
                ' Enter acts as equals.
                Case vbCr
                    strKey = "="
                ' Backspace trims only the expression in txtKeys, not txtResults, and exits before
                ' any button is highlighted.
                Case vbBack
                    keyText = txtKeys.Text.Trim
                    If keyText.Length > 0 Then keyText = keyText.Substring(0, keyText.Length - 1)
                    txtKeys.Text = keyText
                    Me.Select()
                    Exit Sub
            End Select
            ' Upper-casing lets lower-case c and e work as the clear keys.
            strKey = strKey.ToUpper
            Select Case strKey
                Case "0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "."         'NUMBERS/FLOATING POINT
                    EnterNumber(strKey)
                    _lastKey = ""
                Case "+", "-", "/", "*", "%", "="                                   'OPERATORS
                    EnterOperator(strKey)
                    _lastKey = ""
                Case "C"
                    ClearCalculator()
                    _lastKey = strKey
                ' Typing C then E clears txtResults again; E on its own does nothing but reset
                ' _lastKey.
                Case "E"
                    If _lastKey = "C" Then txtResults.Text = ""
                    _lastKey = ""
            End Select
            ' Lights the on-screen button whose text matches the key, e.g. "=" for Enter.
            If strKey.Length > 0 Then HighlightButton(strKey)
        Catch ex As Exception
            WriteToLog(ex, False, "")
        Finally
            Me.Select()
        End Try
    End Sub

    ''' <summary>
    ''' Blocks typing straight into txtResults so its text changes only through the calculator
    ''' methods.
    ''' </summary>
    Private Sub TextKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtResults.KeyDown
        e.SuppressKeyPress = True
    End Sub

    Private Sub NumberButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button9.Click, Button8.Click, Button7.Click, Button6.Click, Button5.Click, Button4.Click, Button3.Click, Button2.Click, Button10.Click, Button1.Click, btnPeriod.Click
        Dim clickedButton As String = sender.ToString
        Try
            ' Button.ToString ends with the button text ("...Text: 7"), so the last character
            ' gives the digit or period.
            clickedButton = clickedButton.Substring(clickedButton.Length - 1)

            EnterNumber(clickedButton)
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub OperatorButtonClick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPlus.Click, btnPercent.Click, _
                                                                            btnMinus.Click, btnEquals.Click, btnDiv.Click, btnCE.Click, btnC.Click, _
                                                                            btnAst.Click, btnPlusMinus.Click
        Dim strOper As String = sender.ToString
        Try
            ' Keeps what follows the last colon of Button.ToString, which allows multi-character
            ' texts such as "+/-" and "CE".
            If strOper.Length > 0 Then strOper = strOper.Substring(strOper.LastIndexOf(":") + 1).Trim
            Select Case strOper
                Case "C"
                    ClearCalculator()
                    HighlightButton("")
                ' Clear-entry drops only the current entry; the expression in txtKeys is kept.
                Case "CE"
                    txtResults.Text = ""
                    HighlightButton("")
                Case Else
                    EnterOperator(strOper)
            End Select
        Catch ex As Exception
            WriteErrorLog("OperatorButtonClick" & vbCrLf & ex.Message, ex.ToString, False)
        End Try

    End Sub

    Private Sub EnterNumber(ByVal numberText As String)
        Try
            ' After a result is shown, a typed digit starts a new calculation rather than being
            ' appended to it.
            If _justCalcd = True Then
                txtResults.Text = ""
                txtKeys.Text = ""
            End If
            _justCalcd = False
            txtResults.Text = txtResults.Text & numberText
            txtKeys.Text = txtKeys.Text & numberText
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            Me.Select()
        End Try
    End Sub

    Private Sub EnterOperator(ByVal strOper As String)
        Try
            If strOper.Length > 0 Then
                If strOper = "=" Then
                    ShowCalculatedValue()
                ElseIf strOper = "+/-" Then
                    txtKeys.Text = txtKeys.Text & " * -1 "
                    ShowCalculatedValue()
                ElseIf strOper = "%" Then
                    txtKeys.Text = txtKeys.Text & " / 100 "
                    ShowCalculatedValue()
                Else
                    ' Spaces around the operator are the token separators ShowCalculatedValue
                    ' splits on. txtResults is emptied so the next number shows alone. For
                    ' example, with 12 shown, "+" then "3" gives keys "12 + 3" and shows "3".
                    txtKeys.Text = txtKeys.Text & " " & strOper & " "
                    txtResults.Text = ""
                    _justCalcd = False
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            Me.Select()
        End Try
    End Sub

    Private Sub ClearCalculator()
        Try
            txtResults.Text = ""
            txtKeys.Text = ""
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            Me.Select()
        End Try
    End Sub

    Private Sub ShowCalculatedValue()
        Dim keys As String = txtKeys.Text.Trim
        ' Repeated spaces leave empty tokens, which the loop below skips.
        Dim tokens() As String = keys.Split(" "c)
        Dim calcValue As Object = 0
        Dim tokenCtr As Integer = 0

        Try
            keys = ""
            For tokenCtr = 0 To tokens.GetUpperBound(0)
                ' The last token is kept only if numeric, so a trailing operator is dropped: "5 +"
                ' evaluates as "5".
                If tokenCtr = tokens.GetUpperBound(0) Then
                    If IsNumeric(tokens(tokenCtr)) Then
                        keys = keys & " " & CDbl(tokens(tokenCtr)).ToString
                    End If
                Else
                    If tokens(tokenCtr).Length > 0 Then
                        ' Numbers are rewritten through CDbl, so "007" becomes "7", while operator
                        ' tokens pass through unchanged.
                        If IsNumeric(tokens(tokenCtr)) Then
                            keys = keys & " " & CDbl(tokens(tokenCtr)).ToString
                        Else
                            keys = keys & " " & tokens(tokenCtr)
                        End If
                    End If
                End If
            Next
            keys = keys.Trim
            If keys.Length > 0 Then
                ' DataTable.Compute evaluates the arithmetic string. For example, "50 / 100" from
                ' the % key gives 0.5, and "12 * -1" from +/- gives -12.
                calcValue = New DataTable().Compute(keys, Nothing)
                If calcValue IsNot Nothing Then
                    ' A non-numeric result is shown as 0.
                    If IsNumeric(calcValue) = False Then calcValue = 0
                End If
                txtResults.Text = calcValue.ToString
                ' Putting the result into txtKeys makes it the start of the next expression.
                txtKeys.Text = txtResults.Text
            End If
            ' If Compute throws, this line is skipped, so the flag and both boxes keep their
            ' previous state.
            _justCalcd = True
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            tokens = Nothing
            Me.Select()
        End Try

    End Sub

    Private Sub HighlightButton(ByVal buttonText As String)
        Try
            For Each ctrl As Control In TableLayoutPanel1.Controls
                If TypeOf ctrl Is Button Then
                    With CType(ctrl, Button)
                        ' Only buttons whose text equals the key are highlighted and all others
                        ' are reset, so passing "" clears the highlight on buttons with text.
                        If .Text = buttonText Then
                            .BackColor = Color.LightYellow
                        Else
                            If .BackColor <> Color.Transparent Then .BackColor = Color.Transparent
                        End If
                    End With
                End If
            Next ctrl
        Catch ex As Exception
            WriteToLog(ex, False, "")
        Finally
            Me.Select()
        End Try
    End Sub

#End Region

#Region " CONTROL EVENTS "

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        On Error Resume Next
        _isClosing = True
        ' Setting DialogResult closes the modal dialog and makes ShowCalculator return the
        ' contents of txtResults.
        Me.DialogResult = DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        On Error Resume Next
        _isClosing = True
        Me.DialogResult = DialogResult.Cancel
    End Sub

#End Region

End Class
