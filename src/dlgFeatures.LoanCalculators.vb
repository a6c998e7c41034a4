''' =====================================================================
''' <summary>
''' 	This class controls the actions of the Features section data entry
''' 	dialog window.
''' </summary>
''' =====================================================================
Partial Friend Class dlgFeatures
    Inherits baseDlg

    ' ... used for the loans schedule report

#Region "Private Sub CalculatePayments(ByVal sender As System.Object, ByVal e As System.EventArgs)"
    ''' <summary>
    ''' Processes the Calculate button.  This procedure must decide which
    ''' function of the Loan Utility to process.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub CalculatePayments(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles btnCalc.Click, txtYears.Leave, txtTimeMonthPymt.Leave, txtSaveYears.Leave, txtFVMonthlyAmt.Leave

        ' This also runs when focus leaves the last input box of each utility, so results
        ' refresh without pressing Calculate; an incomplete entry there brings up the prompt
        ' for the first missing value.
        Try
            ' An unknown or unset _utilType falls to Case Else and nothing is calculated.
            Select Case _utilType
                ' Check for the utility to perform
                Case "Loans"
                    ' ... NOTE: We read the data from the text boxes based on the Loan type to avoid errors in the
                    ' ... program and to reduce duplicate code
                    CalculateLoanPayments()
                Case "Time"
                    CalculateTimeToPay()
                Case "Savings"
                    CalculateSavingsGoal()
                Case "Future"
                    CalculateFutureValue()
                Case Else
            End Select
        Catch ex As Exception
            ' Exceptions from any utility end up logged here rather than shown.
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
#End Region

    '----- LOAN PAYMENT PROCEDURES -----
#Region "Private Sub CalculateLoanPayments()"
    ''' <summary>
    ''' Processes the request to calculate loan payments.  This is activated
    ''' when the user has depressed the Calculate button (btnCalc) on the toolbar.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalculateLoanPayments()
        Dim sRead As String

        Try
            ' ... make sure we have a value
            sRead = txtLoanAmt.Text.Trim
            If Not IsNumeric(sRead) Then
                MessageBox.Show("Please enter the Loan Amount.", "More Info Required")
                txtLoanAmt.Select()
                Return
            End If
            ' ... format the number used
            _dblLoanAmt = CDbl(sRead)
            txtLoanAmt.Text = FormatNumber(_dblLoanAmt, 2)

            ' ... fetch the Annual Interest Rate
            sRead = txtIntRate.Text.Trim
            ' The box is shown back as a percentage such as "6.00%", so the sign must be
            ' stripped again when Calculate runs a second time.
            sRead = Replace(sRead, "%", "")
            If Not IsNumeric(sRead) Then
                MessageBox.Show("Please enter the Annual Interest Rate.", "More Info Required")
                txtIntRate.Select()
                Return
            End If
            ' ... reduce the rate for calculations
            _dblIntRate = CDbl(sRead)
            ' Entered as a percentage: 6 becomes 0.06.
            _dblIntRate = _dblIntRate / 100
            txtIntRate.Text = FormatPercent(_dblIntRate, 2)

            ' ... now show the number of years we loan
            sRead = txtYears.Text.Trim
            If Not IsNumeric(sRead) Then
                MessageBox.Show("Please enter the number of years for this loan.", "More Info Required")
                txtYears.Select()
                Return
            End If

            ' Only whole years are accepted, since the schedule needs a whole number of
            ' monthly payments; 2.5 is rejected.
            If CDbl(txtYears.Text) <> Int(CDbl(txtYears.Text)) Then
                MessageBox.Show("Please enter a full year value.", "More Info Required")
                txtYears.Select()
                Return
            End If

            ' ... calculate the payment schedule
            _intYears = CInt(txtYears.Text)
            ' 30 years gives 360 payments.
            _intNumPayments = _intYears * 12
            ' The monthly rate and the negated amount make Pmt return a positive payment:
            ' Pmt(0.005, 12, -10000) is 860.66 for 10,000 at 6% over 1 year.
            _dblPayment = Pmt(_dblIntRate / 12, _intNumPayments, -_dblLoanAmt)

            ' ... display our results
            _dblLoanAmt = CDbl(txtLoanAmt.Text)
            _dblTotPrincipal = 0
            _dblTotInterest = 0
            ' If the schedule fails, the result boxes keep whatever they showed before.
            If CalculateAmortization() Then
                txtMonths.Text = CStr(_intNumPayments)
                txtTotalPymts.Text = FormatNumber(_dblTotPrincipal + _dblTotInterest, 2)
                txtTotalInt.Text = FormatNumber(_dblTotInterest, 2)
                txtPayment.Text = FormatNumber(_dblPayment, 2)
                ' Always shows zero; it is not read from the schedule's last balance.
                txtBalance.Text = FormatNumber(0, 2)   ' display this value if we reached the end of the loan
                btnClear.Enabled = True
                btnCopy.Enabled = True
            Else
                MessageBox.Show("Unable to calculate loan payments.  Please re-enter the amounts and click 'Calculate' again.", _
                                "Unknown Error")
            End If
        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
#End Region
#Region "Private Function CalculateAmortization() As Boolean"
    ''' <summary>
    ''' Calculates the amortization schedule for the period specified (years)
    ''' and loan amount.
    ''' </summary>
    ''' <returns>True if successful, false if something went wrong</returns>
    ''' <remarks></remarks>
    Private Function CalculateAmortization() As Boolean
        Dim bOK As Boolean = True
        Dim dblPrincipal As Double
        Dim dblInterest As Double
        ' ... accumulators
        Dim dTotal As Double
        Dim dblInt As Double, dblPrinc As Double, dblEnd As Double
        Dim ndx As Integer
        ' Bounds are inclusive. Row 0 holds only the opening balance, rows 1 to n hold the
        ' months, and row n + 1 holds the totals; 30 years gives 362 rows. Only columns 0 to 4
        ' are filled or printed.
        Dim ArrCalcs(_intNumPayments + 1, 6) As Object
        '---Format the numbers---

        Try
            ArrCalcs(0, 4) = FormatNumber(_dblLoanAmt, 2)
            dblEnd = _dblLoanAmt
            _dblTotPrincipal = 0
            _dblTotInterest = 0
            ' ... loop thru the months
            For ndx = 1 To ArrCalcs.GetUpperBound(0) - 1
                ' ... calculate the ending balance
                dblPrinc = PPmt(_dblIntRate / 12, ndx, _intNumPayments, -_dblLoanAmt)
                ' Rounds half up to cents: 810.664 becomes 810.66 and 810.665 becomes 810.67.
                dblPrinc = Int((dblPrinc + 0.005) * 100) / 100
                ' Interest is the unrounded payment minus the rounded principal, so each row's
                ' principal and interest add back to the payment within a cent. For 10,000 at
                ' 6% over 1 year the payment is 860.664; month 1 principal is 810.66 and
                ' interest 50.004 rounds to 50.00.
                dblInt = _dblPayment - dblPrinc
                dblInt = Int((dblInt + 0.005) * 100) / 100
                dblEnd = dblEnd - dblPrinc
                ' Rounding can push the balance a few cents below zero near the end. The
                ' excess comes off that month's principal and the balance is held at 0, so
                ' total principal never exceeds the loan amount.
                If dblEnd < 0 Then
                    dblPrinc = dblPrinc - (dblEnd * -1)
                    dblEnd = 0
                End If

                ' ... accumulate
                _dblTotPrincipal += dblPrinc
                _dblTotInterest += dblInt
                dTotal = dTotal + dblPrinc + dblInt

                ' ... display our results
                ArrCalcs(ndx, 0) = CStr(ndx)
                ArrCalcs(ndx, 1) = FormatNumber(_dblPayment, 2)
                ArrCalcs(ndx, 2) = FormatNumber(dblPrinc, 2)
                ArrCalcs(ndx, 3) = FormatNumber(dblInt, 2)
                ArrCalcs(ndx, 4) = FormatNumber(dblEnd, 2)
                ' Keeps the final month's figures, read back from their formatted text, for
                ' the last-payment rewrite after the loop.
                If ndx = ArrCalcs.GetUpperBound(0) - 1 Then
                    dblPrincipal = CDbl(ArrCalcs(ndx, 2))
                    dblInterest = CDbl(ArrCalcs(ndx, 3))
                End If
            Next
            ' When the loop ends, ndx is one past the last month (n + 1), so ndx - 1 is the
            ' final month. Its payment is rewritten as principal plus interest, so a last
            ' payment cut down by the overshoot check shows its real amount.
            ArrCalcs(ndx - 1, 1) = FormatNumber(dblPrincipal + dblInterest, 2)

            ' ... show the total accumulated values
            ArrCalcs(ndx, 0) = "TOTALS:"
            ' dTotal sums the rounded principal and interest actually scheduled, so it can
            ' differ by cents from the payment times the number of months.
            ArrCalcs(ndx, 1) = FormatNumber(dTotal, 2)
            ArrCalcs(ndx, 2) = FormatNumber(_dblTotPrincipal, 2)
            ArrCalcs(ndx, 3) = FormatNumber(_dblTotInterest, 2)

            ' ... save the data
            SaveAmortization(ArrCalcs)

            ' ... ready to save the report
            _isCalculated = True

        Catch ex As Exception
            ' False makes CalculateLoanPayments show its error prompt without updating the
            ' result boxes.
            bOK = False
            Call gLogs.WriteToLog(ex, False, "")
        Finally
            ArrCalcs = Nothing
        End Try

        Return bOK

    End Function
#End Region
#Region "Private Sub SaveAmortization(ByRef dAry As Object(,))"
    ''' <summary>
    ''' Takes the amortization schedule and formats it into text output.
    ''' </summary>
    ''' <param name="dAry">Amortization schedule (array of data)</param>
    ''' <remarks></remarks>
    Private Sub SaveAmortization(ByRef dAry As Object(,))
        Dim sDetails() As String
        Dim intWidth() As Integer
        Dim sHeader As String
        Dim sText As String
        Dim sPad As String
        Dim ndx1 As Integer
        Dim ndx2 As Integer
        Dim padLen As Integer

        Try
            ' ... initialize the details information
            sDetails = "         Loan Amount: |Annual Interest Rate: |     Number of Years: |       Term (Months): |      Total Payments: |      Total Interest: |     Monthly Payment: |      Ending Balance: ".Split(CChar(_delimPipe))
            ' The split must yield eight labels, which holds only when the first character of
            ' _delimPipe is "|"; CChar keeps just that first character.
            sDetails(0) += txtLoanAmt.Text
            sDetails(1) += txtIntRate.Text
            sDetails(2) += txtYears.Text
            sDetails(3) += txtMonths.Text
            sDetails(4) += FormatNumber(_dblTotPrincipal + _dblTotInterest, 2)
            sDetails(5) += FormatNumber(_dblTotInterest, 2)
            sDetails(6) += FormatNumber(_dblPayment, 2)
            sDetails(7) += FormatNumber(0, 2) ' We are at the end of the schedule so the ending balance should be 0
            ' Labels are pre-padded so the colons line up. The title added next is centred on
            ' a 60-column line: 30 - 21 / 2 = 19.5, which CInt rounds to 20 spaces.
            sHeader = String.Join(Environment.NewLine, sDetails)
            sHeader = Space(CInt(30 - Len("Amortization Schedule") / 2)) + "Amortization Schedule" + Environment.NewLine + Environment.NewLine + _
                sHeader + Environment.NewLine

            ' ... add the amortization schedule
            sDetails = "#|Payment|Principal|Interest|Loan Balance".Split(CChar(_delimPipe))
            ' One width per header column, five in all, so array columns 5 and 6 are never
            ' printed.
            ReDim intWidth(sDetails.GetUpperBound(0))
            For ndx1 = 0 To intWidth.GetUpperBound(0)
                If sDetails(ndx1).Length > intWidth(ndx1) Then intWidth(ndx1) = sDetails(ndx1).Length
            Next
            For ndx1 = 0 To UBound(intWidth)
                For ndx2 = 0 To UBound(dAry)
                    ' Empty cells, such as the first four columns of row 0 and the totals
                    ' balance, are skipped.
                    If Not dAry(ndx2, ndx1) Is Nothing Then
                        If dAry(ndx2, ndx1).ToString.Length > intWidth(ndx1) Then
                            intWidth(ndx1) = Len(CStr(dAry(ndx2, ndx1)))
                        End If
                    End If
                Next
            Next
            ' ... add extra space to the column widths
            For ndx1 = 0 To intWidth.GetUpperBound(0)
                ' Leaves at least four spaces between columns.
                intWidth(ndx1) += 4
            Next
            ' ... show the header
            sText = ""
            For ndx1 = 0 To sDetails.GetUpperBound(0)
                padLen = intWidth(ndx1) - sDetails(ndx1).Length
                ' The first column is left-aligned; the money columns are right-aligned so the
                ' decimal points line up.
                If ndx1 = 0 Then
                    sText += sDetails(ndx1) + Space(padLen)
                Else    ' pad data elements AFTER the first column with a leading space
                    sText += Space(padLen) + sDetails(ndx1)
                End If
            Next
            ' The rule is one character wider than the heading line.
            sPad = Space(sText.Length + 1)
            sPad = sPad.Replace(" ", "-")
            sHeader += sPad + Environment.NewLine
            sHeader += sText + Environment.NewLine
            sHeader += sPad + Environment.NewLine
            sPad = sPad.Replace("-", "=")       ' ready for the end data

            ' ... add the data
            For ndx1 = 0 To dAry.GetUpperBound(0)
                sText = ""
                ' ... read out this row
                For ndx2 = 0 To intWidth.GetUpperBound(0)
                    If Not dAry(ndx1, ndx2) Is Nothing Then
                        padLen = intWidth(ndx2) - dAry(ndx1, ndx2).ToString.Length
                        If ndx2 = 0 Then
                            sText += dAry(ndx1, ndx2).ToString + Space(padLen)
                        Else
                            sText += Space(padLen) + dAry(ndx1, ndx2).ToString
                        End If
                    Else
                        ' Empty cells are padded to full width so later columns stay aligned.
                        sText += Space(intWidth(ndx2))
                    End If
                Next
                ' The last row is the totals row, set off between two "=" rules.
                If ndx1 < dAry.GetUpperBound(0) Then
                    sHeader += sText + Environment.NewLine
                Else
                    sHeader += sPad + Environment.NewLine      ' this should fetch the last data row of values AFTER the accumulation was completed (totals line)
                    sHeader += sText + Environment.NewLine
                    sHeader += sPad + Environment.NewLine
                End If
            Next

            ' ... save the amortization schedule info
            _textDataLoans = sHeader
            ' _textData holds whichever report was built last; _textDataLoans keeps this one
            ' separately.
            _textData = sHeader
        Catch ex As Exception
            ' Failures here are shown, not logged, and the previous report text stays in
            ' place.
            MessageBox.Show(ex.Message + ControlChars.CrLf + "Unable to save Loan Info.", "Error")
        Finally
            sDetails = Nothing
            intWidth = Nothing
        End Try
    End Sub
#End Region

    '----- TIME TO PAY PROCEDURES -----
#Region "Private Sub CalculateTimeToPay()"
    ''' <summary>
    ''' Determines the # of months required to pay for a specific loan
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalculateTimeToPay()
        Dim sRead As String = ""

        Try
            ' ... start with the loan amount
            sRead = txtTimeAmount.Text.Trim
            If sRead.Length = 0 Or Not IsNumeric(sRead) Then
                MessageBox.Show("Please enter the Loan Amount.", "No Value")
                txtTimeAmount.Select()
                Return
            End If

            ' ... conver the value to a number
            _timeLoanAmount = CDbl(sRead)
            txtTimeAmount.Text = FormatNumber(_timeLoanAmount, 2)

            ' ... now fetch the annual interest
            sRead = txtTimeIntRate.Text.Trim
            sRead = Replace(sRead, "%", "")
            If sRead.Length = 0 Or Not IsNumeric(sRead) Then
                MessageBox.Show("Please enter the Annual Interest Rate.", "No Value")
                txtTimeIntRate.Select()
                Return
            End If
            ' ... repostion the value
            _timeIntRate = CDbl(sRead)
            _timeIntRate = _timeIntRate / 100
            txtTimeIntRate.Text = FormatPercent(_timeIntRate, 2)

            ' ... and the monthly payment
            sRead = txtTimeMonthPymt.Text.Trim
            If sRead.Length = 0 Or Not IsNumeric(sRead) Then
                MessageBox.Show("Please enter the Month Payment Amount.", "No Value")
                txtTimeMonthPymt.Select()
                Return
            End If
            ' ... rectify the value
            _timeMonthlyPymt = CDbl(sRead)
            txtTimeMonthPymt.Text = FormatNumber(_timeMonthlyPymt, 2)

            ' ... we are now ready to determine the number of months for payback
            '     NOTE: We also perform a sanity calc afterwards to determine
            '     the number of years for payback (total mths / 12)
            _timeNumMonths = NPer(_timeIntRate / 12, -_timeMonthlyPymt, _timeLoanAmount)
            If _timeNumMonths < 0 Then _timeNumMonths = _timeNumMonths * -1
            ' Mod 1 = 0 tests for a whole number: 24 shows as "24" and 30.5 as "30.50".
            If _timeNumMonths Mod 1 = 0 Then    ' remove the decimal portion
                sRead = FormatNumber(_timeNumMonths, 0)
            Else
                sRead = FormatNumber(_timeNumMonths, 2)
            End If
            txtTimeMonths.Text = sRead

            ' 30 months gives 2.5 years, shown as "2.50".
            _timeNumYears = _timeNumMonths / 12
            If _timeNumYears Mod 1 = 0 Then ' remove the decimal portion
                sRead = FormatNumber(_timeNumYears, 0)
            Else
                sRead = FormatNumber(_timeNumYears, 2)
            End If
            txtTimeYears.Text = sRead

            ' ... record the results
            SaveTimeToPay()
        Catch ex As Exception
            MessageBox.Show(ex.Message + ControlChars.CrLf + _
                            "Unable to calculate number of months.  Please re-enter the amounts and click 'Calculate' again.", "Error")
        End Try
    End Sub
#End Region
#Region "Private Sub SaveTimeToPay()"
    ''' <summary>
    ''' Takes the info from the time to pay and formats it into text output.
    ''' This builds the entire details page since large detailed outputs are not
    ''' as lengthy as amortization schedules.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveTimeToPay()
        Dim sDetails() As String
        Dim sText As String
        Dim sHeading As String
        ' Values are right-aligned to four more than the width of the formatted loan amount; a
        ' longer value is not cut, it just runs past the column.
        Dim len As Integer = txtTimeAmount.Text.Length + 4

        Try
            ' The dash rule matches the title's length; the closing rule reuses it with "=".
            sHeading = StrDup("<<< Number Of Months To Pay Off A Loan >>>".Length, "-")
            ' Labels are pre-padded to equal width so the colons and values line up.
            sDetails = "          Loan Amount:| Annual Interest Rate:|      Monthly Payment:|     Number of Months:|    = Number of Years:".Split("|"c)
            sDetails(0) += txtTimeAmount.Text.PadLeft(len)
            sDetails(1) += txtTimeIntRate.Text.PadLeft(len)
            sDetails(2) += txtTimeMonthPymt.Text.PadLeft(len)
            sDetails(3) += txtTimeMonths.Text.PadLeft(len)
            sDetails(4) += txtTimeYears.Text.PadLeft(len)
            ' ... build the main information
            sText = ""
            Dim ndx As Integer = 0
            For ndx = 0 To sDetails.GetUpperBound(0)
                sText += sDetails(ndx) + ControlChars.CrLf
            Next
            sText = sHeading + ControlChars.CrLf + _
            "<<< Number Of Months To Pay Off A Loan >>>" + ControlChars.CrLf + _
            sHeading + ControlChars.CrLf + ControlChars.CrLf + sText + ControlChars.CrLf + ControlChars.CrLf
            sHeading = sHeading.Replace("-", "=")
            sText += sHeading + ControlChars.CrLf

            ' ... save the data
            _textDataTime = sText       ' alternate text for Time-to-Pay
            _textData = sText
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        Finally
            sDetails = Nothing
        End Try
    End Sub
#End Region

    '----- SAVINGS GOAL PROCEDURES -----
#Region "Private Sub CalculateSavingsGoal()"
    ''' <summary>
    ''' Calculates the monthly payout amount to reach a savings goal.  This is
    ''' activated when the user has depressed the Calculate button (btnCalc) on
    ''' the toolbar.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CalculateSavingsGoal()
        Dim sRead As String = ""

        Try
            ' ... start with the saving goal amount
            sRead = txtSaveAmount.Text.Trim
            If sRead.Length = 0 Or Not IsNumeric(sRead) Then
                MessageBox.Show("Please enter the Goal Amount.", "No Value")
                txtSaveAmount.Select()
                Return
            End If

            ' ... conver the value to a number
            _saveAmount = CDbl(sRead)
            txtSaveAmount.Text = FormatNumber(_saveAmount, 2)

            ' ... now fetch the annual interest
            sRead = txtSaveIntRate.Text.Trim
            sRead = Replace(sRead, "%", "")
            If sRead.Length = 0 Or Not IsNumeric(sRead) Then
                MessageBox.Show("Please enter the Annual Interest Rate.", "No Value")
                txtSaveIntRate.Select()
                Return
            End If
            ' ... repostion the value
            _saveIntRate = CDbl(sRead)
            _saveIntRate = _saveIntRate / 100
            txtSaveIntRate.Text = FormatPercent(_saveIntRate, 2)

            ' ... and # of years to save
            sRead = txtSaveYears.Text.Trim
            If sRead.Length = 0 Or Not IsNumeric(sRead) Then
                MessageBox.Show("Please enter the number of years to save.", "No Value")
                txtSaveYears.Select()
                Return
            End If
            ' ... rectify the value
            _saveNumYears = CDbl(sRead)
            ' Shown with two decimals, so 2 becomes "2.00"; fractional years are accepted
            ' here, unlike the loan term.
            txtSaveYears.Text = FormatNumber(_saveNumYears, 2)

            ' ... we are now ready to determine the monthly amount needed
            _saveMonthlyAmt = Pmt(_saveIntRate / 12, _saveNumYears * 12, 0, _saveAmount)
            If _saveMonthlyAmt < 0 Then _saveMonthlyAmt = _saveMonthlyAmt * -1
            txtSaveMonthlyAmt.Text = FormatNumber(_saveMonthlyAmt, 2)

            ' ... record the results
            SaveSavingsGoal()
        Catch ex As Exception
            MessageBox.Show(ex.Message + _
                "Unable to calculate monthly amount.  Please re-enter the amounts and click 'Calculate' again.", "Error")
        End Try
    End Sub
#End Region
#Region "Private Sub SaveSavingsGoal()"
    ''' <summary>
    ''' Takes the info from the savings goal and formats it into text output.
    ''' This builds the entire details page to match the other two report types.
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub SaveSavingsGoal()
        Dim sDetails() As String
        Dim sText As String
        Dim sHeading As String
        ' Values are right-aligned to four more than the width of the formatted goal amount; a
        ' longer value is not cut.
        Dim len As Integer = txtSaveAmount.Text.Length + 4

        Try
            sHeading = StrDup("<<<   Monthly Savings To Reach A Goal   >>>".Length, "-")
            sDetails = "             Goal Amount:|    Annual Interest Rate:| Number Of Years To Save:|   Monthly Amount Needed:".Split("|"c)
            sDetails(0) += txtSaveAmount.Text.PadLeft(len)
            sDetails(1) += txtSaveIntRate.Text.PadLeft(len)
            sDetails(2) += txtSaveYears.Text.PadLeft(len)
            sDetails(3) += txtSaveMonthlyAmt.Text.PadLeft(len)
            ' ... build the main information
            sText = ""
            Dim ndx As Integer = 0
            For ndx = 0 To sDetails.GetUpperBound(0)
                sText += sDetails(ndx) + ControlChars.CrLf
            Next
            sText = sHeading + ControlChars.CrLf + _
            "<<<   Monthly Savings To Reach A Goal   >>>" + ControlChars.CrLf + _
            sHeading + ControlChars.CrLf + ControlChars.CrLf + sText + ControlChars.CrLf + ControlChars.CrLf
            sHeading = sHeading.Replace("-", "=")
            sText += sHeading + ControlChars.CrLf

            ' ... save the data
            _textDataSavings = sText        ' alternate text for Savings Goal
            _textData = sText
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error")
        Finally
            sDetails = Nothing
        End Try
    End Sub
#End Region

End Class
