''' <summary>
''' Inventory_Items: the items on an Inventory photo, one row per numbered marker, child of
''' Inventory by Inventory_KeyID. objInventory sums Item_Quantity and Item_Value of the rows that
''' are not deleted into Number_of_Items and Total_Value.
''' </summary>
Friend Class objInventoryItems
    Inherits objTbl
    ''' <summary>
    ''' Its value, suffixed with "_ID", also gives the navigator and duplicate-check field,
    ''' "Inventory_Items_ID".
    ''' </summary>
    Private _tableNameEx As String = "Inventory_Items"

    ''' <summary>
    ''' The _fld strings below are parallel pipe-delimited lists of 16 entries, entry N of each
    ''' describing field N.
    ''' </summary>
    Private _fldNamesEx As String = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|" _
    & "Inventory_ID|Marker_No|Item_Description|Item_Quantity|Item_Unit|Item_Category|Item_Condition|Item_Value|" _
    & "Inventory_KeyID|Inventory_Items_ID"
    Private _fldLabelsEx As String = "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|" _
    & "Inventory|Marker No|Item Description|Quantity|Unit (of Measure)|Category|Condition|Value|" _
    & "Inventory Key|Inventory Items ID"
    ''' <summary>
    ''' Marker_No and Item_Quantity are stored as INT, while EditDate and Item_Value are NUMERIC.
    ''' </summary>
    Private _fldTypesEx As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|" _
    & "VARCHAR|INT|VARCHAR|INT|VARCHAR|VARCHAR|VARCHAR|NUMERIC|" _
    & "VARCHAR|VARCHAR"
    ''' <summary>
    ''' A length of 0 is used for the INT and NUMERIC fields, and a positive length for each
    ''' VARCHAR.
    ''' </summary>
    Private _fldLengthsEx As String = "100|4|4|4|50|0|" _
    & "255|0|255|0|50|50|50|0|" _
    & "50|255"
    ''' <summary>
    ''' After the six "sys" system entries, Marker_No (8) and Item_Quantity (10) get n0 and
    ''' Item_Value (14) gets n2. Inventory_ID, the text fields and the two key fields have no
    ''' format.
    ''' </summary>
    Private _fldFormatsEx As String = "sys|sys|sys|sys|sys|sys|" _
    & "|n0||n0||||n2|" _
    & "|"
    ''' <summary>
    ''' Only entry 7, Inventory_ID, is marked, as "xnh". InitializeDesign keeps it whole in
    ''' _fldRequiredXNH and, with custom options on, cuts it to "x" for validation.
    ''' </summary>
    Private _fldRequiredEx As String = "||||||xnh|||||||||"
    ''' <summary>
    ''' IsActive and IsDeleted (2 and 3) and the eight item fields (7 to 14) are shown. KeyID, the
    ''' editor fields and both key fields stay hidden.
    ''' </summary>
    Private _fldVisibleEx As String = "|x|x||||" _
    & "x|x|x|x|x|x|x|x|" _
    & "|"
    ''' <summary>
    ''' A marker row starts with Marker_No 0 unless the marker sets it and with a quantity of 1. The
    ''' navigator text is "[Marker_No] - [Item_Description]", e.g. "3 - Lamp".
    ''' </summary>
    Private _fldCalcsEx As String = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|" _
    & "|@DEFAULT(0)||@DEFAULT(1)|||||" _
    & "|[Marker_No] - [Item_Description]"
    ''' <summary>
    ''' Inventory_ID's "cbo-refresh" makes objTbl.AddEditRecord run the extra ShowDataRowOnFldCtrl
    ''' pass. Marker_No's "-ro" lets AddMultiRecords hide it on the batch form when
    ''' PrefBatchAddHideFields is set.
    ''' </summary>
    Private _fldControlsEx As String = "txt|chktxt|chktxt|txt|txt|txt|" _
    & "cbo-refresh|txt-ro|txt|txt|cbo-as|cbo-as|cbo-as|txt|" _
    & "txt|txt"
    ''' <summary>
    ''' Each of these lists splits into 16 entries, one per field, so they stay aligned with
    ''' _fldNamesEx.
    ''' </summary>
    Private _fldButtonsEx As String = "|||||||||||||||"
    Private _fldWidthsEx As String = "1|1|1|1|1|0.5|" _
    & "1|0.5|1|0.5|0.5|1|1|0.5|" _
    & "1|1"
    ''' <summary>
    ''' Entry 2 (IsActive) carries "1+"; every other field's entry is empty.
    ''' </summary>
    Private _fldGroupsEx As String = "|1+||||||||||||||"
    Private _fldSectionsEx As String = "|||||||||||||||"

    Private _column2FieldEx As String = ""
    Private _restartColumn1FieldEx As String = ""
    Private _defaultColumnWidthEx As Integer = 300
    Private _defaultColumnWidthEx2 As Integer = 300

    ''' <summary>
    ''' The value is derived from _tableNameEx: "Inventory_Items" &amp; "_ID" gives
    ''' "Inventory_Items_ID". Its text comes from the calc "[Marker_No] - [Item_Description]".
    ''' </summary>
    Private _navigatorFldEx As String = _tableNameEx & "_ID"
    Private _copyFieldEx As String = "Item_Description"
    ''' <summary>
    ''' Duplicates are checked on that same navigator text, so "3 - Lamp" may occur only once.
    ''' </summary>
    Private _dupCheckFldEx As String = _navigatorFldEx
    Private _colorFldEx As String = "IsActive"
    Private _colorFieldsEx As String = "IsActive|Item_Category|Item_Condition"
    Private _autoNumFieldEx As String = ""
    Private _autoNumStartEx As Integer = 0
    ''' <summary>
    ''' Sorting by the parent navigator and then by marker lists the rows of one photo together, in
    ''' marker order.
    ''' </summary>
    Private _defSortEx As String = "Inventory_ID ASC, Marker_No ASC"
    Private _formTitleEx As String = "Inventory Items"
    Private _crossLinkFldEx As String = ""
    Private _condFmtValueFieldEX As String = ""
    Private _filterFieldsEx As String = "IsActive|Item_Category|Item_Condition|Item_Unit"
    Private _typeAheadFieldsEx As String = ""
    ''' <summary>
    ''' When True, InitializeDesign strips "nh" from the required list and lets user custom options
    ''' replace labels and visibility.
    ''' </summary>
    Friend _usingCustomOptions As Boolean = True
    Private _autoNumIncrementOnCopyEx As Boolean = False
    Private _allowEnterToTabDownEx As Boolean = False
    Private _enableSectionAddButtonEX As Boolean = True
    Private _storageFolderSettingEx As String = ""
    Private _storageFieldEx As String = ""
    'Parent Data---------------------------------------------------------------------------------------------------
    Private _parentTableEx As String = "Inventory"
    ''' <summary>
    ''' AddEditByImageMarker filters on this key and sets it on new rows. The ACTION_COMBOBOXCHANGED
    ''' branch of RunToolsOption writes it from the chosen Inventory_ID.
    ''' </summary>
    Private _parentKeyFldEx As String = "Inventory_KeyID"
    Private _parentNavFldEx As String = "Inventory_ID"
    'Child data----------------------------------------------------------------------------------------------------
    Private _childTablesEx As String = ""
    'Option Buttons------------------------------------------------------------------------------------------------
    Private _optionBtnsEx As String = ""
    Private _optionSheetBtnsEx As String = ""
    Private _newItemOptionsEx As String = ""
#Region "set values"
    ''' <summary>
    ''' Copies every Ex setting into the objTbl fields. This must happen before the empty table is
    ''' built from _fldNames, _fldTypes and _tableName.
    ''' </summary>
    Friend Overrides Sub InitializeDesign()
        Try
            ' With False, AddEditRecord refuses to edit a non-deleted row whose parent key is
            ' empty and shows "No Parent Record".
            _allowEditWithoutParentKey = False
            _autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx
            _enableSectionAddButton = _enableSectionAddButtonEX

            ' The *Def copies keep the design labels and visibility, while _fldLabels and
            ' _fldVisible may take the user's custom values below.
            _fldLabelsDef = _fldLabelsEx
            _fldVisibleDef = _fldVisibleEx
            _fldRequiredXNH = _fldRequiredEx
            ' Working copies go to ReadCustomOptions, so the Ex strings themselves stay as
            ' declared for later calls.
            Dim tempLabels As String = _fldLabelsEx
            Dim tempVisible As String = _fldVisibleEx
            If _usingCustomOptions = True Then
                ' "xnh" becomes "x", so Inventory_ID remains required while the "nh" part is
                ' dropped from the validation list.
                _fldRequired = _fldRequiredEx.Replace("nh", "")
                gBase.ReadCustomOptions(tempLabels, tempVisible, _fldNamesEx, _tableNameEx, "")
            Else
                _fldRequired = _fldRequiredEx
            End If
            _fldLabels = tempLabels
            _fldVisible = tempVisible
            _tableName = _tableNameEx
            _fldNames = _fldNamesEx
            _fldTypes = _fldTypesEx
            _fldLengths = _fldLengthsEx
            _fldFormats = _fldFormatsEx
            _fldCalcs = _fldCalcsEx
            _fldControls = _fldControlsEx
            _fldButtons = _fldButtonsEx
            _fldWidths = _fldWidthsEx
            _fldGroups = _fldGroupsEx
            _fldSections = _fldSectionsEx
            _navigatorFld = _navigatorFldEx
            _copyField = _copyFieldEx
            _dupCheckFld = _dupCheckFldEx
            _colorFld = _colorFldEx
            _colorFields = _colorFieldsEx
            _autoNumField = _autoNumFieldEx
            _autoNumStart = _autoNumStartEx
            _column2Field = _column2FieldEx
            _defSort = _defSortEx
            _formTitle = _formTitleEx
            _defaultColumnWidth = _defaultColumnWidthEx
            _defaultColumnWidth2 = _defaultColumnWidthEx2
            _filterFields = _filterFieldsEx
            _crossLinkFld = _crossLinkFldEx
            _parentTable = _parentTableEx
            _parentKeyFld = _parentKeyFldEx
            _parentNavFld = _parentNavFldEx
            _childTables = _childTablesEx
            _optionBtns = _optionBtnsEx
            _optionSheetBtns = _optionSheetBtnsEx
            _newItemOptions = _newItemOptionsEx
            _altSectionKey = ""
            _allowEnterToTabDown = _allowEnterToTabDownEx
            _storageFolderSetting = _storageFolderSettingEx
            _storageField = _storageFieldEx
            _typeAheadFields = _typeAheadFieldsEx
            _condFmtValueField = _condFmtValueFieldEX
            _restartColumn1Field = _restartColumn1FieldEx
            ' _newTbl is created only once per object. objTbl's validate and save-add-new handlers
            ' take their scratch rows from it.
            If _newTbl Is Nothing Then
                _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)
            End If
        Catch ex As Exception
            ' If an exception occurs, settings already copied stay set and the rest keep their
            ' prior values; the error is only logged.
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Overrides Function ActiveConnection() As String
        Return mData.CurrentConnectionString
    End Function

#End Region
    ''' <summary>
    ''' The Inventory_ID list comes through RunToolsOption action 300; the cbo-as lists (unit,
    ''' category, condition) through FillListBoxes.
    ''' </summary>
    Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)
        Try
            RunToolsOption(_parentNavFld, "", "", gBase.ACTION_COMBOBOXREFRESH, "")
            FillListBoxes(cFlds, New ArrayList)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Overrides Function RunToolsOption(ByVal fieldName As String, ByVal buttonText As String, ByVal fieldValue As String,
                                             ByVal ctrlAction As Integer, ByVal currentKeyID As String) As Boolean
        Dim response As Boolean = False
        Try
            ' Only the parent navigator field has actions here.
            If fieldName <> _parentNavFld Then Exit Try
            Select Case ctrlAction
                Case gBase.ACTION_COMBOBOXCHANGED    'parent chosen: an empty value clears the parent key
                    Dim tempKeyValue As String = ""
                    If fieldValue.Length > 0 Then
                        ' An empty fieldValue skips the lookup and clears Inventory_KeyID.
                        ' Otherwise the key of the Inventory record with that Inventory_ID is
                        ' written, moving the row to that parent.
                        tempKeyValue = gBase.ReadKeyByNavigatorValue(_parentTable, fieldName, fieldValue, False)
                    End If
                    _cFlds.SetFieldValue(tempKeyValue, _parentKeyFld, "")
                Case gBase.ACTION_COMBOBOXREFRESH    'read/reset list of active Inventory records
                    ' Only active Inventory records are offered. The list is cleared once the
                    ' combobox has been filled.
                    Dim arrFldlist As ArrayList = gBase.ReadFieldList(_parentTable, fieldName, mData.FILTER_ACTIVE, "", False, False)
                    _cFlds.FillComboListBox(arrFldlist, fieldName, True, True, False)
                    arrFldlist.Clear()
            End Select
            ' Other fields leave through Exit Try and return False. For the parent field, any
            ' action, whether handled or not, returns True.
            response = True
        Catch ex As Exception
            response = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return response
    End Function

    Friend Overrides Function ValidateDataRow(ByRef dRow As DataRow, isNewRecord As Boolean, promptUser As Boolean) As Boolean
        Dim isValid As Boolean = False
        Try
            ' Uses _fldRequired, so with custom options Inventory_ID is checked against "x" rather
            ' than "xnh".
            isValid = gBase.ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels, _fldFormats, _fldLengths, _fldRequired, _fldCalcs, _fldControls, isNewRecord, promptUser)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            isValid = False
        End Try
        Return isValid
    End Function

    ''' <summary>
    ''' Called by objInventory.ImageMarkerUpdated when a marker on the photo of the Inventory record
    ''' ownerParentKey changes. Only rows that are not deleted count. A deleted marker marks its
    ''' row deleted. A marker with a row gets the row's Inventory_ID brought up to ownerNavigator.
    ''' A new marker without a row adds one with that Marker_No. An empty markerNumber stands for
    ''' every marker of the photo. Returns True when a row was saved, so the caller reloads the
    ''' worksheet.
    ''' </summary>
    Friend Function AddEditByImageMarker(ByVal markerNumber As String, ByVal newMarker As Boolean, ByVal markerDeleted As Boolean,
                                         ByVal ownerNavigator As String, ByVal ownerParentKey As String) As Boolean
        Dim rowSaved As Boolean = False
        Dim rowFound As Boolean = False
        Dim itemRows As DataTable = Nothing
        Try
            ' With no parent key, nothing is read or added and the function returns False.
            If ownerParentKey.Length = 0 Then Exit Try
            ' Single quotes in the key are doubled to keep one filter literal. Deleted rows are
            ' left out, so a marker number that was used before can get a new row.
            itemRows = ReadTableData(False, 0, _parentKeyFld & " = '" & ownerParentKey.Replace("'", "''") & "' AND IsDeleted = 'No'", "", False, False)
            If itemRows IsNot Nothing Then
                For Each dRow As DataRow In itemRows.Rows
                    ' Matching is by text. Marker "3" matches a row whose Marker_No holds 3, and
                    ' an empty markerNumber matches every live row.
                    If markerNumber.Length = 0 Or dRow("Marker_No").ToString = markerNumber Then
                        rowFound = True
                        If markerDeleted Then
                            ' The delete runs without prompting. Each matching row is marked
                            ' deleted, and any success sets the result.
                            If DeleteRecord(dRow(_keyFld).ToString, False, False, False, "", False) Then rowSaved = True
                        ElseIf dRow(_parentNavFld).ToString <> ownerNavigator Then
                            dRow(_parentNavFld) = ownerNavigator
                            If SaveDataRow(dRow, False, False, True) > 0 Then rowSaved = True
                        End If
                    End If
                Next
            End If
            ' A row is added only for one given, new marker when no live row carries it. For
            ' example, markers 1 to 3 exist and marker "4" is added, giving a row with Marker_No
            ' 4.
            If newMarker And Not rowFound And markerNumber.Length > 0 Then
                Dim newRow As DataRow = CreateNewRecord(True, False)
                newRow(_parentKeyFld) = ownerParentKey
                newRow(_parentNavFld) = ownerNavigator
                ' A markerNumber that is not an integer throws here. The exception is logged and
                ' the function returns False without saving.
                newRow("Marker_No") = CInt(markerNumber)
                ' The second argument marks the row as new, and only a positive return counts as
                ' saved.
                If SaveDataRow(newRow, True, False, True) > 0 Then rowSaved = True
                newRow = Nothing
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            itemRows = Nothing
        End Try
        Return rowSaved
    End Function
End Class
