Option Explicit On

Imports System.IO
Imports DataReports.Viewer
Imports System.Drawing.Printing
Imports System.ComponentModel

Partial Friend Class ctrlSheet
    Inherits UserControl


#Region " MENUS AND OPTIONS --------------------------------------------------- "


    Private Function SetupInterface() As Boolean
        Dim success As Boolean = True
        Dim ft As Single = 9
        Dim lastIdx As Integer = 0

        Try
            'reset
            _URLColumns.Clear()

            'fill in the first column list as AltClick commands for opening URL
            lastIdx = _fmts.GetUpperBound(0)
            ' _fmts and _flds are indexed in parallel, so _flds must have at least as many entries
            ' as _fmts.
            For idx As Integer = 0 To lastIdx
                If _fmts(idx) = "website" Or _fmts(idx) = "email" Then
                    _URLColumns.Add(_flds(idx))
                End If
            Next

            sepCopyPwd.Visible = False
            miCopyPwd.Visible = False
            miOpenWebsite.Visible = False
            ' The shared separator shows if either the password column or the website column is
            ' set.
            If _PWDColumn.Length > 0 Then
                sepCopyPwd.Visible = True
                miCopyPwd.Visible = True
            End If
            If _WebColumn.Length > 0 Then
                sepCopyPwd.Visible = True
                miOpenWebsite.Visible = True
            End If

            SetDefaultSelectionColor()
            'hide clear filters
            UnfilterClearFilters()
            btnUnfilter.Visible = False

            'show the path
            lblPath.Text = mData.CurrentDatabase

            'check if we're visible and should show the buttons as available or not
            ShowOrHideMoveButtons()

            If _useSplitRecord Then
                ' Every toolbar item is hidden first, so only the items turned back on below stay
                ' visible in split-record mode.
                For Each tbtn As ToolStripItem In ToolStrip1.Items
                    tbtn.Visible = False
                Next

                btnDeleteEntry.Visible = True
                btnEditEntry.Visible = True
                sepEntry1.Visible = True

                lblCount.Visible = True
                sepCount.Visible = True

                'the _statusStrip may have hidden statuses: splitCount, splitProtect, statSelect etc.
                'these are seldom used
                'we'll ignore them here
                statBar.Dock = DockStyle.None
                statBar.Visible = False
            Else
                btnDeleteEntry.Visible = False
                btnEditEntry.Visible = False
                sepEntry1.Visible = False

                'goto the column search dialog
                btnGoToColumn.Visible = True

                'special single edit button for a custom edit form. Replaces the standard single edit button.
                miCustomEdit.Visible = _customEditOption.Length > 0
                miCustomEdit.Text = _customEditOption

                'viewOnly Tables have -some- buttons disabled
                If _isViewOnlyWorksheet Then
                    btnClose.Visible = True
                    btnExcel.Visible = True

                    btnTextSearch.Visible = False
                    sepSearch.Visible = False
                    lblWordWrap.Text = "Toggle Word Wrap"

                    btnAttach.Visible = False
                    sepAttach.Visible = False

                    btnNew.Visible = False
                    btnCopy.Visible = False
                    sepCopy.Visible = False

                    btnDelete.Visible = False
                    sepDelete.Visible = False

                    btnEditList.Visible = False

                    btnFormat.Visible = False
                    sepFormat.Visible = False
                    btnPrint.Visible = False
                    sepPrint.Visible = False
                    btnUtils.Visible = False
                    sepUtils.Visible = False
                    btnView.Visible = False
                    sepView.Visible = False
                    btnPageView.Visible = False
                    sepPgView.Visible = False

                    miViewOnForm.Visible = False
                    sepViewOnForm.Visible = False

                    btnStayOnTop.Visible = False

                    'no sheet-transfer
                    miSheetAll.Visible = False
                    sepSheet.Visible = False

                    'no summary
                    sepSummary.Visible = False
                    miSummary.Visible = False

                    miTableIndex.Visible = False
                    sepIndex.Visible = False
                Else
                    ' Colour settings are read only on this path. View-only sheets keep the
                    ' selection and alternate-row colours they already had when the grid is built.
                    lblWordWrap.Text = "W"
                    ReadColorSettings()

                    '____Default caption. All sheets have a base caption.
                    _defaultCaption = _tableName.Replace("_", " ")

                    '___Batch Edit requires the cToolbar table be installed.
                    miBatchEdit.Visible = _useBatchEdit
                    miBatchEditCopy.Visible = _useBatchEdit
                    sepBatch.Visible = _useBatchEdit

                    'admin users can do anything
                    '__if we're not an admin, check permissions on a per table basis
                    '___default to true (!) then check the user permissions for this table
                    _allowEdit = True
                    _userIsAdmin = gBase.UserIsAdmin
                    If Not _userIsAdmin Then
                        If gBase.UserAccessByTable(_userIsEditor, _userIsOwner, _userIsReader, _tableName, "") Then
                            _allowEdit = (_userIsEditor Or _userIsOwner)
                        End If
                    End If
                    btnEditList.Enabled = _allowEdit
                    btnDelete.Enabled = _allowEdit
                    btnNew.Enabled = _allowEdit
                    btnCopy.Enabled = _allowEdit
                    ' Import follows the same edit right as the edit, delete, new and copy
                    ' buttons.
                    miImport.Visible = _allowEdit

                    btnPageView.Visible = True
                    sepPgView.Visible = True

                    If _isChildWorksheet Then
                        'sub worksheets get a close button if they stayOnTop,
                        'but no Files folder button by default
                        'they are "embedded" in this parent
                        'this filesfolder button will never appear for the sub worksheet
                        'if they are opened as parents then the button WILL appear

                        '___if not applied to a TabControl, the child worksheets are stand-alone. 
                        '___if applied to a TabControl but set to stayOnTop, then give them a close button too.
                        '___Duplicate rows is a bit dangerous so restrict the group of subworksheets.  Similarly for SearchAndReplace.
                        btnClose.Visible = _stayOnTopEnabled
                        sepCustom.Visible = _stayOnTopEnabled

                        ' The utilities menu is offered only to child sheets that stand alone, not
                        ' those placed on a tab control.
                        btnUtils.Visible = Not _isOnTabControl
                        sepUtils.Visible = Not _isOnTabControl

                        btnPrint.Visible = False
                        sepPrint.Visible = False
                        btnPageView.Visible = False
                        sepPgView.Visible = False
                        btnStayOnTop.Visible = _stayOnTopEnabled

                        'no status bar for subsheets regardless of other settings
                        statBar.Dock = DockStyle.None
                        statBar.Visible = False

                        'sheet-transfer may be rendered visible at other times for child sheets.
                        Dim vis As Boolean = True
                        miSheetAll.Visible = vis
                        sepSheet.Visible = vis
                    Else
                        btnStayOnTop.Visible = False

                        miDeduplicate.Visible = _allowEdit
                        miFindReplace.Visible = _allowEdit
                        miUpdateFromSource.Visible = _allowEdit
                        statBar.Visible = True

                        miSheetAll.Visible = False
                        sepSheet.Visible = False
                    End If
                End If

                '___show the index for this table regardless of any other visibility
                miTableIndex.Visible = _isChildWorksheet
                sepIndex.Visible = _isChildWorksheet
            End If

            '___We do not want to close a TABBED worksheet using the X on the tabitem or a normal close or etc.
            '-----This is handled via the ContextMenu off the selected tabItem.
            btnXSheet.Visible = _isOnTabControl
            sepXSheet.Visible = _isOnTabControl

            '___reset _optionButtons tool list
            '___these are user-specified tool options in the frmRelations.
            sepTools.Visible = False
            btnTools.Visible = False
            btnTools.DropDownItems.Clear()
            If _optionButtons.Length > 0 Then
                ' Each entry is trimmed, then loses all trailing "/" and then all trailing "+".
                ' Example: "Run+/" becomes "Run", but "Run/+" becomes "Run/". An entry of "-"
                ' becomes a separator and blank entries are skipped.
                Dim butList As String() = _optionButtons.Split(CChar("|"))

                For Each butName As String In butList
                    butName = butName.Trim
                    butName = butName.TrimEnd(CChar("/"))
                    butName = butName.TrimEnd(CChar("+"))

                    If butName.Length > 0 Then
                        If butName = "-" Then
                            Dim toolsep As New ToolStripSeparator
                            btnTools.DropDownItems.Add(toolsep)
                        Else
                            ' The item's text is the trimmed name. ToolsMenuItemClick passes
                            ' sender.ToString, so handlers receive that name.
                            btnTools.DropDownItems.Add(butName, Nothing, AddressOf ToolsMenuItemClick)
                        End If
                    End If
                Next

                ' Shown whenever _optionButtons is non-empty, even if every entry was blank and
                ' the drop-down is empty.
                sepTools.Visible = True
                btnTools.Visible = True
            End If

            ' This runs after the per-sheet branches, so it sets the final visibility of
            ' miUpdateFromSource and overrides the _allowEdit-based setting for top-level sheets.
            miUpdateFromSource.Visible = gBase.SupportAdminIsLoggedIn

            'establish the DB, and format the raw datagrid
            SetupDataGrid()


            'establish the toggle Highlight button
            SetViewStatus(False)

            'establish the name of the Excel button
            If gMSExcel.InitializeExcelTalker(False) Then
                btnExcel.Text = "Copy to Excel"
            Else
                btnExcel.Text = "Copy to Clipboard"
            End If

        Catch ex As Exception
            ' Any exception leaves the rest of the setup undone; it is logged and False is
            ' returned.
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return success

    End Function


    Private Sub ctrlSheet_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
        'on first open with no datagrid, the gotfocus is executed several times before the datagrid is even opened.
        On Error Resume Next

        ' GotFocus can fire several times before the grid exists, hence the Nothing check.
        If DataGridView1 IsNot Nothing Then DataGridView1.Select()
    End Sub

    Private Sub ToolsMenuItemClick(sender As Object, e As EventArgs)
        Dim menuItemTag As String = sender.ToString
        ' Handlers run synchronously, so both flags are True for the whole handler.
        ' _preserveCurrentFilter stops a reload inside the handler from resetting the current
        ' filter. There is no Finally, so a throwing handler leaves both flags True.
        _isEditing = True
        _preserveCurrentFilter = True
        RaiseEvent _RequestOptionClicked(_tableName, menuItemTag)
        _preserveCurrentFilter = False
        _isEditing = False
    End Sub

    Private Sub NewMenuItemClick(sender As Object, e As EventArgs)
        Dim menuItemTag As String = sender.ToString
        _isEditing = True
        RaiseEvent _RequestNewItemClicked(_tableName, menuItemTag)
        _isEditing = False
    End Sub

    Private Sub btnNewCustom_Click(sender As Object, e As EventArgs) Handles btnNewCustom.Click
        Dim menuItemTag As String = sender.ToString
        _isEditing = True
        RaiseEvent _RequestNewCustomButtonClick(_tableName, menuItemTag)
        _isEditing = False
    End Sub

#End Region 'MENUS AND OPTIONS --------------------------------------------------- "


#Region " SETUP DATA TABLE -------------------------------------------------- "

    Private Sub SetupDataGrid()
        Dim gHeight As Integer = 0

        Try
            ' The grid is built once per control. Later calls keep the existing grid and its
            ' settings until CloseControl removes it.
            If DataGridView1 Is Nothing Then
                DataGridView1 = New DataGridView
                Me.Controls.Add(DataGridView1)
                ' The grid's window is made before any binding: Mono rebinds a grid when its window is made and then drops the columns it generated.
                Dim gridHandle As IntPtr = DataGridView1.Handle

                Dim gridType As Type = DataGridView1.GetType
                ' DoubleBuffered is not public on DataGridView, so reflection is the only way to
                ' turn it on.
                Dim propInfo As Reflection.PropertyInfo = gridType.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
                propInfo.SetValue(DataGridView1, True, Nothing)

                With DataGridView1
                    .Location = New Point(3, ToolStrip1.Height + 8)
                    .Width = Me.Width - 12

                    'use splitrecords so the datagridview is the ONLY thing else on the main page, with the statusStrip below.
                    'if the sheet is displayed as SubSheet in the display 'panel, we use the height-10   so a resize border doesn't show.
                    If _isChildWorksheet Then
                        ' Example: Height 400, status bar 22 and toolbar 25 give 363 for a child
                        ' sheet and 343 otherwise.
                        gHeight = Me.Height - statBar.Height - ToolStrip1.Height + 10
                    Else
                        gHeight = Me.Height - statBar.Height - ToolStrip1.Height - 10
                    End If

                    .Height = gHeight
                    ' -1 sets every anchor bit, so the grid stretches with all four edges of the
                    ' control.
                    .Anchor = CType(-1, System.Windows.Forms.AnchorStyles)
                    .Visible = True

                    .ReadOnly = True
                    .EnableHeadersVisualStyles = False
                    .DataBindings.DefaultDataSourceUpdateMode = DataSourceUpdateMode.Never

                    .VirtualMode = True

                    'user, allow column reorder, no user adding/removing rows, 
                    '      debugger throws error if user sorts columns or resizes them
                    '       - no, we handle the errors
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .AllowUserToOrderColumns = True
                    .AllowUserToResizeColumns = True
                    .AllowUserToResizeRows = True
                    .AutoGenerateColumns = True
                    .CellBorderStyle = DataGridViewCellBorderStyle.Raised
                    .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
                    .ScrollBars = ScrollBars.Both

                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    ' Together with ReadOnly this blocks typing in cells; edits go through the
                    ' raised events instead.
                    .EditMode = DataGridViewEditMode.EditProgrammatically
                    .MultiSelect = True
                    .Enabled = True

                    .ColumnHeadersVisible = True
                    .RowHeadersVisible = False

                    .Columns.Clear()

                    .DefaultCellStyle.WrapMode = DataGridViewTriState.[False]
                    .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.[True]

                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                    .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize

                    .DefaultCellStyle.Font = New Font("Arial", 9, FontStyle.Regular)
                    .ColumnHeadersDefaultCellStyle.Font = New Font("Arial", 9, FontStyle.Regular)

                    ' Headers keep their normal colour when selected, so they never look
                    ' highlighted.
                    .ColumnHeadersDefaultCellStyle.SelectionBackColor = .ColumnHeadersDefaultCellStyle.BackColor


                    .DefaultCellStyle.ForeColor = Color.Black
                    .DefaultCellStyle.BackColor = Color.White

                    .DefaultCellStyle.SelectionBackColor = _selectionBackClr
                    .DefaultCellStyle.SelectionForeColor = _selectionForeClr
                    .AlternatingRowsDefaultCellStyle.BackColor = _altBackColor
                    .AlternatingRowsDefaultCellStyle.ForeColor = _altForeColor

                    .BackgroundColor = gPrefs.PrefFormBackColorByTable(_tableName)

                    .Visible = True
                End With
            End If


        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub


    Friend Sub CloseControl()

        ' Each step is attempted even if an earlier one fails.
        On Error Resume Next

        ' Column order and widths are saved before the grid is removed, while its columns still
        ' exist.
        If _userChangedColOrder Then SaveColumnOrder()
        If _userChangedColWidth Then SaveColumnWidths()

        _isLoaded = False

        _dtTbl = Nothing
        UnfilterClearFilters()

        If _currentRecordKeyID.Length > 0 Then
            gPrefs.UserPrefSave(_tableName, "LastKey", _currentRecordKeyID)
        End If


        If DataGridView1 IsNot Nothing Then
            Me.Controls.Remove(DataGridView1)
            DataGridView1.Dispose()
            DataGridView1 = Nothing
        End If

        'remove the extra NewItem options added for each worksheet
        Dim newOptItems(btnNewOpts.DropDownItems.Count - 1) As ToolStripItem
        btnNewOpts.DropDownItems.CopyTo(newOptItems, 0)
        For Each optItem As ToolStripItem In newOptItems
            Select Case optItem.Name
                Case Is = "miNewItem", Is = "sepNewItem"

                Case Else
                    Continue For
            End Select

            btnNewOpts.DropDownItems.Remove(optItem)
        Next

        CloseConditionalFormatting()

        RemoveToggleFields()

        _flds = Nothing
        _lbls = Nothing
        _typs = Nothing
        _fmts = Nothing
        _visF = Nothing

        _showAllColumns = False
    End Sub

#End Region 'SETUP DATA TABLE -------------------------------------------------- "


#Region " CONDITIONAL FORMATTING --------------------------------------------------- "

    ''' <summary>
    ''' Expects the three lists to be non-Nothing. CloseControl sets them to Nothing, and calling
    ''' Clear on them after that throws and is only logged.
    ''' </summary>
    Friend Sub SetConditionalFormatting(fieldNames As String, fieldValues As String, fieldColors As String, Optional ByVal fieldColorsAreBackground As Boolean = False)
        Dim Items As String() = Nothing
        Dim itemLast As Integer = 0

        Try
            'fieldnames is pipe delim'd list
            'fieldvalues is pipe delim'd list...two different lists?

            'because all of this is specified in the relations entry for the table, it may not match 1-to-1 or ...

            If fieldNames.Length > 0 Then
                'set up Name based collections
                'fill them from the pipe delim'd lists
                _condFmtFields.Clear()
                ' Split never returns an empty array; an empty list becomes one empty entry. An
                ' empty fieldValues therefore gives one rule matching empty cells.
                Items = fieldNames.Split(CChar("|"))
                itemLast = Items.GetUpperBound(0)
                For idx As Integer = 0 To itemLast
                    _condFmtFields.Add(Items(idx))
                Next
                Items = Nothing

                Items = fieldValues.Split(CChar("|"))
                _condFmtValues.Clear()
                itemLast = Items.GetUpperBound(0)
                For idx As Integer = 0 To itemLast
                    _condFmtValues.Add(Items(idx))
                Next
                Items = Nothing

                Items = fieldColors.Split(CChar("|"))
                _condFmtColors.Clear()
                itemLast = Items.GetUpperBound(0)
                For idx As Integer = 0 To itemLast
                    _condFmtColors.Add(Items(idx))
                Next
                ' Colours are padded or trimmed to the number of values. Example: values "A|B|C"
                ' with colours "255" give colours 255, -16777216, -16777216, where -16777216 is
                ' Color.Black.ToArgb.
                Items = Nothing


                'check that color count equals value count
                '   but if lengths are zero then they will be one so skip it.
                While _condFmtColors.Count < _condFmtValues.Count
                    _condFmtColors.Add(Color.Black.ToArgb.ToString)
                End While

                While _condFmtColors.Count > _condFmtValues.Count
                    _condFmtColors.RemoveAt(_condFmtColors.Count - 1)
                End While

                'check that fields count equals value count
                '   in many cases several values may apply to the same single field

                If _condFmtFields.Count <> _condFmtValues.Count Then
                    ' When the counts differ, every value is tied to the first field name.
                    ' Example: fields "Status" with values "Open|Closed" give fields Status,
                    ' Status. Fields "A|B|C" with values "x|y" give A, A.
                    Dim s As String = _condFmtFields(0).ToString
                    _condFmtFields.Clear()
                    For Each sval As String In _condFmtValues
                        _condFmtFields.Add(s)
                    Next
                End If

                _condFmtColorsBackground = fieldColorsAreBackground
                _condFmtEnabled = True
            Else
                _condFmtFields.Clear()
                _condFmtValues.Clear()
                _condFmtColors.Clear()

                _condFmtEnabled = False
                _condFmtColorsBackground = False
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Each call recolours every row, not just e.RowIndex, so one pass costs rows times rules.
    ''' Rules run in list order, so a later matching rule overrides the colour set by an earlier
    ''' one.
    ''' </summary>
    Private Sub DataGridView1_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles DataGridView1.CellFormatting
        Dim ruleIdx As Integer = 0
        Dim grid As DataGridView
        Dim row As DataGridViewRow
        Dim condFmtFieldName As String
        Dim condFmtFieldvalue As String
        Dim condFmtFieldColor As Integer

        Try
            If _isLoaded And _condFmtEnabled Then
                grid = DataGridView1
                For Each row In grid.Rows
                    '___row colors persist between rows, color when false must be default black
                    row.DefaultCellStyle.ForeColor = Color.Black
                    row.DefaultCellStyle.BackColor = Color.White

                    For ruleIdx = 0 To (_condFmtFields.Count - 1)
                        condFmtFieldName = _condFmtFields(ruleIdx).ToString
                        condFmtFieldvalue = _condFmtValues(ruleIdx).ToString
                        ' The match is an exact, case-sensitive string comparison. A DBNull cell
                        ' gives "" and so matches an empty rule value. A field name missing from
                        ' the grid throws, is logged, and ends this formatting pass.
                        If row.Cells(condFmtFieldName).Value.ToString = condFmtFieldvalue Then
                            If _condFmtColors(ruleIdx).ToString.Length > 0 Then
                                ' Colours are stored as ARGB integers in string form. An empty
                                ' colour entry makes the rule match without colouring anything.
                                condFmtFieldColor = CInt(_condFmtColors(ruleIdx).ToString)

                                For Each curCell As DataGridViewCell In row.Cells
                                    If _condFmtColorsBackground Then
                                        curCell.Style.BackColor = Color.FromArgb(condFmtFieldColor)
                                    Else
                                        curCell.Style.ForeColor = Color.FromArgb(condFmtFieldColor)
                                    End If
                                Next

                            End If
                        End If
                    Next
                Next

                grid = Nothing
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub CloseConditionalFormatting()
        On Error Resume Next

        _condFmtFields = Nothing
        _condFmtValues = Nothing
        _condFmtColors = Nothing
        _condFmtColorsBackground = False
        _condFmtEnabled = False
    End Sub

#End Region 'FORMATTING - Conditional --------------------------------------------------- "

#Region " LOAD DATA FROM DB -------------------------------------------------- "

    Private Function HasData() As Boolean
        ' Throws when DataGridView1 is Nothing, as it is after CloseControl.
        Return (DataGridView1.Rows.Count > 0)
    End Function


    ''' <summary>
    ''' dtChild is filled by the handler through the ByRef event argument. If it stays Nothing,
    ''' LoadDataTable clears the grid.
    ''' </summary>
    Friend Function LoadDataByParent(newNavigatorFilter As String) As Boolean
        ''called from ctrlChildTab after parent.selectionChanged event filters data on currentFilter
        ''called from ctrlChildTab on ctor AddNewTable when relations entry is added to the child tab
        ''    again, with no currentFilter this time, giving unfiltered parent data

        ''the load event should filter data on the parent criteria
        ''   likely, the parent and child tables share some common link field.
        Dim success As Boolean = False
        Dim dtChild As DataTable = Nothing


        Try
            'currentNavigatorFilter (parent or Metatable filter on multi-use table) is already set
            'currentFilter should be retained!
            _navigatorFilter = newNavigatorFilter

            'showing all records is selected with currentFilter of RowFilter = ""

            RaiseEvent _RequestLoadData(dtChild, _navigatorFilter, _tableName)

            'if the current table is a childtable of a multiuse table-filtered parent
            '   the dtChild table may be Nothing()

            SetViewStatus(IsDeletedView)

            ' LoadDataTable resets the filter again under the same condition; this earlier reset
            ' makes ShowHideMenuOptions and the highlight button see the cleared filter.
            If Not _preserveCurrentFilter Then
                'clear the 'highlight rows' button if filtering on status=deletedTrue
                UpdateCurrentFilter(True, "")
            End If

            success = LoadDataTable(dtChild, False, "", True)

            ShowHideMenuOptions()

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        Finally
            dtChild = Nothing
            ' Runs on failure too, so the count always reflects the grid.
            ShowRecordCount()
        End Try

        Return success
    End Function

    Friend Function UpdateDataSource(ByRef dRow As DataRow, isNewRecord As Boolean) As Boolean
        Dim success As Boolean = False
        Dim dtTbl As DataTable = Nothing
        Dim dvTbl As DataView = Nothing
        Dim targetID As String = ""
        Dim found As Boolean = False
        Dim foundRow As Integer = 0


        '__used after an Add/Edit/Delete operation
        '   dtTbl is the _dvc.DataSource as a DataTable
        '   dRow is the edited/added dataRow from dbDataset  

        Try
            ' DirectCast leaves dvTbl as Nothing when the grid has no DataSource, and the method
            ' then returns False. Any source other than a DataView throws, is logged, and also
            ' returns False.
            dvTbl = DirectCast(DataGridView1.DataSource, DataView)
            If dvTbl IsNot Nothing Then
                ' Table is the table behind the view, so edits reach it directly and a record
                ' hidden by the current RowFilter is still found below.
                dtTbl = dvTbl.Table
            End If

            If dtTbl IsNot Nothing Then

                'check EDIT
                'not a new record, so the keyID exists in the dataGrid
                targetID = dRow(_keyField).ToString
                If targetID.Length > 0 Then
                    'try and find the targetRow
                    For foundRow = 0 To dtTbl.Rows.Count - 1
                        If dtTbl.Rows(foundRow)(_keyField) = targetID Then
                            found = True

                            'loop thru Cols and update each data in turn
                            'the two tables have different table signatures so we can't just replace whole row.
                            dtTbl.Rows(foundRow).BeginEdit()
                            For colIdx As Integer = 0 To dtTbl.Columns.Count - 1
                                Dim fr As String = dtTbl.Columns(colIdx).ColumnName
                                ' The two tables can differ in shape, so only columns present in
                                ' both are copied, matched by name. Columns found only in dRow are
                                ' ignored.
                                If dRow.Table.Columns.Contains(fr) Then
                                    dtTbl.Rows(foundRow)(fr) = dRow(fr)
                                End If
                            Next
                            dtTbl.Rows(foundRow).EndEdit()

                            ' In VB And binds tighter than Or, so this reads (Yes and the
                            ' not-deleted filter is on) or (No and the deleted filter is on).
                            ' Either way the edited row no longer fits the deleted-state filter,
                            ' and the selection moves to a neighbouring row. dRow must have an
                            ' IsDeleted column; without one the lookup throws, is logged and the
                            ' method returns False.
                            If dRow("IsDeleted").ToString = "Yes" And _filterList.Contains(_filterDELNo) Or dRow("IsDeleted").ToString = "No" And _filterList.Contains(_filterDELYes) Then
                                targetID = ""
                                ' The row above is preferred and the row below is the fallback.
                                ' With a single row both tests fail, targetID stays empty and
                                ' nothing is selected.
                                If foundRow > 0 Then
                                    'a record exists before this one, so select it
                                    targetID = dtTbl.Rows(foundRow - 1)(_keyField).ToString
                                ElseIf foundRow < dtTbl.Rows.Count - 1 Then
                                    targetID = dtTbl.Rows(foundRow + 1)(_keyField).ToString
                                End If

                                'deletedNo filter is still On, so the updated record just got removed from the view.
                            End If
                            Exit For
                        End If
                    Next

                    'if the record is not found
                    'it is a new dRow, or more than likely an Update was made AND the record is filtered out of view
                    If found = False Then
                        Dim nuRow As DataRow = dtTbl.NewRow

                        'match CURRENT datarow to local table shape
                        For colIdx As Integer = 0 To dtTbl.Columns.Count - 1
                            Dim fr As String = dtTbl.Columns(colIdx).ColumnName
                            If dRow.Table.Columns.Contains(fr) Then
                                nuRow(fr) = dRow(fr)
                            End If
                        Next
                        dtTbl.Rows.Add(nuRow)
                    End If

                End If

                If _lastSortOrder.Length = 0 Then _lastSortOrder = _defSortOrder
                dvTbl = dtTbl.DefaultView
                If _currentFilter.Length > 0 Then dvTbl.RowFilter = _currentFilter


                With DataGridView1
                    .SuspendLayout()
                    ' Columns are generated only while the new source is assigned. Switching
                    ' AutoGenerateColumns back off stops later source changes from rebuilding the
                    ' columns.
                    .AutoGenerateColumns = True
                    ' The grid is rebound to the view of the updated table, so later filtering
                    ' works on the data as it is after this update.
                    .DataSource = dvTbl
                    .AutoGenerateColumns = False
                    .ResumeLayout()
                    .Refresh()
                End With

                If targetID.Length > 0 And DataGridView1.Rows.Count > 0 Then
                    SelectRowByKey(targetID, False)
                End If

                success = True
            End If
        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        Finally
            dtTbl = Nothing
            ShowRecordCount()
        End Try

        Return success

    End Function


    Friend Function LoadData(Optional refreshFormat As Boolean = True) As Boolean
        Dim success As Boolean = False
        Dim dt As DataTable = Nothing

        Try
            RaiseEvent _RequestLoadData(dt, _navigatorFilter, _tableName)
            ' Loads with clearFilters False, keeping the current filter conditions.
            success = LoadDataTable(dt, refreshFormat, "", False)

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        Finally
            dt = Nothing
        End Try

        Return success
    End Function

    Friend Function LoadChildDataTable(ByRef dtTbl As DataTable, parentFilter As String) As Boolean
        ''the dtTbl has already been loaded from the full table 
        ''  invoked from RunSQLTransfer() in frmOpts
        Dim success As Boolean = False

        Try
            _navigatorFilter = parentFilter

            'returning from another tableTab on metaTable, leave the current filter alone
            SetViewStatus(False)
            UpdateCurrentFilter(True, "")

            ' LoadDataTable copies dtTbl, so the caller's table stays independent of the grid.
            success = LoadDataTable(dtTbl, False, "", True)

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return success
    End Function

    Friend Function LoadDataTable(ByRef dtTbl As DataTable, Optional refreshFormat As Boolean = True, Optional searchText As String = "", Optional clearFilters As Boolean = True) As Boolean
        Dim success As Boolean = False
        ' Saved before anything can clear _currentRecordKeyID, so the same record can be
        ' reselected after the reload.
        Dim Key As String = _currentRecordKeyID
        Dim targetID As Integer = 0

        'clearFilters should be sent FALSE when loading on reset from SEARCH function
        Try
            Me.Cursor = Cursors.WaitCursor

            ' Rebinding regenerates the columns, so the user's order and widths are saved first.
            If _userChangedColOrder Then SaveColumnOrder()
            If _userChangedColWidth Then SaveColumnWidths()

            _textSearch = searchText
            _isLoaded = False

            _dtTbl = Nothing
            If dtTbl IsNot Nothing Then
                ' The grid binds to a copy, so the caller's table is never filtered or sorted by
                ' this control.
                _dtTbl = dtTbl.Copy
            End If


            'reset the word wrap
            ToggleGridWordWrap(False)

            'set the current filter if there is one
            'BUT NOT if searching - in this case currentFilter = filter of textSearch, not rowfilter
            If _preserveCurrentFilter = False Then
                UpdateCurrentFilter(clearFilters, "")
            End If

            With DataGridView1
                .SuspendLayout()

                If _dtTbl Is Nothing Then
                    ClearData()
                Else
                    Dim dvTbl As DataView = _dtTbl.DefaultView
                    _lastSortOrder = _defSortOrder
                    ' _dtTbl is a fresh copy, so its view starts unfiltered and skipping this
                    ' leaves every row visible. _showAllRows overrides the current filter.
                    If _currentFilter.Length > 0 And _showAllRows = False Then dvTbl.RowFilter = _currentFilter

                    'set the datasource and make the columns
                    .AutoGenerateColumns = True
                    .DataSource = dvTbl
                    .AutoGenerateColumns = False

                    Dim hiddenColCount As Integer = 0
                    Dim visibleColCount As Integer = 0

                    ' Hidden columns apply only when the grid has more than one column.
                    If .Columns.Count > 1 Then
                        'dataGrid has been populated with columns from first dtTbl
                        'are there any hidden columns
                        'some of these may be not visible because of security permissions at the user level
                        If _settingColsHidden.Length = 0 Then
                            ' An empty preference is read again on every load; a non-empty one is
                            ' cached for the life of the control.
                            _settingColsHidden = gPrefs.UserPrefRead(_userPrefsKey, "HiddenColumns", False)
                        End If

                        If _settingColsHidden.Length > 0 Then
                            'set any hidden columns in the settings to invisible
                            Dim hidden As String() = _settingColsHidden.Split(CChar("|"))
                            For Each hidcol As String In hidden
                                If hidcol.Length > 0 Then
                                    If .Columns.Contains(hidcol) Then .Columns(hidcol).Visible = False
                                End If
                            Next
                            hidden = Nothing
                        End If
                    End If

                    If refreshFormat Then
                        'new table, so set colWidths of dataGrid to match
                        FormatDataGrid()
                    Else
                        'reordering the columns after the DBtable is refreshed
                        UpdateDisplayOrder()
                    End If

                    'reset the currentrecordKeyID to the last ID if it's not established
                    If _currentRecordKeyID.Length = 0 Then _currentRecordKeyID = Key

                    'else get the ID of the first cell on the datacolumn
                    If _currentRecordKeyID.Length = 0 Then
                        ' Last fallback uses the first cell of the first row as the key. If that
                        ' cell's Value is Nothing the ToString call throws and the load fails.
                        If .Rows.Count > 0 Then
                            _currentRecordKeyID = .Rows(0).Cells(0).Value.ToString
                        End If
                    End If

                    If _currentRecordKeyID.Length > 0 Then
                        SelectRowByKey(_currentRecordKeyID, True)
                    End If
                End If

                ' Applied even when the grid was cleared.
                SetSortOrder(_lastSortOrder)

                .ResumeLayout()
                .Refresh()
            End With

            ShowRecordCount()
            ' Reached only when nothing threw. After a failed load conditional formatting stays
            ' off.
            _isLoaded = True
            success = True
            _searchText = ""
            lblMessage.Text = _searchText

            Me.Cursor = Cursors.Default

            'need to set this to allow access to the currentFilter. This is not a good check.
            IsDeletedView = _currentFilter.Contains(_filterDELYes)

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Also resets the cursor on the exception path.
            Me.Cursor = Cursors.Default
        End Try
        Return success
    End Function

    Private Sub ClearData()
        'load a null Row data to an empty grid
        Try
            DataGridView1.DataSource = Nothing
            ShowRecordCount()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Function RemoveRows(keyIDList As ArrayList) As Boolean
        Dim success As Boolean = True
        Dim tmp As String = ""

        Try
            For Each ky As String In keyIDList
                ' Single quotes are doubled because that is how DataView expressions escape them.
                ' Example: keys 7 and O'Neil with key field ID give "ID <> '7' AND  ID <>
                ' 'O''Neil' AND".
                tmp &= " " & _keyField & " <> '" & ky.Replace("'", "''") & "' AND "
            Next

            tmp = tmp.Trim
            ' Drops the trailing "AND" left by the loop. An empty key list leaves tmp empty, so
            ' Substring throws; the error is logged, False is returned and the grid is unchanged.
            tmp = tmp.Substring(0, tmp.Length - 3).Trim

            If IsDeletedView Then
                tmp &= " AND " & _filterDELYes
            Else
                tmp &= " AND " & _filterDELNo
            End If
            If _currentFilter.Length > 0 And _showAllRows = False Then tmp &= " AND (" & _currentFilter & ")"

            ' After the deleted-state clause is appended this is always true.
            If tmp.Length > 0 Then
                ' CellFormatting skips colouring while _isLoaded is False. If the rebinding
                ' throws, the flag stays False until the next successful load.
                _isLoaded = False
                With DataGridView1
                    If _dtTbl IsNot Nothing Then
                        Dim dvTbl As DataView = _dtTbl.DefaultView
                        ' This replaces the view's whole RowFilter with the key exclusions, the
                        ' deleted-state clause and the conditions of _currentFilter.
                        dvTbl.RowFilter = tmp
                        .DataSource = dvTbl
                        .Refresh()
                    End If
                End With
                _isLoaded = True
            End If

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return success
    End Function

    Private Sub ToggleWordWrap()
        Dim doWrap As Boolean = True

        Try
            With DataGridView1.DefaultCellStyle
                ' Any mode other than True, including NotSet, turns wrapping on.
                If .WrapMode = DataGridViewTriState.[True] Then doWrap = False
            End With

            ToggleGridWordWrap(doWrap)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub


#End Region 'LOAD DATA FROM DB -------------------------------------------------- "


End Class
