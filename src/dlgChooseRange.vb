''' <summary>
''' This dialog simply asks the caller for the low-high range to use on a report.
''' It does no processing of data.
''' </summary>
Friend Class dlgChooseRange
    Inherits baseDlg

    ''' <summary>
    ''' Set together from one parameter in PromptForValueRange, so exactly one of this flag and
    ''' _isDateRange is True; ValidateInput picks its checks and wording from them.
    ''' </summary>
    Private _isNumberRange As Boolean = False
    Private _isDateRange As Boolean = False

    ''' <summary>
    ''' Call this to prompt a user for the low to high range for a particular report.
    ''' </summary>
    ''' <param name="lowRange">Returned start of range or default range</param>
    ''' <param name="highRange">Returned high end of range or default range</param>
    ''' <param name="isNumberRange">True: numbers only, False: Dates only</param>
    ''' <returns>True=OK, False=no valid range returned</returns>
    Friend Function PromptForValueRange(ByRef lowRange As String, ByRef highRange As String, isNumberRange As Boolean) As Boolean

        ' Stays False on Cancel or on an exception, so the caller's ByRef values are left as they
        ' came in.
        Dim success As Boolean = False

        Try
            _myName = "dlgChooseRange."
            _allowEnterToCloseForm = False
            _isClosing = False

            ' These flags must be set before ShowDialog, because ValidateInput reads them while
            ' the modal dialog is open.
            _isNumberRange = isNumberRange '  this will be false if a Date range is intended
            _isDateRange = Not isNumberRange

            If _isNumberRange Then
                lblLow.Text = "Find Values Greater Than or Equal To:"
                lblHigh.Text = "And Less Than or Equal To:"
            Else
                lblLow.Text = "Find Values On or After:"
                lblHigh.Text = "And On or Before:"
            End If
            ' The caller's incoming values prefill the boxes as defaults the user can keep or
            ' edit.
            txtLow.Text = lowRange
            txtHigh.Text = highRange
            txtLow.Select()

            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            gForms.LocateMe(Me, False, "", False, False) '  to restore the last location previously used
            ' ShowDialog blocks until DialogResult is set, either by TryOKClick after validation
            ' passes or by the Cancel button; only OK copies the box text back into the ByRef
            ' arguments.
            If Me.ShowDialog() = DialogResult.OK Then
                success = True
                lowRange = txtLow.Text
                highRange = txtHigh.Text
            End If
            ' Runs after the dialog closes, on both OK and Cancel, so the next call reopens at the
            ' same location.
            gForms.LocateMeSave(Me, "") ' save current location

        Catch ex As Exception
            gLogs.WriteErrorLog("PromptForValueRange Failed:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

        Return success
    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        TryOKClick()
    End Sub

    Private Sub TryOKClick()
        Try
            ' DialogResult is set only when validation passes; otherwise the form stays open with
            ' focus on the box at fault.
            If ValidateInput() Then
                ' The shared closing flag is set before DialogResult, because assigning
                ' DialogResult closes the modal form.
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

    ''' <summary>
    ''' Verify the data entered is valid, exists.
    ''' </summary>
    ''' <returns>True if OK</returns>
    Private Function ValidateInput() As Boolean
        ' Checks run in a fixed order: low present, low of the right type, high present, high of
        ' the right type, then the ordering. The first failure selects its box, shows a message
        ' and returns False. For dates, loType, loDir and hiDir become "date", "earliest" and
        ' "latest", so an empty low box asks for "the earliest date".
        ValidateInput = False
        Dim loType As String = "number"
        Dim loDir As String = "lowest"
        Dim hiDir As String = "highest"
        Try
            If _isDateRange Then
                loType = "date"
                loDir = "earliest"
                hiDir = "latest"
            End If
            If txtLow.Text.Length = 0 Then
                txtLow.Select()
                MessageBox.Show("Please enter the " & loDir & " " & loType & ".", "No Value", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            If _isDateRange Then
                If Not IsDate(txtLow.Text) Then
                    txtLow.Select()
                    MessageBox.Show("Please enter a valid date in mm/dd/yyyy format.", "Not A Date", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            ElseIf _isNumberRange Then
                If Not IsNumeric(txtLow.Text) Then
                    txtLow.Select()
                    MessageBox.Show("Please enter a valid number.", "Not A Number", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End If
            If txtHigh.Text.Length = 0 Then
                txtHigh.Select()
                MessageBox.Show("Please enter the " & hiDir & " " & loType & ".", "No Value", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Return False
            End If
            If _isDateRange Then
                If Not IsDate(txtHigh.Text) Then
                    txtHigh.Select()
                    MessageBox.Show("Please enter a valid date in mm/dd/yyyy format.", "Not A Date", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            ElseIf _isNumberRange Then
                If Not IsNumeric(txtHigh.Text) Then
                    txtHigh.Select()
                    MessageBox.Show("Please enter a valid number.", "Not A Number", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End If
            ' Both boxes have passed IsNumeric or IsDate by this point, so CDbl and CDate have
            ' convertible text. The test is inclusive: low 10 and high 5 fail because 5 < 10, but
            ' low 5 and high 5 pass.
            If _isNumberRange Then
                If CDbl(txtHigh.Text) < CDbl(txtLow.Text) Then
                    txtHigh.Select()
                    MessageBox.Show("The low number MUST be smaller than the high number.", "Invalid Range", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            ElseIf _isDateRange Then
                If CDate(txtHigh.Text) < CDate(txtLow.Text) Then
                    txtHigh.Select()
                    MessageBox.Show("The first date MUST be before the last date.", "Invalid Range", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Return False
                End If
            End If
            ' Reached only when every check above has passed.
            ValidateInput = True
        Catch ex As Exception
            ' An exception counts as a failed validation, so the dialog stays open, and the error
            ' is logged.
            ValidateInput = False
            gLogs.WriteErrorLog("ValidateInput" & vbCrLf & ex.Message, ex.ToString, False)
        End Try

    End Function


End Class
