Partial Friend Class ctrlSheet
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' The host handles both requests. The worksheet request carries the table name and a filter,
    ''' where an empty filter means the whole sheet. The page view request carries the table name
    ''' and a record key.
    ''' </summary>
    Event _RequestShowWorksheet As _RequestShowWorksheetEventHandler
    Event _RequestShowPageView As _RequestShowPageViewEventHandler

    Friend Sub ShowUndeletedView()
        ' ================================================================================
        '   NOT USED - CONVERTED TO USE IsDeleted IN VIEW (sPageText)
        ' ================================================================================
        Try
            ' show a view along with the IsDeleted field, so recs marked as 'IsDeleted' show
            SetViewStatus(False)

            ' UPDATE CONTROL
            UpdateCurrentFilter(True, "")

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnXSheet_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnXSheet.Click
        ' ================================================================================
        '   ShowWorksheet()
        ' ================================================================================
        RaiseEvent _RequestShowWorksheet(_tableName, _navigatorFilter)

    End Sub
    Private Sub btnPageView_Click(sender As Object, e As EventArgs) Handles btnPageView.Click
        ' ================================================================================
        '   ShowPageView()
        ' ================================================================================
        Me.ParentForm.TopMost = False
        ' The host form's topmost state is cleared before the page view is requested. _stayOnTop
        ' is not changed, so the button text keeps its earlier state.
        RaiseEvent _RequestShowPageView(_tableName, _currentRecordKeyID)

    End Sub
    ''' <summary>
    ''' This requests the whole sheet with an empty filter, while btnXSheet passes the current
    ''' navigator filter.
    ''' </summary>
    Private Sub miSheetAll_Click(sender As Object, e As EventArgs) Handles miSheetAll.Click
        ' ================================================================================
        '   SHOW ALL
        '   open the entire (filtered) worksheet
        '   called from Navigator list right-click menu
        ' ================================================================================
        RaiseEvent _RequestShowWorksheet(_tableName, "")

    End Sub
    Private Sub btnStayOnTop_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnStayOnTop.Click
        ' ================================================================================
        '   TOGGLE stayOnTop METHOD
        ' ================================================================================
        _stayOnTop = Not _stayOnTop
        ' The button text and the parent form's TopMost follow the new flag.
        ResetStayOnTop()
    End Sub
    Private Sub ResetStayOnTop()
        ' ================================================================================
        '   UPDATE stayOnTop BUTTON AND FORM
        ' ================================================================================
        On Error Resume Next

        ' With On Error Resume Next, a missing parent form leaves the flag changed but the form
        ' untouched.
        If _stayOnTop = True Then
            btnStayOnTop.Text = "Stay On Top = TRUE"
            Me.ParentForm.TopMost = True
        Else
            btnStayOnTop.Text = "Stay On Top"
            Me.ParentForm.TopMost = False
        End If
    End Sub
    Private Function FormatDataGrid() As Boolean
        ' ================================================================================
        '   #### FORMAT CONTROL COLUMNS AND HEADINGS ######
        ' ================================================================================
        '     SET DEFAULT COLUMN WIDTHS BASED ON COLUMN TYPES
        '	NOTE:   DO NOT REORDER COLUMNS HERE (AFTER GRID LOADED) OR ELSE EVENTS UPDATING VIEW WILL FIRE
        ' ================================================================================
        Dim colAligns() As String = Nothing
        Dim ret As Boolean = True

        '   #### shouldn't need to update column order info   
        Dim colAlignStr As String = ""
        Dim hiddenCols As String = ""
        Dim i As Integer = 0
        Dim fIdx As Integer = 0
        Dim vIdx As Integer = 0
        Try

            ' Order changes stay blocked until Finally, including when formatting fails.
            _allowOrderChange = False
            ' (sorting triggers fillWeight command, which triggers a RESET of columns....
            ' NOTE: Shouldn't need to save/retrieve column order, width and align anymore - since it remains with the text table

            '   #### RETRIEVE COLUMN ALIGN AND HIDDEN FLAGS   ####
            _settingColAlign = gPrefs.UserPrefRead(_userPrefsKey, "SheetColAlign", False)
            _settingColsHidden = gPrefs.UserPrefRead(_userPrefsKey, "HiddenColumns", False)
            hiddenCols = _settingColsHidden
            ' Wrapping the list in pipes makes Contains match whole names only. For example
            ' "Notes|Cost" becomes "|Notes|Cost|", which matches "|Cost|" but not "|Co|". An empty
            ' list stays empty, so it hides nothing.
            If hiddenCols.Length > 0 Then hiddenCols = "|" & hiddenCols & "|"

            With DataGridView1

                If .Columns.Count > 0 Then
                    .SuspendLayout()

                    .ScrollBars = ScrollBars.None

                    ' #### SET COLUMN ALIGN BASED ON DATA TYPE OF FIELD  ####
                    If _settingColAlign.Length > 0 Then
                        colAligns = _settingColAlign.Split("|"c)
                    Else
                        ReDim colAligns(.Columns.Count - 1)
                        For i = 0 To colAligns.GetUpperBound(0)
                            colAligns(i) = ""
                        Next i
                    End If

                    '   #### LOOP THROUGH EACH COLUMN READ ASSOCIATED DESIGN ELEMENTS FROM dataControls TABLE   ####
                    For fIdx = 0 To _flds.GetUpperBound(0)
                        ' _flds, _lbls, _visF, _fmts and _typs are parallel arrays indexed by
                        ' fIdx. Each must have at least as many entries as _flds. Fields that are
                        ' not grid columns are skipped.
                        Dim fld As String = _flds(fIdx)
                        Dim lbl As String = _lbls(fIdx)

                        If .Columns.Contains(fld) Then
                            '   SOMETIMES THE CONTROL PROPERNAME IS LISTED IN THE CONTROL AS A LABEL FOR THE FIELD
                            lbl = gText.ParseColumnLabel(_lbls, lbl, fld, fIdx)
                            .Columns(fld).HeaderText = lbl

                            .Columns(fld).SortMode = DataGridViewColumnSortMode.Automatic
                            .Columns(fld).CellTemplate.Style.ForeColor = Color.Black

                            '   #### HIDE COLUMNS DEPENDING ON USER SETTING ####
                            If _showAllColumns = True Then
                                ' With _showAllColumns every listed column is shown first. The
                                ' format and type steps below still hide "*"/"pwd" and image
                                ' columns.
                                .Columns(fld).Visible = True

                            Else
                                '   THEN FORMAT/HIDE THIS COLUMN
                                If (_visF(fIdx) = "" OrElse fld = "IsDeleted") OrElse hiddenCols.Contains("|" & fld & "|") Then

                                    ' A column is hidden when its visibility flag is empty, when
                                    ' it is IsDeleted, or when it is named in the hidden list. Any
                                    ' value other than "", "x" or "g" leaves Visible as it was.
                                    .Columns(fld).Visible = False

                                ElseIf _visF(fIdx) = "x" OrElse _visF(fIdx) = "g" Then       ' TEMPLATE ENTRIES INDICATE HIDDEN FIELD FOR NON-TEMPLATE USE  
                                    .Columns(fld).Visible = True
                                End If
                            End If

                            '   #### SET SPECIAL STYLES BASED ON DATA FORMAT ####
                            Dim fmt As String = _fmts(fIdx)
                            If fmt.Length > 0 Then
                                Select Case fmt
                                    Case "email", "url", "website"
                                        .Columns(fld).CellTemplate.Style.ForeColor = _URLFontClr
                                        .Columns(fld).CellTemplate.Style.Font = New System.Drawing.Font("Arial", 9, FontStyle.Underline)

                                    ' Password columns stay hidden even when _showAllColumns is
                                    ' True. Only those whose name contains "password" or "pwd" get
                                    ' the "pwd" tag, and EditSelectedRow reads that tag to preload
                                    ' the clipboard.
                                    Case "*", "pwd"
                                        ' represents controls that should be hidden but encrypted while db open
                                        If fld.ToLower.Contains("password") Or fld.ToLower.Contains("pwd") Then
                                            .Columns(fld).Tag = "pwd"
                                        End If
                                        .Columns(fld).Visible = False

                                    ' These columns are visible only when all columns are shown.
                                    Case "nogrid", "rtf"
                                        ' represents controls that take up too much width
                                        .Columns(fld).Visible = _showAllColumns

                                    Case Else
                                        ' default handling...
                                End Select
                                ' The cases above match the raw format names. The checks below
                                ' compare the translated value.
                                fmt = gText.TranslateFormatForColumn(fmt)
                            End If

                            '   ####  SET DEFAULT ALIGNMENT FOR NUMERIC TYPES
                            Dim typ As String = _typs(fIdx)
                            ' A numeric column with a format is right aligned. "nt" clears the
                            ' format string, but the column stays right aligned.
                            If typ = FLDTYPE_INT OrElse typ = FLDTYPE_BIGINT OrElse typ = FLDTYPE_NUMERIC Then
                                If fmt.Length > 0 Then
                                    .Columns(fld).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                                    .Columns(fld).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight

                                    If fmt = "p4" Then          ' THIS DOESN'T MAKE SENSE - P4 DISPLAYS BETTER TAHN P2 - HOWEVER THE PRECISION WILL PREVENT EDIT FROM UPDATING DB
                                        fmt = "p2"
                                    ElseIf fmt = "nt" Then
                                        fmt = ""
                                    End If
                                    .Columns(fld).DefaultCellStyle.Format = fmt

                                Else
                                    '   NO FORMAT - NO ALIGNMENT METHOD FOR NUMBER - LEFT JUSTIFY
                                    .Columns(fld).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                                    .Columns(fld).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                                End If
                            Else
                                ' Image columns are always hidden, even when _showAllColumns is
                                ' True, because this runs after the visibility step.
                                If typ = FLDTYPE_IMAGE Then
                                    .Columns(fld).Visible = False

                                Else
                                    '   ALL OTHER DATA TYPES LEFT JUSTIFIED
                                    .Columns(fld).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                                    .Columns(fld).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft

                                    ' OTHER FORMATS
                                    If fmt.Length > 0 Then
                                        .Columns(fld).DefaultCellStyle.Format = fmt
                                    End If
                                End If
                            End If

                            '   AGAIN, READ ALIGNMENT INFO FROM CONTROLS TABLE (FOR TEXT DATA TYPE FORMAT)
                            If _settingColAlign.Contains("#") Then
                                ' Saved alignment overrides the type-based default. Entries look
                                ' like "Name#n", where n is a DataGridViewContentAlignment value,
                                ' so "Cost#64" gives MiddleRight. Including "#" keeps "Cost" from
                                ' matching "CostCenter#". Only the first matching entry is used,
                                ' and a non-numeric value is ignored.
                                Dim chk As String = .Columns(fld).Name & "#"
                                ' The all-empty colAligns built when no alignment is saved never reaches
                                ' this loop, because the setting must contain "#".
                                For Each strng As String In colAligns
                                    If strng.StartsWith(chk) Then
                                        colAlignStr = strng.Substring(strng.IndexOf("#") + 1)
                                        If IsNumeric(colAlignStr) Then
                                            .Columns(fld).DefaultCellStyle.Alignment = CInt(colAlignStr)
                                            .Columns(fld).HeaderCell.Style.Alignment = CInt(colAlignStr)
                                        End If
                                        Exit For
                                    End If
                                Next
                            End If

                        End If  ' control exists


                    Next fIdx    ' column in data

                    '   #### HIDE ANY COLUMNS NOT LISTED AS COLUMNS IN SETUP TABLE 
                    '   AND COLUMN HAS BEEN VISIBLE (WITHOUT BEING IN FLDS)
                    If Not _showAllColumns Then
                        ' HIDE ANY COLUMN NOT LISTED IN COLUMN LIST OF SELECT SQL - ALLOWING NARROW RESULT LISTS
                        For fIdx = 0 To .Columns.Count - 1
                            ' Columns bound from the data but absent from _flds are hidden, so a
                            ' query may return more columns than the sheet lists.
                            Dim colName As String = .Columns(fIdx).Name
                            If Not _flds.Contains(colName) Then
                                .Columns(fIdx).Visible = False
                            End If
                        Next fIdx
                    End If

                    '   #### SET WIDTH, MOVE ANY MANUALLY CHANGED COLUMNS
                    UpdateColumnOrderWidths()

                    ' Widths and order are applied after visibility is settled, because saved
                    ' widths are only applied to visible columns.
                    .ScrollBars = ScrollBars.Both
                    .CellBorderStyle = DataGridViewCellBorderStyle.Single

                    ' Column changes above can move the horizontal scroll. This puts back the
                    ' offset saved when the grid last lost focus.
                    If .HorizontalScrollingOffset <> _lastScrollPos Then
                        ' IF ANY COLUMNS CHANGED, THIS WILL ALSO RESET SCROLL POSITION - SO I HAVE TO RESET IT HERE
                        .HorizontalScrollingOffset = _lastScrollPos
                    End If

                    .ResumeLayout()

                    '   DISPLAY ANY HIDDEN COLUMNS
                    ShowHiddenColumnList()
                    ' This runs after ResumeLayout so the hidden column list and record count
                    ' reflect the final layout.
                    ShowRecordCount()

                End If  ' col count

            End With

        Catch ex As Exception
            ret = False
            gLogs.WriteToLog(ex, True, "")
        Finally
            colAligns = Nothing
            ' Order changes are allowed again even when formatting failed.
            _allowOrderChange = True
        End Try

        ' The result is False only when an exception was logged.
        Return ret
    End Function

    Private Sub UpdateColumnOrderWidths()
        ' =============================================================
        '	RETRIEVE DISPLAY ORDER AND COLUMN WIDTH STRING FROM userPrefs
        ' =============================================================
        Dim cols() As String = Nothing
        Dim cWdth As String = ""
        Dim idx As Integer = 0
        Dim i As Integer = 0

        Try

            With DataGridView1
                .SuspendLayout()

                If _settingColWidth.Length = 0 Then
                    _settingColWidth = gPrefs.UserPrefRead(_userPrefsKey, "SheetColWidths", False)
                End If

                ' Saved widths look like "Qty#80|Desc#250". A string without "#", or one
                ' containing "KeyID#100|", is ignored and default widths are restored instead.
                ' _settingColWidth must not be Nothing here, since it is read from user
                ' preferences only while empty and then kept.
                If _settingColWidth.Length > 0 And _settingColWidth.Contains("#") And Not _settingColWidth.Contains("KeyID#100|") Then
                    '   #### SET COLUMN WIDTH TO USER PREFERENCE VALUE IF EXISTS  ####
                    cols = _settingColWidth.Split("|"c)

                    For idx = 0 To .Columns.Count - 1
                        ' Hidden columns keep their current width.
                        If .Columns(idx).Visible = True Then
                            Dim w As Integer = .Columns(idx).Width
                            Dim chk As String = .Columns(idx).Name & "#"
                            For Each uStr As String In cols
                                If uStr.StartsWith(chk) Then
                                    cWdth = uStr.Substring(uStr.IndexOf("#") + 1)
                                    ' A non-numeric saved width leaves the column at its current
                                    ' width.
                                    If IsNumeric(cWdth) Then
                                        w = CInt(cWdth)
                                    End If
                                    Exit For
                                End If
                            Next
                            .Columns(idx).Width = w
                        End If
                    Next idx
                Else
                    '   CHECK FOR MISSING VALUE HERE RESET
                    RestoreDefaultColumnWidths(False)
                End If

                ' Display order is applied after widths, within the same layout suspension.
                UpdateDisplayOrder()

                .ResumeLayout()
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            cols = Nothing
        End Try

    End Sub
    Private Sub UpdateDisplayOrder()
        ' =============================================================
        '	UPDATE ORDER OF FIELDS VALUES IN CONTROL
        ' =============================================================
        Dim cols() As String = Nothing
        Dim cWdth As String = ""
        Dim i As Integer = 0
        Dim idx As Integer = 0

        Try

            With DataGridView1
                .SuspendLayout()

                ' This keeps ColumnDisplayIndexChanged from treating the reorder below as a user
                ' change. It is reset in Finally.
                _isEditing = True

                If _settingColOrder.Length = 0 Then
                    _settingColOrder = gPrefs.UserPrefRead(_userPrefsKey, "SheetDisplayOrder", False)
                End If

                '   #### col order, width keys are FLDS SO THEY REALLY SHOULD NOT CHANGE IF LBL CHANGES   ####
                If _settingColOrder.Length > 0 And Not _settingColOrder.Contains("#") Then
                    '   newer Record/Column order in user prefs
                    cols = _settingColOrder.Split("|"c)

                    ' Only an order string without "#" is used. It lists names in display order,
                    ' so "Name|Qty|Cost" puts Name at 0, Qty at 1 and Cost at 2. Empty entries and
                    ' unknown names are skipped but still use up their position. Positions at or
                    ' past the column count are ignored.
                    For i = 0 To cols.GetUpperBound(0)
                        If cols(i).Length > 0 Then
                            If .Columns.Contains(cols(i)) Then
                                If i < .Columns.Count Then
                                    ' Setting one DisplayIndex shifts the other columns, so
                                    ' entries later in the list win.
                                    .Columns(cols(i)).DisplayIndex = i
                                End If
                            End If
                        End If
                    Next i
                End If

                .ResumeLayout()
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            cols = Nothing
            _isEditing = False
        End Try

    End Sub
    Private Sub ColorByViewFormat()
        ' ================================================================================
        '  COLOR FORMATS FOR DELETED RECORD
        ' ================================================================================
        Dim clrDefBackClr As Color = Color.Black
        Dim i As Integer = 0
        Dim fontSize As Integer = 0

        Try

            With DataGridView1

                ' The deleted view uses a fixed red scheme and skips link styling.
                If IsDeletedView Then
                    .DefaultCellStyle.ForeColor = Color.Red
                    .DefaultCellStyle.BackColor = Color.White
                    .DefaultCellStyle.SelectionForeColor = Color.White
                    .DefaultCellStyle.SelectionBackColor = Color.Red

                    .AlternatingRowsDefaultCellStyle.ForeColor = Color.Red
                    .AlternatingRowsDefaultCellStyle.BackColor = Color.White

                    Me.BackColor = Color.Red

                Else

                    .DefaultCellStyle.ForeColor = Color.Black
                    .DefaultCellStyle.BackColor = Color.White
                    .DefaultCellStyle.SelectionBackColor = _selectionBackClr
                    .DefaultCellStyle.SelectionForeColor = _selectionForeClr

                    .AlternatingRowsDefaultCellStyle.BackColor = _altBackColor
                    .AlternatingRowsDefaultCellStyle.ForeColor = _altForeColor

                    '   COLOR COLUMNS DEFINED AS URLS
                    fontSize = 9
                    For i = 0 To .Columns.Count - 1
                        Dim col As String = .Columns(i).Name
                        ' Password and web columns are styled like links too. _URLColumns must not
                        ' be Nothing, because Or evaluates every operand.
                        If _URLColumns.Contains(col) Or _PWDColumn = col Or _WebColumn = col Then
                            ' EditSelectedRow treats a cell whose style color equals _URLFontClr
                            ' as a link. That color must therefore differ from every other cell
                            ' color used here.
                            .Columns(i).CellTemplate.Style.ForeColor = _URLFontClr
                            .Columns(i).CellTemplate.Style.Font = New Font(.Font.Name, fontSize,
                                System.Drawing.FontStyle.Underline)
                        End If
                    Next i

                    '   CTRL SHEET BACKCOLOR - USED FOR MODULE SPECIFIC COLORING
                    Me.BackColor = _statusBackcolor
                End If

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    '#####################################################################################
    ' #### DATAGRID CONTEXT MENU EVENTS   ####
    '#####################################################################################
    Private Sub DataGridView1_CellMouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.CellMouseMove
        ' ================================================================================
        '   WATCH FOR MOUSE CLICK IN CURRENT DATAGRID - TO INITIATE COLUMN HIDING/SHOWING ROUTINE
        ' ================================================================================
        Try
            ' THIS IS NEEDED TO MAKE A CONTEXT MENU SHOW UP WITH THE CORRECT DATA COLUMN
            If e.ColumnIndex > -1 Then
                ' Row header cells have a column index of -1 and are ignored. The row index can be
                ' -1 over the column header row.
                _colToHide = e.ColumnIndex
                _curColIdx = e.ColumnIndex
                _curRowIdx = e.RowIndex
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ' ================================================================================
    ' ################################################################################
    ' COLUMN MANIPULATION ROUTINES - TOGGLE COLUMN VISIBILITY, CHANGE ORDER AND WIDTH
    ' ################################################################################
    ' ================================================================================
    Private Sub DataGridView1_ColumnHeaderMouseClick(ByVal sender As System.Object,
            ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles DataGridView1.ColumnHeaderMouseClick
        ' ================================================================================
        '   WATCH FOR MOUSE DOWN ON HEADER - DETERMINE ITEM POINTED TO, INITIATE MOVE
        ' ================================================================================
        Try
            ' THIS APPLIES TO COLUMN SELECTION FOR SORTING 	
            If e.ColumnIndex > -1 Then
                ' saving current column, so key routine isn't recorded
                _curColIdx = e.ColumnIndex

                With DataGridView1
                    ' The sort is recorded only when a cell is current. It is kept in
                    ' DataView.Sort form, for example "Name ASC", so it can be passed back to
                    ' SetSortOrder.
                    If .CurrentCell IsNot Nothing Then
                        ' THIS LAST SORT ORDER IS THEN USED, ON REQUERY OR UPDATE, TO RECREATE CURRENT SORT ORDER
                        _lastSortOrder = .Columns(e.ColumnIndex).Name

                        ' INDICATE DESCENDING SORT ORDER
                        If .SortOrder = SortOrder.Descending Then
                            _lastSortOrder &= " DESC"
                        Else
                            _lastSortOrder &= " ASC"
                        End If
                    End If
                End With
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Friend Sub SetSortOrder(ByVal sortOrderText As String)
        ' ================================================================================
        '   ## Dataview sorts #########################################
        ' ================================================================================
        Dim currentKeyID As String = ""

        ' An empty sort string does nothing, not even a scroll reset.
        If sortOrderText.Length > 0 Then
            With DataGridView1
                '   RETRIEVE CURRENT KEY ID (TO RESELECT ON REQUERY)
                If .Rows.Count > 0 Then
                    ' The selected key is captured before sorting, so the same record can be
                    ' reselected after the rows move.
                    If .SelectedRows.Count > 0 And _keyField.Length > 0 Then
                        If .Columns.Contains(_keyField) Then
                            currentKeyID = .SelectedRows(0).Cells(_keyField).Value.ToString
                        End If
                    End If

                    ' DataSource must be a DataView. Formatting is applied again after rebinding.
                    Dim tmpdv As DataView = .DataSource
                    tmpdv.Sort = sortOrderText
                    .DataSource = tmpdv

                    FormatDataGrid()
                End If

                ' The scroll offset is restored even when there are no rows.
                .HorizontalScrollingOffset = _lastScrollPos
                '   RESELECT ORIGINAL KEY ROW
                If currentKeyID.Length > 0 Then
                    ' Reselection happens only when the row now selected holds a different key.
                    ' Passing False leaves _currentRecordKeyID and _lastKeyIndex unchanged.
                    If currentKeyID <> .SelectedRows(0).Cells(_keyField).Value.ToString Then
                        SelectRowByKey(currentKeyID, False)
                    End If
                End If
            End With
        End If
    End Sub
    Private Sub DataGridView1_CellEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellEnter
        ' ================================================================================
        '	TRACK CURRENT COLUMN, SO KEYDOWN EVENT CAN NAVIGATE INTELLIGENTLY
        ' ================================================================================
        Dim keyID As String = ""
        Try
            '	can get fired before control is completely built out
            If _isLoaded Then
                With DataGridView1

                    '   RECORD KEY    - SET FOR USE BY EXPORT DATA IMPORT SHEET
                    If _navKeyFld.Length > 0 Then keyID = .Rows(e.RowIndex).Cells(_navKeyFld).Value.ToString

                    ' RESET SEARCH BUFFER IF COL CHANGES
                    If e.ColumnIndex <> _curColIdx Then
                        ' Typing builds a search buffer for one column. Moving to another column
                        ' starts a new search.
                        _searchText = ""
                        lblMessage.Text = _searchText
                    End If

                    _curColIdx = e.ColumnIndex
                    ' The record key is always taken from cell 0, not from _keyField. The first
                    ' column by index must hold the key.
                    _currentRecordKeyID = .Rows(e.RowIndex).Cells(0).Value.ToString
                    ' SelectRowByFieldValue uses this row as its first guess.
                    _lastKeyIndex = e.RowIndex
                    _curRowIdx = e.RowIndex
                    _currentCellText = .Rows(e.RowIndex).Cells(e.ColumnIndex).Value.ToString

                End With
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub DataGridView1_DataError(sender As Object,
                                        e As DataGridViewDataErrorEventArgs) _
                                    Handles DataGridView1.DataError
        ' ================================================================================
        '   EVENT THROWN BY IMPROPER ENTRY PER VALUE CONFIGURATION
        ' ================================================================================
        On Error Resume Next
        ' Handling this event keeps the grid from showing its default error dialog.
        e.Cancel = True

    End Sub
    Private Sub DataGridView1_ColumnAdded(sender As Object, e As DataGridViewColumnEventArgs) Handles DataGridView1.ColumnAdded
        ' ================================================================================
        '  DATABASE OR CONTROL COAL INITIATES EDIT MODE IF COLUMN ADDED
        '   AS DYNAMIC GRID, ADDING OR REMOVING COLUMNS WILL TRIGGER SELECTION STATE
        ' ================================================================================
        On Error Resume Next

        ' The fill weight change is wrapped in _isEditing so it is not recorded as a user width
        ' change.
        _isEditing = True
        ' DataGridView rejects a total FillWeight above 65535. The default of 100 per column would
        ' hit that limit at about 655 columns, while a weight of 1 keeps the total equal to the
        ' column count.
        e.Column.FillWeight = 1

        _isEditing = False

    End Sub
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        ' ================================================================================
        ' ################################################################################
        ' WORKSHEET EDIT RECORD ROUTINE
        ' ################################################################################
        ' ================================================================================
        EditSelectedRow()
    End Sub
    Friend Sub EditSelectedRow()
        ' ================================================================================
        '   USER REQUESTED A CHANGE TO CURRENT RECORD - EITHER URL HANDLER OR FOR
        '       DETAILED OPEN FORM
        ' ================================================================================
        Try

            '   DONT FIRE IF SHEET DOESN'T SHOW UPDATABLE COLUMNS
            If _isViewOnlyWorksheet Then Exit Try

            With DataGridView1
                ' exit if no rows in table or view
                If .Rows.Count = 0 Then Exit Try

                ' SKIP URL HANDLING IF NO CURRENT CELL (I'M NOT CLICKED ON A ROW) 
                If .CurrentCell IsNot Nothing Then

                    _isEditing = True

                    Dim idx As Integer = 0

                    idx = .CurrentCell.ColumnIndex

                    '   ####    CHECK IF IT'S A URL   ####
                    With .CurrentCell
                        ' A link cell opens its link instead of the record. A link-colored cell
                        ' whose text is neither a website nor an email address falls through to
                        ' the record edit below.
                        If .Style.ForeColor = _URLFontClr Then
                            Dim urlLink As String = .Value.ToString
                            If urlLink.Length > 0 Then
                                If gUtils.TextIsWebsite(urlLink) Then
                                    '   PRELOAD CLIPBOARD WITH PASSWORD IF CONTROL EXISTS
                                    ' there may be multiple passwords if more than 1 pwd field used in module
                                    For Each col As DataGridViewColumn In DataGridView1.Columns
                                        ' Only the first "pwd"-tagged column is used, even when
                                        ' its value is empty. The clipboard is loaded before the
                                        ' site opens.
                                        If col.Tag = "pwd" Then
                                            Dim pwd As String = DataGridView1.CurrentRow.Cells(col.Index).Value.ToString
                                            If pwd.Length > 0 Then
                                                Windows.Forms.Clipboard.SetText(pwd)
                                            End If
                                            Exit For
                                        End If
                                    Next

                                    gUtils.OpenWebSite(urlLink)
                                    ' Exit Try still runs Finally, so _isEditing is reset on every
                                    ' path.
                                    Exit Try

                                ElseIf gUtils.TextIsEmailAddress(urlLink) Then
                                    gUtils.SendEmailNote(urlLink, "", "")
                                    Exit Try
                                End If

                            End If
                        End If

                    End With

                End If

            End With

            '   ALLOW USER TO SWITCH BETWEEN SEPARATE EDIT FIELDS OR ONE PAGE VIEW 
            If _useSplitRecord Then
                ' Split entry or single page edit is chosen by a setting. Either path is reached
                ' only when no link was handled.
                EditSplitEntryRecord()
            Else
                EditCurrentRecord()
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            _isEditing = False
        End Try
    End Sub

    '   #### EVENTS FOR DataGridView FOCUS
    Private Sub DataGridView1_MouseHover(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.MouseHover
        ' ================================================================================
        '   TRACK CURRENT COLUMN ON HOVER
        ' ================================================================================
        Try
            With DataGridView1
                ' exit if no records
                If .Rows.Count = 0 Then Exit Try

                If .CurrentCell IsNot Nothing Then _curColIdx = .CurrentCell.ColumnIndex
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub DataGridView1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseDown
        ' ================================================================================
        '   LOGIC FOR MOUSE DOWN
        ' ================================================================================
        Try
            With DataGridView1
                ' exit if no records
                If .Rows.Count = 0 Then Exit Try

                If .CurrentCell IsNot Nothing Then _curColIdx = .CurrentCell.ColumnIndex
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub DataGridView1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGridView1.MouseUp
        ' ================================================================================
        '   LOGIC FOR MOUSE UP
        ' ================================================================================
        Try
            '   ####  SET CURRENT RECORD FOR RIGHT-CLICK STUFF (MENU OPEN MAY TRIGGER CELL_ENTER)    ####
            '   current data row is by cursor when right is clicked
            '   curColIdx is the focus controlled by user with arrow keys, or when the "VisibleCols" form was called and a field was highlighted
            '           so you don't want to curColIdx recorded - just the cell pointed to (same with row) - only record the row
            '   also - if right column select (called form 'VisibleCols') you DON'T get enter
            ' exit if no records

            If DataGridView1.Rows.Count = 0 Then Exit Try

            ' Right click shows the menu and copies the current record key to the clipboard. That
            ' key comes from the last cell entered or row selected, which may differ from the row
            ' under the pointer.
            If e.Button = MouseButtons.Right Then
                ' SHOW DATA GRID COMMANDS   	
                mnuCols.Show(DataGridView1, e.X, e.Y)

                ' LOAD CLIPBOARD WITH PRIMARY KEY VALUE
                If _currentRecordKeyID IsNot Nothing Then
                    If _currentRecordKeyID.Length > 0 Then
                        Windows.Forms.Clipboard.SetText(_currentRecordKeyID)
                    End If
                End If
            Else
                ' RESET SEARCHTEXT
                _searchText = ""
                ' Any other click clears the search buffer.
                lblMessage.Text = _searchText

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub DataGridView1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles DataGridView1.LostFocus
        ' ================================================================================
        '   KEEP TRACK OF SCROLL POSITION - TO RESET AFTER CONTROL RESET
        ' ================================================================================
        On Error Resume Next

        ' This offset is reapplied after formatting and sorting, which can reset the horizontal
        ' scroll.
        _lastScrollPos = DataGridView1.HorizontalScrollingOffset
    End Sub

    '   ################################################################################
    '   INTITATE RECORD SELECTION IN CONTROL   ####
    Friend Sub SelectRowByKey(ByVal keyIDValue As String, Optional ByVal raiseClickEvent As Boolean = True)
        ' ================================================================================
        '   SET ROW IN GRID - ALLOW USER CONTROLS TO SELECT SPECIFIC RECORD FROM PARENT FORM
        ' ================================================================================
        Try
            SelectRowByFieldValue(_keyField, keyIDValue, raiseClickEvent)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '   NOT TRACKED WHILE EVENT FIRES ON EACH COL WIDTH SETTING, SO IF USER DOES CUSTOMIZE GRID
    '       COLUMN WIDTHS, THIS DOESN'T TRIGGER A SAVE ON ITS OWN
    Private Sub DataGridView1_ColumnDisplayIndexChanged(ByVal sender As Object,
                                ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) _
                            Handles DataGridView1.ColumnDisplayIndexChanged
        ' ================================================================================
        '   A USER CHANGED COL ORDER
        ' ================================================================================
        On Error Resume Next
        ' Only changes made after load and outside _isEditing count as user changes.
        If _isLoaded And Not _isEditing Then
            _userChangedColOrder = True
        End If

    End Sub
    Private Sub DataGridView1_ColumnWidthChanged(ByVal sender As System.Object,
                                ByVal e As System.Windows.Forms.DataGridViewColumnEventArgs) _
                            Handles DataGridView1.ColumnWidthChanged
        ' ================================================================================
        '   A USER CHANGED COL WIDTH
        ' ================================================================================
        On Error Resume Next
        ' Same rule as the display index flag: code that sets widths must raise _isEditing to
        ' avoid marking them as user changes.
        If _isLoaded And Not _isEditing Then
            _userChangedColWidth = True
        End If

    End Sub

    '   ################################################################################
    '   SELECT A ROW IN THE DATA GRID VIEW BY A SPECIFIC KEY VALUE (KeyID OR "NAME" WHERE KEYID IS NOT IN GRID)
    Friend Sub SelectRowByFieldValue(ByVal fieldName As String, ByVal fieldValue As String,
                             Optional ByVal raiseClickEvent As Boolean = True)
        Dim idx As Integer = -1
        Dim keyID As String = ""
        Dim i As Integer = 0

        Try
            With DataGridView1

                ' If fieldName is not a column, nothing changes, including the selection.
                If .Columns.Contains(fieldName) Then
                    ' FIRST CHECK IF LAST IDX STILL VALID MATCH
                    If _lastKeyIndex > -1 And _lastKeyIndex < .Rows.Count Then
                        ' YOU MAY COME IN WITH A LAST MATCH INDEX, BUT SORT ORDER MIGHT HAVE CHANGED
                        If .Rows(_lastKeyIndex).Cells(fieldName).Value.ToString = fieldValue Then
                            idx = _lastKeyIndex

                        Else
                            ' look at next 10 lines after current record
                            Dim endIdx As Integer = _lastKeyIndex + 10
                            If endIdx >= .Rows.Count() Then endIdx = .Rows.Count() - 1
                            If endIdx > _lastKeyIndex Then
                                ' There is no Exit For, so the last match in a window wins. A
                                ' match in the backward window below replaces a forward match.
                                For i = _lastKeyIndex To endIdx
                                    If .Rows(i).Cells(fieldName).Value.ToString = fieldValue Then
                                        idx = i
                                    End If
                                Next
                            End If

                            ' look at 10 lines before current record
                            endIdx = _lastKeyIndex - 10
                            ' The backward window for a guess of 50 is rows 40 to 50, clipped at
                            ' 0.
                            If endIdx < 0 Then endIdx = 0
                            If endIdx < _lastKeyIndex Then
                                For i = endIdx To _lastKeyIndex
                                    If .Rows(i).Cells(fieldName).Value.ToString = fieldValue Then
                                        idx = i
                                    End If
                                Next
                            End If
                        End If
                    End If

                    '   2. check whole table for current ID if idx still not set
                    If idx = -1 Then
                        ' The full scan runs only when neither window matched, and it takes the
                        ' first match. Matching is an exact, case-sensitive string comparison.
                        For i = 0 To .Rows.Count() - 1
                            If .Rows(i).Cells(fieldName).Value.ToString = fieldValue Then
                                idx = i
                                Exit For
                            End If
                        Next
                    End If

                    If .SelectedRows.Count > 0 Then
                        ' Rows are deselected backward because each one leaves SelectedRows as it
                        ' is cleared. This runs even without a match, so an unmatched value leaves
                        ' no row selected.
                        For i = .SelectedRows.Count() - 1 To 0 Step -1
                            .Rows(.SelectedRows.Item(i).Index).Selected = False
                        Next i
                    End If

                    If idx > -1 Then
                        .Rows(idx).Selected = True

                        '   AS OF 9/2/2015 - SCROLLBAR IS BEING INTITALIZED TO 0 FOR EACH NAVIGATION - THIS RETAKES CARE OF IT
                        i = idx

                        SetDisplayedRowIndex(idx)

                        ' Record bookkeeping is updated only for a click-style selection after
                        ' load.
                        If raiseClickEvent And _isLoaded Then
                            '   ADDING ID RETREIVAL/RESETTING NOV 6 2008
                            '   NOTE - STILL FINDING SOME ISSUES - ON DATA EXPORT, CHECK IF REAL CLICK, NOT RESET - SO WORKS BEST HERE
                            '   TO RESET VALUE IN RELATED FORMS AFTER ADD BUTTON IS HIT (EXPORT F/M KEYDN EVT) AND SAVED/UPDATED

                            '   SET FOR USE BY EXPORT DATA IMPORT SHEET
                            If _navKeyFld.Length > 0 Then keyID = .Rows(i).Cells(_navKeyFld).Value.ToString

                            ' Like CellEnter, the key comes from cell 0, not from fieldName.
                            _currentRecordKeyID = .Rows(i).Cells(0).Value.ToString
                            _lastKeyIndex = idx
                            '   PROBLEM - WOULD PREFER NOT TO FIRE CURRENT CELL CHANGED WHEN SELECTING FROM NAVIGATOR
                        End If
                    End If
                End If

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '   MOVE FIRST CELL TO OBJECT TOP AS YOU SCROLL
    Private Sub SetDisplayedRowIndex(ByVal rowIdx As Integer)
        ' ================================================================================
        '   DETERMINE IF ROW SELECTED IS INSIDE CURRENT VIEW AREA
        ' ================================================================================
        Dim hideCol As Integer = 0
        Dim startIdx As Integer = 0
        Dim displayCount As Integer = 0
        Dim endIdx As Integer = 0

        Try
            If _isLoaded Then
                With DataGridView1

                    ' The top row is tracked in _firstDisplayedRow, not read from the grid.
                    ' DisplayedRowCount(True) counts partly shown rows. For example, with a top
                    ' row of 20 and 15 rows shown, endIdx is 34.
                    startIdx = _firstDisplayedRow
                    displayCount = .DisplayedRowCount(True)
                    endIdx = startIdx + displayCount - 1

                    ' if rowIdx outside the displayed rows
                    If rowIdx < startIdx Or rowIdx > endIdx Then
                        ' realign grid, so selected row is shown at top
                        .FirstDisplayedScrollingRowIndex = rowIdx
                        ' A row outside that range, such as 40, becomes the top row.
                        _firstDisplayedRow = rowIdx
                    Else
                        ' A row inside the range, such as 30, puts back the stored top row, so a
                        ' reset scroll position does not move the view.
                        .FirstDisplayedScrollingRowIndex = _firstDisplayedRow

                    End If
                End With
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
