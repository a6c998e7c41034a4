Friend Class objAppSettings
    Inherits objTbl

    Dim _tableNameEx As String = "System_Lookups"
    Dim _fldNamesEx As String = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Reference_No|Copy_Name|Table_Name|Field_Name|Setting_Name|List_Options|List_Values|List_Query|Text_Value|Custom_Query|Nav_Calc|System_Lookups_ID"
    Dim _fldLabelsEx As String = "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|Reference No. / Copy Tag||Table Name / Field Name||Name or Type of Setting|Common Fill-List Options|Custom List Values|Read List Values by Query|Text Value, Help Text or Replace Label|Custom Query|Nav Text|Record ID"
    Dim _fldTypesEx As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|BIGINT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|TEXT|TEXT|TEXT|TEXT|VARCHAR|VARCHAR"
    Dim _fldLengthsEx As String = "100|4|4|4|50|0|0|255|50|50|255|50|0|0|0|0|255|255"
    Dim _fldFormatsEx As String = "sys|sys|sys|sys|sys|sys|nt|||||||||||"
    Dim _fldRequiredEx As String = "||||||||x|x|x|||||||"
    Dim _fldVisibleEx As String = "|x|x||||x|x|x|x|x|x|x|x|x|x||"
    Dim _fldCalcsEx As String = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|||||||||||[Setting_Name]:   [Table_Name] - [Field_Name]|@IF([Copy_Name] <> '' ! [Nav_Calc] ([Reference_No] - [Copy_Name]) ! [Nav_Calc] ([Reference_No]))"
    Dim _fldControlsEx As String = "txt|chktxt|chktxt|txt|txt|txt|txt|txt|cbo|cbo|cbo-add-hlp|cbo|lst-ns|txt-script-3|txt-mm|txt-script-3|txt|txt"
    Dim _fldButtonsEx As String = "||||||||||||Edit|Edit||Edit||"
    Dim _fldWidthsEx As String = "1|1|1|1|1|0.5|1|1|1|1|1|1|1|1|1|1|1|1"
    Dim _fldGroupsEx As String = "|1+|||||1+||1+|||||||||"
    Dim _fldSectionsEx As String = "||||||||All Settings Require the Table and Field Name-@byg|||If Setting Type is 'Fill List', choose an option below-@byg|||All Other (Non-Fill List) Options-@byg|||"

    Dim _column2FieldEx As String = ""
    Dim _restartColumn1FieldEx As String = ""

    Dim _defaultColumnWidthEx As Integer = 380
    Dim _defaultColumnWidthEx2 As Integer = 290

    Dim _navigatorFldEx As String = "System_Lookups_ID"
    Dim _dupCheckFldEx As String = "System_Lookups_ID"

    Dim _copyFieldEx As String = "Copy_Name"
    Dim _colorFldEx As String = "IsActive"
    Dim _colorFieldsEx As String = "IsActive|Table_Name"

    Dim _autoNumFieldEx As String = "Reference_No"

    Dim _autoNumStartEx As Integer = 100000
    Dim _autoNumIncrementOnCopyEx As Boolean = True
    Dim _crossLinkFldEx As String = ""

    Dim _newButtonOptionsEX As String = ""

    Dim _defSortEx As String = "Table_Name ASC, Field_Name ASC"
    Dim _formTitleEx As String = "Custom Application Settings"
    Dim _filterFieldsEx As String = "IsActive|Table_Name"

    Dim _allowEnterToTabDownEx As Boolean = False

    Dim _parentTableEx As String = ""
    Dim _parentKeyFldEx As String = ""
    Dim _parentNavFldEx As String = ""
    Dim _childTablesEx As String = ""

    Dim _optionBtnsEx As String = ""
    Dim _optionSheetBtnsEx As String = _optionBtnsEx
    Dim _newItemOptionsEx As String = ""

    Friend Overrides Sub InitializeDesign()
        Try
            _allowEditWithoutParentKey = False
            _autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx

            _tableName = _tableNameEx

            _fldNames = _fldNamesEx
            _fldLabels = _fldLabelsEx
            _fldTypes = _fldTypesEx
            _fldLengths = _fldLengthsEx
            _fldFormats = _fldFormatsEx

            _fldRequired = _fldRequiredEx
            _fldVisible = _fldVisibleEx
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

            If (_newTbl Is Nothing) Then
                _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Friend Overrides Function ActiveConnection() As String
        Return mData.CurrentConnectionString
    End Function
    Friend Overrides Sub CloseTableObject()
        On Error Resume Next
    End Sub
    Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)
        Dim cbList As New ArrayList
        Dim lbList As New ArrayList

        Dim fldNames() As String = _fldNames.Split("|")
        Dim fldControls() As String = _fldControls.Split("|")

        Try
            Dim sCrit As String = mData.FILTER_ACTIVE
            Dim sName As String = ""
            Dim bIncludeBlank As Boolean = True
            Dim bIncludeAll As Boolean = True
            For i As Integer = 0 To fldControls.GetUpperBound(0)
                sName = fldNames(i)

                bIncludeBlank = True : bIncludeAll = True

                If fldControls(i) = "cbo-refresh" Or fldControls(i) = "cbo-refresh-" Then
                    RunToolsOption(sName, "", "", gBase.ACTION_COMBOBOXREFRESH, "")
                ElseIf fldControls(i) = "txt" Or fldControls(i).StartsWith("txt") Then
                    TypeAheadFillList(sName)
                Else
                    Select Case sName
                        Case "Setting_Name" 'fill/calc setting name or text types
                            Dim customSettings() As String = gBase.SysLookupCustomTypes.Split("|")
                            For Each setting In customSettings
                                cbList.Add(setting)
                            Next
                            customSettings = Nothing

                            customSettings = gApp.CustomSettingNames.Split("|")
                            For Each setting In customSettings
                                cbList.Add(setting)
                            Next
                            customSettings = Nothing

                        Case "Table_Name" 'fill table names
                            cbList.Add("<Custom Setting>")

                            Dim appTables As String = gBase.AppAllTables(True)
                            Dim tblNames() As String = appTables.Split("|")
                            For Each tableName In tblNames
                                If Not cbList.Contains(tableName) Then
                                    cbList.Add(tableName)
                                End If
                            Next
                            tblNames = Nothing

                        Case "List_Options"
                            Dim sOptions() As String = gBase.SysFillListOptions.Split("|")
                            bIncludeBlank = False
                            For Each [option] In sOptions
                                cbList.Add([option])
                            Next
                            sOptions = Nothing

                        Case Else
                            sName = ""
                    End Select
                End If

                If sName.Length > 0 Then
                    lbList.Add(sName)

                    If cbList IsNot Nothing Then
                        If cbList.Count > 0 Then
                            cFlds.FillComboListBox(cbList, sName, bIncludeBlank, bIncludeAll, False)
                            cbList.Clear()
                        End If
                    End If
                End If
            Next

            FillListBoxes(cFlds, lbList)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            If cbList IsNot Nothing Then
                cbList.Clear() : cbList = Nothing
            End If
            If lbList IsNot Nothing Then
                lbList.Clear() : lbList = Nothing
            End If

            fldNames = Nothing
            fldControls = Nothing
        End Try
    End Sub
    Friend Overrides Function RunToolsOption(fieldName As String, buttonText As String, fieldValue As String,
         ctrlAction As Integer, currentKeyID As String) As Boolean

        Dim bResult As Boolean = False
        Dim sCrit As String = mData.FILTER_ACTIVE

        Try
            Select Case buttonText
                Case "help"
                    Dim sHelpMsg As String = ""
                    Dim sTitle As String = "About Custom Settings"

                    Select Case fieldName
                        Case "Setting_Name"
                            sHelpMsg = "If Setting Name is 'Fill List', enter one of the following:"
                            sHelpMsg &= vbCrLf & "   -- Common Fill-List Options"
                            sHelpMsg &= vbCrLf & "   -- Custom List Values"
                            sHelpMsg &= vbCrLf & "   -- List Values by Query"
                            sHelpMsg &= vbCrLf
                            sHelpMsg &= vbCrLf & "If Setting Name is 'Text Value, Help Text or 'Replace Label', enter the text in the 'Text Value' field"
                            sHelpMsg &= vbCrLf
                            sHelpMsg &= vbCrLf & "If Setting Name is 'Custom Query', click the 'Edit' button on the 'Custom Query' field to create it"
                            sTitle = "Using Custom Settings"
                    End Select

                    If sHelpMsg.Length > 0 Then
                        sHelpMsg = gText.CleanupKeyWords(sHelpMsg)
                        MessageBox.Show(sHelpMsg, sTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Case Else 'not a button option...check action and/or field name

                    Select Case ctrlAction
                        Case ctlActionType.ctlAdd 'init new record

                        Case ctlActionType.ctlCalc
                            Dim listName As String = ""
                            Dim listType As String = ""
                            Dim crtlKey As String = ""

                            Select Case fieldName
                                Case "Table_Name" 'fill table fields
                                    Dim flds As New ArrayList
                                    Dim tableName As String = _cFlds.GetFieldValue(fieldName)

                                    If tableName.Length > 0 Then
                                        flds.Add("<No Field>")
                                        If tableName <> "<Custom Setting>" Then
                                            flds = gBase.ReadFieldList(tableName, "", "", "", True, False)
                                        End If

                                        If flds IsNot Nothing Then
                                            _cFlds.FillComboListBox(flds, "Field_Name", True, True, False)
                                            flds = Nothing
                                        End If

                                        If tableName = "<Custom Setting>" Then
                                            _cFlds.SetFieldValue("<No Field>", "Field_Name", "")
                                        End If
                                    End If
                                Case "List_Options" 'copy selected option to list values
                                    Dim sListValues As String = _cFlds.GetFieldValue(fieldName)
                                    If sListValues.Length > 0 Then
                                        _cFlds.SetFieldValue(sListValues, "List_Values", "")
                                    End If
                                Case Else

                            End Select
                        Case ctlActionType.ctlFill 'fill dependent table fields
                            Dim flds As New ArrayList
                            Select Case fieldName
                                Case _parentNavFld
                                    flds = gBase.ReadFieldList(_parentTable, fieldName, sCrit, "", False, False)
                                Case Else
                                    Exit Try
                            End Select

                            _cFlds.FillComboListBox(flds, fieldName, True, True, False)
                            flds.Clear()
                        Case ctlActionType.ctlAddHelp
                            Dim sName As String = ""
                            Dim sSelect As String = ""

                            Dim bAddHelp As Boolean = (fieldValue.Length = 0)
                            Dim adoEdit As String = ""

                            Select Case fieldName
                                Case Else
                                    Exit Select
                            End Select
                        Case ctlActionType.ctlCheck 'notification click
                            Select Case fieldName
                                Case Else
                                    Exit Select
                            End Select
                        Case ctlActionType.ctlButton 'button click
                            'field specific button click
                            Select Case fieldName
                                Case "Custom_Query", "List_Query"
                                    Dim sQuery As String = _cFlds.GetFieldValue(fieldName)
                                    sQuery = mData.ShowScriptManager(sQuery, mData.CurrentConnectionString, "")

                                    If sQuery.Length > 0 Then
                                        _cFlds.SetFieldValue(sQuery, fieldName, "")
                                        If fieldName = "List_Query" Then 'clear list values too
                                            _cFlds.SetFieldValue("", "List_Values", "")
                                        End If
                                    End If
                                Case "List_Values" 'edit list values
                                    If buttonText.ToLower = "edit" Then 'editing list box

                                        Dim selIndex As Integer = 0
                                        Dim listVals As ArrayList = _cFlds.GetListBoxValues(selIndex, fieldName)
                                        Dim dlgList As New dlgAppSettings

                                        Dim tableName As String = _cFlds.GetFieldValue("Table_Name")
                                        Dim fieldsName As String = _cFlds.GetFieldValue("Field_Name")

                                        If dlgList.ShowAppSettingsList(listVals, tableName, fieldsName) Then
                                            FillListUpdated(listVals, fieldName)

                                            _cFlds.FillComboListBox(listVals, fieldName, False, False, False)
                                        End If

                                        listVals = Nothing : dlgList = Nothing
                                    End If
                                Case Else

                            End Select
                        Case ctlActionType.ctlColorPicker 'show color dialog
                            gBase.ShowColorDialog(_cFlds, fieldName, fieldValue)
                        Case ctlActionType.ctlEditMenu 'show edit menu
                            'no table specific field menu options
                        Case ctlActionType.ctlPreMenu 'do anything before edit menu...
                            'no table specific field menu options
                        Case ctlActionType.ctlPostMenu 'do anything after edit menu returns
                            'no table specific field menu options
                        Case Else ' check field for action
                            Select Case fieldName
                                Case ""
                                Case Else
                            End Select
                    End Select
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            bResult = False
        End Try

        Return bResult
    End Function
    Friend Overrides Function ValidateDataRow(ByRef dRow As DataRow, isNewRecord As Boolean, promptUser As Boolean) As Boolean
        Dim bValid As Boolean = False

        Try
            bValid = gBase.ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels,
                _fldFormats, _fldLengths, _fldRequired, _fldCalcs, _fldControls, isNewRecord, promptUser)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            bValid = False
        End Try

        Return bValid
    End Function
End Class
