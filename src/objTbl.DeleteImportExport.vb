Imports baseTalvelia.gBase
Imports DataReports.DGData

Partial Friend Class objTbl

	' Base object for a table, allowing you to instantiate multiple tables/forms
	' to work with several tables at once

	' child-parent related properties


#Region "Delete Record Functions"
	''' <summary>
	''' removes record from the database.
	''' IMPORTANT: this should never be called when editing or adding
	''' </summary>
	''' <param name = "selectedKey">key value of row to be deleted</param>
	Friend Function DeleteRecord(ByRef selectedKey As String, promptUser As Boolean,
			Optional purgeRecord As Boolean = False, Optional unDeleteRecord As Boolean = False,
			Optional navigatorValue As String = "", Optional doRefresh As Boolean = True) As Boolean

		' Returns False unless a save or delete touched at least one row; the only other True is a
		' missing row when no prompt is shown.
		DeleteRecord = False

		Dim selectedRow As DataRow = Nothing
		Dim setIsDeletedTo As String = "Yes"
		Dim rowIsAlreadyFlagged As Boolean = False
		Dim msg As String = "Do you want to DELETE the selected record(s)?"
		Dim recs As Integer = 0

		Try
			' With both the key and the navigator value empty nothing is read and the result stays
			' False.
			If selectedKey.Length > 0 Or navigatorValue.Length > 0 Then
				' read the data row based on selected key, or navigator #
				selectedRow = ReadDataRow(selectedKey, navigatorValue, "", False)
				If selectedRow IsNot Nothing Then
					' see if row is already flagged for deletion
					rowIsAlreadyFlagged = (selectedRow.Item(FLD_DELETE).ToString = "Yes")

					' if unDeleteRecord is TRUE, then it is a class call directly
					' for a record that is currently marked 'Yes'
					If unDeleteRecord Then setIsDeletedTo = "No"

					If promptUser = True Then
						If unDeleteRecord Then
							' if we are undeleting a record, no need to ask permission to delete
							msg = "Do you want to UNDELETE the selected record(s)?"
						ElseIf rowIsAlreadyFlagged Then
							' row is already marked as 'deleted', warn user VERY strongly because doing so will ERASE it from the database!
							msg = "This selection is already marked for deletion... do you want to PERMANENTLY delete it?"
						ElseIf purgeRecord Then
							' user is removing record from the database permanently
							msg = "Do you want to PERMANENTLY DELETE the selected record(s)?"
						Else
							' just changing row's isDeleted value from
							' 'No' to 'Yes' to flag it as deleted
							msg = "Do you want to DELETE the selected record(s)?"
						End If

						' prompt user for permission to continue
						If MessageBox.Show(msg, "Ready?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
							' selectedKey is ByRef, so the caller can tell a declined prompt apart
							' from a failed delete; both return False.
							selectedKey = "CANCEL"
							GoTo endDeleteRecord
						End If
					End If

					' A row already flagged as deleted is erased on a second delete even without
					' purgeRecord; an undelete never reaches this branch.
					If (rowIsAlreadyFlagged = True Or purgeRecord = True) And
							unDeleteRecord = False Then

						' delete the record from the database permanently    

						Dim sSql = "DELETE FROM " & _tableName & " WHERE " & _
									FLD_KEYID & " = '" & selectedKey.Replace("'", "''") & "'"
						' The file and link cleanup below only runs when this DELETE actually
						' removed a row.
						recs = ExecuteUpdateQuery(_connString, sSql, False, False)

						' also delete any supporting photos... if photo storage
						' folders are set up for this table...
						If recs > 0 Then
							If _storageField.Length > 0 Then
								' remove files from the record's storage folder and delete folder
								If StorageFolderVerify(False) Then
									' The record's own folder, as StorageFolderInitiate makes it,
									' e.g. "C:\Docs\Parts\<KeyID>\".
									Dim targetFolder As String = IO.Path.Combine(_storageFolder, _tableName) & "\" & selectedKey & "\"
									If IO.Directory.Exists(targetFolder) Then
										gFiles.DeleteDirectoryContents(targetFolder)
										gFiles.DeleteFolder(targetFolder)
									End If
								End If

								' remove any key links from table
								If _crossLinkFld.Length > 0 Then
									sSql = "DELETE FROM " & _tblSysLinks &
										" WHERE Parent_Table = '" & _tableName &
										"' AND ( Record1_KeyID = '" & selectedKey.Replace("'", "''") &
										"' OR Record2_KeyID = '" & selectedKey.Replace("'", "''") & "' ) "

									ExecuteUpdateQuery(_connString, sSql, False, False)
								End If
							End If
						End If
					Else
						' if deleteValue is 'No', then user is restoring a previously
						' deleted record; otherwise mark this record as deleted

						Dim needToSave = True
						' restoring previously-deleted record...
						If selectedRow(FLD_DELETE).ToString = setIsDeletedTo Then
							' do not resave because nothing is different
							needToSave = False
						End If

						' When the flag already holds the target value nothing is saved and recs
						' stays 0, so no child cascade, no event and no navigator refresh follow,
						' and the call returns False.
						If needToSave Then
							selectedRow.BeginEdit()
							selectedRow(FLD_DELETE) = setIsDeletedTo
							selectedRow.EndEdit()
							recs = SaveDataRow(selectedRow, False, False, True)
						End If
					End If

					If recs > 0 Then
						' do a child delete
						If _isParentTable Then
							ChildDeleteUndeleteRecords(selectedKey, setIsDeletedTo, purgeRecord Or (rowIsAlreadyFlagged And Not unDeleteRecord))
						End If

						RowDeletedOrUndeleted(selectedRow, setIsDeletedTo, purgeRecord)

						_navTbl.Rows.Clear()

						If _frmIsOpen And doRefresh = True Then
							' A False result means the navigator could not apply the change in
							' place, so it is reloaded with the user filter and default sort.
							If _cNav.UpdateNavigatorWithChange(selectedRow, False, True) = False Then
								LoadNavigator(True, True, 0, _userFilter, _defSort, False, False)
							Else
								' row is out of displayed view but load nav record at index value
								SetPageMode(False, False)
							End If
						End If

						DeleteRecord = True
					End If
				Else
					' no corresponding record in the database
					If promptUser = True Then
						' user can pick a different record to delete
						MessageBox.Show("Unable to find this record in the database; has another user made changes to this record or removed it?.", "Record Not Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
					Else
						' event is called by close-form event;
						' allow user to close it anyway if record isn't there...
						DeleteRecord = True
					End If
				End If
			End If

		Catch ex As Exception
			WriteToLog(ex, True, "")
		Finally
			selectedRow = Nothing
		End Try
endDeleteRecord:
	End Function

	''' <summary>
	''' Builds one statement per child table and runs them as a single batch. Child rows are matched
	''' on _parentKeyFld equal to the parent key. With a purge they are deleted; otherwise only
	''' IsDeleted and the system fields change, e.g. "UPDATE Items SET &lt;system fields&gt;,
	''' IsDeleted = 'No' WHERE ParentKey = 'K1'".
	''' </summary>
	Private Sub ChildDeleteUndeleteRecords(ByVal parentKeyID As String, ByVal setIsDeletedValue As String,
				ByVal purgeChildRecords As Boolean)
		' make a batch call to deleting linked child records
		' based on the passed-in parentKey value.
		' "setIsDeletedValue" identifies whether to make a soft or hard delete
		Try
			Dim recs As Integer = 0
			Dim whereClause = ""
			Dim updateChildRecordsQry = ""
			Dim updateList() As String = Nothing

			If _isParentTable = True Then
				' only parent tables actually clean up their child records...
				If _childTables IsNot Nothing Then
					If _childTbls.Count > 0 Then
						updateChildRecordsQry = SystemFieldUpdateQry()
						whereClause = _parentKeyFld & " = '" & parentKeyID.Replace("'", "''") & "'"

						ReDim updateList(_childTbls.Count - 1)
						Dim ndx = 0
						For ndx = 0 To _childTbls.Count - 1
							Dim tblName = ""
							If tblName.Length = 0 Then tblName = _childTbls(ndx)

							If purgeChildRecords = True Then
								updateList(ndx) = "DELETE FROM " & tblName &
									" WHERE " & whereClause

							Else
								updateList(ndx) = "UPDATE " & tblName &
									" SET " & updateChildRecordsQry & ", " &
									"IsDeleted = '" & setIsDeletedValue & "'" &
									" WHERE " & whereClause
							End If
						Next

						' The affected-row count is not used; failures surface only through the
						' batch helper.
						recs = ExecuteUpdateQueryArray(_connString, updateList, False, False)
						updateList = Nothing
					End If
				End If
			End If

		Catch ex As Exception
			WriteToLog(ex, True, "")
		End Try
	End Sub


#End Region


#Region "Data Management"

	Private Function DeduplicateTable(ByVal filterText As String) As Boolean
		' de-dupe sorts the passed in data table and removes the duplicate
		' rows based on the passed-in DupCheckFields; then we cycle through
		' the respective removed rows and delete them from the database
		' PARAMS: if filterText is not empty, then only those rows are checked

		DeduplicateTable = False
		Dim selectedTbl As DataTable = Nothing
		Dim showText = "in this table"
		Dim removedRows As New ArrayList
		Dim dupCheckText = ""
		Dim recs = 0

		Try
			If filterText.Length > 0 Then showText = "currently displayed in the Navigator"
			If MessageBox.Show("Do you want to de-duplicate all records " &
								showText & "?", "Deduplicate Data?",
								MessageBoxButtons.YesNo, MessageBoxIcon.Question) =
								System.Windows.Forms.DialogResult.Yes Then

				' An empty filterText reads the whole table.
				selectedTbl = ReadTableData(False, 0, filterText, "", False, False, False)

				If selectedTbl IsNot Nothing Then
					If selectedTbl.Rows.Count > 0 Then
						Dim newField = ""
						Dim newSort = ""

						' Cancelling the field dialog skips the summary and the navigator reload;
						' Finally still clears the progress bar.
						If ShowDeDuplicateDlg(newField, newSort, _fldNames, _tableName, _dupCheckFld) = False Then GoTo endDedupe

						' The edit-date order is passed to the de-dupe, so the newest or the
						' oldest copy in each group comes first.
						Dim sortText = FLD_EDITDATE
						If newSort.ToUpper.Contains("NEW") Then
							sortText &= " DESC"
						Else
							sortText &= " ASC"
						End If

						' this function de-dupes the passed-in table based on the dupCheckText
						' and returns the autoNumberField values for replicated records
						removedRows = mData.DeDuplicateTable(selectedTbl, removedRows, newField, _keyFld,
								   sortText, True, False, False)

						If removedRows.Count > 0 Then
							Dim msg = FormatNumber(removedRows.Count, 0) &
								" records have been marked as duplicates based on " &
								"the '" & newField & "' values; do you want to delete them?"

							If MessageBox.Show(msg, "Continue?", MessageBoxButtons.YesNo,
									   MessageBoxIcon.Question) =
										System.Windows.Forms.DialogResult.Yes Then
								'----------------------------------------------------------------------
								' removedRows is an arraylist of key_IDs of the de-duped rows
								' now we cycle through them and delete them from the database...
								'----------------------------------------------------------------------
								_isBatchEditing = True

								For Each key As String In removedRows
									' No prompt, no purge and no per-row refresh: a live duplicate
									' is soft-deleted, a duplicate already flagged is erased
									' permanently, and the view is reloaded once after the loop.
									If DeleteRecord(key, False, False, False, "", False) Then
										recs = recs + 1

										' Progress text is refreshed every 25 deletions to keep
										' the UI responsive without redrawing per row.
										If recs Mod 25 = 0 Then
											ShowProgressBar(recs.ToString & " Deleted...")
										End If
									End If
								Next

								_isBatchEditing = False
							End If
						End If
					End If

					ShowProgressBar("")

					If recs > 0 Then
						DeduplicateTable = True

						MessageBox.Show(FormatNumber(recs, 0) & " records were removed.",
							"Deduplication Finished", MessageBoxButtons.OK, MessageBoxIcon.Information)
					End If

					' An open form reloads its navigator with the filter cleared. Otherwise the
					' sheets reload, filtered by the parent key only if they are child worksheets.
					If _frmIsOpen = True Then
						LoadNavigator(True, True, 0, "", _defSort, True, False)

					Else
						' resets the sheet data tables...

						Dim keyWord = _parentKeyFld & " = '" & Replace(_parentRecordKeyID, "'", "''") & "'"
						If _sheet IsNot Nothing Then
							_sheet.LoadDataByParent(If(_sheet._isChildWorksheet, keyWord, ""))
						End If

						If _altSheet IsNot Nothing Then
							If Not _altSheet._isChildWorksheet Then keyWord = ""
							_altSheet.LoadDataByParent(keyWord)
						End If
		
					End If
				End If
			End If

		Catch ex As Exception
			WriteToLog(ex, True, "")
			DeduplicateTable = False

		Finally
			selectedTbl = Nothing
			ShowProgressBar("")
		End Try

endDedupe:

	End Function

	Friend Sub ChildTablesUpdateParentID(ByVal showResultsMessage As Boolean)
	' update all of the child tables that are attached to 
	' this parent table, based on the value in the parent
	' navigatorField record

		Dim recs As Integer = 0, updateQ As String = SystemFieldUpdateQry()
		Dim ndx = 0

		Try
		If _isParentTable = True Then
			If showResultsMessage = True Then
				If MessageBox.Show("Do you want to update all linked (child) records with the current name of this record?",
					 "Update Child Records?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) =
					System.Windows.Forms.DialogResult.No Then
					Exit Sub
				End If
			End If

			' build command string for each child table to update the parentID value 

			Dim sSql = "UPDATE <tablename>" &
				   " SET " & updateQ & ", " &
				   _parentNavFld & " = (SELECT " & _parentNavFld &
				   " FROM " & _tableName &
				   " WHERE " & _tableName & "." & FLD_KEYID &
				   " = <tablename>." & _parentKeyFld & ")"

			Dim updParent() As String = Nothing
			' If _childTbls was never filled, GetUpperBound throws and the exception is only
			' logged.
			ReDim updParent(_childTbls.GetUpperBound(0))

			For ndx = 0 To _childTbls.GetUpperBound(0)
				Dim tblName = _childTbls(ndx)

				' An empty table name leaves its array slot as Nothing.
				If tblName.Length > 0 Then
					If tblName.Length > 0 Then
						updParent(ndx) = sSql.Replace("<tablename>", tblName)
					End If
				End If
			Next

			recs = ExecuteUpdateQueryArray(_connString, updParent, False, False)
			updParent = Nothing

			If showResultsMessage = True Then
				MessageBox.Show(FormatNumber(recs, 0) & " records updated.",
					"Update Succeeded", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If

			' Child sheets reload for the last record so they show the new parent names.
			If _fPage IsNot Nothing Then LoadChildSheetData(_lastRecordKey, False)
		End If

		Catch ex As Exception
			WriteToLog(ex, False, "")
		End Try
	End Sub

	Private Sub UpdateFieldFromLookup()
	' update the value of this table FROM another whose
	' table name and fieldvariables are preset in the 
	' lookup table
		Dim recs As Integer = 0

		Try
			recs = UpdateTableFromLookupSource(_tableName)
			' The navigator reloads only when rows changed, and it reloads with filter and sort
			' cleared.
			If recs > 0 Then LoadNavigator(True, True, 0, "", "", True, False)
					
		Catch ex As Exception
			WriteToLog(ex, False, "")
		End Try
	End Sub

	Friend Sub ExportData(ByVal filterText As String, ByVal recordKeyID As String,
			ByVal exportAll As Boolean, ByVal exportDisplayed As Boolean,
			ByVal exportRecord As Boolean, Optional ByVal showMessage As Boolean = False)
		Dim selectedTbl As DataTable = Nothing	' datatable holder for read function
		Dim showText = "in this table"
		Dim recs As Integer = 0
		Dim preview As Boolean = True
		Dim selectedKeys As ArrayList

		Try
			' The order decides the scope: an explicit filter wins, then the selected sheet rows
			' or the single record, and with neither all rows with IsDeleted = 'No' are exported.
			If filterText.Length > 0 Then
				showText = "all records currently displayed?"

			ElseIf recordKeyID.Length > 0 Then
				' record row is selected

				If exportRecord = True Then
					' export ONLY the ACTIVELY SELECTED records from the sheet; get their keyIDs...
					selectedKeys = Nothing

					' _sheet is preferred; _altSheet is asked only when _sheet is Nothing.
					If _sheet IsNot Nothing Then
						selectedKeys = _sheet.SelectedRowIDs()

					ElseIf _altSheet IsNot Nothing Then
						selectedKeys = _altSheet.SelectedRowIDs()
					End If

					If selectedKeys IsNot Nothing Then
						showText = "the selected record(s)?"

						' Builds a quoted IN list, e.g. keys A1 and B'2 give "'A1', 'B''2', ",
						' which after trimming becomes "KeyFld IN ('A1', 'B''2')".
						For Each key As String In selectedKeys
							filterText &= "'" & Replace(key, "'", "''") & "', "
						Next

						selectedKeys.Clear()
						' Trim removes the trailing space first so TrimEnd can strip the final
						' comma.
						filterText = filterText.Trim
						filterText = filterText.TrimEnd(","c)
						filterText = _keyFld & " IN (" & filterText & ")"

					Else
						' use single keyID
						showText = "the current record?"
						filterText = _keyFld & " = '" & recordKeyID.Replace("'", "''") & "'"
					End If

				Else
					' visible record is current so get its ID
					showText = "the current record?"
					filterText = _keyFld & " = '" & recordKeyID.Replace("'", "''") & "'"
				End If

			Else
				showText = "all records in this table?"
				filterText = "IsDeleted = 'No'"
			End If

			' open preview dialog to allow users to specify export fields
			If showMessage = True Then
				preview = (MessageBox.Show("Do you want to export " & showText, "Export Data?",
					MessageBoxButtons.YesNo, MessageBoxIcon.Question) =
					System.Windows.Forms.DialogResult.Yes)
			End If

			If preview = True Then
				selectedTbl = ReadTableData(False, 0, filterText, "", False, False, False)

				If selectedTbl IsNot Nothing Then
					If selectedTbl.Rows.Count > 0 Then
						recs = DataExportFromTable(selectedTbl, "", _tableName,
										_fldNames, _fldTypes, _fldLengths, "", "", False, False, False, True, False, "add")

						showText = FormatNumber(recs, 0) & " records exported."
						' A negative count is the export helper's failure signal.
						If recs = 0 Then
							showText = "No records were exported."
						ElseIf recs = 1 Then
							showText = "This record was successfully exported."
						ElseIf recs < 0 Then
							showText = "The Export failed; please review the log files for information."
						End If

						WriteErrorLog(showText, "Data Export From " & _tableName, showMessage)
					End If
				End If
			End If

		Catch ex As Exception
			WriteToLog(ex, showMessage, "")

		Finally
			selectedTbl = Nothing
			ShowProgressBar("")
		End Try
	End Sub

	Friend Function ImportData(Optional ByVal showMessage As Boolean = False, Optional parentKey As String = "") As Integer
		Dim importFilePath As String = ""
		Dim msg As String = ""
		Dim recs As Integer = 0
		Dim parSQL = ""
		Dim noMsg As String = ""
		Dim recalcImportTable As Boolean = True
		Dim i As Integer = 0

		Try
			_reloadGrid = False
			' The staging table is emptied so rows from an earlier import are not saved again.
			If _newTbl.Rows.Count > 0 Then _newTbl.Rows.Clear()

			recs = ImportRecords(importFilePath, _newTbl, noMsg, recalcImportTable,
							 _tableName, _fldNames, _keyFld,
							 ACCESS_DBPWD, _parentKeyFld, parentKey, False)

			If recs > 0 Then
				Dim proceedWithImport = True
				If showMessage = True Then
					proceedWithImport = False
					If MessageBox.Show("There are " & FormatNumber(recs, 0) &
						   " records available to import into this database... do you want to proceed?",
						  "Finish Importing?", MessageBoxButtons.YesNo,
						  MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
						proceedWithImport = True
					End If
				End If

				If proceedWithImport = True Then
					' Cleared in Finally, so a failed import never leaves the flag set.
					_isImporting = True

					' if child table, look up name of parent record that
					' matches the parentKey value

					If _newTbl IsNot Nothing Then
						' When the imported data has no parent key column the key is dropped and
						' no parent-name update is built.
						If Not _newTbl.Columns.Contains(_parentKeyFld) Then
							parentKey = ""
						Else
							If _isChildTable = True And parentKey.Length > 0 Then
								Dim parVal = ReadFieldValueByKey(_parentTable, _parentNavFld, parentKey, False)

								If parVal.Length > 0 Then
									Dim updQ = SystemFieldUpdateQry()
									parVal = parVal.Replace("'", "''")
									' This update covers every row with this parent key, including
									' rows that existed before the import.
									parSQL = "UPDATE " & _tableName & " SET " &
									updQ & ", " & _parentNavFld & " = '" & parVal & "' " &
									"WHERE " & _parentKeyFld & " = '" & parentKey.Replace("'", "''") & "'"
								End If
							End If
						End If

						If recalcImportTable = True Then
							RecalculateDataTable(_newTbl)

							' DEDUP CHECK: REMOVE ROWS WITH DUPLICATE VALUES IN _DUPCHECKFLD
							'    to prevent listing same values multiple times
							If _dupCheckFld.Length > 0 Then
								Dim vals = ReadFieldList(_dupCheckFld, "IsDeleted = 'No'", "")
								If vals IsNot Nothing Then
									' Iterating backwards keeps the remaining indexes valid while
									' rows are deleted; AcceptChanges then drops the deleted rows
									' before saving.
									For i = _newTbl.Rows.Count - 1 To 0 Step -1
										Dim dupKeyLookup As String = _newTbl.Rows(i).Item(_dupCheckFld).ToString
										' Only values of active rows block an import row; values
										' held only by soft-deleted rows do not.
										If vals.Contains(dupKeyLookup) Then _newTbl.Rows(i).Delete()
									Next
									vals = Nothing
									_newTbl.AcceptChanges()
								End If
							End If
						End If

						' From here recs counts rows actually saved, not rows offered by the file.
						recs = 0

						If _newTbl.Rows.Count > 0 Then
							ShowProgressBar("Importing Table...")

							recs = SaveDataTable(_newTbl, _connString, _tableName, _fldNames,
									  _fldTypes, True, showMessage, _keyFld, _navigatorFld)

							Dim uCase = _tableName
							If recs > 0 Then
								' refresh data from lookup table...
								If _fldControls.Contains("cbo-as") = True Then
									ShowProgressBar("Updating Custom Lists...")

									Dim fldArray() As String = _fldNames.Split("|"c)
									Dim ctlArray() As String = _fldControls.Split("|"c)

									' Relies on _fldNames and _fldControls listing the fields in
									' the same pipe-delimited order, so index i names the same
									' field in both.
									For i = 0 To ctlArray.GetUpperBound(0)
										If ctlArray(i) = "cbo-as" Or ctlArray(i).Contains("cbo-as") Then
											Dim vals = gBase.ReadFieldList(_tableName, fldArray(i), FILTER_ACTIVE, "", False, False)
											If vals IsNot Nothing Then
												uCase = _tableName
												ChangeAppsettingsTable(uCase, fldArray(i))
												If SysSaveCustomSetting(LKUP_FILLIST, uCase, fldArray(i), "", vals) = True Then
												End If
											End If
										End If
									Next
									fldArray = Nothing
									ctlArray = Nothing

									ShowProgressBar("")
								End If
							End If
						End If
					End If

					_reloadGrid = (recs > 0)

					' The parent-name update runs only after at least one row was saved.
					If recs > 0 And parSQL.Length > 0 Then
						ShowProgressBar("Updating " & _parentNavFld.Replace("_", " ") & " Field...")
						Dim recs2 = ExecuteUpdateQuery(CurrentConnectionString, parSQL, False, False)
					End If

					' feedback for import...
					ShowProgressBar("")

					msg = FormatNumber(recs, 0) & " records imported."
					If recs = 0 Then
						msg = "No records were imported."
					ElseIf recs = 1 Then
						msg = "One record was successfully imported."
					ElseIf recs < 0 Then
						msg = "The Import failed; please review the log files for information."
					End If

					WriteErrorLog(msg, "Data Imported Into " & _tableName, showMessage)

					LoadNavigator(True, True, 0, "", _defSort, False, showMessage)
				End If
			End If

		Catch ex As Exception
			WriteToLog(ex, showMessage, "")
			' An exception returns -1, the same value reported as a failed import.
			recs = -1

		Finally
			_isImporting = False
		End Try

		Return recs

	End Function

	Private Function SwapAutoNumberValues(ByVal rowOneKey As String,
			ByVal rowTwoKey As String, ByVal moveDown As Boolean) As Boolean
		' reads the passed rows and swaps their autoNumber values
		SwapAutoNumberValues = False
		' If both keys are equal only one row comes back, the two-row check fails and the result
		' stays False.
		Dim msg = _keyFld & " = '" & Replace(rowOneKey, "'", "''") & "' OR " & _keyFld & " = '" & Replace(rowTwoKey, "'", "''") & "'"
		Dim selectedTbl As DataTable = Nothing
		Dim rowOne As DataRow = Nothing, rowTwo As DataRow = Nothing
		Dim valOne = ""
		Dim valTwo = ""
		Dim x As Integer = 0

		Try
			_isImporting = True
			selectedTbl = ReadTableData(False, 0, msg, "", False, False, False)

			If selectedTbl IsNot Nothing Then
				If selectedTbl.Rows.Count = 2 Then
					For x = 0 To 1
						If selectedTbl.Rows(x).Item(_keyFld).ToString = rowOneKey Then
							rowOne = selectedTbl.Rows(x)
						ElseIf selectedTbl.Rows(x).Item(_keyFld).ToString = rowTwoKey Then
							rowTwo = selectedTbl.Rows(x)
						End If
					Next

					If rowOne IsNot Nothing And rowTwo IsNot Nothing Then
						valOne = rowOne.Item(_autoNumField).ToString
						valTwo = rowTwo.Item(_autoNumField).ToString

						' Swapping equal values would change nothing, so one side is nudged by 1
						' first. Both "005" moving down: valOne becomes "006", so rowOne gets
						' "005" and rowTwo "006"; moving up: valTwo becomes "004", so rowOne gets
						' "004". Equal non-numeric VARCHAR values are swapped unchanged.
						If valOne = valTwo Then
							If _autoNumFieldType = FLDTYPE_VARCHAR Then
								' only alphanumeric fields save the leading zeros...
								If IsNumeric(valOne) Then
									If moveDown = True Then
										valOne = (CInt(valOne) + 1).ToString
									Else
										valTwo = (CInt(valTwo) - 1).ToString
									End If

									If _autoNumIsItem Then
										' add leading zeros
										If valOne.Length < 3 Then valOne = valOne.PadLeft(3, "0"c)
										If valTwo.Length < 3 Then valTwo = valTwo.PadLeft(3, "0"c)
									End If
								End If

							Else
								If moveDown = True Then
									valOne = CStr(CDbl(valOne) + 1)
								Else
									valTwo = CStr(CDbl(valTwo) - 1)
								End If
							End If
						End If

						rowOne.BeginEdit()
						rowOne.Item(_autoNumField) = valTwo
						rowOne.EndEdit()

						rowTwo.BeginEdit()
						rowTwo.Item(_autoNumField) = valOne
						rowTwo.EndEdit()

						Dim recs As Integer = SaveDataRow(rowOne, False, False, True)
						' Counts as success if either save returned 0 or more; AutoNumbersSwapped
						' fires only then.
						SwapAutoNumberValues = (recs >= 0)

						recs = SaveDataRow(rowTwo, False, False, True)
						If SwapAutoNumberValues = False Then
							SwapAutoNumberValues = (recs >= 0)
						End If

						If SwapAutoNumberValues Then
							AutoNumbersSwapped(rowOne, rowTwo, _autoNumField)
						End If
					End If
				End If
			End If

		Catch ex As Exception
			WriteToLog(ex, True, "")

		Finally
			selectedTbl = Nothing
			rowOne = Nothing
			rowTwo = Nothing
			_isImporting = False
		End Try

	End Function

	Friend Function ToggleYesNoValue(ByVal keyList As ArrayList, ByVal fieldName As String)

		ToggleYesNoValue = False
		Dim recs As Integer = 0
		Dim i As Integer = 0

		Try
			Dim totalRows As Integer = keyList.Count - 1
			For i = 0 To totalRows
				Dim key As String = keyList(i).ToString
				If key.Length > 0 Then
					Dim selectedRow As DataRow = ReadDataRow(key, "", "", False)
					If selectedRow IsNot Nothing Then
						' toggle value
						Dim currVal As String = selectedRow(fieldName).ToString
						' Only an exact, case-sensitive "No" becomes "Yes"; any other value,
						' including empty or "yes", becomes "No".
						If currVal = "No" Then
							currVal = "Yes"
						Else
							currVal = "No"
						End If

						selectedRow.BeginEdit()
						selectedRow(fieldName) = currVal
						selectedRow.EndEdit()

						Dim saved As Integer = SaveDataRow(selectedRow, False, False, True)

						If saved > 0 Then
							recs = recs + 1
						End If
					End If
				End If
			Next

			If recs > 0 Then
				ToggleYesNoValue = True
				WriteErrorLog("ToggleYesNoValue Complete" & vbNewLine & recs.ToString & " records updated.", "", False)
			End If
		Catch ex As Exception
			ToggleYesNoValue = True
			WriteToLog(ex, True, "")

		Finally
			ShowProgressBar("")
			' Batch-edit mode is switched off here whatever the caller set.
			_isBatchEditing = False
		End Try
	End Function

	Friend Function RenumberAutoNumField(ByVal filterText As String, Optional ByVal sortText As String = "",
				Optional ByVal keyList As ArrayList = Nothing, Optional ByVal gapNo As Integer = 1,
				Optional ByVal startNo As Long = 1) As Boolean

		RenumberAutoNumField = False

		Dim newNavNo As Long = startNo
		Dim i As Integer = 0, s As Integer = 0, x As Integer = 0

		Try
			' if keyList has no passed-in values, then use this method to redo
			' the ENTIRE list of active records, not merely those from a filtered navigator...
			If sortText.Length = 0 Then
				If keyList Is Nothing Then
					' sort the navigator by active toc order if no sortfield
					' is passed in
					sortText = _defSort
				End If
			End If

			' in case we have others clicking other menu options after renumbering...
			If keyList IsNot Nothing Then If keyList.Count > 0 Then sortText = ""

			If _autoNumField.Length > 0 Then
				If sortText.Length > 0 Then
					' rebuild dataset in sort order... get sorted rowindex values
					Dim selectedTbl As DataTable = ReadTableData(False, 0, filterText, sortText, True, False, False)

					If selectedTbl IsNot Nothing Then
						Dim maxCnt = selectedTbl.Rows.Count.ToString

						'1 make sure we have re-sorted
						Dim viewOrder As DataView
						' The sort is reapplied on the client and ToTable copies the rows in that
						' order before they are saved.
						viewOrder = selectedTbl.DefaultView
						viewOrder.Sort = sortText
						selectedTbl = viewOrder.ToTable

						For x = 0 To selectedTbl.Rows.Count - 1
							ShowProgressBar("Updating " & (x + 1).ToString & " of " & maxCnt & "...")
							selectedTbl.Rows(x).BeginEdit()
							' With startNo 1 and gapNo 10 the values run "001", "011", "021";
							' padding stops at three digits, so 1000 stays "1000".
							Dim newValue As String = newNavNo.ToString.PadLeft(3, "0"c)
							selectedTbl.Rows(x).Item(_autoNumField) = newValue
							selectedTbl.Rows(x).EndEdit()
							Dim recs As Integer
							Dim currRow As DataRow = selectedTbl.Rows(x)
							recs = SaveDataRow(currRow, False, False, True)

							If recs > 0 Then
								i = i + 1
							End If

							' The number advances even when a save fails, leaving a gap for that
							' row.
							newNavNo = newNavNo + gapNo
						Next
					End If

					selectedTbl = Nothing

				Else
					' de-selected a row from displayed records...
					If keyList IsNot Nothing Then
						For s = 0 To keyList.Count - 1
							If keyList(s).ToString.Length > 0 Then
								ShowProgressBar("Updating " & s.ToString & " of " & keyList.Count.ToString & "...")
								Dim selectedRow As DataRow = ReadDataRow(keyList(s).ToString, "", "", False)
								If selectedRow IsNot Nothing Then
									' A copy of each row is kept before editing; _origRow ends up
									' holding the last one.
									_origRow = selectedRow.Table.NewRow
									_origRow.ItemArray = selectedRow.ItemArray

									selectedRow.BeginEdit()
									Dim newValue As String = newNavNo.ToString.PadLeft(3, "0"c)
									selectedRow.Item(_autoNumField) = newValue
									selectedRow.EndEdit()
									Dim recs As Integer = SaveDataRow(selectedRow, False, False, True)
									If recs > 0 Then
										i = i + 1
									End If

									' Keys with no matching row are skipped without using up a
									' number.
									newNavNo = newNavNo + gapNo
								End If
								selectedRow = Nothing
							End If
						Next
					End If
				End If
			End If

			If i > 0 Then
				RenumberAutoNumField = True
				WriteErrorLog("RenumberAutoNumberField Complete" & vbNewLine & i.ToString & " records updated.", "", False)
			End If

		Catch ex As Exception
			RenumberAutoNumField = True
			WriteToLog(ex, True, "")

		Finally
			ShowProgressBar("")
		End Try
	End Function

#End Region

End Class
