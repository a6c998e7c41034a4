' Handles record actions on the worksheet grid: keyboard shortcuts, menu and button handlers for
' adding, editing, copying, deleting, undeleting and purging records, plus batch edit, column
' navigation, email address export and column alignment. Most record actions gather key IDs from
' the grid with SelectedRowIDs or DisplayedRowIDs and pass them to RecordSelected. RecordSelected
' raises _RequestEdit for the host to act on, then reloads the grid only when refreshGrid is True
' after the event returns. Each action sets _isEditing to True while it runs and resets it in a
' Finally block. Errors are logged through gLogs.WriteToLog rather than rethrown.
Imports System.IO

Partial Friend Class ctrlSheet
	Inherits System.Windows.Forms.UserControl

	''' <summary>
	''' Finds the row whose first cell equals recordKeyID and selects the row after it, wrapping to
	''' row 0 after the last row. It returns that row's _keyField value, which can come from a
	''' different column than the one used for matching. If recordKeyID is empty or not found,
	''' nextRowIdx stays -1, nothing changes and "" is returned. A cell whose Value is Nothing
	''' throws; the exception is logged and the function returns whatever selectedKey held at that
	''' point.
	''' </summary>
	Friend Function SelectNextRow(ByVal recordKeyID As String, Optional ByVal raiseClickEvent As Boolean = True) As String
		Dim nextRowIdx As Integer = -1
		Dim selectedKey As String = ""
		Dim strNavKeyFld As String = ""
		Dim i As Integer = 0
		Try
			With DataGridView1
				If recordKeyID.Length > 0 Then
					For i = 0 To .Rows.Count - 1
						If .Rows(i).Cells(0).Value.ToString = recordKeyID Then
							nextRowIdx = i + 1
							Exit For
						End If
					Next
				End If
				' Wrap-around example: with 5 rows and the key in row 4, nextRowIdx becomes 5,
				' which exceeds 4, so it resets to 0.
				If nextRowIdx > .Rows.Count - 1 Then nextRowIdx = 0
				If nextRowIdx > -1 Then
					If .SelectedRows.Count > 0 Then
						' Walks backwards because deselecting a row removes it from SelectedRows,
						' so iterating forwards would skip entries as the indexes shift.
						For i = (.SelectedRows.Count - 1) To 0 Step -1
							.Rows(.SelectedRows(i).Index).Selected = False
						Next
					End If
					.Rows(nextRowIdx).Selected = True
					selectedKey = .Rows(nextRowIdx).Cells(_keyField).Value.ToString
					SetDisplayedRowIndex(nextRowIdx)

					If raiseClickEvent And _isLoaded Then
						If _navKeyFld.Length > 0 Then strNavKeyFld = .Rows(nextRowIdx).Cells(_navKeyFld).Value.ToString
					End If
					' Keeps the control's notion of the current record in step with the new
					' selection, and stores its row position in _lastKeyIndex.
					_currentRecordKeyID = .Rows(nextRowIdx).Cells(0).Value.ToString
					_lastKeyIndex = nextRowIdx
				End If
			End With
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try
		Return selectedKey
	End Function

#Region "CONTROL KEY PRESS CODE (Ctrl+N = New; Ctrl+E = Edit; Ctrl+C = Copy; Delete Key = Delete)"
	''' <summary>
	''' A value of 10 records that Control was pressed on an earlier KeyDown; any unhandled key
	''' resets it to 0. This is how Ctrl+letter chords are detected across separate key events.
	''' </summary>
	Private _controlKeyIsChecked As Integer = 0
	''' <summary>
	''' Ctrl+N and Ctrl+C require _allowEdit, but Ctrl+E does not. N, E or C pressed without a
	''' preceding Control does not exit, leaves the flag unchanged, and falls through to the
	''' incremental search below.
	''' </summary>
	Private Sub DataGridView1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles DataGridView1.KeyDown
		Try
			Select Case e.KeyCode
				Case Keys.Control, Keys.ControlKey
					_controlKeyIsChecked = 10
					Exit Sub
				Case Keys.N
					If _allowEdit Then
						If _controlKeyIsChecked = 10 Then
							_controlKeyIsChecked = 0
							AddNewRecord()
							Exit Sub
						End If
					End If
				Case Keys.E
					If _controlKeyIsChecked = 10 Then
						_controlKeyIsChecked = 0
						EditCurrentRecord()
						Exit Sub
					End If
				Case Keys.C
					If _allowEdit Then
						If _controlKeyIsChecked = 10 Then
							_controlKeyIsChecked = 0
							CopyRecord()
							Exit Sub
						End If
					End If
				' Delete acts at once on every selected row, without Control and without checking
				' _allowEdit.
				Case Keys.Delete
					DeleteCurrentRecord()
					Exit Sub
				Case Else
					_controlKeyIsChecked = 0
			End Select

			' Every key not consumed above feeds the grid search. rw is read after the call, and
			' when it differs from the current cell's row, only row rw is left selected.
			With DataGridView1
				If .Rows.Count > 0 Then
					Dim rw As Integer = .CurrentCell.RowIndex

					SearchDataGridColumn(DataGridView1, _searchText, rw, e, .CurrentCell.ColumnIndex, False)
					If rw <> .CurrentCell.RowIndex Then
						If rw > -1 Then
							Dim y As Integer = 0
							For y = 0 To .Rows.Count - 1
								If y <> rw Then
									.Rows(y).Selected = False
								Else
									.Rows(y).Selected = True
								End If
							Next
						End If
					End If
					Dim strNavKeyFld As String = ""
					If _navKeyFld.Length > 0 Then strNavKeyFld = .Rows(rw).Cells(_navKeyFld).Value.ToString
					lblMessage.Text = _searchText
				End If
			End With
		Catch ex As Exception
			' A failed search clears the accumulated search text, so the next key press starts a
			' fresh search.
			_searchText = ""
			lblMessage.Text = _searchText
			gLogs.WriteToLog(ex, True, "")
		End Try
	End Sub
#End Region

	''' <summary>
	''' A view-only worksheet closes its host form directly; otherwise the owner is asked through
	''' _ClosePage. _isEditing is set and never reset here. On Error Resume Next suppresses any
	''' failure, such as a missing ParentForm.
	''' </summary>
	Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
		On Error Resume Next
		_isEditing = True

		If _isViewOnlyWorksheet Then
			Me.ParentForm.Close()
		Else
			RaiseEvent _ClosePage()
		End If

	End Sub

	''' <summary>
	''' Takes the key from column 0 of the first selected row, whereas the split-entry edit below
	''' uses _keyField. Only the first selected row is sent, even when several are selected.
	''' </summary>
	Private Sub btnDeleteEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDeleteEntry.Click
		Dim strParentKeyID As String = ""

		With DataGridView1
			If .SelectedRows.Count > 0 Then
				_isEditing = True

				strParentKeyID = .SelectedRows(0).Cells(0).Value.ToString

				RaiseEvent _RequestSplitEntryDelete(strParentKeyID)

				ShowRecordCount()

				_isEditing = False
			End If
		End With
	End Sub

	Private Sub btnEditEntry_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditEntry.Click
		EditSplitEntryRecord()
	End Sub

	''' <summary>
	''' Raises _RequestSplitEntryEdit for the first selected row only, then refreshes the record
	''' count. Nothing happens when no row is selected.
	''' </summary>
	Private Sub EditSplitEntryRecord()
		Dim strKeyID As String = ""

		With DataGridView1
			If .SelectedRows.Count > 0 Then
				_isEditing = True

				strKeyID = .SelectedRows(0).Cells(_keyField).Value.ToString
				RaiseEvent _RequestSplitEntryEdit(strKeyID)

				ShowRecordCount()

				_isEditing = False
			End If
		End With
	End Sub

	Private Sub miCustomEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCustomEdit.Click
		CustomEditRecord()
	End Sub

	''' <summary>
	''' Works like EditSplitEntryRecord but raises _RequestCustomEdit, leaving the host to decide
	''' what a custom edit does.
	''' </summary>
	Private Sub CustomEditRecord()
		Dim strKeyID As String = ""

		With DataGridView1
			If .SelectedRows.Count > 0 Then
				_isEditing = True

				strKeyID = .SelectedRows(0).Cells(_keyField).Value.ToString
				RaiseEvent _RequestCustomEdit(strKeyID)

				ShowRecordCount()

				_isEditing = False
			End If
		End With
	End Sub

	Private Sub miDeleteCurrent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDeleteCurrent.Click
		DeleteCurrentRecord()
	End Sub

	''' <summary>
	''' The Boolean arguments to RecordSelected are, in order: add, edit, delete, undelete and
	''' purge. Exactly one is True in each caller in this file.
	''' </summary>
	Private Sub DeleteCurrentRecord()
		Dim listKeyIDs As ArrayList = Nothing

		Try
			_isEditing = True
			listKeyIDs = SelectedRowIDs()
			RecordSelected(listKeyIDs, False, False, True, False, False)
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			listKeyIDs.Clear()
			_isEditing = False
		End Try
	End Sub

	''' <summary>
	''' DisplayedRowIDs covers every non-new row in the grid, not just the rows scrolled into view.
	''' So "delete displayed" targets the whole current result set.
	''' </summary>
	Private Sub miDeleteDisplayed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDeleteDisplayed.Click
		Dim listKeyIDs As ArrayList = Nothing

		Try
			_isEditing = True
			listKeyIDs = DisplayedRowIDs()
			RecordSelected(listKeyIDs, False, False, True, False, False)
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			listKeyIDs.Clear()
			_isEditing = False
		End Try
	End Sub

	Private Sub miDeleteSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDeleteSelected.Click
		Dim listKeyIDs As ArrayList = Nothing

		Try
			_isEditing = True
			listKeyIDs = SelectedRowIDs()
			RecordSelected(listKeyIDs, False, False, True, False, False)
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			listKeyIDs.Clear()
			_isEditing = False
		End Try
	End Sub

	''' <summary>
	''' Purge sends every row in the grid, not only the selection.
	''' </summary>
	Private Sub miPurge_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miPurge.Click
		Dim listKeyIDs As ArrayList = Nothing

		Try
			_isEditing = True
			listKeyIDs = DisplayedRowIDs()
			RecordSelected(listKeyIDs, False, False, False, False, True)
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			listKeyIDs.Clear()
			_isEditing = False
		End Try
	End Sub

	''' <summary>
	''' Undelete uses the same path as delete, with only the undelete flag set.
	''' </summary>
	Private Sub miUndeleteSelected_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miUndeleteSelected.Click
		Dim listKeyIDs As ArrayList = Nothing

		Try
			_isEditing = True
			listKeyIDs = SelectedRowIDs()
			RecordSelected(listKeyIDs, False, False, False, True, False)
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			listKeyIDs.Clear()
			_isEditing = False
		End Try
	End Sub

	Private Sub miUndeleteAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miUndeleteAll.Click
		Dim listKeyIDs As ArrayList = Nothing

		Try
			_isEditing = True
			listKeyIDs = DisplayedRowIDs()
			RecordSelected(listKeyIDs, False, False, False, True, False)
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			listKeyIDs.Clear()
			_isEditing = False
		End Try
	End Sub

	Private Sub miEditRecord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miEditRecord.Click
		EditCurrentRecord()
	End Sub

	''' <summary>
	''' Edits the record tracked in _currentRecordKeyID rather than reading the selection. TopMost
	''' is lowered for the duration and restored to _stayOnTop in Finally.
	''' </summary>
	Private Sub EditCurrentRecord()
		Dim listKeyIDs As New ArrayList
		Try
			_isEditing = True
			Me.ParentForm.TopMost = False
			_preserveCurrentFilter = True

			listKeyIDs.Add(_currentRecordKeyID)
			RecordSelected(listKeyIDs, False, True, False, False, False)

		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			listKeyIDs.Clear()
			Me.ParentForm.TopMost = _stayOnTop
			_isEditing = False
			_preserveCurrentFilter = False
		End Try
	End Sub

	Private Sub btnNew_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnNew.Click, miNewItem.Click
		AddNewRecord()
	End Sub

	''' <summary>
	''' A list holding a single empty key, together with the add flag, is what RecordSelected passes
	''' on for a new record.
	''' </summary>
	Private Sub AddNewRecord()
		Dim listKeyIDs As New ArrayList
		Try
			_isEditing = True
			listKeyIDs.Add("")
			RecordSelected(listKeyIDs, True, False, False, False, False)
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			listKeyIDs.Clear()
			_isEditing = False
		End Try
	End Sub

	''' <summary>
	''' Central dispatcher for record actions. It records the first visible row in
	''' _firstDisplayedRow before raising _RequestEdit, then reloads only if refreshGrid is True
	''' afterwards. For add and edit it reselects _currentRecordKeyID. Finally always restores
	''' TopMost, clears _preserveCurrentFilter and refreshes the record count, even after an error.
	''' </summary>
	Private Sub RecordSelected(ByVal idList As ArrayList, ByVal addRecord As Boolean, ByVal editRecord As Boolean, ByVal deleteRecord As Boolean, ByVal unDeleteRecord As Boolean, ByVal purgeRecord As Boolean)
		Dim refreshGrid As Boolean = False

		Try
			Me.ParentForm.TopMost = False
			_preserveCurrentFilter = True
			_firstDisplayedRow = DataGridView1.FirstDisplayedScrollingRowIndex

			RaiseEvent _RequestEdit(refreshGrid, idList, addRecord, editRecord, deleteRecord, unDeleteRecord, purgeRecord, _tableName)

			If refreshGrid Then LoadData(True)
			If addRecord Or editRecord Then SelectRowByKey(_currentRecordKeyID, True)

		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			Me.ParentForm.TopMost = _stayOnTop
			_preserveCurrentFilter = False
			ShowRecordCount()
		End Try
	End Sub

	''' <summary>
	''' Opens attachments for the first selected row's key. An empty key or no selection does
	''' nothing.
	''' </summary>
	Private Sub btnAttach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAttach.Click
		Try
			With DataGridView1
				If .SelectedRows.Count > 0 Then
					Dim parentKeyID As String = .SelectedRows(0).Cells(_keyField).Value.ToString
					If parentKeyID.Length > 0 Then AttachmentsShowByParentKey(parentKeyID, _tableName)
				End If
			End With
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try
	End Sub

	''' <summary>
	''' Prints by _currentRecordKeyID, which may differ from the highlighted row if the selection
	''' changed without updating it.
	''' </summary>
	Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
		RaiseEvent _RequestPrintReports(_currentRecordKeyID, _tableName)
	End Sub

	Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
		CopyRecord()
	End Sub

	''' <summary>
	''' The filter is captured before the event and written back before LoadData, so the reload
	''' shows the same filtered set. _currentRecordKeyID is set to the source record's key, not the
	''' copy's. Both _isEditing and the record count are handled in Finally, even when no row is
	''' selected.
	''' </summary>
	Private Sub CopyRecord()
		Dim strCurrentFltr As String = _currentFilter

		Try
			With DataGridView1
				If .SelectedRows.Count > 0 Then
					_isEditing = True
					Dim parentKeyID As String = .SelectedRows(0).Cells(_keyField).Value.ToString
					If parentKeyID.Length > 0 Then
						If _allowEdit Then
							Dim copiedKeyID As Boolean = False
							RaiseEvent _RequestCopyRecord(copiedKeyID, parentKeyID, _tableName)
							If copiedKeyID Then
								_preserveCurrentFilter = True
								_currentRecordKeyID = parentKeyID
								_currentFilter = strCurrentFltr
								LoadData(True)
								_preserveCurrentFilter = False
							End If
						End If
					End If
				End If
			End With
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			ShowRecordCount()
			_isEditing = False
		End Try
	End Sub

	Private Sub miBatchEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miBatchEdit.Click
		BeginBatchEdit(False)
	End Sub

	Private Sub miBatchEditCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miBatchEditCopy.Click
		BeginBatchEdit(True)
	End Sub

	''' <summary>
	''' Batch edit needs data and at least one selected row with a non-empty key; otherwise the user
	''' sees a message. When _allowEdit is False, nothing happens and no message is shown. The grid
	''' is reloaded only if recordUpdated is True after the event.
	''' </summary>
	Private Sub BeginBatchEdit(ByVal isCopyFunction As Boolean)
		Try
			If HasData() Then
				Dim listIDs As ArrayList = SelectedRowIDs()
				If listIDs.Count > 0 Then
					_currentRecordKeyID = CurrentRecordKeyID
					_isEditing = True
					If _allowEdit Then
						Dim recordUpdated As Boolean = False
						RaiseEvent _RequestBatchEdit(recordUpdated, listIDs, isCopyFunction, _tableName)
						If recordUpdated Then LoadData(True)
					End If
				Else
					MessageBox.Show("Please select at least ONE row to edit.", "No Records", MessageBoxButtons.OK, MessageBoxIcon.Information)
				End If
			Else
				MessageBox.Show("There is no data in this worksheet.", "No Records", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			ShowRecordCount()
			_isEditing = False
		End Try
	End Sub

	''' <summary>
	''' Returns keys in SelectedRows order, skipping empty ones. If a cell value is Nothing, the
	''' exception is logged and the keys gathered so far are returned.
	''' </summary>
	Friend Function SelectedRowIDs() As ArrayList
		Dim listKeyIDs As New ArrayList
		Dim i As Integer = 0

		Try
			With DataGridView1
				If .SelectedRows.Count > 0 Then
					For i = 0 To .SelectedRows.Count - 1
						Dim keyID As String = .SelectedRows(i).Cells(_keyField).Value.ToString
						If keyID.Length > 0 Then listKeyIDs.Add(keyID)
					Next
				End If
			End With
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try

		Return listKeyIDs
	End Function

	''' <summary>
	''' Skips the grid's new-row placeholder and empty keys. On error it returns the keys gathered
	''' so far.
	''' </summary>
	Private Function DisplayedRowIDs() As ArrayList
		Dim listKeyIDs As New ArrayList
		Dim i As Integer = 0

		Try
			With DataGridView1
				If .Rows.Count > 0 Then
					For i = 0 To .Rows.Count - 1
						If Not .Rows(i).IsNewRow Then
							Dim keyID As String = .Rows(i).Cells(_keyField).Value.ToString
							If keyID.Length > 0 Then listKeyIDs.Add(keyID)
						End If
					Next
				End If
			End With
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try
		Return listKeyIDs
	End Function

	''' <summary>
	''' Builds a picker list of "Header (Name)" entries, resetting every column's highlight on the
	''' way. It then shows, highlights and scrolls to the chosen column, even if that column was
	''' hidden. Layout is suspended throughout and resumed in Finally.
	''' </summary>
	Private Sub btnGoToColumn_Click(sender As System.Object, e As System.EventArgs) Handles btnGoToColumn.Click
		Dim flds() As String = Nothing
		Dim fldDesc() As String = Nothing
		Dim listCols As New ArrayList
		Dim maxLen As Integer = 0
		Dim x As Integer = 0

		Try
			With DataGridView1
				.SuspendLayout()

				ReDim flds(.Columns.Count - 1)
				ReDim fldDesc(.Columns.Count - 1)

				For x = 0 To .Columns.Count - 1
					.Columns(x).DefaultCellStyle.BackColor = .RowsDefaultCellStyle.BackColor
					If .Columns(x).HeaderText.Length > maxLen Then maxLen = .Columns(x).HeaderText.Length
					flds(x) = .Columns(x).Name
					fldDesc(x) = .Columns(x).HeaderText
				Next
				' Padding width is the longest header plus 3. For example, with a longest header
				' of 10 characters, the header "Amt" gets 13 - 3 = 10 spaces before "(Amount)", so
				' the names line up.
				maxLen += 3

				For x = 0 To flds.GetUpperBound(0)
					listCols.Add(fldDesc(x) & Space(maxLen - fldDesc(x).Length) & "(" & flds(x) & ")")
				Next

				Dim colName As String = ShowListBox(listCols, "", "Choose Column to Go To", True, False, True, False)
				If colName.Length > 0 Then
					' The column name is recovered from the text after the last "(", so
					' parentheses inside a header text do not affect it.
					colName = colName.Substring(colName.LastIndexOf("(") + 1)
					colName = colName.Replace(")", "").Trim
					.Columns(colName).Visible = True
					.Columns(colName).DefaultCellStyle.BackColor = _selectionBackClr
					.FirstDisplayedScrollingColumnIndex = .Columns(colName).Index
				End If
			End With
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			listCols.Clear()
			flds = Nothing
			fldDesc = Nothing
			DataGridView1.ResumeLayout()
		End Try
	End Sub

	''' <summary>
	''' Splits addresses into groups for sending, writes all addresses plus the groups to a temp
	''' text file, opens it and copies the same text to the clipboard. Tracing the counter:
	''' addresses 1 to 49 fill the first group. The 50th flushes it and starts a new group, and
	''' later flushes happen every 50 addresses. So with 120 addresses the groups hold 49, 50 and
	''' 21.
	''' </summary>
	Private Sub miEmailCopyToText_Click(sender As System.Object, e As System.EventArgs) Handles miEmailCopyToText.Click
		Dim listEmails As ArrayList = FindEmailAddresses()
		Dim groupedAdr As String = ""
		Dim totalAdr As String = ""
		Dim listGroups As New ArrayList
		Dim i As Integer = 0
		Dim addrCount As Integer = 0
		Try
			If listEmails.Count > 0 Then
				For i = 0 To listEmails.Count - 1
					If listEmails.Item(i).ToString.Trim.Length > 0 Then
						addrCount += 1
						If addrCount = 50 Then
							If groupedAdr.Length > 0 Then
								listGroups.Add(groupedAdr)
								If totalAdr.Length > 0 Then
									totalAdr = totalAdr & "; " & groupedAdr
								Else
									totalAdr = groupedAdr
								End If
							End If
							groupedAdr = ""
							addrCount = 0
						End If
						groupedAdr = groupedAdr & listEmails.Item(i).ToString.Trim & "; "
					End If
				Next
				If groupedAdr.Length > 0 Then
					listGroups.Add(groupedAdr)
					If totalAdr.Length > 0 Then
						totalAdr = totalAdr & "; " & groupedAdr
					Else
						totalAdr = groupedAdr
					End If
				End If

				Dim txtFile As String = CreateTempDirTempFile(".txt", "Email_List", "")
				File.AppendAllText(txtFile, "ALL DATA BELOW HAS BEEN COPIED TO THE WINDOWS CLIPBOARD" & vbNewLine & vbNewLine)

				Dim allAddr As String = "ALL ADDRESSES (" & listEmails.Count.ToString & "):" & vbNewLine & vbNewLine & totalAdr & vbNewLine & vbNewLine
				If listGroups.Count > 0 Then
					allAddr &= vbNewLine & "ADDRESSES in groups of 50 or less (for sending via Outlook):" & vbNewLine & vbNewLine
					For Each group As String In listGroups
						allAddr &= group & vbNewLine & vbNewLine
					Next
				End If

				File.AppendAllText(txtFile, allAddr)
				' The file is launched and the clipboard set only when the file exists.
				If File.Exists(txtFile) Then
					gFiles.LaunchFile(txtFile, 0, False)

					Clipboard.SetText(allAddr)

					Beep()
				End If
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try
	End Sub

	''' <summary>
	''' Writes one row per non-blank address into an Item_No/Email_Address table, exports it to a
	''' spreadsheet and opens the file. Item_No is the address's position in the list plus 1. The
	''' semicolon-joined addresses go to the clipboard even when the spreadsheet could not be
	''' created, which the error message relies on.
	''' </summary>
	Private Sub miEmailCopyToSS_Click(sender As System.Object, e As System.EventArgs) Handles miEmailCopyToSS.Click
		Dim listEmails As ArrayList = FindEmailAddresses()
		Try
			If listEmails.Count > 0 Then
				Dim emailAddr As String = ""
				Dim flds As String = "Item_No|Email_Address"
				Dim dta As String = "INT|VARCHAR"
				Dim emailInfo As DataTable = CreateEmptyTable(flds, dta, "Email_Info", False)
				Dim i As Integer = 0
				For i = 0 To listEmails.Count - 1
					If listEmails.Item(i).ToString.Trim.Length > 0 Then
						Dim row As DataRow = emailInfo.NewRow
						row("Item_No") = i + 1
						row("Email_Address") = listEmails.Item(i).ToString.Trim
						emailInfo.Rows.Add(row)
						emailAddr &= listEmails.Item(i).ToString.Trim & "; "
					End If
				Next

				Dim ext As String = GetExcelExtensionByVersion()

				Dim eachFile As String = CreateTempDirTempFile(ext, "Email_Info", "")
				ExportDataToSpreadsheet(emailInfo, eachFile, "Email_Info", False, False, False)
				If File.Exists(eachFile) Then
					gFiles.LaunchFile(eachFile, 0, False)
				Else
					MessageBox.Show("An unidentified error creating the spreadsheet has occurred; click 'OK' to close this dialog, then open a new Excel spreadsheet and use Ctrl+V (Paste) to paste the email addresses into a worksheet.", "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
				End If

				Clipboard.SetText(emailAddr)

				emailInfo = Nothing
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try
	End Sub

	''' <summary>
	''' Joins every non-empty address with "; " and copies the result to the clipboard. An empty
	''' result shows a message instead.
	''' </summary>
	Private Sub miEmailCopyClipboard_Click(sender As System.Object, e As System.EventArgs) Handles miEmailCopyClipboard.Click
		Dim listEmails As ArrayList = FindEmailAddresses()
		Dim data As String = ""
		Dim i As Integer = 0
		Try
			If listEmails.Count > 0 Then
				For i = 0 To listEmails.Count - 1
					If listEmails.Item(i).ToString.Length > 0 Then
						data &= listEmails.Item(i).ToString & "; "
					End If
				Next
			End If
			If data.Length > 0 Then
				Clipboard.SetText(data)
				Beep()
			Else
				MessageBox.Show("There are no email addresses contained in the display data.", "No Data Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try
	End Sub

	Private Function FindEmailAddresses() As ArrayList
		Dim listEmails As New ArrayList
		Dim i As Integer = 0
		Dim x As Integer = 0
		Try
			With DataGridView1
				For i = 0 To .Columns.Count - 1
					If .Columns(i).Name.ToLower.Contains("email") Then
						For x = 0 To .Rows.Count - 1
							Dim addr As String = .Rows(x).Cells(i).Value.ToString.ToLower
							addr = addr.Trim
							If addr.Contains("@") Then
								If Not addr.StartsWith("@") And Not addr.EndsWith("@") Then
									If Not listEmails.Contains(addr) Then listEmails.Add(addr)
								End If
							End If
						Next
					End If
				Next
			End With
		Catch ex As Exception
			listEmails.Clear()
			gLogs.WriteToLog(ex, True, "")
		End Try
		Return listEmails
	End Function

	Private Overloads Sub miWordWrap_Click(sender As Object, e As System.EventArgs) Handles miWordWrap.Click, lblWordWrap.Click
		ToggleWordWrap()
	End Sub

	''' <summary>
	''' rw holds the current cell's column index. Both the cells and the header are centered, then
	''' SaveAlignments persists the change.
	''' </summary>
	Private Sub miAlignCenter_Click(sender As System.Object, e As System.EventArgs) Handles miAlignCenter.Click
		Try
			With DataGridView1
				If .CurrentCell IsNot Nothing Then
					Dim rw As Integer = .CurrentCell.ColumnIndex
					.Columns(rw).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
					.Columns(rw).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

					SaveAlignments()
				End If
			End With
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try
	End Sub

	''' <summary>
	''' Clears the saved "SheetColAlign" preference only. The columns already on screen keep their
	''' alignment until the page is reopened.
	''' </summary>
	Private Sub miAlignClear_Click(sender As System.Object, e As System.EventArgs) Handles miAlignClear.Click
		Try
			If MessageBox.Show("Do you want to clear all custom column text alignments?", "Clear Custom Alignments?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
				UserPrefSave(_userPrefsKey, "SheetColAlign", "", False)
				MessageBox.Show("Your changes will take place the next time you open this page.", "Changes Saved!", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try
	End Sub

	''' <summary>
	''' Same as the center option but aligns the current column left, then saves.
	''' </summary>
	Private Sub miAlignLeft_Click(sender As System.Object, e As System.EventArgs) Handles miAlignLeft.Click
		Try
			With DataGridView1
				If .CurrentCell IsNot Nothing Then
					Dim rw As Integer = .CurrentCell.ColumnIndex
					.Columns(rw).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
					.Columns(rw).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

					SaveAlignments()
				End If
			End With
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try
	End Sub

	''' <summary>
	''' Same as the center option but aligns the current column right, then saves.
	''' </summary>
	Private Sub miAlignRight_Click(sender As System.Object, e As System.EventArgs) Handles miAlignRight.Click
		Try
			With DataGridView1
				If .CurrentCell IsNot Nothing Then
					Dim rw As Integer = .CurrentCell.ColumnIndex
					.Columns(rw).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
					.Columns(rw).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

					SaveAlignments()
				End If
			End With
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try
	End Sub
End Class
