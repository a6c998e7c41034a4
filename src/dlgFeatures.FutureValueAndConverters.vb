Option Strict On
Option Explicit On
Partial Friend Class dlgFeatures
    Inherits baseDlg

    'future value 

    '---------------------------------------------------------------------------------------
    ' DateTime  : 5/28/2010 19:52
    ' Purpose   : The forms contained in this display are called from the main Features 
    '             menu item on the toolbar.
    '             future value of monthly savings 
    '             measurement converters 
    '---------------------------------------------------------------------------------------
    '



    Private Sub CalculateFutureValue()
        'https://www.visualbasicscript.com/built-function-fv-vbs-a122.aspx

        Dim sRead As String = ""
        Try
            sRead = txtFVPresentValue.Text.Trim()
            If (sRead.Length = 0) Or (IsNumeric(sRead) = False) Then
                MessageBox.Show("Please enter the Present Value Amount.", "No Value")
                txtFVPresentValue.Select()
                Return
            Else
                _fvPresentValue = CDbl(sRead)
                txtFVPresentValue.Text = FormatNumber(_fvPresentValue, 2)
            End If

            sRead = txtFVIntRate.Text.Trim()
            ' The % is removed because the rate box is rewritten as a percent below. A second
            ' Calculate then reads text such as "5.00%".
            sRead = Replace(sRead, "%", "")
            If (sRead.Length = 0) Or (IsNumeric(sRead) = False) Then
                MessageBox.Show("Please enter the Annual Interest Rate.", "No Value")
                txtFVIntRate.Select()
                Return
            Else
                _fvIntRate = CDbl(sRead)
                ' The rate is entered as a whole percent, so 5 becomes 0.05.
                _fvIntRate = _fvIntRate / 100
                ' Writing the rate back as a percent is the reason the % must be stripped above on
                ' the next run.
                txtFVIntRate.Text = FormatPercent(_fvIntRate, 2)
            End If

            sRead = txtFVYears.Text.Trim()
            If (sRead.Length = 0) Or (IsNumeric(sRead) = False) Then
                MessageBox.Show("Please enter the number of Years to save.", "No Value")
                txtFVYears.Select()
                Return
            Else
                _fvNumYears = CDbl(sRead)
                txtFVYears.Text = FormatNumber(_fvNumYears, 2)
            End If

            sRead = txtFVMonthlyAmt.Text.Trim()
            If (sRead.Length = 0) Or (IsNumeric(sRead) = False) Then
                MessageBox.Show("Please enter the month amount to save.", "No Value")
                txtFVMonthlyAmt.Select()
                Return
            Else
                _fvMonthlyAmt = CDbl(sRead)
                txtFVMonthlyAmt.Text = FormatNumber(_fvMonthlyAmt, 2)
            End If

            ' The yearly rate becomes a monthly rate and the years become monthly periods, so each
            ' monthly amount is one payment. For example, 5% over 2 years gives a rate of 0.05 /
            ' 12, about 0.004167, over 24 periods.
            _fvAmount = FV(_fvIntRate / 12, _fvNumYears * 12, _fvMonthlyAmt, _fvPresentValue)
            ' FV returns a negative result for positive payments and present value, because it
            ' treats them as money paid out. The sign is flipped so the shown amount is never
            ' negative.
            If _fvAmount < 0 Then _fvAmount *= -1

            txtFVAmount.Text = FormatNumber(_fvAmount, 2)

            SaveFutureValueInfo()

        Catch ex As Exception
            MessageBox.Show(ex.Message & "Unable to calculate future value.  Please re-enter the amounts and click 'Calculate' again.", "Error")
        End Try
    End Sub

    Private Sub SaveFutureValueInfo()
        Dim lines() As String
        Dim outStr As String
        Dim seperator As String
        ' Every value is padded to the future value's text length plus 4, so the values
        ' right-align in one column. PadLeft never shortens text, so a longer value runs past that
        ' column.
        Dim amountLen As Integer = (txtFVAmount.Text.Length + 4)

        Try
            ' The dashes are the same length as the title, so the rules line up exactly with it.
            seperator = StrDup("<<<   Future Value of Monthly Savings   >>>".Length, "-")

            ' The labels are padded to one width so the values all start in the same column. Their
            ' order must match the lines(0) to lines(4) assignments below.
            outStr = "        Present Value:| Annual Interest Rate:|      Number Of Years:|       Monthly Amount:|         Future Value:"
            lines = outStr.Split(CChar("|"))
            lines(0) = lines(0) & txtFVPresentValue.Text.PadLeft(amountLen)
            lines(1) = lines(1) & txtFVIntRate.Text.PadLeft(amountLen)
            lines(2) = lines(2) & txtFVYears.Text.PadLeft(amountLen)
            lines(3) = lines(3) & txtFVMonthlyAmt.Text.PadLeft(amountLen)
            lines(4) = lines(4) & txtFVAmount.Text.PadLeft(amountLen)

            'rebuild outStr
            outStr = ""
            For Each sLine As String In lines
                outStr = outStr & sLine & vbNewLine
            Next
            outStr = seperator + vbNewLine + "<<<   Future Value of Monthly Savings   >>>" + vbNewLine + seperator _
                      + vbNewLine + vbNewLine + outStr + vbNewLine + vbNewLine

            ' The closing rule reuses that length with = in place of -.
            seperator = seperator.Replace("-", "=")
            outStr = outStr + seperator + vbNewLine

            _textDataFuture = outStr
            ' Both fields hold the same summary text.
            _textData = outStr

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        Finally
            lines = Nothing
        End Try

    End Sub
    Private Sub InitializeConverters()
        Dim i As Integer = 0
        Dim arr() As String

        Try
            With cboType
                ' _delimPipe must hold "|" to match the constant lists. CChar keeps only its first
                ' character.
                arr = CONVERSION_TYPES.Split(CChar(_delimPipe))
                For i = 0 To arr.GetUpperBound(0)
                    .Items.Add(arr(i))
                Next
                arr = Nothing
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ' If the user hits any key, select the 
    ' conversion type of the control.
    ' The user can keep hitting the keys similar to an alphabetic sort.
    ' Note: This KeyPress event must be used because the DropDownList 
    '       doesn't catch certain keystrokes
    Private Sub cboType_KeyPress(ByVal sender As Object,
            ByVal e As KeyPressEventArgs) _
            Handles cboType.KeyPress, cboFrom.KeyPress, cboTo.KeyPress
        Dim cbo As ComboBox
        Dim iSelected As Integer
        Dim iChar As Integer
        Dim sLetter As String
        Dim blnFound As Boolean
        Dim idx As Integer
        cbo = CType(sender, ComboBox)

        iSelected = cbo.SelectedIndex
        ' Keys outside 32 to 127 fall through, so their default handling still applies.
        iChar = Asc(e.KeyChar)
        sLetter = e.KeyChar.ToString.ToLower
        blnFound = False
        Try
            Select Case True
                'ignore control and non-ASCII keys
                Case iChar < 32 Or iChar > 127
                    'do nothing
                Case Else
                    ' Marking the key handled stops the default list search from overriding the
                    ' match chosen here.
                    e.Handled = True

                    'look at all remaining item matches
                    For idx = iSelected + 1 To cbo.Items.Count - 1
                        If cbo.Items(idx).ToString.ToLower.StartsWith(sLetter) Then
                            cbo.Text = cbo.Items(idx).ToString
                            blnFound = True
                            Exit For
                        End If
                    Next

                    'if not found, check for a match from the first item
                    '   up to the currently selected item.
                    If Not blnFound Then
                        ' This search wraps around and includes the current item, so a lone match
                        ' stays selected. When iSelected is -1, this loop does not run.
                        For idx = 0 To iSelected
                            If cbo.Items(idx).ToString.ToLower.StartsWith(sLetter) Then
                                cbo.Text = cbo.Items(idx).ToString
                                blnFound = True
                                Exit For
                            End If
                        Next
                    End If

                    ' if found, set the cursor so we can see the selected item
                    If blnFound Then
                        cbo.SelectAll()
                    End If


            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ' This routine sets the values in the two combo boxes so the user 
    ' can convert from one value to another
    Private Sub UpdateMeasurementValues(ByVal sender As Object, ByVal e As EventArgs) Handles cboType.TextChanged
        Dim key As String = cboType.Text
        Dim values() As String = Nothing
        Dim stringValues As String = ""

        Try
            If (key.Length > 0) Then
                ' These keys must match the CONVERSION_TYPES names in lower case. "Weight" uses
                ' MASS_VALUES.
                Select Case key.ToLower
                    Case "length" : stringValues = LENGTH_VALUES
                    Case "area" : stringValues = AREA_VALUES
                    Case "weight" : stringValues = MASS_VALUES
                    Case "volume" : stringValues = VOLUME_VALUES
                    Case "speed" : stringValues = SPEED_VALUES
                    Case "power" : stringValues = POWER_VALUES
                    Case "temperature" : stringValues = TEMPERATURE_VALUES
                    ' An unknown type leaves both unit lists unchanged, but the boxes below are
                    ' still cleared.
                    Case Else : stringValues = ""
                End Select

                If (stringValues.Length > 0) Then
                    'split the values
                    values = Split(stringValues, CStr(CChar(_delimPipe)))
                    Dim i As Integer = 0

                    'clear the array values
                    cboFrom.Items.Clear()
                    cboTo.Items.Clear()

                    With Me
                        For i = 0 To values.GetUpperBound(0)
                            'set the data values
                            .cboFrom.Items.Add(values(i))
                            .cboTo.Items.Add(values(i))
                        Next
                    End With
                End If

                'set default of text boxes
                txtNumber.Text = ""
                txtResults.Text = ""
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            values = Nothing
        End Try
    End Sub
End Class
