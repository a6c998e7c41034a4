' Collects a country, zip code and search radius in a modal dialog, seeding each field from the
' caller's ByRef arguments or, when those are empty or zero, from user preferences saved under one
' settings section. ShowZipSearch fills the controls, shows the form and, on OK, writes the
' entries back to the arguments and to the preferences. The OK button sets the dialog result only
' after ValidateInput accepts every field, so the form stays open on bad input. Any error is
' logged and makes ShowZipSearch return False.
Imports System.Windows.Forms

Friend Class dlgZipSearch

    Private _sectionKey As String = "LocatorSettings"

    Friend Function ShowZipSearch(ByRef countryList() As String, _
                             ByRef countryName As String, _
                             ByRef zipCode As String, _
                             ByRef distanceRadius As Integer) As Boolean

        ' Stays False when the user cancels or an exception is caught, so callers should use the
        ' ByRef values only on True.
        Dim functionReturnValue As Boolean = False
        Dim strValue As String = ""

        Try

            'Set the initial values

            If countryName.Length > 0 Then
                strValue = countryName
            Else
                strValue = gPrefs.UserPrefRead(_sectionKey, "LocatorCountry", False)
            End If

            With Me.cboCountry
                .Items.Clear()
                ' The blank entry sorts to the top once Sorted is set, giving the combo an empty
                ' choice.
                .Items.Add("")
                .Sorted = True
                If countryList IsNot Nothing Then
                    For Each item As String In countryList
                        ' Duplicate names in countryList are added once.
                        If Not .Items.Contains(item) Then
                            .Items.Add(item)
                        End If
                    Next
                End If
                .Enabled = True
                ' A passed or saved country that is not in the list leaves the combo text unset,
                ' so the user must pick one.
                If .Items.Contains(strValue) Then
                    .Text = strValue
                    ' The combo is locked whenever the shown value equals a non-empty countryName
                    ' passed in.
                    If countryName.Length > 0 AndAlso strValue = countryName Then .Enabled = False
                End If

            End With

            If zipCode.Length > 0 Then
                strValue = zipCode
            Else
                strValue = gPrefs.UserPrefRead(_sectionKey, "LocatorZip", False)
            End If
            Me.txtZipCode.Text = strValue

            If distanceRadius > 0 Then
                strValue = distanceRadius.ToString
            Else
                strValue = gPrefs.UserPrefRead(_sectionKey, "LocatorDistance", False)
            End If
            If strValue.Length > 0 Then
                ' A numeric value shows with two decimal places, so a saved "25" appears as
                ' "25.00". Non-numeric text is shown unchanged and is caught later by
                ' ValidateInput.
                If IsNumeric(strValue) Then strValue = FormatNumber(strValue, 2)
            End If
            Me.txtDistance.Text = strValue

            If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then

                'Save the previous selections for the next time

                countryName = Me.cboCountry.Text
                zipCode = Me.txtZipCode.Text
                ' ValidateInput has already checked the text is numeric. CInt rounds, so "25.50"
                ' becomes 26. A value outside the Integer range throws, is logged, and the
                ' function returns False.
                distanceRadius = CInt(Me.txtDistance.Text)

                gPrefs.UserPrefSave(_sectionKey, "LocatorCountry", countryName, False)
                gPrefs.UserPrefSave(_sectionKey, "LocatorZip", zipCode, False)
                ' The rounded whole number is what gets saved, so the next call shows it as, for
                ' example, "26.00".
                gPrefs.UserPrefSave(_sectionKey, "LocatorDistance", CStr(distanceRadius), False)

                functionReturnValue = True
            End If

        Catch ex As Exception
            functionReturnValue = False
            gLogs.WriteErrorLog(_myName & "ShowZipSearch Failed " & vbNewLine & ex.Message, ex.ToString, True)
        End Try

        Return functionReturnValue

    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' When validation fails, DialogResult stays unset and the modal form remains open for
            ' correction.
            If ValidateInput() Then

                Me.DialogResult = System.Windows.Forms.DialogResult.OK

            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        On Error Resume Next
        ' Assigning DialogResult closes the modal form, and ShowDialog returns Cancel, so nothing
        ' is saved.
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Checks the fields in order, stops at the first failure, and moves focus to that control. It
    ''' returns True only when all checks pass. The distance is only tested for being numeric, so
    ''' zero or negative values are accepted.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Dim functionReturnValue As Boolean = False

        Try

            If Me.cboCountry.Text.Length = 0 Then
                MessageBox.Show("Please choose the Country.", "No Data", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.cboCountry.Select()
                Exit Function
            End If

            If Me.txtZipCode.Text.Length = 0 Then
                MessageBox.Show("Please enter the Zip Code.", "No Data", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.txtZipCode.Select()
                Exit Function
            End If

            If Me.txtDistance.Text.Length = 0 Then
                MessageBox.Show("Please enter the Distance to Search.", "No Data", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.txtDistance.Select()
                Exit Function
            End If

            If Not IsNumeric(Me.txtDistance.Text) Then
                MessageBox.Show("Please enter a valid Number (in Miles).", "Invalid Entry", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.txtDistance.Select()
                Exit Function
            End If

            functionReturnValue = True

        Catch ex As Exception
            functionReturnValue = False
            gLogs.WriteErrorLog(_myName & "ValidateUserInput Failed " & vbNewLine & ex.Message, ex.ToString, True)
        End Try

        Return functionReturnValue

    End Function

End Class
