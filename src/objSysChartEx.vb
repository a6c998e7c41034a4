Class objSysChartEx
	Inherits objTbl

	'set properties that are specific to this database table
	Private _tableNameEx As String = "System_ChartEx"
	''' <summary>
	''' Every pipe-separated list below is read by position against this one (27 entries, with
	''' KeyID at index 0). Adding, removing or moving a field means editing each list at the
	''' same index.
	''' </summary>
	Private _fldNamesEx As String = "KeyID|" _
																		& "IsActive|IsDeleted|Application_Access|Team_Access|" _
																		& "IsEdited|Editor|EditDate|Created_By|Created_Date|" _
		& "Chart_Name|Reference_No|Chart_Description|Is_Reporter_Chart|" _
		& "Table_Menus|" _
		& "Security_List|" _
		& "Use_Current_Connection|Data_Source_Type|Custom_Action|Data_Source_Name|Data_Source_Connection|" _
		& "Data_Query|Data_Query_Calc|" _
		& "Chart_Design|" _
		& "Data_Key_Field|" _
     & "Custom_Info|" _
     & "System_ChartEx_ID"

	Private _fldLabelsEx As String = "System Key|" _
																		& "Record Is Active|Marked For Deletion|Application Name|Team Names|" _
																		& "Is Edited|Last Editor|Last Edited On|Created By / Date||" _
		& "Chart Name / Ref. No.||Description|Include on Main Menu Charts List|" _
		& "View From Table(s)|" _
		& "Chart Readers|" _
		& "Use Current Connection|Data Source Type / Action||Connection Name|Connection String|" _
		& "Data Query|Calculated Columns|" _
		& "Chart Designer||" _
     & "Custom Info|" _
     & "Chart Designer ID"

	Private _fldTypesEx As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|" _
																		& "VARCHAR|VARCHAR|NUMERIC|VARCHAR|DATETIME|" _
		& "VARCHAR|BIGINT|VARCHAR|VARCHAR|" _
		& "TEXT|" _
		& "TEXT|" _
		& "VARCHAR|VARCHAR|VARCHAR|VARCHAR|TEXT|" _
		& "TEXT|TEXT|" _
		& "TEXT|" _
		& "VARCHAR|" _
     & "TEXT|" _
     & "VARCHAR"

	Private _fldLengthsEx As String = "100|4|4|50|255|" _
																		& "4|50|0|50|0|" _
		& "100|0|200|4|" _
		& "0|" _
		& "0|" _
		& "4|50|30|255|0|" _
		& "0|0|" _
		& "0|" _
		& "50|" _
     & "0|" _
     & "255"

	Private _fldFormatsEx As String = "sys|sys|sys|sys|sys|" _
																		& "sys|sys|sys||dt|" _
		& "|nt|||" _
		& "|" _
		& "|" _
		& "|||||" _
		& "||" _
		& "|" _
		& "|" _
     & "|" _
     & ""

	Private _fldRequiredEx As String = "|||||" _
																		& "|||||" _
		& "x||||" _
		& "x|" _
		& "|" _
		& "|||||" _
		& "x||" _
		& "x|" _
		& "|" _
     & "|" _
     & ""

	Private _fldVisibleEx As String = "|x|x|||" _
																		& "|||x|x|" _
		& "x|x|x|x|x|" _
		& "x|" _
		& "x|x|x|x||" _
		& "x||" _
		& "x|" _
		& "|" _
     & "|" _
     & ""

	Private _fldCalcsEx As String = "|@DEFAULT(Yes)|@DEFAULT(No)|||" _
																		& "@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|@CREATORNAME|@CREATEDATE|" _
		& "|||@DEFAULT(Yes)|" _
		& "|" _
		& "|" _
		& "@DEFAULT(Yes)||@IF([Custom_Info] = '' ! No Custom Action ! @LEFTPAREN([Custom_Info]))|||" _
		& "||" _
		& "|" _
		& "|" _
     & "|" _
     & "[Chart_Name] ([Reference_No])"

	Private _fldControlsEx As String = "txt|chktxt|chktxt|txt|txt|" _
																			& "txt|txt|txt|txt-ro|txt-ro|" _
			& "txt|txt-ro|txt-m|chktxt|lst-3|" _
			& "lst-10|" _
			& "chktxt|cbo|txt-ro|txt-btn-ro|txt|" _
			& "txt-script-4|txt|" _
			& "txt-script-6|" _
			& "txt|" _
       & "txt|" _
       & "txt"

	Private _fldButtonsEx As String = "||||||||||" _
																			& "||||" _
			& "Menu;Add;Delete|Add;Delete|" _
			& "|||||" _
			& "Edit||Open|" _
			& "||"

	Private _fldWidthsEx As String = "1|1|1|1|1|" _
																			& "1|1|0.5|1|1|" _
			& "1.75|1.25|1|1|1|" _
			& "1|1|1|1|1|" _
			& "1|1|1|1|1|" _
			& "1|1"

	Private _fldGroupsEx As String = "|1+||||" _
																			& "|||1+||" _
			& "1+||||" _
			& "||" _
			& "|1+||||" _
       & "|||||"

	Private _fldSectionsEx As String = "||||||||||" _
																			& "Name & Describe the Chart; Choose the View Menu-@byg|||||" _
			& "Chart Security Options-@byg|" _
			& "If the data is in THIS database, check 'Use Current Connection'; otherwise select the Data Source Type-@byg||||" _
			& "|||" _
			& "Select the Chart Design Elements-@byg|||"

	''' <summary>
	''' Both names must match entries in _fldNamesEx exactly.
	''' </summary>
	Private _column2FieldEx As String = "Security_List"
	Private _restartColumn1FieldEx As String = "Use_Current_Connection"
	Private _defaultColumnWidthEx As Integer = 320
	Private _defaultColumnWidthEx2 As Integer = 220
	Private _navigatorFldEx As String = "System_ChartEx_ID"
	Private _dupCheckFldEx As String = "System_ChartEx_ID"
	Private _copyFieldEx As String = "Chart_Name"
	Private _colorFldEx As String = "IsActive"
	Private _colorFieldsEx As String = "IsActive"
	Private _autoNumFieldEx As String = "Reference_No"
	''' <summary>
	''' Reference_No is numbered from 100000, and a copied record gets a new number rather than
	''' the source's.
	''' </summary>
	Private _autoNumStartEx As Integer = 100000
	Private _crossLinkFldEx As String = ""
	Private _condFmtValueFieldEX As String = ""
	Private _storageFolderSettingEx As String = ""
	Private _storageFieldEx As String = ""
	Private _defSortEx As String = "Chart_Name ASC"
	Private _filterFieldsEx As String = "IsActive"
	Private _formTitleEx As String = "Chart Designer"
	Private _typeAheadFieldsEx As String = ""
	Friend _usingCustomOptions As Boolean = False
	Private _autoNumIncrementOnCopyEx As Boolean = True
	Private _allowEnterToTabDownEx As Boolean = False
	Private _enableSectionAddButtonEX As Boolean = True

	Private _parentTableEx As String = ""
	Private _parentKeyFldEx As String = ""
	Private _parentNavFldEx As String = ""
	Private _childTablesEx As String = ""
	Private _optionBtnsEx As String = "Show Chart+"
	''' <summary>
	''' Field initializers run in declaration order. This copies "Show Chart+" only because it
	''' sits below _optionBtnsEx; moved above it, it would be Nothing.
	''' </summary>
	Private _optionSheetBtnsEx As String = _optionBtnsEx
	Private _newItemOptionsEx As String = ""

	Private _fldsToHide As New List(Of String)

	Private _subFormFields As String = ""
	Private _userIsEditingCharts As Boolean = False

	Friend Overrides Sub InitializeDesign()
		Try
			'use the custom variables to set the standard variables
			_allowEditWithoutParentKey = False
			_autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx
			_enableSectionAddButton = _enableSectionAddButtonEX

			'keep this fldlabels to check for RestartColumn
			_fldLabelsDef = _fldLabelsEx
			_fldVisibleDef = _fldVisibleEx
			_fldRequiredXNH = _fldRequiredEx

			'if the user wants to change options disable the section add button on new items
			Dim useLabels As String = _fldLabelsEx
			Dim useVisible As String = _fldVisibleEx
			If _usingCustomOptions Then
				_fldRequired = _fldRequiredEx.Replace("nh", "")
				ReadCustomOptions(useLabels, useVisible, _fldNamesEx, _tableNameEx, "")
			Else
				_fldRequired = _fldRequiredEx
			End If

			'set the standard variables to read the data
			If Not SecurityEnabled() Then _fldsToHide.Add("Security_List")

			_fldLabels = useLabels
			_fldVisible = useVisible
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
			_enableSectionAddButton = _enableSectionAddButtonEX

			_storageFolderSetting = _storageFolderSettingEx
			_storageField = _storageFieldEx

			_typeAheadFields = _typeAheadFieldsEx
			_condFmtValueField = _condFmtValueFieldEX
			_restartColumn1Field = _restartColumn1FieldEx

			'set this variable only if the calling program did not
			If _newTbl Is Nothing Then _newTbl = CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)

		Catch ex As Exception
			'there was a problem with the initialization
			WriteToLog(ex, True, "")

		End Try

	End Sub

	''' <summary>
	''' Chart records are always read from this database, whatever their own
	''' Data_Source_Connection holds.
	''' </summary>
	Friend Overrides Function ActiveConnection() As String
		'we want to use the current connection for this db
		Return CurrentConnectionString

	End Function

	Friend Overrides Sub CloseTableObject()
		''' this procedure allows you to perform specific actions when the table window is closed with the 'close' pushpin icon
		''' clean up memory (arraylists or objects used in fillLists)
		''' close other table objects that were open with their own dataviews
		On Error Resume Next

	End Sub

	''' <summary>
	''' fills all listboxes from the array list
	''' </summary>
	''' <param name="cFlds">the controlFields object with all fields in the dataview</param>
	''' <remarks>controls array is sorted by tab index</remarks>
	Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)
		Dim tempList As New ArrayList
		Dim toFillLists As New ArrayList
		Dim allFlds() As String = _fldNames.Split("|"c)
		Dim allControls() As String = _fldControls.Split("|"c)
		Dim visibleFields() As String = _fldVisible.Split("|"c)

		Try
			'loop the visible fields collection
			Dim fldFilter As String = FILTER_ACTIVE
			Dim fldName As String = ""
			Dim showBlank As Boolean = True
			Dim isRequired As Boolean = True
			Dim x As Integer = 0
			' The loop runs over allControls and indexes visibleFields and allFlds with the
			' same x, so those lists must be at least as long as the controls list. A shorter
			' one throws, is logged, and leaves the lists unfilled.
			For x = 0 To allControls.GetUpperBound(0)
				If visibleFields(x) = "x" Then
					'get the field name from the allFlds that is equal to the current position in the allControls guide
					fldName = allFlds(x)
					showBlank = True
					isRequired = True
					'get the tag (command to lookup information was stored in collection together with the fieldname)
					If allControls(x) = "cbo-refresh" Or allControls(x) = "cbo-refresh-" Then
						'refreshes the pick list with the most current values
						RunToolsOption(fldName, "", "", gBase.ACTION_COMBOBOXREFRESH, "")
					ElseIf allControls(x) = "txt" Or allControls(x).StartsWith("txt") Then
						'if this is a typeahead field, get the list of values from the typeahead table (tblAutoFill)
						'the typeahead table is updates when data is posted or cleared
						'refer to the _typeAheadFields list
						'(to just add all the values form the table without reading each record and that it is current)
						' or to update the typeahead table with the current database records,
						' click Tools > Read Typeahead list in the Design Menu
						TypeAheadFillList(fldName)
					Else
						'add code here to fill combo and list boxes with a standard pick list from tblAutoFill
						Select Case fldName
							Case "Data_Source_Type"
								' The only pick list filled directly: the import source types.
								Dim importList() As String = ImportTypesAll.Split("|"c)
								cFlds.FillComboListBox(importList, fldName, showBlank, isRequired, False)
								importList = Nothing
							Case Else
								' Clearing the name keeps this field out of toFillLists, so
								' lst-3 and lst-10 fields such as Table_Menus are not filled
								' here.
								fldName = ""
						End Select
					End If
					If fldName.Length > 0 Then
						'add the current fieldName to the list of fieldNames where the list will be loaded with values
						toFillLists.Add(fldName)
						'call the procedure to fill an internal arraylist and assign it to the combobox row source (make sure only combo boxes have a nonblank arraylist
						If tempList IsNot Nothing Then
							'if the temp list is set, then fill the listbox, this command is inserted based on items added into the internal arraylist
							If tempList.Count > 0 Then
								cFlds.FillComboListBox(tempList, fldName, showBlank, isRequired, False)
								'clear the contents of the temporary list (reset for the next list
								tempList.Clear()
							End If
						End If
					End If
				End If
			Next
			'at the end of all statements, fill the list fields listed in the
			FillListBoxes(cFlds, toFillLists)

		Catch ex As Exception
			WriteToLog(ex, True, "")
		Finally
			If tempList IsNot Nothing Then
				tempList.Clear()
				tempList = Nothing
			End If
			If toFillLists IsNot Nothing Then
				toFillLists.Clear()
				toFillLists = Nothing
			End If
			allFlds = Nothing
			allControls = Nothing
			visibleFields = Nothing
		End Try

	End Sub

	Friend Overrides Sub FillListUpdated(ByRef thisList As ArrayList, fieldName As String)
		''' this procedure is called when the pick list routine is disabled (from the fillcolumnchoice button on the table design)
		''' use it to allow the editor to fill the listbox each time the selection changes
		Try


		Catch ex As Exception
			WriteToLog(ex, True, "")
		Finally
		End Try

	End Sub

	Friend Overrides Sub PageModeUpdated(ByRef cFlds As ctrlFlds, currentPageMode As String)
		''' use this procedure to allow disabling controls or hiding groups based on the data in the first page
		''' at the time the pagemode property is updated on the table design input
		Try
			If cFlds IsNot Nothing Then
				' Checked on every page-mode change, so the list stays disabled in all modes
				' while security is off.
				If _fldsToHide.Contains("Security_List") Then
					cFlds.EnableControl("Security_List", FLDTYPE_MEMO, False, False, False)
				Else
					'code to hide or disable sections or fields if one or more items are checked
					cFlds.EnableControl("Security_List", FLDTYPE_MEMO, True, False, False)
				End If
			End If

		Catch ex As Exception

		Finally
		End Try

	End Sub

	Friend Overrides Function RunToolsOption(fieldName As String, buttonText As String, fieldValue As String, ctrlAction As Integer, currentKeyID As String) As Boolean
		''' this procedure loads data to (or from) another table
		''' this procedure can be used to run reports
		Dim res As Boolean = False
		Dim fldFilter As String = FILTER_ACTIVE

		Try
			' A button caption is checked first; ctrlAction is consulted only for other
			' captions.
			Select Case buttonText
				Case "Show Chart"
					OpenChartDesigner()
				Case Else
					Select Case ctrlAction
						'---------------------------------------
						Case gBase.ACTION_TEXTBOXLOSTFOCUS
						Case gBase.ACTION_COMBOBOXCHANGED
							'---------------------------------------
							Dim tblName As String = ""
							Dim keyFld As String = ""
							Dim keyID As String = ""
							Select Case fieldName
								Case _parentNavFld
									tblName = _parentTable
									keyFld = _parentKeyFld
								Case Else
									Exit Try
							End Select
							If fieldValue.Length > 0 Then keyID = ReadKeyByNavigatorValue(tblName, fieldName, fieldValue, False)
							'here is where you would call a form and pass on the id number
							_cFlds.SetFieldValue(keyID, keyFld, "")
						Case gBase.ACTION_COMBOBOXREFRESH
							'---------------------------------------
							Dim tblList As New ArrayList
							Select Case fieldName
								Case _parentNavFld
									tblList = gBase.ReadFieldList(_parentTable, fieldName, fldFilter, "", False, False)
								Case Else
									Exit Try
							End Select
							_cFlds.FillComboListBox(tblList, fieldName, True, True, False)
							'clean up an arraylist object
							tblList.Clear()

							'---------------------------------------
						Case gBase.ACTION_COMBOBOXREFRESHEDIT
							Dim tbl As String = ""
							Dim keyFld As String = ""
							Dim isSingle As Boolean = (fieldValue.Length = 0)
							Dim tblCols As String = ""
							'look in both tables
							Select Case fieldName
								Case Else
									Exit Try
							End Select
							'---------------------------------------
						Case gBase.ACTION_BTNBROWSE
						Case gBase.ACTION_BTNCUSTOM
							Select Case fieldName
								Case "Data_Query"
									EditDataQuery(_cFlds, False)
								Case "Chart_Design"
									OpenChartDesigner()
								Case "Table_Menus"
									Dim useTable As String = _cFlds.SelectedListItem(fieldName)
									' Compared in lower case so "Delete" and "delete" both
									' remove; every other button text opens the table picker.
									If buttonText.ToLower = "delete" Then
										'remove value
										_cFlds.RemoveListValue(useTable, fieldName)
									Else
										Dim tblList() As String = gBase.AppAllTables(True).Split("|"c)
										useTable = ShowListBox(tblList, "", "Choose The Table Name", True, False, False, False)
										' A blank choice from the picker adds nothing.
										If useTable.Length > 0 Then
											_cFlds.AddValueToList(useTable, fieldName, True)
										End If
										tblList = Nothing
									End If
								Case "Data_Source_Name"
									ChooseDataSource(_cFlds)
								Case Else
									Exit Select
							End Select
							'---------------------------------------
						Case gBase.ACTION_BTNNEWITEM
							'---------------------------------------
						Case gBase.ACTION_BTNCUSTOMNEWITEM
							'---------------------------------------
						Case gBase.ACTION_BTNCOLOR
							gBase.ShowColorDialog(_cFlds, fieldName, fieldValue)
							'---------------------------------------
						Case gBase.ACTION_LISTBOXDBLCLICK
							'---------------------------------------
						Case gBase.ACTION_CHECKLISTBOXCLICK
							'---------------------------------------
						Case gBase.ACTION_CHECKBOXCHANGED
							Select Case fieldName
								Case "Use_Current_Connection"
									' Only "Yes" copies the current database type, name and
									' connection string into the source fields. Switching to
									' "No" keeps whatever was there for the user to replace.
									If fieldValue = "Yes" Then
										_cFlds.SetFieldValue(CurrentDatabaseType, "Data_Source_Type", "")
										_cFlds.SetFieldValue(CurrentDatabase, "Data_Source_Name", "")
										_cFlds.SetFieldValue(_connString, "Data_Source_Connection", "")
									End If
								Case Else
									Exit Try
							End Select
					End Select
			End Select
			res = True

		Catch ex As Exception
			res = False
			WriteToLog(ex, True, "")

		Finally
		End Try

		Return res

	End Function

	Friend Overrides Function ValidateDataRow(ByRef dRow As DataRow, isNewRecord As Boolean, promptUser As Boolean) As Boolean
		''' this function returns true or false if the current datarow passes all validation rules
		''' the dRow is either a new datarow that is about to be added or the current fields in a datarow that is being edited
		''' data tables are used to open datasets and to add records
		''' but a new dataRow is passed to the fillControls routine
		Dim res As Boolean = False
		Dim useRequired As String = _fldRequired

		Try

			' While this flag is set the save is refused with a False result, so the stored
			' design cannot fall out of step with an open designer.
			If _userIsEditingCharts Then
				MessageBox.Show("The Chart Designer is still open; make sure the design properties are correct, then click the 'OK' button on the Designer to save your changes.", "Chart Designer Is Open", MessageBoxButtons.OK, MessageBoxIcon.Information)
				Exit Function
			End If

			Dim allFlds() As String = _fldNames.Split("|"c)

			'SECTION 1 - perform standard validation based on special design rules
			If dRow("Use_Current_Connection").ToString = "No" Then
				Dim fldVals() As String = _fldRequired.Split("|"c)
				Dim x As Integer = 0
				For x = 0 To allFlds.GetUpperBound(0)
					Dim fld As String = allFlds(x)
					Select Case fld
						Case "Data_Source_Name", "Data_Source_Type"
							' x is the field's position in _fldNames, so _fldRequired must
							' have at least as many entries as _fldNames.
							fldVals(x) = "x"
						Case Else
					End Select
				Next
				useRequired = String.Join("|", fldVals)
				fldVals = Nothing
			End If

			' An empty key field gets the first name in _fldNames, which is KeyID, before the
			' standard checks run.
			If dRow("Data_Key_Field").ToString.Length = 0 Then
				dRow("Data_Key_Field") = allFlds(0)
			End If

			allFlds = Nothing

			'SECTION 2 - validate data based on assigned pick list values
			'-------------------------------------------------------

			'start with the standard validation routine
			'this routine calls 'DOEditingDone' before saving the data for an editor pick list
			'(names added into drop down lists while in the edit mode)
			'This procedure also validates all fields based on special rules that may
			'differ form the rules that were set for the form
			'example: a section may not be hidden, but based on the data in one or more fields
			'the section might be flagged required (if one val then one or more fields are required)
			res = ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels, _fldFormats,
													_fldLengths, useRequired, _fldCalcs, _fldControls, isNewRecord, promptUser)

			'check for proper data formats, etc
			If _isValidatingDataEntry = False Then
				'code to handle invalid data (use with ValidateField to check current field)
			End If

		Catch ex As Exception
			WriteToLog(ex, True, "")
			res = False
		Finally
		End Try

		Return res

	End Function

	Friend Function ActiveCharts(ByRef chartList As ArrayList, tableName As String, Optional chartListFilter As String = "") As Boolean
		''' returns the names of the active charts that the current user may read for a table
		Dim res As Boolean = False
		Dim resFilter As String = ""
		Dim tblView As DataTable = Nothing

		Dim currentUser As String = UserName()
		Try
			' The caller always gets a fresh list, empty when nothing matches. The result is
			' True only when at least one chart name was added.
			chartList = New ArrayList

			If tableName.Length > 0 Then
				resFilter = ListEntryFilter("Table_Menus", tableName)
			End If

			'reader rules: security will be disabled for managers
			Dim ruleFilter As String = SecurityFilterByUserKey(_tableName)
			' When SecurityFilterByUserKey returns nothing, no reader restriction is added.
			If ruleFilter.Length > 0 Then
				If resFilter.Length = 0 Then resFilter = ruleFilter Else resFilter &= " AND " & ruleFilter
			End If

			' The active-record filter is always applied, and added only once. With no table
			' name and no security rule, every active chart is listed.
			If resFilter.Length = 0 Then
				resFilter = FILTER_ACTIVE
			ElseIf Not resFilter.Contains(FILTER_ACTIVE) Then
				resFilter &= " AND " & FILTER_ACTIVE
			End If

			tblView = ReadTableData(False, 0, resFilter, _defSort, False, False, False)

			If tblView IsNot Nothing Then
				If tblView.Rows.Count > 0 Then
					For Each dRow As DataRow In tblView.Rows
						chartList.Add(dRow("Chart_Name").ToString)
						res = True
					Next
				End If
			End If


		Catch ex As Exception
			res = False
			WriteToLog(ex, False, "")
		Finally
			tblView = Nothing
		End Try

		Return res

	End Function

	Private Sub OpenChartDesigner()
		Dim keyID As String = _cFlds.GetFieldValue(_keyFld)
		' The designer is read-only whenever the record is not in a page mode.
		Dim isReadOnly As Boolean = (_cFlds.PageModeCurrent = PGModeNone)
		Dim msg As String = ""
		Dim canRead As Boolean = True
		Try
			' A record without a key has nothing to chart, so nothing opens and no message is
			' shown.
			If keyID.Length > 0 Then
				Dim qDT As DataTable = ReadQueryBuilderDataTable(_cFlds, "", True)
				If qDT IsNot Nothing Then
					Dim dInfo As String = _cFlds.GetFieldValue("Custom_Info")
					Dim chartName As String = _cFlds.GetFieldValue("Chart_Name")
					Dim designStr As String = _cFlds.GetFieldValue("Chart_Design")

					'translate from the current custom info a command that will 'convert' the current table
					If dInfo.Length > 0 Then
						canRead = ConvertTablePerCustomInfo(qDT, dInfo)
					End If

					' When ConvertTablePerCustomInfo returns False the designer is skipped
					' with no message.
					If canRead Then
						msg = ""
						ShowChartDesigner(qDT, designStr, chartName, isReadOnly)
					End If
				Else
					msg = "This query is not correct, or it isn't reading any data based on your selections. Open the Query Builder and review your choices."
					MessageBox.Show(msg, "No Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
				End If
			End If
		Catch ex As Exception
			WriteToLog(ex, True, "")
		End Try

	End Sub

	'utility function used to show the dialog within the form class instance - no need to swap out code
	Friend Function ShowChartDesigner(ByRef dataTbl As DataTable, ByRef designText As String, chartName As String, Optional isReadOnly As Boolean = False) As Boolean
		Dim res As Boolean = False
		Dim chartDef As New dlgChartDesigner
		Dim canWrite As Boolean = (Not isReadOnly)
		Try

			chartDef.IsOpenFromPrintOptions = isReadOnly
			If Not isReadOnly Then
				' Edit mode alone is not enough; the user must also pass UserCanEditCharts,
				' otherwise the designer opens without write access.
				canWrite = UserCanEditCharts()
			End If
			res = chartDef.ShowChartDesigner(dataTbl, designText, chartName, canWrite)

			' The design is written back only when the dialog reports success, the record is
			' editable and the text is non-empty. Cancelling or an empty design never
			' overwrites Chart_Design.
			If res And Not isReadOnly And designText.Length > 0 Then
				_cFlds.SetFieldValue(designText, "Chart_Design", "")
			End If

		Catch ex As Exception
			WriteToLog(ex, True, "")
		Finally
			' Runs even when the dialog throws, so the designer form is always closed.
			chartDef.Close()
			chartDef = Nothing
		End Try

		Return res

	End Function

End Class
