' Adds the grid sheet control's menu and toolbar actions: grid colors, column text reformatting,
' Y/N toggles, clipboard and web shortcuts, exports, resaves, row moves and renumbering. Color
' choices are applied to DataGridView1 at once and persisted through gPrefs, keyed by
' _userPrefsKey or by _tableName. Most actions that change data do no database work here; they
' raise a _Request... event, passing a Boolean flag that a handler can set, and call LoadData only
' when that flag comes back True. The handlers share the control's state fields (_tableName,
' _currentFilter, _currentRecordKeyID, _curRowIdx, _allowEdit, _autoNumFld). Most handlers catch
' every exception and pass it to gLogs rather than letting it reach the form.
Imports System.Data.SQLite
Imports System.Windows.Forms.DataGridView
Imports DataReports

Partial Friend Class ctrlSheet
    Inherits System.Windows.Forms.UserControl


#Region "  GRID APPEARANCE ---------------------------------------------------------------------------------"

    ''' <summary>
    ''' Seeds the color dialog with the current alternating-row color and stores the result as its
    ''' signed ARGB integer in text form, the same format UpdateBackColor parses with
    ''' Color.FromArgb(CInt(...)); opaque red, for example, is saved as "-65536".
    ''' </summary>
    Private Sub miColorsAltBgrnd_Click(sender As Object, e As EventArgs) Handles miColorsAltBgrnd.Click
        Try
            Dim clr As Color = DataGridView1.AlternatingRowsDefaultCellStyle.BackColor
            clr = gDialogs.ShowColorDialog(clr, True)
            DataGridView1.AlternatingRowsDefaultCellStyle.BackColor = clr
            gPrefs.UserPrefSave(_userPrefsKey, "AlternateRowBackColor", clr.ToArgb.ToString, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Resets the alternating style by copying the normal row colors into it, so alternate rows
    ''' look like every other row; saving an empty string marks that no custom alternate color is
    ''' set.
    ''' </summary>
    Private Sub miColorsAltClear_Click(sender As Object, e As EventArgs) Handles miColorsAltClear.Click
        Try
            With DataGridView1
                .AlternatingRowsDefaultCellStyle.BackColor = .RowsDefaultCellStyle.BackColor
                .AlternatingRowsDefaultCellStyle.ForeColor = .RowsDefaultCellStyle.ForeColor
            End With
            gPrefs.UserPrefSave(_userPrefsKey, "AlternateRowBackColor", "", False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' The current selection color is read before the Try so the dialog opens on the color already
    ''' in use.
    ''' </summary>
    Private Sub miColorsSelBackgrnd_Click(sender As Object, e As EventArgs) Handles miColorsSelBackgrnd.Click
        Dim clr As Color = DataGridView1.DefaultCellStyle.SelectionBackColor
        Try
            clr = gDialogs.ShowColorDialog(clr, True)
            DataGridView1.DefaultCellStyle.SelectionBackColor = clr
            gPrefs.UserPrefSave(_userPrefsKey, "SelectionBackColor", clr.ToArgb.ToString, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' SetDefaultSelectionColor must run first because it recomputes _selectionBackClrDefault from
    ''' the global preference, which the next lines apply; both selection preferences are then
    ''' blanked so no custom color is saved.
    ''' </summary>
    Private Sub miColorsSelClear_Click(sender As Object, e As EventArgs) Handles miColorsSelClear.Click
        Try
            SetDefaultSelectionColor()
            With DataGridView1
                .DefaultCellStyle.SelectionBackColor = _selectionBackClrDefault
                .DefaultCellStyle.SelectionForeColor = Color.Black
            End With
            gPrefs.UserPrefSave(_userPrefsKey, "SelectionBackColor", "", False)
            gPrefs.UserPrefSave(_userPrefsKey, "SelectionForeColor", "", False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Derives the control's default selection background by passing the global grid selection
    ''' preference and 0.9 to gImages.LightenColor, and sets both the default and the current
    ''' selection field to that result, so a later reset and the active color agree.
    ''' </summary>
    Private Sub SetDefaultSelectionColor()
        Try
            Dim clr As Color = gPrefs.PrefGridSelectionColor
            _selectionBackClrDefault = gImages.LightenColor(clr, 0.9)
            _selectionBackClr = _selectionBackClrDefault
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as the background choice, but for the selection text color, saved under
    ''' "SelectionForeColor".
    ''' </summary>
    Private Sub miColorsSelText_Click(sender As Object, e As EventArgs) Handles miColorsSelText.Click
        Dim clr As Color = DataGridView1.DefaultCellStyle.SelectionForeColor
        Try
            clr = gDialogs.ShowColorDialog(clr, True)
            DataGridView1.DefaultCellStyle.SelectionForeColor = clr
            gPrefs.UserPrefSave(_userPrefsKey, "SelectionForeColor", clr.ToArgb.ToString, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

#End Region


#Region "  TEXT REFORMATTING -------------------------------------------------------------------------------"

    ''' <summary>
    ''' Returns the names of visible columns whose ValueType name contains "String", which limits
    ''' the reformat list to text columns. Any exception, such as a column whose ValueType is
    ''' Nothing so that ToString fails, empties the whole list, and callers then see "no text
    ''' columns" and do nothing.
    ''' </summary>
    Private Function ReadTextColumns() As ArrayList
        Dim returnAry As New ArrayList
        Dim idx As Integer = 0
        Try
            With DataGridView1
                For idx = 0 To .Columns.Count - 1
                    If .Columns(idx).Visible Then
                        If .Columns(idx).ValueType.ToString.Contains("String") Or .Columns(idx).ValueType.ToString.Contains("String") Then
                            returnAry.Add(.Columns(idx).Name)
                        End If
                    End If
                Next
            End With
        Catch ex As Exception

            ' Clearing discards any columns already found, so a partial list is never returned.
            returnAry.Clear()
        End Try
        Return returnAry
    End Function

    ''' <summary>
    ''' Each menu click only picks a format keyword and a prompt; the keyword ("upper", "phone-",
    ''' "zip", "findreplace" and so on) is passed through to the _RequestTextFormatting handler
    ''' unchanged, so the handler decides what each keyword does. The second set of
    ''' ToolStripMenuItem handles routes other menus to the same actions.
    ''' </summary>
    Private Sub miUpperCase_Click(sender As Object, e As EventArgs) Handles miUpperCase.Click, ToolStripMenuItem2.Click
        FormatTextInColumn("upper", "Choose Columns To Reformat to UPPER CASE")
    End Sub
    Private Sub miLowerCase_Click(sender As Object, e As EventArgs) Handles miLowerCase.Click
        FormatTextInColumn("lower", "Choose Columns To Reformat to LOWER CASE")
    End Sub
    Private Sub miProperCase_Click(sender As Object, e As EventArgs) Handles miProperCase.Click, ToolStripMenuItem3.Click
        FormatTextInColumn("proper", "Choose Columns To Reformat to PROPER CASE")
    End Sub

    Private Sub miFormatPhoneDash_Click(sender As Object, e As EventArgs) Handles miFormatPhoneDash.Click, ToolStripMenuItem4.Click
        FormatTextInColumn("phone-", "Choose Columns To Reformat as Phone Number:  000-000-0000")
    End Sub
    Private Sub miFormatPhoneParen_Click(sender As Object, e As EventArgs) Handles miFormatPhoneParen.Click, ToolStripMenuItem5.Click
        FormatTextInColumn("phone(", "Choose Columns To Reformat as Phone Number:  (000)000-0000")
    End Sub
    Private Sub miFormatZipCode_Click(sender As Object, e As EventArgs) Handles miFormatZipCode.Click, ToolStripMenuItem6.Click
        FormatTextInColumn("zip", "Choose Columns To Reformat in Zip Code format: 00000-0000")
    End Sub
    Private Sub miSSN_Click(sender As Object, e As EventArgs) Handles miSSN.Click, ToolStripMenuItem7.Click
        FormatTextInColumn("ssn", "Choose Columns To Reformat as Social Security Numbers (000-00-0000)")
    End Sub
    Private Sub miEIN_Click(sender As Object, e As EventArgs) Handles miEIN.Click
        FormatTextInColumn("ein", "Choose Columns To Reformat as Federal ID Numbers (00-0000000)")
    End Sub
    Private Sub miFindReplace_Click(sender As Object, e As EventArgs) Handles miFindReplace.Click
        FormatTextInColumn("findreplace", "Choose Columns To Search for Find/Replace Feature")
    End Sub

    ''' <summary>
    ''' Runs only when _allowEdit is set. It lists the text columns, lets the user check some in
    ''' gDialogs.ShowCheckListBox, then raises _RequestTextFormatting with the current filter, the
    ''' chosen column names, the format keyword and the table name; the grid is reloaded only if the
    ''' handler reports a change.
    ''' </summary>
    Private Sub FormatTextInColumn(formatTxt As String, userPrompt As String)
        Try
            If _allowEdit Then
                Dim listAry As ArrayList = ReadTextColumns()

                If listAry.Count > 0 Then
                    ' When the checklist returns no names, nothing is raised and the grid is left
                    ' as it is.
                    Dim returnAry As ArrayList = gDialogs.ShowCheckListBox(listAry, Nothing, userPrompt, False, False, False)
                    If returnAry.Count > 0 Then
                        Dim tempFilter As String = _currentFilter
                        Dim recordKey As String = _currentRecordKeyID
                        Dim wasReformatted As Boolean = False
                        ' An empty _currentFilter stops the request even after columns were
                        ' chosen, so reformatting always goes out with a row filter.
                        If tempFilter.Length > 0 Then
                            RaiseEvent _RequestTextFormatting(wasReformatted,
                                                              tempFilter,
                                                              returnAry,
                                                              formatTxt,
                                                              _tableName)
                            If wasReformatted Then LoadData(True)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

#End Region


#Region "  Background Color --------------------------------------------------------------------------------"

    ''' <summary>
    ''' UpdateBackColor both applies and persists the choice for this table, so no separate save is
    ''' needed here.
    ''' </summary>
    Private Sub miCustomColor_Click(sender As Object, e As EventArgs) Handles miCustomColor.Click
        Try
            Dim clr As Color = DataGridView1.BackgroundColor
            clr = gDialogs.ShowColorDialog(clr, True)
            UpdateBackColor(clr.ToArgb.ToString)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores the global form background color as this table's own color and applies it through
    ''' UpdateBackColor.
    ''' </summary>
    Private Sub miDefaultColor_Click(sender As Object, e As EventArgs) Handles miDefaultColor.Click
        Try
            Dim clr As Color = gPrefs.PrefFormBackColor
            gPrefs.PrefFormBackColorByTableSave(_tableName, clr.ToArgb.ToString)
            UpdateBackColor(clr.ToArgb.ToString)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' newColor is a signed ARGB integer in text form, for example "-16777216" for opaque black; an
    ''' empty string falls back to gPrefs.PrefFormBackColor. The value, including an empty one, is
    ''' saved per table after the grid repaints. Text that CInt cannot convert throws, so the
    ''' exception is logged and nothing is saved.
    ''' </summary>
    Friend Sub UpdateBackColor(newColor As String)
        Try
            With DataGridView1
                If newColor.Length > 0 Then
                    .BackgroundColor = Color.FromArgb(CInt(newColor))
                Else
                    .BackgroundColor = gPrefs.PrefFormBackColor
                End If
                .Refresh()
            End With
            gPrefs.PrefFormBackColorByTableSave(_tableName, newColor)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub


#End Region

#Region "  Toggle Y/N Values -------------------------------------------------------------------------------"

    ''' <summary>
    ''' Adds one "Toggle" menu item for each check-style field. It relies on _ctrls and _flds being
    ''' parallel arrays: the field name comes from _flds at the same index as the "chktxt" entry in
    ''' _ctrls, so _flds must be at least as long. Each item reads "Toggle 'Field Name'" with
    ''' underscores shown as spaces, and ToggleYesNoValue reverses that text to get the field back;
    ''' "Is_Paid", for example, becomes "Toggle 'Is Paid'".
    ''' </summary>
    Private Sub AddToggleFields()
        Dim ary As New ArrayList
        Dim idx As Integer = 0
        Dim iTag As Integer = 0
        Try
            If _ctrls IsNot Nothing Then
                For idx = 0 To _ctrls.GetUpperBound(0)
                    If _ctrls(idx) = "chktxt" Then
                        Dim fieldName As String = _flds(idx)
                        ' The empty branch deliberately leaves out the delete and active flag
                        ' fields, so neither gets a generic toggle item.
                        If fieldName = mData.FLD_DELETE OrElse fieldName = mData.FLD_ACTIVE Then
                        Else
                            ary.Add(_flds(idx))
                        End If

                    End If
                Next
            End If
            If ary.Count > 0 Then
                With mnuCols
                    For idx = 0 To ary.Count - 1
                        Dim fieldName As String = ary(idx).ToString
                        If fieldName.Length > 0 Then
                            ' Each item is inserted at the position of the "sepSummary" separator,
                            ' which puts it directly above that separator. Exit For is needed
                            ' because the insert moves the separator down one slot, and the next
                            ' pass would find it again and insert the same item repeatedly. If no
                            ' "sepSummary" item exists, no toggle item is added.
                            For iTag = 0 To .Items.Count - 1
                                If .Items(iTag).Name = "sepSummary" Then
                                    Dim menuItem As New ToolStripMenuItem
                                    menuItem.Text = "Toggle '" & fieldName.Replace("_", " ") & "'"
                                    AddHandler menuItem.Click, AddressOf ToggleYesNoValue
                                    mnuCols.Items.Insert(iTag, menuItem)
                                    Exit For
                                End If
                            Next
                        End If
                    Next
                End With
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ary.Clear()
        End Try
    End Sub


    ''' <summary>
    ''' Walks mnuCols from the bottom up, so that removing an item never shifts the indexes still to
    ''' be visited. It removes every "Toggle..." item except "Toggle Is Active" and stops at the
    ''' "sepViewOnForm" separator, so items above that separator are kept.
    ''' </summary>
    Private Sub RemoveToggleFields()
        Dim idx As Integer = 0
        Try
            With mnuCols
                For idx = .Items.Count - 1 To 0 Step -1
                    If .Items(idx).Text.StartsWith("Toggle") Then
                        If .Items(idx).Text = "Toggle Is Active" Then
                            'hold off until we get past the 'View on form' command
                        Else
                            .Items.RemoveAt(idx)
                        End If

                    End If
                    If .Items(idx).Name = "sepViewOnForm" Then
                        Exit For
                    End If
                Next
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miToggleActive_Click(sender As Object, e As EventArgs) Handles miToggleActive.Click
        ToggleYesNoValue(sender, e)
    End Sub
    ''' <summary>
    ''' Recovers the field name from the clicked item's text, since ToolStripItem.ToString returns
    ''' its Text. For example, "Toggle 'Is Paid'" loses "Toggle" and the quotes, is trimmed to "Is
    ''' Paid" and becomes "Is_Paid". "Is Active" maps to "IsActive" with no underscore. The toggle
    ''' is requested only when at least one selected row ID exists.
    ''' </summary>
    Private Sub ToggleYesNoValue(sender As Object, e As EventArgs)
        ' The selected row IDs are captured before the menu text is parsed and are passed as they
        ' are to the _RequestToggleYesNo handler.
        Dim checkedRows As ArrayList = SelectedRowIDs()
        Dim fieldName As String = ""
        Dim mnuString As String = sender.ToString
        Dim wasToggled As Boolean = False
        Try
            mnuString = mnuString.Replace("Toggle", "")
            mnuString = mnuString.Replace("'", "")
            mnuString = mnuString.Trim
            If mnuString = "Is Active" Then
                fieldName = "IsActive"
            Else
                fieldName = mnuString.Replace(" ", "_")
            End If

            If checkedRows IsNot Nothing Then
                If checkedRows.Count > 0 Then
                    RaiseEvent _RequestToggleYesNo(wasToggled, checkedRows, _tableName, fieldName)
                    If wasToggled Then
                        LoadData(False)
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
#End Region


#Region "  Open Web Site -----------------------------------------------------------------------------------"

    ''' <summary>
    ''' Opens the address stored in the current row's web column. If a password column also holds a
    ''' value, that value goes through gPrefs.UnencryptText and onto the clipboard first, so it is
    ''' ready to paste once the site opens. DBNull cells give "" from ToString and are skipped,
    ''' while a Nothing cell value throws and is logged.
    ''' </summary>
    Private Sub miOpenWebsite_Click(sender As Object, e As EventArgs) Handles miOpenWebsite.Click
        Try
            With DataGridView1
                If _WebColumn.Length > 0 Then
                    If .Columns.Contains(_WebColumn) Then
                        If _curRowIdx > -1 Then
                            Dim fullPath As String = .Rows(_curRowIdx).Cells(_WebColumn).Value.ToString
                            If fullPath.Length > 0 Then
                                'a website or URL was entered in this record
                                'see if there is also a 'password' assigned, in which case it should be copied to the clipboard
                                If _PWDColumn.Length > 0 Then
                                    If .Columns.Contains(_PWDColumn) Then
                                        Dim pwd As String = .Rows(_curRowIdx).Cells(_PWDColumn).Value.ToString
                                        If pwd.Length > 0 Then
                                            pwd = gPrefs.UnencryptText(pwd)
                                            Clipboard.SetText(pwd)
                                        End If
                                    End If
                                End If
                                gUtils.OpenWebSite(fullPath)
                            End If
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region


#Region "  Copy Password -----------------------------------------------------------------------------------"

    ''' <summary>
    ''' Uses the same password lookup and decryption as the website action but without opening
    ''' anything; Beep is the only sign to the user that the clipboard changed.
    ''' </summary>
    Private Sub miCopyPwd_Click(sender As Object, e As EventArgs) Handles miCopyPwd.Click
        Try
            With DataGridView1
                If _PWDColumn.Length > 0 Then
                    If .Columns.Contains(_PWDColumn) Then
                        If _curRowIdx > -1 Then
                            Dim pwd As String = .Rows(_curRowIdx).Cells(_PWDColumn).Value.ToString
                            If pwd.Length > 0 Then
                                pwd = gPrefs.UnencryptText(pwd)
                                Clipboard.SetText(pwd)
                                Call Beep()
                            End If
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
#End Region

#Region "  Copy Cell Content to Clipboard ------------------------------------------------------------------"
    ''' <summary>
    ''' The length check matters because Clipboard.SetText throws on an empty string.
    ''' </summary>
    Private Sub miCopyCell_Click(sender As Object, e As EventArgs) Handles miCopyCell.Click
        Try
            If _currentCellText.Length > 0 Then
                Clipboard.SetText(_currentCellText)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region
#Region "  Copy Data to Excel ------------------------------------------------------------------------------"

    ''' <summary>
    ''' Recomputes which utility menu items are enabled on each click. The export and resave items
    ''' need data, and the export-selected item also needs at least one selected row.
    ''' </summary>
    Private Sub btnUtils_Click(sender As Object, e As EventArgs) Handles btnUtils.Click
        Dim dataExists As Boolean = HasData()
        Dim hasSelection As Boolean = False

        Try
            If dataExists Then
                'do we have a selected row to handle ?
                If DataGridView1.SelectedRows.Count > 0 Then
                    hasSelection = True
                End If
            End If

            miExportAll.Enabled = dataExists
            miExportDisplayed.Enabled = dataExists
            miExportSelected.Enabled = hasSelection
            miResave.Enabled = dataExists
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reloads the sheet with the same LoadData(True) call used after reformatting, dedupe and
    ''' import.
    ''' </summary>
    Private Sub miReload_Click(sender As Object, e As EventArgs) Handles miReload.Click
        LoadData(True)
    End Sub
    Private Sub miUpdateFromSource_Click(sender As Object, e As EventArgs) Handles miUpdateFromSource.Click
        RaiseEvent _RequestUpdateFieldFromLookup()
    End Sub

    ''' <summary>
    ''' Deduplication applies only when editing is allowed. The handler receives the current filter
    ''' and can set wasUpdated to trigger a reload.
    ''' </summary>
    Private Sub miDeduplicate_Click(sender As Object, e As EventArgs) Handles miDeduplicate.Click
        Try
            If _allowEdit Then
                Dim wasUpdated As Boolean = False
                RaiseEvent _RequestDeduplicateTable(wasUpdated, _currentFilter)
                If wasUpdated Then LoadData(True)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click
        CopyDataGridToExcel()
    End Sub

    ''' <summary>
    ''' Builds the export table from the grid's DataView, so DataSource must be a DataView; any
    ''' other source fails the conversion and is logged. ToTable makes a new DataTable, so the
    ''' reordering and column removal here never touch the grid's own data. Each grid column name
    ''' must also exist in that table, or the Columns(colName) lookup fails.
    ''' </summary>
    Private Sub CopyDataGridToExcel()
        Dim datagridTable As DataTable = Nothing
        Dim dv As DataView = Nothing
        Dim idx As Integer = 0
        Try

            With DataGridView1
                dv = .DataSource
                datagridTable = dv.ToTable
                Dim colName As String
                ' Moves each table column to the ordinal equal to its grid DisplayIndex, so the
                ' export follows the on-screen column order.
                For idx = 0 To .Columns.Count - 1
                    colName = .Columns(idx).Name
                    datagridTable.Columns(colName).SetOrdinal(.Columns(idx).DisplayIndex)
                Next
                'remove invisible columns from export
                For idx = 0 To .Columns.Count - 1
                    If Not .Columns(idx).Visible Then
                        colName = .Columns(idx).Name
                        datagridTable.Columns.Remove(colName)
                    End If
                Next

                idx = gMSExcel.ExportDataToSpreadsheet(datagridTable,
                                                       "",
                                                       _tableName,
                                                       True,
                                                       True,
                                                       False)

            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

#End Region
#Region "  Resave ------------------------------------------------------------------------------------------"
    Private Sub miResave_Click(sender As Object, e As EventArgs) Handles miResave.Click
        ResaveRecords(useValidation:=False)
    End Sub
    Private Sub miResaveValidate_Click(sender As Object, e As EventArgs) Handles miResaveValidate.Click
        ResaveRecords(useValidation:=True)
    End Sub


    ''' <summary>
    ''' The handler resaves the rows matching _currentFilter, with or without validation. After a
    ''' successful resave the data is reloaded and FilterDataGrid(False, True) is called so the grid
    ''' shows the filtered rows again.
    ''' </summary>
    Private Sub ResaveRecords(useValidation As Boolean)
        Try
            Dim wasResaved As Boolean = False
            RaiseEvent _RequestResaveTable(wasResaved, _currentFilter, useValidation)
            If wasResaved Then
                LoadData(True)
                FilterDataGrid(False, True)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

#End Region

#Region "  Export/Import Data  -----------------------------------------------------------------------------"
    ''' <summary>
    ''' The three export actions differ only in scope. "All" sends no filter and no key, "Displayed"
    ''' sends _currentFilter, and "Selected" sends _currentRecordKeyID, with exactly one of the
    ''' three Boolean flags set in each call.
    ''' </summary>
    Private Sub miExport_Click(sender As Object, e As EventArgs) Handles miExportAll.Click
        RaiseEvent _RequestExportData("", "", True, False, False)
    End Sub
    Private Sub miExportDisplayed_Click(sender As Object, e As EventArgs) Handles miExportDisplayed.Click
        RaiseEvent _RequestExportData(_currentFilter, "", False, True, False)
    End Sub
    Private Sub miExportRecord_Click(sender As Object, e As EventArgs) Handles miExportSelected.Click
        RaiseEvent _RequestExportData("", _currentRecordKeyID, False, False, True)
    End Sub

    ''' <summary>
    ''' The import handler decides through reloadData whether the grid needs refreshing afterwards.
    ''' </summary>
    Private Sub miImport_Click(sender As Object, e As EventArgs) Handles miImport.Click
        Try
            Dim reloadData As Boolean = False
            RaiseEvent _RequestImportData(reloadData)
            If reloadData Then LoadData(True)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

#End Region
#Region "  Text Search  ------------------------------------------------------------------------------------"

    ''' <summary>
    ''' RaiseEvent runs the handlers synchronously, so IsRunningTextSearch is True only while the
    ''' search handlers are running and is cleared once they return.
    ''' </summary>
    Private Sub btnTextSearch_Click(sender As Object, e As EventArgs) Handles btnTextSearch.Click
        IsRunningTextSearch = True
        RaiseEvent _RequestTextSearch(_tableName)
        IsRunningTextSearch = False
    End Sub

#End Region
#Region "  Manage Columns (Show All, Show Indexes, Insert One, Name change, Reformat Text)  ----------------"

    ''' <summary>
    ''' The first click shows every column and sets _showAllColumns. The next click clears the flag
    ''' and lets FormatDataGrid reapply the normal column visibility. The menu text changes each
    ''' time to name what the next click will do. sender must be a ToolStripMenuItem for the cast to
    ''' work.
    ''' </summary>
    Private Sub miShowAllFields_Click(sender As Object, e As EventArgs) Handles miShowAllFields.Click
        Dim menuItem As ToolStripMenuItem = sender
        Try
            If Not _showAllColumns Then
                With DataGridView1
                    Dim idx As Integer = 0
                    For idx = 0 To .Columns.Count - 1
                        .Columns(idx).Visible = True
                    Next
                End With
                _showAllColumns = True
                menuItem.Text = "Restore Hidden Columns"
            Else
                _showAllColumns = False
                menuItem.Text = "Show All Columns"
                FormatDataGrid()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

#End Region
#Region "  View On Form  -----------------------------------------------------------------------------------"

    Private Sub miViewOnForm_Click(sender As Object, e As EventArgs) Handles miViewOnForm.Click
        RaiseEvent _RequestViewReadOnlyForm(_currentRecordKeyID)
    End Sub
#End Region
#Region "  Table Index  ------------------------------------------------------------------------------------"

    ''' <summary>
    ''' With On Error Resume Next, a failure inside gData.CreateTableIndex skips the assignment, so
    ''' indexCreated stays False and the failure message is shown instead of an exception.
    ''' </summary>
    Private Sub miTableIndex_Click(sender As Object, e As EventArgs) Handles miTableIndex.Click
        '20230925 FD210467 - make indexes for all tables
        On Error Resume Next
        Dim msg As String = ""
        Dim caption As String = ""
        If MessageBox.Show("Do you want to refresh the Table Index on this table?", "Update Indexes?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            Dim indexCreated As Boolean = False
            indexCreated = gData.CreateTableIndex(mData.CurrentConnectionString, _tableName, _parentFieldName)
            If indexCreated Then
                msg = "This update will take effect the next time you open this page."
                caption = "Indexes Updated"
            Else
                msg = "Updating the table index failed; please close the application and restart it and try again."
                caption = "Index Update Failed"
            End If
            MessageBox.Show(msg, caption, MessageBoxButtons.OK, MessageBoxIcon.Information)

        End If


    End Sub

#End Region
#Region "  Move Row Up or Down  ----------------------------------------------------------------------------"
    ''' <summary>
    ''' The move and renumber buttons and their separators appear only when the auto-number field is
    ''' exactly "Item_No" and the sheet is not view-only.
    ''' </summary>
    Private Sub ShowOrHideMoveButtons()
        Dim moveButtonsVis As Boolean = (_autoNumFld = "Item_No" And Not _isViewOnlyWorksheet)
        Try
            btnUp.Visible = moveButtonsVis
            btnDown.Visible = moveButtonsVis
            btnRenumber.Visible = moveButtonsVis

            sepUpDown.Visible = moveButtonsVis
            sepRenumber.Visible = moveButtonsVis
            sepRowDown.Visible = moveButtonsVis
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
        MoveRowUpOrDown(moveDown:=False)
    End Sub

    Private Sub btnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click
        MoveRowUpOrDown(moveDown:=True)
    End Sub
    ''' <summary>
    ''' Swaps the auto-number values of the first selected row and its neighbor through the
    ''' _RequestSwapAutoNumberValues handler, then reloads the grid. At an edge the neighbor index
    ''' stays equal to the row's own index, and the check below stops the request; moving row 0 up,
    ''' for example, leaves otherIdx at 0. Moving row 3 down in a five-row grid gives otherIdx 4.
    ''' The wait cursor is restored in Finally even when the swap fails.
    ''' </summary>
    Private Sub MoveRowUpOrDown(moveDown As Boolean)
        Dim thisRow As DataRow = Nothing
        Dim otherRow As DataRow = Nothing
        Dim thisRowKey As String = ""
        Dim otherRowKey As String = ""

        Dim idx As Integer = 0
        Dim otherIdx As Integer = 0
        Dim wasSwapped As Boolean = False

        Try
            Me.Cursor = System.Windows.Forms.Cursors.WaitCursor
            With DataGridView1
                If .SelectedRows.Count > 0 Then
                    idx = .SelectedRows(0).Index
                    otherIdx = idx
                    If moveDown Then
                        If idx < .Rows.Count - 1 Then
                            otherIdx = idx + 1
                        End If
                    Else
                        If idx > 0 Then
                            otherIdx = idx - 1
                        End If
                    End If
                    thisRowKey = .Rows(idx).Cells(mData.FLD_KEYID).Value.ToString
                    otherRowKey = .Rows(otherIdx).Cells(mData.FLD_KEYID).Value.ToString

                    ' Both rows need a non-empty key and must be different rows before a swap is
                    ' requested.
                    If thisRowKey.Length > 0 And otherRowKey.Length > 0 And otherIdx <> idx Then
                        RaiseEvent _RequestSwapAutoNumberValues(wasSwapped, thisRowKey, otherRowKey, moveDown, _tableName)
                        If wasSwapped Then LoadData(False)
                    End If
                End If
            End With
        Catch ex As Exception
            gLogs.WriteErrorLog(ex.Message, ex.ToString, True)
        Finally
            thisRow = Nothing
            otherRow = Nothing
            Me.Cursor = System.Windows.Forms.Cursors.Default
        End Try
    End Sub

#End Region
#Region "  Renumber List  ----------------------------------------------------------------------------------"

    ''' <summary>
    ''' The fixed menu choices renumber with gaps of 1, 3 or 5.
    ''' </summary>
    Private Sub miRenum1_Click_1(sender As Object, e As EventArgs) Handles miRenum1.Click
        RenumberList(1)
    End Sub
    Private Sub miRenum3_Click(sender As Object, e As EventArgs) Handles miRenum3.Click
        RenumberList(3)
    End Sub
    Private Sub miRenum5_Click(sender As Object, e As EventArgs) Handles miRenum5.Click
        RenumberList(5)
    End Sub

    ''' <summary>
    ''' InputBox returns "" when cancelled, so nothing happens then. IsNumeric accepts decimals and
    ''' CInt rounds them to the nearest even integer, so "2.6" gives a gap of 3 and "2.5" a gap of
    ''' 2.
    ''' </summary>
    Private Sub miRenumCustom_Click(sender As Object, e As EventArgs) Handles miRenumCustom.Click
        Dim txt As String = InputBox("Enter the gap between numbers", "Custom Renumbering", "", -1, -1)
        If txt.Length > 0 Then
            If IsNumeric(txt) Then
                RenumberList(CInt(txt))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Renumbers _autoNumFld in one of two orders. "Default" sends a sort expression and no key
    ''' list. "Current Grid Order" sends the _keyField values of every grid row, top to bottom,
    ''' together with CurrentSortOrder. Both messages give the first number as _autoNumStart + 1.
    ''' _isEditing stays True for the whole operation and is cleared in Finally, even after a cancel
    ''' or an error.
    ''' </summary>
    Private Sub RenumberList(gapNumber As Integer)
        Dim sortOrders As String() = "Default Sort Order|Current Grid Order".Split("|")
        Dim startNumber As Integer = _autoNumStart

        Dim idx As Integer = 0

        Try
            If _autoNumFld.Length > 0 Then
                Dim prompt As String = "Renumber by..."
                Dim sortOrder As String = gDialogs.ShowListBox(sortOrders, "", prompt, False, False, False, False)
                If sortOrder.Length > 0 Then
                    _isEditing = True
                    If sortOrder.StartsWith("Default") Then
                        ' Removes the auto-number field's own term from the default sort, so the
                        ' renumbering order does not depend on the values being rewritten. For
                        ' example, with "Item_No" as the field, "Item_No ASC, Last_Name ASC"
                        ' becomes ", Last_Name ASC"; the leading comma is then trimmed, and the
                        ' final Trim gives "Last_Name ASC".
                        Dim txt As String = _defSortOrder
                        If txt.Contains(_autoNumFld & " ASC") Then
                            txt = txt.Replace(_autoNumFld & " ASC", "").Trim
                        ElseIf txt.Contains(_autoNumFld & " DESC") Then
                            txt = txt.Replace(_autoNumFld & " DESC", "").Trim
                        End If
                        If txt.StartsWith(",") Then txt = txt.TrimStart(",")
                        If txt.EndsWith(",") Then txt = txt.TrimEnd(",")

                        ' Collapses the empty slot left when the removed term sat between two
                        ' others. The replace runs twice in case the first pass leaves another ",
                        ' ," behind.
                        txt = txt.Replace(", ,", ", ")
                        txt = txt.Replace(", ,", ", ")
                        txt = txt.Trim

                        If MessageBox.Show("This utility will renumber the " & _autoNumFld & " field, " &
                                       "beginning with the number " & startNumber + 1 & ", using the default sort order criteria (" & txt & "). " &
                                       "Do you want to run this utility?", "Run Re-NUMBER?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                            Dim wasReordered As Boolean = False
                            RaiseEvent _RequestRenumberAutoNumberField(wasReordered,
                                                          _currentFilter,
                                                          txt,
                                                          Nothing,
                                                          gapNumber,
                                                          _tableName)
                            If wasReordered Then LoadData(False)
                        End If

                    Else

                        '2) current grid's lookup list field order
                        With DataGridView1
                            ' The key list follows the grid's visual row order, which becomes the
                            ' new numbering order.
                            Dim keyList As New ArrayList
                            For idx = 0 To .Rows.Count - 1
                                keyList.Add(.Rows(idx).Cells(_keyField).Value.ToString)
                            Next
                            If keyList.Count > 0 Then
                                If MessageBox.Show("This utility will renumber the " & _autoNumFld & " field, " &
                                   "beginning with the number " & startNumber + 1 & ", using the current order you now see in the Worksheet. " &
                                   "Do you want to run this utility?", "Run Re-NUMBER?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                                    Dim wasReordered As Boolean = False
                                    Dim keyFieldOrder As String = CurrentSortOrder
                                    RaiseEvent _RequestRenumberAutoNumberField(wasReordered,
                                                               _currentFilter,
                                                               keyFieldOrder,
                                                               keyList,
                                                               gapNumber,
                                                               _tableName)
                                    If wasReordered Then LoadData(False)
                                End If
                            End If

                        End With
                    End If

                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            sortOrders = Nothing
            _isEditing = False
        End Try


    End Sub
#End Region

#Region "  Events"

    ''' <summary>
    ''' These delegate signatures use ByRef Boolean parameters, through which a handler can report
    ''' back to the raising code.
    ''' </summary>
    Friend Delegate Sub _ClosePageEventHandler()
    ''' <summary>
    ''' Carries the keys of the rows to edit together, a flag that switches the operation to
    ''' copying, and the table name.
    ''' </summary>
    Friend Delegate Sub _RequestBatchEditEventHandler(ByRef reloadData As Boolean, keyList As ArrayList, isCopyFunction As Boolean, tableName As String)
    ''' <summary>
    ''' Gets the key and table of the record to copy, and reports success through copySuccessful.
    ''' </summary>
    Friend Delegate Sub _RequestCopyRecordEventHandler(ByRef copySuccessful As Boolean, recordKeyID As String, tableName As String)
    ''' <summary>
    ''' Only the current record's key is passed, and nothing is reported back.
    ''' </summary>
    Friend Delegate Sub _RequestCustomEditEventHandler(currentRecordKeyID As String)
    ''' <summary>
    ''' The parameter list matches the arguments that miDeduplicate_Click passes with
    ''' _RequestDeduplicateTable: the reload flag and the current filter.
    ''' </summary>
    Friend Delegate Sub _RequestDeduplicateTableEventHandler(ByRef reloadData As Boolean, filterText As String)

#End Region

End Class
