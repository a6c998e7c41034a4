Imports System.IO
Friend Class objLedger
    Inherits objTbl

#Region "Class Level Declarations"
    ''' <summary>
    ''' The running-balance SQL in _fldCalcsEx names System_Ledger directly, so a new table name
    ''' must be changed there too.
    ''' </summary>
    Private _tableNameEx As String = "System_Ledger"
    Private _fldNamesEx As String = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Account_Name|Transaction_Date|Reference_No|Transaction_Name|Transaction_Category|Transaction_Description|Amount_In|Amount_Out|Amount_Balance|Transaction_Date_No|Account_Balance|Transaction_Year|Transaction_Year_Month|System_Ledger_ID"
    ''' <summary>
    ''' Reference_No has no label of its own; the Transaction_Date label names both.
    ''' </summary>
    Private _fldLabelsEx As String = "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|Account Name or No.|Date / Ref No.||Transaction Name|Category|Additional Info|Amount IN|Amount OUT|Balance (IN - OUT)|Transaction_Date_No|Running Balance|Transaction Year|Transaction Year & Month|Record ID"
    Private _fldTypesEx As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|DATETIME|VARCHAR|VARCHAR|VARCHAR|TEXT|NUMERIC|NUMERIC|NUMERIC|BIGINT|NUMERIC|INT|VARCHAR|VARCHAR"
    Private _fldLengthsEx As String = "100|4|4|4|50|0|30|0|30|100|50|0|0|0|0|0|0|0|30|255"
    Private _fldFormatsEx As String = "sys|sys|sys|sys|sys|sys||d|||||n2|n2|n2|n0|n2|n0||"
    ''' <summary>
    ''' Account_Name, Transaction_Name and Transaction_Category are required. ValidateDataRow passes
    ''' _fldRequired to ValidateInput.
    ''' </summary>
    Private _fldRequiredEx As String = "||||||x|||x|x|||||||||"
    Private _fldVisibleEx As String = "|x|x||||x|x|x|x|x|x|x|x|x||x|||"
    ''' <summary>
    ''' Entries follow the order of _fldNamesEx. Amount_Balance is In minus Out, so 250.00 in and
    ''' 75.50 out give 174.50. The running balance sums Amount_Balance over active, undeleted rows
    ''' of the same account up to this date and reference. For example, balances of 100.00 and then
    ''' -40.00 give 60.00 on the second row. It counts only rows whose IsActive and IsDeleted hold
    ''' exactly 'Yes' and 'No', the defaults set at the start of this list.
    ''' </summary>
    Private _fldCalcsEx As String = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|||||||||@NUMBER([Amount_In] - [Amount_Out])|@VERSION([Transaction_Date])|@SELECT SUM(Amount_Balance) FROM System_Ledger WHERE IsActive = 'Yes' AND IsDeleted = 'No' AND Account_Name = '[Account_Name]' AND (Transaction_Date_No < [Transaction_Date_No] OR (Transaction_Date_No = [Transaction_Date_No] AND Reference_No <= [Reference_No]))|@YEAR([Transaction_Date])|@YEAR-MONTH([Transaction_Date])|@TEXT([Account_Name]:  [Transaction_Date] - ([Reference_No]) - [Transaction_Name])"
    Private _fldControlsEx As String = "txt|chktxt|chktxt|txt|txt|txt|cbo-add|txt|txt|txt|cbo-add|txt-mmm|txt|txt|txt-ro|txt|txt-ro|ttx|txt|txt"
    Private _fldButtonsEx As String = "|||||||||||||||||||"
    Private _fldWidthsEx As String = "1|1|1|1|1|1|1|1|1|1|1|1|0.5|0.5|0.5|1|0.5|1|1|1"
    Private _fldGroupsEx As String = "|1+||||||1+||||||||||||"
    Private _fldSectionsEx As String = "|||||||||||||||||||"
    Private _column2FieldEx As String = ""
    Private _restartColumn1FieldEx As String = ""
    Private _defaultColumnWidthEx As Integer = 340
    Private _defaultColumnWidthEx2 As Integer = 300
    Private _navigatorFldEx As String = "System_Ledger_ID"
    Private _dupCheckFldEx As String = "System_Ledger_ID"
    Private _copyFieldEx As String = "Transaction_Name"
    Private _colorFldEx As String = "Transaction_Category"
    Private _colorFieldsEx As String = "IsActive|Account_Name|Transaction_Category"
    ''' <summary>
    ''' Reference_No is VARCHAR, so the &lt;= in the running-balance SQL compares text. Numbers
    ''' starting at 100000 keep six digits, and six-digit strings compare in numeric order.
    ''' </summary>
    Private _autoNumFieldEx As String = "Reference_No"
    Private _autoNumStartEx As Integer = 100000
    Private _autoNumIncrementOnCopyEx As Boolean = True
    Private _crossLinkFldEx As String = ""
    ''' <summary>
    ''' This sort follows the same account, date and reference order the running balance is summed
    ''' in, so balances accumulate down the grid.
    ''' </summary>
    Private _defSortEx As String = "Account_Name ASC, Transaction_Date ASC, Reference_No ASC"
    Private _formTitleEx As String = "Simple Ledger"
    Private _filterFieldsEx As String = "IsActive|Account_Name|Transaction_Category|Transaction_Year|Transaction_Year_Month"
    Private _typeAheadFieldsEx As String = ""
    Private _condFmtValueFieldEX As String = ""
    Friend _usingCustomOptions As Boolean = False
    Private _storageFolderSettingEx As String = ""
    Private _storageFieldEx As String = ""
    Private _allowEnterToTabDownEx As Boolean = False
    Private _enableSectionAddButtonEX As Boolean = True
    Private _parentTableEx As String = ""
    Private _parentKeyFldEx As String = ""
    Private _parentNavFldEx As String = ""
    Private _childTablesEx As String = ""
    Private _optionBtnsEx As String = ""
    ''' <summary>
    ''' VB runs field initializers in declaration order, so this line must stay below _optionBtnsEx
    ''' to copy its value rather than Nothing.
    ''' </summary>
    Private _optionSheetBtnsEx As String = _optionBtnsEx
    Private _newItemOptionsEx As String = ""

#End Region

    Friend Overrides Sub InitializeDesign()
        Try
            _allowEditWithoutParentKey = False
            _autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx
            _enableSectionAddButton = _enableSectionAddButtonEX
            ' The unmodified labels and visibility stay in the Def fields. _fldLabels and
            ' _fldVisible below take flds1 and flds2 after custom options have been read.
            _fldLabelsDef = _fldLabelsEx
            _fldVisibleDef = _fldVisibleEx

            _fldRequiredXNH = _fldRequiredEx
            Dim flds1 As String = _fldLabelsEx
            Dim flds2 As String = _fldVisibleEx

            If _usingCustomOptions = True Then
                _fldRequired = _fldRequiredEx.Replace("nh", "")  ' require user to fill in value and restrict none values
                gBase.ReadCustomOptions(flds1, flds2, _fldNamesEx, _tableNameEx, "")
            Else
                _fldRequired = _fldRequiredEx      ' do not change 
            End If
            _fldLabels = flds1
            _fldVisible = flds2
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
            _allowEnterToTabDown = _allowEnterToTabDownEx ' for spreadsheet entry
            _enableSectionAddButton = _enableSectionAddButtonEX
            _storageFolderSetting = _storageFolderSettingEx
            _storageField = _storageFieldEx
            _typeAheadFields = _typeAheadFieldsEx
            _condFmtValueField = _condFmtValueFieldEX
            _restartColumn1Field = _restartColumn1FieldEx


            ' The empty table is built only once; later calls keep the existing one.
            If _newTbl Is Nothing Then
                _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)
            End If
        Catch ex As Exception
            ' Errors are logged, not rethrown, so settings assigned before the failure stay and
            ' the rest keep their earlier values.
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
        Dim vList As New ArrayList
        Dim nList As New ArrayList
        Dim flds() As String
        flds = _fldNames.Split("|"c)
        Dim btns() As String
        btns = _fldControls.Split("|"c)

        Dim vsbl() As String
        vsbl = _fldVisible.Split("|"c)

        Try
            Dim tFilt As String = mData.FILTER_ACTIVE   ' a filter to put on typeahead fields (change as needed)
            Dim tFld As String = ""
            Dim doClr As Boolean = True
            Dim doFill As Boolean = True
            ' btns, flds and vsbl are read with one shared index, so every pipe list must keep
            ' exactly 20 entries. A shorter list raises IndexOutOfRangeException; the Catch logs
            ' it and the remaining fields are skipped.
            For i = 0 To btns.GetUpperBound(0)
                ' Hidden fields are skipped, so Transaction_Year and Transaction_Year_Month get no
                ' list here, even though they are filter fields.
                If vsbl(i) = "x" Then
                    tFld = flds(i)
                    doClr = True
                    doFill = True

                    If btns(i) = "cbo-refresh" Or btns(i) = "cbo-refresh-" Then
                        RunToolsOption(tFld, "", "", gBase.ACTION_COMBOBOXREFRESH, "")
                    ElseIf btns(i) = "txt" Or btns(i).StartsWith("txt") Then
                        TypeAheadFillList(tFld)   ' must call this method to process typeahead fields 
                    Else
                        tFld = ""
                    End If

                    If tFld.Length > 0 Then
                        nList.Add(tFld)
                        If vList IsNot Nothing Then
                            If vList.Count > 0 Then
                                cFlds.FillComboListBox(vList, tFld, doClr, doFill, False)
                                vList.Clear()
                            End If
                        End If
                    End If
                End If
            Next
            FillListBoxes(cFlds, nList)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Finally clears both lists on every exit, including after a logged error.
            If vList IsNot Nothing Then
                vList.Clear()
                vList = Nothing
            End If
            If nList IsNot Nothing Then
                nList.Clear()
                nList = Nothing
            End If
            flds = Nothing
            btns = Nothing
            vsbl = Nothing
        End Try
    End Sub

    Friend Overrides Function RunToolsOption(ByVal fieldName As String, ByVal buttonText As String, ByVal fieldValue As String, ByVal ctrlAction As Int32, ByVal currentKeyID As String) As Boolean
        Dim result As Boolean = False
        Dim filt As String = mData.FILTER_ACTIVE   ' a filter to put on typeahead fields (change as needed)

        Try
            Dim strAction As String = buttonText   ' have to pass buttonText in some situations to get the ctrlAction

            Select Case ctrlAction
                Case baseTalvelia.ctrlAction.DataFieldChanged

                    ' user changed the value of a data field.

                    Select Case fieldName
                        ' Both amounts feed Amount_Balance, so a change to either recalculates the
                        ' record.
                        Case "Amount_In", "Amount_Out"
                            RecalculateRecord(False)
                        Case "Transaction_Date"

                            Dim sVal As String = _cFlds.GetFieldValue(fieldName)  'this function returns text values for all field types
                            ' A blank or unparseable date, such as one still being typed, does not
                            ' trigger a recalculation.
                            If sVal.Length > 0 Then
                                If IsDate(sVal) Then
                                    RecalculateRecord(False)
                                End If
                            End If

                        Case Else
                            GoTo NoActionTaken
                    End Select
                Case baseTalvelia.ctrlAction.ControlFromParent
                    ' this case deals with the situation in which
                    ' a user selects a value from a foreign key combobox (object link) that is other than
                    ' the foriegn key used to select a PARENT KEY (specified BY the "_parentField" setting
                    ' this is setup by the "_parentKeyFld" setting.
                    ' this Case includes the functionality necessary to select a record from ANOTHER table 
                    ' other than the parent table using an ObjectData combobox

                    ' to use the this Case method the following must be true:
                    ' 1. the parent table must be setup with _crossLinkField having a value.
                    ' Both the current table as well as the parent table must be setup as cross-linked items.
                    ' they MUST HAVE THE SAME "_crossLinkField" value

                    ' _parentTable must have the table who's KeyID value is used as the Parent Key of the current table
                    ' _parentKeyField must have the field in the current table that contains the Foreign Key Reference to the ParentTable
                    ' _parentNavField must have the field in the current table that contains the Foreign Key Reference to the ParentTable

                    ' in the Parent Table 
                    ' _childTables must include the NAME of the current table 
                    ' _crossLinkField must contain the name of the other table that is to be linked from the current table 

                    ' In the Current Table 
                    ' _parentTable must include the NAME of the Parent table
                    ' _parentKeyField must have the field in the current table that contains the Foreign Key Reference to the ParentTable
                    ' _parentNavField must have the field in the current table that contains the Foreign Key Reference to the Paret 

                    ' _crossLinkField must contain the ame of the cross link table- the same as ParentTable\
                    ' _childTables MUST be set to: "#" 
                    Dim tTable As String = ""
                    Dim tKeyField As String = ""
                    Dim tKeyID As String = ""

                    Select Case fieldName


                        ' _parentNavFld is empty for this table, so this case matches only an
                        ' empty field name.
                        Case _parentNavFld
                            tTable = _parentTable
                            tKeyField = _parentKeyFld
                        Case Else
                            GoTo NoActionTaken
                    End Select
                    ' An empty value leaves tKeyID empty, so the key field is cleared.
                    If fieldValue.Length > 0 Then
                        tKeyID = gBase.ReadKeyByNavigatorValue(tTable, fieldName, fieldValue, False)
                    End If
                    _cFlds.SetFieldValue(tKeyID, tKeyField, "")

                    Exit Select

                ' case to customize combo box values for specified fields (otherwise they are filled with default values
                Case baseTalvelia.ctrlAction.FillComboBoxValues
                    ' user the fillComboBoxValues Function of the gobase object to fill the combobox values (or the fillCompoListBox method of the ctrlFlds if running cFlds)
                    Dim vList As New ArrayList

                    '  these can also be overridden by object in the object file in the FillListBoxes(cFlds as ctrlFlds) Subroutine

                    Select Case fieldName


                        Case _parentNavFld
                            vList = gBase.ReadFieldList(_parentTable, fieldName, filt, "", False, False)
                            _cFlds.FillComboListBox(vList, fieldName, True, True, False)
                            vList.Clear()
                            Exit Select
                        Case Else
                            GoTo NoActionTaken

                    End Select

                    Exit Select
                Case baseTalvelia.ctrlAction.CustomizeOptions   ' setting options button to func:, value is "CUSTOMOPTIONS" 
                    Dim optLabels As String = ""
                    Dim optVisible As String = ""
                    Dim noValue As Boolean = fieldValue.Length = 0
                    Dim optRequired As String = ""

                    Select Case fieldName
                        Case Else
                            GoTo NoActionTaken
                    End Select

                Case baseTalvelia.ctrlAction.CustomizeSectionOptions    ' setting options button to func:, value is "CUSTOMOPTIONS" 


                    Exit Select

                Case baseTalvelia.ctrlAction.ShowFilterJustification

                    Select Case fieldName
                    End Select

                    Exit Select


                Case baseTalvelia.ctrlAction.RunCodeRoutineNoCompile

                    ' labels with hidden data (tags begin with 3 character commands) are clicked,

                    ' the function may be programmed to run any code
                    ' it has access to all of the cFlds properties and methods (GetFieldValue, GetFieldType )


                    Exit Select

                Case baseTalvelia.ctrlAction.ShowFilterTemplate

                    ' use the showFilterTemplate Sub reference to Design the Filter offered by this table
                    Exit Select
                Case baseTalvelia.ctrlAction.ColorFieldSelected
                    gBase.ShowColorDialog(_cFlds, fieldName, fieldValue)
                    Exit Select
                Case baseTalvelia.ctrlAction.PreviewAndPrint
                    ' use this Case to preview and print reports

                    Exit Select

                Case baseTalvelia.ctrlAction.PageFlip

                    ' case to perform an action anytime a page is flipped on the form

                Case baseTalvelia.ctrlAction.ValidateRecord
                    ' use this case run any validation routines before record is saved

                    Exit Select

                Case Else   ' For All other tasks
                    Select Case fieldName
                        Case ""

                        Case Else

                    End Select

            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            result = False
        End Try
NoActionTaken:
        Return result
    End Function

    Friend Overrides Function ValidateDataRow(ByRef dRow As DataRow, ByVal isNewRecord As Boolean, ByVal promptUser As Boolean) As Boolean
        Dim result As Boolean = False
        Try
            ' enter code here to validate pending data record before it is saved
            ' set result to true to allow data save to happen
            ' set result to False to prevent data save from happening
            'dRow is an object of the current data record
            ' gBase.ConvertValByType(value as object, dtype as DbType) is used to convert string values 
            ' to true datatype values 
            ' Examples include number, currency, date, boolean and long
            result = gBase.ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels, _fldFormats, _fldLengths, _fldRequired, _fldCalcs, _fldControls, isNewRecord, promptUser)

            If _isValidatingDataEntry = True Then
                'code customized for spreadsheet entry save
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            ' Any exception blocks the save, since result becomes False.
            result = False
        End Try
        Return result
    End Function
End Class
