' Runs the add, edit, copy and delete flow for a table object, and sends events from the
' navigator, the field-control panels, the edit dialogs and the form page back into the table's
' own methods. AddEditRecord and AddMultiRecords follow the same pattern. Each creates or reads a
' DataRow, snapshots it into _origRow and builds a new fEdit dialog with a ctrlFlds panel. It
' shows the row, saves it through SaveDataRow only when the dialog returns True, and tears the
' dialog down in Finally. Fields such as _lastRecordKey, _lastRecordID, _reloadGrid,
' _recordIsValidated and _isBatchEditing are shared between these methods and the dialog event
' handlers that run while the dialog is open. Most field-control events go to RunToolsOption with
' an action constant, and the _nFlds/_nEdit pair is handled by the same handlers as _cFlds/_fEdit.
Partial Friend Class objTbl

#Region "Adding and Updating Records"

    ''' <summary>
    ''' Acts on the flags in this order: copy, delete, new, then edit. It returns the saved record's
    ''' navigator value. The result is empty after a copy, a delete, an early exit, a cancelled
    ''' dialog, a failed save, an exception or a cancelled custom action. selectedKey is ByRef and
    ''' is replaced with the generated key when a new record is created. When a form page (_fPage)
    ''' exists, new and existing records are shown on that page instead of in a modal fEdit dialog.
    ''' </summary>
    Friend Overridable Function AddEditRecord(ByRef selectedKey As String, isNewRecord As Boolean,
                    isCopyRecord As Boolean, isDeletedRecord As Boolean,
                    Optional ByVal parentKeyID As String = "",
                    Optional ByVal parentName As String = "",
                    Optional ByVal useChangeFormat As Boolean = False,
                    Optional promptUser As Boolean = True) As String

        Dim val As String = ""

        Dim dRow As DataRow = Nothing
        ' usingForm is True when the table is hosted on a form page. It decides whether a modal
        ' dialog is built and whether Finally disposes of it.
        Dim usingForm As Boolean = _
            If(_fPage Is Nothing, False, True)

        Try
            ' Stored in the shared field so other members can see which record is being worked on;
            ' _fEdit__RequestSaveAddNew later overwrites it when it moves to the next or a new
            ' record.
            _selectedRecordKeyID = selectedKey

            ' The parent is looked up only when either argument is empty. For a new record it
            ' comes from gBase's current parent; otherwise it comes from the existing row's parent
            ' key and parent navigator columns.
            If _isChildTable And (parentKeyID.Length = 0 Or parentName.Length = 0) Then
                If isNewRecord Then
                    gBase.ParentKeyAndName(parentKeyID, parentName, _parentTable)
                Else
                    ' This row is read only to recover its parent columns; the reference is
                    ' dropped and the row to edit is read again further down.
                    Dim pRow As DataRow = ReadDataRow(_selectedRecordKeyID, "", "", True)
                    If pRow IsNot Nothing Then
                        parentKeyID = pRow.Item(_parentKeyFld).ToString
                        parentName = pRow.Item(_parentNavFld).ToString
                        pRow = Nothing
                    End If
                End If
            End If

            ' Deletes skip this guard, so a child row with no parent key can still be removed.
            ' Copies, new records and edits need a parent key unless _allowEditWithoutParentKey is
            ' set.
            If _isChildTable And Not isDeletedRecord Then
                If parentKeyID.Length = 0 And Not _allowEditWithoutParentKey Then
                    MessageBox.Show("You must create the Parent record before editing data in this worksheet.",
                                    "No Parent Record")
                    ' Exit Try still runs Finally, and the method returns the empty val.
                    Exit Try
                End If
            End If

            ' COPY RECORD
            ' ________________________________________________________
            If isCopyRecord Then
                ' The copy is handed off entirely to CopyRecord; the returned value stays empty
                ' whatever the copy does.
                CopyRecord(selectedKey, promptUser)
                Exit Try
            End If

            ' DELETE RECORD
            ' ________________________________________________________
            If isDeletedRecord Then
                ' The view is updated only after a confirmed delete. A parent table moves the page
                ' to the navigator's current record and leaves edit mode. A child table tells
                ' gBase that the parent-child data changed and flags the grid for reload.
                If DeleteRecord(selectedKey, promptUser, False, False, "", True) Then
                    If _isParentTable Then
                        Dim newKey As String = ""
                        If _cNav IsNot Nothing Then newKey = _cNav.CurrentRecordKey()
                        ' newKey stays empty when there is no navigator, so the page is asked to
                        ' show no particular record.
                        ShowRowOnPage(newKey, "")

                        SetPageMode(False, False)
                    Else
                        If _isChildTable Then
                            gBase.ParentChildRecordSaved(_tableName, _parentTable, parentKeyID)
                        End If
                        _reloadGrid = True
                    End If
                End If
                Exit Try
            End If

            ' CREATE NEW RECORD
            ' ________________________________________________________
            If isNewRecord Then
                ' The generated key is written back through the ByRef selectedKey so the caller
                ' learns the new record's ID.
                dRow = CreateNewRecord(True, False)

                If dRow IsNot Nothing Then
                    selectedKey = dRow.Item(FLD_KEYID).ToString

                    If _isChildTable Then
                        If parentKeyID.Length > 0 Then
                            dRow.BeginEdit()
                            dRow.Item(_parentKeyFld) = parentKeyID
                            dRow.Item(_parentNavFld) = parentName
                            dRow.EndEdit()
                        End If
                    End If
                End If

                UpdateNewDataRow(dRow, isNewRecord, False)

                ' On a form page the new row is shown in place and the page is switched into
                ' new-record mode. No dialog is opened and nothing is saved here, so the method
                ' returns an empty string.
                If usingForm Then
                    ShowRowOnForm(_cFlds, dRow)
                    SetPageMode(True, False)

                    ' The editor info text for a new record is built from the row and shown on the
                    ' page.
                    Dim useFormat As String = FormatEditorInfo(dRow, "new")
                    _fPage.ShowEditInfo(useFormat)
                    Exit Try
                End If
            Else
                ' ADD/EDIT RECORD
                ' ________________________________________________________
                If usingForm Then
                    ' Editing an existing record on a form page only switches the page into edit
                    ' mode; the row is not read or saved here.
                    SetPageMode(False, True)

                    Exit Try
                Else
                    ' Only the dialog path reads the row. An unknown key leaves dRow as Nothing,
                    ' and the method then returns an empty string.
                    dRow = ReadDataRow(selectedKey, "", "", False)
                End If
            End If

            ' Reached only on the dialog path, for both new and existing rows. The parent columns
            ' are applied again so an existing child row edited here carries the current parent.
            If dRow IsNot Nothing Then
                If _isChildTable Then
                    If parentKeyID.Length > 0 Then
                        dRow.BeginEdit()
                        dRow.Item(_parentKeyFld) = parentKeyID
                        dRow.Item(_parentNavFld) = parentName
                        dRow.EndEdit()
                    End If
                End If

                If dRow IsNot Nothing Then
                    ' _origRow is a detached copy of the values before editing. It is created from
                    ' the same table so it has the same columns, and its ItemArray is assigned
                    ' from dRow, so later assignments to dRow's columns leave it unchanged.
                    _origRow = dRow.Table.NewRow()
                    _origRow.ItemArray = dRow.ItemArray
                End If

                'set the dialog properties 
                _fEdit = New fEdit
                ' A new dialog and field panel are created on every call and released in Finally,
                ' so no controls carry over from one record to the next.
                _cFlds = New ctrlFlds()

                'if Show arguments set, override default design/editor values
                ChangeUIFormat(dRow, isNewRecord)

                'these values are saved as public variable for use elsewhere in bCode
                DataRowIsBeingEdited(dRow, isNewRecord, isDeletedRecord, parentKeyID, parentName)

                'add the controls to the dialog
                If BuildForm(_fEdit.pnlFlds, _cFlds, False, False) Then
                    ShowRowOnForm(_cFlds, dRow)
                    FillLists(_cFlds)
                    If _isChildTable And isNewRecord Then
                        If parentName.Length > 0 Then
                            'if a new record, set Parent Key fld to parentKey (the current default filter value)
                            _cFlds.AddValueToList(parentName, _parentTable & "_ID", True)
                        End If
                    End If

                    ' Only when the control list contains a checked-list or refresh control is the
                    ' row shown a second time through gBase, which receives the full field
                    ' metadata and the connection string.
                    If _fldControls.Contains("|chklst") Or _fldControls.Contains("refresh") Then
                        gBase.ShowDataRowOnFldCtrl(_cFlds, dRow, _fldNames, _fldTypes, _fldFormats,
                                                   _fldControls, _tableName, _connString, "")
                    End If

                    Dim infoText As String = "edit"
                    If isNewRecord Then infoText = "new"
                    ' The dialog's info area shows "new" or "edit" text built from the row.
                    ShowEditorInfo(_fEdit, dRow, infoText)

                    ' Puts every field control into edit mode using the parallel pipe-delimited
                    ' field metadata strings. PageModeUpdated and BeforeFormShow can then adjust
                    ' the controls before the dialog opens.
                    gBase.SetPageMode(_cFlds, PGModeEdit, _isEditor,
                        _fldNames, _fldTypes, _fldFormats, _fldControls,
                        _fldVisible, _fldRequired, _fldButtons, _tableName, _connString)
                    PageModeUpdated(_cFlds, PGModeEdit)

                    BeforeFormShow(_cFlds, isNewRecord)

                    ' Reset before the modal dialog opens. _fEdit__RequestValidateBeforeSave sets
                    ' it to True when the dialog validates the row, and the last SaveDataRow
                    ' argument then becomes False.
                    _recordIsValidated = False
                    ' Blocks until the dialog closes; True means the user accepted the edit.
                    ' Save-and-new clicks inside the open dialog are saved separately by
                    ' _fEdit__RequestSaveAddNew.
                    If _fEdit.AddEditRecord(selectedKey, _formTitle, _tableName,
                                        isNewRecord, False, _altSectionKey, True, True) Then

                        If ReadRowFromForm(_cFlds, dRow) Then

                            ' A result of -1 counts as failure. A result of 0 counts as saved but
                            ' leaves _reloadGrid False, while a positive result also asks for the
                            ' grid to be reloaded.
                            Dim retVal As Integer =
                                SaveDataRow(dRow, isNewRecord, True, Not _recordIsValidated)

                            If retVal > -1 Then
                                _recordIsValidated = True
                                _lastRecordKey = dRow.Item(_keyFld).ToString
                                _lastRecordID = dRow.Item(_navigatorFld).ToString
                                val = _lastRecordID
                                _reloadGrid = (retVal > 0)
                                ' The saved key is pushed to both sheets so that their current row
                                ' follows the saved record.
                                If _sheet IsNot Nothing Then
                                    _sheet.CurrentRecordKeyID = _lastRecordKey
                                End If
                                If _altSheet IsNot Nothing Then
                                    _altSheet.CurrentRecordKeyID = _lastRecordKey
                                End If

                                ' A custom action chosen in the dialog runs after the save. If it
                                ' clears cont, the record stays saved but the caller receives an
                                ' empty string.
                                If _fEdit.CustomActionSelected Then
                                    Dim cont As Boolean = True
                                    CustomEditAction(cont, isNewRecord, _lastRecordKey)

                                    ' return empty if action cancelled
                                    If Not cont Then val = ""
                                End If
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception is logged and reported to the caller as an empty result.
            WriteToLog(ex, True, "")
            val = ""
        Finally
            ' Cleanup runs only on the dialog path. The panel is closed and removed before the
            ' dialog closes, and both fields are set to Nothing so later event handlers find no
            ' open editor.
            If Not usingForm Then
                If _fEdit IsNot Nothing Then
                    If _cFlds IsNot Nothing Then
                        _cFlds.CloseControl()
                        _fEdit.pnlFlds.Controls.Remove(_cFlds)
                        _cFlds = Nothing
                    End If
                    _fEdit.Close()
                    _fEdit = Nothing
                End If
            End If
        End Try

        Return val
    End Function

    ''' <summary>
    ''' Opens a batch-entry dialog for one new record, with OK hidden and Cancel relabelled Close.
    ''' Saves made while the dialog is open come through _fEdit__RequestSaveAddNew. The row read
    ''' back after the dialog closes is saved only if the dialog's AddEditRecord still returns True.
    ''' When autoUpdateCalculations is False, batch mode is set for the dialog and the worksheet is
    ''' reloaded for the parent afterwards.
    ''' </summary>
    Friend Sub AddMultiRecords(autoUpdateCalculations As Boolean)
        Dim dRow As DataRow = Nothing

        ' When this preference is set, the design is reset and read-only, IsDeleted and IsActive
        ' fields are hidden; otherwise ChangeUIFormat is applied as in AddEditRecord.
        Dim usingDesign As Boolean = gPrefs.PrefBatchAddHideFields

        Dim newRecKey As String = ""
        Dim parentKey As String = ""
        Dim parentName As String = ""

        Dim icnt As Integer = 0
        Try
            ' CREATE NEW RECORD
            ' ________________________________________________________
            If _isChildTable Then
                ' Here the parent always comes from gBase's current parent, never from a selected
                ' row.
                gBase.ParentKeyAndName(parentKey, parentName, _parentTable)
                If parentKey.Length = 0 And Not _allowEditWithoutParentKey Then
                    MessageBox.Show("You must create the Parent record before adding data.",
                                    "No Parent Record")
                    Exit Sub
                End If
            End If

            dRow = CreateNewRecord(True, False)
            If dRow IsNot Nothing Then
                ' The key is read before UpdateNewDataRow runs, and the dialog is opened with this
                ' key.
                newRecKey = dRow.Item(FLD_KEYID).ToString

                UpdateNewDataRow(dRow, True, False)

                ' parentKey can only be non-empty for a child table, so only child rows get parent
                ' columns here.
                If parentKey.Length > 0 Then
                    dRow.BeginEdit()
                    dRow.Item(_parentKeyFld) = parentKey
                    dRow.Item(_parentNavFld) = parentName
                    dRow.EndEdit()
                End If

                If dRow IsNot Nothing Then
                    _origRow = dRow.Table.NewRow()
                    _origRow.ItemArray = dRow.ItemArray
                End If

                'set the dialog properties 
                _fEdit = New fEdit
                _cFlds = New ctrlFlds()

                If usingDesign Then
                    ' OVERRIDE DEFAULT FORMAT VALUES
                    ' ________________________________
                    InitializeDesign()
                    ' The field metadata strings are parallel pipe-delimited lists in which index
                    ' i refers to the same field in each. Example: names "A|IsActive|B", controls
                    ' "txt|chk|txt-ro" and visible "x|x|x" become visible "x||".
                    Dim vNames() As String = _fldNames.Split("|")
                    Dim vControls() As String = _fldControls.Split("|")
                    Dim vVisible() As String = _fldVisible.Split("|")

                    Dim upper As Integer = vNames.GetUpperBound(0)
                    icnt = 0
                    Do While icnt <= upper
                        ' Only fields marked "x" are changed. A field whose control string
                        ' contains "-ro", or whose name is IsDeleted or IsActive, is hidden by
                        ' blanking its flag.
                        If vVisible(icnt) = "x" Then
                            If vControls(icnt).Contains("-ro") Then
                                vVisible(icnt) = ""
                            ElseIf vNames(icnt) = "IsDeleted" Or vNames(icnt) = "IsActive" Then
                                vVisible(icnt) = ""
                            End If
                        End If
                        icnt += 1
                    Loop

                    ' The rewritten flags replace _fldVisible, which gBase.SetPageMode receives
                    ' further down.
                    _fldVisible = String.Join("|", vVisible)
                    vVisible = Nothing
                    vNames = Nothing
                    vControls = Nothing
                Else
                    'if Show arguments set, override default design/editor values
                    ChangeUIFormat(dRow, True)
                End If

                'these values are saved as public variable for use elsewhere in bCode
                DataRowIsBeingEdited(dRow, True, False, parentKey, parentName)

                'add the controls to the dialog
                If BuildForm(_fEdit.pnlFlds, _cFlds, False, False) Then
                    ShowRowOnForm(_cFlds, dRow)
                    FillLists(_cFlds)

                    ' Unlike AddEditRecord, only checked-list controls trigger the second gBase
                    ' pass here.
                    If _fldControls.Contains("|chklst") Then
                        gBase.ShowDataRowOnFldCtrl(_cFlds, dRow, _fldNames, _fldTypes, _fldFormats,
                                                   _fldControls, _tableName, _connString, "")
                    End If

                    ShowEditorInfo(_fEdit, dRow, "new")

                    gBase.SetPageMode(_cFlds, PGModeEdit, _isEditor,
                                _fldNames, _fldTypes, _fldFormats, _fldControls,
                                _fldVisible, _fldRequired, _fldButtons, _tableName, _connString)
                    PageModeUpdated(_cFlds, PGModeEdit)

                    Me.BeforeFormShow(_cFlds, True)

                    ' _fEdit__RequestSaveAddNew overwrites this flag and clears it after each
                    ' save. The Finally below clears it again whatever happens.
                    _isBatchEditing = Not autoUpdateCalculations

                    With _fEdit
                        .btnOK.Visible = False
                        .btnCancel.Text = "Close"
                    End With

                    ' The dialog is opened for the key generated above as a new record.
                    If _fEdit.AddEditRecord(newRecKey, _formTitle, _tableName,
                                    True, False, _altSectionKey, True, True) Then

                        If ReadRowFromForm(_cFlds, dRow) Then
                            Dim retVal As Integer =
                                SaveDataRow(dRow, True, True, True)

                            ' Here only a positive result updates the last-record fields; unlike
                            ' in AddEditRecord, a result of 0 does not.
                            If retVal > 0 Then
                                _lastRecordKey = dRow.Item(_keyFld).ToString
                                _lastRecordID = dRow.Item(_navigatorFld).ToString
                            End If
                        End If
                    End If

                    If Not autoUpdateCalculations Then
                        ' reload parentKey values to reflect the calculation changes
                        _lastParentKey = ""
                        ' The worksheet is reloaded with a filter on the parent key column, with
                        ' apostrophes doubled in the literal. For example, key O'Neil gives a
                        ' filter value of 'O''Neil'.
                        ReloadWorksheetByFilter(_parentKeyFld & " = '" & parentKey.Replace("'", "''") & "'", parentKey, False, "")
                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            ' Unlike in AddEditRecord, the dialog is always torn down here because batch entry has
            ' no form-page path.
            If _fEdit IsNot Nothing Then
                If _cFlds IsNot Nothing Then
                    _cFlds.CloseControl()
                    _fEdit.pnlFlds.Controls.Remove(_cFlds)
                    _cFlds = Nothing
                End If
                _fEdit.Close()
                _fEdit = Nothing
            End If
            ' Reset in Finally so that an exception cannot leave batch mode on.
            _isBatchEditing = False
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing at this level unless a derived class overrides it.
    ''' </summary>
    Friend Overridable Sub SplitEntryDelete(recordKeyID As String)
        'see PayrollTotals

    End Sub

    ''' <summary>
    ''' Does nothing at this level unless a derived class overrides it.
    ''' </summary>
    Friend Overridable Sub SplitEntryEdit(recordKeyID As String)
        'see PayrollTotals

    End Sub

#End Region

#Region "Navigator Events"

    Friend Function NavigatorFilter() As String
        ' Returns the filter text exactly as the navigator control reports it.
        Return _cNav.CurrentFilterText()
    End Function
    ''' <summary>
    ''' The selection is remembered as the last record before it is shown on the page.
    ''' </summary>
    Private Sub _cNav__ItemSelected(selectedKey As String, selectedItem As String) Handles _cNav._ItemSelected
        _lastRecordKey = selectedKey
        _lastRecordID = selectedItem
        ShowRowOnPage(selectedKey, selectedItem)
    End Sub

    Private Sub _cNav__NavFilterUpdated(navigatorFilter As String) Handles _cNav._NavFilterUpdated
        ' The filter is passed on only when a form page hosts the table.
        If _fPage IsNot Nothing Then _fPage.CurrentNavigatorFilter = navigatorFilter
    End Sub

    ''' <summary>
    ''' Sends the navigator's reload request on to LoadNavigator, adding the table's default sort.
    ''' </summary>
    Private Sub _cNav__RequestReloadData(reloadData As Boolean,
            requestNavigatorList As Boolean, recordsToReturn As Integer,
            additionalFilter As String, showMessage As Boolean) Handles _cNav._RequestReloadData

        LoadNavigator(reloadData, requestNavigatorList, recordsToReturn, additionalFilter,
                      _defSort, True, showMessage)
    End Sub

    Private Sub _cNav__ItemEdit(selectedKey As String) Handles _cNav._ItemEdit
        _lastRecordKey = selectedKey
        ' The display value comes from the cached navigator table, and is empty if the key is not
        ' found there.
        _lastRecordID = Me.NavigatorValueByKey(selectedKey)

        ' Edits the record with no copy, delete or parent arguments; AddEditRecord's return value
        ' is discarded.
        AddEditRecord(selectedKey, False, False, False, "", "", False,
                      True)
    End Sub

    Private Sub _cNav__ViewItem(selectedKey As String, viewInWorksheet As Boolean) Handles _cNav._ViewItem
        _lastRecordKey = selectedKey
        _lastRecordID = Me.NavigatorValueByKey(selectedKey)

        ' In worksheet view only the row whose key column matches selectedKey is read, with
        ' apostrophes doubled in the filter literal. Otherwise ViewRecord shows the record.
        If viewInWorksheet Then
            Dim dTbl As DataTable = ReadTableData(False, 0, _keyFld & " = '" & selectedKey.Replace("'", "''") & "'", "", False, False, False)
            If dTbl IsNot Nothing Then
                mData.ShowWorksheet(dTbl, _tableName, True, "View " & _formTitle, "")
            End If
        Else
            ViewRecord(selectedKey, Nothing)
        End If
    End Sub

    Private Sub _cNav__TextSearchCleared() Handles _cNav._TextSearchCleared
        _navSearchFilter = ""
    End Sub

    ''' <summary>
    ''' One handler serves the navigator and both sheets.
    ''' </summary>
    Private Sub _cNav__RequestUserFilterUpdate() Handles _cNav._RequestUserFilterUpdate, _sheet._RequestUserFilterUpdate, _altSheet._RequestUserFilterUpdate
        UserFilterUpdate()
    End Sub

    Private Sub _cNav__RequestUserFilterClearTemp() Handles _cNav._RequestUserFilterClearTemp, _sheet._RequestUserFilterClearTemp, _altSheet._RequestUserFilterClearTemp
        UserFilterClear(False)
    End Sub

    ''' <summary>
    ''' Looks up the navigator display value for a key in the cached navigator table. An empty key,
    ''' a missing table, no match or any exception gives an empty string, and when several rows
    ''' match the first is used.
    ''' </summary>
    Private Function NavigatorValueByKey(selectedKey As String) As String
        Dim val As String = ""

        Try
            If selectedKey.Length > 0 Then
                If _navTbl IsNot Nothing Then
                    Dim dRows() As DataRow = _navTbl.Select(_keyFld & " = '" & selectedKey.Replace("'", "''") & "'")
                    If dRows IsNot Nothing Then
                        If dRows.Length > 0 Then
                            val = dRows(0).Item(_navigatorFld).ToString
                        End If
                        dRows = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            val = ""
        End Try

        Return val
    End Function

    Friend Function UpdateNavigatorWithChange(ByRef dRow As DataRow,
                                    isNewRecord As Boolean, isDeleted As Boolean) As Boolean
        ' Records the row as the last record before the navigator applies the change. A Nothing
        ' row skips this step but is still passed to the navigator.
        If dRow IsNot Nothing Then
            _lastRecordKey = dRow.Item(_keyFld).ToString
            _lastRecordID = dRow.Item(_navigatorFld).ToString
        End If

        Return _cNav.UpdateNavigatorWithChange(dRow, isNewRecord, isDeleted)
    End Function
#End Region

#Region "Field/Control Events"
    Private Sub _cNav__DeletedViewVisible(numberOfRecords As Integer) Handles _cNav._DeletedViewVisible
        ' avoid being called if no records were deleted
        ' so no attempt to update a record that no longer exists
        On Error Resume Next
        ' On Error Resume Next stops a missing form page from raising an error. The page is
        ' switched to edit mode only when records are shown and this table is an editor.
        If numberOfRecords > 0 And _isEditor Then
            _fPage.SetPageMode(False, True)
        End If
    End Sub

    'the fld control and name are sent to the sub 
    'as parameters when these events are fired in
    'the ctrlFldName
    Private Sub _cFlds__TextBoxLostFocus(fieldName As String, selectedValue As String) Handles _cFlds._TextBoxLostFocus, _nFlds._TextBoxLostFocus
        ' Field events from both panels (_cFlds and _nFlds) go to RunToolsOption with an action
        ' code naming the event. The value slot carries the control's text.
        RunToolsOption(fieldName, "", selectedValue, gBase.ACTION_TEXTBOXLOSTFOCUS, "")
    End Sub

    Private Sub _cFlds__ComboBoxValueChanged(fieldName As String, selectedValue As String) Handles _cFlds._ComboBoxValueChanged, _nFlds._ComboBoxValueChanged
        RunToolsOption(fieldName, "", selectedValue, gBase.ACTION_COMBOBOXCHANGED, "")
    End Sub

    Private Sub _cFlds__CheckBoxValueChanged(fieldName As String, isChecked As Boolean) Handles _cFlds._CheckBoxValueChanged, _nFlds._CheckBoxValueChanged
        ' The check box state is reported as "Yes" or "No" text, so it fits the string value slot
        ' used by the other controls.
        Dim selectedValue As String = "No"
        If isChecked Then selectedValue = "Yes"
        RunToolsOption(fieldName, "", selectedValue, gBase.ACTION_CHECKBOXCHANGED, "")
    End Sub

    Private Sub _cFlds__CheckedListBoxClick(fieldName As String) Handles _cFlds._CheckedListBoxClick, _nFlds._CheckedListBoxClick
        RunToolsOption(fieldName, "", "", gBase.ACTION_CHECKLISTBOXCLICK, "")
    End Sub

    Private Sub _cFlds__ButtonClickBrowse(fieldName As String) Handles _cFlds._ButtonClickBrowse, _nFlds._ButtonClickBrowse
        RunToolsOption(fieldName, "", "", gBase.ACTION_BTNBROWSE, "")
    End Sub

    Private Sub _cFlds__ButtonClickCustom(fieldName As String, buttonText As String) Handles _cFlds._ButtonClickCustom, _nFlds._ButtonClickCustom
        'run custom tool selected in database
        On Error Resume Next
        ' When the listener feature is on and the button carries the listener text, the listener
        ' is opened for this table and its child tables instead of running a tool.
        If gApp.AppEnableListener Then
            If buttonText = _listenButtonText Then
                ' show only these tables
                Dim selectTables As String = "Table_Name IN ('" & _tableName & "'"
                If _childTbls IsNot Nothing Then
                    For Each tblName As String In _childTbls
                        selectTables &= ", '" & tblName & "'"
                    Next
                End If
                selectTables &= ")"

                gBase.ShowListener(selectTables)
                Exit Sub
            End If
        End If

        RunToolsOption(fieldName, buttonText, "", gBase.ACTION_BTNCUSTOM, "")
    End Sub

    Private Sub _cFlds__ButtonClickColor(fieldName As String, fieldValue As String) Handles _cFlds._ButtonClickColor, _nFlds._ButtonClickColor
        RunToolsOption(fieldName, "", fieldValue, gBase.ACTION_BTNCOLOR, "")
    End Sub

    Private Sub _cFlds__ListBoxDoubleClick(fieldName As String, isEnabled As Boolean) Handles _cFlds._ListBoxDoubleClick, _nFlds._ListBoxDoubleClick
        ' List box events send isEnabled as text in the value slot.
        RunToolsOption(fieldName, "", isEnabled.ToString, gBase.ACTION_LISTBOXDBLCLICK, "")
    End Sub

    Private Sub _cFlds__ListBoxItmSelected(fieldName As String, isEnabled As Boolean, selectedIndex As Integer, topIndex As Integer) Handles _cFlds._ListBoxItemSelected, _nFlds._ListBoxItemSelected
        ' Item selection also sends the selected index in the second slot and the top index in the
        ' last slot.
        RunToolsOption(fieldName, selectedIndex.ToString, isEnabled.ToString, gBase.ACTION_LISTBOXITMSELECTED, topIndex.ToString)
    End Sub

    Private Sub _cFlds__RequestAddAttachments(ByRef documentsAdded As Boolean, parentKeyID As String, parentTable As String) Handles _cFlds._RequestAddAttachments, _nFlds._RequestAddAttachments
        ' Attachments go to a table named after this table plus " Documents". They are linked to
        ' the event's parent and also to this table's own parent record.
        gBase.AddAttachments(documentsAdded, _tableName & " Documents", parentKeyID, parentTable, _parentTable, _parentRecordKeyID, True)
    End Sub

    Private Sub _cflds__RequestRTFEdit(fieldName As String, isEnabled As Boolean) Handles _cFlds._RequestRTFEdit
        RunToolsOption(fieldName, "", isEnabled.ToString, gBase.ACTION_RTFCTRLDBLCLICK, "")
    End Sub

    Private Sub _cFlds__RequestDefaultValue(ByRef defaultValue As String, fieldName As String) Handles _cFlds._RequestDefaultValue, _nFlds._RequestDefaultValue
        ' The default is taken from the cached _defaultValues list for the named field, using the
        ' parallel field-name list to find it.
        defaultValue = gBase.DefaultValueByFieldName(_defaultValues, _fldNames, fieldName)
    End Sub

    Private Sub _cFlds__RequestAppSettingsAction(fieldName As String, actionType As String) Handles _cFlds._RequestAppSettingsAction
        EditRefreshAppSettings(fieldName, actionType)
    End Sub

    ''' <summary>
    ''' "edit" opens the settings dialog. "refresh" reads the list again and refills only the _cFlds
    ''' control. Any other action type does nothing.
    ''' </summary>
    Private Sub EditRefreshAppSettings(fieldName As String, actionType As String)
        Try
            Select Case actionType
                Case "edit"
                    EditAppSettings(fieldName)
                Case "refresh"
                    Dim tblName As String = _tableName
                    Dim fldName As String = fieldName
                    ChangeAppsettingsTable(tblName, fldName)

                    ' fieldName still names the control that is refilled below, whatever tblName
                    ' and fldName hold after ChangeAppsettingsTable.
                    Dim fillList As ArrayList =
                        gBase.SysLookupsCustomSetting(gBase.LKUP_FILLIST, tblName, fldName)

                    FillListUpdated(fillList, fieldName)
                    _cFlds.FillComboListBox(fillList, fieldName, False, True, False)
                    fillList = Nothing
            End Select

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Once the dialog returns a list, it refills whichever panel exists, preferring _cFlds, and
    ''' selects any newly added item. A Nothing list leaves the controls untouched.
    ''' </summary>
    Private Sub EditAppSettings(fieldName As String)
        'allow the user to edit the current appSettings items
        ' space delimited values in fld ctrl = requested fieldName and listName

        Dim dlg As New dlgAppSettings
        Dim fillList As New ArrayList
        Dim newListItem As String = ""
        Dim editTblName As String = _tableName
        Dim editFldName As String = fieldName
        Try
            ChangeAppsettingsTable(editTblName, editFldName)
            fillList = dlg.ShowAppSettingsList(newListItem,
                                               editTblName, editFldName)
            If fillList IsNot Nothing Then
                ' dialog resets calling field value to empty! 
                FillListUpdated(fillList, fieldName)
                If _cFlds IsNot Nothing Then
                    _cFlds.FillComboListBox(fillList, fieldName, False, True, False)
                    If newListItem.Length > 0 Then
                        _cFlds.SetFieldValue(newListItem, fieldName, "")
                    End If
                ElseIf _nFlds IsNot Nothing Then
                    _nFlds.FillComboListBox(fillList, fieldName, False, True, False)
                    If newListItem.Length > 0 Then
                        _nFlds.SetFieldValue(newListItem, fieldName, "")
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            fillList = Nothing
        End Try
    End Sub

    Private Sub _cFlds__RequestTableListLoadData(ByRef childTableName As String, ByRef parentKeyID As String, ByRef parentName As String, fieldName As String) Handles _cFlds._RequestTableListLoadData
        LoadTableList(childTableName, parentKeyID, parentName, fieldName)
    End Sub

    Private Sub _cFlds__DefaultValueChanged(fieldName As String, newValue As String) Handles _cFlds._DefaultValueChanged, _nFlds._DefaultValueChanged
        ' set value for default ADDNEW value
        gPrefs.UserPrefSave(_tableName, fieldName & "-DEF", newValue, False)
        gBase.DefaultValuesUpdateByField(_defaultValues, fieldName, newValue, _fldNames)
    End Sub

    Private Sub _cFlds__RequestLinkListButtonClick(fieldName As String, buttonText As String, selectedValue As String) Handles _cFlds._RequestLinkListButtonClick, _nFlds._RequestLinkListButtonClick
        UpdateLinks(buttonText, fieldName, selectedValue)
    End Sub

    Private Sub _cFlds__RequestRefreshAddEditItem(ByRef navigatorValue As String, fieldName As String) Handles _cFlds._RequestRefreshAddEditItem, _nFlds._RequestRefreshAddEditItem
        ' navigatorValue is ByRef here but is only passed on as the value.
        RunToolsOption(fieldName, "", navigatorValue, gBase.ACTION_COMBOBOXREFRESHEDIT, "")
    End Sub

    Private Sub _cFlds__RequestRefreshList(fieldName As String) Handles _cFlds._RequestRefreshList, _nFlds._RequestRefreshList
        Try
            ' A named field refreshes just that list through RunToolsOption. An empty name refills
            ' every list, on _nFlds when it exists and otherwise on _cFlds, behind a progress bar
            ' that empty text then closes.
            If fieldName.Length > 0 Then
                RunToolsOption(fieldName, "", "", gBase.ACTION_COMBOBOXREFRESH, "")
            Else
                gWait.ShowProgressBar("Refreshing Lists...")
                If _nFlds IsNot Nothing Then
                    FillLists(_nFlds)
                Else
                    FillLists(_cFlds)
                End If
                gWait.ShowProgressBar("")
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
    End Sub

    Private Sub _cFlds__RequestSendEmail(fieldName As String, fieldValue As String) Handles _cFlds._RequestSendEmail, _nFlds._RequestSendEmail
        ' An empty field value sends nothing. The subject from InputBox is empty if the user
        ' cancels.
        If fieldValue.Length > 0 Then
            Dim subject As String = InputBox("Enter a Subject for this email:",
                                             "Add Subject?")

            gUtils.RequestSendEmail(fieldValue, subject, "", True)
        End If
    End Sub

    Private Sub _cFlds__ScannerTXTFileInfoChanged(fileInfo As String) Handles _cFlds._ScannerTXTFileInfoChanged, _nFlds._ScannerTXTFileInfoChanged
        ' there has been a change in Text Scanner generated from TeamViewer
        Try
            If fileInfo.Length > 0 Then
                ' fileInfo is pipe-delimited with at least five parts. Parts 0, 2, 3, 4 and 1 are
                ' passed in that order, and the returned key is not used further.
                Dim fleTitles() As String = fileInfo.Split("|")

                Dim newKey As String =
                        AddAttachmentFromSourceTable(fleTitles(0), fleTitles(2), fleTitles(3), fleTitles(4), fleTitles(1), "", "", "")
                ' assign attachment to the currently open record

                fleTitles = Nothing
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub _cFlds__RequestOpenWebsite(fieldName As String, fieldValue As String) Handles _cFlds._RequestOpenWebsite, _nFlds._RequestOpenWebsite
        ' The address is read from the panel's current field value, not from the fieldValue
        ' argument.
        Dim fldText As String = _cFlds.GetFieldValue(fieldName)
        If fldText.Length > 0 Then
            Dim pswd As String = ""
            ' if fields include a password value, add that to the clipboard
            If _fldNames.ToLower.Contains("password") Then
                Dim fldNames() As String = _fldNames.Split("|")
                For Each fnam As String In fldNames
                    If fnam.ToLower.Contains("password") Then
                        pswd = _cFlds.GetFieldValue(fnam)
                        Exit For
                    End If
                Next
                fldNames = Nothing
            End If
            If pswd.Length > 0 Then
                Clipboard.SetText(pswd)
            End If
            gUtils.OpenWebSite(fldText)
        End If
    End Sub

    Private Sub _cFlds__ImageChanged(imageCleared As Boolean, fieldName As String) Handles _cFlds._ImageChanged, _nFlds._ImageChanged
        'see ** TABLE Code behind
        ImageChanged(imageCleared, fieldName)
    End Sub

    Private Sub _cFlds__ImageMarkerUpdated(ByRef markerNumber As String, newMarker As Boolean, markerDeleted As Boolean, fieldName As String) Handles _cFlds._ImageMarkerUpdated, _nFlds._ImageMarkerUpdated
        'see ** TABLE Code behind
        ImageMarkerUpdated(markerNumber, newMarker, markerDeleted, fieldName)
    End Sub

    Private Sub _cFlds__TextBoxLookupTypeaheadValue(ByRef txtBox As TextBox, fieldName As String, keyCode As Integer) Handles _cFlds._TextBoxLookupTypeaheadValue, _nFlds._TextBoxLookupTypeaheadValue
        TextBoxLookupTypeaheadValue(txtBox, fieldName, keyCode)
    End Sub

    ''' <summary>
    ''' Finds the field's typeahead entry by scanning _TAData and lets gText adjust the text box
    ''' from the cached list for the key pressed. Nothing happens when there are no typeaheads, when
    ''' the field is not listed, or when its list has not been loaded.
    ''' </summary>
    Private Sub TextBoxLookupTypeaheadValue(ByRef txtBox As TextBox, fieldName As String, keyCode As Integer)
        ' updates the text entry box depending upon the keystroke selected

        ' TABLE CODE BEHIND: Private Sub objTbl__TypeaheadUpdated(typeaheadList As ListBox, itmText As String) 
        '   UPDATES STANDARD typeahead list ctrlSheet.SelectedFilterItems 

        ' navigate through a filtered list 
        Dim cnt As Integer = 0
        Try
            If _hasTypeAheads Then
                If _typeAheadFields.Contains(fieldName) Then
                    Dim upper As Integer = _TAData.GetUpperBound(0)
                    cnt = 0
                    Do While cnt <= upper
                        If _TAData(cnt).fieldName = fieldName Then
                            If _TAData(cnt).listItems IsNot Nothing Then
                                gText.LookupTypeaheadValue(txtBox, _TAData(cnt).listItems, keyCode)
                            End If
                            Exit Do
                        End If
                        cnt += 1
                    Loop
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Loads the active items for the field into its _TAData entry, which
    ''' TextBoxLookupTypeaheadValue then reads. Only the first matching entry is filled.
    ''' </summary>
    Friend Sub TypeAheadFillList(fldName As String)
        Dim cnt As Integer = 0
        Try
            If _hasTypeAheads Then
                If _typeAheadFields.Contains(fldName) Then
                    Dim upper As Integer = _TAData.GetUpperBound(0)
                    cnt = 0
                    Do While cnt <= upper
                        If _TAData(cnt).fieldName = fldName Then
                            _TAData(cnt).listItems = _
                                ReadFieldList(fldName, mData.FILTER_ACTIVE, "")

                            Exit Do
                        End If
                        cnt += 1
                    Loop
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub _cFlds__SimpleGridEditRow(ByRef dRow As DataRow) Handles _cFlds._SimpleGridEditRow
        'see ** Table Code behind
    End Sub

    Private Sub _cFlds__SimpleGridReload() Handles _cFlds._SimpleGridReload
        'see ** Table Code behind
    End Sub

    Private Sub _cFlds__SimpleGridSave(ByRef itmTbl As DataTable) Handles _cFlds._SimpleGridSave
        'see ** Table Code behind
    End Sub

#End Region

#Region "Form Events"
    ''' <summary>
    ''' Reads the form into a detached new row from _newTbl, validates it and writes it back to the
    ''' form. Success sets _recordIsValidated, which makes AddEditRecord pass False as SaveDataRow's
    ''' last argument.
    ''' </summary>
    Private Sub _fEdit__RequestValidateBeforeSave(ByRef rowIsOK As Boolean, isNewRecord As Boolean) Handles _fEdit._RequestValidateBeforeSave
        ' When on batch entry mode, validate before creating the new record 
        ' (needed to automatically calculate fields depending upon entered data)
        Dim dRow As DataRow = Nothing

        Try
            ' _isValidatingDataEntry is True only while this validation runs and is reset in
            ' Finally.
            _isValidatingDataEntry = True
            _recordIsValidated = False

            dRow = _newTbl.NewRow

            If ReadRowFromForm(_cFlds, dRow) Then
                rowIsOK = ValidateDataRow(dRow, isNewRecord, True)
                If rowIsOK Then
                    ShowRowOnForm(_cFlds, dRow)
                    _recordIsValidated = True
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            _isValidatingDataEntry = False
        End Try
    End Sub

    ''' <summary>
    ''' Saves the current form row, then loads the dialog with either the next sheet row (editNext)
    ''' or a new record. rowIsOK and isNewRecord are ByRef, so the dialog learns whether the save
    ''' succeeded and whether the following row is new.
    ''' </summary>
    Private Sub _fEdit__RequestSaveAddNew(ByRef rowIsOK As Boolean, ByRef isNewRecord As Boolean, editNext As Boolean) Handles _fEdit._RequestSaveAddNew
        ' btnSaveAddNew or btnSaveEditNext was clicked. 
        ' if OK, save record and start again with new form

        Dim dRow As DataRow = Nothing

        Dim parentName As String = ""
        Dim parentKey As String = ""
        Try
            If _newTbl IsNot Nothing Then
                dRow = _newTbl.NewRow

                If ReadRowFromForm(_cFlds, dRow) Then
                    Dim isOk As Boolean = ValidateDataRow(dRow, isNewRecord, True)

                    If isOk Then
                        ' Batch mode is on during this save only when moving to the next row, and
                        ' Finally always resets it.
                        _isBatchEditing = editNext

                        ' The row was validated just above, and the last argument is False, as in
                        ' AddEditRecord once a row has been validated.
                        Dim retVal As Integer =
                            SaveDataRow(dRow, isNewRecord, True, False)

                        If retVal > -1 Then
                            rowIsOK = True
                            If editNext Then
                                isNewRecord = False

                                Dim newKey As String = dRow.Item(_keyFld).ToString
                                ' The alternate sheet takes priority over the main sheet when it
                                ' exists.
                                Dim useSheet As ctrlSheet = _sheet
                                If _altSheet IsNot Nothing Then useSheet = _altSheet
                                If useSheet IsNot Nothing Then
                                    ' Only a positive result updates the sheet row in place. The
                                    ' row after the saved key is then selected and, if one exists,
                                    ' read for editing.
                                    If retVal > 0 Then
                                        useSheet.UpdateRowByKey(dRow)
                                    End If

                                    ' It skips items added here that are hidden by the filter, e.g. Not Active
                                    ' See fix in ctrlSheet.SelectNextRow
                                    Dim nextKey As String = useSheet.SelectNextRow(newKey, False)
                                    If nextKey.Length > 0 Then
                                        dRow = ReadDataRow(nextKey, "", "", False)
                                        _selectedRecordKeyID = nextKey
                                    End If
                                End If

                            Else
                                ' A new record gets the current parent from gBase when this is a
                                ' child table.
                                isNewRecord = True
                                dRow = CreateNewRecord(True, False)
                                _selectedRecordKeyID = dRow.Item(_keyFld).ToString
                                If _isChildTable Then
                                    gBase.ParentKeyAndName(parentKey, parentName, _parentTable)

                                    dRow.Item(_parentKeyFld) = parentKey
                                    dRow.Item(_parentNavFld) = parentName
                                End If
                            End If

                            ' When there is no next row, dRow is still the saved row and is shown
                            ' again with isNewRecord False.
                            If dRow IsNot Nothing Then
                                UpdateNewDataRow(dRow, isNewRecord, True)
                                _reloadGrid = isNewRecord
                                ShowRowOnForm(_cFlds, dRow)
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            _isBatchEditing = False
        End Try
    End Sub

    Private Sub _fEdit__RequestCustomAction(ByRef continueAction As Boolean, isNewRecord As Boolean, selectedKey As String) Handles _fEdit._RequestCustomAction
        CustomEditAction(continueAction, isNewRecord, selectedKey)
    End Sub

    Private Sub _fEdit__RequestPrintReports(selectedKey As String) Handles _fEdit._RequestPrintReports, _nEdit._RequestPrintReports
    End Sub

    ''' <summary>
    ''' One closing handler serves the form page and both edit dialogs.
    ''' </summary>
    Private Sub _fEdit__FormIsClosing() Handles _fPage._FormIsClosing, _fEdit._FormIsClosing, _nEdit._FormIsClosing
        FormIsClosing()
    End Sub

    ''' <summary>
    ''' Works like the _fEdit handler but for the _nFlds panel. It validates directly through
    ''' gBase.ValidateInput with the field metadata and does not set _recordIsValidated or
    ''' _isValidatingDataEntry.
    ''' </summary>
    Private Sub _nEdit__RequestValidateBeforeSave(ByRef rowIsOK As Boolean, isNewRecord As Boolean) Handles _nEdit._RequestValidateBeforeSave
        ' When on batch entry mode, validate before creating the new record 
        ' (needed to automatically calculate fields depending upon entered data)
        Dim dRow As DataRow = Nothing

        Try
            dRow = _newTbl.NewRow

            If ReadRowFromForm(_nFlds, dRow) Then
                rowIsOK = gBase.ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels, _fldFormats,
                                        _fldLengths, _fldRequired, _fldCalcs, _fldControls,
                                        isNewRecord, True)

                If rowIsOK Then
                    ShowRowOnForm(_nFlds, dRow)
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' BeforeFormClose can stop the close by clearing continueClosing, which cancels the event;
    ''' otherwise CloseFormPage shuts the page down.
    ''' </summary>
    Private Sub _fPage_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles _fPage.Closing
        Dim continueClosing As Boolean = True
        BeforeFormClose(continueClosing)
        If Not continueClosing Then
            e.Cancel = True
        Else
            CloseFormPage()
        End If
    End Sub

#End Region

End Class
