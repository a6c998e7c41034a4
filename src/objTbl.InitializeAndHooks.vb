' Sets up a table object on first use, opens and closes its form page, and provides the
' overridable hooks that table-specific subclasses replace. IsInitialized is the entry point: it
' runs the design hook, normalizes the pipe-delimited field settings, loads user preferences,
' validates the physical table and indexes, and finally reads the navigator data. OpenFormPage
' calls IsInitialized before building or reusing the page, navigator and field controls, and
' CloseObject tears these down and clears state so the next IsInitialized starts over. Field
' names, types, lengths, calculations, controls and labels are parallel pipe-delimited strings
' matched by position.
Partial Friend Class objTbl
    ''' <summary>
    ''' Does the full setup only while _isInitialized is False, so later calls are cheap and just
    ''' return the flag. Initialization counts as done only when the navigator table is read, so a
    ''' failed connection, validation or read leaves the flag False and the next call repeats every
    ''' step. Any exception is logged and the current flag is returned.
    ''' </summary>
    Friend Function IsInitialized() As Boolean
        Dim fldsUpdated As Boolean = False
        Dim i As Integer = 0
        Try
            If Not _isInitialized Then
                ' The base ActiveConnection returns an empty string, and an empty connection skips
                ' validation and the navigator read below, so a subclass must override it for
                ' initialization to succeed.
                _connString = ActiveConnection()
                InitializeDesign()
                Dim fTypes() As String = _fldTypes.Split("|")
                Dim arLengths() As String = _fldLengths.Split("|")
                Dim bnd As Integer = fTypes.GetUpperBound(0)
                ' Lengths matter only for varchar fields, so any other type gets its length forced
                ' to "0"; for example FLDTYPE_VARCHAR|(another type) with lengths "50|4" becomes
                ' "50|0". The types and lengths strings must have the same number of entries, or
                ' indexing arLengths fails.
                For i = 0 To bnd
                    If arLengths(i) <> "0" Then
                        If fTypes(i) <> mData.FLDTYPE_VARCHAR Then
                            arLengths(i) = "0"
                        End If
                    End If
                Next
                _fldLengths = String.Join("|", arLengths)
                fTypes = Nothing
                arLengths = Nothing
                ReadConditionalFormattingInfo()
                _useStickyNotes = False
                ' Sticky notes are turned on only when the application defines a key field and one
                ' of the option buttons has "Sticky Notes" in its text.
                If gApp.StickyNoteKeyFld.Length > 0 Then
                    Dim arButtons() As String = _optionBtns.Split("|")
                    For Each thisBtn In arButtons
                        If thisBtn.Contains("Sticky Notes") Then
                            _useStickyNotes = True
                            Exit For
                        End If
                    Next
                    arButtons = Nothing
                End If
                ' Clear all remaining variables (since new record will be initialized)...
                ClearVariables()
                ' Set Autonumber starting value based on field type (number or text)...
                SetAutoNumType()
                ' One type-ahead slot per field in _typeAheadFields, each with its own empty item
                ' list; an empty setting leaves _hasTypeAheads untouched.
                If _typeAheadFields.Length > 0 Then
                    _hasTypeAheads = True
                    Dim arFlds As String() = _typeAheadFields.Split("|")
                    ReDim _TAData(arFlds.GetUpperBound(0))
                    bnd = arFlds.GetUpperBound(0)
                    For i = 0 To bnd
                        _TAData(i).fieldName = arFlds(i)
                        _TAData(i).listItems = New ArrayList
                    Next
                    arFlds = Nothing
                End If
                _lastRecordKey = gPrefs.UserPrefRead(_tableName, "LastKey", False)
                _userFilter = gPrefs.UserFilterByTable(_tableName)
                _securityFilter = gBase.SecurityFilterByUserKey(_tableName)
                ReadFieldColors()
                _moreOptionsEnableToolbar = False
                If _optionBtns.Length > 0 Then
                    Dim _savedValue As String = gPrefs.UserPrefRead(_tableName, "MoreOptionsToolbar", False)
                    ' Wrapping the list and the name in pipes makes only whole entries match, so a
                    ' table whose name is only part of a system table name is not treated as one.
                    ' For non-system tables a missing preference defaults the toolbar to on;
                    ' system tables default to off unless the saved value is "1".
                    If Not ("|" & TABLES_SYSTEM & "|").Contains("|" & _tableName & "|") Then
                        If _savedValue.Length = 0 Then _savedValue = "1"
                    End If
                    _moreOptionsEnableToolbar = (_savedValue = "1")
                End If
                _isChildTable = False
                _isParentTable = False
                ' A table with both child tables and a parent is treated as a child only; a table
                ' with child tables and no parent is a parent; a table with no children is a child
                ' only when a parent is named.
                If _childTables.Length > 0 Then
                    _childTbls = _childTables.Split("|")
                    If _parentTable.Length > 0 Then
                        _isChildTable = True
                    Else
                        _isParentTable = True
                    End If
                Else
                    If _parentTable.Length > 0 Then _isChildTable = True
                End If
                ' Runs after the child flag is set, because it only acts on child tables.
                UpdateGridHiddenColumns()
                If _connString.Length > 0 Then
                    Dim _ParentKeyField As String = ""
                    If _isChildTable Then _ParentKeyField = _parentKeyFld
                    ' The parent key field is passed only for child tables; when this call returns
                    ' False, validation, indexing and the navigator read are all skipped.
                    If mData.ConcatenateNavigatorFields(_navFlds, _listTyps, _navigatorFld, _ParentKeyField,
                                                    _dupCheckFld, _colorFields, _filterFields, _defSort, _fldNames, _fldTypes) Then
                        If gData.ValidateTable(fldsUpdated, _connString, _tableName, _fldNames, _fldTypes, _fldLengths, True, True) Then
                            ' SQL Server connections check their stored procedures, and SQLite
                            ' child tables get the parent key index created on every
                            ' initialization.
                            If mData.IsConnStrSQL(_connString) Then
                                If gData.ValidateTableStoredProcs(_connString, _navFlds, _tableName, fldsUpdated) Then
                                End If
                            ElseIf mData.IsConnStrSQLIte(_connString) Then
                                If _isChildTable Then
                                    If gData.CreateTableIndex(_connString, _tableName, _parentKeyFld) Then
                                        ' All good...
                                    End If
                                End If
                            End If
                            If _isChildTable Then
                                ' For child tables on SQL Server or SQLite the parent key index is
                                ' rebuilt when no date is known, the stored date is not a valid
                                ' date, or 30 or more days have passed. For example, a date 45
                                ' days old triggers a rebuild, while one 10 days old does not. The
                                ' date is recorded only when index creation succeeds, so a failure
                                ' is retried next time.
                                If IsConnStrSQL(_connString) Or IsConnStrSQLIte(_connString) Then
                                    ' Check index...
                                    Dim _Proceed As Boolean = False
                                    If _lastIndexedDate.Length = 0 Then
                                        ' Read last date form registry...
                                        _lastIndexedDate = gBase.TableIndex(_tableName)
                                        If _lastIndexedDate.Length = 0 Then _Proceed = True
                                    End If
                                    If _lastIndexedDate.Length > 0 Then
                                        If IsDate(_lastIndexedDate) Then
                                            Dim _diff As Integer = DateDiff(DateInterval.Day, CDate(_lastIndexedDate), Date.Today)
                                            If _diff >= 30 Then _Proceed = True
                                        Else ' Invalid date value in registry. Create index...
                                            _Proceed = True
                                        End If
                                    End If
                                    If _Proceed Then
                                        If gData.CreateTableIndex(_connString, _tableName, _parentKeyFld) Then
                                            _lastIndexedDate = Date.Today.ToShortDateString
                                            gBase.TableIndexUpdate(_tableName)
                                        End If
                                    End If
                                End If
                            End If
                            ' Default values are prepared from the field lists after validation,
                            ' so they reflect the validated table definition.
                            gBase.DefaultValuesInit(_defaultValues, _fldNames, _fldTypes, _fldCalcs, _tableName)
                            ' Verify cross-link field if only 1 selected in table settings...
                            Dim _fNames() As String = _fldNames.Split("|")
                            Dim _fCalcs() As String = _fldCalcs.Split("|")
                            Dim _fCtrls() As String = _fldControls.Split("|")
                            Dim _fLabels() As String = _fldLabels.Split("|")
                            ' The scan runs from the last field to the first and stops at a
                            ' link-type navigator field when no storage field is set.
                            For i = _fNames.GetUpperBound(0) To 0 Step -1
                                If _fNames(i) = _navigatorFld Then
                                    If _fCalcs(i).Length > 0 Then
                                        If _fCalcs(i).Contains("[") And _fCalcs(i).Contains("]") Then
                                            If Not _fCalcs(i).ToUpper.StartsWith("@TEXT(") Then
                                                _fCalcs(i) = "@TEXT(" & _fCalcs(i) & ")"
                                            End If
                                        End If
                                    End If
                                    If _fCtrls(i) = "lst-link" Or _fCtrls(i) = "lst-link-lg" Then
                                        _crossLinkFld = _fNames(i)
                                        If _storageField.Length = 0 Then Exit For
                                    End If
                                End If
                                If _storageField.Length > 0 Then
                                    ' See if we need to update the storage field label...
                                    If _fNames(i) = _storageField Then
                                        If _fLabels(i).Length > 0 Then
                                            _storageLabel = _fLabels(i)
                                        Else
                                            ' Without a label the field name is used with
                                            ' underscores turned into spaces, so "Data_Folder"
                                            ' shows as "Data Folder".
                                            _storageLabel = _storageField.Replace("_", " ")
                                        End If
                                    End If
                                End If
                            Next
                            ' Writes back the calculations so the @TEXT wrapping sticks; the other
                            ' split arrays were only read.
                            _fldCalcs = String.Join("|", _fCalcs)
                            _fNames = Nothing
                            _fCalcs = Nothing
                            _fCtrls = Nothing
                            _fLabels = Nothing
                            _navTbl = ReadTableData(True, 0, "", "", True, False, False)
                            _isInitialized = (_navTbl IsNot Nothing)
                            If _isInitialized Then
                                ' Check for scanned memo fields, adding special code...
                                UpdateNavTableMemoFields()
                            End If
                        End If
                    End If
                End If
            End If
            ' Runs on every call, even when initialization failed, so an empty template table
            ' exists whenever the field lists allow one to be built.
            If _newTbl Is Nothing Then _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return _isInitialized
    End Function
    ''' <summary>
    ''' Acts only on child tables whose HiddenColumnsEx preference is not "1". The parent navigator
    ''' field, Created_By and Created_Date, when present in the field names, are appended to the
    ''' saved HiddenColumns list and the list is saved back. For example, "Notes" plus a parent
    ''' navigator field "Order_No" becomes "Notes|Order_No|". The Contains checks match substrings,
    ''' so a name already found inside the list is not added again.
    ''' </summary>
    Private Sub UpdateGridHiddenColumns()
        '**************************************************************
        ' Update hidden grid columns from NAVIGATOR and CRIT fields...
        '**************************************************************
        Dim _TableSettingName As String = _tableName & "-Grid"
        Dim _allCols As String = ""
        Dim _hiddenCols As String = ""
        Try
            If _isChildTable Then
                ' Loop thru the controls for this Table and Hide any NAVIGATOR and CRIT fields...
                _allCols = gPrefs.UserPrefRead(_TableSettingName, "HiddenColumnsEx", False)
                If _allCols <> "1" Then
                    _hiddenCols = gPrefs.UserPrefRead(_TableSettingName, "HiddenColumns", False)
                    If _parentNavFld.Length > 0 Then
                        If Not _hiddenCols.Contains(_parentNavFld) Then
                            If _hiddenCols.Length > 0 Then
                                _hiddenCols = _hiddenCols & "|" & _parentNavFld & "|"
                            Else
                                _hiddenCols = _parentNavFld & "|"
                            End If
                        End If
                    End If
                    If _fldNames.Contains("Created_By") Then
                        If Not _hiddenCols.Contains("Created_By") Then
                            If _hiddenCols.Length > 0 Then
                                _hiddenCols = _hiddenCols & "|Created_By|"
                            Else
                                _hiddenCols = _parentNavFld & "|Created_By"
                            End If
                        End If
                    End If
                    If _fldNames.Contains("Created_Date") Then
                        If Not _hiddenCols.Contains("Created_Date") Then
                            If _hiddenCols.Length > 0 Then
                                _hiddenCols = _hiddenCols & "|Created_Date|"
                            Else
                                _hiddenCols = _parentNavFld & "|Created_Date"
                            End If
                        End If
                    End If
                    gPrefs.UserPrefSave(_TableSettingName, "HiddenColumns", _hiddenCols, False)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Marks memo columns in the navigator table by setting each column's DefaultValue to the memo
    ''' type constant. _navFlds and _listTyps are parallel lists, so the type at position i names
    ''' the column at position i; a name with no matching column raises an error that is logged.
    ''' Nothing happens when no memo type is listed or the table is missing.
    ''' </summary>
    Private Sub UpdateNavTableMemoFields()
        Dim i As Integer = 0
        Try
            If _navTbl IsNot Nothing Then
                If _listTyps.Contains(mData.FLDTYPE_MEMO) Then
                    Dim fldNames() As String = _navFlds.Split("|")
                    Dim fTypes() As String = _listTyps.Split("|")
                    Dim bnd As Integer = fTypes.GetUpperBound(0)
                    For i = 0 To bnd
                        If fTypes(i) = mData.FLDTYPE_MEMO Then
                            _navTbl.Columns.Item(fldNames(i)).DefaultValue = mData.FLDTYPE_MEMO
                        End If
                    Next
                    fldNames = Nothing
                    fTypes = Nothing
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' An empty recordKeyID means a new record. Both arguments are kept in fields so later steps
    ''' can use them, and nothing happens unless IsInitialized succeeds.
    ''' </summary>
    Friend Sub OpenFormPage(Optional ByVal filterText As String = "", Optional ByVal recordKeyID As String = "",
                            Optional ByVal openForSingleRecord As Boolean = False)
        Dim _isNewRecord As Boolean = (recordKeyID.Length = 0)
        Try
            _loadedFilter = filterText
            _loadedRecordKeyID = recordKeyID
            If IsInitialized() Then ' Read table setup info if this is a new table...
                ' The design hook runs again on every open, after the one inside IsInitialized's
                ' first-time setup.
                InitializeDesign()
                If Not _frmIsOpen Then
                    ' A page that was closed and disposed is replaced with a new one, while a live
                    ' page is reused.
                    If _fPage Is Nothing Then
                        _fPage = New fPage
                    Else
                        If _fPage.IsDisposed Then _fPage = New fPage
                    End If
                    _fPage.Name = _tableName
                    ' The navigator control is created once and placed in the left panel, sized to
                    ' leave a small margin, anchored to all sides and given the filter fields.
                    If _cNav Is Nothing Then
                        _cNav = New ctrlNav
                        _fPage.split1.Panel1.Controls.Add(_cNav)
                        _cNav.Left = 3
                        _cNav.Width = _fPage.split1.Panel1.Width - 12
                        _cNav.Top = 3
                        _cNav.Height = _fPage.split1.Panel1.Height - 4
                        _cNav.Anchor = Not AnchorStyles.None
                        _cNav.Visible = True
                        _cNav.BorderStyle = BorderStyle.None
                        _cNav.SetFilters(_filterFields)
                    End If
                    gWait.ShowProgressBar("Building form...")
                    Dim _createTabPage As Boolean = False
                    Dim _createHiddenTabPage As Boolean = False
                    ' Only parent tables use tab pages: "none" asks for a hidden tab page,
                    ' "bottom" leaves both flags False, and any other value asks for a top tab
                    ' page.
                    If _isParentTable Then
                        Dim _tabMode As String = gPrefs.PrefPageTabLocation(_tableName)
                        If _tabMode <> "none" Then
                            If _tabMode = "bottom" Then
                                ' Create tab page with image at the bottom with navigator...
                            Else
                                ' Create tab page at the top with navigator...
                                _createTabPage = True
                            End If
                        Else
                            _createHiddenTabPage = True
                        End If
                    End If
                    Dim _success As Boolean = True
                    ' The field controls are built only once; after that the existing _cFlds is
                    ' reused, and a failed build leaves the page unfilled.
                    If _cFlds Is Nothing Then _success = BuildForm(_fPage.split1.Panel2, _cFlds, _createTabPage, _createHiddenTabPage)
                    If _success Then
                        FillLists(_cFlds)
                        _fPage.Width = 960
                        _fPage.Height = _cFlds.Height + 120
                        _fPage.split1.SplitterDistance = 225
                        _fPage.miPageOptions.Visible = _isParentTable
                        _fPage.miStorageFolder.Visible = False
                        If _storageField.Length > 0 Then
                            ' Show the storage menu item if a storage field is set in the Table Settings...
                            _fPage.miStorageFolder.Visible = True
                            _fPage.miStorageFolder.Text = "Set Data Folder for " & _storageLabel
                        End If
                        _fPage.miLinkOrphans.Visible = (_crossLinkFld.Length > 0)
                        _fPage.TabControlMinWidth = _cFlds.Width
                        If _isParentTable Then
                            InitChildSheets("")
                            ' Parent tables, which show child sheets, are stretched to nearly the
                            ' full working height of the screen instead of fitting the field
                            ' control.
                            _fPage.Height = My.Computer.Screen.WorkingArea.Height - 10
                        End If
                        _frmIsOpen = True
                        ' The saved user filter is applied only when no specific record was
                        ' requested, so a requested record is not hidden by it.
                        Dim _applyFilter As Boolean = (_loadedRecordKeyID.Length = 0)
                        Dim _isSQL As Boolean = (mData.IsConnStrSQL(_connString))
                        If _fPage.OpenPage(_formTitle, _tableName, _navigatorFld, _filterFields,
                                       _isSQL, _optionBtns.Length > 0, _isParentTable, openForSingleRecord) Then
                            ' For a single new record the navigator is loaded with a filter on an
                            ' empty KeyID instead of the user filter, and a blank record is opened
                            ' for entry.
                            If openForSingleRecord And _isNewRecord Then
                                ' Don't select an item in the list, scroll down instead...
                                LoadNavigator(True, True, 0, "KeyID = ''", _defSort, False, True)
                                _fPage._isNewRecord = True
                                AddEditRecord("", True, False, False, "", "", False, True)
                            Else
                                LoadNavigator(True, True, 0, "", _defSort, _applyFilter, True)
                            End If
                        End If
                    End If
                Else
                    ' An already open page is only restored and brought forward; it is not rebuilt
                    ' or reloaded.
                    _fPage.RestoreLocation()
                    _fPage.BringToFront()
                End If
                ' Runs on both first open and reopen, so a requested record is selected either
                ' way.
                If _loadedRecordKeyID.Length > 0 Then _cNav.SelectNavigatorItem(_loadedRecordKeyID, True)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' On Error Resume Next lets each later reset run even if closing the page or clearing a field
    ''' fails. Resetting _isInitialized makes the next IsInitialized call do the full setup again,
    ''' and clearing _customLabelList forces CheckCustomLabels to read the database again.
    ''' </summary>
    Private Sub ClearVariables()
        On Error Resume Next
        CloseFormPage()
        _lastRecordKey = ""
        _lastRecordID = ""
        _userFilter = ""
        _navFlds = ""
        _navStoredProc = ""
        _navTbl = Nothing
        _newTbl = Nothing
        _linkTbl = Nothing
        _origRow = Nothing
        _isInitialized = False
        _defaultValues = Nothing
        _customLabelList = Nothing
    End Sub
    ''' <summary>
    ''' The object-level hook runs first, then the last record key is saved. This has to come before
    ''' ClearVariables, which empties _lastRecordKey. On Error Resume Next keeps the teardown going
    ''' past any control that fails to close.
    ''' </summary>
    Friend Sub CloseObject()
        ' Close all open forms...
        On Error Resume Next
        Dim i As Integer = 0
        CloseTableObject() ' Close anything the TBL object wants during close...
        gPrefs.UserPrefSave(_tableName, "LastKey", _lastRecordKey, False)
        If _dlg IsNot Nothing Then
            If Not _dlg.IsDisposed Then
                If _sheet IsNot Nothing Then
                    _dlg.Controls.Remove(_sheet)
                    _sheet.CloseControl()
                    _sheet = Nothing
                End If
                ' Setting _OKToClose lets the dialog close when this method asks it to.
                _dlg._OKToClose = True
                _dlg.Close()
                _dlg = Nothing
            End If
        End If
        If _altDlg IsNot Nothing Then
            If Not _altDlg.IsDisposed Then
                If _altSheet IsNot Nothing Then
                    _altSheet.CloseControl()
                    _altDlg.Controls.Remove(_altSheet)
                    _altSheet = Nothing
                End If
                _altDlg.Close()
                _altDlg = Nothing
            End If
        End If
        CloseFormPage() ' Make sure the page isn't open...
        ClearVariables()
        If _cFlds IsNot Nothing Then
            _cFlds.CloseControl()
            _cFlds = Nothing
        End If
        If _fPage IsNot Nothing Then
            _fPage.Close()
            _fPage = Nothing
        End If
        If _nFlds IsNot Nothing Then
            _nFlds.CloseControl()
            _nFlds = Nothing
        End If
        ' These checks catch sheets that were not removed along with a dialog, for example when
        ' the dialog was already disposed.
        If _sheet IsNot Nothing Then
            _sheet.CloseControl()
            _sheet = Nothing
        End If
        If _altSheet IsNot Nothing Then
            _altSheet.CloseControl()
            _altSheet = Nothing
        End If
        If _splitSheet IsNot Nothing Then
            _splitSheet.CloseControl()
            _splitSheet = Nothing
        End If
        ' Type-ahead state is cleared here rather than in ClearVariables, because IsInitialized
        ' calls ClearVariables after reading _typeAheadFields.
        _TAData = Nothing
        _typeAheadFields = ""
        _hasTypeAheads = False
        _isInitialized = False
    End Sub
    ''' <summary>
    ''' An auto-number field named Item_No is always varchar and zero-padded. For any other field,
    ''' the field's type is looked up only while _autoNumStart is 0, and varchar makes it padded
    ''' too. If the field is not in the list, _autoNumIsItem stays False and the type is left
    ''' unchanged.
    ''' </summary>
    Private Sub SetAutoNumType()
        '********************************************************************
        ' Read fields array and set for autonumber to be varchar or number...
        '********************************************************************
        Try
            _autoNumIsItem = False
            If _autoNumField.Length > 0 Then
                If _autoNumField = "Item_No" Then
                    _autoNumIsItem = True
                    _autoNumFieldType = mData.FLDTYPE_VARCHAR
                Else
                    If _autoNumStart = 0 Then ' Checked if we havn't set the starting number already...
                        'Open fields array to find Autonumber field and set Is Item variable if varchar
                        Dim fldNames() As String = _fldNames.Split("|")
                        Dim fTypes() As String = _fldTypes.Split("|")
                        Dim i As Integer = 0
                        Dim bnd As Integer = fldNames.GetUpperBound(0)
                        For i = 0 To bnd
                            If fldNames(i) = _autoNumField Then
                                _autoNumIsItem = (fTypes(i) = mData.FLDTYPE_VARCHAR)
                                _autoNumFieldType = fTypes(i)
                                Exit For
                            End If
                        Next
                        fldNames = Nothing
                        fTypes = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Skipped for system tables. The first call caches "Field_Name=Text_Value" pairs from the
    ''' lookup table's active label-replace rows for this table, with quotes in the table name
    ''' doubled for the SQL text. Each field's label is then replaced by the first pair whose prefix
    ''' is the field name plus "=". Matching on the "=" keeps "Name" from taking the entry for
    ''' "Name2".
    ''' </summary>
    Private Sub CheckCustomLabels()
        '*************************************************
        ' Updated custom labels from ALT_LOOKUP setting.
        '*************************************************
        Dim i As Integer = 0
        Dim x As Integer = 0
        Try
            If Not TABLES_SYSTEM.Contains(_tableName) Then
                If _customLabelList Is Nothing Then
                    _customLabelList = New List(Of String)
                    Dim srcTable As String = _tblSysLkups
                    Dim srcSQL As String = "SELECT * FROM " & srcTable & " WHERE Table_Name = '" & _tableName.Replace("'", "''") &
                                           "' AND Setting_Name = '" & LKUP_LABELREPLACE & "' AND " & FILTER_ACTIVE
                    Dim dtLkups As DataTable = gData.ReadDataTable(_connString, srcSQL, "", srcTable, "", "", "", "", "", 0, False)
                    If dtLkups IsNot Nothing Then
                        If dtLkups.Rows.Count > 0 Then ' Found custom labels...
                            For i = 0 To dtLkups.Rows.Count - 1 Step +1
                                Dim replaceLabel As String = dtLkups.Rows(i).Item("Field_Name").ToString & "=" &
                                                             dtLkups.Rows(i).Item("Text_Value").ToString
                                _customLabelList.Add(replaceLabel)
                            Next i
                        End If
                        srcTable = Nothing
                    End If
                End If
                If _customLabelList IsNot Nothing Then
                    If _customLabelList.Count > 0 Then
                        ' Loop thru field names, replace labels that are found in list...
                        Dim fldNames() As String = _fldNames.Split("|")
                        Dim fldLabels() As String = _fldLabels.Split("|")
                        Dim bnd As Integer = fldNames.GetUpperBound(0)
                        For i = 0 To bnd
                            Dim bndL As Integer = _customLabelList.Count - 1
                            For x = 0 To bndL Step +1
                                Dim replaceLabel As String = _customLabelList.Item(x).ToString
                                If replaceLabel.StartsWith(fldNames(i) & "=") Then
                                    ' Takes everything after the first "=", so a label that itself
                                    ' contains "=" is kept whole, and trims the spaces around it.
                                    fldLabels(i) = replaceLabel.Substring(replaceLabel.IndexOf("=") + 1).Trim
                                    Exit For
                                End If
                            Next
                        Next
                        _fldLabels = String.Join("|", fldLabels)
                        fldNames = Nothing
                        fldLabels = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Base version returns no connection; overrides supply the connection string that
    ''' IsInitialized depends on.
    ''' </summary>
    Friend Overridable Function ActiveConnection() As String
        Return ""
    End Function
    ''' <summary>
    ''' Default allows every child table to go on a tab.
    ''' </summary>
    Friend Overridable Function AddChildTableOnTab(ByVal childTableName As String) As Boolean
        Return True
    End Function
    Friend Overridable Sub AddCustomFilter(ByRef customFilter As String, ByRef parentFilter As String, ByRef tableName As String)
    End Sub
    Friend Overridable Sub AutoNumbersSwapped(ByRef row1 As DataRow, ByRef row2 As DataRow, ByVal fieldName As String)
    End Sub
    Friend Overridable Sub BatchEditingComplete(ByRef keyList As ArrayList)
    End Sub
    Friend Overridable Sub BeforeFormClose(ByRef continueClosing As Boolean)
    End Sub
    Friend Overridable Sub BeforeFormShow(ByRef cFlds As ctrlFlds, ByVal isNewRecord As Boolean)
    End Sub
    Friend Overridable Sub BeforeSavingCopiedRecord(ByRef copiedRow As DataRow, ByRef originalRow As DataRow,
                                                    ByVal originalKeyID As String, ByVal copyNoOfCount As String)
    End Sub
    Friend Overridable Sub ChangeAppsettingsTable(ByRef tableName As String, ByRef fieldName As String)
    End Sub
    Friend Overridable Sub ChangeUIFormat(ByRef dRow As DataRow, ByVal isNewRecord As Boolean)
    End Sub
    Friend Overridable Sub CloseTableObject()
    End Sub
    Friend Overridable Sub ConditionalFormattingUpdated(ByVal disableColors As String, ByVal fieldValues As String,
                                                        ByVal fieldColors As String, ByVal fieldNames As String)
    End Sub
    Friend Overridable Sub CustomEditRecord(ByVal currentRecordKeyID As String)
    End Sub
    Friend Overridable Sub CustomEditAction(ByRef continueAction As Boolean, ByVal isNewRecord As Boolean,
                                            ByVal currentRecordKeyID As String)
    End Sub
    Friend Overridable Sub DataRowIsBeingEdited(ByRef curRow As DataRow, ByVal isNewRecord As Boolean, ByVal isDeletedRecord As Boolean,
                                                ByVal parentKeyID As String, ByVal parentName As String)
    End Sub
    Friend Overridable Sub FieldControlDataLoaded(ByRef cFlds As ctrlFlds)
    End Sub
    Friend Overridable Sub FillLists(ByRef cFlds As ctrlFlds)
    End Sub
    Friend Overridable Sub FillListUpdated(ByRef thisList As ArrayList,
                                           ByVal fieldName As String)
    End Sub
    Friend Overridable Sub FormIsClosing()
    End Sub
    Friend Overridable Sub InitializeDesign()
    End Sub
    Friend Overridable Sub LoadTableList(ByRef tableName As String, ByRef parentKeyID As String, ByRef parentName As String,
                                         ByVal fieldName As String)
    End Sub
    ''' <summary>
    ''' Returns the next value for the table's auto-number field, or for otherFieldName when that
    ''' name appears in the field list. The result is the larger of the start number and the numeric
    ''' MAX found under filterText, plus one. For example, start 100 with MAX "57" gives "101", and
    ''' MAX "250" gives "251". Item-style numbers are padded to three digits, so "7" becomes "007".
    ''' On an error the result is the start number plus one.
    ''' </summary>
    Friend Overridable Function NextAutoNumber(ByVal filterText As String,
                                               Optional ByVal otherFieldName As String = "",
                                               Optional ByVal otherStartNumber As Integer = -1) As String
        Dim _next As String = "0"
        Dim _startNum As Integer = 0
        Dim _autoField As String = _autoNumField
        Dim _autoStart As Integer = _autoNumStart
        Try
            If otherFieldName.Length > 0 Then
                If _fldNames.Contains(otherFieldName) Then
                    _autoField = otherFieldName
                End If
            End If
            ' A caller-supplied start of 0 or more replaces the table's start; -1 keeps it.
            If otherStartNumber > -1 Then _autoStart = otherStartNumber
            _startNum = _autoStart
            If _autoField.Length > 0 Then
                Dim maxText As String = ReadAggregateValue(_autoField, filterText, "MAX")
                If maxText.Length > 0 Then
                    If IsNumeric(maxText) Then
                        If CInt(maxText) >= _autoStart Then _startNum = CInt(maxText)
                    End If
                End If
            End If
            _startNum = _startNum + 1
            _next = _startNum.ToString
            If _autoNumIsItem Then _next = _next.PadLeft(3, "0"c)
        Catch ex As Exception
            _next = (_autoStart + 1).ToString
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return _next
    End Function
    Friend Overridable Sub PageIsLoaded()
    End Sub
    Friend Overridable Sub PageModeUpdated(ByRef cFlds As ctrlFlds, ByVal currentPageMode As String)
    End Sub
    Friend Overridable Sub ParentChildRecordSaved(ByVal childTableName As String, ByVal parentKeyID As String)
    End Sub
    Friend Overridable Sub RecordSaved(ByRef dRow As DataRow, ByVal isNewRecord As Boolean)
    End Sub
    Friend Overridable Sub RefreshConditionalFormattingFields()
    End Sub
    Friend Overridable Sub RowDeletedOrUndeleted(ByRef dRow As DataRow, ByVal isDeletedValue As String, ByVal purgeRecords As Boolean)
    End Sub
    ''' <summary>
    ''' Default reports that no tools option was handled.
    ''' </summary>
    Friend Overridable Function RunToolsOption(ByVal fieldName As String, ByVal buttonText As String, ByVal fieldValue As String,
                                               ByVal ctrlAction As Integer, ByVal currentKeyID As String) As Boolean
        Return False
    End Function
    Friend Overridable Sub StorageFolderButtonClicked(ByRef continueClick As Boolean, ByVal buttonText As String, ByVal selectedFileName As String)
    End Sub
    Friend Overridable Sub SimpleGridEditRecord(ByRef dRow As DataRow)
    End Sub
    Friend Overridable Sub WorksheetIsOpening()
    End Sub
    Friend Overridable Sub WorksheetLoadAlternateData(ByRef dtTbl As DataTable, ByVal navigatorFilter As String, ByVal tableName As String)
    End Sub
    Friend Overridable Sub UpdateNewDataRow(ByRef curRow As DataRow, ByVal isNewRecord As Boolean, ByVal isUsingSaveAddNew As Boolean)
    End Sub
    ''' <summary>
    ''' Default reports success without changing any related row.
    ''' </summary>
    Friend Overridable Function UpdateRelatedDataRow(ByRef sourceRow As DataRow, ByVal sourceTableName As String,
                                                     ByVal promptUser As Boolean, Optional ByVal doRefresh As Boolean = True) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Default accepts every row, so saving proceeds unless an override returns False.
    ''' </summary>
    Friend Overridable Function ValidateDataRow(ByRef dRow As DataRow, ByVal isNewRecord As Boolean, ByVal promptUser As Boolean) As Boolean
        Return True
    End Function
    ''' <summary>
    ''' Default lets every row load; overrides can return False to stop it.
    ''' </summary>
    Friend Overridable Function VerifyDesignBeforeLoadingRow(ByRef fldCtrl As ctrlFlds, ByRef dRow As DataRow, ByVal isNewRecord As Boolean) As Boolean
        Dim _success As Boolean = True
        Try
        Catch ex As Exception
        End Try
        Return _success
    End Function
    Friend Overridable Sub ImageChanged(ByVal imageCleared As Boolean, ByVal fieldName As String)
    End Sub
    Friend Overridable Sub ImagePreview(ByVal imageFileName As String, ByVal markerInfo As String)
    End Sub
    Friend Overridable Sub ImageMarkerUpdated(ByRef markerNumber As String, ByVal newMarker As Boolean, ByVal markerDeleted As Boolean,
                                              ByVal fieldName As String)
    End Sub
    ''' <summary>
    ''' fileInfo is pipe-delimited, and its first five entries go to the attachment call in the
    ''' order 0, 2, 3, 4, 1. Input with fewer than five entries raises an index error that the Catch
    ''' logs. The returned message is not used.
    ''' </summary>
    Friend Overridable Sub ScannerTXTFileInfoChanged(ByVal fileInfo As String)
        '***********************************************************
        ' Called when a scanned TXT file sets RECORD # info...
        '***********************************************************
        Try
            If fileInfo.Length > 0 Then
                Dim arInfo() As String = fileInfo.Split("|")
                Dim retMsg As String = gBase.AddAttachmentFromSourceTable(arInfo(0), arInfo(2), arInfo(3), arInfo(4),
                                                                          arInfo(1), "", "", "")
                arInfo = Nothing
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
End Class
