Option Strict Off
Option Explicit On

Imports System.Data.SQLite

Partial Friend Class objTbl


    'object field information

    Private Sub _fPage__RequestDeduplicateTable(ByVal filterText As String) Handles _fPage._RequestDeduplicateTable

        'Deduplicate the data in a table based on selected key fields
        If DeduplicateTable(filterText) Then LoadNavigator(True, True, 0, filterText, _defSort, False, False)

    End Sub

    Private Sub _fPage__RequestEditRecord(ByVal selectedKey As String, ByVal isNewRecord As Boolean, ByVal copyRecord As Boolean, ByVal deleteRecord As Boolean) Handles _fPage._RequestEditRecord

        'Save or Delete a table record per the user-modified values on the form
        AddEditRecord(selectedKey, isNewRecord, copyRecord, deleteRecord, "", "", False, True)

    End Sub

    Private Sub _fPage__RequestSaveRecord(ByVal isNewRecord As Boolean) Handles _fPage._RequestSaveRecord

        'Save the table record per the user-modified values on the form
        SaveFormChanges(isNewRecord, True, False)

    End Sub

    Private Sub _fPage__RequestSaveAddNewRecord(ByVal isNewRecord As Boolean) Handles _fPage._RequestSaveAddNewRecord

        'Save the table record per the user-modified values on the form and add a new record
        SaveFormChanges(isNewRecord, True, True)

    End Sub

    Private Sub _fPage__RequestPageModeNone() Handles _fPage._RequestPageModeNone

        'set page mode to none
        ShowRowOnPage(_lastRecordKey, "")
        ' The last record is redisplayed from storage first, so values typed during add or edit
        ' are replaced before the page leaves that mode.
        SetPageMode(False, False)

    End Sub
    Private Sub _fPage__RequestPageIsLoaded() Handles _fPage._RequestPageIsLoaded

        'take actions after a page has loaded
        PageIsLoaded()

    End Sub

    Private Sub _fPage__RequestExportData(ByVal filterText As String, ByVal recordKeyID As String, ByVal exportAll As Boolean, ByVal exportDisplayed As Boolean, ByVal exportRecord As Boolean) Handles _fPage._RequestExportData

        'Export data from a single data row
        ExportData(filterText, recordKeyID, exportAll, exportDisplayed, exportRecord, True)

    End Sub

    Private Sub _fPage__RequestImportData() Handles _fPage._RequestImportData

        'import data to this table/object
        ImportData(True, "")

    End Sub

    Private Sub _fPage__RequestLoadNavigator() Handles _fPage._RequestLoadNavigator

        'load the navigator (list) portion of the front end form
        LoadNavigator(True, True, 0, _userFilter, _defSort, False, False)

    End Sub

    Private Sub _fPage__RequestOptionClicked(ByVal selectedKey As String, ByVal optionText As String) Handles _fPage._RequestOptionClicked

        'handle the custom option button click
        RunToolsOption("", optionText, "", gBase.ACTION_BTNCUSTOM, selectedKey)

    End Sub

    Private Sub _fPage__RequestPrintReports(ByVal selectedKey As String) Handles _fPage._RequestPrintReports

        'Print the selected report(s)
        PrintReports(selectedKey, _cNav.CurrentFilterText(), _defSort)

    End Sub

    Private Sub _fPage__RequestRebuildNavigatorStoredProc(ByVal promptUser As Boolean) Handles _fPage._RequestRebuildNavigatorStoredProc

        'rebuild the navigator stored procedure
        ReBuildStoredProcs(promptUser)

    End Sub

    Private Sub _fPage__RequestUpdateFieldFromLookup() Handles _fPage._RequestUpdateFieldFromLookup, _sheet._RequestUpdateFieldFromLookup, _altSheet._RequestUpdateFieldFromLookup, _splitSheet._RequestUpdateFieldFromLookup

        'pass only one lookup field to this routine due to abbreviated
        'prompts to the user which lookup fields are included in a table
        UpdateFieldFromLookup()

    End Sub

    Private Sub _fPage__RequestResaveTable(ByVal filterText As String, ByVal useValidation As Boolean) Handles _fPage._RequestResaveTable

        'Resave all the data in a table (re-save to update calculated fields)
        ResaveTable(filterText, True, useValidation, "")

    End Sub

    Private Sub _fPage__RequestResaveRecord(ByVal selectedKey As String) Handles _fPage._RequestResaveRecord

        'Resave selected data in a table (re-save to update calculated fields)
        RecalculateRecord(True)

    End Sub

    Private Sub _fPage__RequestShowWorksheet(ByVal filterText As String, ByVal recordKeyID As String) Handles _fPage._RequestShowWorksheet

        'Open this table's information in a worksheet view
        OpenWorksheet(filterText, recordKeyID)

    End Sub

    Private Sub _fPage__RequestTextSearchByTable() Handles _fPage._RequestTextSearchByTable

        'Allow searching for text within a table -----------------------
        'Multisearch will let the user select from a list of tables to be searched
        TextSearchStart(False)

    End Sub
    Private Sub _fPage__RequestUpdateListColors() Handles _fPage._RequestUpdateListColors

        'allow user to choose custom color for the selected row on the navigator list
        ShowNavColorDialog()

    End Sub

    Private Sub _fPage__RequestUpdateMoreOptionsToolbar(ByVal enableToolbar As Boolean) Handles _fPage._RequestUpdateMoreOptionsToolbar

        'Toggle the MoreOptions toolbar on or off
        'in order for changes to be refelected, the page object must be closed/reopened
        Dim newSetting As String = "0"

        ' The preference takes effect only on a new page. The loaded filter and record are copied
        ' before closing so the reopened page shows the same view.
        If enableToolbar Then newSetting = "1"
        Try
            gPrefs.UserPrefSave(_tableName, "MoreOptionsToolbar", newSetting, False)
            Dim oldFilter As String = _loadedFilter
            Dim oldKey As String = _loadedRecordKeyID
            CloseFormPage()
            OpenFormPage(oldFilter, oldKey, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    Private Sub _fEdit__RequestToggleFieldNames() Handles _fPage._RequestToggleFieldNames, _fEdit._RequestToggleFieldNames

        'toggle the visibility of the field names for this table on the Form or quick edit
        If _cFlds IsNot Nothing Then
            ' Both the page and the quick edit form raise this event. When both field sets exist,
            ' the page's _cFlds is the one toggled.
            gBase.ToggleFieldNames(_cFlds, _fldNames, _fldControls)
        ElseIf _nFlds IsNot Nothing Then
            gBase.ToggleFieldNames(_nFlds, _fldNames, _fldControls)
        End If

    End Sub

    Private Sub _nEdit__RequestToggleFieldNames() Handles _nEdit._RequestToggleFieldNames

        'toggle the visibility of the field names for this table on the quick edit form
        If _nFlds IsNot Nothing Then
            gBase.ToggleFieldNames(_nFlds, _fldNames, _fldControls)
        ElseIf _nFlds IsNot Nothing Then
            gBase.ToggleFieldNames(_nFlds, _fldNames, _fldControls)
        End If

    End Sub

    Private Sub _fPage__RequestCustomButtonClick(ByVal itemText As String) Handles _fPage._RequestCustomButtonClick

        ' Errors raised while running the custom option are ignored here.
        On Error Resume Next

        RunToolsOption("", itemText, "", gBase.ACTION_BTNCUSTOM, "")

    End Sub

    Private Sub _fPage__RequestPageFormatTabs(ByVal tabLocation As String) Handles _fPage._RequestPageFormatTabs

        'Updates the MDIChild (fPage form) so that the right-most tab is visible when
        'first activated - other instances can set the MDIchild object to the desired
        'state before activation

        Try
            ' An empty location is saved as "bottom".
            If tabLocation.Length = 0 Then
                tabLocation = "bottom"
            End If
            gPrefs.PrefPageTabLocationSave(_tableName, tabLocation)
            'close and reopen the page
            Dim newFilter As String = _loadedFilter
            Dim newKey As String = _loadedRecordKeyID
            CloseFormPage()
            OpenFormPage(newFilter, newKey, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub _fPage__RequestSetStorageFolder() Handles _fPage._RequestSetStorageFolder

        'gets/sets the storage folder for this table/object
        Dim bkupSetting As String = _tableName & "-StorageFolder"
        Dim bkupFolder As String = ""
        Try

            'look for a stored value for this table
            bkupFolder = gBase.ReadSystemSetting(bkupSetting, False, False)

            Dim newSection As String = gDialogs.ShowOpenFolder("Choose Storage Folder", bkupFolder)
            ' An empty result from the folder dialog offers to clear the stored path, but only
            ' when one exists. Answering No keeps it.
            If newSection.Length > 0 Then
                gBase.SaveSystemSetting(bkupSetting, newSection, False, "", False)
            Else
                'clear the settings
                If bkupFolder.Length > 0 Then
                    If MessageBox.Show("Do you want to clear the existing storage path (" & bkupFolder & ")?", "Clear Storage Folder Path?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        gBase.SaveSystemSetting(bkupSetting, "", False, "", False)
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub _fPage__RequestCustomColorFields() Handles _fPage._RequestCustomColorFields, _fEdit._RequestCustomColorFields

        'get/set custom field settings

        'check for last field width setting
        Dim bkupColor As String = _customFieldColor
        ' These four lists are parallel, pipe-delimited and indexed by field position, so entry i
        ' must describe the same field in each. The loop runs over the visible list. If another
        ' list is shorter, the index error is caught and logged, and no dialog is shown.
        Dim tmpFldNames() As String = _fldNames.Split("|")
        Dim tmpFldLabels() As String = _fldLabels.Split("|")
        Dim tmpFldControls() As String = _fldControls.Split("|")
        Dim tmpFldVisible() As String = _fldVisible.Split("|")
        Dim colorFields As New ArrayList
        Dim selColorFields As New ArrayList
        Dim newColorFields As New ArrayList
        Dim i As Integer = 0
        Try

            'build the array of fields that can be edited
            Dim startVal As Integer = tmpFldVisible.GetUpperBound(0)
            For i = 0 To startVal
                ' "x" marks a visible field. Controls containing "-ro" are skipped, and only the
                ' first three characters decide the control type, e.g. "cboList" is treated as
                ' "cbo".
                If tmpFldVisible(i) = "x" Then
                    'field is visible
                    'if field is textbox, add to the lookup field list) Then
                    Dim thisCtrl As String = tmpFldControls(i)
                    If thisCtrl.Length > 0 And Not thisCtrl.Contains("-ro") Then
                        If thisCtrl.Length > 3 Then
                            thisCtrl = thisCtrl.Substring(0, 3)
                        End If
                        Select Case thisCtrl
                            Case "chk", "cbo", "txt", "lst", "rtf", "att"
                                'a control type that can be colored
                                'add to the array of items the user may choose from
                                Dim tmpLabel As String = tmpFldLabels(i)
                                If tmpLabel.Length > 0 Then
                                    'strip out a backup label if it exists
                                    If tmpLabel.Contains(" / ") Then
                                        ' For a label like "Part No / Ref" with no label on the
                                        ' next field, this field gets "Part No". The text after "/
                                        ' " is trimmed to "Ref" and written back into slot i.
                                        If i + 1 > tmpFldLabels.GetUpperBound(0) OrElse tmpFldLabels(i + 1).Length = 0 Then
                                            'no label was entered for field i+1, so use the one stored in field i
                                            '(label may still be null if neither field has a label entered
                                            tmpLabel = tmpFldLabels(i).Substring(0, tmpFldLabels(i).IndexOf(" / ")).Trim
                                            tmpFldLabels(i) = tmpFldLabels(i).Substring(tmpFldLabels(i).IndexOf("/ ") + 1).Trim
                                        End If
                                    End If
                                Else
                                    ' An empty label borrows from the field to its left. It takes
                                    ' the text before " / " when present, otherwise the whole
                                    ' neighbouring label.
                                    If i > 0 Then
                                        If tmpFldLabels(i - 1).Length > 0 Then
                                            'try the label to the left of this one
                                            If tmpFldLabels(i - 1).Contains(" / ") Then
                                                'this will be the backup label for this field
                                                tmpLabel = tmpFldLabels(i - 1).Substring(0, tmpFldLabels(i - 1).IndexOf(" / ")).Trim
                                                tmpFldLabels(i) = tmpFldLabels(i - 1).Substring(tmpFldLabels(i - 1).IndexOf("/ ") + 1).Trim
                                            Else
                                                'no backup label here, but can use this label as the primary label
                                                tmpLabel = tmpFldLabels(i - 1)
                                            End If
                                        End If
                                    End If
                                End If
                                'if value is null then use the field name
                                If tmpLabel.Length = 0 Then
                                    ' This is the last fallback, e.g. field "part_no" is listed as
                                    ' "part no".
                                    tmpLabel = tmpFldNames(i).Replace("_", " ")
                                End If
                                ' Entries have the form "Label (fieldName)", and _coloredFields
                                ' stores these exact strings. If a label changes, the saved entry
                                ' no longer matches at the Contains check below, so that field
                                ' drops out of the selection.
                                colorFields.Add(tmpLabel & " (" & tmpFldNames(i) & ")")

                        End Select
                    End If
                End If
            Next
            ' The dialog list carries the colour as its first selected item. The returned list
            ' follows the same layout: item 0 is the ARGB colour and items 1 onward are field
            ' entries.
            selColorFields.Add(_customFieldColor)
            'load currently selected colored fields
            If _coloredFields.Length > 0 Then
                Dim selFields() As String = _coloredFields.Split("|")
                For Each selField In selFields
                    If colorFields.Contains(selField) Then
                        selColorFields.Add(selField)
                    End If
                Next
            End If
            'display the custom custom color dialog
            newColorFields = gDialogs.ShowCheckListBox(colorFields, selColorFields, "Choose A Custom Backcolor for Selected Fields", True, False, True)
            ' Nothing means the dialog was cancelled, so the colour and fields are left as they
            ' were. An empty list resets the colour to white and clears all colored fields.
            If newColorFields IsNot Nothing Then
                _coloredFields = ""
                If newColorFields.Count > 0 Then
                    'get the string of colored fields
                    _customFieldColor = newColorFields(0).ToString
                    Dim lastCount As Integer = newColorFields.Count - 1
                    For i = 1 To lastCount
                        _coloredFields = _coloredFields & newColorFields(i) & "|"
                    Next
                Else
                    ' White.ToArgb is 0xFFFFFFFF as a signed Integer, so the stored text is "-1".
                    _customFieldColor = System.Drawing.Color.White.ToArgb.ToString
                End If
                'strip off the ending
                _coloredFields = _coloredFields.TrimEnd("|")
                'save back as settings
                gPrefs.UserPrefSave(_tableName & "-FLDCOLOR", "ColoredFields", _coloredFields, False)
                gPrefs.UserPrefSave(_tableName & "-FLDCOLOR", "CustomFieldColor", _customFieldColor, False)

                ' The current page mode is reapplied to each open field set, so the new colours
                ' show without changing the mode.
                If _cFlds IsNot Nothing Then
                    _cFlds.CustomFieldColor = _customFieldColor
                    _cFlds.CustomColoredFields = _coloredFields
                    gBase.SetPageMode(_cFlds, _cFlds.PageModeCurrent, _isEditor, _fldNames, _fldTypes, _fldFormats, _fldControls, _fldVisible, _fldRequired, _fldButtons, _tableName, _connString)
                    PageModeUpdated(_cFlds, _cFlds.PageModeCurrent)
                End If
                If _nFlds IsNot Nothing Then
                    _nFlds.CustomFieldColor = _customFieldColor
                    _nFlds.CustomColoredFields = _coloredFields
                    gBase.SetPageMode(_nFlds, _nFlds.PageModeCurrent, _isEditor, _fldNames, _fldTypes, _fldFormats, _fldControls, _fldVisible, _fldRequired, _fldButtons, _tableName, _connString)
                    PageModeUpdated(_nFlds, _nFlds.PageModeCurrent)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            tmpFldNames = Nothing
            tmpFldLabels = Nothing
            tmpFldControls = Nothing
            tmpFldVisible = Nothing
            colorFields = Nothing
            selColorFields = Nothing
            newColorFields = Nothing
        End Try

    End Sub

    Private Sub ReadFieldColors()

        'get the field color information for the table
        Dim colorSetting As String = ""
        Try
            ' An empty stored colour becomes white ("-1"), so _customFieldColor is not left empty
            ' after a successful read. _coloredFields may still be empty.
            colorSetting = gPrefs.UserPrefRead(_tableName & "-FLDCOLOR", "CustomFieldColor", False)
            If colorSetting.Length = 0 Then
                colorSetting = System.Drawing.Color.White.ToArgb.ToString
            End If
            _customFieldColor = colorSetting
            _coloredFields = gPrefs.UserPrefRead(_tableName & "-FLDCOLOR", "ColoredFields", False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    Friend Sub SetPageMode(ByVal isAddMode As Boolean, ByVal isEditMode As Boolean)

        'page mode is changing - update the display as necessary
        'enable or disable buttons or anything else needed on the page when add/edit mode changes

        Dim inEditMode As Boolean = (isAddMode Or isEditMode) And _isEditor
        Dim newMode As String = gBase.PGModeNone
        Dim hasData As Boolean = False
        Try

            'set the mode for the navigator
            If _cNav IsNot Nothing Then
                'check to see whether the object has any records so that the navigator toolbar buttons can be enabled as appropriate
                hasData = _cNav.HasData
                _cNav.SetPageMode(Not inEditMode)
            End If

            'hide other ui elements on the object
            If _fPage IsNot Nothing Then
                _fPage.SetPageMode(inEditMode, hasData)
            End If
            If _cFlds IsNot Nothing Then
                ' Add takes precedence when both flags are set. The raw flags decide the field
                ' mode, and _isEditor is passed separately.
                If isAddMode Then
                    newMode = gBase.PGModeAdd
                ElseIf isEditMode Then
                    newMode = gBase.PGModeEdit
                Else
                    newMode = gBase.PGModeNone
                End If
                'set the datafields to the current page mode
                gBase.SetPageMode(_cFlds, newMode, _isEditor, _fldNames, _fldTypes, _fldFormats, _fldControls, _fldVisible, _fldRequired, _fldButtons, _tableName, _connString)
                PageModeUpdated(_cFlds, newMode)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Friend Sub ShowRowOnPage(ByVal selectedKey As String, Optional ByVal navigatorValue As String = "")

        'shows one row on the page - either by key value selected as the key field ID, or
        'by the record ID number

        Dim tmpRow As DataRow = Nothing

        Dim tmpTitle As String = ""
        Dim tmpDetail As String = ""


        Try
            ' When both values are empty, no row is read and Nothing is passed on, so the form
            ' shows no record and CurrentRecordKey stays empty.
            If selectedKey.Length > 0 Or navigatorValue.Length > 0 Then
                'key value pair passed - get the data row
                tmpRow = ReadDataRow(selectedKey, navigatorValue, "", True)
            End If

            'set data from the record on form
            ShowRowOnForm(_cFlds, tmpRow)
            ' _lastRecordID is only updated further down, so the new-record flag is taken from the
            ' row just read; with no row, the previously loaded record's ID is used.
            BeforeFormShow(_cFlds, (If(tmpRow Is Nothing, _lastRecordID, tmpRow.Item(_navigatorFld).ToString).Length = 0))
            _fPage.CurrentRecordKey = ""

            ' Field names are switched back off whenever a new row is shown, and the flag is reset
            ' to match.
            If _fPage._isShowingFieldNames Then
                'reset show field names for form and files
                gBase.ToggleFieldNames(_cFlds, _fldNames, _fldControls)
            End If
            _fPage._isShowingFieldNames = False

            'update record data for current row
            If Not tmpRow Is Nothing Then
                ' _origRow is a detached copy with the same schema. Setting ItemArray copies the
                ' values, so later changes to tmpRow or the form do not alter this snapshot.
                _origRow = tmpRow.Table.NewRow
                _origRow.ItemArray = tmpRow.ItemArray
                _lastRecordKey = tmpRow.Item(_keyFld).ToString
                _lastRecordID = tmpRow.Item(_navigatorFld).ToString
                _fPage.CurrentRecordKey = _lastRecordKey

                Dim editType As String = "edit"
                ' An empty navigator field value marks a record that has not been saved yet, shown
                ' as "new".
                If _lastRecordID.Length = 0 Then
                    editType = "new"
                End If
                Dim tmpEditorText As String = FormatEditorInfo(tmpRow, editType)
                _fPage.ShowEditInfo(tmpEditorText)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Friend Sub ShowEditorInfo(ByRef thisDlg As fEdit, ByRef dRow As DataRow, ByVal editType As String)

        'pass in the current data row for the record being edited - 
        'use this info to display who/when the record was last updated
        'if row is null or no date field, get data from the form instead
        Dim dInfo As String = ""
        Try
            If thisDlg IsNot Nothing Then
                dInfo = FormatEditorInfo(dRow, editType)
                thisDlg.ShowEditInfo(dInfo)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    Private Function FormatEditorInfo(ByRef dRow As DataRow, ByVal editType As String) As String

        'returns the formatted editor text for the form
        Dim newText As String = ""
        Dim updateUser As String = ""
        Dim updateInfo As String = ""
        Dim editDate As Double
        Try
            If Not dRow Is Nothing Then
                ' A DBNull editor value fails the String conversion. The exception is logged and
                ' empty text is returned, so no editor line is shown.
                updateUser = dRow.Item(mData.FLD_EDITOR)
                If updateUser.Length > 0 Then
                    updateUser = gBase.UserValueByKeyOrName(updateUser, "", False, True, False, False, False, False, False)
                End If
                ' If the stored editor cannot be resolved to a user, the current user's name is
                ' shown instead.
                If updateUser.Length = 0 Then
                    updateUser = gBase.UserName()
                End If
                If editType = "new" Then
                    updateInfo = "New Record: " & updateUser
                ElseIf editType = "batch" Then
                    updateInfo = "Batch Edit: " & updateUser
                Else
                    ' The edit date is read as an OLE Automation date, where the whole part counts
                    ' days and the fraction is the time of day (0.5 = noon). A value of 0 or less
                    ' shows the current time instead.
                    editDate = dRow.Item(mData.FLD_EDITDATE)
                    Dim showDate As DateTime = Date.Now
                    If editDate > 0 Then
                        ' FromOADate returns an Unspecified kind, which ToLocalTime treats as UTC,
                        ' so stored edit dates are taken to be UTC.
                        showDate = DateTime.FromOADate(editDate).ToLocalTime
                    End If
                    updateInfo = "Updated by " & updateUser & ": " & showDate.ToShortDateString & " " & showDate.ToShortTimeString
                End If
                newText = updateInfo
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return newText

    End Function

    Friend Function TypeByFieldName(ByVal fieldName As String) As String

        'uses the form control collection rather than the data row,
        'since the data row may include hidden field data by the time
        'this function is called
        Dim fType As String = ""
        Dim tmpDef() As String = _fldNames.Split("|")
        Dim tmpFld() As String = _fldTypes.Split("|")
        Dim i As Integer = 0
        Try
            If fieldName.Length > 0 Then
                Dim endVal As Integer = tmpDef.GetUpperBound(0)
                For i = 0 To endVal
                    ' The match ignores case. An empty or unknown name returns "".
                    If tmpDef(i).ToLower = fieldName.ToLower Then
                        fType = tmpFld(i)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            fType = ""
            gLogs.WriteToLog(ex, False, "")
        Finally
            tmpDef = Nothing
            tmpFld = Nothing
        End Try

        Return fType

    End Function

    Friend Function FieldIndex(ByVal fieldName As String) As Integer

        'returns the field index # for the passed fieldName
        Dim fIndex As Integer = 0
        Dim tmpDef() As String = _fldNames.Split("|")
        Dim i As Integer = 0
        Try
            ' This returns 0 for an empty or unknown name, the same value as a match on the first
            ' field.
            If fieldName.Length > 0 Then
                Dim endVal As Integer = tmpDef.GetUpperBound(0)
                For i = 0 To endVal
                    If tmpDef(i).ToLower = fieldName.ToLower Then
                        fIndex = i
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            fIndex = 0
            gLogs.WriteToLog(ex, False, "")
        Finally
            tmpDef = Nothing
        End Try

        Return fIndex

    End Function

    Friend Function ShowPartialForm(ByRef parentCFlds As ctrlFlds, ByVal fldsToShow As String, ByVal column2Field As String,
                                    ByVal optionButtons As String, ByVal columnWidth1 As Integer, ByVal columnWidth2 As Integer) As Boolean

        'shows a form for the current table based on a subset of its fields

        Dim tmpFldNames As String = _fldNames
        Dim tmpFldVisible As String = _fldVisible
        Dim tmpColumn2Fld As String = _column2Field
        Dim tmpOptions As String = _optionBtns
        Dim tmpWidth1 As Integer = _defaultColumnWidth
        Dim tmpWidth2 As Integer = _defaultColumnWidth2

        Dim thisRow As DataRow = Nothing
        Dim bkupMode As String = gBase.PGModeNone
        Dim bkupAllowEdit As Boolean = False
        Dim tempKey As String = ""

        Dim i As Integer = 0

        Try

            'update field visibility based on passed columns in the 1st parameter
            UpdateVisibleFields(fldsToShow, True)
            _column2Field = column2Field
            _optionBtns = optionButtons
            _defaultColumnWidth = columnWidth1
            _defaultColumnWidth2 = columnWidth2
            _nEdit = New fEdit
            _nFlds = New ctrlFlds
            If BuildFormTemp(_nEdit, _nFlds) Then

                'get the data row for the currently selected record
                'if no data, then add a new record
                If ReadRowFromForm(parentCFlds, thisRow) Then

                    tempKey = thisRow.Item(_keyFld).ToString

                    ShowRowOnForm(_nFlds, thisRow)
                    FillLists(_nFlds)

                    'fill field control colections if need be - as these need their keys set
                    If _fldControls.Contains("|chklst") Then
                        gBase.ShowDataRowOnFldCtrl(_nFlds, thisRow, _fldNames, _fldTypes, _fldFormats, _fldControls, _tableName, _connString, "")
                    End If

                    'allow user to edit the record in this quick edit form
                    Dim editType As String = "edit"
                    If thisRow.Item(_navigatorFld).ToString.Length = 0 Then
                        editType = "new"
                    End If
                    ShowEditorInfo(_nEdit, thisRow, editType)

                    If Not parentCFlds Is Nothing Then
                        ' The quick edit form inherits the parent's page mode. With no parent the
                        ' mode stays none, and the record opens read-only (bkupAllowEdit False).
                        bkupMode = parentCFlds.PageModeCurrent
                    End If
                    bkupAllowEdit = bkupMode <> gBase.PGModeNone

                    'set the edit page mode for object's datafields
                    Dim fldPrefix As String = "SubForm-" & _tableName
                    gBase.SetPageMode(_nFlds, bkupMode, _isEditor, _fldNames, _fldTypes, _fldFormats, _fldControls, _fldVisible, _fldRequired, _fldButtons, _tableName, _connString)
                    PageModeUpdated(_nFlds, bkupMode)

                    'check if user wants to save their data
                    If _nEdit.AddEditRecord(tempKey, _formTitle, _tableName, False, False, fldPrefix, bkupAllowEdit, False) Then
                        'if allowed to edit the record's data, then update all datafields on the main form's
                        'control collection in case the user has chosen to modify fields currently displayed
                        '(i.e., fields may only be a subset of the fldsToShow passed to this sub)
                        If bkupAllowEdit Then
                            If ReadRowFromForm(_nFlds, thisRow) Then
                                ShowRowOnForm(parentCFlds, thisRow)
                            End If
                        End If
                        ' The result is True only when the dialog reports a save. Every other path
                        ' returns the default False.
                        ShowPartialForm = True
                    End If

                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            ShowPartialForm = False
        Finally
            _fldNames = tmpFldNames
            _fldVisible = tmpFldVisible
            _column2Field = tmpColumn2Fld
            _optionBtns = tmpOptions
            _defaultColumnWidth = tmpWidth1
            _defaultColumnWidth2 = tmpWidth2
            ' The fields control is closed and removed from the dialog, and both WithEvents fields
            ' are set to Nothing, which unhooks their handlers. This runs on every call, so each
            ' quick edit starts from a new form.
            If Not _nEdit Is Nothing Then
                If Not _nFlds Is Nothing Then
                    _nFlds.CloseControl()
                    _nEdit.Controls.Remove(_nFlds)
                    _nFlds = Nothing
                End If
                _nEdit = Nothing
            End If
        End Try

    End Function

End Class
