''' <summary>
''' Runs a modal dialog that lets the user build or edit a SELECT query over a master table and an
''' optional detail table, then returns the edited query text, calculated-field text, key field and
''' custom action through ByRef arguments. ShowQueryBuilder fills the table lists first, then parses
''' any existing query back into checked fields, filter lines and sort lines. Picking a table loads
''' its field rows into _mFlds or _dFlds, and those rows feed the key-field, calculated-field,
''' WHERE/ORDER BY field and number/date lists. CreateSelectStmt joins the checked fields, the join,
''' the filter lines and the sort lines into the query text box. ReadCurrentOptions adds calculated
''' fields and any row limit to that text before it is tested or given to the custom-action control.
''' </summary>
Friend Class dlgQryBldr
    Inherits baseDlg
    ''' <summary>
    ''' Database type that chooses the row-limit, join and filter behaviour. It comes from the
    ''' caller, or it is derived from the connection string when the caller passes an empty string.
    ''' </summary>
    Private _dbType As String = ""
    ''' <summary>
    ''' Chooses only which sample formulas appear in cboCalcFormulas. It falls back to _dbType when
    ''' the caller passes an empty string.
    ''' </summary>
    Private _dbDisplayType As String = ""
    ''' <summary>
    ''' Key field of the master table as passed in. The master-table handler clears it when the
    ''' loaded table has no field of that name, and then replaces it with KeyID or GuidID if either
    ''' exists.
    ''' </summary>
    Private _dataKeyField As String = ""
    Private _allowATFunctions As Boolean = False
    ''' <summary>
    ''' Placeholder entries that the calculated-field combos return to after each pick. The change
    ''' handlers skip these values, so resetting the combo text does not insert anything.
    ''' </summary>
    Private _calcChooseField As String = "--Choose Field--"
    Private _calcChooseFormula As String = "--Choose Formula--"
    ''' <summary>
    ''' Pipe-separated lists that are split into the filter and operator combos by AddFilters and
    ''' SetupInterface.
    ''' </summary>
    Private _filters As String = mData.CUSTOM_FILTERS
    Private _ops As String = mData.CUSTOM_OPERATORS
    Private _qrySep As String = "%$-$%"
    Private _qryTmp As String = "@QTMP"
    ''' <summary>
    ''' Connection used for every table, field and test read. An empty argument is replaced by the
    ''' current connection string.
    ''' </summary>
    Private _connString As String = ""
    Private _isSystemConn As Boolean = True
    ''' <summary>
    ''' One row per field of the chosen master table. As used here, column 0 is compared to the
    ''' table name, column 1 is the field name and column 2 is the type text. The array is Nothing
    ''' when no table is chosen; _dFlds holds the same layout for the detail table.
    ''' </summary>
    Private _mFlds(,) As Object = Nothing
    Private _dFlds(,) As Object = Nothing
    ''' <summary>
    ''' Field names that ParseQueryToFields reads from the incoming query, in "[Table].Field" form,
    ''' and uses to re-check boxes.
    ''' </summary>
    Private _qryFields() As String = Nothing
    ''' <summary>
    ''' Pipe-joined bare field names and their types in checked order, master table first and then
    ''' detail table. CreateSelectStmt rebuilds both strings; they are Friend so code outside the
    ''' dialog can read them.
    ''' </summary>
    Friend _qryFieldNames As String = ""
    Friend _qryFieldTypes As String = ""
    ''' <summary>
    ''' Number and date field-name lists. CreateNumberDateFldLists rebuilds them from scratch each
    ''' time and hands them to the custom-action control.
    ''' </summary>
    Private _numFlds As List(Of String) = Nothing
    Private _dateFlds As List(Of String) = Nothing
    ''' <summary>
    ''' Records which field list opened the sort menu: 0 for the master list, 1 for the detail list.
    ''' </summary>
    Private _listRef As Integer = 0
    ''' <summary>
    ''' Custom action text. It is seeded by the caller and replaced when the custom control raises
    ''' its update event; VerifyQuery(True) sends it with the test query.
    ''' </summary>
    Private _customAction As String = ""
    Private _actionName As String = ""
    Private _fullQuery As String = ""

    ''' <summary>
    ''' Loads the dialog from the caller's values and shows it modally. It returns True only when
    ''' the user confirms with OK; only then are dataQry, dataCalc, dataKeyField and customAction
    ''' overwritten.
    ''' </summary>
    Friend Function ShowQueryBuilder(ByRef dataQry As String, ByRef dataCalc As String, ByRef databaseType As String, ByRef customAction As String, ByRef dataKeyField As String, connStr As String,
                                     dbDisplayType As String, Optional allowATFunctions As Boolean = True) As Boolean
        Dim isOK As Boolean = False

        Try
            ' An empty connection argument means the dialog works on the current application
            ' connection.
            _connString = connStr
            If _connString.Length = 0 Then
                _connString = CurrentConnectionString
            End If
            ' Derives the type from the connection only when the caller gives none, so an explicit
            ' type always wins.
            _dbType = databaseType
            If _dbType.Length = 0 Then
                _dbType = DatabaseTypeFromConnectionString(_connString, False)
            End If
            _allowATFunctions = allowATFunctions 'if allowed, show @Action_Text filters in where clause control of the dialog
            _dbDisplayType = dbDisplayType
            If _dbDisplayType.Length = 0 Then
                _dbDisplayType = _dbType
            End If
            _dataKeyField = dataKeyField
            _customAction = customAction
            gWait.ShowProgressBar("Loading Query Builder...")
            ' Compares the two connection strings without regard to case, so strings that differ
            ' only in letter case count as the same connection.
            _isSystemConn = (_connString.ToLower = CurrentConnectionString.ToLower)

            ' Must run before the query is parsed, because ParseQueryToFields can only select
            ' tables and fields that SetupInterface has already put into the combos.
            SetupInterface()

            ' The query text is placed in the box before parsing, because ParseQueryToFields reads
            ' it back from txtDataQry rather than from the argument.
            txtDataQry.Text = dataQry
            txtCalcFlds.Text = dataCalc
            ' Selecting tables during parsing fires the table-change handlers, which load the
            ' field lists before the matching fields are checked.
            ParseQueryToFields()
            SetupCustomAction()
            ' Runs after parsing so the join controls match whether the parsed query named a
            ' detail table.
            EnableDisableJoin()
            Me.CenterToScreen()
            Me.BringToFront()
            gForms.LocateMe(Me, False, "", False, False)
            ' Keeps the title bar on screen when the saved position placed the form above the top
            ' edge.
            If Me.Top < 0 Then
                Me.Top = 0
            End If
            ' Set only after setup, so the calculated-field combo handlers ignore the placeholder
            ' resets made while the lists are filled.
            _isLoaded = True
            gWait.ShowProgressBar("")
            If ShowDialog() = DialogResult.OK Then
                dataQry = txtDataQry.Text
                dataCalc = txtCalcFlds.Text
                ' The key field returned is whatever the master key combo shows at close, which
                ' may be a default chosen by the master-table handler.
                dataKeyField = cboMasterKeyFld.Text
                customAction = CtrlCustomQry1.CustomAction
                isOK = True
            End If
            ' The dialog position is saved whether the user pressed OK or Cancel.
            gForms.LocateMeSave(Me, "")
        Catch ex As Exception
            ' Any exception during setup or display makes the call return False.
            isOK = False
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Runs on every path, so the progress bar is always cleared even when setup throws.
            gWait.ShowProgressBar("")
        End Try

        Return isOK
    End Function

    ''' <summary>
    ''' Rebuilds the dialog state from the query in txtDataQry: it picks the master and detail
    ''' tables, re-checks the fields the query selects, splits the filter into one line per AND/OR
    ''' condition, and splits the sort into one line per column. An empty query leaves every control
    ''' as SetupInterface left it.
    ''' </summary>
    Private Sub ParseQueryToFields()
        Dim dataQry As String = txtDataQry.Text
        Dim idx As Integer = 0
        Dim idxSl As Integer = 0

        Try
            If dataQry.Length > 0 Then
                ' The Boolean picks which table name is read: False for the master (FROM) table,
                ' True for the detail table.
                Dim masterTblName As String = ReadTableNameFromQuery(dataQry, False)
                Dim detailTblName As String = ReadTableNameFromQuery(dataQry, True)
                _qryFields = ReadFieldNamesFromQuery(dataQry, True, True)
                Dim dataFltr, dataSrt As String
                Dim whereStmt As String

                ' A table name that is not in the combo is ignored, so its fields are never
                ' checked. Setting SelectedItem raises the change handler, which fills
                ' lstMasterFlds before the loop below checks items in it.
                If cboMasterTbl.Items.Contains(masterTblName) Then
                    cboMasterTbl.Text = masterTblName
                    cboMasterTbl.SelectedItem = masterTblName
                    With lstMasterFlds
                        If _qryFields IsNot Nothing Then
                            For idx = 0 To _qryFields.GetUpperBound(0)
                                Dim fldName As String = _qryFields(idx)
                                ' Only names qualified with this table are used; "[Orders].Name"
                                ' becomes "Name" by taking the text after the first dot, and that
                                ' item is checked if the list has it.
                                If fldName.StartsWith("[" & masterTblName & "].") And fldName.Contains(".") Then
                                    fldName = fldName.Substring(fldName.IndexOf(".") + 1).Trim
                                    If .Items.Contains(fldName) Then
                                        .SelectedItem = fldName
                                        idxSl = .SelectedIndex
                                        .SetItemChecked(idxSl, True)
                                    End If
                                End If
                            Next
                        End If
                        ' Clears the highlight left by the SelectedItem calls, so no row appears
                        ' selected after loading.
                        .SelectedIndex = -1
                    End With
                End If
                ' Repeats the same selection and checking steps for the detail table and
                ' lstDetailFlds.
                If cboDetailTbl.Items.Contains(detailTblName) Then
                    cboDetailTbl.Text = detailTblName
                    cboDetailTbl.SelectedItem = detailTblName
                    With lstDetailFlds
                        If _qryFields IsNot Nothing Then
                            For idx = 0 To _qryFields.GetUpperBound(0)
                                Dim fldName As String = _qryFields(idx)
                                If fldName.StartsWith("[" & detailTblName) And fldName.Contains(".") Then
                                    fldName = fldName.Substring(fldName.IndexOf(".") + 1).Trim
                                    If .Items.Contains(fldName) Then
                                        .SelectedItem = fldName
                                        idxSl = .SelectedIndex
                                        .SetItemChecked(idxSl, True)
                                    End If
                                End If
                            Next
                        End If
                        .SelectedIndex = -1
                    End With
                End If
                dataFltr = ""
                dataSrt = ""
                whereStmt = ""
                ' Fills dataFltr and dataSrt, passed ByRef, with the query's filter text and sort
                ' text.
                ReadFilterAndSortTextFromQuery(dataFltr, dataSrt, dataQry)

                Dim arFlds() As String
                With lstWhere
                    .Items.Clear()
                    .Sorted = False
                    If dataFltr.Length > 0 Then
                        ' The upper-case copy is used only to look for connectors; the split below
                        ' works on the original text so the case of values in quotes is kept.
                        whereStmt = dataFltr.ToUpper
                        If whereStmt.Contains(" AND ") Or whereStmt.Contains(" OR ") Then
                            'split apart Filter statement to line each ANDed/ORed statement
                            arFlds = dataFltr.Split(" "c)
                            whereStmt = ""
                            ' Splits on spaces and starts a new line at each AND/OR word. For
                            ' example, "A = 1 AND B = 2 OR C = 3" gives the lines "A = 1", "AND B
                            ' = 2" and "OR C = 3", so every line after the first carries its own
                            ' connector.
                            For idx = 0 To arFlds.GetUpperBound(0)
                                Dim fldName As String = arFlds(idx).ToUpper
                                If fldName = "AND" OrElse fldName = "OR" Then
                                    .Items.Add(whereStmt.Trim)
                                    whereStmt = arFlds(idx).ToUpper & " "
                                Else
                                    whereStmt &= arFlds(idx) & " "
                                End If
                            Next
                            ' The last piece is added only when it is longer than three
                            ' characters.
                            If whereStmt.Length > 3 Then
                                whereStmt = whereStmt.Trim
                                .Items.Add(whereStmt)
                            End If
                            arFlds = Nothing
                        Else
                            ' A filter with no AND/OR becomes a single line with no connector.
                            .Items.Add(dataFltr)
                        End If
                    End If
                End With
                With lstOrderBy
                    .Items.Clear()
                    .Sorted = False
                    If dataSrt.Length > 0 Then
                        ' For example, "[T].A ASC, [T].B DESC" becomes the two lines "[T].A ASC"
                        ' and "[T].B DESC". Text without ", " stays one line.
                        If dataSrt.Contains(", ") Then
                            Dim arSort() As String = dataSrt.Split(","c)
                            For idx = 0 To arSort.GetUpperBound(0)
                                .Items.Add(arSort(idx).Trim)
                            Next
                            arSort = Nothing
                        Else
                            .Items.Add(dataSrt)
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills every choice list from the database type and the connection: the row limit, table
    ''' names, operators, filters, join types, AND/OR connectors, sort directions and sample
    ''' formulas. Field lists and key combos are only emptied here; the table-change handlers fill
    ''' them later.
    ''' </summary>
    Private Sub SetupInterface()
        Dim arTbls As ArrayList
        Dim arFlds() As String

        Try
            With cboLimit
                .Items.Clear()
                .Sorted = False
                .Items.Add("All Rows")
                ' The 100-row choice is not offered for SQLite, so ReadCurrentOptions never
                ' applies a limit for that type.
                If _dbType <> FileTypeSQLite Then
                    .Items.Add("Limit to 100 Rows")
                End If
                .Text = "All Rows"
            End With

            ' If no table names can be read, an error is logged and the dialog goes on with empty
            ' table combos instead of failing.
            arTbls = gData.ReadTableNames(_connString)
            If arTbls Is Nothing Then
                gLogs.WriteErrorLog("Unable to read Table Names for this data source.", "Unknown Error", True)
                arTbls = New ArrayList
            End If
            ' The blank first item lets the user clear the table choice, which the change handlers
            ' treat as "no table".
            With cboMasterTbl
                .Items.Clear()
                .Sorted = True
                .Items.Add("")
            End With
            With cboDetailTbl
                .Items.Clear()
                .Sorted = True
                .Items.Add("")
            End With
            For Each tn As String In arTbls
                ' Single quotes are removed from table names before they are shown or compared.
                tn = tn.Replace("'", "").Trim
                Select Case _dbType
                    Case FileTypeExcel
                        'for any Excel spreadsheets, the XLS sheet names that are used as internal 'table names' will have
                        'the internal hidden name if the sheet name used any illegal Excel characters (illegal characters
                        'allowed as MySQL/SQL Server 'table names') so if the sheet name contains a '_' char in the beginning
                        'and a '#' char in the middle of the sheet name, don't show the sheet name to the user
                        If tn.StartsWith("_") And tn.Contains("#") Then
                            tn = ""
                        End If
                End Select

                If tn.Length > 0 Then
                    ' Duplicates are skipped by checking only the master combo; the detail combo
                    ' receives the same names in step.
                    If Not cboMasterTbl.Items.Contains(tn) Then
                        cboMasterTbl.Items.Add(tn)
                        cboDetailTbl.Items.Add(tn)
                    End If
                End If
            Next

            ' CheckOnClick lets one click toggle a field's check box without first selecting the
            ' row.
            With lstMasterFlds
                .Items.Clear()
                .Sorted = False
                .CheckOnClick = True
            End With
            With cboMasterKeyFld
                .Items.Clear()
                .Sorted = True
                .Items.Add("")
            End With
            With lstDetailFlds
                .Items.Clear()
                .Sorted = False
                .CheckOnClick = True
            End With
            With cboDetailKeyFld
                .Items.Clear()
                .Sorted = True
                .Items.Add("")
            End With
            ' The operator list is rebuilt with a blank first entry, and the text that was shown
            ' before is kept if it is still among the choices.
            arFlds = _ops.Split("|"c)
            With cboOps
                Dim hold As String = .Text
                .Items.Clear()
                .Items.Add("")
                .Sorted = False
                For Each fld As String In arFlds
                    .Items.Add(fld)
                Next
                If .Items.Contains(hold) Then
                    .Text = hold
                End If
            End With
            arFlds = Nothing

            If _allowATFunctions Then
                'allow @ATFunctions in Filter comparisons
                AddFilters()
            Else
                'only allow field values in Filter comparisons
                cboFilters.Visible = False
                ' When @ATFunctions are not allowed, the filter combo is hidden and the label
                ' names only the operators.
                lblOpers.Text = "Operators"
            End If
            AddJoinOptions()

            ' The blank entry is used when no connector is chosen; btnWhereAdd then defaults to
            ' AND for any line after the first.
            With cboAndOr
                .Sorted = True
                .Items.Clear()
                .Items.Add("")
                .Items.Add("AND")
                .Items.Add("OR")
                .Text = ""
            End With
            ' ASC is preselected so that a sort line has a direction even if the user never opens
            ' this combo.
            With cboDir
                .Sorted = True
                .Items.Clear()
                .Items.Add("")
                .Items.Add("ASC")
                .Items.Add("DESC")
                .Text = "ASC"
            End With

            ' The sample formulas depend on _dbDisplayType: file-based types get only plain
            ' placeholders, the SQL types add a CASE template and Access adds an IIF template.
            ' Types not listed get only the placeholder, text and number entries.
            With cboCalcFormulas
                .Items.Clear()
                .Sorted = False
                .Items.Add(_calcChooseFormula)
                .Items.Add("'' AS newTextField")
                .Items.Add("0 AS newNumberField")
                Select Case _dbDisplayType
                    Case FileTypeExcel, FileTypeCSV, FileTypeXML, FileTypeTXT
                        .Items.Add("'' AS newDateField")
                    Case FileTypeSQL, FileTypeSQLEXP, FileTypeSQLite
                        .Items.Add("'' AS newDateField")
                        .Items.Add("(case <fieldname> WHEN (value1) THEN results1 WHEN (value2) THEN results2 ELSE lastValue END)")
                    Case FileTypeAccess
                        .Items.Add("## AS newDateField")
                        .Items.Add("IIF(<test>, value if True, value if False) AS fieldName")
                End Select
                .Text = _calcChooseFormula
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Releases the field arrays and number/date lists when the form closes.
    ''' </summary>
    Private Sub dlgQryBldr_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        CloseLocalVars()
    End Sub
    Private Sub CloseLocalVars()
        On Error Resume Next
        _mFlds = Nothing
        _dFlds = Nothing
        _numFlds = Nothing
        _dateFlds = Nothing

    End Sub
    Private Sub lstDetailFlds_MouseUp(sender As Object, e As MouseEventArgs) Handles lstDetailFlds.MouseUp
        ' The sort menu is offered only while the list is unsorted; _listRef tells miSort_Click
        ' which list to sort.
        If e.Button = MouseButtons.Right And lstDetailFlds.Sorted = False Then
            _listRef = 1
            mnuSort.Show(Me.lstDetailFlds, e.X, e.Y)
        End If
    End Sub
    Private Sub lstMasterFlds_MouseUp(sender As Object, e As MouseEventArgs) Handles lstMasterFlds.MouseUp
        If e.Button = MouseButtons.Right And lstMasterFlds.Sorted = False Then
            _listRef = 0
            mnuSort.Show(Me.lstMasterFlds, e.X, e.Y)
        End If
    End Sub
    ''' <summary>
    ''' Sorting stays on until a table change handler sets Sorted back to False while reloading that
    ''' list.
    ''' </summary>
    Private Sub miSort_Click(sender As Object, e As EventArgs) Handles miSort.Click
        mnuSort.Close()
        If _listRef = 0 Then
            lstMasterFlds.Sorted = True
        Else
            lstDetailFlds.Sorted = True
        End If
    End Sub
#Region "ListBox Sorting and Array Transfer"
    Private Sub btnMAll_Click(sender As Object, e As EventArgs) Handles btnMAll.Click
        SelectMasterFields(True)
    End Sub
    Private Sub btnMNone_Click(sender As Object, e As EventArgs) Handles btnMNone.Click
        SelectMasterFields(False)
    End Sub
    ''' <summary>
    ''' Checks or clears every master field. The audit fields can be cleared but are never checked
    ''' by "All", so they enter the query only when picked one by one.
    ''' </summary>
    Private Sub SelectMasterFields(selectAll As Boolean)
        Dim iCt As Integer = 0

        Try
            With lstMasterFlds
                For iCt = 0 To .Items.Count - 1
                    Dim fldName As String = .Items(iCt).ToString
                    If fldName = FLD_EDITDATE OrElse fldName = FLD_EDITED OrElse fldName = FLD_EDITOR Then
                        If selectAll = False Then          'audit trail fields are only cleared, never selected with 'All'
                            .SetItemChecked(iCt, selectAll)
                        End If
                    Else
                        .SetItemChecked(iCt, selectAll)
                    End If
                Next
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnDAll_Click(sender As Object, e As EventArgs) Handles btnDAll.Click
        SelectDetailFields(True)
    End Sub
    Private Sub btnDNone_Click(sender As Object, e As EventArgs) Handles btnDNone.Click
        SelectDetailFields(False)
    End Sub
    Private Sub SelectDetailFields(selectAll As Boolean)
        ' Names the detail column that links to the master, e.g. "Orders" gives "Orders_ID". Like
        ' the key and audit fields, it is left out when all fields are checked.
        Dim relName As String = cboMasterTbl.Text & "_ID"
        Dim iCt As Integer = 0

        Try
            With lstDetailFlds
                For iCt = 0 To .Items.Count - 1
                    Dim fldName As String = .Items(iCt).ToString
                    If fldName = FLD_KEYID OrElse fldName = FLD_EDITDATE OrElse fldName = FLD_EDITED OrElse fldName = FLD_EDITOR OrElse fldName = relName Then
                        If selectAll = False Then          'key and audit trail fields are only cleared, never selected with 'All'
                            .SetItemChecked(iCt, selectAll)
                        End If
                    Else
                        .SetItemChecked(iCt, selectAll)
                    End If
                Next
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Opens the query text in a larger editor and writes the returned text back into the box.
    ''' </summary>
    Private Sub txtDataQry_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles txtDataQry.DoubleClick

        Try
            With txtDataQry
                .Text = gDialogs.ShowTextEditor(.Text, True, .Font, .ForeColor.ToArgb, "Edit Script", False, True, True, 32767)
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub txtCalcFlds_DoubleClick(ByVal sender As Object, ByVal e As EventArgs) Handles txtCalcFlds.DoubleClick
        'used to enlarge the size of the text field
        Try
            With txtCalcFlds
                .Text = gDialogs.ShowTextEditor(.Text, True, .Font, .ForeColor.ToArgb, "Edit Calculated Fields", False, True, True, 32767)
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
#End Region
#Region "Change Table Name Choices"
    ''' <summary>
    ''' Loads the chosen master table's fields into _mFlds and lstMasterFlds and rebuilds the master
    ''' key choices. It then refreshes the number/date lists, the calculated-field list and the
    ''' WHERE/ORDER BY field lists, so the controls that depend on the table change together.
    ''' </summary>
    Private Sub cboMasterTbl_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboMasterTbl.SelectedValueChanged
        Dim tblName As String = cboMasterTbl.Text
        Dim iCt As Integer = 0

        Try
            If tblName.Length > 0 Then
                If _connString.Length > 0 Then
                    If _mFlds IsNot Nothing Then
                        _mFlds = Nothing
                    End If
                    ' For an Excel sheet whose column headers cannot serve as field names, and
                    ' which the user does not fix, nothing is loaded for the table.
                    If ExcelColumnHeadersOK(tblName) = True Then
                        'NOTE: VERY IMPORTANT!!! this info MUST be passed back as Objects because that's the way ReadFieldNames returns its values!!
                        _mFlds = CType(gData.ReadFieldNames(_connString, tblName, False, True), Object(,))
                        If _mFlds IsNot Nothing Then
                            With lstMasterFlds
                                Dim fldName As String
                                Dim typ As String
                                .Items.Clear()
                                cboMasterKeyFld.Items.Clear()
                                cboMasterKeyFld.Items.Add("")
                                .Sorted = False
                                For iCt = 0 To _mFlds.GetUpperBound(0)
                                    fldName = _mFlds(iCt, 1).ToString
                                    .Items.Add(fldName)
                                    typ = _mFlds(iCt, 2).ToString
                                    ' Only fields whose type is exactly VARCHAR or INT are offered
                                    ' as key fields.
                                    If typ = "VARCHAR" OrElse typ = "INT" Then
                                        If Not cboMasterKeyFld.Items.Contains(fldName) Then
                                            cboMasterKeyFld.Items.Add(fldName)
                                        End If
                                    End If
                                Next
                            End With

                            With cboMasterKeyFld
                                ' A key field passed by the caller is kept, and added to the combo
                                ' even if its type is not VARCHAR or INT, provided the table has a
                                ' field of that name; otherwise it is cleared.
                                If _dataKeyField.Length > 0 Then
                                    If lstMasterFlds.Items.Contains(_dataKeyField) Then
                                        If Not .Items.Contains(_dataKeyField) Then
                                            .Items.Add(_dataKeyField)
                                        End If
                                    Else
                                        _dataKeyField = ""
                                    End If
                                End If
                                ' With no usable key field, KeyID is preferred and GuidID is the
                                ' fallback; if neither exists, the combo is left blank.
                                If _dataKeyField.Length = 0 Then
                                    If .Items.Contains("KeyID") Then
                                        _dataKeyField = "KeyID"
                                    ElseIf .Items.Contains("GuidID") Then
                                        _dataKeyField = "GuidID"
                                    End If
                                End If
                                .Text = _dataKeyField
                            End With
                        End If
                    End If
                End If
            Else
                ' A blank table choice empties the field list and drops _mFlds, so the refresh
                ' calls below see no master fields.
                lstMasterFlds.Items.Clear()
                _mFlds = Nothing
            End If
            ' These run on both branches, so the dependent lists always match the table currently
            ' chosen.
            CreateNumberDateFldLists()

            RefillCalcFieldList()
            UpdateWhereFields()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Loads the chosen detail table's fields into _dFlds and lstDetailFlds, proposes a detail key
    ''' and a join type, and refreshes the same dependent lists as the master handler, plus the join
    ''' controls.
    ''' </summary>
    Private Sub cboDetailTbl_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboDetailTbl.SelectedValueChanged
        Dim tblName As String = cboDetailTbl.Text
        Dim iCt As Integer = 0

        Try
            If tblName.Length > 0 Then
                If _connString.Length > 0 Then
                    If _dFlds IsNot Nothing Then
                        _dFlds = Nothing
                    End If
                    If ExcelColumnHeadersOK(tblName) = True Then
                        'NOTE: VERY IMPORTANT!!! this info MUST be passed back as Objects because that's the way ReadFieldNames returns its values!!
                        _dFlds = CType(gData.ReadFieldNames(_connString, tblName, False, True), Object(,))
                        If _dFlds IsNot Nothing Then
                            With lstDetailFlds
                                .Items.Clear()
                                .Sorted = False
                                For iCt = 0 To _dFlds.GetUpperBound(0)
                                    Dim fldName As String = _dFlds(iCt, 1).ToString
                                    .Items.Add(fldName)
                                    Dim typ As String = _dFlds(iCt, 2).ToString
                                    If typ = "VARCHAR" OrElse typ = "INT" Then
                                        If Not cboDetailKeyFld.Items.Contains(fldName) Then
                                            cboDetailKeyFld.Items.Add(fldName)
                                        End If
                                    End If
                                Next
                            End With
                            ' The link field is guessed from the master table name: for master
                            ' "Orders" it prefers "Orders_GuidID" and then "Orders_KeyID".
                            If cboMasterTbl.Text.Length > 0 Then
                                Dim mt As String = cboMasterTbl.Text
                                With cboDetailKeyFld
                                    If .Items.Contains(mt & "_GuidID") Then
                                        .Text = mt & "_GuidID"
                                    ElseIf .Items.Contains(mt & "_KeyID") Then
                                        .Text = mt & "_KeyID"
                                    End If
                                End With
                                ' When no join type is chosen yet, the first choice starting with
                                ' LEFT is selected.
                                If cboJoin.Text.Length = 0 Then
                                    For iCt = 0 To cboJoin.Items.Count - 1
                                        If cboJoin.Items(iCt).ToString.StartsWith("LEFT") Then
                                            cboJoin.SelectedIndex = iCt
                                            Exit For
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    End If
                End If
            Else
                lstDetailFlds.Items.Clear()
                _dFlds = Nothing
            End If

            CreateNumberDateFldLists()
            RefillCalcFieldList()
            ' Enables the join controls only while a detail table is chosen.
            EnableDisableJoin()
            UpdateWhereFields()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True for any non-Excel source. For Excel, the first call returns the number of
    ''' headers that cannot be used as field names; if that is above zero, the user may let the
    ''' second call rewrite them.
    ''' </summary>
    Private Function ExcelColumnHeadersOK(tableName As String) As Boolean   'true = OK, else false if spreadsheet not updated (column headers not OK)
        Dim isOK As Boolean = True

        Try
            If _dbType = FileTypeExcel Then
                'quick check that the column headers of the Excel spreadsheet can be used as field names
                Dim result As Integer = gMSExcel.CleanupColumnHeaders(_connString, tableName, False)
                If result > 0 Then
                    If MessageBox.Show("This Excel spreadsheet has column headers that are not named correctly to be used as a data source (as field names).  Do you want to edit these incorrect column headers and update the spreadsheet?", "Update Field Names?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        Dim res As Integer = gMSExcel.CleanupColumnHeaders(_connString, tableName, True)
                        ' For example, 5 bad headers first and 2 after the rewrite reports "3
                        ' Column Headers were not updated" and rejects the table. A result equal
                        ' to or above the first count only beeps and accepts the table.
                        If res < result Then
                            MessageBox.Show(FormatNumber((result - res).ToString, 0) & " Column Headers were not updated.  Please close this message and manually edit the spreadsheet, excluding spaces and punctuation characters in the row that defines the field names.", "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            isOK = False
                        Else
                            Beep()
                        End If
                    Else
                        'user chooses not to update the spreadsheet
                        isOK = False
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            ' Any failure during the check rejects the table.
            isOK = False
        End Try

        Return isOK
    End Function
#End Region
#Region "cboCalcFlds and cboCalcFormulas Code"
    ''' <summary>
    ''' Rebuilds the calculated-field picker as "[Table].Field" entries for both chosen tables, with
    ''' the placeholder, and shows the placeholder.
    ''' </summary>
    Private Sub RefillCalcFieldList()
        Dim prefix As String = ""
        Dim iCt As Integer = 0

        Try
            With cboCalcFlds
                .Items.Clear()
                .Sorted = True
                .Items.Add(_calcChooseField)
                If _mFlds IsNot Nothing Then
                    prefix = "[" & cboMasterTbl.Text & "]."
                    For iCt = 0 To _mFlds.GetUpperBound(0)
                        Dim fldName As String = _mFlds(iCt, 1).ToString
                        .Items.Add(prefix & fldName)
                    Next
                End If
                If _dFlds IsNot Nothing Then
                    prefix = "[" & cboDetailTbl.Text & "]."
                    For iCt = 0 To _dFlds.GetUpperBound(0)
                        Dim fldName As String = _dFlds(iCt, 1).ToString
                        .Items.Add(prefix & fldName)
                    Next
                End If
                .Text = _calcChooseField
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub cboCalcFlds_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboCalcFlds.SelectedValueChanged
        Try
            If _isLoaded Then
                Dim newText As String = cboCalcFlds.Text
                ' A real pick is inserted into txtCalcFlds and the combo is reset to the
                ' placeholder. Because the placeholder is skipped, that reset does not insert
                ' anything again, and the same field can be picked again.
                If newText <> _calcChooseField Then
                    InsertTextInCalcTextField(newText)
                    cboCalcFlds.Text = _calcChooseField
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub cboCalcFormulas_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboCalcFormulas.SelectedValueChanged
        Try
            If _isLoaded Then
                Dim newText As String = cboCalcFormulas.Text
                If newText <> _calcChooseFormula Then
                    InsertTextInCalcTextField(newText)
                    cboCalcFormulas.Text = _calcChooseFormula
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
#End Region
#Region "ADD Field to Table Name and Display Code"

    ''' <summary>
    ''' Inserts text into the calculated-fields box at the end of the current selection, without
    ''' replacing the selected text. An empty box simply receives the new text.
    ''' </summary>
    Private Sub InsertTextInCalcTextField(newText As String)
        Dim hold As String = txtCalcFlds.Text
        Dim part1 As String = ""
        Dim part2 As String = ""
        Try
            If hold.Length > 0 Then
                If txtCalcFlds.SelectionStart > -1 Then
                    ' For example, in "ab, cd" with SelectionStart 0 and SelectionLength 2, the
                    ' position is 2, so the new text lands between "ab" and ", cd".
                    Dim pos As Integer = txtCalcFlds.SelectionStart + txtCalcFlds.SelectionLength
                    part1 = hold.Substring(0, pos)
                    part2 = hold.Substring(pos)
                    hold = part1 & newText & part2
                Else
                    txtCalcFlds.Text = hold & newText
                End If
            Else
                hold = newText
            End If
            txtCalcFlds.Text = hold
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
#End Region
#Region "Where Clause Code"
    ''' <summary>
    ''' Fills the filter combo from _filters with a blank first entry, skipping duplicates and
    ''' keeping the previously shown text when it is still a choice.
    ''' </summary>
    Private Sub AddFilters()
        Dim arFlds() As String = _filters.Split("|"c)

        Try
            With cboFilters
                Dim hold As String = .Text()
                .Items.Clear()
                .Items.Add("")
                .Sorted = False
                For Each item As String In arFlds
                    If .Items.Contains(item) = False Then
                        .Items.Add(item)
                    End If
                Next
                If .Items.Contains(hold) Then
                    .Text = hold
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            arFlds = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the WHERE and ORDER BY field combos with qualified "[Table].Field" names. Master
    ''' fields come first, then detail fields, each group sorted on its own, after a blank entry.
    ''' </summary>
    Private Sub UpdateWhereFields()
        Dim arMFlds As New ArrayList
        Dim arDFlds As New ArrayList
        Dim prefix As String = ""

        Try
            If cboMasterTbl.Text.Length > 0 Then
                prefix = "[" & cboMasterTbl.Text & "]."
                For Each fld As String In lstMasterFlds.Items
                    arMFlds.Add(prefix & fld)
                Next
                ' Detail fields are listed only while a master table is chosen as well.
                If cboDetailTbl.Text.Length > 0 Then
                    prefix = "[" & cboDetailTbl.Text & "]."
                    For Each fld As String In lstDetailFlds.Items
                        arDFlds.Add(prefix & fld)
                    Next
                End If
            End If
            With cboWhereFlds
                .Items.Clear()
                .Items.Add("")
                .Sorted = False
                arMFlds.Sort()
                For Each fld As String In arMFlds
                    .Items.Add(fld)
                Next
                arDFlds.Sort()
                For Each fld As String In arDFlds
                    .Items.Add(fld)
                Next
                ' The ORDER BY combo receives exactly the same entries, including the blank one.
                cboOrderFlds.Items.Clear()
                .Sorted = False
                For Each item As String In .Items
                    cboOrderFlds.Items.Add(item)
                Next
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Joins the WHERE lines with spaces behind the WHERE keyword. Lines already carry their
    ''' connectors: "X = 1" and "AND Y = 2" give "WHERE X = 1 AND Y = 2".
    ''' </summary>
    Private Function CreateWhereClause() As String
        Dim result As String = ""
        Dim filterStmt As String = ""

        Try
            With lstWhere
                For Each item As String In .Items
                    filterStmt &= item & " "
                Next
            End With
            filterStmt = filterStmt.Trim
            result = " WHERE " & filterStmt
            result = result.Trim
            ' With no lines, the trimmed text is just "WHERE", and removing it leaves an empty
            ' string, so no clause is added.
            If result.ToUpper.EndsWith("WHERE") Then
                result = result.Substring(0, result.Length - Len("WHERE"))
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return result
    End Function
    ''' <summary>
    ''' With no WHERE lines yet, the next line is the first one and must have no connector, so the
    ''' AND/OR choice is cleared.
    ''' </summary>
    Private Sub cboWhereFlds_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboWhereFlds.SelectedIndexChanged
        On Error Resume Next

        If lstWhere.Items.Count = 0 Then
            cboAndOr.Text = ""
        End If
    End Sub

    ''' <summary>
    ''' Builds one WHERE line from the chosen field, operator, filter and typed value. It also
    ''' checks the field in its list so that the filtered column is selected, and adds the AND/OR
    ''' connector when the line is not the first.
    ''' </summary>
    Private Sub btnWhereAdd_Click(sender As Object, e As EventArgs) Handles btnWhereAdd.Click
        Dim whereText As String = ""
        Dim whereFldName As String = cboWhereFlds.Text
        Dim whereOp As String = cboOps.Text
        Dim whereCriteria As String = cboFilters.Text
        Dim whereValue As String = txtWhere.Text
        Dim mTblName As String = cboMasterTbl.Text
        Dim dTblName As String = cboDetailTbl.Text
        Dim idx As Integer = 0
        Dim sl As Integer = 0

        Try
            If whereFldName.Length > 0 Then
                Dim tName As String = ""
                Dim fName As String = ""
                ' The prefix decides which table's rows are searched; any other field name is
                ' treated as a detail field.
                If whereFldName.StartsWith("[" & mTblName & "].") Then
                    fName = whereFldName.Replace("[" & mTblName & "].", "")
                    For idx = 0 To _mFlds.GetUpperBound(0)
                        ' A row matches only when its table column and its name column both agree.
                        ' Its type column decides below how the value is written.
                        If _mFlds(idx, 0).ToString = mTblName And _mFlds(idx, 1).ToString = fName Then
                            tName = _mFlds(idx, 2).ToString
                            'show field in check block when defining WHERE criteria on this field
                            With lstMasterFlds
                                If .CheckedItems.Contains(fName) = False Then
                                    For sl = 0 To .Items.Count - 1
                                        If .Items(sl).ToString = fName Then
                                            .SetItemChecked(sl, True)
                                            Exit For
                                        End If
                                    Next
                                End If
                            End With
                            Exit For
                        End If
                    Next
                Else
                    fName = whereFldName.Replace("[" & dTblName & "].", "")
                    For idx = 0 To _dFlds.GetUpperBound(0)
                        If _dFlds(idx, 0).ToString = dTblName And _dFlds(idx, 1).ToString = fName Then
                            tName = _dFlds(idx, 2).ToString
                            'show field in check block when defining WHERE criteria on this field
                            With lstDetailFlds
                                If .CheckedItems.Contains(fName) = False Then
                                    For sl = 0 To .Items.Count - 1
                                        If .Items(sl).ToString = fName Then
                                            .SetItemChecked(sl, True)
                                            Exit For
                                        End If
                                    Next
                                End If
                            End With
                            Exit For
                        End If
                    Next
                End If

                whereText = whereFldName

                If whereOp.Length > 0 Then
                    whereText &= " " & whereOp
                    ' A chosen filter entry is written as is and replaces the typed value.
                    If whereCriteria.Length > 0 Then
                        whereText &= " " & whereCriteria & " "
                    Else
                        Select Case tName
                            ' Text values are quoted, with each single quote doubled. For example,
                            ' LIKE with O'Neil on a VARCHAR field gives "LIKE  '%O''Neil%' ".
                            Case FLDTYPE_VARCHAR, FLDTYPE_MEMO
                                If whereOp = "LIKE" OrElse whereOp = "NOT LIKE" Then
                                    whereText &= " '%" & whereValue.Replace("'", "''") & "%' "
                                Else
                                    whereText &= " '" & whereValue.Replace("'", "''") & "' "
                                End If
                            Case FLDTYPE_DATE
                                ' The typed value is parsed with CDate; text that is not a date
                                ' throws, the error is logged and no line is added. The Boolean
                                ' passed depends on whether the type name contains "SQL".
                                Dim sqlOnly As Boolean = _dbType.Contains("SQL")
                                whereValue = TranslateDateToQueryString(CDate(whereValue), Not sqlOnly, True)
                                whereText &= " " & whereValue & " "
                            ' All other types, numbers among them, are written exactly as typed,
                            ' without quotes.
                            Case Else
                                whereText &= " " & whereValue & " "
                        End Select
                    End If
                End If
            End If
            If whereText.Length > 0 Then
                ' Strips leading carriage returns and line feeds so each line starts with its
                ' field or connector.
                While whereText.StartsWith(vbCrLf)
                    whereText = whereText.TrimStart(ControlChars.Cr)
                End While
                While whereText.StartsWith(vbLf)
                    whereText = whereText.TrimStart(ControlChars.Lf)
                End While
                ' Every line after the first gets a connector; AND is chosen and shown when none
                ' is selected.
                If lstWhere.Items.Count > 0 Then
                    If cboAndOr.Text.Length = 0 Then
                        cboAndOr.Text = "AND"
                    End If
                    whereText = cboAndOr.Text & " " & whereText
                End If
                lstWhere.Items.Add(whereText)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Removes the selected WHERE line. If a new first line results, its AND/OR prefix is removed:
    ''' "AND B = 2" becomes "B = 2", so the clause never starts with a connector.
    ''' </summary>
    Private Sub btnWhereDelete_Click(sender As Object, e As EventArgs) Handles btnWhereDelete.Click
        Try
            With lstWhere
                If .SelectedIndex > -1 Then
                    .Items.RemoveAt(.SelectedIndex)
                    'make sure first item doesn't start with an "AND" or "OR"
                    If .Items.Count > 0 Then
                        .Items(0) = .Items(0).ToString.Trim
                        If .Items(0).ToString.StartsWith("AND") Then
                            .Items(0) = .Items(0).ToString.Substring(4).Trim
                        ElseIf .Items(0).ToString.StartsWith("OR") Then
                            .Items(0) = .Items(0).ToString.Substring(3).Trim
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnWhereDown_Click(sender As Object, e As EventArgs) Handles btnWhereDown.Click
        MoveItemUpOrDown(lstWhere, False)
    End Sub
    Private Sub btnWhereUp_Click(sender As Object, e As EventArgs) Handles btnWhereUp.Click
        MoveItemUpOrDown(lstWhere, True)
    End Sub
    ''' <summary>
    ''' Swaps the selected line with its neighbour and keeps it selected. Nothing happens at either
    ''' end of the list or with no selection. WHERE connectors are part of each line's text; when the
    ''' first line changes, the connector passes to the line that leaves the first position.
    ''' </summary>
    Private Sub MoveItemUpOrDown(ByRef lstBox As ListBox, moveUp As Boolean)
        Dim hold As String = ""
        Dim hold2 As String = ""

        Try
            With lstBox
                Dim item As Integer = .SelectedIndex
                If moveUp Then
                    If item > 0 Then
                        hold = .Items(item).ToString
                        hold2 = .Items(item - 1).ToString
                        If item = 1 AndAlso lstBox Is lstWhere Then
                            MoveWhereConnector(hold2, hold)
                        End If
                        .Items(item) = hold2
                        .Items(item - 1) = hold
                        .SelectedIndex = item - 1
                    End If
                Else
                    If item > -1 AndAlso item < .Items.Count - 1 Then
                        hold = .Items(item).ToString
                        hold2 = .Items(item + 1).ToString
                        If item = 0 AndAlso lstBox Is lstWhere Then
                            MoveWhereConnector(hold, hold2)
                        End If
                        .Items(item) = hold2
                        .Items(item + 1) = hold
                        .SelectedIndex = item + 1
                    End If
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Moves a leading "AND " or "OR " from fromText to the front of toText through the ByRef
    ''' arguments. Text with neither connector is left unchanged.
    ''' </summary>
    Private Sub MoveWhereConnector(ByRef toText As String, ByRef fromText As String)
        Dim conn As String = ""
        If fromText.StartsWith("AND ") Then
            conn = "AND"
        ElseIf fromText.StartsWith("OR ") Then
            conn = "OR"
        End If
        If conn.Length > 0 Then
            toText = conn & " " & toText
            fromText = fromText.Substring(conn.Length).Trim
        End If
    End Sub
#End Region
#Region "Order By Clause Code"
    ''' <summary>
    ''' Adds "[Table].Field DIR" to the sort lines, using ASC when no direction is chosen. It also
    ''' checks the field in its table list so that the sorted column is selected.
    ''' </summary>
    Private Sub btnOrderAdd_Click(sender As Object, e As EventArgs) Handles btnOrderAdd.Click
        Dim fldName As String = cboOrderFlds.Text
        Dim mTblName As String = cboMasterTbl.Text
        Dim dTblName As String = cboDetailTbl.Text
        Dim dir As String = cboDir.Text

        Try
            If fldName.Length > 0 Then
                If dir.Length = 0 Then
                    cboDir.Text = "ASC"
                    dir = "ASC"
                End If
                lstOrderBy.Items.Add(fldName & " " & dir)
                If fldName.StartsWith("[" & mTblName & "].") Then
                    fldName = fldName.Replace("[" & mTblName & "].", "")
                    With lstMasterFlds
                        If .CheckedItems.Contains(fldName) = False Then
                            For idx As Integer = 0 To .Items.Count - 1
                                If .Items(idx).ToString = fldName Then
                                    .SetItemChecked(idx, True)
                                    Exit For
                                End If
                            Next
                        End If
                    End With
                ElseIf dTblName.Length > 0 And fldName.StartsWith("[" & dTblName & "].") Then
                    fldName = fldName.Replace("[" & dTblName & "].", "")
                    With lstDetailFlds
                        If .CheckedItems.Contains(fldName) = False Then
                            For idx As Integer = 0 To .Items.Count - 1
                                If .Items(idx).ToString = fldName Then
                                    .SetItemChecked(idx, True)
                                    Exit For
                                End If
                            Next
                        End If
                    End With
                End If
            Else
                ' With no field chosen, a message is shown and nothing is added.
                MessageBox.Show("Please choose the field.", "No Field", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnOrderDelete_Click(sender As Object, e As EventArgs) Handles btnOrderDelete.Click
        Try
            With lstOrderBy
                If .SelectedIndex > -1 Then
                    .Items.RemoveAt(.SelectedIndex)
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnOrderDown_Click(sender As Object, e As EventArgs) Handles btnOrderDown.Click
        MoveItemUpOrDown(lstOrderBy, False)
    End Sub
    Private Sub btnOrderUp_Click(sender As Object, e As EventArgs) Handles btnOrderUp.Click
        MoveItemUpOrDown(lstOrderBy, True)
    End Sub
    ''' <summary>
    ''' Joins the sort lines with commas. "[T].A ASC" and "[T].B DESC" give " ORDER BY [T].A ASC,
    ''' [T].B DESC"; the trailing comma is trimmed off. No lines give an empty string.
    ''' </summary>
    Private Function CreateOrderByClause() As String
        Dim result As String = ""

        Try
            With lstOrderBy
                If .Items.Count > 0 Then
                    result = " ORDER BY "
                    For Each item As String In .Items
                        result &= item & ", "
                    Next
                    result = result.Trim
                    result = " " & result.TrimEnd(","c)
                End If
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return result
    End Function
#End Region
#Region "Join Table Code"
    ''' <summary>
    ''' Fills the join combo from JoinChoices with a blank first entry, dropping RIGHT and FULL
    ''' choices for SQLite.
    ''' </summary>
    Private Sub AddJoinOptions()
        Try
            With cboJoin
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                Dim arFlds() As String = JoinChoices.Split("|"c)
                For Each hold As String In arFlds
                    Select Case _dbType
                        Case FileTypeSQLite
                            'the following joins are not allowed in SQLite
                            If hold.ToUpper.StartsWith("RIGHT") = False And hold.ToUpper.StartsWith("FULL") = False Then
                                .Items.Add(hold)
                            End If
                        Case Else
                            .Items.Add(hold)
                    End Select
                Next
                arFlds = Nothing
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' The join controls are usable only with a detail table, and clearing that table also clears
    ''' the chosen join.
    ''' </summary>
    Private Sub EnableDisableJoin()
        Dim enableIt As Boolean = cboDetailTbl.Text.Length > 0
        Try
            txtJoin.Enabled = enableIt
            cboJoin.Enabled = enableIt
            If Not enableIt Then
                cboJoin.Text = ""
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds "&lt;join keyword&gt; [Detail] ON [Master].key=[Detail].key". It returns an empty
    ''' string unless both tables and both key fields are set.
    ''' </summary>
    Private Function CreateJoinText(Optional useDefault As Boolean = True) As String
        Dim result As String = ""
        Dim joinOp As String = cboJoin.Text

        Try
            ' With useDefault and no join chosen, the first choice starting with INNER is used.
            If joinOp.Length = 0 And useDefault Then
                'no Join Op chosen, so use the first INNER join choice
                With cboJoin
                    For Each item As String In .Items
                        If item.StartsWith("INNER") Then
                            joinOp = item
                            Exit For
                        End If
                    Next
                End With
            End If
            If joinOp.Length > 0 Then
                ' Each join choice is expected to hold "-"; the trimmed text before it is the SQL
                ' join keyword.
                Dim joinText As String = joinOp.Substring(0, joinOp.IndexOf("-")).Trim
                Dim mTbl As String = cboMasterTbl.Text
                Dim mKeyFld As String = cboMasterKeyFld.Text
                Dim dTbl As String = cboDetailTbl.Text
                Dim dKeyFld As String = cboDetailKeyFld.Text
                With txtDataQry
                    ' For example, with keyword "LEFT JOIN", master Orders keyed by KeyID and
                    ' detail Items keyed by Orders_KeyID, the result is "LEFT JOIN [Items] ON
                    ' [Orders].KeyID=[Items].Orders_KeyID".
                    If mTbl.Length > 0 And dTbl.Length > 0 And mKeyFld.Length > 0 And dKeyFld.Length > 0 Then
                        joinText &= " [" & dTbl & "] ON [" & mTbl & "]." & mKeyFld & "=[" & dTbl & "]." & dKeyFld
                    Else
                        joinText = ""
                    End If
                End With
                result = joinText
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return result
    End Function
#End Region
#Region "Create Query and Read Data Buttons"
    Private Sub btnCreateQry_Click(sender As Object, e As EventArgs) Handles btnCreateQry.Click
        CreateSelectStmt()
    End Sub
    ''' <summary>
    ''' Writes a new SELECT into txtDataQry from the checked fields, the join, the WHERE lines and
    ''' the sort lines. Nothing is written unless a master table is chosen and at least one of its
    ''' fields is checked.
    ''' </summary>
    Private Sub CreateSelectStmt()
        Try
            If cboMasterTbl.Text.Length > 0 And lstMasterFlds.CheckedItems.Count > 0 Then
                Dim selctStmt As String = "SELECT "
                Dim qryStmt As String = ""
                Dim auditStmt As String = ""
                Dim masterStmt As String = "[" & cboMasterTbl.Text & "]."
                Dim ar() As String = Nothing
                Dim arTypes() As String = Nothing
                Dim fldCt As Integer = 0
                Dim maxArray As Integer = -1

                _qryFieldNames = ""
                _qryFieldTypes = ""

                ReDim ar(0)
                ReDim arTypes(0)
                With lstMasterFlds
                    For Each fldName As String In .CheckedItems
                        Select Case fldName
                            ' Audit fields are gathered into a separate list so they come after
                            ' all other columns in the SELECT.
                            Case "IsDeleted", "IsActive", "IsEdited", "EditDate", "Editor"
                                auditStmt &= masterStmt & fldName & ", "
                            Case Else
                                qryStmt &= masterStmt & fldName & ", "
                        End Select
                        ' ar and arTypes grow together from index 0, since maxArray starts at -1,
                        ' so each name and its type share an index.
                        If fldName.Length > 0 Then
                            maxArray += 1
                            ReDim Preserve ar(maxArray)
                            ReDim Preserve arTypes(maxArray)
                            ar(maxArray) = fldName
                            arTypes(maxArray) = FieldTypeByName(fldName, False)
                        End If
                    Next
                End With
                If auditStmt.Length > 0 Then
                    auditStmt = auditStmt.Trim.TrimEnd(","c)
                End If
                qryStmt = qryStmt.Trim.TrimEnd(","c)

                Dim detailStmt As String = "[" & cboDetailTbl.Text & "]."
                If cboDetailTbl.Text.Length > 0 And lstDetailFlds.CheckedItems.Count > 0 Then
                    ' Starts the detail part with a separator. The trailing comma is trimmed after
                    ' the loop.
                    qryStmt &= ", "
                    If auditStmt.Length > 0 Then
                        auditStmt &= ", "
                    End If
                    With lstDetailFlds
                        For Each fldName As String In .CheckedItems
                            Select Case fldName
                                Case "IsDeleted", "IsActive", "IsEdited", "EditDate", "Editor"
                                    auditStmt &= detailStmt & fldName & ", "
                                Case Else
                                    qryStmt &= detailStmt & fldName & ", "
                            End Select
                            If fldName.Length > 0 Then
                                maxArray += 1
                                ReDim Preserve ar(maxArray)
                                ReDim Preserve arTypes(maxArray)
                                ar(maxArray) = fldName
                                arTypes(maxArray) = FieldTypeByName(fldName, True)
                            End If
                        Next
                    End With
                    qryStmt = qryStmt.Trim.TrimEnd(","c)
                End If
                ' For example, master Name and EditDate with detail Qty give "[Orders].Name,
                ' [Items].Qty, [Orders].EditDate": the audit fields come last.
                If auditStmt.Length > 0 Then
                    auditStmt = auditStmt.Trim.TrimEnd(","c)
                    If qryStmt.Length > 0 Then
                        auditStmt = ", " & auditStmt
                    End If
                    qryStmt &= auditStmt
                End If
                masterStmt = "[" & cboMasterTbl.Text & "]"
                selctStmt &= qryStmt & " FROM " & masterStmt
                ' Passing True makes a chosen detail table default to an INNER join when no join
                ' type is picked.
                Dim fromStmt As String = CreateJoinText(True)
                If fromStmt.Length > 0 Then
                    selctStmt &= " " & fromStmt
                End If
                fromStmt = ""
                fromStmt = CreateWhereClause()
                If fromStmt.Length > 0 Then
                    selctStmt &= " " & fromStmt
                End If
                fromStmt = ""
                fromStmt = CreateOrderByClause()
                If fromStmt.Length > 0 Then
                    selctStmt &= " " & fromStmt
                End If
                txtDataQry.Text = selctStmt
                ' The name and type lists follow checked order, master first, not the column order
                ' of the SELECT.
                _qryFieldNames = String.Join("|", ar)
                _qryFieldTypes = String.Join("|", arTypes)
                ar = Nothing
                arTypes = Nothing
            End If
            ' Runs even when no query was built, then hands the full query, with calculated fields
            ' and any limit, to the custom-action control. The literal 0 is passed as the ByRef
            ' argument, so the row count it returns is dropped.
            CreateNumberDateFldLists()
            CtrlCustomQry1.FullQuery = ReadCurrentOptions(0)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the number and date field lists from both field arrays. Names are stored without a
    ''' table prefix, so a name found in both tables appears twice.
    ''' </summary>
    Private Sub CreateNumberDateFldLists()
        Dim fldCt As Integer = 0

        Try
            _numFlds = New List(Of String)
            _dateFlds = New List(Of String)
            Dim fldName As String
            Dim fldType As String
            Dim addThisFld As Boolean

            If _mFlds IsNot Nothing Then
                For fldCt = 0 To _mFlds.GetUpperBound(0)
                    fldName = _mFlds(fldCt, 1).ToString
                    fldType = _mFlds(fldCt, 2).ToString
                    addThisFld = fldType = FLDTYPE_INT OrElse fldType = FLDTYPE_BIGINT OrElse fldType = FLDTYPE_NUMERIC
                    If addThisFld Then
                        _numFlds.Add(fldName)
                        ' A numeric field whose name contains "DATE" in any letter case is also
                        ' treated as a date; for example, an INT field Ship_Date enters both
                        ' lists. The upper-case test alone already covers the "_date" and "date_"
                        ' tests.
                        If fldName.ToLower.Contains("_date") Or fldName.ToLower.Contains("date_") Or fldName.ToUpper.Contains("DATE") Then
                            _dateFlds.Add(fldName)
                        End If
                    Else
                        addThisFld = fldType = FLDTYPE_DATE
                        If addThisFld Then
                            _dateFlds.Add(fldName)
                        Else
                            If fldName.ToLower.Contains("_date") Or fldName.ToLower.Contains("date_") Or fldName.ToUpper.Contains("DATE") Then
                                _dateFlds.Add(fldName)
                            End If
                        End If
                    End If
                Next
            End If
            If _dFlds IsNot Nothing Then
                For fldCt = 0 To _dFlds.GetUpperBound(0)
                    fldName = _dFlds(fldCt, 1).ToString
                    fldType = _dFlds(fldCt, 2).ToString
                    addThisFld = fldType = FLDTYPE_INT OrElse fldType = FLDTYPE_BIGINT OrElse fldType = FLDTYPE_NUMERIC
                    If addThisFld Then
                        _numFlds.Add(fldName)
                        If fldName.ToLower.Contains("_date") Or fldName.ToLower.Contains("date_") Or fldName.ToUpper.Contains("DATE") Then
                            _dateFlds.Add(fldName)
                        End If
                    Else
                        addThisFld = fldType = FLDTYPE_DATE
                        If addThisFld Then
                            _dateFlds.Add(fldName)
                        Else
                            If fldName.ToLower.Contains("_date") Or fldName.ToLower.Contains("date_") Or fldName.ToUpper.Contains("DATE") Then
                                _dateFlds.Add(fldName)
                            End If
                        End If
                    End If
                Next
            End If
            ' The custom-action control receives fresh lists on every call.
            CtrlCustomQry1.NumberFields = _numFlds
            CtrlCustomQry1.DateFields = _dateFlds

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns the type text of a field on the chosen table, matching the bare name or "[name]". An
    ''' unknown name, or no loaded table, gives an empty string.
    ''' </summary>
    Private Function FieldTypeByName(fldName As String, Optional isDetailTable As Boolean = False) As String
        Dim result As String = ""
        Dim fldCt As Integer = 0

        Try
            If isDetailTable Then
                For fldCt = 0 To _dFlds.GetUpperBound(0)
                    If _dFlds(fldCt, 1).ToString = fldName Or "[" & _dFlds(fldCt, 1).ToString & "]" = fldName Then
                        result = _dFlds(fldCt, 2).ToString
                        Exit For
                    End If
                Next
            Else
                For fldCt = 0 To _mFlds.GetUpperBound(0)
                    If _mFlds(fldCt, 1).ToString = fldName Or "[" & _mFlds(fldCt, 1).ToString & "]" = fldName Then
                        result = _mFlds(fldCt, 2).ToString
                        Exit For
                    End If
                Next

            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Clears the query text and the WHERE and ORDER BY lines, but leaves the checked fields and
    ''' the tables as they are.
    ''' </summary>
    Private Sub btnClearQry_Click(sender As Object, e As EventArgs) Handles btnClearQry.Click
        txtDataQry.Text = ""
        lstWhere.Items.Clear()
        lstOrderBy.Items.Clear()
    End Sub
#End Region
#Region "Custom Action Code"
    ''' <summary>
    ''' Gives the custom-action control the connection, the full query and the current action, and
    ''' then updates the button and tab to match.
    ''' </summary>
    Private Sub SetupCustomAction()
        On Error Resume Next

        Dim rowCt As Integer = 0
        Dim fullQry As String = ReadCurrentOptions(rowCt)
        CtrlCustomQry1.InitializeControl(_connString, fullQry, _customAction)
        SetCustomButton()
    End Sub
    ''' <summary>
    ''' Raised by the custom control; it stores the new action and name so that VerifyQuery(True)
    ''' and the tab title use them.
    ''' </summary>
    Private Sub CtrlCustomQry1__CustomActionUpdated(customAction As String, actionName As String) Handles CtrlCustomQry1._CustomActionUpdated
        On Error Resume Next

        _customAction = customAction
        _actionName = actionName
        SetCustomButton()
    End Sub
    ''' <summary>
    ''' Enables the "test with custom action" button and shows the action name in red on the third
    ''' tab only when the control reports an action name. Otherwise the tab reads "&lt;No Custom
    ''' Action&gt;" in black.
    ''' </summary>
    Private Sub SetCustomButton()
        On Error Resume Next

        btnTestQry2.Enabled = False
        _actionName = CtrlCustomQry1.ActionName
        If _actionName.Length > 0 Then
            btnTestQry2.Enabled = True
            TabControl1.TabPages.Item("TabPage3").Text = _actionName
            TabControl1.TabPages.Item("TabPage3").ForeColor = Color.Red
        Else
            TabControl1.TabPages.Item("TabPage3").Text = "<No Custom Action>"
            TabControl1.TabPages.Item("TabPage3").ForeColor = Color.Black
        End If
    End Sub
#End Region
#Region "Test Query Code and Command Buttons code"
    ''' <summary>
    ''' Returns the query text to run, with calculated fields inserted and any row limit applied.
    ''' rowsToRead is set to 100 only when the limit must be enforced while reading, and is 0
    ''' otherwise.
    ''' </summary>
    Private Function ReadCurrentOptions(ByRef rowsToRead As Integer) As String
        Dim fullBuildQry As String = txtDataQry.Text

        Try
            rowsToRead = 0
            If _dbType.Length = 0 Then
                _dbType = CurrentDatabaseType
            End If
            If txtCalcFlds.Text.Length > 0 Then
                'inserts any calculated fields into the full query
                fullBuildQry = InsertCalculatedFields(fullBuildQry, txtCalcFlds.Text)
            End If
            'now check how many rows should be returned for this query
            If cboLimit.Text.Contains("100") Then
                ' SQL Server, SQL Express and Access get the limit written into the query; other
                ' types keep the query and report 100 rows to read.
                Select Case _dbType
                    Case FileTypeSQL, FileTypeSQLEXP, FileTypeAccess
                        fullBuildQry = AddTOPNumberToQuery(fullBuildQry, 100)
                    Case Else
                        rowsToRead = 100
                End Select
            End If

            'check for 'special' query items in the current query
            If fullBuildQry.Contains("@VAR") Then
                ' Every "@VAR" in the query text is replaced with "@TEXT".
                fullBuildQry = fullBuildQry.Replace("@VAR", "@TEXT")
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return fullBuildQry
    End Function
    Private Sub btnTestQry_Click(sender As Object, e As EventArgs) Handles btnTestQry.Click
        VerifyQuery(False)
    End Sub
    Private Sub btnTestQry2_Click(sender As Object, e As EventArgs) Handles btnTestQry2.Click
        VerifyQuery(True)
    End Sub
    ''' <summary>
    ''' Sends the full query and row count to gData.VerifyQuery. The custom action is included only
    ''' when the second test button is used; an empty query is not sent.
    ''' </summary>
    Private Sub VerifyQuery(includeCustomAction As Boolean)
        Dim rowCt As Integer = 0
        Dim fullQry As String = ReadCurrentOptions(rowCt)
        Dim customAction As String = ""
        Dim dt As DataTable = Nothing

        Try
            If fullQry.Length > 0 Then
                If includeCustomAction Then
                    customAction = _customAction
                End If
                dt = gData.VerifyQuery(fullQry, customAction, _connString, rowCt, True, True)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            dt = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Cancel closes the dialog, so ShowQueryBuilder leaves the caller's values unchanged.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        On Error Resume Next
        Me.DialogResult = DialogResult.Cancel
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If ValidateInput() Then
            Me.DialogResult = DialogResult.OK
        End If
    End Sub
    ''' <summary>
    ''' An empty query needs confirmation. Answering No keeps the dialog open; Yes lets OK return an
    ''' empty query, which clears it on the caller's record.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Dim result As Boolean = False

        Try
            If txtDataQry.Text.Length = 0 Then
                'no query source (table names) defined; remove this data source from the record
                If MessageBox.Show("There is no query defined; do you want to clear the Query on this record?", "Remove Query?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    Return result
                End If
            End If
            result = True
        Catch ex As Exception
            result = False
        End Try

        Return result
    End Function
#End Region
End Class
