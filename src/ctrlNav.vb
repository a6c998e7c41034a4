''' <summary>
''' The list holds display text only; each key is found by looking that text up in _navTbl, so the
''' display field links list entries to rows.
''' </summary>
Friend Class ctrlNav
    Private _tableName As String = ""         'set in SetColorParameters
    Private _allowEdit As Boolean = True      'If page is NOT editable, don't allow user to change options
    Private _isEditor As Boolean = True       'If user is NOT and editor, disable edit function
    Private _isLoaded As Boolean = False
    Private _isClosing As Boolean = False
    Private _lastKey As String = ""
    Private _lastFilterText As String = ""
    Friend _isTextSearch As Boolean = False
    Private _sortOrder As String = ""
    Private _userFilter As String = ""
    Private _sectionKey As String = ""
    Friend _displayFld As String = ""     'set in InitControl
    ''' <summary>
    ''' Table lookups through Select use FLD_KEY; UpdateNavigatorWithChange matches rows on _keyFld.
    ''' </summary>
    Private _keyFld As String = mData.FLD_KEYID
    Private _filterFlds() As String = Nothing

    ''' <summary>
    ''' Sentinel combo entries; ShowSelectedView takes any other entry as a field name.
    ''' </summary>
    Private Const SHOW_ALL As String = "<Show All>"
    Private Const SHOW_DELETED As String = "<Show Deleted>"
    Private Const SHOW_CUSTOM As String = "<Search Results>"

    Private FLD_KEY As String = "KeyID"
    ''' <summary>
    ''' Read once when the control is created.
    ''' </summary>
    Private _selColor As System.Drawing.Color = gPrefs.PrefGridSelectionColor

    Private _hasColors As Boolean = False
    Private _clrField As String = ""
    Private _clrValues() As String = Nothing
    Private _clrColors() As String = Nothing

    'Nav control
    Friend Event _RequestReloadData(ByVal reloadData As Boolean, ByVal requestNavigatorList As Boolean,
                ByVal recordsToReturn As Integer, ByVal additionalFilter As String, ByVal showMessage As Boolean)
    Friend Event _ItemEdit(ByVal selectedKey As String)
    Friend Event _ViewItem(ByVal selectedKey As String, ByVal viewInWorksheet As Boolean)
    Friend Event _ItemSelected(ByVal selectedKey As String, ByVal selectedItem As String)
    Friend Event _TextSearchCleared()
    Friend Event _NavFilterUpdated(ByVal navigatorFilter As String)
    Friend Event _RequestUserFilterClearTemp()
    Friend Event _RequestUserFilterUpdate()
    Friend Event _DeletedViewVisible(ByVal numberOfRecords As Integer)

    Private _navTbl As DataTable = Nothing

    '+
    '|   SetColorParameters
    '|   This method is called when a form is INITIALIZED.
    '|   This will set variables that are not expected to change during the session.
    '+
    Friend Sub SetColorParameters(ByVal fieldWithValues As String, ByVal fieldValues As String, ByVal colorValues As String, ByVal tableName As String)
        Try
            _tableName = tableName
            ' Section name for the saved LastItem preference, one per table.
            _sectionKey = _tableName & "_NAV"           'Unique pref section name
            _isEditor = gBase.UserIsEditor(_tableName)  'Tracks if user has editor rights.

            'Set color variables...
            If fieldWithValues.Length > 0 Then
                _clrField = fieldWithValues
                If fieldValues.Length > 0 Then
                    ' Values and colours pair by position: ColorByText reads _clrColors at the
                    ' index of the matching value, so a shorter colour list ends in its Catch and
                    ' draws black.
                    _clrValues = fieldValues.Split("|")
                    _clrColors = colorValues.Split("|")
                Else
                    ' A single empty value with an empty colour never colours anything, since an
                    ' empty colour is not numeric.
                    ReDim _clrValues(0)
                    _clrValues(0) = ""
                    ReDim _clrColors(0)
                    _clrColors(0) = ""
                End If
                ' Set even with no values, which still makes ColorByText look up every drawn item.
                _hasColors = True
                lstNav.Select()
            Else
                _hasColors = False
                _clrField = ""
                _clrValues = Nothing
                _clrColors = Nothing
            End If

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    '+
    '|   SetFilters
    '|   This method can be used to override the standard method of setting fields
    '|   for filtering (pulled automatically in ULoadFilterfields by the alphabetized
    '|   field list).  If called, this method will set the navigator for the 
    '|   FIRST FILTERS only (in priority order) for the filters on the form.  This
    '|   method should be called from InitNavigator prior to calling the
    '|   LoadNavigatorList method.  If correctly installed, this method should override
    '|   the standard ULoadFilterFields method.
    '+
    Friend Sub SetFilters(ByVal filterFields As String)
        Try
            With cboNav
                .Items.Clear()
                .Items.Add(SHOW_ALL)
                .Items.Add(SHOW_DELETED)

                ' Empty entries and duplicates are skipped. Underscores show as spaces, and
                ' CreateFieldFilter converts them back.
                If filterFields.Length > 0 Then
                    _filterFlds = filterFields.Split("|")
                    For Each fltr As String In _filterFlds
                        If fltr.Length > 0 Then
                            fltr = fltr.Replace("_", " ")
                            If Not .Items.Contains(fltr) Then .Items.Add(fltr)
                        End If
                    Next
                Else
                    ' Placeholder so that _filterFlds is never Nothing after this call.
                    ReDim _filterFlds(0)
                    _filterFlds(0) = ""
                End If

                ' In a DropDownList combo, setting Text selects the matching item.
                .Text = SHOW_ALL
            End With

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    '+
    '|   Can be used to apply a customized sort to the list beyond the display text.
    '|   If the DataTable needs to be sorted (other than the list) by some criteria
    '|   other than the name itself, a definition can be passed that will be
    '|   applied to the list data table when loaded. (i.e., Name, Partial, Last4, etc.)
    '+
    Friend WriteOnly Property NavSortOrder As String
        Set
            _sortOrder = value
        End Set
    End Property

    '+
    '|   Indicates if the current list box is populated or not (used when loading initial data).
    '+
    Friend ReadOnly Property HasData As Boolean
        Get
            Return lstNav.Items.Count > 0
        End Get
    End Property

    '+
    '|   Indicates if deleted records are being displayed or not.
    '+
    Friend ReadOnly Property IsDeletedView As Boolean
        Get
            Return (cboNav.Text = SHOW_DELETED)
        End Get
    End Property

    '+
    '|   Allows the calling form to show the user a list of records from a non-standard 
    '|   grid source (as a text type search).  Generally used to show records from 
    '|   the DB by either an external source.
    '+
    Friend Sub ShowCustomFilter(ByVal searchText As String)
        Try
            With cboNav
                ' Added once; cboNav_DropDown removes it again when the list opens.
                If Not .Items.Contains(SHOW_CUSTOM) Then
                    .Items.Add(SHOW_CUSTOM)
                End If
                .Text = SHOW_CUSTOM
            End With
            txtSearch.Text = searchText

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '+
    '|   LoadFilterFields
    '+
    Friend Sub LoadFilterFields(ByVal filterFields As String, ByVal selectedItem As String)
        Dim filters() As String = Nothing
        Try
            mnuNav.ShowImageMargin = False
            With cboNav
                .Items.Clear()
                .Sorted = False
                .Visible = True
                .Items.Add(SHOW_ALL)
                .Items.Add(SHOW_DELETED)

                If filterFields.Length > 0 Then
                    filters = filterFields.Split("|")
                    ' Sorted on the raw names, before underscores become spaces; duplicates are
                    ' not removed here.
                    System.Array.Sort(filters)
                    For Each item As String In filters
                        .Items.Add(item.Replace("_", " "))
                    Next
                End If

                'If nothing selected (or not in the list), show all...
                If selectedItem.Length = 0 Or Not cboNav.Items.Contains(selectedItem) Then
                    selectedItem = SHOW_ALL
                End If  'Otherwise, leave selected item alone

                .Text = selectedItem
            End With

            Me.BackColor = Color.White
            Me.Font = New Font("Arial", 9, FontStyle.Regular)
            txtSearch.Text = ""

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            filters = Nothing
        End Try
    End Sub


    '+
    '|   SetPageMode
    '+
    Friend Sub SetPageMode(ByVal allowEdit As Boolean)
        Try
            _allowEdit = allowEdit
            ' btnFilter is not touched here.
            cboNav.Enabled = _allowEdit
            lstNav.Enabled = _allowEdit
            btnClear.Enabled = _allowEdit

            With txtSearch
                If _allowEdit Then
                    .BackColor = Color.White
                    .ReadOnly = False
                Else
                    .BackColor = Color.WhiteSmoke
                    .ReadOnly = True
                End If
            End With

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '+
    '|   CloseControl
    '+
    Friend Sub CloseControl()
        ' Each step runs even if an earlier one fails.
        On Error Resume Next
        ' Also stops LoadDataIntoList and SelectNavigatorItem; nothing in this class sets it back
        ' to False.
        _isClosing = True

        If lstNav.SelectedIndex > -1 Then
            ' The display text, not the key, is saved; LoadNavigatorList reads it back as the text
            ' to reselect.
            gPrefs.UserPrefSave(_sectionKey, "LastItem", lstNav.SelectedItem.ToString, False)
        End If
        ' Raises _TextSearchCleared to the host during close.
        ClearSearchCriteria()

        _filterFlds = Nothing
        _navTbl = Nothing

        _clrValues = Nothing
        _clrColors = Nothing
        _clrField = ""
        _hasColors = False
    End Sub

    '+
    '|   LoadDataIntoList
    '|   The Data Navigator assumes that all information is a LIKE data set, meaning that
    '|   any fields to show in the navigator have the same field names (whatever they are
    '|   called) and that field names that determine sort (is this only a "primary contact"
    '|   field) are also common.
    '|
    '|   If the dataset passed to the navigator class is not keyed on a KeyID or DeleteFlag
    '|   field, you need to override the LoadFilterFields class and pass the delete and
    '|   textKeyID fields separately (see municipal tracking for an example).
    '+
    Friend Sub LoadDataIntoList(ByRef navTbl As DataTable, Optional ByVal selectedKeyID As String = "",
                                Optional ByVal customSearchText As String = "", Optional ByVal userFilter As String = "")
        Dim filterText As String = ""
        Dim itemCount As Integer = 0

        Try
            ' After CloseControl nothing reloads.
            If _isClosing Then Exit Sub
            gWait.ShowProgressBar("Loading Navigator...")
            lstNav.Cursor = Cursors.WaitCursor

            'Track if custom search entered.
            _isTextSearch = (customSearchText.Length > 0)

            'Update local navigator data table...
            If navTbl IsNot Nothing Then _navTbl = navTbl.Copy()

            ' A Nothing table keeps the previous copy; otherwise _navTbl is a copy, so later
            ' changes to the caller's table do not reach the list. Field views and the custom view
            ' hide deleted rows here, as Show All does.
            Select Case cboNav.Text
                Case SHOW_ALL
                    filterText = "IsDeleted = 'No'"
                Case SHOW_DELETED
                    filterText = "IsDeleted = 'Yes'"
                Case Else
                    filterText = "IsDeleted = 'No'"
            End Select

            'Send navigator filter text and current control values...
            LoadNavigatorList(filterText, customSearchText, selectedKeyID, userFilter)

            ' Gates ShowSelectedView and HasItem.
            _isLoaded = True

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            'Turn OFF wait cursor.
            gWait.ShowProgressBar("")
            lstNav.Cursor = Cursors.Default
        End Try
    End Sub

    '+
    '|   LoadNavigatorList
    '+
    Friend Sub LoadNavigatorList(Optional ByVal filterText As String = "", Optional ByVal customSearchText As String = "",
                                 Optional ByVal selectedKeyID As String = "", Optional ByVal userFilter As String = "")
        Dim targetKey As String = ""
        Dim selectedText As String = ""
        Dim i As Integer = 0
        Dim itemCount As Integer = 0

        Try
            'See if we are dealing with text search...
            If _isTextSearch AndAlso customSearchText.Length > 0 Then ShowCustomFilter(customSearchText)

            _userFilter = userFilter            'Track user filter
            ShowUserFilter(_userFilter)     'Show user filter to user

            With lstNav
                .SuspendLayout()
                .Visible = False
                ' Owner draw routes painting through lstNav_DrawItem and its per-value colours.
                .DrawMode = DrawMode.OwnerDrawFixed
                .MultiColumn = False
                .SelectionMode = SelectionMode.One

                'Clear target text (for re-select)
                If .SelectedIndex > -1 Then
                    ' Selection preference: a passed selectedKeyID first, then the text selected
                    ' before the reload, then the last item saved by CloseControl.
                    selectedText = .Items(.SelectedIndex).ToString        'Store last selected record value.
                Else
                    selectedText = gPrefs.UserPrefRead(_sectionKey, "LastItem", False)    'Pull Last USER Selection
                End If
                .Items.Clear()
                ' With a custom sort order the list keeps the row order from Select. Otherwise the
                ' ListBox sorts alphabetically, so list positions do not follow row positions.
                If _sortOrder.Length > 0 Then .Sorted = False Else .Sorted = True

                'Code KeyID value and load list with values found.
                If _navTbl IsNot Nothing Then
                    If _navTbl.Rows.Count > 0 Then
                        ' Select with an empty filter returns every current row, including deleted
                        ' ones.
                        Dim addItems() As System.Data.DataRow = _navTbl.Select(filterText)
                        Dim newItem As String = ""
                        If addItems IsNot Nothing Then
                            If addItems.Length > 0 Then
                                '(note: If multiple entries have the same text value,
                                'you are simply selecting the FIRST entry here.)
                                itemCount = addItems.GetUpperBound(0)
                                ' itemCount holds the upper bound, so the loop includes the last
                                ' row.
                                For i = 0 To itemCount
                                    newItem = addItems(i).Item(_displayFld).ToString
                                    If selectedKeyID.Length > 0 Then
                                        If selectedKeyID = addItems(i).Item(FLD_KEY).ToString Then
                                            selectedText = newItem
                                            targetKey = selectedKeyID
                                        End If
                                    Else
                                        ' With no key given, every row whose text equals
                                        ' selectedText overwrites targetKey, so duplicates leave
                                        ' the key of the last such row. SelectNavigatorItem then
                                        ' selects by text, which highlights the first list entry
                                        ' with that text.
                                        If newItem = selectedText Then
                                            targetKey = addItems(i).Item(FLD_KEY).ToString
                                        End If
                                    End If
                                    .Items.Add(newItem)
                                Next
                            End If
                        End If
                        addItems = Nothing
                    End If
                End If

                'See if there is anything in the list to select...
                If .Items.Count > 0 Then
                    'First, does the current stored text value exist in the updated list?
                    If selectedText.Length > 0 Then
                        ' A stored text missing from the new list is dropped so that the first
                        ' entry is used instead.
                        If Not .Items.Contains(selectedText) Then
                            selectedText = ""
                            targetKey = ""
                        End If
                    End If

                    If selectedText.Length = 0 Then     'Selected text value could not be set by any other method
                        selectedText = .Items(0).ToString
                        ' Items(0) is the first entry after sorting, not necessarily the first
                        ' row.
                        targetKey = KeyValueBySelection(.Items(0).ToString)
                    End If

                    'Select the correct item in the list.
                    If targetKey.Length > 0 Then SelectNavigatorItem(targetKey, False)

                    'Store current filter
                    _lastFilterText = filterText
                    ' The user filter is only recorded here, not applied to the Select above. The
                    ' combined text is what CurrentFilterText returns and what field filters build
                    ' on. Example: "IsDeleted = 'No'" and "Region = 'East'" give "IsDeleted = 'No'
                    ' AND Region = 'East'".
                    If _userFilter.Length > 0 Then
                        If _lastFilterText.Length > 0 Then
                            _lastFilterText = _lastFilterText & " AND " & _userFilter
                        Else
                            _lastFilterText = _userFilter
                        End If
                    End If
                Else
                    ' An empty list clears _lastKey but keeps the previous _lastFilterText.
                    _lastKey = ""
                    selectedText = ""
                End If

                .ResumeLayout()
                .Visible = True
                .BringToFront()
                .Refresh()
            End With

            'Display the record count...
            ShowRecordCount()
            ' Raised with an empty key, so hosts get only the text here.
            RaiseEvent _ItemSelected("", selectedText)

            ' Show All also clears the search box and raises _TextSearchCleared.
            If cboNav.Text = SHOW_ALL Then
                ClearSearchCriteria(False)
            End If

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "Unable to display the requested filter: (" & filterText & ").")
            lstNav.ResumeLayout()
            lstNav.Visible = True
            ' Resets the combo to Show All and reloads the list under that view.
            cboNav.Text = SHOW_ALL
            ClearSearchCriteria()
            If filterText <> "IsDeleted = 'No'" Then LoadNavigatorList("IsDeleted = 'No'", "", "", _userFilter)
        End Try
    End Sub

    '+
    '|   Returns the last filter used by the navigator when a list was loaded.
    '+
    Friend Function CurrentFilterText() As String
        Return _lastFilterText
    End Function

    '+
    '|   ShowRecordCount
    '+
    Private Sub ShowRecordCount()
        On Error Resume Next
        ' FormatNumber with no decimals adds group separators; for example, 1234 items show "Count
        ' = 1,234" in a culture using commas.
        lblCount.Text = "Count = " & FormatNumber(lstNav.Items.Count, 0)
        Dim clr As Color = Color.White
        ' lstNav_DrawItem fills unselected rows with lstNav.BackColor, so the pink marks every row
        ' of the deleted view.
        If cboNav.Text = SHOW_DELETED Then clr = Color.LightPink
        lstNav.BackColor = clr
    End Sub

    '+
    '|   CurrentRecordKey
    '|   Returns the key value for the item selected in the list.
    '+
    Friend Function CurrentRecordKey() As String
        Dim retKey As String = ""

        Try
            With lstNav
                If .SelectedIndex > -1 Then
                    Dim selectedText As String = .Items(.SelectedIndex).ToString
                    retKey = KeyValueBySelection(selectedText)
                End If
            End With

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retKey
    End Function

    '+
    '|   KeyValueBySelection
    '+
    Private Function KeyValueBySelection(ByVal selectedValue As String) As String
        Dim retKey As String = ""
        Dim i As Integer = 0
        Try
            If selectedValue.Length > 0 Then        'If something was selected
                If _navTbl IsNot Nothing Then       'If we have a nav table to search...
                    Dim matches() As DataRow = _navTbl.Select(_displayFld & " = '" & selectedValue.Replace("'", "''") & "'", "")
                    If matches IsNot Nothing Then
                        retKey = matches(0)(FLD_KEY).ToString       'Return the first matching key value.
                        ' Duplicate display names are told apart by position. The number of
                        ' identical entries directly above the selected one is used as an index
                        ' into matches. Example: "Smith" at list indexes 4, 5 and 6 with index 6
                        ' selected gives indx 4 and i = 2, so matches(2) supplies the key. This
                        ' relies on the list and Select returning duplicates in the same relative
                        ' order.
                        If matches.Length > 1 Then                  'Duplicate names, which one is selected???
                            With lstNav
                                Dim oindx As Integer = .SelectedIndex   'Get the original index of item
                                Dim indx As Integer = oindx
                                ' Only the selected entry's position is consulted. When nothing is
                                ' selected, or the selected entry holds different text, the loop
                                ' stops at once and the first matching row's key stays in retKey.
                                For i = oindx To 0 Step -1
                                    If .Items(i).ToString <> selectedValue Then Exit For
                                    indx = i
                                Next
                                If indx < oindx Then
                                    i = oindx - indx    'Position of the item in the matches array
                                    If i <= matches.GetUpperBound(0) Then retKey = matches(i).Item(FLD_KEY).ToString
                                End If
                            End With
                        End If
                        matches = Nothing
                    End If
                End If
            End If

        Catch ex As System.Exception
            retKey = ""
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retKey
    End Function

    '+
    '|   HasItem
    '+
    Friend Function HasItem(ByVal itemValue As String) As Boolean
        Dim retValue As Boolean = False
        Try
            If _isLoaded Then retValue = lstNav.Items.Contains(itemValue)
        Catch ex As System.Exception
            retValue = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retValue
    End Function

    '+
    '|   SelectNavigatorItem
    '|   Recieves a KeyID value and ensures that the correct item is selected in the list (if it exists).
    '|   (Raises the _ItemSelected event if user calls from outside object.)
    '+
    Friend Function SelectNavigatorItem(ByVal keyToSelect As String, Optional ByVal raiseSelectEvent As Boolean = False) As Boolean
        Dim retValue As Boolean = False
        Try
            'If closing, do NOT try to select item.
            If _isClosing Then Exit Function

            If _navTbl IsNot Nothing Then
                Dim rows() As DataRow = _navTbl.Select(FLD_KEY & " = '" & keyToSelect.Replace("'", "''") & "'", "")
                If rows IsNot Nothing Then
                    If rows.Length > 0 Then
                        Dim txtValue As String = rows(0)(_displayFld).ToString
                        ' A row with empty display text cannot be selected.
                        If txtValue.Length > 0 Then
                            With lstNav
                                If .Items.Contains(txtValue) Then
                                    ' Selects the first list entry with this text, which for
                                    ' duplicate names may belong to another row.
                                    .SelectedItem = txtValue
                                    retValue = True
                                    ' Setting SelectedItem raises no Click, so this is the only
                                    ' _ItemSelected raised here.
                                    If raiseSelectEvent Then RaiseEvent _ItemSelected(keyToSelect, txtValue)
                                End If
                            End With
                        End If
                    End If
                    rows = Nothing
                End If
            End If
            ' Recorded even when the key was not found or not listed.
            _lastKey = keyToSelect

        Catch ex As System.Exception
            retValue = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retValue
    End Function

    ' ************************************************************************************
    ' * Set of functions to handle object-specific interaction.
    ' ************************************************************************************

    '+
    '|   SINGLE CLICK EVENT
    '|   If user has selected a navigator item (row), you must inform the form that
    '|   the selected item changed.  Once you have done this, you then need to
    '|   load the selected record.
    '+
    Private Sub lstNav_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstNav.Click
        ' The key comes from the display text, so duplicate names resolve by position in
        ' KeyValueBySelection.
        Dim selectedKey As String = CurrentRecordKey()
        If selectedKey.Length > 0 Then
            _lastKey = selectedKey      'Helps to avoid reselecting event in _ItemSelected method.
            RaiseEvent _ItemSelected(selectedKey, lstNav.SelectedItem.ToString)
        End If
    End Sub

    '+
    '|   DOUBLE CLICK EVENT
    '+
    Private Sub lstNav_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstNav.DoubleClick
        ' Non-editors get no response to a double click; the view menu items have no such check.
        If _isEditor Then
            Dim selectedKey As String = CurrentRecordKey()
            If selectedKey.Length > 0 Then
                _lastKey = selectedKey      'Helps to avoid reselecting event in _ItemSelected method.
                RaiseEvent _ItemEdit(selectedKey)
            End If
        End If
    End Sub

    '+
    '|   VIEW RECORD EVENT
    '+
    Private Sub miViewRecord_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miViewRecord.Click
        Dim selectedKey As String = CurrentRecordKey()
        If selectedKey.Length > 0 Then
            _lastKey = selectedKey      'Helps to avoid reselecting event in _ItemSelected method.
            RaiseEvent _ViewItem(selectedKey, False)
        End If
    End Sub

    Private Sub miViewRecordGrid_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miViewRecordGrid.Click
        Dim selectedKey As String = CurrentRecordKey()
        If selectedKey.Length > 0 Then
            _lastKey = selectedKey      'Helps to avoid reselecting event in _ItemSelected method.
            RaiseEvent _ViewItem(selectedKey, True)
        End If
    End Sub

    '+
    '|   ClearSelection
    '+
    Friend Sub ClearSelection()
        Try
            lstNav.SelectedIndex = -1
        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '+
    '|   SelectItem
    '+
    Friend Sub SelectItem(ByVal selectedItem As String, ByVal raiseItemSelectedEvent As Boolean)
        Try
            With lstNav
                If .Items.Contains(selectedItem) Then
                    .SelectedItem = selectedItem
                    If raiseItemSelectedEvent Then RaiseEvent _ItemSelected("", selectedItem)
                End If
            End With
        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '+
    '|   ClearList
    '+
    Friend Sub ClearList()
        Try
            lstNav.Items.Clear()
            ShowRecordCount()
        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '+
    '|   ShowDefaultView
    '|   Show ALL records option in the control.
    '+
    Friend Sub ShowDefaultView()
        Try
            cboNav.Text = SHOW_ALL
            ShowSelectedView()
        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '+
    '|   ShowUserFilter
    '+
    Friend Sub ShowUserFilter(filterText As String)
        On Error Resume Next
        ' Empty text shows the placeholder.
        If filterText.Length = 0 Then
            filterText = "No User Filter"
        End If
        lblFilter.Text = filterText
    End Sub

    Private Sub btnFilter_Click(sender As Object, e As EventArgs) Handles btnFilter.Click
        ' Opens the menu at the button's right edge.
        mnuUserFilter.Show(btnFilter, btnFilter.Width, 0)
    End Sub

    Private Sub miUserFilterUpdate_Click(sender As Object, e As EventArgs) Handles miUserFilterUpdate.Click
        RaiseEvent _RequestUserFilterUpdate()
    End Sub

    Private Sub miUserFilterClear_Click(sender As Object, e As EventArgs) Handles miUserFilterClear.Click
        ' The host does the clearing; this control only shows the filter text it is given.
        RaiseEvent _RequestUserFilterClearTemp()
    End Sub

    '+
    '|   MOUSEUP
    '|   Test for right mouse button clicked on the navigator box.
    '+
    Private Sub lstNav_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lstNav.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                mnuNav.Show(lstNav, e.X, e.Y)
            End If
        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '+
    '|   DRAWITEM
    '|   This allows for custom control of the drawing of each item in the list.
    '+
    Private Sub lstNav_DrawItem(ByVal sender As Object, ByVal e As System.Windows.Forms.DrawItemEventArgs) Handles lstNav.DrawItem
        ' Painting errors are skipped rather than logged.
        On Error Resume Next

        Dim backBrush As Brush = New SolidBrush(lstNav.BackColor)
        Dim selectBrush As Brush = New SolidBrush(_selColor)
        Dim drawColor As Brush = Brushes.Black

        ' The default background is drawn first and then covered by the fill below.
        e.DrawBackground()

        With e.Graphics
            If (e.State And DrawItemState.Selected) = DrawItemState.Selected Then
                .FillRectangle(selectBrush, e.Bounds)       'Use SelectBrush (set at top of procedure)
            Else
                .FillRectangle(backBrush, e.Bounds)         'Use BackBrush (set at top of procedure)
            End If
        End With

        With lstNav
            If .Items(e.Index) IsNot Nothing Then
                Dim txt As String = .Items(e.Index).ToString

                ' ColorByText runs a table lookup for every item each time it is painted.
                drawColor = ColorByText(txt)
                e.Graphics.DrawString(txt, e.Font, drawColor, New PointF(e.Bounds.X, e.Bounds.Y))
                e.DrawFocusRectangle()
            End If
        End With

        backBrush.Dispose()
        selectBrush.Dispose()
        If drawColor IsNot Brushes.Black Then drawColor.Dispose()
    End Sub

    '+
    '|   ColorByText
    '|   This method received an item display text value, looks up the value
    '|   for the text value, then compares its result against the (pre-stored)
    '|   values and sets values, assigned in the named field to the corresponding
    '|   item with that same name (in the same record).
    '|   All values are stored in the nav tables, so just look up each name.
    '+
    Private Function ColorByText(ByVal txtValue As String) As Brush
        Dim retColor As Brush = Brushes.Black

        Dim clrMatch As Boolean = False
        Dim txtIndex As Integer = 0
        Dim clrIndex As Integer = 0

        Try
            If _hasColors And txtValue.Length > 0 Then
                ' Duplicate names all take the colour of the first matching row.
                Dim rows() As DataRow = _navTbl.Select(_displayFld & " = '" & txtValue.Replace("'", "''") & "'", "")
                If rows IsNot Nothing Then
                    If rows.Length > 0 Then
                        Dim clrValue As String = rows(0).Item(_clrField).ToString()
                        If clrValue.Length > 0 Then
                            'Check to see if there are multiple values in the _clrField
                            Dim txtValues() As String = Nothing
                            ' For a multi-value cell, values are tried in cell order and the first
                            ' with a numeric colour wins.
                            If clrValue.Contains(";") Then  'Named Values must be delimited with a ; within the single _clrField cell
                                txtValues = clrValue.Split(";")
                            Else
                                ReDim txtValues(0)
                                txtValues(0) = clrValue
                            End If

                            'See if _clrValues matches the appropriate txtValue...
                            clrMatch = False
                            For txtIndex = 0 To txtValues.GetUpperBound(0)
                                clrValue = txtValues(txtIndex).Trim()

                                If _clrValues.Contains(clrValue) Then
                                    For clrIndex = 0 To _clrValues.GetUpperBound(0)
                                        If _clrValues(clrIndex) = clrValue Then
                                            ' A non-numeric colour is skipped, and later equal
                                            ' entries in _clrValues are still tried.
                                            If IsNumeric(_clrColors(clrIndex)) Then
                                                ' The colour text is a signed ARGB integer; "-65536"
                                                ' is 0xFFFF0000, opaque red.
                                                retColor = New SolidBrush(Color.FromArgb(CInt(_clrColors(clrIndex))))
                                                clrMatch = True
                                                Exit For
                                            End If
                                        End If
                                    Next
                                End If

                                'If the code set the clrMatch = True, then we are done.
                                If clrMatch Then Exit For
                            Next
                        End If
                    End If
                    rows = Nothing
                End If
            End If

        Catch ex As Exception
            ' Any failure, including a missing _navTbl, draws black.
            retColor = Brushes.Black
        End Try
        Return retColor
    End Function

    '+
    '|   DROPDOWN EVENT (remove the custom search entry)
    '+
    Private Sub cboNav_DropDown(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNav.DropDown
        Try
            With cboNav
                'Remove the custom filter text, if present...
                If .Items.Contains(SHOW_CUSTOM) Then
                    ' SHOW_CUSTOM exists only for display by ShowCustomFilter; dropping it before
                    ' the list opens keeps the user from picking it.
                    .Items.Remove(SHOW_CUSTOM)
                End If
            End With

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '+
    '|   MOUSEWHEEL
    '|   Turns off MouseWheel change if dropdown is closed.
    '+
    Private Sub cboNav_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles cboNav.MouseWheel
        Try
            ' Otherwise the wheel would change the view of a closed combo without passing through
            ' DropDownClosed, leaving the list unreloaded. The cast relies on Windows Forms
            ' supplying HandledMouseEventArgs for wheel events.
            If cboNav.DroppedDown = False Then
                Dim handled As Windows.Forms.HandledMouseEventArgs = e
                handled.Handled = True
            End If

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '+
    '|   DROPDOWNCLOSED EVENT
    '+
    Private Sub cboNav_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNav.DropDownClosed
        ' Fires however the drop-down closes, so reopening and closing on the same view reloads
        ' it.
        ShowSelectedView()
    End Sub

    '+
    '|   ShowSelectedView
    '+
    Private Sub ShowSelectedView()
        Dim lastView As Boolean = False
        Try
            ' Before the first LoadDataIntoList, view changes do nothing.
            If _isLoaded Then       '(support for reload data needed for deleted view...)
                Dim sFilter As String = cboNav.Text
                Select Case sFilter
                    Case SHOW_CUSTOM
                        'Do nothing - just shows a text based search

                    Case SHOW_ALL
                        sFilter = "IsDeleted = 'No'"
                        ' Raised before LoadNavigatorList so that a handler which reloads data
                        ' synchronously replaces _navTbl before it is filtered.
                        RaiseEvent _RequestReloadData(True, True, 0, "", True)
                        LoadNavigatorList(sFilter, "", "", _userFilter)
                    Case SHOW_DELETED
                        lastView = True
                        sFilter = "IsDeleted = 'Yes'"
                        ' The deleted view filters the local copy only; no reload is requested.
                        ' The count sent afterwards is the number of deleted rows now listed.
                        LoadNavigatorList(sFilter, "", "", _userFilter)
                        RaiseEvent _DeletedViewVisible(lstNav.Items.Count)    'Send command to form to load any permanent buttons, controls...

                    Case Else
                        'Code filter criteria (some search term plus hide deleted)
                        sFilter = CreateFieldFilter(sFilter)
                        If sFilter.Length > 0 Then
                            If _lastFilterText.Length > 0 And Not _lastFilterText.Contains("IsDeleted = 'Yes'") Then
                                ' Field filters stack: each one is ANDed onto the filter of the
                                ' last load (unless that was the deleted view), so successive
                                ' picks narrow the list. The Contains
                                ' test skips a clause already present. Example: "IsDeleted = 'No'"
                                ' plus Region East gives "IsDeleted = 'No' AND ( Region = 'East'
                                ' )".
                                If Not _lastFilterText.Contains(sFilter) Then
                                    sFilter = _lastFilterText & " AND ( " & sFilter & " )"
                                End If
                            End If
                            ' The not-deleted condition is added only when absent, so it is never
                            ' repeated.
                            If Not sFilter.Contains("IsDeleted = 'No'") Then
                                sFilter = sFilter & " AND IsDeleted = 'No'"
                            End If
                            LoadNavigatorList(sFilter, "", "", _userFilter)
                            txtSearch.Text = sFilter
                        Else
                            Exit Sub
                        End If
                End Select
                ' In the custom view sFilter is still the combo text, so the event carries
                ' "<Search Results>".
                RaiseEvent _NavFilterUpdated(sFilter)   'All OTHER views cleared the text box.
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    '+
    '|   CreateFieldFilter
    '+
    Private Function CreateFieldFilter(ByVal fieldName As String) As String
        Dim retText As String = ""
        ' Display names carry spaces in place of underscores; this converts them back to the
        ' column name.
        Dim searchField As String = fieldName.Replace(" ", "_")
        Dim fieldType As String = ""
        Dim maxText As String = ""
        Dim minText As String = ""

        Try
            If searchField.Length > 0 Then
                If _navTbl IsNot Nothing Then
                    If _navTbl.Columns.Contains(searchField) Then
                        fieldType = _navTbl.Columns(searchField).DataType.ToString
                        fieldType = mData.TranslateSystemTypeToCustom(fieldType, False)

                        'First, restrict the table view based on the current filter...
                        Dim dv As DataView = _navTbl.DefaultView
                        ' Setting RowFilter on DefaultView changes the shared default view of
                        ' _navTbl, and the filter stays set after this call. A field filter lists
                        ' rows that are not deleted, so after the deleted view its values come from
                        ' those rows.
                        dv.RowFilter = _lastFilterText.Replace("IsDeleted = 'Yes'", "IsDeleted = 'No'")

                        Dim filteredTable As DataTable = dv.ToTable
                        If filteredTable IsNot Nothing Then
                            If filteredTable.Rows.Count > 0 Then
                                Select Case fieldType
                                    Case mData.FLDTYPE_BIGINT, mData.FLDTYPE_INT, mData.FLDTYPE_NUMERIC
                                        ' The prompt is passed the min and max of the rows visible
                                        ' under the current filter.
                                        minText = filteredTable.Compute("MIN(" & searchField & ")", "")
                                        maxText = filteredTable.Compute("MAX(" & searchField & ")", "")
                                        'If you get a SPECIFIC case of text conversion error, consider checking for that here.
                                        If gDialogs.PromptForValueRange(minText, maxText, True) Then
                                            ' Example: Amount with a chosen range of 10 to 250
                                            ' gives "Amount >= 10 AND Amount <= 250".
                                            retText = searchField & " >= " & minText & " AND " & searchField & " <= " & maxText
                                        Else
                                            Exit Function
                                        End If

                                    Case mData.FLDTYPE_DATE
                                        minText = filteredTable.Compute("MIN(" & searchField & ")", "")
                                        maxText = filteredTable.Compute("MAX(" & searchField & ")", "")
                                        If gDialogs.PromptForValueRange(minText, maxText, False) Then
                                            ' Date values are wrapped in # as the DataColumn
                                            ' expression syntax requires for date literals.
                                            retText = searchField & " >= #" & CDate(minText).ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "# AND " & searchField & " <= #" & CDate(maxText).ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#"
                                        Else
                                            Exit Function
                                        End If

                                    Case Else
                                        'Catches text based fields & memos (???)
                                        'Memo fields store multiple valued text (String;String;String;String)
                                        'Treat any text field the same (should Memos be treated as just text???)
                                        If filteredTable.Columns(searchField).DefaultValue IsNot Nothing Then
                                            If filteredTable.Columns(searchField).DefaultValue IsNot DBNull.Value Then
                                                If filteredTable.Columns(searchField).DefaultValue.ToString = mData.FLDTYPE_MEMO Then
                                                    fieldType = mData.FLDTYPE_MEMO
                                                End If
                                            End If
                                        End If

                                        ' ToTable(True, ...) keeps one row per distinct value
                                        ' among the rows visible under the current filter.
                                        Dim distinctValues As DataTable = filteredTable.DefaultView.ToTable(True, searchField)
                                        If distinctValues IsNot Nothing Then
                                            If distinctValues.Rows.Count > 0 Then

                                                If fieldType = mData.FLDTYPE_MEMO Then
                                                    'Split ; delimited values so we can see list of DISTINCT values.
                                                    Dim colValues As New ArrayList
                                                    With distinctValues
                                                        For Each row As DataRow In .Rows
                                                            Dim txtValue As String = row(searchField).ToString
                                                            If txtValue.Length > 0 Then
                                                                If txtValue.Contains(";") Then
                                                                    Dim vals() As String = txtValue.Split(";")
                                                                    For Each val As String In vals
                                                                        val = val.Trim
                                                                        If val.Length > 0 Then
                                                                            If Not colValues.Contains(val) Then
                                                                                colValues.Add(val)
                                                                            End If
                                                                        End If
                                                                    Next
                                                                    vals = Nothing
                                                                Else
                                                                    If Not colValues.Contains(txtValue) Then
                                                                        colValues.Add(txtValue)
                                                                    End If
                                                                End If
                                                            End If
                                                        Next
                                                    End With
                                                    Dim txtFilter As String = gDialogs.ShowListBox(colValues, "", "Filter Navigator By...", False, False, False, False)
                                                    If txtFilter.Length > 0 Then
                                                        ' Doubling single quotes keeps a value such as
                                                        ' O'Brien a valid string literal in the filter
                                                        ' expression.
                                                        txtFilter = txtFilter.Replace("'", "''")
                                                        ' LIKE with % on both sides matches the value
                                                        ' anywhere in the cell, so picking "Art" also
                                                        ' matches a cell holding "Artist".
                                                        retText = searchField & " LIKE '%" & txtFilter & "%'"
                                                    Else
                                                        Exit Function
                                                    End If

                                                Else
                                                    Dim txtFilter As String = gDialogs.ShowListBox(distinctValues,
                                                                                          "", "Filter Navigator By...", 0, True, -1, False, False, False)
                                                    If txtFilter.Length > 0 Then
                                                        txtFilter = txtFilter.Replace("'", "''")
                                                        ' Non-memo text fields match the whole cell exactly.
                                                        retText = searchField & " = '" & txtFilter & "'"
                                                    Else
                                                        Exit Function
                                                    End If
                                                End If
                                            End If
                                        End If
                                        distinctValues = Nothing
                                End Select
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        ' Empty when cancelled, when the column is missing, when no rows are visible, or on error.
        Return retText
    End Function

    '+
    '|   UpdateNavigatorWithChange
    '|   Updates the navigator table and list after a record was added, edited or deleted.
    '+
    Friend Function UpdateNavigatorWithChange(ByRef dRow As DataRow, ByVal isNewRecord As Boolean, ByVal isDeleted As Boolean) As Boolean
        Dim retValue As Boolean = False

        ' These run before the Try, so a dRow lacking the display or key column throws to the
        ' caller instead of being logged.
        Dim txtValue As String = dRow(_displayFld).ToString()
        Dim clrValue As String = ""
        Dim oName As String = ""
        Dim oKey As String = dRow(_keyFld).ToString      'Use KeyID for selection, not display name (may change)

        Dim colIndex As Integer = 0
        Try
            'Pull the color value from the updated row before we update item.
            If _hasColors Then
                ' The colour column is optional in dRow; without it clrValue stays empty and is
                ' written as empty below.
                If dRow.Table.Columns.Contains(_clrField) Then
                    clrValue = dRow(_clrField).ToString     '_clrField is passed string value as additional call parameter (one time).
                End If
            End If

            If isNewRecord Then
                ' Only columns present in both tables are copied; the rest keep their defaults.
                Dim r As DataRow = _navTbl.NewRow()
                For colIndex = 0 To (_navTbl.Columns.Count - 1)
                    Dim colName As String = _navTbl.Columns(colIndex).ColumnName
                    If dRow.Table.Columns.Contains(colName) Then
                        r(colName) = dRow(colName)
                    End If
                Next
                _navTbl.Rows.Add(r)

                'If a new record was created, you MUST also add the new record to the current list.
                txtValue = dRow(_displayFld).ToString
                _lastKey = oKey
                ' The new entry is added whatever view or filter is showing; while Sorted is on,
                ' it takes its alphabetical place. SelectedItem then picks the first entry with
                ' that text.
                lstNav.Items.Add(txtValue)
                lstNav.SelectedItem = txtValue
                retValue = True
            Else
                'Update data in the _navTbl table (internal)...
                For Each r As DataRow In _navTbl.Rows
                    If r.RowState <> DataRowState.Deleted Then
                        If r(_keyFld).ToString = oKey Then
                            oName = r(_displayFld).ToString
                            Dim foundFound As Boolean = True
                            Dim deleteValue As String = "No"

                            'Set the delete value..
                            'Navigator deletes records unless you are viewing the deleted records list (isDeleteView = True).
                            If isDeleted Then
                                If r(mData.FLD_DELETE).ToString = "Yes" Then                'Marked deleted
                                    If dRow(mData.FLD_DELETE).ToString() = "No" Then        'Changed (reinstated)
                                        deleteValue = "No"
                                    Else
                                        'Still deleted, remove the record...
                                        r.Delete()
                                        ' The row removed above stays in Deleted state until
                                        ' AcceptChanges. The RowState test above and
                                        ' DataTable.Select both skip such rows.
                                        deleteValue = ""
                                    End If
                                Else
                                    deleteValue = "Yes"     'If record is NOT deleted, but the updated data WAS deleted, delete the record
                                End If
                            End If

                            If deleteValue.Length > 0 Then
                                'Once the record is found, update the delete flag.
                                '    (In case the record was DELETED in the editor...)
                                With r
                                    .BeginEdit()
                                    .Item(mData.FLD_DELETE) = deleteValue
                                    .Item(_displayFld) = txtValue  'Update display value in case text was edited
                                    If _hasColors Then              'Update clrValue if this record is colored.
                                        .Item(_clrField) = clrValue
                                    End If
                                    .EndEdit()
                                    ' AcceptChanges commits every pending change in _navTbl,
                                    ' including rows added by the isNewRecord branch and earlier
                                    ' deletions.
                                    _navTbl.AcceptChanges()
                                End With
                            End If
                            Exit For
                        End If
                    End If
                Next

                'Make sure the item to update is IN the list now...
                '(If user sets item to be deleted, or unsets item to be deleted, the name and value need to be added or removed from the NAV list)
                With lstNav
                    ' oName is the display text before the edit; it stays empty when no live row
                    ' in _navTbl has oKey.
                    If .Items.Contains(oName) Then      'This is a valid item, so save current index
                        For colIndex = 0 To (.Items.Count - 1)
                            If .Items(colIndex).ToString = oName Then
                                Dim currIndex As Integer = colIndex
                                'Remove the old (or deleted item) from the nav
                                If isDeleted Then
                                    .Items.RemoveAt(colIndex)
                                    ' Selection moves to the previous entry. Example: removing
                                    ' index 3 of 5 selects index 2. Removing index 0 while two or
                                    ' more remain gives -1, so nothing is selected. When exactly
                                    ' one entry remains, it is selected.
                                    If .Items.Count > 0 Then
                                        If .Items.Count = 1 Then
                                            currIndex = 0
                                        Else
                                            currIndex -= 1
                                        End If
                                    Else
                                        currIndex = -1
                                    End If
                                    While currIndex > (.Items.Count - 1)
                                        currIndex -= 1
                                        If currIndex < 0 Then Exit While
                                    End While
                                    If currIndex > -1 Then
                                        .SelectedIndex = currIndex
                                        .Text = .Items(currIndex).ToString
                                    Else
                                        .Text = ""
                                    End If
                                Else
                                    .Items(colIndex) = txtValue
                                End If
                                retValue = True
                                Exit For
                            End If
                        Next
                    End If
                    ' An emptied list returns False even when the table was updated.
                    If .Items.Count = 0 Then retValue = False
                End With
            End If

            'Show record count
            ShowRecordCount()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            retValue = False
        End Try

        Return retValue
    End Function

    '+
    '|   miCopyList
    '+
    Private Sub miCopyList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCopyList.Click
        Dim i As Integer = 0
        Dim clpstring As String = ""

        Try
            mnuNav.Close()      'user-requested close.
            With lstNav
                For i = 0 To .Items.Count - 1
                    ' Each entry ends with a newline, including the last.
                    clpstring = clpstring & .Items(i).ToString & vbNewLine
                Next
            End With

            'Write collection to clipboard
            Clipboard.SetText(clpstring)
            ' Clipboard.SetText throws on an empty string, so an empty list ends in the Catch
            ' without the beep.
            Beep()

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns display texts in list order, without keys.
    ''' </summary>
    Friend Function NavigatorList() As ArrayList
        Dim retList As New ArrayList
        Dim i As Integer = 0

        Try
            With lstNav
                For i = 0 To .Items.Count - 1
                    retList.Add(.Items(i).ToString)
                Next
            End With

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retList
    End Function

    '+
    '|   miCopyName
    '+
    Private Sub miCopyName_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCopyName.Click
        Try
            mnuNav.Close()      'user-requested close.
            With lstNav
                If .SelectedIndex > -1 Then
                    Dim txtValue As String = .Items(.SelectedIndex).ToString

                    Clipboard.SetText(txtValue)
                    Beep()
                End If
            End With

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '+
    '|   miCopyKey
    '+
    Private Sub miCopyKey_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miCopyKey.Click
        Try
            mnuNav.Close()      'user-requested close.

            Dim keyID As String = CurrentRecordKey()
            ' With nothing selected the key is empty, and SetText throws into the Catch.
            Clipboard.SetText(keyID)
            Beep()

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '+
    '|   KEYDOWN events catch non-character values and used the enter key
    '+
    Private Sub lstNav_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles lstNav.KeyDown
        Try
            If (e.KeyCode = Keys.Enter) Or (e.KeyCode = Keys.Enter) Then
                ' Keeps Enter from also reaching the list as a keystroke.
                e.SuppressKeyPress = True
                If txtSearch.Text.Length > 0 Then SearchNavigator(txtSearch.Text)
            Else
                Select Case e.KeyCode
                    Case Keys.Back
                        ' Backspace drops the last character; at one character or none the box is
                        ' emptied.
                        If txtSearch.Text.Length > 1 Then
                            txtSearch.Text = txtSearch.Text.Substring(0, txtSearch.Text.Length - 1)
                        Else
                            txtSearch.Text = ""
                        End If
                    Case Keys.ControlKey, Keys.Control,
                     Keys.Shift, Keys.ShiftKey, Keys.LShiftKey, Keys.RShiftKey,
                     Keys.Left, Keys.Right, Keys.Up, Keys.Down, Keys.Home,
                     Keys.Tab, Keys.Alt, Keys.Menu, Keys.Delete
                        'Do nothing with these keys
                    Case Else
                        ' Keys values for letters equal the uppercase character codes (Keys.A is
                        ' 65, giving "A"), and SearchNavigator lowercases both sides, so case does
                        ' not matter. Typing only builds the text; Enter runs the search.
                        If (e.KeyCode >= Keys.A And e.KeyCode <= Keys.Z) Or (e.KeyCode >= Keys.D0 And e.KeyCode <= Keys.D9) Or e.KeyCode = Keys.Space Then
                            txtSearch.Text = txtSearch.Text & ChrW(e.KeyCode)
                        ElseIf e.KeyCode >= Keys.NumPad0 And e.KeyCode <= Keys.NumPad9 Then
                            txtSearch.Text = txtSearch.Text & ChrW(CInt(e.KeyCode) - CInt(Keys.NumPad0) + AscW("0"c))
                        End If
                End Select
            End If

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '+
    '|   btnClear
    '+
    Private Sub btnClear_Click_1(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
        ' _TextSearchCleared goes out before the Show All reload starts.
        ClearSearchCriteria(True)
        cboNav.Text = SHOW_ALL
        ShowSelectedView()
    End Sub

    '+
    '|   ClearSearchCriteria
    '+
    Friend Sub ClearSearchCriteria(Optional ByVal showAll As Boolean = False)
        On Error Resume Next
        txtSearch.Text = ""
        RaiseEvent _TextSearchCleared()
    End Sub

    '+
    '|   txtSearch_KeyDown
    '+
    Private Sub txtSearch_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtSearch.KeyDown
        If (e.KeyCode = Keys.Enter) Or (e.KeyCode = Keys.Enter) Then
            e.SuppressKeyPress = True
            If txtSearch.Text.Length > 0 Then SearchNavigator(txtSearch.Text)
        End If
    End Sub

    '+
    '|   SearchNavigator
    '|   Within lstNav, incrementally searches the list for a matching
    '|   value in the navigator.  Starts at the current selected index
    '|   position, then loops back to the start of the list.
    '+
    Private Sub SearchNavigator(ByVal searchText As String)
        Dim sIndex As Integer = -1
        Dim x As Integer = 0
        Try
            With lstNav
                'Find the index of the currently selected item.
                searchText = searchText.ToLower
                If .SelectedIndex > -1 Then sIndex = .SelectedIndex

                'First, search downward from current, then loop
                'back to the beginning and search down again.
                'Store the FIRST found index in SIndex.
                Dim selIndex As Integer = -1
                ' Entries after the selection are tested first, then those before it. The selected
                ' entry itself is never tested, so pressing Enter again moves to the next match.
                ' With nothing selected, the search starts at index 0.
                For x = (sIndex + 1) To (.Items.Count - 1)
                    If .Items(x).ToString.ToLower.Contains(searchText) Then
                        selIndex = x
                        Exit For
                    End If
                Next

                If (selIndex = -1) And (sIndex < .Items.Count) Then
                    For x = 0 To (sIndex - 1)
                        If .Items(x).ToString().ToLower.Contains(searchText) Then
                            selIndex = x
                            Exit For
                        End If
                    Next
                End If

                'Now, select the item indexd...
                If selIndex > -1 Then
                    .SelectedIndex = selIndex
                    'Using the current selected index value, get the _navTbl KEY that should be displayed.
                    Dim foundKey As String = KeyValueBySelection(.Items(selIndex).ToString)
                    ' The found text is turned back into a key and selected by that key; the found
                    ' index is then restored, since selecting by text picks the first duplicate.
                    SelectNavigatorItem(foundKey, False)
                    .SelectedIndex = selIndex
                    RaiseEvent _ItemSelected(foundKey, "")
                    'Note: selecting by index raises no Click, so the event must be raised here
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
