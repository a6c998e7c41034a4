' Builds and applies row filters for the worksheet grid. Menu handlers turn the current cell or a
' prompted value into a filter expression, add it to _filterList and call FilterDataGrid.
' FilterDataGrid has UpdateCurrentFilter join the list with " AND " into _currentFilter, then
' assigns that string to the table's DefaultView.RowFilter. UpdateCurrentFilter also keeps the
' navigator filter in the list, plus one of the deleted yes/no filters when the table has a text
' IsDeleted column, and mirrors each user filter as an item on the btnUnfilter dropdown. Clicking
' one of those items trims both the dropdown and _filterList back to that filter. The deleted view
' relies on IsDeletedView being set before the list is rebuilt.
#Region "IMPORTS"
Imports baseTalvelia.gLogs
Imports baseTalvelia.mData
Imports baseTalvelia.mUserDeclarations
Imports baseTalvelia.mCommon
Imports baseTalvelia.mReporting
Imports baseTalvelia.mDatabase
Imports baseTalvelia.mDatabaseSQLite
Imports baseTalvelia.mSecurity
Imports baseTalvelia.mFileTransfer

' BONUS FEATURES
Imports DataReports

Imports System.Data.SQLite
Imports System.Text.RegularExpressions
Imports System.IO.Compression

#End Region

Partial Friend Class ctrlSheet
    Inherits System.Windows.Forms.UserControl

#Region "PROPERTIES"

    ' flag if data in the grid can be edited

    ' USE FOR FILTERING

    ' save the parent form's text
    ' so the deleted view title state can be handled

#End Region

#Region "CONTROLS"

#End Region

#Region "FILTERING"

    ''' <summary>
    ''' Syncs menu state with the view. The loop reads IsDeletedView as it stands on entry; the flag
    ''' is then recomputed from the filter list, and that drives the undelete items and the delete
    ''' button caption.
    ''' </summary>
    Private Sub ShowHideMenuOptions()

        Try
            With btnUtils
                ' Hidden up front so it only reappears in the non-deleted branch, and then only
                ' when editing is allowed.
                miResave.Visible = False
                For Each item In .DropDownItems
                    If TypeOf item Is ToolStripMenuItem Then
                        With DirectCast(item, ToolStripMenuItem)
                            If IsDeletedView Then
                                ' Matching is by substring of the item text, so any item whose
                                ' caption includes Export or Import is switched, not just items
                                ' named exactly so.
                                If .Text.Contains("Export") Or .Text.Contains("Import") Then .Enabled = False
                            Else
                                If .Text.Contains("Export") Or .Text.Contains("Import") Then .Enabled = True
                                miResave.Visible = _allowEdit
                            End If
                        End With
                    End If
                Next
            End With

            ' The flag follows the filter list: the view counts as deleted exactly when the
            ' deleted-yes filter is among the active filters.
            IsDeletedView = _filterList.Contains(_filterDELYes)
            If IsDeletedView Then
                miUndeleteAll.Visible = True
                miUndeleteSelected.Visible = True
                btnDelete.Text = "Delete/Undelete"
            Else
                miUndeleteAll.Visible = False
                miUndeleteSelected.Visible = False
                btnDelete.Text = "Delete"
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Rebuilds _currentFilter and the unfilter dropdown. With clearFilters False and no
    ''' previousFilter, the existing _filterList is kept and only re-joined; that is how
    ''' FilterDataGrid calls it. Passing previousFilter also forces a full reset, after which the
    ''' previous string is reinstated as-is rather than rebuilt from the list.
    ''' </summary>
    Friend Sub UpdateCurrentFilter(Optional clearFilters As Boolean = True, Optional previousFilter As String = "")
        Dim FilterText As String = ""
        Dim ctr As Integer = 0

        Try
            ' Clearing the dropdown here matters because the loop below re-adds each remaining
            ' filter. UnfilterAddFilter skips texts already present, so without a clear no stale
            ' entries would be removed.
            If clearFilters Or previousFilter.Length > 0 Then
                _currentFilter = ""
                _filterList.Clear()
                UnfilterClearFilters()
            End If

            ' The navigator filter is added to the list but never to the dropdown, so the user
            ' cannot remove it through the unfilter menu.
            If _navigatorFilter.Length > 0 Then
                If _filterList.Contains(_navigatorFilter) = False Then _filterList.Add(_navigatorFilter)
            End If

            ' ensure a default filter on IsDeleted is set (if available on field list)
            If Not _dtTbl Is Nothing Then
                ' The deleted yes/no filters are managed only when the table has an IsDeleted
                ' column whose translated type is FLDTYPE_VARCHAR. For any other type, neither
                ' filter is added here.
                If _dtTbl.Columns.Contains("IsDeleted") Then
                    ' test its field type
                    Dim coltype As String = _dtTbl.Columns("IsDeleted").DataType.ToString
                    coltype = TranslateSystemTypeToCustom(coltype, False)
                    If coltype = FLDTYPE_VARCHAR Then

                        If IsDeletedView Then
                            ' if this IS deleted view
                            ' add del=yes to the filter list
                            If _filterList.Contains(_filterDELYes) = False Then _filterList.Add(_filterDELYes)
                            ' The yes and no filters are kept mutually exclusive, so after this
                            ' block the list holds at most one of them, chosen by IsDeletedView.
                            If _filterList.Contains(_filterDELNo) Then _filterList.Remove(_filterDELNo)
                        Else
                            ' if NOT the deleted view
                            ' ensure you have del=no in the filter list
                            If _filterList.Contains(_filterDELNo) = False Then _filterList.Add(_filterDELNo)
                            If _filterList.Contains(_filterDELYes) Then _filterList.Remove(_filterDELYes)
                        End If
                    End If
                End If
            End If

            ' In this branch the pieces go only to the dropdown, not into _filterList. A later
            ' UnfilterBySelection click on one of them finds no matching list entry and therefore
            ' empties the whole list.
            If previousFilter.Length > 0 Then
                ' getting a previous filter value
                ' strip out the pipe symbols
                ' into comma-delimited list of filters
                If previousFilter.Contains(" AND ") Then
                    ' Splits on " AND " by way of a pipe. A range filter such as "Qty >= 1 AND Qty
                    ' <= 5" therefore becomes two separate dropdown items, "Qty >= 1" and "Qty <=
                    ' 5".
                    previousFilter = previousFilter.Replace(" AND ", "|")
                    Dim newList() As String = previousFilter.Split("|"c)

                    For ctr = 0 To newList.GetUpperBound(0)
                        newList(ctr) = newList(ctr).Trim
                        If newList(ctr).Length > 0 Then
                            ' DO NOT re-add the isdeleted filter
                            If newList(ctr).StartsWith("IsDeleted") = False Then UnfilterAddFilter(newList(ctr))
                        End If
                    Next

                    newList = Nothing

                Else
                    ' otherwise just add the single prev
                    UnfilterAddFilter(previousFilter)
                End If

                ' Turns the pipes back into " AND ", so _currentFilter equals the previousFilter
                ' that was passed in.
                _currentFilter = previousFilter.Replace("|", " AND ")


            Else

                ' assemble the value for the rowfilter by iterating the filter list
                ' also populate the dropdown menu just once

                For ctr = 0 To (_filterList.Count - 1)
                    ' Empty or blank entries, for example the "" a cancelled range prompt adds,
                    ' are skipped. They never produce a dangling " AND ".
                    Dim newFilter As String = _filterList(ctr).ToString.Trim
                    If newFilter.Length > 0 Then
                        If FilterText.Length > 0 Then
                            ' Example: the list ["IsDeleted = 'No'", "City = 'Oslo'"] yields
                            ' "IsDeleted = 'No' AND City = 'Oslo'".
                            FilterText &= " AND " & newFilter
                        Else
                            FilterText = newFilter
                        End If

                        ' Do not put the Navigator filters into the unfilter listing (they are permanent and cannot be removed)
                        If newFilter <> _navigatorFilter Then
                            ' add this filter to the Unfilter Menu (so 
                            ' user's can see what filters they currently have
                            UnfilterAddFilter(newFilter)
                        End If

                    End If
                Next

                _currentFilter = FilterText
            End If

        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Empties the unfilter dropdown. Once the control is loaded it puts back the clear-all item
    ''' and then hides the button and separator. They stay hidden until the next UnfilterAddFilter
    ''' call, which sets visibility from whether the item exists.
    ''' </summary>
    Private Sub UnfilterClearFilters()
        Try
            With btnUnfilter
                .DropDownItems.Clear()
                If _isLoaded Then UnfilterAddFilter(CLEAR_FILTERS)
                .Visible = False
                sepFilter.Visible = False
            End With
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Applies the current filter list to the grid. prevFilter is captured before the rebuild so
    ''' the costly FormatDataGrid runs only when the filter string actually changed. Any exception,
    ''' including an invalid RowFilter expression, is logged and reported with the offending filter
    ''' text.
    ''' </summary>
    Friend Sub FilterDataGrid(Optional isTextSearch As Boolean = False, Optional updateFilterList As Boolean = True)
        Dim prevFilter As String = _currentFilter

        Try
            ' Callers that have already set _currentFilter themselves can pass updateFilterList
            ' False to apply it without rebuilding from _filterList.
            If updateFilterList Then UpdateCurrentFilter(False, "")

            Dim oldWordWrap As String

            With DataGridView1

                If Not _dtTbl Is Nothing Then

                    ' Filters the table's shared DefaultView. An expression the DataView cannot
                    ' parse or evaluate throws here and lands in the Catch below.
                    Dim oView As DataView = _dtTbl.DefaultView

                    oView.RowFilter = _currentFilter
                    .DataSource = oView

                    ' CAPTURE SORT ORDER
                    ' Upon reset of dataview sort column is lost.
                    ' Send Sort column to DataView Sort property (needs "ColName desc" to work.
                    oView.Sort = _lastSortOrder

                End If

            End With

            ' remove any word wrapping, because it seems to be the slowest aspect 
            ' of showing updated data
            ' (reapply word wrapping, if requested by the user, once the grid
            ' is reloaded)
            oldWordWrap = _settingWordWrap
            ' Word wrap is forced off through both the setting and the grid so formatting runs
            ' unwrapped. The saved value is restored afterwards, and wrapping is re-enabled only
            ' when the setting was "1" and the control is loaded.
            _settingWordWrap = "0"
            ToggleGridWordWrap(False)
            If prevFilter <> _currentFilter Then FormatDataGrid()

            ' re-enable word wrap
            _settingWordWrap = oldWordWrap
            If _settingWordWrap = "1" And _isLoaded Then ToggleGridWordWrap(True)

            ColorByViewFormat()
            ' Runs after the filter is rebuilt, so IsDeletedView is derived from the new list.
            ShowHideMenuOptions()
            ShowRecordCount()

        Catch ex As Exception
            WriteToLog(ex, True, "")
            MessageBox.Show("Invalid search filter (" & _currentFilter & "); please re-select a column value to filter on and try again.", "Filter Error")
        End Try
    End Sub

    ''' <summary>
    ''' A left click adds a filter equal to the current cell's value, or a range for numeric
    ''' columns. Any other button copies the current row's KeyID to the clipboard instead.
    ''' </summary>
    Private Sub miFilter_MouseUp(sender As Object, e As MouseEventArgs) Handles miFilter.MouseUp
        Try
            With DataGridView1
                If .CurrentCell Is Nothing = False Then
                    If e.Button = Windows.Forms.MouseButtons.Left Then

                        ' SELECT ON CELL CONTENT
                        ' with the grid column that was clicked on
                        If .Rows.Count > .CurrentCell.RowIndex Then
                            Dim filterText As String = ""
                            Dim colName As String = .Columns(.CurrentCell.ColumnIndex).Name
                            ' A DBNull cell gives "", which the date branches turn into an IS NULL
                            ' filter. The text branch turns it into a comparison with ''.
                            Dim colValue As String = .CurrentCell.Value.ToString
                            ' The type name comes from the column's ValueType, for example
                            ' "System.Int32" or "System.String", and selects the filter form
                            ' below.
                            Dim colType As String = .Columns(.CurrentCell.ColumnIndex).ValueType.ToString

                            Select Case colType

                                Case "System.Decimal",
                                     "System.Double",
                                     "System.Currency",
                                     "System.Integer",
                                     "System.Int16",
                                     "System.Int32",
                                     "System.Int64"

                                    ' a number field -- offer a range selection
                                    filterText = PromptUserForNumberRange(colName)

                                ' Compares on the date alone, in the invariant form that # literals
                                ' take, dropping the time of day.
                                Case "System.Date"
                                    ' An empty value cannot be parsed as a date, so it becomes an
                                    ' IS NULL test.
                                    If colValue = "" Then
                                        filterText = colName & " IS NULL"
                                    Else
                                        ' remove time / hh:mm:ss
                                        colValue = CDate(colValue).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture)
                                        ' surround date value with ## for SQL
                                        filterText = colName & " = #" & colValue & "#"
                                    End If

                                ' Date-time columns match to the second, written in invariant form
                                ' inside # delimiters as the filter syntax requires.
                                Case "System.DateTime"
                                    ' just exact match on colname to value
                                    If colValue = "" Then
                                        filterText = colName & " IS NULL"
                                    Else
                                        colValue = CDate(colValue).ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture)
                                        filterText = colName & " = #" & colValue & "#"
                                    End If

                                ' Text values are quoted with single quotes, and embedded
                                ' apostrophes are doubled: O'Brien becomes Name = 'O''Brien'.
                                Case Else
                                    ' escape any apostraphes in the value
                                    colValue = colValue.Replace("'", "''")
                                    ' surround alphanumerics with SQL single quotes (than
                                    ' escape double quotes)
                                    filterText = colName & " = '" & colValue & "'"

                            End Select

                            ' The Contains check stops the same expression being added twice. If
                            ' the range prompt was cancelled, "" can be added, but it is ignored
                            ' when the list is joined.
                            If _filterList.Contains(filterText) = False Then _filterList.Add(filterText)
                            FilterDataGrid(False)
                        End If

                    Else
                        ' COPY ROW KEY TO CLIPBOARD
                        Dim keyID As String = .CurrentRow.Cells("KeyID").Value.ToString
                        ' Assumes the grid has a KeyID column; if it does not, the lookup throws
                        ' and the error is only logged.
                        Clipboard.SetText(keyID)
                    End If
                End If
            End With
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs when the custom filter menu opens. The CONTAINS choices are enabled only for text
    ''' columns, because RunCustomFilter produces no filter for them on numbers and only LIKE
    ''' handles them for text.
    ''' </summary>
    Private Sub miCustomFilter_Click(sender As Object, e As EventArgs) Handles miCustomFilter.Click
        Try
            With DataGridView1
                If Not .CurrentCell Is Nothing Then

                    Dim colType As String = .Columns(.CurrentCell.ColumnIndex).ValueType.ToString

                    Select Case colType

                        Case "System.Decimal",
                             "System.Double",
                             "System.Currency",
                             "System.Integer",
                             "System.Int16",
                             "System.Int32",
                             "System.Int64",
                             "System.Date",
                             "System.DateTime"

                            ' if a date or numeric field
                            ' disable CONTAINS options
                            miFilterContains.Enabled = False
                            miFilterContainsNot.Enabled = False

                        Case Else

                            ' textvalue - including alphanumeric - enable all filter options
                            miFilterContains.Enabled = True
                            miFilterContainsNot.Enabled = True

                    End Select
                End If
            End With

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miFilterActive_Click(sender As Object, e As EventArgs) Handles miFilterActive.Click
        ' A fixed expression. If the table has no IsActive column, the RowFilter assignment in
        ' FilterDataGrid fails and the user sees the filter error message.
        Dim filterText As String = "IsActive = 'Yes'"
        Try
            If _filterList.Contains(filterText) = False Then _filterList.Add(filterText)
            FilterDataGrid(False)
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miFilterInActive_Click(sender As Object, e As EventArgs) Handles miFilterInActive.Click
        Dim filterText As String = "IsActive = 'No'"
        Try
            If _filterList.Contains(filterText) = False Then _filterList.Add(filterText)
            FilterDataGrid(False)
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Resolves the current cell's column name and hands it, with the operator text, to
    ''' RunCustomFilter. A missing current cell throws and is logged.
    ''' </summary>
    Private Sub StartCustomFilter(oper As String)
        Try
            With DataGridView1
                If .CurrentCell.ColumnIndex > -1 Then
                    Dim colName As String = .Columns(.CurrentCell.ColumnIndex).Name
                    If colName.Length > 0 Then
                        RunCustomFilter(colName, oper)
                    End If
                End If
            End With

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miFilterEquals_Click(sender As Object, e As EventArgs) Handles miFilterEquals.Click
        StartCustomFilter("=")
    End Sub

    Private Sub miFilterEqualsNot_Click(sender As Object, e As EventArgs) Handles miFilterEqualsNot.Click
        StartCustomFilter("<>")
    End Sub

    Private Sub miFilterGreater_Click(sender As Object, e As EventArgs) Handles miFilterGreater.Click
        StartCustomFilter(">")
    End Sub

    Private Sub miFilterGreaterEqual_Click(sender As Object, e As EventArgs) Handles miFilterGreaterEqual.Click
        StartCustomFilter(">=")
    End Sub

    Private Sub miFilterLessThan_Click(sender As Object, e As EventArgs) Handles miFilterLessThan.Click
        StartCustomFilter("<")
    End Sub

    Private Sub miFilterLessThanEqual_Click(sender As Object, e As EventArgs) Handles miFilterLessThanEqual.Click
        StartCustomFilter("<=")
    End Sub

    Private Sub miFilterContains_Click(sender As Object, e As EventArgs) Handles miFilterContains.Click
        ' The words CONTAINS and DOES NOT CONTAIN are not filter syntax. RunCustomFilter maps them
        ' to LIKE and NOT LIKE for text columns.
        StartCustomFilter("CONTAINS")
    End Sub

    Private Sub miFilterContainsNot_Click(sender As Object, e As EventArgs) Handles miFilterContainsNot.Click
        StartCustomFilter("DOES NOT CONTAIN")
    End Sub

    ''' <summary>
    ''' Prompts for a comparison value suited to the column type, builds "column operator value",
    ''' adds it to _filterList if new and reapplies the grid filter. Invalid input shows a message
    ''' and adds nothing.
    ''' </summary>
    Private Sub RunCustomFilter(colName As String, calcOperator As String)
        Try
            If colName.Length > 0 And calcOperator.Length > 0 Then

                With DataGridView1

                    Dim filterText As String = ""
                    Dim promptValue As String = ""

                    ' The header text is used only in the prompt. The column name is what goes
                    ' into the expression.
                    Dim headerOnly As String = .Columns(colName).HeaderText

                    Dim colType As String = .Columns(.CurrentCell.ColumnIndex).ValueType.ToString

                    Select Case colType

                        Case "System.Decimal",
                             "System.Double",
                             "System.Currency",
                             "System.Integer",
                             "System.Int16",
                             "System.Int32",
                             "System.Int64"

                            promptValue = InputBox("Filter by " & headerOnly & " - Enter a number", "Filter WHERE Number " & calcOperator & "...")
                            ' InputBox returns "" on cancel, so a cancelled prompt leaves
                            ' filterText empty and nothing is applied.
                            If promptValue.Length > 0 Then
                                If IsNumeric(promptValue) Then
                                    Select Case calcOperator
                                        ' Deliberately empty: CONTAINS on a number yields no
                                        ' filter, so the check at the end skips it.
                                        Case "CONTAINS",
                                             "DOES NOT CONTAIN"
                                        Case Else
                                            ' The number is written in invariant form, e.g. "Qty >= 5".
                                            filterText = colName & " " & calcOperator & " " & CDbl(promptValue).ToString(System.Globalization.CultureInfo.InvariantCulture)
                                    End Select
                                Else
                                    MessageBox.Show(promptValue & " is not a number value.", "Invalid Number")
                                End If
                            End If

                        Case "System.Date",
                             "System.DateTime"

                            promptValue = InputBox("Filter by " & headerOnly & " - Enter a date", "Filter WHERE Date " & calcOperator & "...")
                            ' A cancelled prompt also fails IsDate, so it shows the invalid-date
                            ' message rather than silently returning.
                            If IsDate(promptValue) Then
                                ' surround date value with ## for SQL
                                filterText = colName & " " & calcOperator & " #" & CDate(promptValue).ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#"
                            Else
                                MessageBox.Show(promptValue & " is not a Date value.", "Invalid Date")
                            End If

                        Case Else  ' alphas

                            promptValue = InputBox("Filter by " & headerOnly & " - Enter a text value", "Filter WHERE Value " & calcOperator & "...")
                            ' Unlike the number and date branches, an empty text value exits
                            ' without a message.
                            If promptValue.Length = 0 Then Exit Sub
                            ' escape any apostraphes in the value
                            promptValue = promptValue.Replace("'", "''")
                            Select Case calcOperator

                                Case "CONTAINS"
                                    ' Example: entering ab with CONTAINS on Name gives Name LIKE
                                    ' '%ab%', matching ab anywhere in the value.
                                    filterText = colName & " LIKE '%" & promptValue & "%'"

                                Case "DOES NOT CONTAIN"
                                    filterText = colName & " NOT LIKE '%" & promptValue & "%'"

                                Case Else
                                    filterText = colName & " " & calcOperator & " '" & promptValue & "'"

                            End Select

                    End Select


                    ' Only a non-empty expression is added and applied, so cancelled or invalid
                    ' input leaves the grid as it was.
                    If filterText.Length > 0 Then
                        If _filterList.Contains(filterText) = False Then _filterList.Add(filterText)
                        FilterDataGrid(False)
                    End If

                End With
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Asks for a lower and upper bound and returns "col &gt;= min AND col &lt;= max". It returns
    ''' "" if either prompt is cancelled or anything throws.
    ''' </summary>
    Private Function PromptUserForNumberRange(colName As String) As String
        Dim colValues As String = ""
        Dim decimals As Integer = 2
        Dim currentMin As Double = 0
        Dim currentMax As Double = 0
        Dim tmpobj As Object = Nothing

        Try

            With DataGridView1
                ' if field type is integer, only allow whole numbers
                If .Columns(.CurrentCell.ColumnIndex).ValueType.ToString.Contains("Int") Then decimals = 0

                ' use datarows not dataview or bindingsource rows
                tmpobj = _dtTbl.Compute("MIN(" & colName & ")", _currentFilter)
                If tmpobj Is DBNull.Value = False Then currentMin = CDbl(tmpobj)

                tmpobj = _dtTbl.Compute("MAX(" & colName & ")", _currentFilter)
                If tmpobj Is DBNull.Value = False Then currentMax = CDbl(tmpobj)

                ' Bring up an input dialog with default max and min values

                Dim userinput As String = InputBox("Enter the smallest number to search for:", "Enter Number", currentMin.ToString)
                ' Non-numeric input is ignored and the computed default is kept. Empty input means
                ' cancel and aborts the whole prompt.
                If userinput.Length > 0 Then
                    If IsNumeric(userinput) Then
                        currentMin = CDbl(userinput)
                    End If
                Else
                    Return colValues
                End If

                userinput = InputBox("Enter the largest number to search for:", "Enter Date", currentMax.ToString)
                If userinput.Length > 0 Then
                    If IsNumeric(userinput) Then
                        currentMax = CDbl(userinput)
                    End If
                Else
                    Return colValues
                End If

                ' place numbers into spreadsheet filter selection
                colValues = colName & " >= " & currentMin.ToString(System.Globalization.CultureInfo.InvariantCulture) & " AND " & colName & " <= " & currentMax.ToString(System.Globalization.CultureInfo.InvariantCulture)
            End With
        Catch ex As Exception
            colValues = ""
            WriteToLog(ex, True, "")
        End Try

        ' Example: min 2 and max 9 on Qty give "Qty >= 2 AND Qty <= 9". The numbers are written in
        ' invariant form.
        Return colValues
    End Function

    Private Sub miFilterClear_Click(sender As Object, e As EventArgs) Handles miFilterClear.Click
        ShowAllRecords()
    End Sub

    ''' <summary>
    ''' Empties the filter list before resetting the deleted view and reloading, so none of the
    ''' user's earlier filters are carried into the reload.
    ''' </summary>
    Friend Sub ShowAllRecords()
        Try
            _filterList.Clear()
            ' reset the Deleted/Undeleted Filter
            ShowUndeletedView()
            LoadData(True)
            ShowRecordCount()
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure the clear-all entry is on the dropdown. If missing, it is inserted at the top
    ''' rather than appended.
    ''' </summary>
    Private Sub btnUnfilter_Click(sender As Object, e As EventArgs) Handles btnUnfilter.Click

        ' IF "CLEAR ALL FILTERS" has NOT BEEN ADDED TO THE LIST, ADD IT.

        Dim menuText As String = CLEAR_FILTERS
        Dim ctr As Integer = 0

        Try
            With btnUnfilter
                Dim itemFound As Boolean = False
                If .DropDownItems.Count > 0 Then
                    For ctr = 0 To (.DropDownItems.Count - 1)
                        If .DropDownItems(ctr).Text = menuText Then
                            itemFound = True
                            Exit For
                        End If
                    Next
                End If

                If Not itemFound Then
                    UnfilterAddFilter(menuText, True)
                End If

            End With

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Adds one dropdown item per distinct filter text, wired to UnfilterBySelection. The deleted
    ''' yes/no filters are never listed. The button and separator become visible whenever the text
    ''' is already present or was just added.
    ''' </summary>
    Private Sub UnfilterAddFilter(filterText As String, Optional insertInFirstPlace As Boolean = False)
        Dim itemFound As Boolean = False

        Try

            If filterText = _filterDELNo Or filterText = _filterDELYes Then Exit Sub

            With btnUnfilter
                itemFound = False
                For Each itm As ToolStripDropDownItem In .DropDownItems
                    If itm.Text = filterText Then
                        itemFound = True
                        Exit For
                    End If
                Next

                If itemFound = False Then
                    Dim mi As New ToolStripMenuItem(filterText)

                    If filterText <> _filterDELNo And filterText <> _filterDELYes Then

                        If insertInFirstPlace Then
                            .DropDownItems.Insert(0, mi)
                        Else
                            .DropDownItems.Add(mi)
                        End If

                        ' The handler is attached only when a new item is created, so an item
                        ' never gets a second handler for a repeated text.
                        AddHandler mi.Click, AddressOf UnfilterBySelection
                        itemFound = True
                    End If

                End If

                .Visible = itemFound
                sepFilter.Visible = itemFound
            End With

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' The clear-all item shows all records. Any other item removes, from the end backwards, every
    ''' dropdown item and every _filterList entry after the chosen filter and keeps the chosen one.
    ''' Example: menu [Clear, A, B, C] and list [IsDeleted, A, B, C]; clicking B leaves [Clear, A,
    ''' B] and [IsDeleted, A, B].
    ''' </summary>
    Private Sub UnfilterBySelection(sender As Object, e As EventArgs)
        Dim currMenu As ToolStripMenuItem = DirectCast(sender, ToolStripMenuItem)
        Dim mText As String = currMenu.Text
        Dim ctr As Integer = 0

        Try
            If mText = CLEAR_FILTERS Then
                ShowAllRecords()

            Else

                With btnUnfilter

                    For ctr = (.DropDownItems.Count - 1) To 0 Step -1
                        If .DropDownItems(ctr).Text = mText Then
                            Exit For
                        Else
                            .DropDownItems.RemoveAt(ctr)
                        End If
                    Next

                    ' If no list entry equals the chosen text, this loop removes every entry,
                    ' including the navigator and deleted filters.
                    For ctr = (_filterList.Count - 1) To 0 Step -1
                        If _filterList(ctr) = mText Then
                            Exit For
                        Else
                            _filterList.RemoveAt(ctr)
                        End If
                    Next

                    ' With only one item left, the button and separator are hidden.
                    Dim itemsOnList As Boolean = (.DropDownItems.Count > 1)
                    .Visible = itemsOnList
                    sepFilter.Visible = itemsOnList

                End With

                ' Reapplies the filter from the trimmed list through UpdateCurrentFilter.
                FilterDataGrid(False)
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

#End Region

#Region "VIEW FORMATTING"

    ''' <summary>
    ''' Closes the column menu first, then opens the grid summary titled with the parent control's
    ''' text.
    ''' </summary>
    Private Sub miSummary_Click_1(sender As Object, e As EventArgs) Handles miSummary.Click
        Dim msg As String
        mnuCols.Close()

        msg = Parent.Text

        ShowGridSummary(DataGridView1, _tableName, msg & " Summary")

    End Sub

    ''' <summary>
    ''' Sets the deleted-view flag and, for a top-level worksheet only, appends " (Deleted)" to the
    ''' saved default caption or restores it. The grid colours are then updated to match.
    ''' </summary>
    Friend Sub SetViewStatus(isDeleted As Boolean)
        Try
            IsDeletedView = isDeleted
            If _isChildWorksheet = False Then
                If IsDeletedView Then
                    ParentForm.Text = _defaultCaption & " (Deleted)"
                Else
                    ParentForm.Text = _defaultCaption
                End If
            End If
            ColorByViewFormat()
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

#End Region

#Region "DELETED ROW FUNCTIONS"

    ''' <summary>
    ''' ShowDeletedView sets the flag and resets the filter list. FilterDataGrid then rebuilds it,
    ''' so the deleted-yes filter replaces the deleted-no filter before the view is refiltered.
    ''' </summary>
    Private Sub miViewDeleted_Click(sender As Object, e As EventArgs) Handles miViewDeleted.Click
        ShowDeletedView()
        FilterDataGrid()
    End Sub

    Friend Sub ShowDeletedView()
        Try
            SetViewStatus(True)
            ' The default clearFilters True drops the user's filters when switching to the deleted
            ' view. The flag must already be set here so the right deleted filter is chosen.
            UpdateCurrentFilter()
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miViewCurrent_Click(sender As Object, e As EventArgs) Handles miViewCurrent.Click
        ShowAllRecords()
    End Sub

#End Region

End Class
