' Manages the sheet grid's rows and columns: word wrap, rendering the grid to a bitmap off screen,
' looking up rows and key values, and saving the user's column layout (widths, display order,
' alignments, hidden columns) as pipe-delimited strings under _userPrefsKey through gPrefs. Cached
' fields such as _settingColWidth, _settingColOrder and _settingHiddenCols are updated together
' with the saved preference, so later code can read the cache instead of the preference store.
' Layout changes often finish by calling FormatDataGrid, UpdateColumnOrderWidths or
' ShowHiddenColumnList to reapply state. Errors are logged through gLogs.WriteToLog and not
' rethrown, so callers get a default result such as False, "", Nothing or an empty list.
Imports DataReports
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing
Imports baseTalvelia.gPrintGrid

Partial Class ctrlSheet
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Turning wrap on always applies and saves the setting. Turning it off only acts when the
    ''' default wrap mode is not already False, so repeated off calls do not save the preference
    ''' again. The tooltip keeps its OFF text when the grid is Nothing.
    ''' </summary>
    Private Sub ToggleGridWordWrap(enableWordWrap As Boolean)
        Dim wordWrapTip As String = "Word Wrap is OFF"
        Try
            If DataGridView1 IsNot Nothing Then
                With DataGridView1
                    If enableWordWrap Then
                        'Turn on Word Wrap
                        .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                        .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                        gPrefs.UserPrefSave(_userPrefsKey, "WordWrap", "1", False)
                        _settingWordWrap = "1"
                        wordWrapTip = "Word Wrap is ON"
                        miWordWrap.Checked = True
                        ' Bold red label text marks wrap as on. The off branch restores regular
                        ' text and lblCount's color.
                        lblWordWrap.Font = New Font(Me.Font.Name, Me.Font.Size, FontStyle.Bold)
                        lblWordWrap.ForeColor = Color.Red

                    Else
                        'Turn off Word Wrap
                        If .DefaultCellStyle.WrapMode <> DataGridViewTriState.False Then
                            .DefaultCellStyle.WrapMode = DataGridViewTriState.False
                            ' With automatic sizing switched off, the single AutoResizeRows call
                            ' shrinks rows that were tall from wrapped text back to one-line
                            ' content.
                            .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                            .AutoResizeRows()
                            gPrefs.UserPrefSave(_userPrefsKey, "WordWrap", "0", False)
                            _settingWordWrap = "0"
                            miWordWrap.Checked = False
                            lblWordWrap.Font = New Font(Me.Font.Name, Me.Font.Size, FontStyle.Regular)
                            lblWordWrap.ForeColor = lblCount.ForeColor
                        End If
                    End If
                End With
            End If
            lblWordWrap.ToolTipText = wordWrapTip

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' columnWidths must be plain numbers separated by pipes, in column index order; for example,
    ''' "120|80|200" for a three-column grid. The widths are applied only when the count of entries
    ''' equals the column count exactly. A non-numeric entry leaves that column at its autosized
    ''' width. Returns True only when the bitmap routine reports success.
    ''' </summary>
    Friend Function CreateBitmapFromGrid(tempFile As String, columnWidths As String) As Boolean
        Dim result As Boolean = False
        Dim idx As Integer = 0

        Try
            ' Autosizing first gives every column a width based on its content, which any numeric
            ' override then replaces.
            DataGridView1.AutoResizeColumns()
            If columnWidths.Length > 0 Then
                Dim widths As String() = columnWidths.Split(New Char() {"|"})
                With DataGridView1
                    If widths.Length = .Columns.Count Then
                        For idx = 0 To .Columns.Count - 1
                            If IsNumeric(widths(idx)) Then
                                .Columns.Item(idx).Width = CInt(widths(idx))
                            End If
                        Next
                    End If
                End With
            End If

            ' Forcing wrap on makes wrapped cell text fully visible in the image. As a side
            ' effect, it also saves the WordWrap preference as "1".
            ToggleGridWordWrap(True)
            'We need to show the grid to bitmap it, so we will show its form off screen
            Dim parentFrm As System.Windows.Forms.Form = Me.ParentForm()
            With parentFrm
                ' Placing the form 100 pixels below the working area height keeps it shown but out
                ' of sight. After capture the form is hidden, moved back to Top 0 and closed, so
                ' the parent form does not remain open after this call.
                .Top = My.Computer.Screen.WorkingArea.Height + 100
                .Show()
                result = gPrintGrid.CreateDGridViewBitmap(DataGridView1, tempFile, False)
                .Hide()
                .Top = 0
                .Close()
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return result
    End Function

    ''' <summary>
    ''' The image is written to a temp .bmp path from gFiles.CreateTempDirTempFile and opened with
    ''' gFiles.LaunchFile only when the bitmap routine returns True.
    ''' </summary>
    Private Sub btnBitmap_Click(sender As System.Object, e As System.EventArgs) Handles btnBitmap.Click
        'Testing gPrintGrid.vb routine
        Dim tempfile As String = gFiles.CreateTempDirTempFile(".bmp", "", "")
        If gPrintGrid.CreateDGridViewBitmap(DataGridView1, tempfile, True) Then
            gFiles.LaunchFile(tempfile, 0, False)
        End If

    End Sub

    ''' <summary>
    ''' Finds the _dtTbl row whose _keyField matches dRow's key and copies every column that both
    ''' tables share. Columns that exist only in dRow are ignored. Only the first match is updated;
    ''' with no match nothing changes, but the grid is still rebound.
    ''' </summary>
    Friend Sub UpdateRowByKey(ByRef dRow As DataRow)
        Dim dView As DataView = Nothing
        Dim colIDX As Integer = 0

        Try
            If _dtTbl IsNot Nothing Then
                dView = _dtTbl.DefaultView
                Dim keyVal As String = dRow.Item(_keyField).ToString()
                ' The key is quoted as a string literal with single quotes doubled, so O'Neil
                ' becomes 'O''Neil' in the Select expression.
                Dim drTmp As DataRow() = _dtTbl.Select(_keyField & " = '" & keyVal.Replace("'", "''") & "'", "")

                If drTmp IsNot Nothing AndAlso drTmp.Length > 0 Then
                    ' BeginEdit and EndEdit group the column assignments into a single edit of the
                    ' row.
                    drTmp(0).BeginEdit()

                    For colIDX = 0 To _dtTbl.Columns.Count - 1
                        Dim colName As String = _dtTbl.Columns(colIDX).ColumnName
                        If dRow.Table.Columns.Contains(colName) Then
                            drTmp(0).Item(colName) = dRow.Item(colName)
                        End If
                    Next
                    drTmp(0).EndEdit()

                End If

                ' Rebinding to the table's DefaultView and refreshing makes the grid redraw with
                ' the copied values.
                DataGridView1.DataSource = dView
                DataGridView1.Refresh()
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Appends to the caller's list without clearing it first, so items already in the list also
    ''' count toward a True result. Keys come from cell 0, the first column by index rather than by
    ''' display order. Hidden rows and the new-row placeholder are skipped. On any error the whole
    ''' list is cleared, including prior items, and False is returned.
    ''' </summary>
    Friend Function GetKeyIDList(ByRef thisList As ArrayList, getSelectedRowsOnly As Boolean) As Boolean
        Dim retval As Boolean = False
        Dim idx As Integer = 0

        Try
            With DataGridView1
                For idx = 0 To .Rows.Count - 1
                    If .Rows(idx).Visible AndAlso Not .Rows(idx).IsNewRow Then
                        If getSelectedRowsOnly Then
                            If .Rows(idx).Selected Then
                                thisList.Add(.Rows(idx).Cells(0).Value.ToString())
                            End If
                        Else
                            thisList.Add(.Rows(idx).Cells(0).Value.ToString())
                        End If
                    End If
                Next
            End With
            retval = thisList.Count > 0

        Catch ex As Exception
            thisList.Clear()
            retval = False
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return retval
    End Function

    ''' <summary>
    ''' Linear scan that compares the text of cell 0 with keyValue and returns the first matching
    ''' grid row. Returns Nothing for an empty key, when no row matches, or on an error.
    ''' </summary>
    Friend Function ReadDataRowByKey(keyValue As String) As DataGridViewRow
        Dim retval As DataGridViewRow = Nothing
        Dim idx As Integer = 0

        Try
            If keyValue.Length > 0 Then
                With DataGridView1
                    For idx = 0 To .Rows.Count - 1
                        If .Rows(idx).Cells(0).Value.ToString() = keyValue Then
                            retval = .Rows(idx)
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            retval = Nothing
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return retval
    End Function
    ''' <summary>
    ''' Returns cell 0 of the first row whose named column's text equals fldValue. Returns "" for an
    ''' empty field name, when no row matches, or when Cells(fldName) throws for an unknown column
    ''' name, which is logged.
    ''' </summary>
    Friend Function ReadKeyIDByFldValue(fldName As String, fldValue As String) As String
        Dim result As String = ""
        Dim idx As Integer = 0

        Try
            If fldName.Length > 0 Then
                With DataGridView1
                    For idx = 0 To .Rows.Count - 1
                        If .Rows(idx).Cells(fldName).Value.ToString() = fldValue Then
                            result = .Rows(idx).Cells(0).Value.ToString()
                            Exit For
                        End If
                    Next
                End With
            End If

        Catch ex As Exception
            result = ""
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Unlike the cell 0 lookups, this reads the _keyField column. For example, with 5 rows, rowIdx
    ''' 5 or -1 returns "". A grid without a _keyField column also returns "".
    ''' </summary>
    Friend Function ReadKeyIDByRowIndex(rowIdx As Integer) As String
        Dim result As String = ""
        Dim idx As Integer = 0

        Try
            With DataGridView1
                If rowIdx >= 0 And rowIdx <= .Rows.Count - 1 Then
                    If .Columns.Contains(_keyField) Then
                        result = .Rows(rowIdx).Cells(_keyField).Value.ToString()
                    End If
                End If
            End With

        Catch ex As Exception
            result = ""
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Returns one text value per row in grid order, including hidden rows (GetKeyIDList skips
    ''' hidden rows) but never the new-row placeholder. An error yields an empty list, never a
    ''' partial one.
    ''' </summary>
    Friend Function ReadColumnValuesByFieldName(fldName As String) As ArrayList
        Dim result As New ArrayList
        Dim idx As Integer = 0

        Try
            If fldName.Length > 0 Then
                With DataGridView1
                    For idx = 0 To .Rows.Count - 1
                        If Not .Rows(idx).IsNewRow Then
                            result.Add(.Rows(idx).Cells(fldName).Value.ToString())
                        End If
                    Next
                End With

            End If

        Catch ex As Exception
            result.Clear()
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return result
    End Function

#Region "User Preferences: Bitmap, UPDATE, CLEAR, Color, Columns, Alignments"

    ''' <summary>
    ''' RaiseEvent runs every handler to completion before UserFilterUpdated reads the stored filter
    ''' for this table.
    ''' </summary>
    Private Sub miUserFilterUpdate_Click(sender As System.Object, e As System.EventArgs) Handles miUserFilterUpdate.Click
        RaiseEvent _RequestUserFilterUpdate()

        UserFilterUpdated(False)

    End Sub

    ''' <summary>
    ''' Same order as the update path, but UserFilterUpdated is told to clear the filter.
    ''' </summary>
    Private Sub miUserFilterClear_Click(sender As System.Object, e As System.EventArgs) Handles miUserFilterClear.Click
        RaiseEvent _RequestUserFilterClearTemp()

        UserFilterUpdated(True)

    End Sub

    ''' <summary>
    ''' With clearFilter True and a stored filter such as "Status = 'Open'", that text is removed
    ''' from _filterList, _navigatorFilter ends as "", LoadData(True) runs, and the label reads
    ''' "User Filter Cleared". With clearFilter False, _navigatorFilter takes the stored filter and
    ''' LoadData(False) runs.
    ''' </summary>
    Private Sub UserFilterUpdated(clearFilter As Boolean)
        Dim filter As String = gPrefs.UserFilterByTable(_tableName)

        If clearFilter Then
            If filter.Length > 0 Then
                If _navigatorFilter = filter Then
                    _navigatorFilter = ""
                End If
                If _filterList.Contains(filter) Then
                    _filterList.Remove(filter)
                End If
                filter = ""
            End If
        End If

        _navigatorFilter = filter
        LoadData(clearFilter)
        ' The label is set after LoadData, so it is the last text written here.
        If clearFilter Then lblFilter.Text = "User Filter Cleared"
    End Sub

    ''' <summary>
    ''' Colors are stored as the integer text of Color.ToArgb and rebuilt with Color.FromArgb. An
    ''' empty preference keeps the field's current color. _selectionBackClrDefault is always
    ''' refreshed from gPrefs.PrefGridSelectionColor. A non-numeric value makes CInt throw, and the
    ''' remaining settings after it are not read.
    ''' </summary>
    Private Sub ReadColorSettings()
        Dim tempValue As String = gPrefs.UserPrefRead(_userPrefsKey, "AlternateRowBackColor", False)

        Try
            If tempValue.Length > 0 Then
                _altBackColor = Color.FromArgb(CInt(tempValue))
            End If
            _selectionBackClrDefault = gPrefs.PrefGridSelectionColor
            tempValue = gPrefs.UserPrefRead(_userPrefsKey, "SelectionBackColor", False)
            If tempValue.Length > 0 Then
                _selectionBackClr = Color.FromArgb(CInt(tempValue))
            End If
            tempValue = gPrefs.UserPrefRead(_userPrefsKey, "SelectionForeColor", False)
            If tempValue.Length > 0 Then
                _selectionForeClr = Color.FromArgb(CInt(tempValue))
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes one "Name#width|" entry per column in index order, hidden columns included, with each
    ''' width capped at _maxColWidth. For example, KeyID at 100 and Name at 350 with a cap of 300
    ''' give "KeyID#100|Name#300|". The cache and the preference get the same string, and
    ''' _userChangedColWidth is cleared.
    ''' </summary>
    Private Sub SaveColumnWidths()
        Dim result As String = ""
        Dim idx As Integer = 0

        Try
            With DataGridView1
                For idx = 0 To .Columns.Count - 1
                    Dim fldName As String = .Columns(idx).Name & "#"
                    Dim fldSize As Integer = .Columns(idx).Width
                    If fldSize > _maxColWidth Then
                        fldSize = _maxColWidth
                    End If
                    result = result & fldName & fldSize.ToString() & "|"
                Next

            End With
            _settingColWidth = result
            gPrefs.UserPrefSave(_userPrefsKey, "SheetColWidths", result, False)
            _userChangedColWidth = False

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub SaveColumnOrder()
        Dim colList As New List(Of String)
        Dim result As String = ""
        Dim idx As Integer = 0

        Try
            With DataGridView1
                For idx = 0 To .Columns.Count - 1
                    Dim fldName As String = .Columns(idx).Name & "#"
                    Dim fldSize As Integer = .Columns(idx).Width
                    Dim colIDX As Integer = .Columns(idx).DisplayIndex

                    ' DisplayIndex is padded to six digits so a plain string sort matches numeric
                    ' order: "000002" sorts before "000010", whereas unpadded "10" would sort
                    ' before "2".
                    colList.Add(colIDX.ToString().PadLeft(6, "0") & " : " & .Columns(idx).Name)
                Next

            End With

            If colList.Count > 0 Then
                colList.Sort()
                For idx = 0 To colList.Count - 1
                    Dim fldName As String = colList.Item(idx)
                    If (fldName.Length > 0) Then
                        ' Everything up to and including the last colon is cut off and the rest
                        ' trimmed, leaving only the column name.
                        fldName = fldName.Substring(fldName.LastIndexOf(":") + 1).Trim()
                        result = result & fldName & "|"
                    End If
                Next
            End If
            ' The cache drops the trailing pipe but the saved preference keeps it. For example,
            ' the cache holds "KeyID|Name" while the preference holds "KeyID|Name|".
            _settingColOrder = result.TrimEnd(New Char() {"|"c})
            gPrefs.UserPrefSave(_userPrefsKey, "SheetDisplayOrder", result, False)
            _userChangedColOrder = False

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        Finally
            colList = Nothing

        End Try
    End Sub
    ''' <summary>
    ''' Each entry is "Name#n|", where n is the integer value of the column's
    ''' DataGridViewContentAlignment. For example, MiddleLeft is 16, so a MiddleLeft City column
    ''' adds "City#16|".
    ''' </summary>
    Private Sub SaveAlignments()
        Dim result As String = ""
        Dim fldName As String = ""
        Dim idx As Integer = 0

        Try
            With DataGridView1
                For idx = 0 To .Columns.Count - 1
                    fldName = .Columns(idx).Name & "#"
                    result = result & fldName & CType(.Columns(idx).DefaultCellStyle.Alignment, Integer).ToString() & "|"
                Next
            End With
            _settingColAlign = result
            gPrefs.UserPrefSave(_userPrefsKey, "SheetColAlign", result, False)


        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

#End Region

#Region "ContextMenu: Columns (stats and goto, sizing, hide/show)"

    Private Sub miColStats_Click(sender As System.Object, e As System.EventArgs) Handles miColStats.Click
        ' The column menu is closed before the statistics are shown. The selected-rows variant
        ' differs only in passing True.
        mnuCols.Close()
        Call mGridFunctions.ShowColumnStatistics(DataGridView1, False)
    End Sub

    Private Sub miColStatsSel_Click(sender As System.Object, e As System.EventArgs) Handles miColStatsSel.Click
        mnuCols.Close()
        Call mGridFunctions.ShowColumnStatistics(DataGridView1, True)
    End Sub

    Private Sub miOrderColsList_Click(sender As Object, e As System.EventArgs) Handles miOrderColsList.Click
        Call SetColumnOrderByList()
    End Sub

    ''' <summary>
    ''' The arrays are indexed by DisplayIndex, so a column displayed third lands in slot 2 whatever
    ''' its position in Columns. Hidden columns appear as empty entries in the list and their names
    ''' are collected in hidden. The dialog's pipe-joined header texts are mapped back to column
    ''' names by the first column with the same header text. The new order starts with
    ''' mData.SystemFields and ends with the hidden names, is saved as SheetDisplayOrder, and is
    ''' applied by UpdateColumnOrderWidths.
    ''' </summary>
    Private Sub SetColumnOrderByList()
        Dim flds As String() = Nothing
        Dim cols As String() = Nothing
        Dim newCol As String() = Nothing
        Dim defCols As String() = Nothing
        Dim hidden As String = ""
        Dim idx As Integer = 0
        Dim idx2 As Integer = 0

        Try
            With DataGridView1
                .SuspendLayout()
                ReDim flds(.Columns.Count - 1)
                ReDim cols(.Columns.Count - 1)
                ReDim defCols(.Columns.Count - 1)

                For idx = 0 To .Columns.Count - 1
                    flds(.Columns(idx).DisplayIndex) = .Columns(idx).Name
                    cols(.Columns(idx).DisplayIndex) = .Columns(idx).HeaderText
                    If .Columns(idx).Visible Then
                        defCols(.Columns(idx).DisplayIndex) = .Columns(idx).HeaderText
                    Else
                        hidden = hidden & .Columns(idx).Name & "|"
                        defCols(.Columns(idx).DisplayIndex) = ""
                    End If
                Next
                hidden = hidden.TrimEnd("|"c)

                Dim colStr As String = gDialogs.ShowListBox(defCols, "", "Move Fields Up/Down To Re-Order", False, True, False, False)
                If colStr.Length > 0 Then
                    newCol = colStr.Split(New Char() {"|"c})
                    colStr = mData.SystemFields
                    ' The SystemFields text is removed from hidden because those names already
                    ' start the new order string.
                    hidden = hidden.Replace(colStr, "")
                    For idx = 0 To newCol.GetUpperBound(0)
                        For idx2 = 0 To flds.GetUpperBound(0)
                            If cols(idx2) = newCol(idx) Then
                                colStr = colStr & "|" & flds(idx2)
                                Exit For
                            End If
                        Next
                    Next
                    _settingColOrder = colStr & hidden
                    gPrefs.UserPrefSave(_userPrefsKey, "SheetDisplayOrder", _settingColOrder, False)
                    Call UpdateColumnOrderWidths()
                End If
                .ResumeLayout()

            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")

        Finally
            flds = Nothing
            cols = Nothing
            newCol = Nothing
            defCols = Nothing
        End Try

    End Sub
    Private Sub miColGoTo_Click(sender As System.Object, e As System.EventArgs) Handles miColGoTo.Click
        Call SelectColumnByName()
    End Sub

    ''' <summary>
    ''' Each list entry is the header text padded to the longest header plus 3, followed by the
    ''' column name in parentheses. For example, with a longest header "Customer Name" (13
    ''' characters), maxLen is 16 and "City" gets 12 spaces before "(City)". The name is read back
    ''' as the text after the last "(" with ")" removed.
    ''' </summary>
    Private Sub SelectColumnByName()
        Dim flds As String() = Nothing
        Dim cols As String() = Nothing
        Dim defCols As New ArrayList
        Dim maxLen As Integer = 0
        Dim idx As Integer = 0

        Try
            With DataGridView1
                .SuspendLayout()
                ReDim flds(.Columns.Count - 1)
                ReDim cols(.Columns.Count - 1)

                For idx = 0 To .Columns.Count - 1
                    ' Every column's back color is first reset to the rows' default, so only the
                    ' chosen column ends up tinted.
                    .Columns(idx).DefaultCellStyle.BackColor = .RowsDefaultCellStyle.BackColor
                    If .Columns(idx).HeaderText.Length > maxLen Then
                        maxLen = .Columns(idx).HeaderText.Length
                    End If
                    flds(idx) = .Columns(idx).Name
                    cols(idx) = .Columns(idx).HeaderText
                Next
                maxLen = maxLen + 3

                For idx = 0 To flds.GetUpperBound(0)
                    defCols.Add(cols(idx) & Space(maxLen - cols(idx).Length) & "(" & flds(idx) & ")")
                Next

                Dim colStr As String = gDialogs.ShowListBox(defCols, "", "Choose Column to Go To", True, False, True, False)
                If colStr.Length > 0 Then
                    colStr = colStr.Substring(colStr.LastIndexOf("(") + 1)
                    colStr = colStr.Replace(")", "").Trim()

                    ' The chosen column is shown even if it was hidden, tinted with
                    ' _selectionBackClr, and scrolled to be the first displayed scrolling column.
                    .Columns(colStr).Visible = True
                    .Columns(colStr).DefaultCellStyle.BackColor = _selectionBackClr
                    .FirstDisplayedScrollingColumnIndex = .Columns(colStr).Index
                End If

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        Finally
            defCols.Clear()
            flds = Nothing
            cols = Nothing
            ' ResumeLayout sits in Finally, so layout resumes on every path, including cancel and
            ' error.
            DataGridView1.ResumeLayout()

        End Try
    End Sub


    Private Sub miColSizeReset_Click(sender As System.Object, e As System.EventArgs) Handles miColSizeReset.Click
        Try
            mnuCols.Close()
            Call RestoreDefaultColumnWidths(True)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' When askUser is True, a No answer skips all work. The column header wrap lets header text
    ''' fit the new widths.
    ''' </summary>
    Private Sub RestoreDefaultColumnWidths(Optional askUser As Boolean = False)
        Dim doTheWork As Boolean = True
        Dim idx As Integer = 0

        Try
            If askUser Then
                If System.Windows.Forms.MessageBox.Show("Do you want to restore the default column widths?", "Restore Columns?", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    doTheWork = False
                End If
            End If

            If doTheWork Then
                With DataGridView1
                    .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
                    ' DisplayedCellsExceptHeader sizes columns from the rows currently on screen
                    ' only, ignoring header text. SaveColumnWidths stores those widths, capped at
                    ' _maxColWidth, before autosizing is switched back to None so users can drag
                    ' column edges again.
                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCellsExceptHeader
                    .AutoResizeColumns()
                    .Refresh()
                    SaveColumnWidths()
                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                    ' FormatDataGrid runs only when the saved width string lacks the exact entry
                    ' "KeyID#100|".
                    If Not _settingColWidth.Contains("KeyID#100|") Then
                        FormatDataGrid()        'Fix original column sizing
                    End If
                End With

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub miColOrderReset_Click(sender As System.Object, e As System.EventArgs) Handles miColOrderReset.Click
        Try
            mnuCols.Close()
            Call RestoreDefaultColumnOrder()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub RestoreDefaultColumnOrder()
        Try
            If System.Windows.Forms.MessageBox.Show("Do you want to restore the default column order?", "Restore Columns?", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                ' _isEditing stays True while the DisplayIndex values change. Finally resets it on
                ' every path, including a No answer or an error.
                _isEditing = True
                With DataGridView1
                    Dim idx As Integer = 0
                    For idx = 0 To _flds.GetUpperBound(0)
                        ' Assigning display positions in ascending order leaves _flds(i) at
                        ' position i. For example, with _flds A,B,C and a current order of C,A,B,
                        ' the steps give A,B,C. A name in _flds that is not a grid column throws,
                        ' leaving the reorder partial and unsaved.
                        .Columns.Item(_flds(idx)).DisplayIndex = idx
                    Next
                    SaveColumnOrder()
                End With
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        Finally
            _isEditing = False

        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds the Unhide submenu as an "Un-Hide All Columns" item, a separator, and then one item
    ''' per hidden name, sorted, with underscores shown as spaces. The cache is reloaded from the
    ''' HiddenColumns preference when it is empty. Empty entries from leading or trailing pipes are
    ''' skipped, so "|City|Notes|" yields the items City and Notes. The submenu is hidden when
    ''' nothing is hidden.
    ''' </summary>
    Private Sub ShowHiddenColumnList()
        Try
            miUnhide.DropDown.Enabled = True
            miUnhide.DropDownItems.Clear()
            If _settingHiddenCols.Length = 0 Then
                _settingHiddenCols = gPrefs.UserPrefRead(_userPrefsKey, "HiddenColumns", False)
            End If

            If _settingHiddenCols.Length > 0 Then
                miUnhide.Visible = True
                miUnhide.DropDownItems.Add("Un-Hide All Columns", Nothing, New System.EventHandler(AddressOf UnhideColumn))
                Dim cols As String() = _settingHiddenCols.Split(New Char() {"|"})
                If cols IsNot Nothing Then
                    Array.Sort(cols)
                    Dim sidx As Integer = 0

                    Dim mitem As New System.Windows.Forms.ToolStripSeparator
                    miUnhide.DropDownItems.Add(mitem)
                    For sidx = 0 To cols.GetUpperBound(0)
                        If cols(sidx).Length > 0 Then
                            cols(sidx) = cols(sidx).Trim()
                            If cols(sidx).Length > 0 Then
                                miUnhide.DropDownItems.Add(cols(sidx).Replace("_", " "), Nothing, New System.EventHandler(AddressOf UnhideColumn))
                            End If
                        End If
                    Next
                    cols = Nothing
                End If
            Else
                miUnhide.Visible = False
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            'Reset the Hidden Columns and preferences since something wrong happened
            gPrefs.UserPrefSave(_userPrefsKey, "HiddenColumns", "", False)
            _settingHiddenCols = ""
            FormatDataGrid()
        End Try
    End Sub
    ''' <summary>
    ''' _settingColsHidden is cleared and the grid reformatted before the menu is rebuilt, so the
    ''' menu reflects the state after FormatDataGrid.
    ''' </summary>
    Friend Sub RefreshHiddenColumns()
        Try
            _settingColsHidden = ""
            FormatDataGrid()
            ShowHiddenColumnList()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' _colToHide holds a column index, and -1 means there is nothing to hide. Names are stored as
    ''' "|Name|" and doubled pipes collapsed. For example, "|City|" plus Notes gives
    ''' "|City||Notes|", which becomes "|City|Notes|". The column is then hidden, the string saved
    ''' and the menu rebuilt.
    ''' </summary>
    Private Sub HideColumn()
        Try
            If _colToHide > -1 Then
                Dim Fldname As String = DataGridView1.Columns(_colToHide).Name
                If Fldname.Length > 0 Then
                    If Not _settingHiddenCols.Contains("|" & Fldname & "|") Then
                        _settingHiddenCols = _settingHiddenCols & "|" & Fldname & "|"
                    End If
                    _settingHiddenCols = _settingHiddenCols.Replace("||", "|").Trim()
                    DataGridView1.Columns(Fldname).Visible = False
                    gPrefs.UserPrefSave(_userPrefsKey, "HiddenColumns", _settingHiddenCols, False)
                    ShowHiddenColumnList()
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub UnhideColumn(sender As Object, e As EventArgs)
        ' A ToolStripItem's ToString returns its Text, so this is the menu caption. Spaces are
        ' turned back into underscores to reverse the conversion made in ShowHiddenColumnList.
        Dim Fldname As String = sender.ToString()
        Dim newHidden As String = ""

        Try
            Fldname = Fldname.Replace(" ", "_")
            With DataGridView1
                ' The all-columns branch shows every listed column that still exists, then clears
                ' the cache and the preference and rebuilds both the menu and the grid format.
                If Fldname = "Un-Hide_All_Columns" Then
                    Dim hCols As String() = _settingHiddenCols.Split(New Char() {"|"})
                    For Each hCol As String In hCols
                        If hCol.Length > 0 Then
                            If .Columns.Contains(hCol) Then
                                'Make it visible
                                .Columns(hCol).Visible = True
                            End If
                        End If
                    Next
                    hCols = Nothing
                    _settingHiddenCols = ""
                    gPrefs.UserPrefSave(_userPrefsKey, "HiddenColumns", _settingHiddenCols, False)
                    ShowHiddenColumnList()
                    FormatDataGrid()

                Else
                    If .Columns.Contains(Fldname) Then
                        If _settingHiddenCols.Length = 0 Then
                            _settingHiddenCols = gPrefs.UserPrefRead(_userPrefsKey, "HiddenColumns", False)
                        End If
                        ' Wrapping the list in pipes lets the first and last names match "|Name|".
                        ' For example, removing City from "|City|Notes|" gives "||City|Notes||",
                        ' then "|Notes||", then "|Notes|". Removing Notes next leaves "|", which
                        ' is stored as "".
                        newHidden = "|" & _settingHiddenCols & "|"
                        If newHidden.Contains("|" & Fldname & "|") Then
                            'Make it visible
                            .Columns(Fldname).Visible = True
                            _settingHiddenCols = newHidden.Replace("|" & Fldname & "|", "")
                            _settingHiddenCols = _settingHiddenCols.Replace("||", "|").Trim()
                            If _settingHiddenCols = "|" Then
                                _settingHiddenCols = ""
                            End If
                            gPrefs.UserPrefSave(_userPrefsKey, "HiddenColumns", _settingHiddenCols, False)
                            ShowHiddenColumnList()
                        End If
                    End If
                End If
                ' HiddenColumnsEx is saved as "1" after every unhide click that raises no error,
                ' whichever branch ran.
                gPrefs.UserPrefSave(_userPrefsKey, "HiddenColumnsEx", "1", False)
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miHide_Click(sender As System.Object, e As System.EventArgs) Handles miHide.Click
        Call HideColumn()
    End Sub

#End Region

    ''' <summary>
    ''' The count text comes from RecordCount. A parent form of type fPage also gets the table name
    ''' and count for its tab. The filter label uses the first available of: the navigator filter,
    ''' an active text search, the stored user filter, and finally "No User Filter".
    ''' </summary>
    Private Sub ShowRecordCount()
        Dim Rcount As String = RecordCount()
        Dim frm As System.Windows.Forms.Form = Nothing

        Try
            lblCount.Text = "Count = " & Rcount

            frm = Me.ParentForm()
            If frm IsNot Nothing Then
                If _
                    TypeOf frm Is fPage Then
                    Dim sform As fPage = CType(frm, fPage)
                    sform.UpdateRecordCountOnTab(_tableName, Rcount)
                End If
            End If

            If _navigatorFilter.Length > 0 Then
                lblFilter.Text = _navigatorFilter
            Else
                If _textSearch.Length > 0 Then
                    lblFilter.Text = "Text Search for : " & _textSearch & " (User Filter Suspended)"
                Else
                    Dim filter As String = gPrefs.UserFilterByTable(_tableName)
                    If filter.Length > 0 Then
                        lblFilter.Text = filter
                    Else
                        lblFilter.Text = "No User Filter"
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        End Try
    End Sub

    Friend Function RecordCount() As String
        ' Rows.Count includes the new-row placeholder when the grid shows one.
        Return DataGridView1.Rows.Count.ToString()
    End Function

    ''' <summary>
    ''' Each call flips _allColumnsVisible. Every column is first made visible, including columns
    ''' the user hid, and then, when the flag has become False, columns whose names appear in
    ''' mData.SystemFields are hidden again.
    ''' </summary>
    Friend Sub ShowAllColumns()
        Dim colIDX As Integer = 0

        Try
            _allColumnsVisible = Not _allColumnsVisible
            With DataGridView1
                For colIDX = 0 To .ColumnCount - 1
                    .Columns(colIDX).Visible = True
                    If Not _allColumnsVisible Then
                        If mData.SystemFields.Contains(.Columns(colIDX).Name) Then
                            .Columns(colIDX).Visible = False
                        End If
                    End If
                Next
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
