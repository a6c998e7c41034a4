''' <summary>
''' A modal pick-list dialog. Each ShowListBox overload loads distinct, non-empty strings into
''' ListBox1 from an array, table, row set, combo box or pipe-delimited text, then preselects an
''' entry, runs ShowDialog and returns the chosen text. It returns "" when the dialog is not
''' confirmed or loading fails. ShowListBoxAll instead returns every remaining item as an ArrayList
''' after the user adds, deletes or reorders entries. Closing flows through btnOK_Click,
''' ValidateInput and ValidateListSelection, which write _selectedItem before DialogResult is set,
''' so the Show methods read it only after ShowDialog returns. Keys typed in the list build
''' _keySearchText, and RunTextSearchByKey jumps to the next match by prefix or substring, chosen by
''' chkSearch, whose state is kept as a user preference.
''' </summary>
Friend Class dlgListbox
    Inherits baseDlg

#Region " Class Level Variables and Constants "

    ''' <summary>
    ''' Separator for the text input of the string overload and for the joined result built in
    ''' reorder mode, so a reordered result can be passed straight back in as listItems.
    ''' </summary>
    Private Const _delimPipe As String = "|"

    ''' <summary>
    ''' Value handed back by the ShowListBox overloads after an OK close. It is seeded with the
    ''' caller's selectedItem, then overwritten by ValidateListSelection with either the selected
    ''' entry or, when the up/down buttons are shown, all entries joined with pipes.
    ''' </summary>
    Private _selectedItem As String = ""
    Private _selectedList As New ArrayList
    ''' <summary>
    ''' Characters typed into the list since the last click or Escape; lblSearch mirrors it and
    ''' RunTextSearchByKey matches against it ignoring case.
    ''' </summary>
    Private _keySearchText As String = ""
    ''' <summary>
    ''' Set to True by ShowListBoxAll; it switches ValidateInput to the whole-list branch and makes
    ''' double-click do nothing.
    ''' </summary>
    Private _returnAllValues As Boolean = False

#End Region

#Region " Dialog Initialization "

    ''' <summary>
    ''' Fills the list from column colIdx of every row of a 2D string array. A Nothing cell throws
    ''' on .Length inside the Try, so the dialog is never shown, the error is logged and "" is
    ''' returned. The returned text is whatever _selectedItem holds when ShowDialog yields OK: the
    ''' picked entry, or with showUpDownButtons the pipe-joined list in its final order.
    ''' </summary>
    Friend Function ShowListBox(ByRef arrData(,) As String,
                                colIdx As Integer, selectedItem As String, prompt As String,
                                Optional sortList As Boolean = False,
                                Optional showUpDownButtons As Boolean = False,
                                Optional useScriptFont As Boolean = False,
                                Optional showAddDeleteButtons As Boolean = False) As String

        Dim result As String = ""
        Dim rowIdx As Integer = 0
        Const myName As String = "dlgListbox.ShowListBox"

        ' Only a result of OK copies this field into the return value, so a cancelled dialog still
        ' returns "" even though a value was seeded here.
        _selectedItem = selectedItem
        _allowEnterToCloseForm = False
        _isClosing = False

        ' Up/down visibility also decides the result format, because ValidateListSelection checks
        ' btnUp.Visible to choose between one entry and the whole ordered list.
        btnUp.Visible = showUpDownButtons
        btnDown.Visible = showUpDownButtons
        btnAdd.Visible = showAddDeleteButtons
        btnDelete.Visible = showAddDeleteButtons

        Try

            _myName = "ListBox."
            ' Sets chkSearch from the stored preference so typed searches use the last chosen
            ' prefix or substring mode.
            ReadSearchSetting()

            With ListBox1
                .Visible = True
                ' Sorted is set before items are added, so Items(0) below is the alphabetically
                ' first entry when sortList is True.
                .Sorted = sortList

                .Items.Clear()

                If useScriptFont Then
                    .Font = New Font("Courier New", 9, FontStyle.Regular)
                    .ForeColor = Color.MediumBlue
                End If

                For rowIdx = 0 To arrData.GetUpperBound(0)
                    ' The row index runs to GetUpperBound(0), so every row is read; a colIdx
                    ' outside the second dimension throws and ends in the Catch.
                    Dim aVal As String = arrData(rowIdx, colIdx)

                    ' Skips empty cells and exact duplicates; Contains compares case-sensitively,
                    ' so "Apple" and "apple" both appear.
                    If aVal.Length > 0 And Not .Items.Contains(aVal) Then
                        .Items.Add(aVal)
                    End If

                Next

                ' Focus goes to the list so typed keys reach Listbox1_KeyDown, and the first entry
                ' is preselected so OK works without a click.
                .Select()
                If .Items.Count > 0 Then
                    .SelectedItem = .Items(0)
                End If

            End With

            ' The caller's value replaces the first-entry default only when it exactly matches a
            ' loaded item; otherwise the first entry stays selected.
            If selectedItem.Length > 0 Then
                If ListBox1.Items.Contains(selectedItem) Then
                    ListBox1.SelectedItem = selectedItem
                End If
            End If

            If prompt.Length > 0 Then
                Me.Text = prompt
            End If

            ' Positioning runs before the modal show, and its save counterpart runs after
            ' ShowDialog returns, whatever the result.
            gForms.LocateMe(Me, False, "", False, False)

            Me.BringToFront()

            ' ShowDialog blocks until a handler sets DialogResult; only OK copies _selectedItem
            ' into the result.
            If Me.ShowDialog() = DialogResult.OK Then
                result = _selectedItem
            End If

            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            ' Any failure while loading or showing logs the message and stack text and yields an
            ' empty string, the same value a cancel gives.
            result = ""
            gLogs.WriteErrorLog(_myName & "ShowListBox:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Like the array version, but reads each row's colIdx field through ToString, so DBNull
    ''' becomes "". When colIdx2 is 0 or more, its value is appended after a space: "Smith" and
    ''' "John" give "Smith John". A row with both fields empty gives " ", which has length 1 and is
    ''' added.
    ''' </summary>
    Friend Function ShowListBox(ByRef dtTbl As DataTable,
                                colIdx As Integer, selectedItem As String, prompt As String,
                                Optional sortList As Boolean = False,
                                Optional colIdx2 As Integer = -1,
                                Optional showUpDownButtons As Boolean = False,
                                Optional useScriptFont As Boolean = False,
                                Optional showAddDeleteButtons As Boolean = False) As String

        Dim result As String = ""
        Dim rowIdx As Integer = 0
        Const myName As String = "dlgListbox.ShowListBox"

        _selectedItem = selectedItem
        _allowEnterToCloseForm = False
        _isClosing = False

        btnUp.Visible = showUpDownButtons
        btnDown.Visible = showUpDownButtons
        btnAdd.Visible = showAddDeleteButtons
        btnDelete.Visible = showAddDeleteButtons

        Try

            _myName = "ListBox."
            ReadSearchSetting()

            With ListBox1
                .Visible = True
                .Sorted = sortList

                .Items.Clear()

                If useScriptFont Then
                    .Font = New Font("Courier New", 9, FontStyle.Regular)
                    .ForeColor = Color.MediumBlue
                End If

                For rowIdx = 0 To dtTbl.Rows.Count - 1
                    Dim aVal As String = dtTbl.Rows(rowIdx).Item(colIdx).ToString

                    If colIdx2 > -1 Then
                        aVal = aVal & " " & dtTbl.Rows(rowIdx).Item(colIdx2).ToString
                    End If

                    If aVal.Length > 0 And Not .Items.Contains(aVal) Then
                        .Items.Add(aVal)
                    End If

                Next

                .Select()
                If .Items.Count > 0 Then
                    .SelectedItem = .Items(0)
                End If

            End With

            ' With colIdx2 in use, selectedItem must match the combined "first second" text to be
            ' preselected.
            If selectedItem.Length > 0 Then
                If ListBox1.Items.Contains(selectedItem) Then
                    ListBox1.SelectedItem = selectedItem
                End If
            End If

            If prompt.Length > 0 Then
                Me.Text = prompt
            End If

            gForms.LocateMe(Me, False, "", False, False)

            Me.BringToFront()

            If Me.ShowDialog() = DialogResult.OK Then
                result = _selectedItem
            End If

            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            result = ""
            gLogs.WriteErrorLog(_myName & "ShowListBox:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Same flow over an array of DataRows. GetUpperBound(0) is -1 for an empty array, so the loop
    ''' is skipped and the dialog opens with an empty list, which in single-value mode cannot be
    ''' confirmed.
    ''' </summary>
    Friend Function ShowListBox(ByRef dRows() As DataRow,
                               colIdx As Integer, selectedItem As String, prompt As String,
                               Optional sortList As Boolean = False,
                               Optional showUpDownButtons As Boolean = False,
                               Optional useScriptFont As Boolean = False,
                               Optional showAddDeleteButtons As Boolean = False) As String

        Dim result As String = ""
        Dim rowIdx As Integer = 0
        Const myName As String = "dlgListbox.ShowListBox"

        _selectedItem = selectedItem
        _allowEnterToCloseForm = False
        _isClosing = False

        btnUp.Visible = showUpDownButtons
        btnDown.Visible = showUpDownButtons
        btnAdd.Visible = showAddDeleteButtons
        btnDelete.Visible = showAddDeleteButtons

        Try

            _myName = "ListBox."
            ReadSearchSetting()

            With ListBox1
                .Visible = True
                .Sorted = sortList

                .Items.Clear()

                If useScriptFont Then
                    .Font = New Font("Courier New", 9, FontStyle.Regular)
                    .ForeColor = Color.MediumBlue
                End If

                For rowIdx = 0 To dRows.GetUpperBound(0)
                    Dim aVal As String = dRows(rowIdx).Item(colIdx).ToString

                    If aVal.Length > 0 And Not .Items.Contains(aVal) Then
                        .Items.Add(aVal)
                    End If

                Next

                .Select()
                If .Items.Count > 0 Then
                    .SelectedItem = .Items(0)
                End If

            End With

            If selectedItem.Length > 0 Then
                If ListBox1.Items.Contains(selectedItem) Then
                    ListBox1.SelectedItem = selectedItem
                End If
            End If

            If prompt.Length > 0 Then
                Me.Text = prompt
            End If

            gForms.LocateMe(Me, False, "", False, False)

            Me.BringToFront()

            If Me.ShowDialog() = DialogResult.OK Then
                result = _selectedItem
            End If

            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            result = ""
            gLogs.WriteErrorLog(_myName & "ShowListBox:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Copies the combo box's items by their ToString text; the combo box is only read.
    ''' </summary>
    Friend Function ShowListBox(ByRef cboList As ComboBox, selectedItem As String, prompt As String,
                                Optional sortList As Boolean = False,
                                Optional showUpDownButtons As Boolean = False,
                                Optional useScriptFont As Boolean = False,
                                Optional showAddDeleteButtons As Boolean = False) As String

        Dim result As String = ""
        Dim rowIdx As Integer = 0
        Const myName As String = "dlgListbox.ShowListBox"

        _selectedItem = selectedItem
        _allowEnterToCloseForm = False
        _isClosing = False

        btnUp.Visible = showUpDownButtons
        btnDown.Visible = showUpDownButtons
        btnAdd.Visible = showAddDeleteButtons
        btnDelete.Visible = showAddDeleteButtons

        Try

            _myName = "ListBox."
            ReadSearchSetting()

            With ListBox1
                .Visible = True
                .Sorted = sortList

                .Items.Clear()

                If useScriptFont Then
                    .Font = New Font("Courier New", 9, FontStyle.Regular)
                    .ForeColor = Color.MediumBlue
                End If

                For rowIdx = 0 To cboList.Items.Count - 1
                    ' Non-string items are listed by their display text, and that text, not the
                    ' object, is what comes back.
                    Dim aVal As String = cboList.Items(rowIdx).ToString

                    If aVal.Length > 0 And Not .Items.Contains(aVal) Then
                        .Items.Add(aVal)
                    End If

                Next

                .Select()
                If .Items.Count > 0 Then
                    .SelectedItem = .Items(0)
                End If

            End With

            If selectedItem.Length > 0 Then
                If ListBox1.Items.Contains(selectedItem) Then
                    ListBox1.SelectedItem = selectedItem
                End If
            End If

            If prompt.Length > 0 Then
                Me.Text = prompt
            End If

            gForms.LocateMe(Me, False, "", False, False)

            Me.BringToFront()

            If Me.ShowDialog() = DialogResult.OK Then
                result = _selectedItem
            End If

            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            result = ""
            gLogs.WriteErrorLog(_myName & "ShowListBox:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Splits on the pipe and defers to the string-array overload, which drops empty pieces and
    ''' repeats: "B|A||B" lists B and A. This is the same format ValidateListSelection builds in
    ''' reorder mode.
    ''' </summary>
    Friend Function ShowListBox(listItems As String, selectedItem As String, prompt As String,
                                Optional sortList As Boolean = False,
                                Optional showUpDownButtons As Boolean = False,
                                Optional useScriptFont As Boolean = False,
                                Optional showAddDeleteButtons As Boolean = False) As String

        Dim lstItems() As String = listItems.Split(_delimPipe)

        Return ShowListBox(lstItems, selectedItem, prompt, sortList,
                           showUpDownButtons, useScriptFont, showAddDeleteButtons)

    End Function

    ''' <summary>
    ''' Same flow as the other overloads, with the preselection applied inside the With block.
    ''' Setting lstItems to Nothing in Finally clears only the local parameter, since the array
    ''' reference is passed ByVal.
    ''' </summary>
    Friend Function ShowListBox(ByVal lstItems() As String, selectedItem As String, prompt As String,
                                Optional sortList As Boolean = False,
                                Optional showUpDownButtons As Boolean = False,
                                Optional useScriptFont As Boolean = False,
                                Optional showAddDeleteButtons As Boolean = False) As String

        Dim result As String = ""
        Dim rowIdx As Integer = 0
        Const myName As String = "dlgListbox.ShowListBox"

        _selectedItem = selectedItem
        _allowEnterToCloseForm = False
        _isClosing = False

        btnUp.Visible = showUpDownButtons
        btnDown.Visible = showUpDownButtons
        btnAdd.Visible = showAddDeleteButtons
        btnDelete.Visible = showAddDeleteButtons

        Try

            _myName = "ListBox"
            ReadSearchSetting()

            With ListBox1
                .Visible = True
                .Sorted = sortList

                .Items.Clear()

                If useScriptFont Then
                    .Font = New Font("Courier New", 9, FontStyle.Regular)
                    .ForeColor = Color.MediumBlue
                End If

                For Each val As String In lstItems
                    ' A Nothing element throws on .Length here and ends in the Catch with ""
                    ' returned.
                    If val.Length > 0 Then
                        If Not .Items.Contains(val) Then
                            .Items.Add(val)
                        End If
                    End If
                Next

                .Select()
                If .Items.Count > 0 Then
                    .SelectedItem = .Items(0)
                End If

                If selectedItem.Length > 0 Then
                    If .Items.Contains(selectedItem) Then
                        .SelectedItem = selectedItem
                    End If
                End If

            End With

            If prompt.Length > 0 Then
                Me.Text = prompt
            End If

            gForms.LocateMe(Me, False, "", False, False)

            Me.BringToFront()

            If Me.ShowDialog() = DialogResult.OK Then
                result = _selectedItem
            End If

            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            result = ""
            gLogs.WriteErrorLog(_myName & "ShowListBox:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            lstItems = Nothing
        End Try

        Return result

    End Function

    ''' <summary>
    ''' Edits a whole list rather than picking one entry: after OK the ArrayList holds every item
    ''' left in ListBox1, in display order. A cancel, a failure and a confirmed empty list all give
    ''' an empty ArrayList, so callers cannot tell them apart by the result alone.
    ''' </summary>
    Friend Function ShowListBoxAll(ByVal lstItems() As String, prompt As String,
                                   Optional sortList As Boolean = False,
                                   Optional showUpDownButtons As Boolean = False,
                                   Optional useScriptFont As Boolean = False,
                                   Optional showAddDeleteButtons As Boolean = False) As ArrayList

        Dim result As New ArrayList
        Dim rowIdx As Integer = 0
        Const myName As String = "dlgListbox.ShowListBoxAll"

        _allowEnterToCloseForm = False
        _isClosing = False
        ' Routes OK through ValidateInput's whole-list branch and turns off double-click
        ' selection.
        _returnAllValues = True

        btnUp.Visible = showUpDownButtons
        btnDown.Visible = showUpDownButtons
        btnAdd.Visible = showAddDeleteButtons
        btnDelete.Visible = showAddDeleteButtons

        Try

            _myName = "ListBox"
            ' When add and delete are offered, the search checkbox and its help are hidden and the
            ' stored preference is not read. chkSearch keeps its current state, which
            ' RunTextSearchByKey still consults.
            If showAddDeleteButtons Then
                chkSearch.Visible = False
                lblHelp.Visible = False
                sepCheck.Visible = False
            Else
                ReadSearchSetting()
            End If

            With ListBox1
                .Visible = True
                .Sorted = sortList

                .Items.Clear()

                If useScriptFont Then
                    .Font = New Font("Courier New", 9, FontStyle.Regular)
                    .ForeColor = Color.MediumBlue
                End If

                For Each val As String In lstItems
                    If val.Length > 0 Then
                        If Not .Items.Contains(val) Then
                            .Items.Add(val)
                        End If
                    End If
                Next

                .Select()

                If .Items.Count > 0 Then
                    .SelectedItem = .Items(0)
                End If

            End With

            If prompt.Length > 0 Then
                Me.Text = prompt
            End If

            gForms.LocateMe(Me, False, "", False, False)

            Me.BringToFront()

            If Me.ShowDialog() = DialogResult.OK Then
                ' The items are read straight from the control, so additions, deletions and moves
                ' made in the dialog are all included; _selectedItem plays no part in this mode.
                result = New ArrayList
                With ListBox1
                    For Each val As String In .Items
                        result.Add(val)
                    Next
                End With
            End If

            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            result = New ArrayList
            gLogs.WriteErrorLog(_myName & "ShowListBoxAll:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            lstItems = Nothing
        End Try

        Return result

    End Function

#End Region

#Region " Form Event Handlers "

    ''' <summary>
    ''' In ShowListBoxAll mode double-click does nothing, so the list can only be confirmed with OK.
    ''' </summary>
    Private Sub ListBoxDoubleClick(sender As Object, e As EventArgs) Handles ListBox1.DoubleClick

        If _returnAllValues = False Then ValidateListSelection()

    End Sub

    ''' <summary>
    ''' Decides what an OK close returns in single-value mode. With the up/down buttons visible it
    ''' ignores the selection and joins every entry with pipes: A, B, C builds "A|B|C|", trimmed to
    ''' "A|B|C", and an empty list gives "" and still closes with OK. Otherwise a selection is
    ''' required; with none, the user is told and DialogResult is left unset, so the dialog stays
    ''' open.
    ''' </summary>
    Private Sub ValidateListSelection()

        Try
            With ListBox1
                If btnUp.Visible Then
                    Dim i As Integer = 0
                    _selectedItem = ""
                    For i = 0 To .Items.Count - 1
                        _selectedItem = _selectedItem & .Items(i).ToString & _delimPipe
                    Next
                    _selectedItem = _selectedItem.TrimEnd(_delimPipe)

                    Me.DialogResult = DialogResult.OK
                Else
                    If .SelectedIndex > -1 Then
                        _selectedItem = .SelectedItem.ToString
                        Me.DialogResult = DialogResult.OK
                    Else
                        MessageBox.Show("Select an item from the list.", "More Info Required", MessageBoxButtons.OK, MessageBoxIcon.Information)

                        Return
                    End If
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' InputBox returns an empty string when the user cancels, which the length check treats as no
    ''' entry. Duplicates are refused with the same case-sensitive match used at load, and a sorted
    ''' list places the new item in sorted position.
    ''' </summary>
    Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click

        Dim sItem As String = InputBox("Enter a New Item", "Add Item to List")

        Try
            If sItem.Length > 0 Then
                With ListBox1
                    If Not .Items.Contains(sItem) Then
                        .Items.Add(sItem)
                    End If
                End With
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click

        Try
            With ListBox1
                ' With nothing selected the click does nothing.
                If .SelectedIndex > -1 Then
                    .Items.RemoveAt(.SelectedIndex)
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' A mouse click starts a fresh search, so the next typed key searches onward from the clicked
    ''' entry.
    ''' </summary>
    Private Sub ListBox1_Click(sender As Object, e As EventArgs) Handles ListBox1.Click
        ClearKeyTextSearch()
    End Sub

    ''' <summary>
    ''' Every key but Escape sets SuppressKeyPress, so the typed character is not passed on as a
    ''' KeyPress and searching is driven by _keySearchText. Enter repeats the search with unchanged
    ''' text, which moves to the next match because RunTextSearchByKey starts after the current
    ''' selection.
    ''' </summary>
    Private Sub Listbox1_KeyDown(sender As Object, e As KeyEventArgs) Handles ListBox1.KeyDown

        'this handles text search in listbox via typed keys

        Try
            Select Case e.KeyCode

                Case Keys.Enter
                    e.SuppressKeyPress = True
                    lblSearch.Text = _keySearchText
                    RunTextSearchByKey()

                Case Keys.Escape
                    ClearKeyTextSearch()

                Case Else
                    Dim sVal As String = SwapKeyCodeForText(e)
                    ' "back" is the Backspace marker from SwapKeyCodeForText. Keys that map to ""
                    ' leave the text unchanged but still rerun the search, moving to the next
                    ' match.
                    If sVal <> "back" Then

                        _keySearchText = _keySearchText & sVal

                    Else

                        ' Backspace on empty text is ignored instead of reaching Substring with a
                        ' negative length.
                        If _keySearchText.Length > 0 Then
                            _keySearchText = _keySearchText.Substring(0, _keySearchText.Length - 1)
                        End If

                    End If

                    e.SuppressKeyPress = True
                    lblSearch.Text = _keySearchText

                    RunTextSearchByKey()

            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
        MoveItemUpOrDown(True)
    End Sub

    Private Sub btnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click
        MoveItemUpOrDown(False)
    End Sub

    ''' <summary>
    ''' Swaps the selected entry with its neighbour and moves the selection along, so repeated
    ''' clicks keep moving the same entry; at the top or bottom it returns unchanged. Example: A, B,
    ''' C with C selected and moveUp True becomes A, C, B with index 1 selected.
    ''' </summary>
    Private Sub MoveItemUpOrDown(moveUp As Boolean)
        Try
            With ListBox1
                Dim selIdx As Integer = .SelectedIndex

                If selIdx > -1 Then
                    ' Sorting is turned off first so the swapped strings stay at the positions
                    ' assigned to them; the list then stays unsorted for the rest of the dialog.
                    .Sorted = False

                    If moveUp Then

                        If selIdx = 0 Then
                            Return

                        Else

                            Dim item As String = .Items(selIdx)
                            Dim newItem As String = .Items(selIdx - 1)

                            .Items(selIdx) = newItem
                            .Items(selIdx - 1) = item
                            .SelectedIndex = selIdx - 1

                        End If

                    Else
                        If selIdx = .Items.Count - 1 Then
                            Return

                        Else
                            Dim item As String = .Items(selIdx)
                            Dim newItem As String = .Items(selIdx + 1)

                            .Items(selIdx) = newItem
                            .Items(selIdx + 1) = item
                            .SelectedIndex = selIdx + 1

                        End If

                    End If

                End If

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Clears the typed text and the label together so they always agree.
    ''' </summary>
    Private Sub ClearKeyTextSearch()
        _keySearchText = ""
        ShowSearchText()
    End Sub

    Private Sub ShowSearchText()
        lblSearch.Text = _keySearchText
    End Sub

    ''' <summary>
    ''' Finds the next item after the current selection that matches, ignoring case, by prefix when
    ''' chkSearch is checked and by substring otherwise. It then wraps to scan from the top up to
    ''' the start point. Example with apple, apricot and apple selected: typing a starts at index 1
    ''' and picks apricot. Typing p makes ap; start index 2 equals the count, so it resets to 0 and
    ''' apple is picked. No match leaves the selection as it was.
    ''' </summary>
    Private Sub RunTextSearchByKey()

        'this handles text search in listbox via typed keys

        Dim selIdx As Integer = 0
        Dim foundIt As Boolean = False
        Dim idx As Integer = 0

        Try
            ' With nothing typed, Enter leaves the selection alone.
            If _keySearchText.Length > 0 Then
                Dim lcText As String = _keySearchText.ToLower

                With ListBox1
                    'start searching after the current selection
                    selIdx = .SelectedIndex + 1

                    ' Past the last item the scan restarts at index 0. With that start the
                    ' wrap-around pass below is skipped, because the first pass already covers the
                    ' whole list.
                    If selIdx < 0 Then selIdx = 0
                    If selIdx >= .Items.Count Then selIdx = 0

                    'search rest of list
                    For idx = selIdx To .Items.Count - 1
                        If Not .Items(idx) Is Nothing Then

                            Dim aVal As String = .Items(idx).ToString.ToLower
                            ' The mode is read on every comparison, so toggling chkSearch affects
                            ' the very next keystroke.
                            If chkSearch.Checked Then
                                If aVal.StartsWith(lcText) Then foundIt = True
                            Else
                                If aVal.Contains(lcText) Then foundIt = True
                            End If

                            If foundIt Then
                                .SelectedIndex = idx
                                ' TopIndex scrolls the match to the top of the visible area.
                                .TopIndex = idx
                                Exit For
                            End If

                        End If

                    Next

                    'if not found & typed start not at beginning, search beginning of list to selidx
                    If foundIt = False And selIdx > 0 Then
                        ' Covers the items before the start point, so the current selection itself
                        ' is tested last.
                        For idx = 0 To selIdx - 1
                            If Not .Items(idx) Is Nothing Then

                                Dim aVal As String = .Items(idx).ToString.ToLower
                                If chkSearch.Checked Then
                                    If aVal.StartsWith(lcText) Then foundIt = True
                                Else
                                    If aVal.Contains(lcText) Then foundIt = True
                                End If

                                If foundIt Then
                                    .SelectedIndex = idx
                                    .TopIndex = idx
                                    Exit For
                                End If

                            End If
                        Next
                    End If

                End With

            End If

        Catch ex As Exception
            gLogs.WriteErrorLog(_myName & "RunTextSearchByKey:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

    End Sub

    ''' <summary>
    ''' Stores the match mode as "1" for prefix or "0" for substring. Setting Checked in
    ''' ReadSearchSetting fires this handler whenever it changes the box's state, writing the same
    ''' value back.
    ''' </summary>
    Private Sub chkSearch_CheckedChanged(sender As Object, e As EventArgs) Handles chkSearch.CheckedChanged

        Dim setVal As String = "0"

        Try
            If chkSearch.Checked Then setVal = "1"
            gPrefs.UserPrefSave("ListSearch", "SearchTextStart", setVal, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' A missing or empty preference counts as "0"; only the exact text "1" selects prefix
    ''' matching.
    ''' </summary>
    Private Sub ReadSearchSetting()

        Dim strVal As String = gPrefs.UserPrefRead("ListSearch", "SearchTextStart", False)

        Try
            If strVal.Length = 0 Then strVal = "0"
            chkSearch.Checked = (strVal = "1")
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Converts a key event into the text it types for the search. The first Select works from the
    ''' lowercase Keys name: listed Oem names become their punctuation, other Oem names become "",
    ''' and any other key becomes Chr of its KeyValue. So Space gives " " and letters give their
    ''' uppercase character, which the search lowercases anyway.
    ''' </summary>
    Private Function SwapKeyCodeForText(e As KeyEventArgs) As String

        Dim sKey As String = e.KeyCode.ToString.ToLower

        Try

            Select Case sKey
                Case "oemminus" : sKey = "-"
                Case "oemplus" : sKey = "+"
                Case "oemcomma" : sKey = ","
                Case "oemperiod" : sKey = "."
                Case "oembackslash" : sKey = "\"
                Case "oemquestion" : sKey = "?"
                Case "oemsemicolon" : sKey = ";"
                Case "&" : sKey = "&"
                Case Else
                    If sKey.StartsWith("oem") Then
                        sKey = ""
                    Else
                        sKey = Chr(e.KeyValue).ToString
                    End If
            End Select

            ' The second Select runs after the first and wins for every key it lists. Number keys
            ' and keypad keys end up as the digit or its shifted symbol, and the Oem keys named
            ' here as their own character, not the text set above.
            Select Case e.KeyCode
                ' Keypad digits share the number-row cases, so Shift with a keypad digit also
                ' yields the symbol.
                Case Keys.D0, Keys.NumPad0
                    sKey = "0"

                Case Keys.D1, Keys.NumPad1
                    sKey = "1"
                    If e.Shift Then sKey = "!"

                Case Keys.D2, Keys.NumPad2
                    sKey = "2"
                    If e.Shift Then sKey = "@"

                Case Keys.D3, Keys.NumPad3
                    sKey = "3"
                    If e.Shift Then sKey = "#"

                Case Keys.D4, Keys.NumPad4
                    sKey = "4"
                    If e.Shift Then sKey = "$"

                Case Keys.D5, Keys.NumPad5
                    sKey = "5"
                    If e.Shift Then sKey = "%"

                Case Keys.D6, Keys.NumPad6
                    sKey = "6"
                    If e.Shift Then sKey = "^"

                Case Keys.D7, Keys.NumPad7
                    sKey = "7"
                    If e.Shift Then sKey = "&"

                Case Keys.D8, Keys.NumPad8
                    sKey = "8"
                    If e.Shift Then sKey = "*"

                Case Keys.D9, Keys.NumPad9
                    sKey = "9"
                    If e.Shift Then sKey = "("

                Case Keys.Multiply : sKey = "*"
                Case Keys.Add : sKey = "+"
                Case Keys.Separator : sKey = ""
                Case Keys.Subtract : sKey = "-"
                Case Keys.Decimal : sKey = "."
                Case Keys.Divide : sKey = "/"
                Case Keys.OemSemicolon : sKey = If(e.Shift, ":", ";")
                Case Keys.OemQuestion : sKey = If(e.Shift, "?", "/")
                Case Keys.Oemtilde : sKey = If(e.Shift, "~", "`")
                Case Keys.OemOpenBrackets : sKey = If(e.Shift, "{", "[")
                Case Keys.OemPipe : sKey = If(e.Shift, "|", "\")
                Case Keys.OemCloseBrackets : sKey = If(e.Shift, "}", "]")
                Case Keys.OemQuotes : sKey = If(e.Shift, """", "'")

                ' Letters keep the Chr(KeyValue) text from the first Select.
                Case Keys.A To Keys.Z
                    'stay with just key value

                Case Keys.Back : sKey = "back"

                ' These keys type nothing, so KeyDown appends an empty string and just repeats the
                ' search. Escape and Enter are handled in Listbox1_KeyDown before this function is
                ' called.
                Case Keys.LButton,
                     Keys.RButton,
                     Keys.Cancel,
                     Keys.MButton,
                     Keys.Tab,
                     Keys.Clear,
                     Keys.Return, 'character
                     Keys.ShiftKey,
                     Keys.ControlKey,
                     Keys.Menu,
                     Keys.Pause,
                     Keys.CapsLock,
                     Keys.Escape,
                     Keys.PageUp,
                     Keys.PageDown,
                     Keys.End,
                     Keys.Home,
                     Keys.Left,
                     Keys.Up,
                     Keys.Right,
                     Keys.Down,
                     Keys.Select,
                     Keys.Print,
                     Keys.Execute,
                     Keys.Snapshot, 'print screen
                     Keys.Insert, 'character
                     Keys.Delete, 'character
                     Keys.Help,
                     Keys.F1, Keys.F2, Keys.F3, Keys.F4, Keys.F5, Keys.F6, Keys.F7, Keys.F8, Keys.F9, Keys.F10, Keys.F11, Keys.F12, Keys.F13, Keys.F14, Keys.F15, Keys.F16, Keys.F17, Keys.F18, Keys.F19, Keys.F20, Keys.F21, Keys.F22, Keys.F23, Keys.F24,
                     Keys.NumLock,
                     Keys.Scroll,
                     Keys.Control
                    sKey = ""

            End Select

        Catch ex As Exception
            ' On failure the lowercase Keys name is returned, and KeyDown appends that whole word
            ' to the search text.
            sKey = e.KeyCode.ToString.ToLower
            gLogs.WriteErrorLog(_myName & "SwapKeyCodeForText:" & vbCrLf & ex.Message, ex.ToString, False)
        End Try

        Return sKey

    End Function

    ''' <summary>
    ''' OK closes here only when ValidateInput returns True. In single-value mode ValidateInput
    ''' returns False, but ValidateListSelection has already set DialogResult, so the dialog closes
    ''' through that path without _isClosing being set here.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Try

            If ValidateInput() Then

                _isClosing = True
                Me.DialogResult = DialogResult.OK

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        ' Lets the cancel go ahead even if a statement fails; the Show methods turn Cancel into ""
        ' or an empty ArrayList.
        On Error Resume Next

        _isClosing = True
        Me.DialogResult = DialogResult.Cancel

    End Sub

#End Region

#Region " Validate Input "

    ''' <summary>
    ''' Returns whether btnOK_Click may close with OK. Single-value mode delegates to
    ''' ValidateListSelection, which closes the dialog itself and leaves this result False.
    ''' ShowListBoxAll mode accepts any non-empty list and asks before accepting an empty one, since
    ''' that empty list becomes the returned ArrayList.
    ''' </summary>
    Private Function ValidateInput() As Boolean

        Dim ok As Boolean = False

        Try

            If _returnAllValues = False Then
                ValidateListSelection()
            Else
                If ListBox1.Items.Count = 0 Then
                    If MessageBox.Show("You have no items in this list... do you want to clear all field values?", "Clear Field?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        ok = True
                    End If
                Else
                    ok = True
                End If
            End If

        Catch ex As Exception
            ok = False
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return ok

    End Function

#End Region

End Class
