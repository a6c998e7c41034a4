' Imports data from a previous database into the current tables, using the field-mapping rows kept
' in system settings. It also loads and saves the setup dialog's lookup lists and security flags,
' and loads the form editor. StartConversionImport checks the selected file by the tables it
' contains. For each mapping row it reads the active source rows, maps them into an empty table
' shaped like the target table object, saves only the rows whose KeyID is not yet present, and
' then rebuilds the lookup lists. ReadSettings fills the list boxes from the stored lookup
' settings. Edits made by double-click or paste set per-table changed flags, which
' EnableDisableButtons turns into the enabled state of btnSaveLists, and SaveSettings clears those
' flags once the lists are written back. UpdateUIIsChanged and _allowClose block closing the
' dialog while the custom options control has unsaved changes.
Imports System.ComponentModel
Imports System.Diagnostics.CodeAnalysis

Partial Friend Class dlgSetup
    Inherits baseDlg

#Region " Subs and Functions "


    ''' <summary>
    ''' Runs the whole import in one pass: check the contact, pick the version, load the mapping
    ''' rows, open the previous file and check its tables, confirm with the user, then copy each
    ''' mapped table, fix the item-to-inventory links and copy the company settings. recCnt counts
    ''' every saved row across tables and settings and is reported at the end.
    ''' </summary>
    Private Sub StartConversionImport()

        ' The text of txtVersion is what gets passed to CreateConnectionString as the database, so
        ' an empty box stops the import before anything is read.
        Dim dbName As String = txtVersion.Text
        Dim dbPrev As DataTable = Nothing
        Dim dbConnStrPrev As String = ""
        Dim versionNo As String = ""
        Dim versionCd As Integer = 0
        Dim attCode As String = ""
        Dim attCodeVal As String = ""
        Dim sysSettingsFldFilter As String = ""
        Dim sqlExec As String = ""
        Dim mapTable As String = ""
        Dim iTable As String = ""
        Dim dbIsValid As Boolean = True
        Dim gotLookupChanges As Boolean = False
        Dim contactKeyID As String = ""
        Dim contactID As String = ""
        Dim recCnt As Integer = 0
        Dim intRec As Integer = 0
        Dim fldCnt As Integer = 0
        Dim tblObj As objTbl = Nothing

        Try
            ' contactKeyID and contactID are handed to ValidateContactInfo and are later stamped
            ' onto every new Inventory row; a False result ends the import before any mapping or
            ' file access.
            If Not ValidateContactInfo(contactKeyID, contactID) Then Return

            If dbName.Length = 0 Then
                MessageBox.Show("Please click the 'Browse' button to select your previous database.", "No Database",
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Exit Try still runs the Finally block, which clears the progress bar and resets
                ' the table object's import flag.
                Exit Try
            Else
                versionNo = cboVersion.Text

                ' The combo text must match these strings exactly; cboVersion is filled with the
                ' same strings in ReadSettings. versionCd chooses the SQL dialect and the table
                ' check, attCode selects the mapping rows by suffix, and attCodeVal goes to the
                ' connection string builder. Any other text, such as "No Previous Database",
                ' leaves silently through Exit Try.
                Select Case versionNo
                    Case "1-Step Inventory Version 4.x"
                        versionCd = 4
                        attCode = "1StepInventory_v4"
                        attCodeVal = "<DB_PASSWORD_V4>"
                    Case "1-Step Inventory Version 5.x"
                        versionCd = 5
                        attCode = "1StepInventory_v5"
                        attCodeVal = "<DB_PASSWORD_V5>"
                    Case Else
                        Exit Try
                End Select

                gWait.ShowProgressBar("Reading Field Mapping Info...")

                ' Matches mapping IDs that start with "IMPPRJ-" and end with the chosen version's
                ' attCode, limited to active rows; the rows are returned in descending ID order,
                ' which is the order the tables are imported.
                sysSettingsFldFilter = "System_Settings_ID LIKE 'IMPPRJ-%' AND System_Settings_ID LIKE '%" & attCode & "' AND " & FILTER_ACTIVE
                dbPrev = gBase.ReadTableData(gBase._tblSysSettings, False, 0, sysSettingsFldFilter, "System_Settings_ID DESC", False, False)
                ' Nothing means the read itself failed, so the import ends with no message; an
                ' empty result instead gets the support message below.
                If dbPrev Is Nothing Then Exit Try
                If dbPrev.Rows.Count = 0 Then
                    MessageBox.Show("The Mapping information to import data from a previous database is not available. Please contact Support for assistance.", "Mapping Information Not Found",
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Try
                Else
                    ' An empty connection string sends control to the Else branch further down,
                    ' which tells the user the file could not be opened.
                    dbConnStrPrev = mData.CreateConnectionString(dbName, "", attCodeVal, False, False, True, True, False)

                    gWait.ShowProgressBar("")

                    If dbConnStrPrev.Length > 0 Then

                        'Is this a valid database for this conversion? 
                        'We will determine this by verifying that the 2 important tables (Inventory, Inventory_Items) exist.
                        Dim tblList As ArrayList = gData.ReadTableNames(dbConnStrPrev)
                        ' Both core tables must be present or the file is rejected, whatever
                        ' version was chosen.
                        If Not tblList.Contains("Inventory") Or Not tblList.Contains("Inventory_Items") Then
                            dbIsValid = False
                        Else
                            'Verify the correct version of 1SI for this database. Version 4 uses a GUID for the ID fields while
                            'versions 5+ use a text field for the ID fields.
                            If versionCd = 4 Then
                                ' The presence of File_Attachments_BIN separates the two versions:
                                ' version 4 requires it and version 5 requires it to be absent, so
                                ' a version 5 file picked as version 4 fails here.
                                dbIsValid = tblList.Contains("File_Attachments_BIN")
                            ElseIf versionCd = 5 Then
                                dbIsValid = Not tblList.Contains("File_Attachments_BIN")
                            End If
                        End If

                        If Not dbIsValid Then
                            MessageBox.Show("This does not appear to be a " &
                                                    "1-Step Inventory database, or it belongs to a different VERSION of 1-Step Inventory.", "Incorrect Database",
                                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Try

                        End If
                        tblList = Nothing
                        ' Answering No returns straight away, and the Finally block still runs.
                        If MessageBox.Show("All settings appear to be correct... continue with the import?", "Continue?",
                                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Return

                        'Start the conversion process
                        For intRec = 0 To dbPrev.Rows.Count - 1
                            Dim sysSettingID As String = dbPrev.Rows(intRec)("System_Settings_ID").ToString

                            ' Repeats the suffix test from the settings filter, ignoring case, so
                            ' a row that slipped through the LIKE match with a different ending is
                            ' skipped.
                            If sysSettingID.ToLower.EndsWith(attCode.ToLower) Then
                                Dim sysSettingVal As String = dbPrev.Rows(intRec)("SystemValue").ToString

                                'Parse out the fields to be imported
                                If sysSettingVal.Length > 0 Then
                                    ' Only the text before the "##^^##" marker is used as the
                                    ' field map; for example "abc##^^##xyz" becomes "abc".
                                    If sysSettingVal.Contains("##^^##") Then
                                        sysSettingVal = sysSettingVal.Substring(0, sysSettingVal.IndexOf("##^^##"))
                                    End If

                                    'Get the table and field to import the data into
                                    sysSettingID = sysSettingID.Replace("IMPPRJ-", "")
                                    ' The target table is the text before the first colon once the
                                    ' prefix is removed; for example "IMPPRJ-Inventory:x" gives
                                    ' "Inventory". An ID with no colon makes Substring throw, and
                                    ' the Catch then ends the whole import.
                                    mapTable = sysSettingID.Substring(0, sysSettingID.IndexOf(":"))

                                    iTable = mapTable

                                    gWait.ShowProgressBar("Reading Data to Import into " & iTable & "...")

                                    ' Reads only non-deleted, active rows from the source. Version
                                    ' 4 stores these flags as 0/1 numbers and version 5 as
                                    ' 'Yes'/'No' text. Item rows must also have a parent key
                                    ' (Inventory_GuidID in version 4, Inventory_KeyID in version
                                    ' 5) and a Marker_No above zero.
                                    sqlExec = "SELECT * FROM " & mapTable
                                    If mapTable = "Inventory_Items" Then
                                        If versionCd = 4 Then
                                            sqlExec &= " WHERE IsDeleted = 0 And IsActive = 1 AND Inventory_GuidID <> '' AND Marker_No > 0"
                                        Else
                                            sqlExec &= " WHERE IsDeleted = 'No' AND IsActive = 'Yes' AND Inventory_KeyID <> '' AND Marker_No > 0"
                                        End If
                                    Else
                                        If versionCd = 4 Then
                                            sqlExec &= " WHERE IsDeleted = 0 And IsActive = 1"
                                        Else
                                            sqlExec &= " WHERE IsDeleted = 'No' AND IsActive = 'Yes'"
                                        End If
                                    End If

                                    ' This read uses the previous database's connection; the saves
                                    ' below go through the current application's table objects.
                                    Dim dt As DataTable = gData.ReadDataTable(dbConnStrPrev,
                                                                              sqlExec,
                                                                              "", mapTable, "", "", "", "", "", 0, False)
                                    If dt IsNot Nothing Then

                                        Dim wasInitialized As Boolean = False
                                        ' _isImporting stays True while this table is filled and
                                        ' is reset after the lookup rebuild, or in Finally if an
                                        ' exception happens first.
                                        tblObj = gBase.ReferenceToTableObject(wasInitialized, iTable)
                                        If tblObj IsNot Nothing Then
                                            tblObj._isImporting = True

                                            ' The empty table takes tblObj's field names and
                                            ' types, so mapped rows already match the target
                                            ' schema. CopyDataByFieldMaps fills it using the map
                                            ' text, the key field and the parent key field, and
                                            ' returns a count; a zero count or no rows skips
                                            ' saving.
                                            Dim newTbl As DataTable = mData.CreateEmptyTable(tblObj._fldNames, tblObj._fldTypes, iTable, False)
                                            If newTbl IsNot Nothing Then
                                                Dim recNum As Integer = 0

                                                gWait.ShowProgressBar("Mapping fields into " & iTable & "...")
                                                Dim flds As Integer = gImport.CopyDataByFieldMaps(dt,
                                                                                                      newTbl,
                                                                                                      recNum,
                                                                                                      sysSettingVal,
                                                                                                      FLD_KEYID,
                                                                                                      tblObj._parentKeyFld,
                                                                                                      "")

                                                If flds > 0 AndAlso newTbl.Rows.Count > 0 Then
                                                    flds = 0

                                                    gWait.ShowProgressBar("Importing into " & iTable & "...")

                                                    ' fldCnt is reused here as the row index into
                                                    ' newTbl.
                                                    For fldCnt = 0 To newTbl.Rows.Count - 1
                                                        'Regardless of the table, we need the record key for each record
                                                        Dim recKeyID As String = newTbl.Rows(fldCnt).Item("KeyID").ToString
                                                        Dim newRec As DataRow

                                                        ' Each row is looked up by KeyID, and only rows not
                                                        ' already present are inserted. Existing records are
                                                        ' left unchanged, so running the import again adds
                                                        ' no duplicates of the same KeyID.
                                                        newRec = tblObj.ReadDataRow(recKeyID, "", "", True)
                                                        If newRec Is Nothing Then
                                                            ' Imported Inventory rows are tied to the contact
                                                            ' checked at the start of the import.
                                                            If iTable = "Inventory" Then
                                                                newTbl.Rows(fldCnt).BeginEdit()
                                                                newTbl.Rows(fldCnt)("Contacts_ID") = contactID
                                                                newTbl.Rows(fldCnt)("Contacts_KeyID") = contactKeyID
                                                                newTbl.Rows(fldCnt).EndEdit()
                                                            End If
                                                            ' The True argument saves the row as a new record;
                                                            ' recCnt grows only when the save returns a value
                                                            ' above zero.
                                                            flds = tblObj.SaveDataRow(newTbl.Rows(fldCnt), True, False, True)
                                                            If flds > 0 Then
                                                                recCnt += 1
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                                newTbl = Nothing
                                            End If

                                            ' _fldNames and _fldControls are pipe-separated and
                                            ' paired by position, so index i of one describes the
                                            ' control of field i in the other. Each field whose
                                            ' control spec contains "cbo-as" has its active values
                                            ' read back and stored as that field's lookup list.
                                            If tblObj._fldControls.Contains("cbo-as") Then
                                                Dim flds() As String = tblObj._fldNames.Split("|"c)
                                                Dim ctls() As String = tblObj._fldControls.Split("|"c)

                                                For fldCnt = 0 To ctls.GetUpperBound(0)
                                                    If ctls(fldCnt) = "cbo-as" Or ctls(fldCnt).Contains("cbo-as") Then
                                                        Dim lookVals As ArrayList = gBase.ReadFieldList(iTable,
                                                                                                            flds(fldCnt),
                                                                                                            FILTER_ACTIVE,
                                                                                                            "", False, False)
                                                        If lookVals IsNot Nothing Then
                                                            If gBase.SysSaveCustomSetting(gBase.LKUP_FILLIST,
                                                                                              iTable,
                                                                                              flds(fldCnt),
                                                                                              "", lookVals) Then
                                                                ' Any stored list makes the dialog reload its list
                                                                ' boxes through ReadSettings after the summary
                                                                ' message.
                                                                gotLookupChanges = True

                                                            End If
                                                        End If
                                                    End If
                                                Next
                                                flds = Nothing
                                                ctls = Nothing
                                            End If 'tbl has lookup fields

                                            tblObj._isImporting = False

                                            'Close this table's object if it exists...most likely only the contact object will be active
                                            gBase.CloseAppObject(iTable)
                                        End If
                                        dt = Nothing

                                        gWait.ShowProgressBar("")
                                    End If
                                End If
                            End If

                        Next intRec

                        ' Imported items get an empty Inventory_ID filled from their parent
                        ' Inventory row, matched by KeyID, in the current database. This only runs
                        ' when at least one record was saved during the table pass.
                        If recCnt > 0 Then
                            'Now, update the Inventory_ID field in the Inventory_Items table
                            sqlExec = "UPDATE Inventory_Items SET Inventory_ID = (SELECT Inventory_ID FROM Inventory WHERE Inventory.KeyID = Inventory_Items.Inventory_KeyID) WHERE Inventory_Items.Inventory_ID = ''"
                            fldCnt = gData.ExecuteUpdateQuery(mData.CurrentConnectionString, sqlExec, False, False)
                        End If
                        ' Company settings come from the previous database, and the deleted flag
                        ' uses that version's dialect.
                        sqlExec = "SELECT * FROM System_Settings WHERE System_Settings_ID LIKE 'Company%' AND " & If(versionCd = 4, "IsDeleted = 0", "IsDeleted = 'No'")
                        Dim dtCoSettings As DataTable = gData.ReadDataTable(dbConnStrPrev, sqlExec, "", "System_Settings", "", "", "", "", "", 0, False)
                        If dtCoSettings IsNot Nothing Then
                            'Add the systemDate field to this table...empty...to hold the record when updated.
                            If dtCoSettings.Rows.Count > 0 Then
                                If Not dtCoSettings.Columns.Contains("SystemDate") Then AppendNewFieldToTable(dtCoSettings, "SystemDate", "DATETIME", False)

                                Dim sysSettings As objSysSettings = Nothing
                                sysSettings = DirectCast(gBase.ReferenceToTableObject(True, gBase._tblSysSettings), objSysSettings)
                                For intRec = 0 To dtCoSettings.Rows.Count - 1
                                    Dim xCode As String = dtCoSettings.Rows(intRec)("System_Settings_ID").ToString
                                    ' Settings are matched by System_Settings_ID. If a match
                                    ' exists, its KeyID is copied in so the save updates that
                                    ' record (newSettings False); otherwise the row is inserted as
                                    ' new.
                                    Dim xRec As DataRow = sysSettings.ReadDataRow("", xCode, "", True)
                                    Dim newSettings As Boolean = False
                                    If xRec IsNot Nothing Then
                                        dtCoSettings.Rows(intRec).BeginEdit()
                                        dtCoSettings.Rows(intRec)("KeyID") = xRec("KeyID").ToString
                                        dtCoSettings.Rows(intRec).EndEdit()
                                    Else
                                        newSettings = True
                                    End If
                                    ' Saved settings are added to the same recCnt, so the final
                                    ' count includes them as well as table rows.
                                    Dim flds As Integer = sysSettings.SaveDataRow(dtCoSettings.Rows(intRec), newSettings, False, True)
                                    If flds > 0 Then
                                        recCnt += 1
                                    End If
                                Next
                            End If
                            dtCoSettings = Nothing

                        End If

                        MessageBox.Show(FormatNumber(recCnt, 0) & " Records have been successfully imported.", "Import Complete",
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)

                        ' Lookups are reloaded only when at least one list was stored during the
                        ' import.
                        If gotLookupChanges Then ReadSettings()

                    Else
                        ' Reached when the connection string is empty: a version entry gets a
                        ' connection message, and any other selection asks the user to pick one.
                        If cboVersion.Text.StartsWith("1-Step") Then
                            MessageBox.Show("Unable to connect to this database!  Please review your selections and verify that this is a " & cboVersion.Text & " database.", "Incorrect Database",
                                            MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Else
                            MessageBox.Show("Please select the application from the list.", "No Application Selected",
                                            MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Try
                        End If

                    End If
                End If
            End If
        Catch ex As Exception
            ' Any exception is logged and ends the import; rows saved before it stay saved.
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Only the last referenced table object is reset here, which covers an exception
            ' thrown while that table was being filled.
            If tblObj IsNot Nothing Then tblObj._isImporting = False
            dbPrev = Nothing
            gWait.ShowProgressBar("")
        End Try

    End Sub

    ''' <summary>
    ''' Fills the dialog from stored settings: security flags, the version and state combos, the
    ''' company's own contact record, and every lookup list box. It also wires each list box's
    ''' handlers. It runs again after an import that changed lookups, so each step clears the
    ''' control before refilling it.
    ''' </summary>
    Private Sub ReadSettings()
        Dim flds() As String = Nothing
        Dim listTbl As String = ""
        Dim listFlds As String = ""
        Dim listKey As String = ""
        Dim isAdmin As Boolean = gBase.UserIsAdmin
        Dim securityEnabled As Boolean = False
        Dim typeCtl As Control
        Dim resizeForm As Boolean = True

        Dim lstCnt As Integer = 0
        Dim fldCnt As Integer = 0
        Dim sqlDef As String = ""

        Try
            Cursor = Cursors.WaitCursor
            ' ''Security
            securityEnabled = gBase.SecurityEnabled
            ' Security controls reflect the setting only for admins; for other users they show
            ' unchecked and disabled.
            chkSecurityEnable.Checked = securityEnabled And isAdmin
            chkSecurityWinLogin.Enabled = securityEnabled And isAdmin
            ' The Windows-login box is only ever set here when that setting is on; otherwise it
            ' keeps whatever state it already had.
            If gBase.SecurityWindowsLoginEnabled Then chkSecurityWinLogin.Checked = securityEnabled And isAdmin
            btnSecurity.Enabled = securityEnabled And isAdmin

            pnlSQLServer.Visible = gApp.LicenseIsEnterprise

            ' These three strings must stay identical to the Case labels in StartConversionImport,
            ' which selects the version by this text.
            typeCtl = cboVersion
            With DirectCast(typeCtl, ComboBox)
                .Items.Clear()
                .Sorted = False
                .Items.Add("No Previous Database")
                .Items.Add("1-Step Inventory Version 4.x")
                .Items.Add("1-Step Inventory Version 5.x")
                .Text = "No Previous Database"
            End With
            btnVersion.Enabled = False

            Dim lblCodes As ArrayList = Nothing

            'Load the state combo
            typeCtl = cboState
            With DirectCast(typeCtl, ComboBox)
                .Sorted = True
                .Items.Clear()
                ' The blank first entry lets the company have no state.
                .Items.Add("")
                lblCodes = gText.GenerateStateList(False)
                For Each s As String In lblCodes
                    .Items.Add(s)
                Next
            End With
            lblCodes = Nothing

            sqlDef = "Is_Our_Company = 'Yes' AND " & FILTER_ACTIVE
            ' The company record is the active contact marked Is_Our_Company = 'Yes'; if there is
            ' none, the text boxes keep their current contents.
            Dim companyRec As DataRow = gBase.ReadDataRow(gApp._tblContacts, "", "", sqlDef)
            If companyRec IsNot Nothing Then
                txtFirstName.Text = companyRec("First_Name").ToString
                txtLastName.Text = companyRec("Last_Name").ToString
                txtCompanyName.Text = companyRec("Company_Name").ToString
                txtAddress.Text = companyRec("Address").ToString
                txtCity.Text = companyRec("City_Name").ToString
                'We need to make sure that the State item exists in the combo before we try to set it
                Dim st As String = ""
                ' A stored state missing from the generated list is added first, so setting
                ' cboState.Text shows it instead of losing it.
                If companyRec("State_Name") IsNot Nothing Then
                    st = companyRec("State_Name").ToString
                    If Not cboState.Items.Contains(st) Then cboState.Items.Add(st)
                End If
                cboState.Text = st
                txtZip.Text = companyRec("Zip_Code").ToString
                txtCountry.Text = companyRec("Country").ToString()
                txtPhone.Text = companyRec("Phone_1").ToString
                txtEmail.Text = companyRec("Main_Email_Address").ToString
            End If

            listKey = gBase.LKUP_FILLIST

            ' Each known table name maps to a pipe-separated list of field names, and each field
            ' name is also the Name of a ListBox in pnlLists, found by key. Unknown table names
            ' are skipped, as are fields with no matching control.
            For lstCnt = 0 To _listTables.Count - 1
                listTbl = _listTables(lstCnt)
                Select Case listTbl
                    Case _contactsTblName
                        listFlds = _contactListFields
                    Case _contactNotesTblName
                        listFlds = _contactNotesListFields
                    Case _inventoryTblName
                        listFlds = _inventoryListFields
                    Case _inventoryItmsTblName
                        listFlds = _inventoryItmsListFields
                    Case Else
                        listTbl = ""
                End Select

                If listTbl.Length > 0 Then
                    flds = listFlds.Split("|"c)
                    For fldCnt = 0 To flds.GetUpperBound(0)
                        typeCtl = Nothing
                        typeCtl = pnlLists.Controls.Item(flds(fldCnt))
                        If typeCtl IsNot Nothing Then
                            With DirectCast(typeCtl, ListBox)
                                .Items.Clear()
                                .Sorted = True

                                ' Stored lookup values are loaded into the sorted list, and empty
                                ' strings are dropped.
                                Dim currList As ArrayList = gBase.SysLookupsCustomSetting(listKey, listTbl, flds(fldCnt))
                                If currList IsNot Nothing Then
                                    For Each item As String In currList
                                        If item.Length > 0 Then .Items.Add(item)
                                    Next
                                    currList = Nothing
                                End If
                            End With
                            With DirectCast(typeCtl, ListBox)
                                ' Removing the handlers before adding them keeps a single
                                ' subscription each time ReadSettings runs. Without it, a second
                                ' call would make one double-click remove two items.
                                RemoveHandler .DoubleClick, AddressOf ListBoxDoubleClick
                                RemoveHandler .MouseUp, AddressOf ListBoxShowMenu
                                AddHandler .DoubleClick, AddressOf ListBoxDoubleClick
                                AddHandler .MouseUp, AddressOf ListBoxShowMenu
                            End With
                        End If
                    Next
                    flds = Nothing
                End If
            Next

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            flds = Nothing
            Cursor = Cursors.Default
            ' Re-evaluates the save button in every case, including after an error.
            EnableDisableButtons()
        End Try

    End Sub

    ''' <summary>
    ''' "General" writes the two security checkboxes as "1" or "0" under the NetBIOS and WinBIOS
    ''' settings and clears _generalChanged. Any other name saves that table's lists and clears its
    ''' changed flag only if the save succeeded. Returns that success value.
    ''' </summary>
    Private Function SaveSettings(ByVal tblName As String) As Boolean
        Dim success As Boolean = True
        Dim itmText As String = ""

        Try
            Cursor = Cursors.WaitCursor

            If tblName = "General" Then
                itmText = "0"
                If chkSecurityEnable.Checked Then itmText = "1"
                gBase.SaveSystemSetting("NetBIOS", itmText, False, "", False)

                itmText = "0"
                If chkSecurityWinLogin.Checked Then itmText = "1"
                gBase.SaveSystemSetting("WinBIOS", itmText, False, "", False)

                _generalChanged = False
            Else
                success = SaveListValues(tblName)

                Select Case tblName
                    Case _contactsTblName
                        If success Then _contactsChanged = False
                    Case _contactNotesTblName
                        If success Then _contactNotesChanged = False
                    Case _inventoryTblName
                        If success Then _inventoryChanged = False
                    Case _inventoryItmsTblName
                        If success Then _inventoryItmsChanged = False
                End Select
            End If
            EnableDisableButtons()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        Finally
            Cursor = Cursors.Default
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Writes every list box of one table back to the lookup settings under LKUP_FILLIST. A table
    ''' name not in the four known names saves nothing and returns True. A failed field shows a
    ''' message, marks the result False and the loop moves on to the rest.
    ''' </summary>
    Private Function SaveListValues(ByVal tblName As String) As Boolean
        Dim success As Boolean = True
        Dim listKey As String = gBase.LKUP_FILLIST
        Dim listFlds As String = ""
        Dim flds() As String = Nothing
        Dim fldCnt As Integer = 0

        Try
            Select Case tblName
                Case _contactsTblName
                    listFlds = _contactListFields
                Case _contactNotesTblName
                    listFlds = _contactNotesListFields
                Case _inventoryTblName
                    listFlds = _inventoryListFields
                Case _inventoryItmsTblName
                    listFlds = _inventoryItmsListFields
                Case Else
                    tblName = ""
            End Select

            If tblName.Length > 0 Then
                flds = listFlds.Split("|"c)
                For fldCnt = 0 To flds.GetUpperBound(0)
                    Dim typeCtl As Control = Nothing
                    typeCtl = pnlLists.Controls.Item(flds(fldCnt))
                    If typeCtl IsNot Nothing Then
                        Dim saveList As ListBox = DirectCast(typeCtl, ListBox)
                        Dim currList As New ArrayList
                        With saveList
                            If .Items.Count > 0 Then
                                For lstCnt = 0 To .Items.Count - 1
                                    currList.Add(.Items(lstCnt).ToString)
                                Next
                            Else
                                ' An empty list box is stored as the single entry "DELETE" rather
                                ' than as an empty list.
                                currList.Add("DELETE")
                            End If
                        End With

                        If Not gBase.SysSaveCustomSetting(listKey, tblName, flds(fldCnt), "", currList) Then
                            ' Underscores become spaces in the message, so "Item_Type" is shown as
                            ' "Item Type".
                            MessageBox.Show("The data for the list of " & flds(fldCnt).Replace("_", " ") & " values was not successfully saved.", "Unknown Error",
                                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                            success = False
                        End If
                        currList = Nothing
                    End If
                Next
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            success = False

        Finally
            flds = Nothing
        End Try
        Return success
    End Function

    ''' <summary>
    ''' On Error Resume Next means any error from SaveAllSettings is swallowed without a message.
    ''' </summary>
    Private Sub btnSaveLists_Click(sender As Object, e As EventArgs) Handles btnSaveLists.Click
        On Error Resume Next
        SaveAllSettings()
    End Sub

    ''' <summary>
    ''' Double-clicking removes the selected item. The list box's Tag must hold its table name so
    ''' the right changed flag is set; a missing Tag is skipped by On Error Resume Next.
    ''' </summary>
    Private Sub ListBoxDoubleClick(sender As Object, e As EventArgs)
        On Error Resume Next
        Dim lstBox As ListBox = DirectCast(sender, ListBox)

        With lstBox
            If .SelectedIndex > -1 Then
                .Items.RemoveAt(.SelectedIndex)

                Select Case lstBox.Tag.ToString
                    Case _contactsTblName
                        _contactsChanged = True
                    Case _contactNotesTblName
                        _contactNotesChanged = True
                    Case _inventoryTblName
                        _inventoryChanged = True
                    Case _inventoryItmsTblName
                        _inventoryItmsChanged = True
                End Select
            End If
        End With
        EnableDisableButtons()
    End Sub

    Private Sub EnableDisableButtons()
        On Error Resume Next
        ' Only the four list flags drive this button; _generalChanged does not affect it.
        btnSaveLists.Enabled = _contactsChanged Or _contactNotesChanged Or _inventoryChanged Or _inventoryItmsChanged
    End Sub

    Private Sub SaveButtons_EnabledChanged(sender As Object, e As EventArgs) Handles btnSaveLists.EnabledChanged
        Dim thisBtn As Button = DirectCast(sender, Button)

        If thisBtn.Enabled Then
            ' The back colour follows the enabled state, so a disabled save button looks visibly
            ' greyed.
            thisBtn.BackColor = Color.WhiteSmoke
        Else
            thisBtn.BackColor = Color.DarkGray
        End If
    End Sub

    ''' <summary>
    ''' A right-click records the list box in _selectedList, which the Copy and Paste menu items
    ''' then act on.
    ''' </summary>
    Private Sub ListBoxShowMenu(sender As Object, e As MouseEventArgs)
        On Error Resume Next
        If e.Button = MouseButtons.Right Then
            Dim lstBox As ListBox = DirectCast(sender, ListBox)
            _selectedList = lstBox

            mnuLists.Show(lstBox, e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Copy replaces _listItems with a snapshot of every item in the selected list, so later edits
    ''' to that list do not change what gets pasted.
    ''' </summary>
    Private Sub miListCopy_Click(sender As Object, e As EventArgs) Handles miListCopy.Click
        On Error Resume Next
        If _selectedList IsNot Nothing Then
            With _selectedList
                _listItems = New List(Of String)
                For itemCnt = 0 To .Items.Count - 1
                    _listItems.Add(.Items(itemCnt).ToString)
                Next
            End With
        End If
    End Sub

    ''' <summary>
    ''' Paste adds only items not already present. The changed flag is chosen by a substring test of
    ''' the list box Name against each table's pipe-joined field string, checked in the order
    ''' contacts, notes, inventory, items, and the first match wins.
    ''' </summary>
    Private Sub miListPaste_Click(sender As Object, e As EventArgs) Handles miListPaste.Click
        On Error Resume Next
        If _selectedList IsNot Nothing Then
            If _listItems IsNot Nothing Then
                If _listItems.Count > 0 Then
                    With _selectedList
                        For itemCnt = 0 To _listItems.Count - 1
                            If Not .Items.Contains(_listItems(itemCnt)) Then
                                .Items.Add(_listItems(itemCnt))

                                'Set the proper change flag
                                Dim listFld As String = _selectedList.Name
                                If _contactListFields.Contains(listFld) Then
                                    _contactsChanged = True
                                ElseIf _contactNotesListFields.Contains(listFld) Then
                                    _contactNotesChanged = True
                                ElseIf _inventoryListFields.Contains(listFld) Then
                                    _inventoryChanged = True
                                ElseIf _inventoryItmsListFields.Contains(listFld) Then
                                    _inventoryItmsChanged = True
                                End If
                            End If
                        Next
                        EnableDisableButtons()
                    End With
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' The custom options control reports when it has unsaved changes, and the dialog locks itself
    ''' to match.
    ''' </summary>
    Private Sub CtrlCustomOpts1__IsChanged(hasChanges As Boolean) Handles CtrlCustomOpts1._IsChanged
        UpdateUIIsChanged(hasChanges)
    End Sub

    ''' <summary>
    ''' True disables OK, the form selector, Preview and Clear, shows the change labels and blocks
    ''' closing through _allowClose; False reverses all of it.
    ''' </summary>
    Private Sub UpdateUIIsChanged(ByVal disableUI As Boolean)
        On Error Resume Next
        _allowClose = Not disableUI
        btnOK.Enabled = Not disableUI
        cboFormName.Enabled = Not disableUI
        lblChg1.Visible = disableUI
        lblChg2.Visible = disableUI
        lblChg3.Visible = disableUI
        btnPreview.Enabled = Not disableUI
        btnClearSettings.Enabled = Not disableUI

    End Sub

    ''' <summary>
    ''' Cancels the close while _allowClose is False, so unsaved form-editor changes keep the dialog
    ''' open.
    ''' </summary>
    Private Sub dlgSetup_Closing(ByVal sender As Object, e As CancelEventArgs) Handles Me.Closing
        On Error Resume Next
        If Not _allowClose Then
            e.Cancel = True
        Else

        End If
    End Sub

    ''' <summary>
    ''' Hides the editor control, references the chosen table object, builds its design, and passes
    ''' both default and current labels, visibility, groups and required flags to the editor; it
    ''' then closes the object. The Finally block shows the control again even for an unknown table
    ''' name or after an error.
    ''' </summary>
    Private Sub LoadFormEditor(ByVal tableName As String, Optional ByVal sectionTag As String = "")
        Dim wasInitialized As Boolean = False
        Dim categoryCnt As Integer = 0

        Try

            CtrlCustomOpts1.Visible = False

            Select Case tableName
                Case _contactsTblName
                    Dim tblObj As objContacts = DirectCast(gBase.ReferenceToTableObject(wasInitialized, tableName), objContacts)
                    If tblObj IsNot Nothing Then
                        tblObj.InitializeDesign()
                        With CtrlCustomOpts1
                            .LoadFormEditorControls(tblObj._fldNames,
                                            tblObj._fldLabelsDef,
                                            tblObj._fldVisibleDef,
                                            tblObj._fldGroups,
                                            tblObj._fldRequired,
                                            tblObj._fldLabels,
                                            tblObj._fldVisible,
                                            tblObj._fldRequiredXNH,
                                            tblObj._tableName,
                                            sectionTag, tblObj._formTitle)
                        End With

                        'Close the table if it was not open when it was referenced
                        gApp.CloseAppObject(tableName)
                    End If

                Case _contactNotesTblName
                    Dim tblObj As objContactNotes = DirectCast(gBase.ReferenceToTableObject(wasInitialized, tableName), objContactNotes)
                    If tblObj IsNot Nothing Then
                        tblObj.InitializeDesign()
                        With CtrlCustomOpts1
                            .LoadFormEditorControls(tblObj._fldNames,
                                            tblObj._fldLabelsDef,
                                            tblObj._fldVisibleDef,
                                            tblObj._fldGroups,
                                            tblObj._fldRequired,
                                            tblObj._fldLabels,
                                            tblObj._fldVisible,
                                            tblObj._fldRequiredXNH,
                                            tblObj._tableName,
                                            sectionTag, tblObj._formTitle)
                        End With

                        'Close the table if it was not open when it was referenced
                        gApp.CloseAppObject(tableName)
                    End If

                Case _inventoryTblName
                    Dim tblObj As objInventory = DirectCast(gBase.ReferenceToTableObject(wasInitialized, tableName), objInventory)
                    If tblObj IsNot Nothing Then
                        tblObj.InitializeDesign()
                        With CtrlCustomOpts1
                            .LoadFormEditorControls(tblObj._fldNames,
                                            tblObj._fldLabelsDef,
                                            tblObj._fldVisibleDef,
                                            tblObj._fldGroups,
                                            tblObj._fldRequired,
                                            tblObj._fldLabels,
                                            tblObj._fldVisible,
                                            tblObj._fldRequiredXNH,
                                            tblObj._tableName,
                                            sectionTag, tblObj._formTitle)
                        End With

                        'Close the table if it was not open when it was referenced
                        gApp.CloseAppObject(tableName)
                    End If

                Case _inventoryItmsTblName
                    Dim tblObj As objInventoryItems = DirectCast(gBase.ReferenceToTableObject(wasInitialized, tableName), objInventoryItems)
                    If tblObj IsNot Nothing Then
                        tblObj.InitializeDesign()
                        With CtrlCustomOpts1
                            .LoadFormEditorControls(tblObj._fldNames,
                                            tblObj._fldLabelsDef,
                                            tblObj._fldVisibleDef,
                                            tblObj._fldGroups,
                                            tblObj._fldRequired,
                                            tblObj._fldLabels,
                                            tblObj._fldVisible,
                                            tblObj._fldRequiredXNH,
                                            tblObj._tableName,
                                            sectionTag, tblObj._formTitle)
                        End With

                        'Close the table if it was not open when it was referenced
                        gApp.CloseAppObject(tableName)
                    End If

                Case Else
                    Exit Try
            End Select

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        Finally
            CtrlCustomOpts1.Visible = True
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Clears _generalChanged and passes the editor's result on to FieldOptionsUpdated.
    ''' </summary>
    Private Sub CtrlCustomOpts1__OptionsUpdated(settingsWereUpdated As Boolean, tableName As String, sectionTag As String, fldNames As String, customLabels As String, customVisible As String) Handles CtrlCustomOpts1._OptionsUpdated
        _generalChanged = False

        'Return to the ORIGINAL labels and visibilities here.
        FieldOptionsUpdated(settingsWereUpdated, tableName, sectionTag, fldNames, customLabels, customVisible)
    End Sub

End Class
