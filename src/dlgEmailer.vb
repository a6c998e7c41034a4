''' <summary>
''' A modal dialog that mass-mails the message currently selected in Outlook to addresses the user
''' checks. The caller hands in four lists that are matched by position: emails, names, contact keys
''' and license keys. ShowEmailer copies those lists, and ReadSettings fills a sorted, de-duplicated
''' checked list box from the copied emails before the dialog opens. On Send, each checked address
''' is mapped back through the copied lists to a contact key and license key, and per-recipient
''' arrays with matching indexes are passed to MassEmailSelectedMessage. Closing the form saves the
''' "DisplayInOutlook" preference and clears the copied lists.
''' </summary>
Friend Class dlgEmailer
    Inherits baseTalvelia.baseDlg

    ''' <summary>
    ''' Preference section under which the "DisplayInOutlook" flag is read and saved.
    ''' </summary>
    Private _sectionKey As String = "Emailer"
    ''' <summary>
    ''' The four lists are parallel: index i in each describes the same contact, and both lookup
    ''' functions depend on that alignment.
    ''' </summary>
    Private _emailList As New ArrayList
    Private _nameList As New ArrayList
    Private _contactKeyList As New ArrayList
    Private _licenseKeyList As New ArrayList
    ''' <summary>
    ''' Not used for any lookup; it is only handed on to UpdateEmailedCustomers after a send.
    ''' </summary>
    Private _sourceTable As String = ""
    ''' <summary>
    ''' Copied unchanged into every recipient's entry of the versionNos array.
    ''' </summary>
    Private _versionNo As String = ""

    ''' <summary>
    ''' Items are copied rather than referenced, so clearing the dialog's lists on close leaves the
    ''' caller's lists intact; the call returns only after the modal dialog closes.
    ''' </summary>
    Friend Sub ShowEmailer(emailList As ArrayList, nameList As ArrayList, contactKeyList As ArrayList, licenseKeyList As ArrayList, sourceTable As String, Optional versionNo As String = "")
        Try
            _sourceTable = sourceTable
            _versionNo = versionNo

            For Each item As String In emailList
                _emailList.Add(item)
            Next
            For Each item As String In nameList
                _nameList.Add(item)
            Next
            For Each item As String In contactKeyList
                _contactKeyList.Add(item)
            Next
            For Each item As String In licenseKeyList
                _licenseKeyList.Add(item)
            Next

            ' Must run after the copies are made, because it builds the list box from _emailList.
            ReadSettings()

            btnRefresh.Select()
            LocateMe(Me, False, "", False, False)
            ' Set before ShowDialog so the MouseUp handler will show contact names.
            _isLoaded = True
            ShowDialog()

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub dlgEmailer_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Runs on every close path, both the OK button and the window's close box.
        SaveSettings()
    End Sub

    Private Sub ReadSettings()
        Dim DispInOutlook As String = ""
        Try
            DispInOutlook = UserPrefRead(_sectionKey, "DisplayInOutlook", False)
            ' Only the stored value "1" checks the box; "0", a missing value or anything else
            ' leaves it unchecked.
            chkOutlook.Checked = (DispInOutlook = "1")
            ' Passing True keeps a bracketed status text visible in the subject box instead of
            ' blanking it.
            txtSubject.Text = GetOutlookSubject(True)

            With lstEmails
                .Items.Clear()
                ' Sorting makes list-box positions differ from _emailList positions, so later
                ' lookups match by address text, never by index.
                .Sorted = True
                .CheckOnClick = True

                For Each item As String In _emailList
                    ' An address that appears several times is listed once, and lookups then
                    ' return data from its first occurrence.
                    If Not .Items.Contains(item) Then
                        .Items.Add(item)
                    End If
                Next
            End With

            ShowItemCount()
            EnableDisableButtons()

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' A value wrapped in "&lt;" and "&gt;" is treated as a status message rather than a subject.
    ''' With showStatusMsgs True the text is returned and the box turns red; with False it returns
    ''' "". Every other subject resets the box colour to black.
    ''' </summary>
    Private Function GetOutlookSubject(showStatusMsgs As Boolean) As String
        On Error Resume Next

        GetOutlookSubject = SelectedMessageSubject(showStatusMsgs)
        txtSubject.ForeColor = Color.Black

        If GetOutlookSubject.StartsWith("<") And GetOutlookSubject.EndsWith(">") Then
            If showStatusMsgs Then
                txtSubject.ForeColor = Color.Red
            Else
                GetOutlookSubject = ""
            End If
        End If

    End Function

    Private Sub SaveSettings()
        Dim s As String = "0"
        Try
            If chkOutlook.Checked Then
                s = "1"
            End If
            ' Stored as "1" or "0", matching the test in ReadSettings.
            UserPrefSave(_sectionKey, "DisplayInOutlook", s, False)

            LocateMeSave(Me, "")
            _emailList.Clear()
            _nameList.Clear()
            _contactKeyList.Clear()

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub btnSend_Click(sender As Object, e As EventArgs) Handles btnSend.Click

        Dim selectedAddresses() As String = Nothing
        Dim templateIDs() As String = Nothing
        Dim licenseKeys() As String = Nothing
        Dim contactKeys() As String = Nothing
        Dim subjects() As String = Nothing
        Dim versionNos() As String = Nothing
        Dim subjectText As String = txtSubject.Text
        Dim i As Integer
        Dim returnCount As Integer

        Try

            If ValidateInput() Then

                With lstEmails
                    ' Each array gets one slot per checked item; slot i describes the same
                    ' recipient in every array.
                    ReDim selectedAddresses(.CheckedItems.Count - 1)
                    ReDim templateIDs(.CheckedItems.Count - 1)
                    ReDim contactKeys(.CheckedItems.Count - 1)
                    ReDim licenseKeys(.CheckedItems.Count - 1)
                    ReDim subjects(.CheckedItems.Count - 1)
                    ReDim versionNos(.CheckedItems.Count - 1)
                    For i = 0 To .CheckedItems.Count - 1
                        selectedAddresses(i) = .CheckedItems(i).ToString
                        ' Looks up the first contact key for the address; with no match both this
                        ' key and the license key are "", because LicenseKeyByCustomerKey skips an
                        ' empty key.
                        contactKeys(i) = ContactInfoByAddress(selectedAddresses(i), True)
                        licenseKeys(i) = LicenseKeyByCustomerKey(contactKeys(i))
                        subjects(i) = subjectText
                        ' No template is used; every entry is empty.
                        templateIDs(i) = ""
                        versionNos(i) = _versionNo
                    Next
                    ' The return value is taken as the number of messages sent or displayed.
                    returnCount = MassEmailSelectedMessage(selectedAddresses, licenseKeys, subjects, versionNos, chkOutlook.Checked, templateIDs)

                    If returnCount < 1 Then
                        MessageBox.Show("No Emails Sent; please check your 'Outgoing' or 'Sent' folders in Outlook to verify this result.", "Error?", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        ' A count message appears only for direct sending, not when the messages
                        ' are displayed in Outlook.
                        If Not chkOutlook.Checked Then
                            Dim sMsg As String = ""
                            If returnCount = 1 Then
                                sMsg = "One email has been sent."
                            Else
                                sMsg = returnCount.ToString & " emails have been or are being sent."
                            End If
                            MessageBox.Show(sMsg, "Message Sent", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If

                        ' Only the first recipient's license key is tested: with three recipients,
                        ' if the first has no key, UpdateEmailedCustomers is not called for any of
                        ' them.
                        If licenseKeys.Length > 0 Then
                            If licenseKeys(0).Length > 0 Then
                                UpdateEmailedCustomers(contactKeys, licenseKeys, subjects, _sourceTable)
                            End If
                        End If
                    End If
                End With
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            selectedAddresses = Nothing
            contactKeys = Nothing
            licenseKeys = Nothing
            subjects = Nothing
            versionNos = Nothing
            templateIDs = Nothing
        End Try
    End Sub

    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        On Error Resume Next

        ' Re-reads the Outlook selection so the user can pick a different message while the dialog
        ' is open.
        txtSubject.Text = GetOutlookSubject(True)

    End Sub
    ''' <summary>
    ''' Runs the checks in a fixed order and returns True only when all pass: addresses exist, at
    ''' least one is checked, Outlook reports no bracketed status, and the user confirms the
    ''' subject. Example: the box shows "A" but Outlook now has "B" selected; answering Yes puts "B"
    ''' in the box, and the final prompt then asks about "B". An empty subject skips the final
    ''' prompt.
    ''' </summary>
    Private Function ValidateInput() As Boolean

        Dim s As String = ""

        Try
            ValidateInput = False
            If lstEmails.Items.Count > 0 Then
                If lstEmails.CheckedItems.Count = 0 Then
                    MessageBox.Show("Please select at least one email address in the list.", "No Selections", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Function
                End If
            Else
                MessageBox.Show("Please add at least one email address to the list.", "No Email Addresses", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Function
            End If

            s = GetOutlookSubject(True)
            If s.StartsWith("<") And s.EndsWith(">") Then
                ' The brackets are trimmed so the user sees only the status text.
                s = s.TrimStart("<"c)
                s = s.TrimEnd(">"c)
                MessageBox.Show("Please correct the issue with Outlook: " & s, "Not Ready to Send", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Function
            End If

            If s <> txtSubject.Text Then
                If MessageBox.Show("The Message Subject has changed; you now have:" & vbNewLine & vbNewLine & """" & s & """" & vbNewLine & vbNewLine & " selected in Outlook.  Is that the correct message?", "Please Verify Message", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Exit Function
                Else
                    txtSubject.Text = s
                End If
            End If

            If txtSubject.Text.Length > 0 Then
                If MessageBox.Show("Is the Email Message with this subject:" & vbNewLine & vbNewLine & """" & txtSubject.Text & """" & vbNewLine & vbNewLine & " the correct message to send?", "Please Verify Message", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Exit Function
                End If
            End If

            ValidateInput = True

        Catch ex As Exception
            ValidateInput = False
            WriteToLog(ex, True, "")
        End Try
    End Function

    Private Sub ShowItemCount()
        On Error Resume Next
        With lstEmails
            If .Items.Count > 0 Then
                ' With 2 of 5 items checked this reads "Selected Addresses: 2 of 5".
                lblCount.Text = "Selected Addresses: " & .CheckedItems.Count.ToString & " of " & .Items.Count.ToString
            Else
                lblCount.Text = "No Addresses Selected"
            End If
        End With
    End Sub

    ''' <summary>
    ''' By MouseUp the CheckOnClick toggle has already been applied, so ShowItemCount sees the new
    ''' checked count. The name box is cleared when nothing is selected or loading is not finished.
    ''' </summary>
    Private Sub lstEmails_MouseUp(sender As Object, e As MouseEventArgs) Handles lstEmails.MouseUp
        On Error Resume Next

        Dim item As String = ""
        Dim contactInfo As String = ""

        If _isLoaded Then
            With lstEmails
                If .SelectedIndex > -1 Then
                    item = .SelectedItem.ToString
                    contactInfo = ContactInfoByAddress(item, False)
                End If
            End With
        End If

        txtName.Text = contactInfo
        ShowItemCount()

    End Sub

    ''' <summary>
    ''' Scans _emailList linearly and stops at the first match, returning the contact key or the
    ''' name at the same index; an empty address or no match gives "".
    ''' </summary>
    Private Function ContactInfoByAddress(emailAddress As String, Optional returnKey As Boolean = False) As String
        ContactInfoByAddress = ""
        Dim i As Integer = 0

        Try
            If emailAddress.Length > 0 Then
                For i = 0 To _emailList.Count - 1
                    If _emailList.Item(i).ToString = emailAddress Then
                        If returnKey Then
                            ContactInfoByAddress = _contactKeyList(i).ToString
                        Else
                            ContactInfoByAddress = _nameList(i).ToString
                        End If
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Function

    ''' <summary>
    ''' Maps a contact key to its license key by a linear scan of _contactKeyList; the first match
    ''' wins, and an empty key returns "" without scanning.
    ''' </summary>
    Private Function LicenseKeyByCustomerKey(contactKey As String) As String
        LicenseKeyByCustomerKey = ""
        Dim i As Integer = 0

        Try
            If contactKey.Length > 0 Then
                For i = 0 To _contactKeyList.Count - 1
                    If _contactKeyList(i).ToString = contactKey Then
                        LicenseKeyByCustomerKey = _licenseKeyList(i).ToString
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Function

    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        On Error Resume Next
        SelectItemsInCheckedListBox(True)
    End Sub

    Private Sub btnNone_Click(sender As Object, e As EventArgs) Handles btnNone.Click
        On Error Resume Next
        SelectItemsInCheckedListBox(False)
    End Sub

    ''' <summary>
    ''' Checking items in code raises no MouseUp, so the count label is refreshed here.
    ''' </summary>
    Private Sub SelectItemsInCheckedListBox(selectAll As Boolean)
        On Error Resume Next

        With lstEmails
            Dim i As Integer = 0
            For i = 0 To .Items.Count - 1
                .SetItemChecked(i, selectAll)
            Next
        End With
        ShowItemCount()

    End Sub

    ''' <summary>
    ''' With an empty list, All, None and Send are disabled; ValidateInput still repeats the
    ''' empty-list check.
    ''' </summary>
    Private Sub EnableDisableButtons()
        On Error Resume Next
        Dim b As Boolean = (lstEmails.Items.Count > 0)
        btnAll.Enabled = b
        btnNone.Enabled = b
        btnSend.Enabled = b
    End Sub

End Class
