''' <summary>
''' Holds one table's design as parallel pipe-delimited lists and reacts to the form's list-filling,
''' button, combo-box and validation events for that table. Each list position describes the same
''' field, so the Nth entry of names, labels, types, lengths, calcs and controls all refer to one
''' column. InitializeDesign loads the design for system-design tables and builds an empty table;
''' FillLists and RunToolsOption then use the loaded lists to populate controls and route actions.
''' Actions not handled here are passed to the shared system-design handler, which re-initializes
''' the design before running them.
''' </summary>
Class objDesign
    Inherits objTbl
    '  - for validation and auto-population;
    ' and per field:
    ' Fld: Name | Label | Type | Format | Length | Required | Control | Calc 
    '  - for parent and child linkages, and navigator label
    ' Parent: Table | Link KeyField | Navigator NameField | ChildTable(s) | OptionButtons | OptionMoreButtons 

    Friend _tableNameEx As String = "tablename"
    ''' <summary>
    ''' Six entries; every other per-field Ex list below keeps the same six positions, so index 0 is
    ''' always KeyID and index 5 is always EditDate.
    ''' </summary>
    Friend _fldNamesEx As String = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate"
    Friend _fldLabelsEx As String = "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On"
    Friend _fldTypesEx As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC"
    ''' <summary>
    ''' A length of 0 goes with the NUMERIC type at the same position, while each VARCHAR entry
    ''' carries a positive length.
    ''' </summary>
    Friend _fldLengthsEx As String = "100|4|4|4|50|0"
    Friend _fldFormatsEx As String = "sys|sys|sys|sys|sys|sys"
    ''' <summary>
    ''' Five pipes split into six empty strings, one per field, so no field here is marked required.
    ''' </summary>
    Friend _fldRequiredEx As String = "|||||"
    Friend _fldVisibleEx As String = "|x|x|||"
    ''' <summary>
    ''' Each entry is the calculation for the field at the same position; the first is empty, giving
    ''' KeyID no calculation.
    ''' </summary>
    Friend _fldCalcsEx As String = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM"
    Friend _fldControlsEx As String = "txt|chktxt|chktxt|txt|txt|txt"
    Friend _fldButtonsEx As String = "|||||"
    ''' <summary>
    ''' Widths line up by position with the field names, so EditDate, the last field, gets 0.5 while
    ''' the others get 1.
    ''' </summary>
    Friend _fldWidthsEx As String = "1|1|1|1|1|0.5"
    ''' <summary>
    ''' Only the second position, IsActive, carries a group entry.
    ''' </summary>
    Friend _fldGroupsEx As String = "|1+||||"
    Friend _fldSectionsEx As String = "|||||"

    Private _column2FieldEx As String = ""
    Private _restartColumn1FieldEx As String = ""
    Private _defaultColumnWidthEx As Integer = 300
    Private _defaultColumnWidthEx2 As Integer = 300

    ''' <summary>
    ''' Field initializers run in declaration order, so this reads "tablename" and yields
    ''' "tablename_ID"; the next two fields and the sort string follow the same pattern.
    ''' </summary>
    Friend _navigatorFldEx As String = _tableNameEx & "_ID"
    Friend _copyFieldEx As String = _tableNameEx & "_ID"
    Friend _dupCheckFldEx As String = _tableNameEx & "_ID"
    Friend _colorFldEx As String = "IsActive"
    Friend _colorFieldsEx As String = "IsActive"
    Friend _autoNumFieldEx As String = ""
    Friend _autoNumStartEx As Integer = 0
    Friend _crossLinkFldEx As String = ""
    Friend _defSortEx As String = _tableNameEx & "_ID ASC"
    ''' <summary>
    ''' "tablename" contains no underscore, so the title is unchanged; a value such as "Sales_Order"
    ''' would become "Sales Order".
    ''' </summary>
    Friend _formTitleEx As String = _tableNameEx.Replace("_", " ")

    Friend _filterFieldsEx As String = "IsActive"
    Friend _typeAheadFieldsEx As String = ""

    Friend _condFmtValueFieldEX As String = ""

    Private _storageFolderSettingEx As String = ""
    Private _storageFieldEx As String = ""

    Friend _parentTableEx As String = ""
    Friend _parentKeyFldEx As String = ""
    Friend _parentNavFldEx As String = ""
    Friend _childTablesEx As String = ""
    Friend _optionBtnsEx As String = ""
    ''' <summary>
    ''' Copies _optionBtnsEx as it stands when the object is created, which is the empty string
    ''' above; later changes to _optionBtnsEx are not reflected here.
    ''' </summary>
    Friend _optionSheetBtnsEx As String = _optionBtnsEx
    Friend _newItemOptionsEx As String = ""

    Friend _helpTxt As String() = Nothing

    Public Sub New()

    End Sub

    ''' <summary>
    ''' Runs once per object: system-design tables first load their design into this object, then an
    ''' empty table is built from the loaded names and types. The order matters because
    ''' CreateEmptyTable reads _fldNames and _fldTypes, which are filled by the design step. An
    ''' existing _newTbl is kept, and any exception is logged rather than raised.
    ''' </summary>
    Friend Overrides Sub InitializeDesign()
        Try
            If _isInitialized = False Then
                If TABLES_SYSTEM_DESIGNS.Contains(_tableName) = True Then gSystemDesigns.InitializeDesign(Me, _tableName, False)
                If _newTbl Is Nothing Then _newTbl = CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)
            End If
        Catch ex As Exception
            WriteToLog(ex)
        End Try
    End Sub

    Friend Overrides Function ActiveConnection() As String
        Return CurrentConnectionString
    End Function

    ''' <summary>
    ''' Releases the help text when the table object closes; errors are ignored so closing always
    ''' completes.
    ''' </summary>
    Friend Overrides Sub CloseTableObject()
        On Error Resume Next
        _helpTxt = Nothing
    End Sub

    ''' <summary>
    ''' Walks the control list by index and fills each field's list from one of several sources,
    ''' chosen by control prefix. Names are indexed with the controls' upper bound, so the name list
    ''' must have at least as many entries as the control list. A field whose name is blanked during
    ''' the walk is left out of the list passed to FillListBoxes.
    ''' </summary>
    Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)
        Dim rowList As New ArrayList
        Dim fieldList As New ArrayList
        Dim fldNms() = _fldNames.Split("|")
        Dim fldCntls() = _fldControls.Split("|")
        Dim filterFld As String = FILTER_ACTIVE
        Dim fldName As String = ""
        Dim addLabel As Boolean = True
        Dim addAll As Boolean = True
        Dim i As Integer = 0
        Dim iC As Integer = 0
        Dim iLast As Integer = 0
        Dim reqList As ArrayList = Nothing
        Dim targValue As String = ""

        Try
            ' The loop bound comes from the control list, not the name list.
            iLast = fldCntls.GetUpperBound(0)

            i = 0
            Do While i <= iLast
                fldName = fldNms(i)
                addLabel = True : addAll = True

                ' Checked before the general "cbo" branch; reversing the order would send refresh
                ' combos down the lookup path. The refresh action fills the combo itself, so no
                ' row list is built here.
                If fldCntls(i) = "cbo-refresh" Or fldCntls(i) = "cbo-refresh-" Then
                    Me.RunToolsOption(fldName, "", "", gBase.ACTION_COMBOBOXREFRESH, "")

                ElseIf fldCntls(i) = "txt" Or fldCntls(i).StartsWith("txt") Then
                    TypeAheadFillList(fldName)

                ElseIf fldCntls(i).StartsWith("cbo") Or fldCntls(i).StartsWith("chklst") Or fldCntls(i).StartsWith("lst") Then
                    ' Only these three control kinds read their values from the table data; other
                    ' cbo, lst and chklst controls rely on the lookup setting read next.
                    If fldCntls(i) = "cbo-add" Or fldCntls(i) = "chklst" Or fldCntls(i) = "chklst+" Then rowList = ReadFieldList(fldName, filterFld, "")
                    reqList = SysLookupsCustomSetting(LKUP_FILLIST, _tableName, fldName)
                    If reqList IsNot Nothing Then
                        ' Merges lookup values into the row list, skipping any that are already
                        ' present so no value appears twice.
                        For Each itm As String In reqList
                            If rowList.Contains(itm) = False Then rowList.Add(itm)
                        Next
                        reqList = Nothing
                    End If

                    ' A blank name marks the field as having nothing to show, so it is skipped
                    ' below.
                    If rowList Is Nothing Then
                        fldName = ""
                    ElseIf rowList.Count = 0 Then
                        fldName = ""
                    End If
                Else
                    ' Controls matching none of the prefixes land here; for example "chktxt" on
                    ' IsActive does not end in "_ID", so the name is blanked and the field is
                    ' skipped.
                    rowList = FillListByIDField(fldName) ' looks for field named with ID to link to table name... example Type_ID
                End If

                If fldName.Length > 0 Then
                    fieldList.Add(fldName)

                    If rowList IsNot Nothing Then
                        If rowList.Count > 0 Then
                            ' After the combo or list box is filled, the row list is cleared so
                            ' the next field starts without these values.
                            cFlds.FillComboListBox(rowList, fldName, addLabel, addAll)
                            rowList.Clear()
                        End If
                    End If
                End If

                i += 1
            Loop

            ' Receives only the names that survived the loop, that is, fields that still had a
            ' non-empty name.
            FillListBoxes(cFlds, fieldList)

        Catch ex As Exception
            WriteToLog(ex, False)
        Finally
            If rowList IsNot Nothing Then
                rowList.Clear()
                rowList = Nothing
            End If
            If fieldList IsNot Nothing Then
                fieldList.Clear()
                fieldList = Nothing
            End If
            fldNms = Nothing
            fldCntls = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches first on the button caption and, when no caption matches, on the control action.
    ''' Cases that set runSystemEvents are handed to the system-design handler at the end. The
    ''' return value is True only when that handler ran and reported success, so locally handled
    ''' cases return False.
    ''' </summary>
    Friend Overrides Function RunToolsOption(fieldName As String, buttonText As String, fieldValue As String, ctrlAction As Integer, currentKeyID As String) As Boolean
        Dim runSystemEvents As Boolean = False
        Dim success As Boolean = False
        Dim i As Integer = 0

        Try
            Select Case buttonText
                Case "help", "comment"
                    runSystemEvents = True
                ' The caption is built from the navigator field, for example a navigator field
                ' "Type_Name" gives "Update Type Name Names".
                Case "Update " & _navigatorFld.Replace("_", " ") & " Names"
                    ChildTablesUpdateParentID(True)

                Case "Color-Code Worksheet"
                    Dim wasInitialized As Boolean = False
                    Dim ct As String
                    If _childTables.Length > 0 Then
                        ct = _childTables
                        ' Only the first child table is used; "Items|Notes" becomes "Items".
                        If ct.Contains("|") Then ct = ct.Substring(0, ct.IndexOf("|"))
                        Dim childTblObj As objDesign = gBase.ReferenceToTableObject(wasInitialized, ct)
                        If childTblObj IsNot Nothing Then childTblObj.ShowConditionalColorCodes()
                    End If
                Case "Update Tax Rates"
                    UpdateTaxRatesByState(True)
                ' Replaces the incoming arguments with the current record's key and its
                ' Target_Table value before the system handler runs.
                Case "Send To Target Table"
                    fieldName = "Target_Table"
                    currentKeyID = _cFlds.GetFieldValue(_keyFld)
                    fieldValue = _cFlds.GetFieldValue(fieldName)
                    runSystemEvents = True
                Case "Open Record"
                    Dim tName As String = _cFlds.GetFieldValue("Table_Name")
                    Dim recKeyID As String = _cFlds.GetFieldValue("Record_KeyID")
                    ' Both a table name and a record key are required before opening the page.
                    If tName.Length > 0 And recKeyID.Length > 0 Then gBase.OpenNextPage(tName, recKeyID, False)
                Case "Change Listener Settings"
                    Dim isEnabled As Boolean = ListenerEnabled
                    Dim msgText As String = "The field-change utility is currently "
                    Dim actionText As String = "OFF"
                    If isEnabled = True Then
                        msgText = msgText & "enabled (running). "
                    Else
                        msgText = msgText & "disabled (Not running). "
                        actionText = "ON"
                    End If
                    msgText = msgText & vbCrLf & vbCrLf & "Do you want to turn Listener " & actionText & "?"
                    ' Answering Yes flips the setting and stores the new value both in
                    ' ListenerEnabled and in AppEnableListener.
                    If (MessageBox.Show(msgText, "Change Listener Settings?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes) Then
                        isEnabled = Not isEnabled
                        ListenerEnabled = isEnabled
                        AppEnableListener = isEnabled
                    End If
                Case Else
                    Select Case ctrlAction

                        Case gBase.ACTION_COMBOBOXCHANGED

                            Dim parentTable As String = ""
                            Dim parentKeyField As String = ""
                            Dim parentKeyID As String = ""

                            Select Case fieldName
                                ' For the parent navigator field, the selected display value is
                                ' resolved to the parent record's key and written into the parent
                                ' key field.
                                Case _parentNavFld

                                    parentTable = _parentTable
                                    parentKeyField = _parentKeyFld
                                ' For any other field the table and key field stay empty, and the
                                ' change is left to the system handler.
                                Case Else
                                    runSystemEvents = True
                            End Select

                            ' An empty selection skips the lookup, so the key field is set to
                            ' empty.
                            If fieldValue.Length > 0 Then parentKeyID = ReadKeyByNavigatorValue(parentTable, fieldName, fieldValue, False)

                            _cFlds.SetFieldValue(parentKeyID, parentKeyField)
                            ' Keeps the resolved parent key on the object for later use by the
                            ' parent linkage.
                            If fieldName = _parentNavFld Then _parentRecordKeyID = parentKeyID

                        Case gBase.ACTION_COMBOBOXREFRESH

                            Dim filterFld As String = FILTER_ACTIVE
                            Dim fieldList As ArrayList = Nothing

                            Select Case fieldName
                                Case _parentNavFld

                                    ' Reloads the parent navigator combo with active values from
                                    ' the parent table.
                                    fieldList = gBase.ReadFieldList(_parentTable, fieldName, filterFld, "", False, False)
                                    _cFlds.FillComboListBox(fieldList, fieldName, True, True)
                                    fieldList.Clear()
                                Case Else
                                    runSystemEvents = True
                            End Select


                        Case gBase.ACTION_COMBOBOXREFRESHEDIT

                            runSystemEvents = True

                        Case gBase.ACTION_BTNBROWSE

                            Dim currentValue As String = _cFlds.GetFieldValue(fieldName)
                            Dim fName As String = ShowOpenDialog("Choose File", "*.*", currentValue)

                            ' An empty result from the dialog leaves the field's current value
                            ' unchanged.
                            If fName.Length > 0 Then _cFlds.SetFieldValue(fName, fieldName)

                        Case gBase.ACTION_BTNCUSTOM

                            ' An empty field name goes to the system handler, the storage field
                            ' opens the storage-folder action named by the caption, and any other
                            ' field treats its text as a "; "-separated list managed by Add, Edit
                            ' and Delete.
                            Select Case fieldName
                                Case ""
                                    runSystemEvents = True
                                Case _storageField
                                    Dim currentKeyID2 As String = _cFlds.GetFieldValue(_keyFld)
                                    StorageFolderInitiate(_cFlds, currentKeyID2, buttonText)
                                Case Else

                                    If buttonText = "Add" Or buttonText = "Edit" Or buttonText = "Delete" Then

                                        Dim val As String = _cFlds.GetFieldValue(fieldName)
                                        Dim vl() As String = Nothing
                                        ' An empty field still yields a one-element array holding
                                        ' "", so vl always has at least one element below.
                                        ReDim vl(0) : vl(0) = ""

                                        If val.Length > 0 Then
                                            ' "A; B" becomes "A|B" and then {"A", "B"}.
                                            val = val.Replace("; ", "|")
                                            vl = val.Split("|")
                                        End If

                                        Dim itmName As String = fieldName.Replace("_", " ")
                                        Dim fldNames() As String = _fldNames.Split("|")
                                        Dim fldLabels() As String = _fldLabels.Split("|")

                                        ' Uses the field's label in the prompts when the name is
                                        ' found, otherwise the name with underscores replaced by
                                        ' spaces.
                                        For i = 0 To fldNames.GetUpperBound(0)
                                            If fldNames(i) = fieldName Then itmName = fldLabels(i) : Exit For
                                        Next
                                        fldNames = Nothing : fldLabels = Nothing

                                        Select Case buttonText
                                            Case "Add"

                                                ' InputBox returns an empty string on cancel, which
                                                ' is ignored below.
                                                Dim newValue As String = InputBox("Add " & itmName, "Add Value")

                                                If newValue.Length > 0 Then
                                                    ' A value that is already in the list is not added
                                                    ' again.
                                                    If vl.Contains(newValue) = False Then
                                                        val = String.Join("|", vl)
                                                        ' With an empty field vl is {""}, the join gives "",
                                                        ' and the new value stands alone; with {"A", "B"}
                                                        ' and "C" the result is "A; B; C".
                                                        If val.Length > 0 Then val = val & "|" & newValue Else val = newValue
                                                        val = val.Replace("|", "; ")
                                                        _cFlds.SetFieldValue(val, fieldName)
                                                    End If
                                                End If

                                            ' Only the first item is offered for editing; "A; B"
                                            ' edited from A to Z becomes "Z; B".
                                            Case "Edit"

                                                If vl IsNot Nothing Then
                                                    If vl.Length >= 1 Then
                                                        Dim itm As String = vl(0)
                                                        Dim ans As String = InputBox("Edit " & itmName, "Edit Value", itm)
                                                        If ans.Length > 0 Then
                                                            If ans <> itm Then
                                                                vl(0) = ans
                                                                val = String.Join("|", vl)
                                                                val = val.Replace("|", "; ")
                                                                _cFlds.SetFieldValue(val, fieldName)
                                                            End If
                                                        End If
                                                    End If
                                                End If

                                            ' Removes the first item: "A|B|C" becomes "|B|C", the
                                            ' leading pipe is trimmed to "B|C", and the field is
                                            ' set to "B; C". A single item leaves the field empty.
                                            Case "Delete"
                                                If vl IsNot Nothing Then
                                                    If vl.Length >= 1 Then
                                                        vl(0) = ""
                                                        val = String.Join("|", vl)
                                                        val = val.Replace("||", "|").TrimStart("|"c)
                                                        val = val.Replace("|", "; ")
                                                        _cFlds.SetFieldValue(val, fieldName)
                                                    End If
                                                End If
                                        End Select

                                        vl = Nothing

                                    Else
                                        runSystemEvents = True
                                    End If
                            End Select

                        Case gBase.ACTION_BTNCOLOR

                            gBase.ShowColorDialog(_cFlds, fieldName, fieldValue)

                        Case gBase.ACTION_LISTBOXDBLCLICK

                            Select Case fieldName
                                ' Double-clicking the storage field's list opens the selected file
                                ' through the storage-folder routine.
                                Case _storageField
                                    Dim currentKeyID3 As String = _cFlds.GetFieldValue(_keyFld)
                                    StorageFolderInitiate(_cFlds, currentKeyID3, "OpenFile")
                                Case Else
                                    runSystemEvents = True
                            End Select

                        Case Else
                            runSystemEvents = True
                    End Select
            End Select

            If runSystemEvents Then
                ' Tables outside the system-design set get no fallback handling, and success stays
                ' False.
                If TABLES_SYSTEM_DESIGNS.Contains(_tableName) = True Then
                    ' Reloads the design into this object before delegating, so the handler sees
                    ' the current lists.
                    gSystemDesigns.InitializeDesign(Me, _tableName, False)
                    success = gSystemDesigns.RunToolsOptions(Me, _cFlds, _tableName, fieldName, buttonText, fieldValue, ctrlAction, currentKeyID)
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex)
            success = False
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Validates the row against this object's own field lists; any exception yields False.
    ''' </summary>
    Friend Overrides Function ValidateDataRow(ByRef dRow As DataRow, isNewRecord As Boolean, promptUser As Boolean) As Boolean
        Dim isValid As Boolean = False

        Try
            isValid = ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels, _fldFormats, _fldLengths, _fldRequired, _fldCalcs, _fldControls, isNewRecord, promptUser)
        Catch ex As Exception
            WriteToLog(ex)
            isValid = False
        End Try

        Return isValid
    End Function

    ''' <summary>
    ''' Returns the active values of the table named by the field minus its "_ID" suffix, for
    ''' example "Vendor_ID" reads the "Vendor" table. Because the name is passed ByRef, blanking it
    ''' tells FillLists to skip the field when the suffix is missing or no such table exists.
    ''' </summary>
    Private Function FillListByIDField(ByRef fieldName As String) As ArrayList
        Dim rowList As New ArrayList
        ' Wrapping the table list in pipes lets the check below match whole table names only, so
        ' "Type" does not match "Type_Code".
        Dim appTables As String = "|" & gBase.AppAllTables(True) & "|"
        Try

            If fieldName.EndsWith("_ID") Then

                Dim tbl As String = fieldName.Substring(0, fieldName.Length - 3)
                If appTables.Contains("|" & tbl & "|") Then
                    rowList = gBase.ReadFieldList(tbl, fieldName, FILTER_ACTIVE, "", False, False)
                Else
                    fieldName = ""
                End If

            Else
                fieldName = ""
            End If

        Catch ex As Exception
            WriteToLog(ex, False)
        End Try

        Return rowList
    End Function


#Region " Custom Code - Changes with Each App "

    ''' <summary>
    ''' Copies the state and local sales-tax rates shown on the current record to every non-deleted
    ''' Contacts row whose State_Name matches the state's name or abbreviation. It does nothing when
    ''' Contacts is not among the custom tables or the state name is empty.
    ''' </summary>
    Private Sub UpdateTaxRatesByState(Optional promptUser As Boolean = False)
        Dim stateName As String = _cFlds.GetFieldValue("Entity_Name")
        Dim stateAbr As String = _cFlds.GetFieldValue("Entity_Abbreviation")
        Dim stateTaxRate1 As String = _cFlds.GetFieldValue("Sales_Tax_Rate_1")
        Dim stateTaxRate2 As String = _cFlds.GetFieldValue("Sales_Tax_Rate_2")
        Dim proceed As Boolean = True

        Try
            If TABLES_CUSTOM.Contains("Contacts") = False Then Exit Sub
            If stateName.Length > 0 Then

                Dim msg As String = " the State = '" & stateName & "'"
                If stateAbr.Length > 0 Then msg = msg & " OR the State = '" & stateAbr & "'"

                ' Answering No cancels the update; without a prompt the update always proceeds.
                If promptUser = True Then If MessageBox.Show("Do you want to update all Contact records where" & msg & " with the State and Local Rates of " & stateTaxRate1 & " and " & stateTaxRate2 & "?", "Update Contacts?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then proceed = False

                If proceed = True Then
                    Dim rate1 As Double = 0.0
                    Dim rate2 As Double = 0.0

                    ' A percent value is scaled, so "6.5%" becomes 0.065; a plain "0.065" is used
                    ' as given, and a non-numeric value without "%" leaves the rate at 0.
                    If stateTaxRate1.Contains("%") = True Then
                        stateTaxRate1 = stateTaxRate1.Replace("%", "")
                        rate1 = CDbl(stateTaxRate1) / 100
                    Else
                        If IsNumeric(stateTaxRate1) Then rate1 = CDbl(stateTaxRate1)
                    End If

                    If stateTaxRate2.Contains("%") = True Then
                        stateTaxRate2 = stateTaxRate2.Replace("%", "")
                        rate2 = CDbl(stateTaxRate2) / 100
                    Else
                        If IsNumeric(stateTaxRate2) Then rate2 = CDbl(stateTaxRate2)
                    End If

                    Dim sFld As String = SystemFieldUpdateQry()
                    ' Rates are written with the invariant culture so the decimal separator is
                    ' always a period in the SQL, and single quotes in the state name are doubled
                    ' for the string literal.
                    Dim stmt As String = "UPDATE Contacts SET " & sFld & ", Sales_Tax_Rate_1 = " & rate1.ToString(System.Globalization.CultureInfo.InvariantCulture) & ", Sales_Tax_Rate_2 = " & rate2.ToString(System.Globalization.CultureInfo.InvariantCulture) & " WHERE (State_Name = '" & stateName.Replace("'", "''") & "' "
                    If stateAbr.Length > 0 Then stmt = stmt & " OR State_Name = '" & stateAbr.Replace("'", "''") & "'"
                    ' The parentheses keep the name or abbreviation match grouped, so the
                    ' IsDeleted condition applies to both.
                    stmt = stmt & ") AND IsDeleted = 'No'"

                    ' The returned count of affected rows drives the result message below.
                    Dim cnt As Integer = ExecuteUpdateQuery(_connString, stmt)

                    If (promptUser) Then
                        If cnt > 0 Then
                            msg = FormatNumber(cnt, 0) & " Contact records have been updated."
                        Else
                            msg = "No Contact records have been updated."
                        End If

                        MessageBox.Show(msg, "Results", MessageBoxButtons.OK, MessageBoxIcon.Information)

                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, promptUser)
        End Try

    End Sub


#End Region


End Class
