' Turns rows of a report-definition table into reports. Each row holds a title, the menu table it
' belongs to, a data connection, a query, calculated columns and a stored designer layout.
' InitializeDesign copies the pipe-delimited field declarations into the inherited table settings,
' and FillLists, RunToolsOption, PageModeUpdated and ValidateDataRow drive the edit form for those
' rows. The output paths (preview, print, menu lists, PDF export and batch runs) call
' ReadDesignParameters or WriteOutLayoutFile first, which write the row's layout to a temp file
' and, in the first case, load the data through ReadDataByReportFilter. PrintPreviewReport then
' sends the data and layout to preview, printer or PDF, records the folder of the last export and
' clears the saved query-prompt selections after each run.
Imports System.IO

Class objSysReports
    Inherits objTbl

#Region "Standard Declarations - DO NOT MODIFY"
    ''' <summary>
    ''' InitializeDesign copies this into _tableName, which ShowReportUtilities passes to
    ''' RestoreTableData and ActiveReports passes to SecurityFilterByUserKey.
    ''' </summary>
    Private _tableNameEx As String = "System_Reports"

    ''' <summary>
    ''' Master list of field names. Every other pipe-delimited string in this region is read by
    ''' position against it, so entry i of _fldTypesEx, _fldControlsEx and the rest describes field
    ''' i. For example the 25th entry here is Report_Template, and the 25th entry of _fldTypesEx is
    ''' IMAGE. Adding or removing a field means editing the same position in every list, because
    ''' InitializeDesign, FillLists and ValidateDataRow index the split arrays by position.
    ''' </summary>
    Private _fldNamesEx As String = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Item_No|Report_Category|Report_Title|Report_Description|Default_Font|Default_Color|Menu_Table|Is_SingleReport|Is_Reporter_Report|Security_List|Use_Current_Connection|Data_Source_Type|Custom_Action|Data_Source_Name|Data_Source_Connection|Data_Query|Data_Query_Calc|Custom_Info|Report_Template|Data_Key_Field|Display_Value|System_Reports_ID"
    ''' <summary>
    ''' Form labels by position. The two empty entries fall on Report_Category and Custom_Action,
    ''' right after "Ref No. / Category" on Item_No and "Data Source Type / Action" on
    ''' Data_Source_Type.
    ''' </summary>
    Private _fldLabelsEx As String = "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|Ref No. / Category||Report Title|Description|Font Name|Contrast Text Color|Show Report on This Page|Print SINGLE Record Only|Include on Main Menu Reports List|Report Readers|Use Current Connection|Data Source Type / Action||Connection Name|Connection String|Data Query|Calculated Columns|Custom Info|Report Template|Key Field|Display Value|System Reports ID"
    ''' <summary>
    ''' Storage types by position. Report_Template is IMAGE because OpenDesigner, WriteOutLayoutFile
    ''' and the design utilities read and write it as a byte array.
    ''' </summary>
    Private _fldTypesEx As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|VARCHAR|VARCHAR|TEXT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|TEXT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|TEXT|TEXT|TEXT|TEXT|IMAGE|VARCHAR|VARCHAR|VARCHAR"
    ''' <summary>
    ''' Lengths by position. 0 appears exactly on the NUMERIC, TEXT and IMAGE columns, while the
    ''' connection name, display value and ID columns allow 255.
    ''' </summary>
    Private _fldLengthsEx As String = "100|4|4|4|50|0|4|50|100|0|30|30|30|4|4|0|4|50|30|255|0|0|0|0|0|30|255|255"
    Private _fldFormatsEx As String = "sys|sys|sys|sys|sys|sys|||||||||||||||||||attach|||"
    ''' <summary>
    ''' Required flags by position ("x" means required), covering among others Item_No, Report_Title
    ''' and Menu_Table. ValidateDataRow works on a copy of this list and adds Data_Source_Name and
    ''' Data_Source_Type when a row does not use the current connection.
    ''' </summary>
    Private _fldRequiredEx As String = "||||||x|x|x||x|x|x|||||||||x||||||"
    ''' <summary>
    ''' Visibility flags by position. InitializeDesign may blank the Is_Reporter_Report entry before
    ''' the list is copied into _fldVisible.
    ''' </summary>
    Private _fldVisibleEx As String = "|x|x||||x|x|x|x|x|x|x|x|x|x|x|x|x|x||x||||||"
    ''' <summary>
    ''' Calculation rules by position, such as default values for the Yes/No flags and the editor
    ''' stamp. Display_Value is built from Report_Title and Item_No, and ChooseReportTemplate lists
    ''' sample templates by that Display_Value text.
    ''' </summary>
    Private _fldCalcsEx As String = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|||||@DEFAULT(Arial)|@DEFAULT(-16776961)|||@DEFAULT(No)||@DEFAULT(Yes)||@IF([Custom_Info] = '' ! No Custom Action ! @LEFTPAREN([Custom_Info]))||||||||[Report_Title] ([Item_No])|[Menu_Table] - [Report_Title] ([Item_No])"
    ''' <summary>
    ''' Control codes by position. FillLists treats any code starting with "txt" as a type-ahead
    ''' field and handles the remaining codes by field name, so renaming a field here or in
    ''' _fldNamesEx changes which list it gets.
    ''' </summary>
    Private _fldControlsEx As String = "txt|chktxt|chktxt|txt|txt|txt|cbo-add|cbo-add|txt|txt-m|cbo|txt-btn|cbo|chktxt|chktxt|lst-12|chktxt|cbo|txt-ro|txt-btn-ro|txt|txt-script-7|txt|txt|txt|txt|txt|txt"
    ''' <summary>
    ''' Button captions by position: the 16th field, Security_List, gets Add;Delete and the 22nd,
    ''' Data_Query, gets Edit. RunToolsOption handles both under ConfirmOrAddListItem by field name,
    ''' and compares the Add/Delete caption in lower case.
    ''' </summary>
    Private _fldButtonsEx As String = "|||||||||||||||Add;Delete||||||Edit||||||"
    Private _fldWidthsEx As String = "1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1"
    Private _fldGroupsEx As String = "|1+|||||1+|||||||||||1+||||||||||"
    ''' <summary>
    ''' Section headings by position, starting new form sections at Default_Font, Security_List and
    ''' Use_Current_Connection.
    ''' </summary>
    Private _fldSectionsEx As String = "||||||||||Format & Display Options-@byg|||||Report Security Options-@byg|If the data is in THIS database, check the 'Use Current Connection' option; otherwise select the Data Source Type-@byg|||||||||||"

    Private _navigatorFldEx As String = "System_Reports_ID"
    Private _dupCheckFldEx As String = "System_Reports_ID"
    Private _copyFieldEx As String = "Report_Title"
    Private _colorFldEx As String = "Report_Category"
    ''' <summary>
    ''' InitializeDesign removes Is_Reporter_Report from this list and from _filterFieldsEx when the
    ''' application has no main-menu reports.
    ''' </summary>
    Private _colorFieldsEx As String = "IsActive|Report_Category|Menu_Table|Is_Reporter_Report|Is_SingleReport|Custom_Action"
    ''' <summary>
    ''' Item_No is auto-numbered from _autoNumStartEx, and FillLists also offers a generated Item_No
    ''' list.
    ''' </summary>
    Private _autoNumFieldEx As String = "Item_No"
    Private _autoNumStartEx As Integer = 0
    Private _crossLinkFldEx As String = ""
    Private _condFmtValueFieldEX As String = ""
    Private _storageFolderSettingEx As String = ""
    Private _storageFieldEx As String = ""
    ''' <summary>
    ''' Reused as the sort for ActiveReports, ChooseReportTemplate and the report lookups, so menu
    ''' lists come out ordered by target table, then Item_No, then title.
    ''' </summary>
    Private _defSortEx As String = "Menu_Table ASC, Item_No ASC, Report_Title ASC"
    Private _filterFieldsEx As String = "IsActive|Report_Category|Menu_Table|Is_Reporter_Report|Is_SingleReport"
    Private _formTitleEx As String = "System Reports"
    Private _typeAheadFieldsEx As String = ""
    Friend _usingCustomOptions As Boolean = False
    Private _autoNumIncrementOnCopyEx As Boolean = True
    Private _allowEnterToTabDownEx As Boolean = False
    Private _enableSectionAddButtonEX As Boolean = True
    Private _parentTableEx As String = ""
    Private _parentKeyFldEx As String = ""
    Private _parentNavFldEx As String = ""
    Private _childTablesEx As String = ""
    ''' <summary>
    ''' RunToolsOption dispatches on these captions, such as "Open Layout Designer", "Preview
    ''' Report" and "Designer Utilities". The "-" entries sit between groups, and the sheet view
    ''' reuses the same list through _optionSheetBtnsEx.
    ''' </summary>
    Private _optionBtnsEx As String = "Open Layout Designer/|Preview Report//|-|Batch Print Report+|-|Report Designer Options//|Set Key Field/|Designer Utilities+"
    Private _optionSheetBtnsEx As String = _optionBtnsEx
    Private _newItemOptionsEx As String = ""
#End Region

#Region "Customized Declarations - ok to modify"
    Private _column2FieldEx As String = "Security_List"           ' Enter the name of a row to have the item form page redraw with column 2 starting at this field
    Private _restartColumn1FieldEx As String = "Use_Current_Connection"     'Enter the name of a row to start form column 1
    Private _defaultColumnWidthEx As Integer = 320           ' reset the default width of the detail form's column 1 (and 3) to this number - used to prevent the layout from being too wide 
    Private _defaultColumnWidthEx2 As Integer = 220          ' reset the default width of the detail form's column 2 (and 4) to this number -used to prevent the layout from being too wide
    ''' <summary>
    ''' Filled by InitializeDesign when security is off and read by PageModeUpdated to disable the
    ''' Security_List control.
    ''' </summary>
    Private _fldsToHide As New List(Of String)

    ''' <summary>
    ''' Menu_Table values that are not table names. FillLists appends them to the Menu_Table
    ''' choices, and ActiveReports, RunChartReport, RunCalendarReport and RunReports filter on the
    ''' exact text. Any row already saved with the old text would stop matching if it changed.
    ''' </summary>
    Private _useToPrintChartOption As String = "<Print Charts>"         'DO NOT CHANGE THIS SETTING
    Private _useToPrintCalendarOption As String = "<Print Calendars>"   'DO NOT CHANGE THIS SETTING
    ''' <summary>
    ''' Offered in FillLists only when the table list contains "Cash_Register". ActiveReports and
    ''' RunReports include rows with this value whenever the requested table is Cash_Register.
    ''' </summary>
    Private _useToPrintReceipts As String = "<Print Cash Register Receipt>" ' DO NOT CHANGE THIS SETTING
    ''' <summary>
    ''' Written by PrintPreviewReport after each run, as the folder part of the export file name or
    ''' "" when nothing was exported. It is read back through LastExportFolder.
    ''' </summary>
    Private _lastExportFolder As String = ""
    Private _allAppTables As String = gBase.AppAllTables(True)


    Friend ReportPromptText As String = ""
    Friend ReportUserResponse As String = ""

    ''' <summary>
    ''' Captions offered by ShowReportUtilities; each must match one of its Case labels exactly to
    ''' have any effect.
    ''' </summary>
    Private _utilItems As String = "Import Design|Export Design|Clear Design|Clear Script|Read Field Names|Restore Default Reports"

    ''' <summary>
    ''' Preference keys under which email subject and file name templates are stored per table.
    ''' EmailSubjectTemplate, ReportFilenameTemplate and ReportSubjectFilenameTemplates read them,
    ''' and the two Edit methods pass the same keys to the text builder dialog.
    ''' </summary>
    Private _sectionKeyEmailTemplate As String = "EmailSubjectTemplate"
    Private _sectionKeyDocumentTemplate As String = "FileTemplate"
    Private SystemOps As Object

#End Region

#Region "Table Initialization & Startup Routines"
    ''' <summary>
    ''' Prepares the form design before the inherited table code uses it. It first adjusts the local
    ''' declaration strings for the current application settings, then copies every declaration into
    ''' the inherited fields, and finally builds the empty table shape. Exceptions are logged, which
    ''' can leave the inherited fields only partly copied.
    ''' </summary>
    Friend Overrides Sub InitializeDesign()
        Dim alSetIsVisFalse As New List(Of String)
        Dim idx As Integer = 0
        Try
            ' With no main-menu reports, Is_Reporter_Report is dropped from the colour and filter
            ' lists and hidden. Replacing "|Is_Reporter_Report" with "|" turns the colour list
            ' into "IsActive|Report_Category|Menu_Table||Is_SingleReport|Custom_Action", keeping
            ' an empty slot.
            If AppHasMainMenuReports = False Then
                ' The Contains test makes a second call harmless: after the first replacement the
                ' text is gone, so the lists are not edited again and the field is not queued
                ' twice.
                If _colorFieldsEx.Contains("|Is_Reporter_Report") Then
                    _colorFieldsEx = _colorFieldsEx.Replace("|Is_Reporter_Report", "|")
                    _filterFieldsEx = _filterFieldsEx.Replace("|Is_Reporter_Report", "|")
                    alSetIsVisFalse.Add("Is_Reporter_Report")
                End If
            End If

            ' Only queues the field here; PageModeUpdated disables the control, and
            ' ValidateDataRow blanks the stored value while security stays off.
            If SecurityEnabled() = False Then
                _fldsToHide.Add("Security_List")
            End If

            ' Hides the queued fields by blanking their entries in the visibility list. Because
            ' both arrays come from lists aligned by position, index idx in sFlds and sIsVis
            ' refers to the same field, and rejoining keeps the other flags unchanged.
            If alSetIsVisFalse.Count > 0 Then
                Dim sFlds() As String = _fldNamesEx.Split(New Char() {"|"c})
                Dim sIsVis() As String = _fldVisibleEx.Split(New Char() {"|"c})
                For idx = 0 To sFlds.GetUpperBound(0)
                    If alSetIsVisFalse.Contains(sFlds(idx)) Then
                        sIsVis(idx) = ""
                    End If
                Next
                _fldVisibleEx = String.Join("|", sIsVis)
                sFlds = Nothing
                sIsVis = Nothing
            End If

            alSetIsVisFalse = Nothing

            ' standard initialization, populate the module-level variables with the data declared above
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

            'now customize any form-level options using the placeholders from above
            _column2Field = _column2FieldEx
            _defSort = _defSortEx
            _formTitle = _formTitleEx

            _defaultColumnWidth = _defaultColumnWidthEx
            _defaultColumnWidth2 = _defaultColumnWidthEx2
            _filterFields = _filterFieldsEx
            _crossLinkFld = _crossLinkFldEx
            _restartColumn1Field = _restartColumn1FieldEx
            _parentTable = _parentTableEx
            _parentKeyFld = _parentKeyFldEx
            _parentNavFld = _parentNavFldEx
            _childTables = _childTablesEx
            _optionBtns = _optionBtnsEx
            _optionSheetBtns = _optionSheetBtnsEx
            _newItemOptions = _newItemOptionsEx

            ' The empty table is built only once per object, so later calls keep the first shape
            ' even if the field lists above change.
            If _newTbl Is Nothing Then
                _newTbl = CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

#End Region

#Region "New Row Default Values"

#End Region

#Region "Form-Level Design and Events"
    ''' <summary>
    ''' Reports in this table are read through the current connection string; a row's own
    ''' Data_Source_Connection is used only inside ReadDataByReportFilter and BatchPrintReport.
    ''' </summary>
    Friend Overrides Function ActiveConnection() As String
        Return CurrentConnectionString
    End Function

    Friend Overrides Sub CloseTableObject()
        On Error Resume Next

    End Sub

    ''' <summary>
    ''' Walks the control codes and field names together by position and loads each drop-down. A
    ''' "cbo-refresh" code asks RunToolsOption for a filtered list, any "txt..." code gets
    ''' type-ahead data, and the rest are matched by field name. Fields handled here are collected
    ''' in itmNames and handed to FillListBoxes at the end.
    ''' </summary>
    Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)
        Dim itmList As New ArrayList
        Dim itmNames As New ArrayList
        Dim flds() As String = _fldNames.Split(New Char() {"|"c})
        Dim ctrls() As String = _fldControls.Split(New Char() {"|"c})
        Try
            Dim strFltr As String = FILTER_ACTIVE
            Dim fldName As String = ""
            Dim enabled As Boolean = True
            Dim active As Boolean = True
            Dim idx As Integer = 0
            For idx = 0 To ctrls.GetUpperBound(0)
                fldName = flds(idx)
                enabled = True
                active = True
                ' "cbo-refresh" and "cbo-refresh-" do not occur in _fldControlsEx, so this branch
                ' only runs if a control code is changed to one of them.
                If ctrls(idx) = "cbo-refresh" Or ctrls(idx) = "cbo-refresh-" Then
                    RunToolsOption(fldName, "", "", DropDownActionEx.UpdateFilteredList, "")
                ElseIf ctrls(idx) = "txt" Or ctrls(idx).StartsWith("txt") Then
                    TypeAheadFillList(fldName)
                Else
                    ' Codes such as chktxt, cbo, cbo-add and lst-12 reach this Select; only the
                    ' four named fields get a list, and Case Else blanks fldName so nothing is
                    ' recorded for the others.
                    Select Case fldName
                        Case "Data_Source_Type"
                            ' Data_Source_Type and Menu_Table are filled directly here. Their
                            ' names still go into itmNames below, but itmList is empty at that
                            ' point, so they are not filled a second time.
                            Dim list() As String = ImportTypesAll.Split(New Char() {"|"c})
                            cFlds.FillComboListBox(list, fldName, enabled, active, False)
                            list = Nothing
                        Case "Menu_Table"
                            ' Builds the Menu_Table choices as every application table plus the
                            ' chart and calendar markers. For example a table list
                            ' "Orders|Customers" becomes "Orders|Customers|<Print Charts>|<Print
                            ' Calendars>", with the receipts marker added when Cash_Register is
                            ' present.
                            Dim strList As String = gBase.AppAllTables(True)
                            strList &= "|" & _useToPrintChartOption
                            strList &= "|" & _useToPrintCalendarOption
                            If strList.Contains("Cash_Register") Then
                                strList &= "|" & _useToPrintReceipts
                            End If
                            Dim list() As String = strList.Split(New Char() {"|"c})
                            cFlds.FillComboListBox(list, fldName, enabled, active, False)
                            list = Nothing
                        Case "Default_Font"
                            ' Default_Font and Item_No only load itmList here; the shared block
                            ' below fills the control and then clears itmList so the next field
                            ' starts empty.
                            itmList = ReadFontNames()
                        Case "Item_No"
                            itmList = GenerateItemNoList(1, 300)
                        Case Else
                            fldName = ""
                    End Select
                End If

                ' A blank name means Case Else ran, so the field is neither listed nor filled.
                If fldName.Length > 0 Then
                    itmNames.Add(fldName)
                    If itmList IsNot Nothing Then
                        If itmList.Count > 0 Then
                            cFlds.FillComboListBox(itmList, fldName, enabled, active, False)
                            itmList.Clear()
                        End If
                    End If
                End If
            Next

            ' Called once after the loop with the names of the fields already handled above.
            FillListBoxes(cFlds, itmNames)

        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            If itmList IsNot Nothing Then
                itmList.Clear()
                itmList = Nothing
            End If
            If itmNames IsNot Nothing Then
                itmNames.Clear()
                itmNames = Nothing
            End If
            flds = Nothing
            ctrls = Nothing
        End Try
    End Sub    'fills combo lists from existing tables in the database

    ''' <summary>
    ''' Handles option buttons and form control events for the report form. A non-empty buttonText
    ''' is matched against the option captions first; when none matches, ctrlAction selects the
    ''' event and fieldName the field. It returns True whenever no exception is raised, even if no
    ''' case did anything, and returns False after logging any exception.
    ''' </summary>
    Friend Overrides Function RunToolsOption(fieldName As String, buttonText As String, fieldValue As String, ctrlAction As Integer, currentKeyID As String) As Boolean
        Dim success As Boolean = False
        Dim selectionList As ArrayList
        Try
            'Note: Any custom actions to be taken on the form can be done here. These options are called from the same buttons when the detail form is open versus shown in Navigator.
            Select Case buttonText
                ' Shows the stored key field as the default answer. An empty reply, which is what
                ' a cancelled InputBox returns, leaves Data_Key_Field unchanged; any other text is
                ' written without checking that the field exists.
                Case "Set Key Field"
                    Dim fld As String = _cFlds.GetFieldValue("Data_Key_Field")
                    Dim keyFieldName As String = InputBox("Is this correct? If not enter correct field name (KeyID or GuidID).", "Update Key Field", fld)
                    If keyFieldName.Length > 0 Then
                        _cFlds.SetFieldValue(keyFieldName, "Data_Key_Field", "")
                    End If

                ' The row is read from the form, handed to the designer, and pushed back to the
                ' form only if OpenDesigner stored new layout bytes. Nothing here saves the row to
                ' the table.
                Case "Open Layout Designer"
                    Dim row As DataRow = Nothing
                    If ReadRowFromForm(_cFlds, row) Then
                        If OpenDesigner(row) Then
                            ShowRowOnForm(_cFlds, row)
                        End If
                    End If
                    row = Nothing

                Case "Preview Report"
                    PreviewReportFromDesigner()

                ' Uses the current form record's key, so the batch run is for the report being
                ' edited.
                Case "Batch Print Report"
                    Dim reportKeyID As String = _cFlds.GetFieldValue(_keyFld)
                    BatchPrintReport(reportKeyID, True)

                ' ShowReportUtilities returns True only when it changed and saved the row; only
                ' then is the form redrawn from it.
                Case "Designer Utilities"
                    Dim row As DataRow = Nothing
                    If ReadRowFromForm(_cFlds, row) Then
                        If ShowReportUtilities(row, _userFilter) Then
                            ShowRowOnForm(_cFlds, row)
                        End If
                    End If
                    row = Nothing

                Case "Report Designer Options"
                    ShowCustomReportSettings()

                Case Else
                    ' Event codes with an empty Case body do nothing here; in Visual Basic an
                    ' empty Case does not fall through to the next one.
                    Select Case ctrlAction
                        Case ctrlFlds.CtrlActionTypeEX.FillControlList
                        Case ctrlFlds.CtrlActionTypeEX.ConfirmRequiredImageField
                        Case ctrlFlds.CtrlActionTypeEX.GetCustomFilter
                        Case ctrlFlds.CtrlActionTypeEX.GetQueryValue
                        Case ctrlFlds.CtrlActionTypeEX.RunCustomChoice
                        ' Runs when a field's button or list-edit action fires; fieldName selects
                        ' the action.
                        Case ctrlFlds.CtrlActionTypeEX.ConfirmOrAddListItem
                            Select Case fieldName
                                Case "Data_Query"
                                    EditDataQuery(_cFlds, True)

                                Case "Security_List"
                                    Dim idx As Integer = 0
                                    ' The current entries of the Security_List control. idx is
                                    ' passed in with the value 0.
                                    Dim fldList As ArrayList = _cFlds.GetListBoxValues(idx, fieldName)
                                    If buttonText.ToLower = "add" Then
                                        ' Offers every active user name from the security table.
                                        ' The check list is preloaded with the current readers so
                                        ' they show as checked.
                                        Dim list As ArrayList = gBase.ReadFieldList(_tblSysSecurity, "User_Name", FILTER_ACTIVE, "", False, False)
                                        If list.Count > 0 Then
                                            selectionList = ShowCheckListBox(list, fldList, "Choose Who Can Run This Report", False, False, False)
                                            If selectionList IsNot Nothing Then
                                                Dim newReaders As String = ""
                                                ' Joins the chosen names with "; ". For example the
                                                ' choices UserA and UserB give "UserA; UserB; ",
                                                ' then Trim gives "UserA; UserB;", and TrimEnd
                                                ' removes the last semicolon to give "UserA; UserB".
                                                For Each user As String In selectionList
                                                    newReaders &= user & "; "
                                                Next
                                                newReaders = newReaders.Trim
                                                newReaders = newReaders.TrimEnd(New Char() {";"c})
                                                _cFlds.SetFieldValue(newReaders, fieldName, "")
                                            End If
                                            selectionList = Nothing
                                        Else
                                            MessageBox.Show("There are no Users entered or active in Security.", "No Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        End If
                                        list = Nothing
                                    ElseIf buttonText.ToLower = "delete" Then
                                        ' On an empty list RemoveAt throws; the outer Catch
                                        ' logs it and the list stays as it was.
                                        fldList.RemoveAt(0)
                                        ' Refills the list without the first entry, so each Delete
                                        ' press removes the top reader.
                                        _cFlds.FillComboListBox(fldList, fieldName, True, False, False)
                                    End If
                                    fldList = Nothing

                                Case "Data_Source_Name"
                                    ChooseDataSource(_cFlds)

                                Case "Default_Color"
                                    ' The colour is stored as the decimal text of a signed ARGB
                                    ' integer, not as hex. An empty value starts the dialog from
                                    ' Color.Black's ARGB value.
                                    Dim hexColorValue As String = _cFlds.GetFieldValue("Default_Color")
                                    If hexColorValue.Length = 0 Then
                                        Dim col As Color = Color.Black
                                        Dim clr As Integer = col.ToArgb
                                        hexColorValue = clr.ToString
                                    End If

                                    ' CInt needs numeric text; any other stored value throws, and
                                    ' the outer Catch logs it and returns False. The chosen colour
                                    ' is written back as ARGB text and also applied as the field's
                                    ' text colour.
                                    Dim nColor As Color = gDialogs.ShowColorDialog(Color.FromArgb(CInt(hexColorValue)), True)
                                    _cFlds.SetFieldValue(nColor.ToArgb.ToString, "Default_Color", "")
                                    _cFlds.SetFieldTextColor(nColor, "Default_Color", False)

                                Case Else
                            End Select
                        Case ctrlFlds.CtrlActionTypeEX.AddButtonInImageControl
                        Case ctrlFlds.CtrlActionTypeEX.DisplayGridCellText
                        Case ctrlFlds.CtrlActionTypeEX.PageModeUpdatedToDelete
                        Case ctrlFlds.CtrlActionTypeEX.ShowRowIconInGrid
                            ' Reached for the ShowRowIconInGrid event, where fieldValue holds the
                            ' field's current value.
                            Select Case fieldName
                                Case "Is_SingleReport"
                                    _cFlds.EnableControl("Attachment_Field", FLDTYPE_VARCHAR, (fieldValue = "Yes"), True, False)
                                Case "Use_Current_Connection"
                                    ' Choosing the current connection copies the open database's
                                    ' type, name and connection string into the row, so the stored
                                    ' details match the connection actually used at run time.
                                    If fieldValue = "Yes" Then
                                        _cFlds.SetFieldValue(CurrentDatabaseType, "Data_Source_Type", "")
                                        _cFlds.SetFieldValue(CurrentDatabase, "Data_Source_Name", "")
                                        _cFlds.SetFieldValue(_connString, "Data_Source_Connection", "")
                                    End If
                                Case Else
                            End Select

                        Case Else
                            Select Case fieldName
                                Case ""
                                Case Else
                            End Select
                    End Select
            End Select
            success = True
        Catch ex As Exception
            success = False
            WriteToLog(ex, False, "")
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Enables or disables the Security_List control on every page mode change, according to the
    ''' hide list built in InitializeDesign. Any exception is swallowed without logging.
    ''' </summary>
    Friend Overrides Sub PageModeUpdated(ByRef cFlds As ctrlFlds, currentPageMode As String)
        Try
            If cFlds IsNot Nothing Then
                If _fldsToHide.Contains("Security_List") Then
                    cFlds.EnableControl("Security_List", FLDTYPE_MEMO, False, False, False)
                Else
                    cFlds.EnableControl("Security_List", FLDTYPE_MEMO, True, False, False)
                End If
            End If
        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Checks a report row before it is saved, using a copy of the required-field list so that
    ''' _fldRequired itself is never changed. Rows that do not use the current connection must also
    ''' name a data source and type. An empty key field defaults to the first field name. The final
    ''' decision comes from ValidateInput, and any exception returns False after logging.
    ''' </summary>
    Friend Overrides Function ValidateDataRow(ByRef dRow As DataRow, isNewRecord As Boolean, promptUser As Boolean) As Boolean
        Dim success As Boolean = False
        Dim fldReq As String = _fldRequired
        Try
            Dim flds() As String = _fldNames.Split(New Char() {"|"c})
            ' Only the exact text "No" adds the source fields as required; an empty value leaves
            ' them optional.
            If dRow("Use_Current_Connection").ToString = "No" Then
                Dim reqd() As String = _fldRequired.Split(New Char() {"|"c})
                Dim idx As Integer = 0
                Dim fld As String = ""
                For idx = 0 To flds.GetUpperBound(0)
                    fld = flds(idx)
                    ' Sets the flag by position, so for example the 18th entry (Data_Source_Type)
                    ' and 20th (Data_Source_Name) become "x" in fldReq.
                    If fld = "Data_Source_Name" OrElse fld = "Data_Source_Type" Then
                        reqd(idx) = "x"
                    End If
                Next
                fldReq = String.Join("|", reqd)
                reqd = Nothing
            End If

            ' flds(0) is the first entry of _fldNames, "KeyID", so a blank key field is stored as
            ' KeyID.
            If dRow("Data_Key_Field").ToString.Length = 0 Then dRow("Data_Key_Field") = flds(0)
            flds = Nothing
            ' Clears any readers list while security is off, so a list entered earlier is not kept
            ' in the saved row.
            If SecurityEnabled() = False Then dRow("Security_List") = ""
            success = ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels, _fldFormats, _fldLengths, fldReq, _fldCalcs, _fldControls, isNewRecord, promptUser)

        Catch ex As Exception
            WriteToLog(ex, True, "")
            success = False
        End Try
        Return success
    End Function

#End Region

    ''' <summary>
    ''' Folder of the most recent PDF export, or "" when the last PrintPreviewReport call exported
    ''' nothing.
    ''' </summary>
    Friend Function LastExportFolder() As String
        Return _lastExportFolder
    End Function

    ''' <summary>
    ''' Returns the titles of active reports the current user may run, split into two lists. For
    ''' chart or calendar requests every title goes to rptList; otherwise rows with Is_SingleReport
    ''' = "Yes" go to sngList and the rest to rptList. Both lists are replaced with new ones on
    ''' every call, and the result is True only when at least one row was read.
    ''' </summary>
    Friend Function ActiveReports(ByRef sngList As ArrayList, ByRef rptList As ArrayList, ByVal tableName As String, Optional chartRptsOnly As Boolean = False, Optional calendarRptsOnly As Boolean = False, Optional reportListFilter As String = "") As Boolean
        Dim success As Boolean = False
        Dim filter As String = ""
        Dim rptData As DataTable = Nothing

        Dim currentUser As String = UserName()
        Dim userFilter As String = ""

        Try
            sngList = New ArrayList
            rptList = New ArrayList
            ' A chart or calendar request replaces tableName with its marker text; if both flags
            ' are set, the calendar marker wins because it is assigned last.
            If chartRptsOnly Then tableName = _useToPrintChartOption
            If calendarRptsOnly Then tableName = _useToPrintCalendarOption
            If tableName.Length > 0 Then
                ' Cash_Register also picks up receipt reports: the filter becomes "( Menu_Table =
                ' 'Cash_Register' OR Menu_Table = '<Print Cash Register Receipt>' )".
                If tableName = "Cash_Register" Then
                    filter = "( Menu_Table = '" & tableName & "' OR Menu_Table = '" & _useToPrintReceipts & "' )"
                Else
                    ' Single quotes are doubled so a table name such as O'Neil becomes 'O''Neil'
                    ' inside the filter literal.
                    filter = "Menu_Table = '" & tableName.Replace("'", "''") & "'"
                End If
            Else
                ' A caller-supplied filter is used only when no table name is given.
                If reportListFilter.Length > 0 Then
                    filter = reportListFilter
                End If
            End If

            ' Adds the per-user restriction that SecurityFilterByUserKey returns for the report
            ' table; it is joined with AND when not empty.
            userFilter = SecurityFilterByUserKey(_tableName)

            If userFilter.Length > 0 Then filter &= " AND " & userFilter

            ' The active-row condition is added only if the filter text does not already contain
            ' it, so a caller filter that already includes it is not doubled.
            If filter.Contains(FILTER_ACTIVE) = False Then filter &= " AND " & FILTER_ACTIVE

            rptData = ReadTableData(False, 0, filter, _defSort, False, False, False)
            If rptData IsNot Nothing Then
                If rptData.Rows.Count > 0 Then
                    For Each rptRow As DataRow In rptData.Rows
                        If chartRptsOnly Then
                            rptList.Add(rptRow("Report_Title").ToString)
                        ElseIf calendarRptsOnly Then
                            rptList.Add(rptRow("Report_Title").ToString)
                        Else
                            If rptRow("Is_SingleReport").ToString = "Yes" Then
                                sngList.Add(rptRow("Report_Title").ToString)
                            Else
                                rptList.Add(rptRow("Report_Title").ToString)
                            End If
                        End If
                        ' Set inside the loop, so success stays False when the query returns no
                        ' rows.
                        success = True
                    Next
                End If
            End If

        Catch ex As Exception
            success = False
            WriteToLog(ex, False, "")
        Finally
            rptData = Nothing
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Opens the report information dialog. Any exception from it is logged and shown, because
    ''' promptUser is True.
    ''' </summary>
    Friend Sub ShowCustomReportSettings()
        Dim rInfo As New dlgRptInfo
        Dim promptUser As Boolean = True
        Try
            rInfo.UpdateReportInfo(promptUser)
        Catch ex As Exception
            WriteToLog(ex, promptUser, "")
        Finally
            rInfo = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads the CompanyUseDate system setting; on an exception it logs and returns "".
    ''' </summary>
    Friend Function CompanyUseDate() As String
        Dim setting As String = ""
        Try
            setting = gBase.ReadSystemSetting("CompanyUseDate", False, False)
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
        Return setting
    End Function

    Friend Function CompanyUseDateSave(ByVal setting As String) As Boolean
        Dim success As Boolean
        Try
            success = gBase.SaveSystemSetting("CompanyUseDate", setting, False, "", False)
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Setting keys are zero-padded to two digits: index 3 reads "CompanyInfo03" and index 12 reads
    ''' "CompanyInfo12". An index of 100 or more keeps all its digits, as in "CompanyInfo100".
    ''' </summary>
    Friend Function CompanyInfoByIndex(itemIdx As Integer) As String
        Dim infoText As String = ""
        Dim idxText As String = ""
        Try
            idxText = itemIdx.ToString.PadLeft(2, "0"c)
            infoText = gBase.ReadSystemSetting("CompanyInfo" & idxText, False, False)
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
        Return infoText
    End Function

    ''' <summary>
    ''' Uses the same padded key as CompanyInfoByIndex, so a value saved for index 3 is read back
    ''' from "CompanyInfo03".
    ''' </summary>
    Friend Function CompanyInfoByIndexSave(itemIdx As Integer, infoText As String) As Boolean
        Dim success As Boolean
        Dim idxText As String = ""
        Try
            idxText = itemIdx.ToString.PadLeft(2, "0"c)
            success = gBase.SaveSystemSetting("CompanyInfo" & idxText, infoText, False, "", False)
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Returns the stored image text for "CompanyLogoNN", using the same two-digit padding as the
    ''' company info keys.
    ''' </summary>
    Friend Function CompanyLogoByIndex(itemIdx As Integer) As String
        Dim logoBase64 As String = ""
        Dim idxText As String = ""
        Try
            idxText = itemIdx.ToString.PadLeft(2, "0"c)
            logoBase64 = ReadImageByKey("CompanyLogo" & idxText)
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
        Return logoBase64
    End Function

    ''' <summary>
    ''' Reports True unless SaveImageByKey throws; nothing else is checked.
    ''' </summary>
    Friend Function CompanyLogoByIndexSave(itemIdx As Integer, filePath As String) As Boolean
        Dim success As Boolean = True
        Dim idxText As String = ""
        Try
            idxText = itemIdx.ToString.PadLeft(2, "0"c)
            SaveImageByKey("CompanyLogo" & idxText, filePath)
        Catch ex As Exception
            success = False
            WriteToLog(ex, True, "")
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Opens the layout designer on a report row and stores the edited layout back into the row.
    ''' The designer gets the row's layout file plus one row of data. The file is then read back
    ''' into Report_Template, and True is returned once those bytes are stored.
    ''' </summary>
    Friend Function OpenDesigner(ByRef reportRow As DataRow) As Boolean
        Dim success As Boolean = False
        Dim dt As DataTable = Nothing
        Dim tmpl As Byte() = Nothing
        Dim layoutPath As String = ""
        Dim rptDesigner As New dlgRptLayout
        Try
            If reportRow IsNot Nothing Then

                'get the Designer Data & Layout File ready first;
                ReadDesignParameters(reportRow, dt, layoutPath, 1, "", True, True, "")
                ' Only the layout path decides whether the designer opens. The result of
                ' ReadDesignParameters is not used, so the designer also opens when the query
                ' returned no rows.
                If layoutPath.Length > 0 Then    'db data is ready
                    rptDesigner.ShowReportDesigner(dt, layoutPath, True, False)
                    If layoutPath.Length > 0 Then
                        ' Reads back whatever is at layoutPath after the designer closes and
                        ' stores those bytes as the row's template. Only the in-memory row
                        ' changes; the caller decides whether to save it.
                        tmpl = File.ReadAllBytes(layoutPath)
                        reportRow("Report_Template") = tmpl
                        success = True
                    End If
                End If
            End If
        Catch ex As Exception
            success = False
            WriteToLog(ex, True, "")
        Finally
            dt = Nothing
            tmpl = Nothing
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Shared first step for previewing, printing and exporting. It writes the row's layout to a
    ''' temp file and then loads the report data. Data is read only after a layout file exists. The
    ''' result is True only when both the layout file and at least one data row are present, but
    ''' dtTbl and layoutFile are set through ByRef even when it returns False.
    ''' </summary>
    Private Function ReadDesignParameters(ByRef reportRow As DataRow, ByRef dtTbl As DataTable, ByRef layoutFile As String, rowsToRead As Integer, singleRecordKeyID As String, Optional showMessages As Boolean = False,
                                          Optional isShowingDesigner As Boolean = False, Optional additionalFilter As String = "") As Boolean
        Dim success As Boolean = False
        Dim haveData As Boolean = False
        Try
            If reportRow IsNot Nothing Then
                Dim cleanName As String = CleanupFileName(reportRow("Report_Title").ToString)
                ' Uses the cleaned report title as the temp file name; an empty path means no
                ' layout could be written or chosen, and the data step is then skipped.
                layoutFile = WriteOutLayoutFile(reportRow, cleanName)
                If layoutFile.Length > 0 Then   'temp file is ready
                    dtTbl = ReadDataByReportFilter(reportRow, rowsToRead, singleRecordKeyID, additionalFilter, showMessages, isShowingDesigner)
                End If
            End If
            If dtTbl IsNot Nothing Then haveData = (dtTbl.Rows.Count > 0)
            ' And evaluates both sides, which is harmless here because layoutFile is at least ""
            ' and never Nothing.
            success = haveData And layoutFile.Length > 0
        Catch ex As Exception
            success = False
            WriteToLog(ex, showMessages, "")
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Builds and runs the data query for one report row and returns its table, or Nothing on
    ''' failure. The steps run in order: pick the connection and validate it, add the extra filter,
    ''' add calculated columns, restrict to a single record if asked, add the user's security
    ''' filter, run the query-prompt step, and add an EditDate sort when one row is wanted. After
    ''' the read, the row's Custom_Info conversion is applied. Messages appear only when
    ''' showMessages is True.
    ''' </summary>
    Private Function ReadDataByReportFilter(ByRef reportRow As DataRow, rowsToRead As Integer, singleRecordKeyID As String,
                                            Optional additionalFilter As String = "", Optional showMessages As Boolean = False, Optional isShowingDesigner As Boolean = False) As DataTable
        Dim dtTbl As DataTable = Nothing
        Dim reportQuery As String = ""
        Dim calcCols As String = ""
        Dim ctrlKeyFld As String = _keyFld
        Dim customInfo As String = ""
        Dim connStr As String = ""
        Dim useCurrentConn As String = ""
        Try

            If reportRow IsNot Nothing Then
                ' "Yes" uses the application's connection; any other value, including empty, uses
                ' the row's stored connection string.
                useCurrentConn = reportRow("Use_Current_Connection").ToString
                If useCurrentConn = "Yes" Then
                    connStr = CurrentConnectionString
                Else
                    connStr = reportRow("Data_Source_Connection").ToString
                End If

                If connStr.Length > 0 Then
                    If ValidateConnectionString(connStr, showMessages) Then
                        reportQuery = reportRow("Data_Query").ToString
                        If reportQuery.Length > 0 Then
                            calcCols = reportRow("Data_Query_Calc").ToString
                            customInfo = reportRow("Custom_Info").ToString        'holds any pre- or post- dlg definitions

                            ' The key field defaults to the table's key and is replaced by the
                            ' row's Data_Key_Field when that is set.
                            If reportRow("Data_Key_Field").ToString.Length > 0 Then ctrlKeyFld = reportRow("Data_Key_Field").ToString
                            ' The extra filter goes in before the calculated columns, so it can
                            ' only refer to columns of the base query.
                            If additionalFilter.Length > 0 Then
                                reportQuery = InsertAdditionalQry(reportQuery, additionalFilter)
                            End If
                            If calcCols.Length > 0 Then
                                reportQuery = InsertCalculatedFields(reportQuery, calcCols)
                            End If

                            ' The table name read from the query prefixes the key and EditDate
                            ' references below, as in "[Orders].KeyID".
                            Dim rptTbl As String = ReadTableNameFromQuery(reportQuery, False)

                            ' Restricts the query to one record. For example table Orders, key
                            ' KeyID and ID 42 give "[Orders].KeyID = '42'". The filter is skipped
                            ' when the query already contains " [Orders].KeyID = '", so a query
                            ' that was already restricted is not restricted twice.
                            If singleRecordKeyID.Length > 0 Then
                                Dim keyFld As String = "[" & rptTbl & "]." & ctrlKeyFld
                                If reportQuery.Contains(" " & keyFld & " = '") = False Then
                                    Dim keyFlt As String = keyFld & " = '" & singleRecordKeyID.Replace("'", "''") & "'"
                                    reportQuery = InsertAdditionalQry(reportQuery, keyFlt)
                                End If
                            End If

                            ' The security filter is looked up for the report's data table, not
                            ' for this definition table, so readers see only the data rows they
                            ' are allowed.
                            Dim activeFilter As String = SecurityFilterByUserKey(rptTbl)
                            If activeFilter.Length > 0 Then
                                reportQuery = InsertAdditionalQry(reportQuery, activeFilter)
                            End If

                            ' The query runs only if ShowQueryPrompt returns True. The Else branch
                            ' below handles a refusal or failure.
                            If ShowQueryPrompt(reportQuery, connStr, singleRecordKeyID, "", "") Then

                                ' Applies when one row is read without a specific key, or when the
                                ' designer is open. The newest record by EditDate is then the row
                                ' returned.
                                If (rowsToRead = 1 And singleRecordKeyID.Length = 0) Or isShowingDesigner Then
                                    ' add a descending EditDate sort if we know the report is only being printed for one record 
                                    If reportQuery.Contains("EditDate DESC") = False And reportQuery.Contains("EditDate ASC") = False Then
                                        Dim editDtSort As String = "[" & rptTbl & "].EditDate DESC"
                                        If reportQuery.Contains(" ORDER BY ") Then
                                            ' Inserts the sort in front of any existing ordering:
                                            ' "... ORDER BY Name" becomes "... ORDER BY
                                            ' [Orders].EditDate DESC,  Name". Replace acts on
                                            ' every "ORDER BY" in the text, including any inside a
                                            ' subquery.
                                            reportQuery = reportQuery.Replace("ORDER BY", "ORDER BY " & editDtSort & ", ")
                                        Else
                                            reportQuery &= " ORDER BY " & editDtSort
                                        End If
                                    End If
                                End If
                                ' rowsToRead caps the number of rows read; callers pass 0 for a
                                ' full report and 1 for the designer or single-record previews.
                                dtTbl = ReadDataTable(connStr, reportQuery, "", rptTbl, "", "", "", "", "", rowsToRead, showMessages)    'get all the data for the entire report at once
                                If dtTbl IsNot Nothing Then
                                    If dtTbl.Rows.Count = 0 Then
                                        If showMessages Then MessageBox.Show("The query is valid, but no data was found based on the 'WHERE' logic.", "No Data Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End If
                                Else
                                    If showMessages Then MessageBox.Show("The data table is 'Nothing', meaning the query has failed.", "Invalid Query", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                            Else
                                ' When the prompt step fails while the designer is opening, the
                                ' designer still gets column data: the stored query plus
                                ' calculated columns, with everything from " WHERE " on cut off,
                                ' so no filter, key or security condition applies.
                                If isShowingDesigner Then
                                    Dim query4Dlg As String = reportRow("Data_Query").ToString
                                    If calcCols.Length > 0 Then
                                        query4Dlg = InsertCalculatedFields(query4Dlg, calcCols)
                                    End If
                                    ' Only the first " WHERE " (with spaces) marks the cut, so any
                                    ' ORDER BY after it is dropped as well.
                                    If query4Dlg.Contains(" WHERE ") Then
                                        query4Dlg = query4Dlg.Substring(0, query4Dlg.IndexOf(" WHERE ")).Trim
                                    End If
                                    dtTbl = ReadDataTable(connStr, query4Dlg, "", rptTbl, "", "", "", "", "", rowsToRead, showMessages)
                                Else
                                    ' No message is shown when the query text is "CANCELLED".
                                    If reportQuery <> "CANCELLED" Then
                                        If showMessages Then MessageBox.Show("Unable to process this query; please review the Data Source and query for this report and try again.", "Invalid Query", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End If
                                End If
                                ' Leaves before the Custom_Info step, so the designer's fallback
                                ' table is returned without that conversion.
                                Exit Try
                            End If
                            ' The Custom_Info conversion runs after the read and changes dtTbl
                            ' itself. A failure only shows a message; the table is still returned.
                            If customInfo.Length > 0 Then
                                If ConvertTablePerCustomInfo(dtTbl, customInfo) = False Then
                                    If showMessages Then MessageBox.Show("Unable to apply the Custom Data Action.", "Custom Action Failed", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                            End If
                        Else
                            If showMessages Then MessageBox.Show("Please define the Query.", "No SELECT Statement", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Try
                        End If
                    Else
                        If showMessages Then MessageBox.Show("The selected Connection String Is Not valid; please re-select the Data Source for this query.", "Cannot Connect", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Try
                    End If
                End If
            End If
        Catch ex As Exception
            dtTbl = Nothing
            WriteToLog(ex, showMessages, "")
        End Try
        Return dtTbl
    End Function

#Region "Report Templates"
    ''' <summary>
    ''' Writes the row's stored layout to a temp .xml named after the report title and returns its
    ''' path. A row without stored layout falls back to a sample template that the user picks. The
    ''' result is "" if no template is chosen or anything throws.
    ''' </summary>
    Private Function WriteOutLayoutFile(ByRef rptRow As DataRow, reportTitle As String) As String
        Dim outFile As String = ""
        Dim tmpl As Byte() = Nothing
        Dim fldName As String = "Report_Template"
        Dim fileName As String = gText.CleanupTableName(reportTitle, False)
        Dim useSample As Boolean = True

        Try
            'read the designer template for this row
            'write the designer template out as a temp XML file
            'it will be read and removed later when the report is run

            outFile = CreateTempDirTempFile(".xml", fileName, "")
            ' Only a real byte value is written. Both Nothing and DBNull mean the row has no
            ' layout yet and fall through to the sample template choice.
            If rptRow(fldName) IsNot Nothing Then

                If rptRow(fldName) IsNot DBNull.Value Then
                    tmpl = rptRow(fldName)
                    File.WriteAllBytes(outFile, tmpl)
                    useSample = False
                End If
            End If

            'if still nothing to write, then write a sample template as the instruction for this report set-up
            If useSample Then
                ' The chosen sample is copied to this report's temp path, so later steps always
                ' read the layout from outFile whichever source it came from.
                Dim tmplPath As String = ChooseReportTemplate()
                If tmplPath.Length > 0 Then
                    File.Copy(tmplPath, outFile)
                Else
                    outFile = ""
                    Exit Try
                End If
            End If

        Catch ex As Exception
            outFile = ""
            WriteToLog(ex, True, "")
        Finally
            tmpl = Nothing
        End Try
        Return outFile
    End Function

    ''' <summary>
    ''' Lets the user pick one of the sample layouts stored as report rows under System_Settings
    ''' whose titles begin "Sample - ", and writes the chosen layout to a temp .xml. It returns that
    ''' file's path, or "" when nothing is chosen, the write fails or an exception occurs.
    ''' </summary>
    Friend Function ChooseReportTemplate() As String
        Dim tmplPath As String = ""
        Dim filter As String = "Menu_Table = 'System_Settings' AND Report_Title LIKE 'Sample - %' AND IsDeleted = 'No'"
        Dim dTbl As DataTable = Nothing
        Dim tmpl As Byte() = Nothing
        Dim fldName As String = "Report_Template"       'this field is our template data column for use in populating a list of sample templates
        Dim dispIdx As Integer = 0                      'the column ordinal for the list data in the table;
        Try
            dTbl = ReadTableData(False, 0, filter, _defSort, False, False, False)
            If dTbl IsNot Nothing Then
                ' Display_Value's position is passed to the list dialog so the samples are listed
                ' by that text, and the returned choice is compared with Display_Value below.
                dispIdx = dTbl.Columns("Display_Value").Ordinal 'this column contains the list of template names for use in the dialog
                tmplPath = ShowListBox(dTbl, tmplPath, "Please choose a report template.", dispIdx, True, -1, False, False, False)
                If tmplPath.Length > 0 Then
                    ' The temp file is named from the chosen display text after CleanupTableName,
                    ' so each sample writes to its own file name.
                    Dim fileName As String = gText.CleanupTableName(tmplPath, False)
                    fileName = CreateTempDirTempFile(".xml", fileName, "")

                    For Each row As DataRow In dTbl.Rows
                        ' The first row whose Display_Value equals the choice is used; Exit For
                        ' stops the search there.
                        If row("Display_Value").ToString = tmplPath Then
                            'found the template for the user's choice; now write it out
                            If row(fldName) IsNot Nothing Then
                                If row(fldName) IsNot DBNull.Value Then
                                    tmpl = row(fldName)
                                    File.WriteAllBytes(fileName, tmpl)
                                    If File.Exists(fileName) = False Then
                                        tmplPath = ""
                                    Else
                                        tmplPath = fileName
                                    End If
                                End If
                            End If
                            Exit For
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            tmplPath = ""
            WriteToLog(ex, True, "")
        Finally
            tmpl = Nothing
            dTbl = Nothing
        End Try
        Return tmplPath
    End Function
#End Region

#Region "Report Execution & Preview"

    ''' <summary>
    ''' Prints or previews a chart using the chart report whose title equals reportName. Exactly one
    ''' active row must match under the chart marker; with none or several matches nothing happens
    ''' and no message appears. The data printed is the caller's dtTbl, while the matched row
    ''' supplies the layout file, font colour and font name.
    ''' </summary>
    Friend Sub RunChartReport(ByRef dtTbl As DataTable, reportName As String, reportTitle As String, previewReport As Boolean, Optional showMessages As Boolean = True)
        Dim layoutFile As String = ""
        Dim chartTbl As DataTable = Nothing
        Try
            If reportName.Length > 0 Then
                ' The title's quotes are doubled for the filter literal; the marker text and
                ' IsDeleted = 'No' keep the lookup to live chart definitions.
                Dim rptFilter As String = "Report_Title = '" & reportName.Replace("'", "''") & "' AND Menu_Table = '" & _useToPrintChartOption & "' AND IsDeleted = 'No'"
                Dim dTbl As DataTable = ReadTableData(False, 0, rptFilter, _defSort, False, False, False)
                If dTbl IsNot Nothing Then
                    If dTbl.Rows.Count = 1 Then
                        ' Rows are read without a limit (rowsToRead 0) and without a record key,
                        ' and the call must succeed before anything prints.
                        If ReadDesignParameters(dTbl.Rows(0), chartTbl, layoutFile, 0, "", showMessages, False, "") Then

                            If chartTbl.Rows.Count > 0 Then
                                Dim fColor As String = dTbl.Rows(0)("Default_Color").ToString
                                Dim fName As String = dTbl.Rows(0)("Default_Font").ToString
                                Dim reportID As String = dTbl.Rows(0)("Item_No").ToString
                                Dim goodToGo As Boolean = True
                                PrintPreviewReport(dtTbl, layoutFile, reportTitle, "", previewReport, False, "", False, fColor, fName, "", "", "", reportTitle, showMessages, goodToGo)
                            End If
                        Else
                            If showMessages Then MessageBox.Show("There is no data for the report '" & reportName & "'.", "No Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                    dTbl = Nothing
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            chartTbl = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Does for calendar reports what RunChartReport does for charts, using the calendar marker as
    ''' Menu_Table. The matched row supplies the layout, colour and font for printing the caller's
    ''' dtTbl.
    ''' </summary>
    Friend Sub RunCalendarReport(ByRef dtTbl As DataTable, reportName As String, reportTitle As String, previewReport As Boolean, Optional showMessages As Boolean = True)
        Dim layoutFile As String = ""
        Dim calendarTbl As DataTable = Nothing
        Try
            If reportName.Length > 0 Then
                Dim rptFilter As String = "Report_Title = '" & reportName.Replace("'", "''") & "' AND Menu_Table = '" & _useToPrintCalendarOption & "' AND IsDeleted = 'No'"
                Dim dTbl As DataTable = ReadTableData(False, 0, rptFilter, _defSort, False, False, False)
                If dTbl IsNot Nothing Then
                    If dTbl.Rows.Count = 1 Then
                        If ReadDesignParameters(dTbl.Rows(0), calendarTbl, layoutFile, 0, "", showMessages, False, "") Then

                            If dtTbl.Rows.Count > 0 Then
                                Dim fColor As String = dTbl.Rows(0)("Default_Color").ToString
                                Dim fName As String = dTbl.Rows(0)("Default_Font").ToString
                                Dim reportID As String = dTbl.Rows(0)("Item_No").ToString
                                Dim goodToGo As Boolean = True
                                PrintPreviewReport(dtTbl, layoutFile, reportTitle, "", previewReport, False, "", False, fColor, fName, "", "", "", reportTitle, showMessages, goodToGo)
                            End If
                        Else
                            If showMessages Then MessageBox.Show("There is no data for the report '" & reportName & "'.", "No Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                    dTbl = Nothing
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            calendarTbl = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Previews the report currently on the form. A row marked as a single report reads one row of
    ''' data and shows only its newest record. Other reports show all rows. Nothing happens unless
    ''' ReadDesignParameters returns True.
    ''' </summary>
    Private Sub PreviewReportFromDesigner()
        Dim dtTbl As DataTable = Nothing
        Dim reportRow As DataRow = Nothing
        Dim currentRecordKeyID As String = ""
        Dim tableName As String = ""
        Dim layoutFile As String = ""
        Dim reportTitle As String = ""
        Dim fColor As String = ""
        Dim fName As String = ""
        Dim reportID As String = ""
        Dim previewReport As Boolean = False
        Dim useTodayDate As Boolean = False
        Dim keyFld As String = _keyFld
        Dim reportCtlID As Integer = 0

        Try
            If ReadRowFromForm(_cFlds, reportRow) Then
                ' A single report sets rowsToRead to 1. With no record key, ReadDataByReportFilter
                ' then sorts by EditDate DESC, so the one row read is the newest.
                useTodayDate = reportRow("Is_SingleReport").ToString = "Yes"
                If useTodayDate Then reportCtlID = 1
                If ReadDesignParameters(reportRow, dtTbl, layoutFile, reportCtlID, "", True, False, "") Then
                    fColor = reportRow("Default_Color").ToString
                    fName = reportRow("Default_Font").ToString
                    reportID = reportRow("Item_No").ToString
                    previewReport = True

                    Dim kf As String = reportRow("Data_Key_Field").ToString
                    If kf.Length > 0 Then keyFld = kf

                    'if it's a 1-page or 1-Record report then hide all but the last row in the datatable, which is the latest record based on Keyfield ID

                    If dtTbl IsNot Nothing Then
                        ' Takes the key of the last row and filters the view down to it. For key
                        ' field KeyID and value 7 the filter is "KeyID = '7'", and ToTable copies
                        ' only the matching rows into a new table.
                        If useTodayDate Then
                            ' Data_Key_Field must name a column of the query result; otherwise
                            ' this lookup throws and the preview is abandoned after logging.
                            currentRecordKeyID = dtTbl.Rows(dtTbl.Rows.Count - 1)(keyFld).ToString
                            Dim dv As DataView = dtTbl.DefaultView
                            dv.RowFilter = keyFld & " = '" & currentRecordKeyID.Replace("'", "''") & "'"
                            dtTbl = dv.ToTable
                        End If
                    End If
                    PrintPreviewReport(dtTbl, layoutFile, reportTitle, reportID, True, False, False, False, fColor, fName, currentRecordKeyID, tableName, "", "", True, previewReport)
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            dtTbl = Nothing
            reportRow = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Runs a list of reports for one table, one report at a time, reading the definitions once.
    ''' Single reports are limited to currentRecordKeyID; full reports read every row their query
    ''' returns. A title that matches no active row is skipped without a message.
    ''' </summary>
    Friend Sub RunReports(sngReportList As ArrayList, fullReportList As ArrayList, currentRecordKeyID As String, tableName As String, showPreview As Boolean, directExportToPDF As Boolean, exportToPDFFolder As String, sendToMailbox As Boolean, Optional showMessages As Boolean = True)
        Dim listData As DataTable = Nothing
        Dim queryPromptText As String = ""
        Dim queryResultText As String = ""
        Dim idx As Integer = 0
        Dim ctr As Integer = 0
        Try
            ' Missing lists are treated as empty, so callers may pass Nothing for either one.
            If sngReportList Is Nothing Then sngReportList = New ArrayList
            If fullReportList Is Nothing Then fullReportList = New ArrayList
            If sngReportList.Count > 0 Or fullReportList.Count > 0 Then   'one or more reports exist
                Dim filter As String = "Menu_Table = '" & tableName.Replace("'", "''") & "' AND " & FILTER_ACTIVE
                ' As in ActiveReports, Cash_Register also matches receipt report rows.
                If tableName = "Cash_Register" Then filter = "(Menu_Table = '" & tableName & "' OR Menu_Table = '" & _useToPrintReceipts & "') AND " & FILTER_ACTIVE
                listData = ReadTableData(False, 0, filter, _defSort, False, False, False)
                If listData IsNot Nothing Then
                    If sngReportList.Count > 0 Then
                        For idx = 0 To sngReportList.Count - 1
                            Dim rptName As String = sngReportList(idx).ToString
                            If rptName.Length > 0 Then
                                ' Titles are matched exactly; the first matching row is used and
                                ' the rest are ignored.
                                For Each row As DataRow In listData.Rows
                                    If row("Report_Title").ToString = rptName Then
                                        Dim sngDtTbl As DataTable = Nothing
                                        Dim layoutFile4Alone As String = ""
                                        ' Messages are off for the data read here; the single
                                        ' report's "no data" message below is shown only when
                                        ' showMessages is True.
                                        If ReadDesignParameters(row, sngDtTbl, layoutFile4Alone, 0, currentRecordKeyID, False, False, "") Then
                                            If sngDtTbl.Rows.Count > 0 Then
                                                Dim fColor As String = row("Default_Color").ToString
                                                Dim fName As String = row("Default_Font").ToString
                                                Dim reportID As String = row("Item_No").ToString
                                                Dim goodToGo As Boolean = True
                                                PrintPreviewReport(sngDtTbl, layoutFile4Alone, rptName, reportID, showPreview, directExportToPDF, exportToPDFFolder, sendToMailbox, fColor, fName, currentRecordKeyID, tableName, queryPromptText, queryResultText, showMessages, goodToGo)
                                            End If
                                        Else
                                            If showMessages Then MessageBox.Show("There is no data for the report '" & rptName & "'.", "No Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        End If
                                        sngDtTbl = Nothing
                                        layoutFile4Alone = ""
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    End If
                    If fullReportList.Count > 0 Then
                        For idx = 0 To fullReportList.Count - 1
                            Dim rptName As String = fullReportList(idx).ToString
                            If rptName.Length > 0 Then
                                For Each row As DataRow In listData.Rows
                                    If row("Report_Title").ToString = rptName Then
                                        Dim fullDtTbl As DataTable = Nothing
                                        Dim layoutFile4All As String = ""
                                        ' For full reports, showMessages is passed through to the
                                        ' data read itself, so its specific query messages can
                                        ' appear instead of a "no data" box.
                                        If ReadDesignParameters(row, fullDtTbl, layoutFile4All, 0, "", showMessages, False, "") Then
                                            If fullDtTbl.Rows.Count > 0 Then
                                                Dim fColor As String = row("Default_Color").ToString
                                                Dim fName As String = row("Default_Font").ToString
                                                Dim reportID As String = row("Item_No").ToString
                                                Dim goodToGo As Boolean = True
                                                PrintPreviewReport(fullDtTbl, layoutFile4All, rptName, reportID, showPreview, directExportToPDF, exportToPDFFolder, sendToMailbox, fColor, fName, currentRecordKeyID, tableName, queryPromptText, queryResultText, showMessages, goodToGo)
                                            End If
                                        End If
                                        fullDtTbl = Nothing
                                        layoutFile4All = ""
                                        Exit For
                                    End If
                                Next
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            listData = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Exports the given reports as PDF to a file named after documentTitle in the temp folder, and
    ''' returns its path. It returns "" when no file exists afterwards, when both lists are empty,
    ''' or on an exception. Messages inside the report run are turned off.
    ''' </summary>
    Friend Function WriteMultipleReportsToPDF(sngList As ArrayList, rptList As ArrayList, currentRecordKeyID As String, documentTitle As String, tableName As String, Optional showMessages As Boolean = True) As String
        Dim result As String = ""
        Dim filePath As String = ""
        Dim tmpDirPath As String = GetTempDirectory()
        Try
            If sngList.Count > 0 Or rptList.Count > 0 Then   'at least one or more on at least one list
                If tmpDirPath.Length > 0 Then
                    If Directory.Exists(tmpDirPath) = False Then Directory.CreateDirectory(tmpDirPath)
                    If Directory.Exists(tmpDirPath) Then
                        Dim fileName As String = CleanupFileName(documentTitle)
                        ' The folder and name are joined directly, so GetTempDirectory's result
                        ' must end with a path separator.
                        filePath = tmpDirPath & fileName & ".pdf"
                        ' An older file with the same name is deleted first, so the existence
                        ' check below only sees output from this run.
                        If File.Exists(filePath) Then File.Delete(filePath)
                        ' The same full .pdf path goes to every report in both lists.
                        ' PrintPreviewReport uses a value that ends in ".pdf" and contains "\" as
                        ' the file name itself.
                        RunReports(sngList, rptList, currentRecordKeyID, tableName, False, True, filePath, False, False)
                    End If
                End If
                If filePath.Length > 0 Then
                    If File.Exists(filePath) = False Then filePath = ""
                End If
                result = filePath
            End If
        Catch ex As Exception
            result = ""
            WriteToLog(ex, showMessages, "")
        End Try
        Return result
    End Function


    ''' <summary>
    ''' Prints, previews or exports one report found by its definition key, repeating the output
    ''' numberOfCopies times. The data is read once and limited to currentRecordKeyID when it is
    ''' given. Nothing happens for an empty key or a missing row.
    ''' </summary>
    Friend Sub PrintReportByKey(ByVal reportKeyID As String, ByVal currentRecordKeyID As String, tableName As String, numberOfCopies As Integer,
                                ByVal showPreview As Boolean, ByVal directExportToPDF As Boolean, ByVal exportToPDFFolder As String, ByVal sendToMailbox As Boolean, Optional showMessages As Boolean = True)
        Dim dtTbl As DataTable = Nothing
        Dim reportRow As DataRow = Nothing
        Dim queryPromptText As String = ""
        Dim queryResultText As String = ""
        Dim layoutFile As String = ""
        Dim reportID As String = ""
        Dim ctr As Integer = 0

        Try
            If reportKeyID.Length > 0 Then
                reportRow = ReadDataRow(reportKeyID, "", "", True)
                If reportRow IsNot Nothing Then
                    If ReadDesignParameters(reportRow, dtTbl, layoutFile, 0, currentRecordKeyID, False, False, "") Then
                        If dtTbl.Rows.Count > 0 Then
                            ' The title is used as the report title, and Item_No goes into
                            ' PrintPreviewReport's reportID argument.
                            reportID = reportRow("Report_Title").ToString
                            Dim fColor As String = reportRow("Default_Color").ToString
                            Dim fName As String = reportRow("Default_Font").ToString
                            Dim rptItemNo As String = reportRow("Item_No").ToString
                            Dim goodToGo As Boolean = True
                            ' Zero or negative copy counts become 1.
                            If numberOfCopies < 1 Then numberOfCopies = 1    'default to 1 copy unless otherwise instructed
                            For ctr = 1 To numberOfCopies
                                PrintPreviewReport(dtTbl, layoutFile, reportID, rptItemNo, showPreview, directExportToPDF, exportToPDFFolder, sendToMailbox, fColor, fName, currentRecordKeyID, tableName, queryPromptText, queryResultText, showMessages, goodToGo)
                            Next
                        End If
                    Else
                        If showMessages Then MessageBox.Show("There is no data for the report '" & reportRow("Report_Title").ToString & "'.", "No Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    layoutFile = ""
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            reportRow = Nothing
            dtTbl = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Sends a prepared table and layout file to one output. The options are priority-ordered:
    ''' mailbox implies PDF export, a PDF export overrides preview, and plain printing is used only
    ''' when neither is asked for. It also fills the email subject and file name templates from the
    ''' first data row's values. The Finally block always clears the progress bar and
    ''' LastQueryPromptSelections, so each run starts with no saved prompt choices.
    ''' </summary>
    Friend Sub PrintPreviewReport(ByRef dtTbl As DataTable, layoutFile As String, reportTitle As String, reportID As String, showPreview As Boolean, directExportToPDF As Boolean, exportToPDFFolder As String,
                                          sendToMailbox As Boolean, fontColor As String, fontName As String, recordKeyID As String, recordTableName As String, Optional queryPromptText As String = "", Optional queryResultsText As String = "",
                                          Optional showMessages As Boolean = True, Optional useTodayDate As Boolean = False)
        Dim fileName As String = ""
        Dim rptDlg As New dlgRptPreview
        Try

            ' Mailbox delivery always goes through a PDF file, never a preview window.
            If sendToMailbox Then
                directExportToPDF = True
                showPreview = False
            End If

            ' With no prompt text given, the selections saved by the last query prompt are used;
            ' they are cleared again in Finally.
            If queryPromptText.Length = 0 Then queryPromptText = LastQueryPromptSelections
            If directExportToPDF Then
                fileName = CleanupFileName(reportTitle)
                If fileName.Length > 0 Then
                    If exportToPDFFolder.Length > 0 Then
                        ' A full .pdf path is used as given. Anything else is treated as a folder
                        ' that is created if missing, and the cleaned title is added: folder
                        ' "C:\Out" and title "Sales" give "C:\Out\Sales.pdf".
                        If exportToPDFFolder.ToLower.EndsWith(".pdf") And exportToPDFFolder.Contains("\") Then
                            fileName = exportToPDFFolder
                        Else
                            If Directory.Exists(exportToPDFFolder) = False Then Directory.CreateDirectory(exportToPDFFolder)
                            If exportToPDFFolder.EndsWith("\") = False Then exportToPDFFolder = exportToPDFFolder & "\"
                            fileName = exportToPDFFolder & fileName & ".pdf"
                        End If
                    Else
                        ' With no folder, each export goes into a new temp subfolder named by the
                        ' first 8 characters of CreateUniqueID. Two exports with the same title
                        ' therefore do not overwrite each other.
                        Dim baseName As String = Path.GetFileNameWithoutExtension(fileName)
                        Dim uniqueID As String = CreateUniqueID()
                        uniqueID = GetTempDirectory() & uniqueID.Substring(0, 8) & "\"
                        If Directory.Exists(uniqueID) = False Then Directory.CreateDirectory(uniqueID)
                        fileName = uniqueID & baseName & ".pdf"
                    End If
                End If
            End If

            Dim subjTmplt As String = ""
            Dim fileNameTmplt As String = ""

            If dtTbl IsNot Nothing Then
                If dtTbl.Rows.Count > 0 Then
                    ' Templates are read for the record's table, and only when there is at least
                    ' one data row to fill them from.
                    subjTmplt = ReportsEmailSubjectTemplateRead(recordTableName)
                    fileNameTmplt = ReportsEmailFileNameTemplateRead(recordTableName)
                    If subjTmplt.Length > 0 Or fileNameTmplt.Length > 0 Then
                        For ctr As Integer = 0 To dtTbl.Columns.Count - 1
                            Dim fldName As String = dtTbl.Columns(ctr).ColumnName
                            Dim fldType As String = dtTbl.Columns(ctr).DataType.ToString
                            ' Only row 0 is used, so a multi-row report takes its subject and file
                            ' name values from its first row.
                            Dim fldValue As String = dtTbl.Rows(0)(fldName).ToString
                            If fldValue.Length > 0 Then
                                Select Case fldType.ToLower
                                    Case "system.datetime"
                                        ' Dates become short date text. Doubles and decimals get
                                        ' two decimals, so 1234.5 becomes "1,234.50" under the
                                        ' current culture's separators. Int32 and Int64 values get
                                        ' group separators and no decimals.
                                        If IsDate(fldValue) Then fldValue = CDate(fldValue).ToShortDateString
                                    Case "system.double", "system.decimal", "system.float"
                                        If IsNumeric(fldValue) Then fldValue = FormatNumber(CDbl(fldValue), 2)
                                    Case "system.int", "system.int64", "system.int32", "system.bigint"
                                        If IsNumeric(fldValue) Then fldValue = FormatNumber(CLng(fldValue), 0)
                                    Case Else
                                End Select
                            End If
                            ' Every "[Column]" token is replaced, even when the value is empty, so
                            ' a blank column removes its token from the template.
                            subjTmplt = subjTmplt.Replace("[" & fldName & "]", fldValue)
                            fileNameTmplt = fileNameTmplt.Replace("[" & fldName & "]", fldValue)
                        Next
                    End If
                End If
            End If

            rptDlg.EMailSubjectTemplate = subjTmplt
            rptDlg.EmailFileNameTemplate = fileNameTmplt

            ' Reset on every call, so the saved folder refers only to this run.
            _lastExportFolder = ""
            If fileName.Length > 0 Then
                _lastExportFolder = Path.GetDirectoryName(fileName)
            End If

            ' Only one of the three outputs runs. The progress bar shown for PDF export is cleared
            ' in Finally whether or not the save succeeds.
            If directExportToPDF Then
                ShowProgressBar("Please wait...creating " & reportTitle)
                rptDlg.SaveReportAsPDFFile(dtTbl, layoutFile, fontColor, fontName, fileName, sendToMailbox, reportID, queryPromptText, queryResultsText)
            ElseIf showPreview Then
                rptDlg.ShowReportPrintPreview(dtTbl, layoutFile, fontColor, fontName, True, reportTitle, reportID, recordKeyID, recordTableName, queryPromptText, queryResultsText, False, useTodayDate)
            Else
                rptDlg.PrintReport(dtTbl, layoutFile, fontColor, fontName, reportID, queryPromptText, queryResultsText)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            ShowProgressBar("")
            LastQueryPromptSelections = ""   'clear this value to allow a new dataquery to run
        End Try
    End Sub
#End Region

#Region "Report Utilities"
    ''' <summary>
    ''' Shows the utility list and applies the chosen action to the report row. It returns True only
    ''' when a design was imported or cleared and saved, or when scripts were cleared.
    ''' RunToolsOption redraws the form from the row only in that case.
    ''' </summary>
    Friend Function ShowReportUtilities(ByRef curRow As DataRow, curFilter As String) As Boolean
        Dim success As Boolean = False
        Dim utilChoice As String = ""
        Try
            ' The choice is taken before curRow is checked, so with no row the dialog still
            ' appears but nothing happens.
            utilChoice = ShowListBox(_utilItems, "", "Select A Report Utility", False, False, False, False)
            If curRow IsNot Nothing Then
                Select Case utilChoice
                    Case "Import Design"
                        Dim bTmpl As Byte() = Nothing
                        ' Any existing layout is passed in so the import can ask before replacing
                        ' it; a DBNull value is passed as Nothing.
                        If curRow("Report_Template") IsNot DBNull.Value Then
                            bTmpl = curRow("Report_Template")
                        End If
                        If ImportReportTemplate(bTmpl) Then
                            curRow.BeginEdit()
                            curRow("Report_Template") = bTmpl
                            curRow.EndEdit()
                            ' The row is saved at once, and a positive ID from SaveDataRow counts
                            ' as success.
                            Dim ID As Integer = SaveDataRow(curRow, False, False, True)
                            success = ID > 0
                        End If
                    Case "Export Design"
                        If curRow("Report_Template") IsNot DBNull.Value Then
                            Dim rptTitle As String = curRow("Report_Title").ToString
                            Dim bTmpl As Byte() = curRow("Report_Template")
                            ExportReportTemplate(bTmpl, rptTitle)
                            bTmpl = Nothing
                        Else
                            MessageBox.Show("There is no design template for this report.", "No Template", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    Case "Read Field Names"
                        If curRow("Report_Template") IsNot DBNull.Value Then
                            Dim rptTitle As String = curRow("Report_Title").ToString
                            Dim bTmpl As Byte() = curRow("Report_Template")
                            ReadFieldsFromTemplate(bTmpl, rptTitle)
                            bTmpl = Nothing
                        Else
                            MessageBox.Show("There is no design template for this report.", "No Template", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    Case "Clear Design"
                        ' The user must confirm before the layout is removed and the row saved.
                        If MessageBox.Show("Are you sure you want to delete the current design?", "Clear Design?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                            curRow.BeginEdit()
                            curRow("Report_Template") = Nothing
                            curRow.EndEdit()
                            Dim ID As Integer = SaveDataRow(curRow, False, False, True)
                            success = ID > 0
                        End If

                    Case "Clear Script"
                        success = ClearScriptFromXML(curRow)

                    Case "Restore Default Reports"
                        If MessageBox.Show("This utility will restore the original reports, updating any that may have been modified, and preserving any new reports you've created.  Do you want to continue?", "Restore Default Reports?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                            ' Restoring reloads the navigator but leaves success False, so the
                            ' caller does not redraw the form from the pre-restore row.
                            Dim resID As Integer = RestoreTableData(_tableName, "")
                            If resID > 0 Then LoadNavigator(True, True, 0, "", "", False, False)
                            success = False
                        End If
                    Case Else
                End Select
            End If

        Catch ex As Exception
            success = False
            WriteToLog(ex, True, "")
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Asks for an .xml layout and reads its bytes into bAry. A non-empty bAry triggers a replace
    ''' confirmation, and a "No" leaves bAry as it was and returns False. The open dialog runs
    ''' before the Try block, so an exception from it is not logged here.
    ''' </summary>
    Private Function ImportReportTemplate(ByRef bAry As Byte()) As Boolean
        Dim success As Boolean = False
        Dim tmplFile As String = ""

        tmplFile = ShowOpenDialog("Select Report Template", "*.xml", "", False)
        Dim appIDName As String = "CRT Report Designer"

        Try
            If tmplFile.Length > 0 Then
                If bAry IsNot Nothing Then
                    If MessageBox.Show("Do you want to replace the current template?", "Replace Template?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Try
                End If
                ' ReadAllBytes returns an array or throws, so success is True whenever the read
                ' completes.
                bAry = File.ReadAllBytes(tmplFile)
                success = bAry IsNot Nothing
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Saves the layout bytes to a user-chosen .xml file; nothing happens when bAry is Nothing or
    ''' the save dialog returns "".
    ''' </summary>
    Friend Sub ExportReportTemplate(ByRef bAry As Byte(), reportTitle As String)
        Dim tmplFilePath As String = ""
        If bAry IsNot Nothing Then
            Try
                tmplFilePath = ShowSaveDialog("Save Report Template", ".xml", "", reportTitle, True, "")
                If tmplFilePath.Length > 0 Then
                    File.WriteAllBytes(tmplFilePath, bAry)
                    MessageBox.Show("The file has been successfully exported.", "Template Saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            Catch ex As Exception
                WriteToLog(ex, True, "")
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Lists the field names a layout refers to and opens them as a text file. Layout fields come
    ''' from DataField attributes in the raw XML, and script fields from _Report.Fields("...")
    ''' references in the layout's script. Both lists are sorted and given a heading. The designer
    ''' object used to read the script is disposed in Finally.
    ''' </summary>
    Friend Sub ReadFieldsFromTemplate(ByRef bAry As Byte(), reportTitle As String)
        Dim rptDesigner As DataReports.Design.UserDesigner.EndUserDesigner = Nothing
        Dim fldList As String = ""
        Dim calcLst As String = ""
        Dim idx As Integer = 0
        If bAry IsNot Nothing Then
            Try
                Dim tmpPath As String = CreateTempDirTempFile(".xml", "", "")
                If tmpPath.Length > 0 Then
                    File.WriteAllBytes(tmpPath, bAry)
                    If File.Exists(tmpPath) Then
                        Dim strXml As String = File.ReadAllText(tmpPath)
                        If strXml.Length > 0 Then
                            ' Splitting on spaces finds a field only when "DataField=" begins a
                            ' token. For example DataField="CustomerName" becomes CustomerName
                            ' once the prefix and quotes are removed.
                            Dim xwords() As String = strXml.Split(New Char() {" "c})
                            For Each word As String In xwords
                                If word.StartsWith("DataField=") Then
                                    Dim fldVal As String = word.Replace("DataField=", "")
                                    fldVal = fldVal.Replace(ControlChars.Quote, "")
                                    fldVal = fldVal.Trim
                                    If fldVal.Length > 0 Then fldList &= fldVal & "|"
                                End If
                            Next
                            xwords = Nothing

                            ' Loads the layout in the designer control so the report script can be
                            ' read as text.
                            rptDesigner = New DataReports.Design.UserDesigner.EndUserDesigner()
                            rptDesigner.LoadLayout(tmpPath)
                            strXml = CType(rptDesigner.Report, DataReports.dbATReport).Script
                            If strXml.Length > 0 Then
                                ' Line breaks and tabs are turned into spaces first, so each
                                ' reference starts its own token.
                                strXml = strXml.Replace(ControlChars.NewLine, " ")
                                strXml = strXml.Replace(ControlChars.Tab, " ")
                                xwords = strXml.Split(New Char() {" "c})
                                Dim sRead As String = ""
                                For Each word As String In xwords
                                    If word.Length > 0 Then
                                        ' The test ignores case. The name is the text between the
                                        ' first two double quotes, so
                                        ' _Report.Fields("Total").Value gives Total.
                                        If word.ToUpper.StartsWith("_REPORT.FIELDS(") Then
                                            Dim v As String = ""
                                            Dim startChar As Boolean = False

                                            For idx = 0 To word.Length - 1
                                                sRead = word.Substring(idx, 1)
                                                If sRead = ControlChars.Quote Then
                                                    If startChar Then
                                                        Exit For
                                                    Else
                                                        startChar = True
                                                    End If
                                                ElseIf startChar Then
                                                    v &= sRead
                                                End If
                                            Next
                                            v = v.Trim
                                            Select Case v
                                                ' These placeholder names are skipped, so they never
                                                ' appear in the script list.
                                                Case "MyDateFld", "MyTextFld", "field_name"     'name examples for data and text charts
                                                    Continue For
                                                Case Else
                                            End Select

                                            If v.Length > 0 Then calcLst &= v & "|"

                                        End If
                                    End If
                                Next
                                xwords = Nothing
                            End If

                            If fldList.Length > 0 Then
                                ' Trims stray pipes and collapses runs. Two Replace passes turn
                                ' "||||" into "||" and then "|", so up to four pipes in a row
                                ' collapse to one. Duplicate names are kept, and Array.Sort places
                                ' them next to each other.
                                fldList = fldList.TrimStart(New Char() {"|"c})
                                fldList = fldList.TrimEnd(New Char() {"|"c})
                                fldList = fldList.Replace("||", "|")
                                fldList = fldList.Replace("||", "|")
                                Dim dfs() As String = fldList.Split(New Char() {"|"c})
                                Array.Sort(dfs)
                                fldList = String.Join("|", dfs)
                                ' The heading and dashes become the first two lines when the text
                                ' is split into lines below.
                                fldList = "Layout Fields|---------------|" & fldList
                                dfs = Nothing
                            End If
                            If calcLst.Length > 0 Then
                                calcLst = calcLst.TrimStart(New Char() {"|"c})
                                calcLst = calcLst.TrimEnd(New Char() {"|"c})
                                calcLst = calcLst.Replace("||", "|")
                                calcLst = calcLst.Replace("||", "|")
                                Dim dfs() As String = calcLst.Split(New Char() {"|"c})
                                Array.Sort(dfs)
                                calcLst = String.Join("|", dfs)
                                calcLst = "Script Fields|---------------|" & calcLst
                                dfs = Nothing
                            End If

                            If fldList.Length > 0 Or calcLst.Length > 0 Then
                                ' The "||" between the lists becomes an empty line in the output
                                ' file, separating the layout fields from the script fields.
                                fldList = fldList & "||" & calcLst
                                Dim tmp() As String = fldList.Split(New Char() {"|"c})
                                tmpPath = CreateTempDirTempFile(".txt", "", "")
                                ' One name per line, opened through the file launcher; the temp
                                ' file is not deleted here.
                                File.WriteAllLines(tmpPath, tmp)
                                If File.Exists(tmpPath) Then gFiles.LaunchFile(tmpPath, 0, False)
                                tmp = Nothing
                            End If
                        End If
                    End If
                End If
            Catch ex As Exception
                WriteToLog(ex, True, "")
            Finally
                If rptDesigner IsNot Nothing Then
                    rptDesigner.Dispose()
                    rptDesigner = Nothing
                End If
            End Try
        End If
    End Sub

    ''' <summary>
    ''' Blanks the Script attribute of the layout so the design can open in the designer again, and
    ''' updates only the in-memory row; saving is left to the caller. Nothing happens unless the row
    ''' has a layout, the user confirms, and the XML contains "Script=".
    ''' </summary>
    Friend Function ClearScriptFromXML(ByRef curRow As DataRow) As Boolean
        Dim success As Boolean = False
        Dim tmpFile As String = CreateTempDirTempFile(".xml", "", "")
        Dim xmlTxt As String = ""
        Dim xmlBytes As Byte() = Nothing
        Dim saveVal As String = ""
        Dim trimVal As String = ""
        Try
            If curRow("Report_Template") IsNot Nothing And curRow("Report_Template") IsNot DBNull.Value Then
                If MessageBox.Show("Do you want to clear all scripts from this Design?  NOTE: You should only do so if you are not able to open it in the Designer.", "Clear Scripts?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    xmlBytes = curRow("Report_Template")
                    File.WriteAllBytes(tmpFile, xmlBytes)
                    xmlTxt = File.ReadAllText(tmpFile)
                    If xmlTxt.Contains("Script=") Then
                        'allows the form to fully open without an exception
                        saveVal = xmlTxt.Substring(0, xmlTxt.LastIndexOf(" Script="))
                        ' saveVal holds everything before the last " Script=", and removing it
                        ' leaves that attribute and the rest of the document.
                        trimVal = xmlTxt.Replace(saveVal, "")
                        saveVal &= " Script="
                        ' Everything from the Script attribute up to the next "/>" is dropped. For
                        ' example <R a="1" Script="x" b="2"/> becomes <R a="1" Script=""/>, so
                        ' attributes after Script in that element are removed too. Only the last
                        ' Script attribute in the document is changed.
                        trimVal = trimVal.Substring(trimVal.IndexOf("/>"))
                        xmlTxt = saveVal & Chr(34) & Chr(34) & trimVal
                        tmpFile = CreateTempDirTempFile(".xml", "", "")
                        File.WriteAllText(tmpFile, xmlTxt)
                        If File.Exists(tmpFile) Then
                            xmlBytes = File.ReadAllBytes(tmpFile)
                            ' The edited XML is written to a second temp file and read back as
                            ' bytes, which then replace the row's template.
                            curRow.BeginEdit()
                            curRow("Report_Template") = xmlBytes
                            curRow.EndEdit()
                            MessageBox.Show("The Scripts have been cleared from the Design.", "Update Complete")
                            success = True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            success = False
            WriteToLog(ex, True, "")
        Finally
            If xmlBytes IsNot Nothing Then xmlBytes = Nothing
        End Try
        Return success
    End Function
#End Region

#Region "Batch Print Support"
    ''' <summary>
    ''' Produces one PDF per row of a list query chosen in the batch dialog, with each report's data
    ''' filtered to that row's column values. A log file records each output name, so a rerun with
    ''' the same log skips names already done. The steps run in order: resolve the connection and
    ''' database type, get options from the dialog, load the log, write the layout once, read the
    ''' list, then loop over its rows. The temp folder is emptied in Finally whatever happens.
    ''' </summary>
    Friend Sub BatchPrintReport(reportKeyID As String, Optional showMessages As Boolean = True)
        Dim connString As String = CurrentConnectionString
        Dim dbType As String = ""

        Dim dataTbl As DataTable = Nothing                  'the current report dataTable
        Dim appendDate As Boolean = False
        Dim prependDate As Boolean = False
        Dim ctrlFilter As String = ""                       'the folder of PDF files to merge with each report
        Dim dlgFileNamesAry() As String = Nothing
        Dim mergeFiles As Boolean = False

        Dim layoutFile As String = ""
        Dim reportID As String = ""
        Dim exportDir As String = ""                        'target directory
        Dim tmpDir As String = ""

        Dim bColor As String = ""           'background color for each page
        Dim fName As String = ""            'font family used for entire report
        Dim baseName As String = ""
        Dim fileName As String = ""

        Dim reportFields() As String = Nothing      'report field array
        Dim filteredForDataList As String = ""      'the query listing the data rows, one report per row
        Dim tbl As String = ""
        Dim calcCols As String = ""
        Dim batchFileTitle As String = ""           'the batch list file
        Dim completedList As New List(Of String)    'the report files already processed
        Dim userFilter As String = ""               'report dataquery filter
        Dim dtFormat As String = ""                 'the date preceding or following the file name

        Dim reportQuery As String = ""              'dataquery having replaced any calc col references and calc col SELECT logic
        Dim reportFilterValue As String = ""            'the filter column value
        Dim reportFilterType As String = ""             'the filter column type

        Dim successCount As Integer = 0         'the count of successs in generating report content
        Dim beginProcessing As Date = Nothing              'batch start time
        Dim finishProcessing As Date                    'batch end time

        Dim idx As Integer = 0
        Dim fldIdx As Integer = 0
        Try
            Dim row As DataRow = ReadDataRow(reportKeyID, "", "", False)
            If row IsNot Nothing Then
                Dim useCurConn As String = row("Use_Current_Connection").ToString
                ' Only "No" switches to the row's stored connection; with no usable connection
                ' string the batch stops without a message.
                If useCurConn = "No" Then
                    connString = row("Data_Source_Connection").ToString
                End If
                If connString.Length = 0 Then Exit Try

                dbType = DatabaseTypeFromConnectionString(connString, False)
                ' Only Access, SQL Server, SQL Server Express and SQLite sources are accepted. An
                ' undetectable type stops silently, and any other type stops with a message when
                ' showMessages is True.
                Select Case dbType
                    Case FileTypeAccess, FileTypeSQL, FileTypeSQLEXP, FileTypeSQLite
                    Case ""
                        Exit Try
                    Case Else
                        If showMessages Then
                            Dim msg As String = "The data source type, " & dbType & ", is not compatible for this utility."
                            If gApp.IsMultiSourceApplication Then
                                msg &= " Use Designer To import the data into a temporary table in an Access or SQL database, then redirect the report query to that data table."
                            Else
                                msg &= " Please contact support for assistance."
                            End If
                            MessageBox.Show(msg, "Incompatible Data Source", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                        Exit Try
                End Select

                reportID = row("Report_Title").ToString
                reportQuery = row("Data_Query").ToString
                Dim calcFields As String = row("Data_Query_Calc").ToString
                ' The field names shown in the batch dialog are read from the query after
                ' calculated columns are added, so calculated fields can also be chosen.
                If reportQuery.Length > 0 Then
                    If calcFields.Length > 0 Then
                        reportQuery = InsertCalculatedFields(reportQuery, calcFields)
                    End If
                    reportFields = ReadFieldNamesFromQuery(reportQuery, False, False)
                End If

                Dim batchInfo As New dlgReportBatch
                ' The dialog fills the export folder, base name, date options, list query, merge
                ' folder and log path through ByRef arguments. A cancelled dialog clears
                ' exportDir, which ends the batch at the next line.
                If batchInfo.SelectBatchPDFOptions(exportDir, baseName, appendDate, prependDate, filteredForDataList, ctrlFilter, batchFileTitle, reportID, reportFields, reportKeyID) = False Then
                    exportDir = ""
                End If
                reportFields = Nothing
                batchInfo = Nothing
                If exportDir.Length = 0 Then Exit Try

                ' The folder and "temp\" are joined directly, so exportDir must end with a path
                ' separator. Every temp PDF from this batch is written here and removed in
                ' Finally.
                tmpDir = exportDir & "temp\"
                If Directory.Exists(tmpDir) = False Then Directory.CreateDirectory(tmpDir)

                ' With no log chosen, a new one is named from the current date and time, cleaned
                ' for use as a file name, in the export folder.
                If batchFileTitle.Length = 0 Then
                    Dim listName As String = CleanupFileName("ReportList_" & System.DateTime.Now.ToString)
                    batchFileTitle = exportDir & listName & ".txt"
                Else
                    If File.Exists(batchFileTitle) Then
                        Dim compList() As String = File.ReadAllLines(batchFileTitle)
                        If compList IsNot Nothing Then
                            For fldIdx = 0 To compList.GetUpperBound(0)
                                If compList(fldIdx).Length > 0 Then
                                    ' Lines starting "***" are headers, footers and duplicate
                                    ' notes written by this method. Every other line is an output
                                    ' name from an earlier run, and those names are skipped in
                                    ' this run.
                                    If compList(fldIdx).StartsWith("***") = False Then
                                        completedList.Add(compList(fldIdx))
                                    End If
                                End If
                            Next
                            compList = Nothing
                        End If
                    End If
                End If

                If row IsNot Nothing Then
                    'the batch process always uses the report's designer layout
                    bColor = row("Default_Color").ToString
                    fName = row("Default_Font").ToString

                    ' The layout is written once and reused for every row, and the row's colour
                    ' and font are read once for the whole batch.
                    layoutFile = WriteOutLayoutFile(row, reportID)
                    If layoutFile.Length = 0 Then
                        If showMessages Then MessageBox.Show("Cannot export the Layout file for " & reportID & ".", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Try
                    End If

                    ' PDFs in the merge folder are sorted by full path and added, in that order,
                    ' after each generated report.
                    If ctrlFilter.Length > 0 Then
                        dlgFileNamesAry = Directory.GetFiles(ctrlFilter, "*.pdf")
                        mergeFiles = dlgFileNamesAry IsNot Nothing
                        If mergeFiles Then mergeFiles = dlgFileNamesAry.Length > 0
                        If mergeFiles Then Array.Sort(dlgFileNamesAry)
                    End If

                    'load the data list first, then iterate through it and skip any row whose file name has already been processed
                    'then once the duplicate check passes, carry on with the remaining steps
                    ShowProgressBar("Loading Duplicate Checking List...")
                    ' The list query runs unfiltered; each of its rows produces one report and
                    ' supplies the filter values for it.
                    Dim listTbl As DataTable = ReadDataTable(connString, filteredForDataList, "", "", "", "", "", "", "", 0, False)
                    If listTbl IsNot Nothing Then
                        If listTbl.Rows.Count > 0 Then
                            If showMessages Then
                                ShowProgressBar("")
                                Dim msg As String = "There are " & listTbl.Rows.Count.ToString & " reports available. Do you want you continue?"
                                If MessageBox.Show(msg, "Continue?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Try
                            End If
                            ShowProgressBar("Creating Metadata...")

                            tbl = ReadTableNameFromQuery(filteredForDataList, False)
                            calcCols = ""
                            ' Every list column takes part in both the output name and the filter.
                            ' calcCols becomes "[Col1][Col2]..." so the name for a row is its
                            ' column values joined together.
                            Dim dataFldNames(listTbl.Columns.Count - 1) As String
                            Dim dataFldTypes(listTbl.Columns.Count - 1) As String
                            For idx = 0 To listTbl.Columns.Count - 1
                                dataFldNames(idx) = listTbl.Columns(idx).ColumnName
                                Dim typ As String = listTbl.Columns(idx).DataType.ToString
                                dataFldTypes(idx) = TranslateSystemTypeToCustom(typ, True)
                                calcCols &= "[" & dataFldNames(idx) & "]"
                            Next

                            beginProcessing = System.DateTime.Now
                            ' Marks the start of this run in the log with a "***" line, so the
                            ' next resume does not take it for an output name.
                            File.AppendAllText(batchFileTitle, ControlChars.NewLine & "***Batch File Started: " & beginProcessing.ToString & ControlChars.NewLine & "***" & StrDup(60, "-") & ControlChars.NewLine)

                            ' The date text is year_month_day with two-digit month and day.
                            ' Appending puts an underscore before it and prepending puts one after
                            ' it, so the file name and date stay separated.
                            If appendDate Or prependDate Then
                                Dim tdy As Date = Date.Today
                                dtFormat = tdy.Year.ToString & "_" & tdy.Month.ToString.PadLeft(2, "0"c) & "_" & tdy.Day.ToString.PadLeft(2, "0"c)
                                If appendDate Then
                                    dtFormat = "_" & dtFormat
                                Else
                                    dtFormat &= "_"
                                End If
                            End If

                            For idx = 0 To listTbl.Rows.Count - 1

                                '1. Get the Print file name
                                Dim reportFileName As String = ReplaceFieldNamesWithValues(listTbl.Rows(idx), dataFldNames, dataFldTypes, calcCols, True, False)
                                ' A name seen earlier, from the log or from this run, is logged as
                                ' a duplicate and not printed again.
                                If completedList.Contains(reportFileName) = False Then

                                    'file not seen before so begin processing it
                                    ShowProgressBar("Processing " & reportFileName & "...")
                                    ' The name is added to the list and the log before the report
                                    ' is printed, so a failed print is still treated as done on
                                    ' the next run.
                                    completedList.Add(reportFileName)
                                    File.AppendAllText(batchFileTitle, reportFileName & ControlChars.NewLine)

                                    'start the SELECT WHERE replacement process for the filters
                                    'where the column type is Date also format the value as a date
                                    userFilter = ""

                                    ' Builds "Col = value AND ..." from the current row, one
                                    ' condition per list column, quoting values by their
                                    ' translated type.
                                    For fldIdx = 0 To dataFldNames.GetUpperBound(0)
                                        '2. Get the filter name and value
                                        'save that in the report filter
                                        reportFilterValue = listTbl.Rows(idx)(dataFldNames(fldIdx)).ToString
                                        reportFilterType = dataFldTypes(fldIdx)
                                        Select Case reportFilterType
                                            ' Date values are formatted and wrapped in # for
                                            ' Access and in single quotes otherwise; an empty date
                                            ' is added with no value at all.
                                            Case "d", "dt"
                                                reportFilterValue = FormatDisplayText(reportFilterValue, dataFldTypes(fldIdx))
                                                If reportFilterValue.Length > 0 Then
                                                    If dbType = FileTypeAccess Then
                                                        reportFilterValue = "#" & reportFilterValue & "#"
                                                    Else
                                                        reportFilterValue = "'" & reportFilterValue & "'"
                                                    End If
                                                End If
                                            ' A column with an empty translated type is treated as
                                            ' text, with quotes doubled, so O'Neil becomes
                                            ' 'O''Neil'.
                                            Case ""
                                                reportFilterValue = "'" & reportFilterValue.Replace("'", "''") & "'"
                                            ' Any other type, such as numbers, is formatted and
                                            ' inserted without quotes.
                                            Case Else
                                                reportFilterValue = FormatDisplayText(reportFilterValue, dataFldTypes(fldIdx))
                                        End Select
                                        userFilter &= dataFldNames(fldIdx) & " = " & reportFilterValue & " AND "
                                    Next
                                    ' Removes the trailing AND: "CustID = 12 AND Region = 'West'
                                    ' AND " is trimmed to end in "AND", the last three characters
                                    ' are cut, and the result is "CustID = 12 AND Region =
                                    ' 'West'".
                                    userFilter = userFilter.Trim
                                    If userFilter.EndsWith("AND") Then userFilter = userFilter.Substring(0, userFilter.Length - 3)
                                    userFilter = userFilter.Trim
                                    ShowProgressBar("Reading Data for " & reportFileName)
                                    ' The row's filter is passed as the extra filter, so it joins
                                    ' the report's own query together with the usual security and
                                    ' Custom_Info steps.
                                    dataTbl = ReadDataByReportFilter(row, 0, "", userFilter, False, False)
                                    If dataTbl IsNot Nothing Then
                                        If dataTbl.Rows.Count > 0 Then

                                            '3. Write the report file out
                                            Dim uniqueName As String = CreateUniqueID()
                                            ' The temp PDF is named by the first 12 characters of
                                            ' a unique ID, so names from the report data can't
                                            ' collide inside the temp folder.
                                            uniqueName = uniqueName.Substring(0, 12)
                                            Dim tmpFilePath As String = tmpDir & uniqueName & ".pdf"
                                            ShowProgressBar("Printing " & reportFileName)
                                            ' Passing a full .pdf path makes PrintPreviewReport
                                            ' save the export under exactly this name, with
                                            ' messages and preview off.
                                            PrintPreviewReport(dataTbl, layoutFile, reportID, "", False, True, tmpFilePath, False, bColor, fName, "", tbl, "", "", False, False)
                                            ' The pause gives the export time to finish before the
                                            ' file's existence is checked; a PDF that does not
                                            ' appear in time is skipped for this row.
                                            WaitASec(5)
                                            If File.Exists(tmpFilePath) Then
                                                Dim nameHasFields As Boolean = False
                                                Dim targetFile As String = ""
                                                Dim baseFilePath As String = baseName
                                                ' A base name containing "[" has its [Column] tokens
                                                ' filled from the current list row, so each row can
                                                ' get its own file name.
                                                If baseFilePath.Contains("[") Then
                                                    nameHasFields = True
                                                    baseFilePath = ReplaceFieldNamesWithValues(listTbl.Rows(idx), dataFldNames, dataFldTypes, baseName, True, False)
                                                End If
                                                baseFilePath = CleanupFileName(baseFilePath)

                                                '4. Build the target file name
                                                If appendDate Then
                                                    targetFile = exportDir & baseFilePath & dtFormat & ".pdf"
                                                ElseIf prependDate Then
                                                    targetFile = exportDir & dtFormat & baseFilePath & ".pdf"
                                                Else
                                                    ' Without a date and without field tokens, a free
                                                    ' name is found by counting: "Invoice.pdf" is tried
                                                    ' first, then "Invoice_1000001.pdf",
                                                    ' "Invoice_1000002.pdf" and so on. With field tokens
                                                    ' the copy below replaces any existing file.
                                                    If nameHasFields Then
                                                        targetFile = exportDir & baseFilePath & ".pdf"
                                                    Else

                                                        Dim sfx As Integer = 1000000
                                                        Dim app As String = ""
                                                        targetFile = exportDir & baseFilePath & app & ".pdf"
                                                        Do Until File.Exists(targetFile) = False
                                                            sfx += 1
                                                            app = "_" & sfx.ToString
                                                            targetFile = exportDir & baseFilePath & app & ".pdf"
                                                        Loop
                                                    End If

                                                End If

                                                ' The report PDF goes first and the sorted merge
                                                ' files follow it in the combined target file.
                                                If mergeFiles Then
                                                    Dim doneFiles As New ArrayList
                                                    doneFiles.Add(tmpFilePath)
                                                    For fldIdx = 0 To dlgFileNamesAry.GetUpperBound(0)
                                                        doneFiles.Add(dlgFileNamesAry(fldIdx))
                                                    Next
                                                    If CombineFiles(doneFiles, targetFile) Then
                                                        'print files successfully created
                                                    End If
                                                    doneFiles = Nothing
                                                Else
                                                    ' The copy overwrites an existing target, and the
                                                    ' success count goes up only if the target file then
                                                    ' exists.
                                                    File.Copy(tmpFilePath, targetFile, True)
                                                    If File.Exists(targetFile) Then
                                                        successCount += 1
                                                    End If
                                                End If
                                            End If
                                            ShowProgressBar("System Pause...")
                                            WaitASec(5)
                                        End If
                                    End If
                                Else
                                    ' Duplicate lines start with "***", so the resume loader
                                    ' ignores them later.
                                    File.AppendAllText(batchFileTitle, "***DUPLICATE: " & reportFileName & ControlChars.NewLine)
                                End If
                            Next
                            dataFldNames = Nothing
                            dataFldTypes = Nothing
                        End If
                        listTbl = Nothing
                    End If
                End If
                row = Nothing
            End If
            ShowProgressBar("")
            Dim finalMessage As String
            finishProcessing = Date.Now 'endtime

            ' The summary is written only when the batch reaches this point. The early Exit Try
            ' paths jump past it to Finally.
            finalMessage = "***" & FormatNumber(successCount, 0) & " Reports saved to " & exportDir & "." & ControlChars.NewLine
            finalMessage &= ControlChars.NewLine
            finalMessage &= "***" & StrDup(60, "-") & ControlChars.NewLine &
                "***Batch File Processing Ended: " & finishProcessing.ToString & ControlChars.NewLine &
                "***Processing Time: " & DateDiff(DateInterval.Minute, beginProcessing, finishProcessing).ToString & " Minutes" & ControlChars.NewLine &
                "***" & StrDup(60, "-")
            If batchFileTitle.Length > 0 Then
                File.AppendAllText(batchFileTitle, finalMessage)
            End If
            WriteErrorLog(finalMessage, "", showMessages)

        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            ShowProgressBar("")
            ' Runs on every exit path, so temp PDFs do not pile up in the export folder.
            If tmpDir.Length > 0 Then
                If Directory.Exists(tmpDir) Then DeleteDirectoryContents(tmpDir)
            End If
            dataTbl = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds a date to a file name before or after its base name, keeping the folder and extension.
    ''' For example "C:\Out\Report.pdf" with append becomes "C:\Out\Report_yyyy_MM_dd.pdf", and with
    ''' prepend the date goes first followed by an underscore. Text that IsDate rejects returns the
    ''' path unchanged.
    ''' </summary>
    Private Function FileAppendPrependDate(dateText As String, filePath As String, appendDate As Boolean, Optional dateFormat As String = "") As String
        Dim reportFilePath As String = filePath
        Dim fExt As String = Path.GetExtension(filePath)
        Dim fDir As String = Path.GetDirectoryName(filePath)
        Dim baseFileName As String = Path.GetFileNameWithoutExtension(filePath)
        Try
            If IsDate(dateText) Then
                Dim tdy As Date = CDate(dateText)
                If dateFormat.Length = 0 Then
                    dateText = tdy.Year.ToString & "_" & tdy.Month.ToString.PadLeft(2, "0"c) & "_" & tdy.Day.ToString.PadLeft(2, "0"c)
                Else
                    ' A given dateFormat is applied with Visual Basic's Format instead of the
                    ' default year_month_day pattern.
                    dateText = Format(tdy, dateFormat)
                End If
                filePath = ""
                If fDir.EndsWith("\") = False Then fDir &= "\"
                If appendDate Then
                    filePath = baseFileName & "_" & dateText
                Else
                    filePath = dateText & "_" & baseFileName
                End If
                reportFilePath = fDir & filePath & fExt
            End If

        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
        Return reportFilePath
    End Function
#End Region

#Region "Report Email Templates"
    ''' <summary>
    ''' Returns the stored email subject template for a table, or "" after logging any exception.
    ''' </summary>
    Friend Function EmailSubjectTemplate(tableName As String) As String
        Dim result As String = ""
        Try
            result = UserPrefRead(tableName, _sectionKeyEmailTemplate, False)
        Catch ex As Exception
            result = ""
            WriteToLog(ex, False, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns the stored document file name template for a table, or "" after logging any
    ''' exception.
    ''' </summary>
    Friend Function ReportFilenameTemplate(tableName As String) As String
        Dim result As String = ""
        Try
            result = UserPrefRead(tableName, _sectionKeyDocumentTemplate, False)
        Catch ex As Exception
            result = ""
            WriteToLog(ex, False, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Opens the text builder on the email subject preference key, so what it saves is what
    ''' EmailSubjectTemplate and ReportSubjectFilenameTemplates read for the same table.
    ''' </summary>
    Friend Sub EditEmailSubjectTemplate(ByRef curRow As DataRow, tableName As String, fieldNames As String, fieldTypes As String)
        Dim txtDlg As New dlgTextBuilder
        Try
            txtDlg.ShowTextBuilder(curRow, fieldNames, fieldTypes, tableName, _sectionKeyEmailTemplate, "Edit Email Subject Template", "")
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            txtDlg = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Same as EditEmailSubjectTemplate but on the document file name key.
    ''' </summary>
    Friend Sub EditEmailFileNameTemplate(ByRef curRow As DataRow, tableName As String, fieldNames As String, fieldTypes As String)
        Dim txtDlg As New dlgTextBuilder
        Try
            txtDlg.ShowTextBuilder(curRow, fieldNames, fieldTypes, tableName, _sectionKeyDocumentTemplate, "Edit Email Document Name Template", "")
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            txtDlg = Nothing
        End Try
    End Sub

    Friend Sub ReportSubjectFilenameTemplates(ByRef curRow As DataRow, ByRef emailSubjectTemplate As String, ByRef filenameTemplate As String, tableName As String, currentKeyID As String, reportTitle As String)
        Dim idx As Integer = 0
        Try
            Dim subTxt As String = UserPrefRead(tableName, _sectionKeyEmailTemplate, False)
            If subTxt.Length > 0 Then
                ' Tokens are replaced only when the text has both brackets and a row is given;
                ' otherwise the template is used with its tokens left in place.
                If subTxt.Contains("[") And subTxt.Contains("]") Then
                    If curRow IsNot Nothing Then
                        Dim flds(curRow.Table.Columns.Count - 1) As String
                        For idx = 0 To curRow.Table.Columns.Count - 1
                            flds(idx) = curRow.Table.Columns(idx).ColumnName
                        Next
                        ' Nothing is passed for the types, so values are inserted without per-type
                        ' formatting.
                        subTxt = ReplaceFieldNamesWithValues(curRow, flds, Nothing, subTxt, True, False)
                        flds = Nothing
                    End If
                End If
            End If

            ' In the subject, @TITLE takes the full report title, including any part in
            ' parentheses.
            If subTxt.Contains("@TITLE") Then
                subTxt = subTxt.Replace("@TITLE", reportTitle)
            End If
            emailSubjectTemplate = subTxt

            Dim fileTitle As String = UserPrefRead(tableName, _sectionKeyDocumentTemplate, False)
            If fileTitle.Length > 0 Then
                If fileTitle.Contains("[") And fileTitle.Contains("]") Then
                    If curRow IsNot Nothing Then
                        Dim flds(curRow.Table.Columns.Count - 1) As String
                        For idx = 0 To curRow.Table.Columns.Count - 1
                            flds(idx) = curRow.Table.Columns(idx).ColumnName
                        Next
                        fileTitle = ReplaceFieldNamesWithValues(curRow, flds, Nothing, fileTitle, True, False)
                        flds = Nothing
                    End If
                End If
            End If
            If fileTitle.Contains("@TITLE") Then
                ' For the file name, a trailing part in parentheses is removed first. For example
                ' "Invoice (12)" has "(" at position 8, Substring(0, 7) gives "Invoice", and
                ' @TITLE becomes "Invoice".
                If reportTitle.Contains("(") Then    'remove the bracketed title string; this will be added automatically in .pdf output form
                    Dim bPos As Integer = reportTitle.LastIndexOf("(")
                    reportTitle = reportTitle.Substring(0, bPos - 1).Trim
                End If
                fileTitle = fileTitle.Replace("@TITLE", reportTitle)
            End If
            filenameTemplate = fileTitle
        Catch ex As Exception
            emailSubjectTemplate = ""
            filenameTemplate = ""
            WriteToLog(ex, True, "")
        End Try
    End Sub
#End Region

End Class
