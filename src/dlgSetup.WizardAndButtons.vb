' Runs the setup wizard dialog and handles its buttons. ShowSetupWizard sets up the table list and
' the form combo, reads the stored settings, clears the change flags, and then shows the dialog
' modally. Its Finally block releases the per-table field, label and visibility arrays. The detail
' buttons open other screens, keep the two security checkboxes consistent, and save the owner's
' contact record through ValidateContactInfo. The conversion buttons choose a version number and a
' database file before StartConversionImport is allowed to run.
#Region " Option Statements "
Option Explicit On
#End Region

''' Displays SETUP WIZARD information (eg, SQL Server info, System Variables, Preferences, etc.)
Partial Friend Class dlgSetup
    Inherits baseTalvelia.baseDlg

#Region " Form-Level Declarations "

#End Region

#Region " Win Form Designer Methods "
    ''' <summary>
    ''' Returns True only when the modal dialog closes with DialogResult.OK. Any exception is logged
    ''' and leaves the result False.
    ''' </summary>
    Friend Function ShowSetupWizard() As Boolean
        Dim retValue As Boolean = False

        Try
            '    ' set the background color from preferences
            _backcolorDark = gPrefs.PrefFormBackColor

            _isClosing = False
            '    ' add all the tables to our table name list
            _listTables = New List(Of String) From {
                _contactsTblName,
                _contactNotesTblName,
                _inventoryTblName,
                _inventoryItmsTblName
            }

            ShowInTaskbar = True
            Icon = My.Forms.fMain.Icon

            '   populate the form selection
            With cboFormName
                ' Clearing first keeps repeated calls from duplicating the entries, and turning
                ' sorting off keeps them in this order.
                .Items.Clear()
                .Sorted = False

                .Items.Add("Contacts Form")
                .Items.Add("Contact Notes Form")
                .Items.Add("Inventory Form")
                .Items.Add("Inventory Items Form")

                .Text = "Contacts Form"
            End With

            '   read the customized options, specifying the table column names
            ReadCustomSettings(_contactNotesTblName, "")
            ReadCustomSettings(_inventoryTblName, "")
            ReadCustomSettings(_inventoryItmsTblName, "")

            ShowHelpText()
            ReadSettings()

            ' The flags are reset after ReadSettings so that change handlers such as
            ' SecurityCheckboxes_CheckedChanged, if they fire while controls are being filled, do
            ' not leave the dialog marked as changed.
            UpdateUIIsChanged(False)
            _generalChanged = False
            _contactsChanged = False
            _contactNotesChanged = False
            _inventoryChanged = False
            _inventoryItmsChanged = False

            gForms.LocateMe(Me, False, "", False, False)
            ' _isLoaded is set only after the form has been positioned, just before it is shown.
            _isLoaded = True

            If ShowDialog() = DialogResult.OK Then
                retValue = True
            End If

            ' The window position is saved only when ShowDialog returns without throwing.
            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' This runs on success, on cancel and on error, so all twelve arrays and the table
            ' list are released in every path.
            _inventoryFields = Nothing
            _inventoryLabels = Nothing
            _inventoryVisible = Nothing

            _inventoryItmsFields = Nothing
            _inventoryItmsLabels = Nothing
            _inventoryItmsVisible = Nothing

            _contactNotesFields = Nothing
            _contactNotesLabels = Nothing
            _contactNotesVisible = Nothing

            _contactFields = Nothing
            _contactLabels = Nothing
            _contactVisible = Nothing

            _listTables = Nothing
        End Try

        Return retValue
    End Function
#End Region

#Region " Detail Buttons "
    Private Sub lblWebAddress_Click(sender As Object, e As EventArgs) Handles lblWebAddress.Click
        gUtils.OpenWebSite(gApp.AppWebAddress)
    End Sub

    Private Sub lblSupport_Click(sender As Object, e As EventArgs) Handles lblSupport.Click
        gUtils.RequestSendEmail(gApp.AppEmailAddress,
                                My.Application.Info.AssemblyName & " Request for Information", "", True)

    End Sub

    Private Sub btnReportSettings_Click(sender As Object, e As System.EventArgs) Handles btnReportSettings.Click
        gBase.ShowCustomReportSettings()

    End Sub

    Private Sub btnSecurity_Click(sender As Object, e As System.EventArgs) Handles btnSecurity.Click
        gBase.OpenNextPage(gBase._tblSysSecurity, "", False, "")
    End Sub

    Private Sub btnSQLServer_Click(sender As Object, e As System.EventArgs) Handles btnSQLServer.Click
        ' With On Error Resume Next, any error raised by the server prompt is silently skipped.
        On Error Resume Next

        mData.PromptUserToUpdateServerInfo(False)

    End Sub

    Private Sub btnPrefs_Click(sender As Object, e As System.EventArgs) Handles btnPrefs.Click
        On Error Resume Next

        '   tell preferences that Setup Wizard is where we're going
        _isClosing = False
        gPrefs.ShowPreferences(True)

    End Sub

    Private Sub SecurityCheckboxes_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSecurityEnable.CheckedChanged, chkSecurityWinLogin.CheckedChanged
        On Error Resume Next

        ' The Windows-login box is usable only while security is enabled. Unchecking security
        ' clears it, which raises this handler once more, but that second pass changes nothing
        ' further because security is still off.
        btnSecurity.Enabled = chkSecurityEnable.Checked
        chkSecurityWinLogin.Enabled = chkSecurityEnable.Checked
        If chkSecurityEnable.Checked = False Then chkSecurityWinLogin.Checked = False

        _generalChanged = True
        EnableDisableButtons()

    End Sub

    Private Sub btnClearSettings_Click(sender As Object, e As EventArgs) Handles btnClearSettings.Click
        ' The help text is refreshed only when ClearCustomOptions reports that it cleared the
        ' options.
        If gBase.ClearCustomOptions() = True Then
            ShowHelpText()
        End If
    End Sub

    Private Sub btnSaveContact_Click(sender As Object, e As System.EventArgs) Handles btnSaveContact.Click
        Dim newContactKeyID As String = ""
        Dim newContactName As String = ""

        ' On success the returned key and name are not used here. On failure the message has
        ' already been shown inside ValidateContactInfo.
        If ValidateContactInfo(newContactKeyID, newContactName) = True Then
            Beep()
        End If

    End Sub
#End Region

#Region " Conversion Detail Buttons "
    Private Sub cboVersion_DropDownClosed(sender As Object, e As EventArgs) Handles cboVersion.DropDownClosed
        Dim value As String = cboVersion.Text

        ' "4" is tested before "5", so text containing both gives 4. Text containing neither gives
        ' 0, which keeps btnVersion disabled in btnVersionBrowse_Click.
        If value.Contains("4") Then
            _versionToRun = 4
        ElseIf value.Contains("5") Then
            _versionToRun = 5
        Else
            _versionToRun = 0
        End If

    End Sub

    Private Sub btnVersionBrowse_Click(sender As Object, e As EventArgs) Handles btnVersionBrowse.Click
        On Error Resume Next

        Dim defaultFile As String = txtVersion.Text
        Dim defaultExt As String = ".mdb"

        ' find a file to import
        Dim returnFile As String = gDialogs.ShowOpenDialog("Select A Database", defaultExt, defaultFile, False)

        If returnFile.Length > 0 Then
            txtVersion.Text = returnFile
        End If

        ' For example, version 5 with a chosen path enables the button, while version 0 or an
        ' empty path disables it. A cancelled dialog leaves the previous path in place.
        btnVersion.Enabled = _versionToRun > 0 And txtVersion.Text.Length > 0

    End Sub
    Private Sub btnVersion_Click(sender As Object, e As EventArgs) Handles btnVersion.Click
        StartConversionImport()
    End Sub

#End Region

#Region " MY Supporting Routines "

    ' this returns a T/F indicating that all required information was provided
    ' and it also returns the ContactID and ContactName of the newly created record
    Private Function ValidateContactInfo(ByRef contactKeyID As String, ByRef contactName As String) As Boolean
        ' Stays False unless every required field passes and AddContactInfo returns True.
        Dim retValue As Boolean = False

        ' get the info into some new strings
        Dim firstName As String = txtFirstName.Text
        Dim lastName As String = txtLastName.Text
        Dim companyName As String = txtCompanyName.Text
        Dim address As String = txtAddress.Text
        Dim city As String = txtCity.Text
        Dim state As String = cboState.Text
        Dim ZIP As String = txtZip.Text
        Dim country As String = txtCountry.Text
        Dim phone As String = txtPhone.Text
        Dim email As String = txtEmail.Text

        Dim errMsg As String = ""

        Try

            ' test the required fields
            If firstName.Length = 0 And lastName.Length = 0 And companyName.Length = 0 Then
                errMsg = "Please enter your First and Last Name, OR your Company Name."
            ElseIf address.Length = 0 Then
                errMsg = "Please enter your street address."
            ElseIf city.Length = 0 Or state.Length = 0 Then
                errMsg = "Please enter both your City and select your State Name."
            End If

            ' show any failures
            If errMsg.Length > 0 Then
                MessageBox.Show(errMsg, "Incomplete Contact Info", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Returns False and leaves contactKeyID and contactName untouched.
                Exit Function
            End If

            ' save the data
            If gApp.AddContactInfo(contactKeyID, contactName, firstName, lastName, companyName,
                                   address, city, state, ZIP, country,
                                   "Owner", phone, email, "Yes") Then
                retValue = True
            End If

        Catch ex As Exception
            ' Exceptions are neither logged nor shown here. The caller simply sees False.
            retValue = False
        End Try

        Return retValue
    End Function


#End Region

End Class
