''' <summary>
''' Provides keyboard search, column statistics and grouped summaries for DataGridView controls.
''' SearchDataGridColumn handles one key event per call and keeps the typed search text in the
''' caller's variable between calls, so the caller must pass the same string back each time.
''' ShowColumnStatistics builds a Count formula for the current column and relies on the private
''' CalculateAggregateValue to scan the visible rows and return count, sum, average, minimum and
''' maximum through ByRef arguments. ShowGridSummary asks the user for group-by and number columns,
''' remembers both choices in gPrefs per table, computes a count, totals and averages for each
''' distinct group with DataTable.Compute, and passes the result to ShowWorksheet. Exceptions raised
''' inside each routine's Try block are logged through gLogs.WriteToLog rather than passed to the
''' caller.
''' </summary>
Module mGridFunctions

    ''' <summary>
    ''' Incremental type-to-find over one column. searchLabelText carries the accumulated,
    ''' upper-cased search text between calls and receives the updated text, and selectedRow
    ''' receives the index of the row found. The column is selectedCol when it is 0 or more,
    ''' otherwise the column of the first selected cell; with neither, or when that column is
    ''' hidden, the call returns at once.
    ''' </summary>
    Friend Sub SearchDataGridColumn(ByRef dataGrid As DataGridView, ByRef searchLabelText As String, ByRef selectedRow As Integer, e As KeyEventArgs, _
                                Optional ByVal selectedCol As Int32 = -1, _
                                Optional ByVal useContains As Boolean = False)

        Dim sCol As Int32 = -1
        ' reHit becomes True only when Enter wraps from the last row to row 0, so the search below
        ' can test row 0 itself instead of starting after it.
        Dim reHit As Boolean = False
        Dim intLastPosition As Int32 = 0

        '---searchLabelText holds all user keys pressed so far
        If dataGrid.SelectedCells.Count > 0 Then sCol = dataGrid.SelectedCells(0).ColumnIndex

        If selectedCol > -1 Then sCol = selectedCol
        If sCol = -1 Then Exit Sub

        Dim sLabel As String = searchLabelText
        If Not dataGrid.Columns(sCol).Visible Then Exit Sub

        Try
            With dataGrid

                ' Grids with zero or one row are skipped entirely, so the key is not added to
                ' searchLabelText either.
                If .RowCount > 1 Then

                    Dim fireOnce As Boolean = False
                    Dim i As Int32 = 0, intRow As Int32 = -1
                    Dim strField As String = ""
                    Dim searchStr As String = ""

                    '---get search text from keypress event
                    searchStr = SwapKeyCodeForText(e)

                    ' Left and Right only move the column selection to an adjacent visible column
                    ' and return without touching the search text; a Control key press returns at
                    ' once so a modifier alone does not change the text.
                    Select Case e.KeyCode
                        Case Keys.Left
                            With dataGrid
                                If sCol > 0 AndAlso .Columns(sCol - 1).Visible Then
                                    sCol = sCol - 1
                                    .Columns(sCol).Selected = True
                                End If
                            End With
                            Exit Sub
                        Case Keys.Right
                            With dataGrid
                                If Not sCol + 1 > .Columns.Count - 1 Then
                                    If .Columns(sCol + 1).Visible Then
                                        sCol = sCol + 1
                                        .Columns(sCol).Selected = True
                                    End If
                                End If
                            End With
                            Exit Sub
                        Case Keys.ControlKey, Keys.Control
                            Exit Sub
                    End Select

                    '---test for these special keys
                    Select Case e.KeyCode
                        ' Backspace drops the last typed character, e.g. "ABC" becomes "AB";
                        ' searchStr is cleared so nothing is appended.
                        Case Keys.Back
                            searchStr = ""
                            '---remove last character (used Substring instead of Mid to handle short strings)
                            If sLabel.Length > 0 Then sLabel = sLabel.Substring(0, sLabel.Length - 1)
                        ' Enter keeps the text and moves on to the next match: the current row is
                        ' reselected so the search below starts after it, and on the last row row
                        ' 0 is selected and reHit set so the search restarts at the top with row 0
                        ' included. Enter with an empty text only suppresses the key press.
                        Case Keys.Enter
                            e.SuppressKeyPress = True
                            If sLabel.Length > 0 Then
                                If .SelectedRows.Count > 0 Then
                                    intLastPosition = .SelectedRows(0).Index
                                    .Rows(intLastPosition).Selected = False
                                    .CurrentRow.Selected = False
                                    If intLastPosition < .RowCount - 1 Then
                                        reHit = False
                                    Else
                                        intLastPosition = 0
                                        reHit = True
                                    End If
                                    .Rows(intLastPosition).Selected = True
                                ' In cell selection the selected cell is moved to the search
                                ' column on the same row.
                                ElseIf .SelectedCells.Count > 0 Then
                                    intLastPosition = .SelectedCells(0).RowIndex
                                    .SelectedCells(0).Selected = False
                                    .Rows(intLastPosition).Cells(sCol).Selected = True
                                End If
                            End If
                        Case Else
                            ' Any other key appends its text, so typing A then B searches for
                            ' "AB".
                            sLabel = sLabel & searchStr
                    End Select

                    ' The text is upper-cased here and each cell value is upper-cased below, which
                    ' makes the match case-insensitive; the caller gets back the text with any
                    ' asterisks still in it.
                    sLabel = sLabel.ToUpper
                    searchLabelText = sLabel

                    ' An asterisk at either end switches to substring matching and every asterisk
                    ' is removed, so "*ARK" or "ARK*" finds "BARK" as well as "ARKED".
                    If sLabel.StartsWith("*") Or sLabel.EndsWith("*") Then
                        useContains = True
                        sLabel = sLabel.Replace("*", "")
                    End If

                    If sLabel.Length > 0 Then
                        '---if any rows are selected and visible, start searching from that row (index + 1) thru bottom
                        If .SelectedRows.Count > 0 Then
                            intRow = .SelectedRows(0).Index
                            .Rows(intRow).Selected = False
                            .CurrentRow.Selected = False
                        ElseIf .SelectedCells.Count > 0 Then
                            intRow = .SelectedCells(0).RowIndex
                            .SelectedCells(0).Selected = False
                            .Rows(intRow).Cells(sCol).Selected = True
                        End If
                        '---ensure row exists 1 or more rows below selected
                        If intRow < .RowCount - 1 Then
                            ' After an Enter wrap row 0 is the selected row, so intRow is set back
                            ' to -1 to let row 0 be tested.
                            If intRow = 0 And reHit Then intRow = -1
                            ' First pass, from the row after the selection to the bottom, skipping
                            ' hidden rows and cells whose Value is Nothing. A hit records
                            ' selectedRow and scrolls to it; unlike the wrap-around pass below, it
                            ' does not reselect the row.
                            For i = intRow + 1 To .RowCount - 1
                                If Not .Rows(i).Cells(sCol).Value Is Nothing Then
                                    If .Rows(i).Visible Then
                                        strField = .Rows(i).Cells(sCol).Value.ToString.ToUpper
                                        ' Example: text "AB" matches "ABC" by prefix; "XAB"
                                        ' matches only when useContains is True.
                                        If strField.StartsWith(sLabel) Or (strField.Contains(sLabel) And useContains) Then
                                            selectedRow = i
                                            .FirstDisplayedScrollingRowIndex = i
                                            fireOnce = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        ' Wrap-around pass, run only when the first pass found nothing or was
                        ' skipped: it scans from row 0, so it can return the row the search
                        ' started from, and selects the hit as a whole row or as the search-column
                        ' cell depending on SelectionMode.
                        If Not fireOnce Then
                            For i = 0 To .RowCount - 1
                                If Not .Rows(i).Cells(sCol).Value Is Nothing Then
                                    If .Rows(i).Visible Then
                                        strField = .Rows(i).Cells(sCol).Value.ToString.ToUpper
                                        If strField.StartsWith(sLabel) Or (strField.Contains(sLabel) And useContains) Then
                                            selectedRow = i
                                            .FirstDisplayedScrollingRowIndex = i
                                            If .SelectionMode = DataGridViewSelectionMode.FullRowSelect Then
                                                .Rows(i).Selected = True
                                            Else
                                                .Rows(i).Cells(sCol).Selected = True
                                            End If
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                End If

            End With
        Catch ex As Exception
            ' The exception is logged and not rethrown; searchLabelText may already hold the new
            ' text at that point.
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Shows the count of the current column's values, plus minimum and maximum for every non-text
    ''' type and average and total for integer and numeric types, copies the message to the
    ''' clipboard and displays it. useSelectedRowsOnly limits the scan to selected rows.
    ''' </summary>
    Friend Sub ShowColumnStatistics(ByRef dtGridView As DataGridView, _
                                     Optional ByVal useSelectedRowsOnly As Boolean = False)

        ' A current cell is required; it is read before the Try, so a grid without one throws to
        ' the caller.
        Dim ndx As Int32 = dtGridView.CurrentCell.ColumnIndex
        Dim fieldName As String = dtGridView.Columns(ndx).Name
        Dim txtMsg As String = "Statistics for '" & fieldName.Replace("_", " ") & "':" & vbCrLf
        Dim useFieldType As String = ""
        Dim columnShowType As String = ""

        ' Object is used because these are passed ByRef to parameters of other types; VB copies
        ' each value in and converts the result back on return.
        Dim countTotal As Object = 0
        Dim minValue As Object = ""
        Dim maxValue As Object = ""
        Dim summaryValue As Object = 0
        Dim totalValue As Object = 0
        Dim averageValue As Double = 0.0
        Dim totalRecords As Double = 0.0

        useFieldType = TranslateSystemTypeToCustom(dtGridView.Columns(ndx).ValueType.ToString, False)
        Try
            ' Outputs are matched by position: summaryValue receives the sum and totalValue the
            ' average, which is why the lines below print totalRecords as the average and
            ' averageValue as the total.
            If CalculateAggregateValue(dtGridView, countTotal, summaryValue, totalValue, minValue, maxValue, "@Count([" & fieldName & "])", useSelectedRowsOnly) Then

                txtMsg &= "Count: " & countTotal.ToString & vbCrLf

                'NOTE - currently not supporting any other aggregate types
                '       (all datagrids should have some commonality (even anonymous))
                Select Case useFieldType
                    ' Text columns report only the count.
                    Case FLDTYPE_VARCHAR
                    Case Else
                        If useFieldType = FLDTYPE_DATE Then
                            ' Keeps the text before the first space of each date, dropping the
                            ' time part. A value without a space makes IndexOf return -1 and
                            ' Substring throw, and the Catch logs it with no message shown.
                            Dim sDate1 As String = minValue.ToString.Substring(0, minValue.ToString.IndexOf(" "))
                            Dim sDate2 As String = maxValue.ToString.Substring(0, maxValue.ToString.IndexOf(" "))
                            txtMsg &= "Minimum: " & sDate1 & vbCrLf
                            txtMsg &= "Maximum: " & sDate2 & vbCrLf
                        Else
                            ' Other non-text types are shown with two decimals.
                            txtMsg &= "Minimum: " & FormatNumber(minValue, 2).ToString & vbCrLf
                            txtMsg &= "Maximum: " & FormatNumber(maxValue, 2).ToString & vbCrLf
                        End If
                        ' Average and total are added only for integer and numeric types, so date
                        ' columns stop at minimum and maximum.
                        Select Case useFieldType
                            Case FLDTYPE_BIGINT, FLDTYPE_INT, FLDTYPE_NUMERIC
                                totalRecords = CDbl(totalValue)
                                averageValue = CDbl(summaryValue)
                                txtMsg &= "Average: " & FormatNumber(totalRecords, 2).ToString & vbCrLf
                                txtMsg &= "Total: " & FormatNumber(averageValue, 2).ToString & vbCrLf
                            Case Else
                        End Select
                End Select

                ' The clipboard gets the statistics before the notice line is appended, so pasted
                ' text does not include the notice.
                My.Computer.Clipboard.SetText(txtMsg)
                txtMsg &= vbCrLf & "This information has been copied to the Clipboard."
                MessageBox.Show(txtMsg, "Information")

            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Scans one column and returns its aggregates through the ByRef arguments in the order count,
    ''' sum, average, minimum, maximum. Returns True on success and False after a logged failure,
    ''' with every output zeroed; formula names the column and is overwritten with the bare function
    ''' name.
    ''' </summary>
    Private Function CalculateAggregateValue(ByRef dtGridView As DataGridView, ByRef countValue As Integer, ByRef totalValue As Double, ByRef averageValue As Double, ByRef minValue As Object, ByRef maxValue As Object, ByRef formula As String, Optional ByVal useSelectedRowsOnly As Boolean = False) As Boolean

        '        Called by:          Friend Sub ShowColumnStatistics
        '---returns count, total, average, minimum and maximum of the column named in the formula

        Dim strArr As String() = Nothing
        Dim useFieldType As String = FLDTYPE_VARCHAR
        Dim success As Boolean = True

        ' useDateValue holds the raw cell text, then the parsed date or number of that same cell.
        Dim useDateValue As Object = ""
        Dim fieldCount As Integer = 0
        Dim sum As Double = 0.0
        Dim minValue2 As Object = 0
        Dim maxValue2 As Object = 0
        Dim funcName As String = ""
        Dim colName As String = ""
        Dim bolIsUnique As Boolean = False

        Dim ndx As Integer = 0
        Dim c As Integer = 0

        Dim iMax As Integer = -1

        ' strArr keeps the lower-cased values already counted in the unique mode; iMax is its last
        ' used index, and -1 means the single slot made here is still free, so the first kept
        ' value overwrites it.
        ReDim strArr(0)

        ' Worked example: "@Count([Qty])" gives funcName = "@Count" and colName = "([Qty])", and after the
        ' strips funcName = "Count" and colName = "Qty". This runs before the Try, so a formula without "("
        ' makes Substring throw to the caller.
        funcName = formula.Substring(0, formula.IndexOf("("))
        colName = formula.Replace(funcName, "")

        funcName = funcName.Replace("@", "")
        colName = colName.Replace("(", "")
        colName = colName.Replace(")", "")
        colName = colName.Replace("[", "")
        colName = colName.Replace("]", "").Trim

        Try

            With dtGridView
                '---set the datatype
                useFieldType = TranslateSystemTypeToCustom(.Columns(colName).ValueType.ToString, False)
                ' Starting bounds for minimum and maximum that row values replace; dates start
                ' with a late minimum and an early maximum. Any other type is treated as text and
                ' gets no bound tracking, so both results stay 0.
                Select Case useFieldType
                    Case FLDTYPE_NUMERIC
                        minValue2 = 1000000000
                        maxValue2 = -100000000
                    Case FLDTYPE_BIGINT, FLDTYPE_INT
                        minValue2 = 1000000000
                        maxValue2 = -100000000
                    Case FLDTYPE_DATE
                        minValue2 = DateSerial(2499, 1, 1)
                        maxValue2 = DateSerial(1700, 1, 1)
                        useDateValue = minValue2
                    Case Else       '---varchar won't be sticking any sum values
                        useFieldType = FLDTYPE_VARCHAR
                End Select

                '---get only column field data from grid
                For ndx = 0 To .Rows.Count - 1
                    '---check to see if row is selected or if process should run against all rows
                    If (useSelectedRowsOnly And .Rows(ndx).Selected) Or Not useSelectedRowsOnly Then
                        With .Rows(ndx)
                            If Not .IsNewRow And .Visible Then
                                ' Writes an empty string into any cell whose Value is Nothing; the
                                ' length test below then skips it, so such cells are not counted.
                                If .Cells(colName).Value Is Nothing Then .Cells(colName).Value = ""
                                If Not .Cells(colName).Value Is Nothing Then
                                    useDateValue = .Cells(colName).Value.ToString
                                    ' Only non-empty text is counted. Text that IsNumeric accepts
                                    ' is added to sum whatever the column type, so a text column
                                    ' of digit strings still gets a sum.
                                    If useDateValue.Length > 0 Then
                                        ' A function name containing "unique" counts and sums each
                                        ' value once, compared case-insensitively; e.g. "A", "a",
                                        ' "B" give a count of 2. The "@Count" formula from
                                        ' ShowColumnStatistics does not contain it, so that caller
                                        ' counts every value.
                                        If funcName.ToLower.Contains("unique") Then
                                            bolIsUnique = False
                                            For c = 0 To strArr.GetUpperBound(0)
                                                If strArr(c) = useDateValue.ToLower Then
                                                    bolIsUnique = True
                                                    Exit For
                                                End If
                                            Next
                                            If Not bolIsUnique Then
                                                iMax += 1
                                                ReDim Preserve strArr(iMax)
                                                strArr(iMax) = useDateValue.ToLower
                                                If IsNumeric(useDateValue) Then sum += Double.Parse(useDateValue)
                                                fieldCount += 1
                                            End If
                                        Else
                                            If IsNumeric(useDateValue) Then sum += Double.Parse(useDateValue)
                                            fieldCount += 1
                                        End If
                                        ' Minimum and maximum use the parsed value, so dates
                                        ' compare as dates and numbers as numbers rather than as
                                        ' text; values failing IsDate or IsNumeric are counted
                                        ' above but leave the bounds alone.
                                        Select Case useFieldType
                                            Case FLDTYPE_DATE
                                                If IsDate(useDateValue) Then
                                                    useDateValue = DateValue(useDateValue)
                                                    If useDateValue < minValue2 Then minValue2 = useDateValue
                                                    If useDateValue > maxValue2 Then maxValue2 = useDateValue
                                                End If
                                            Case FLDTYPE_BIGINT, FLDTYPE_INT, FLDTYPE_NUMERIC
                                                If IsNumeric(useDateValue) Then
                                                    useDateValue = Double.Parse(useDateValue)
                                                    If useDateValue < minValue2 Then minValue2 = useDateValue
                                                    If useDateValue > maxValue2 Then maxValue2 = useDateValue
                                                End If
                                            Case Else
                                        End Select
                                    End If
                                End If
                            End If
                        End With
                    End If
                Next

            End With

            countValue = fieldCount
            totalValue = sum
            ' With no counted values this is 0.0 divided by 0, which yields NaN rather than an
            ' error.
            averageValue = sum / fieldCount
            minValue = minValue2
            maxValue = maxValue2
            ' ShowColumnStatistics passes a string expression here, so this assignment reaches
            ' only a temporary and that caller sees no change.
            formula = funcName     '---will contain just formula for processing

        Catch ex As Exception
            ' On any error all outputs are reset to 0 and False is returned, so
            ' ShowColumnStatistics shows no message.
            success = False
            countValue = 0
            totalValue = 0.0
            averageValue = 0.0
            minValue = 0
            maxValue = 0
            gLogs.WriteToLog(ex, True, "")
        Finally
            '---cleanup
            strArr = Nothing
        End Try

        Return success

    End Function

    ''' <summary>
    ''' Builds a grouped summary of the grid: the user picks text or date columns to group by and
    ''' number columns to summarize, and each distinct combination of group values becomes one row
    ''' holding a count and, for each number column, its total and average, shown through
    ''' ShowWorksheet. Both choices are saved in gPrefs under keys made from tableName and become
    ''' the default checks on the next run.
    ''' </summary>
    Friend Sub ShowGridSummary(ByRef dtGridView As DataGridView, _
                                      ByVal tableName As String, _
                         Optional ByVal worksheetCaption As String = "Summary")

        ' Placeholder tokens written into the filter template and later replaced with each group's
        ' values; the group's position is appended, e.g. TEXTVALUE0 for the first group column.
        Const cDATEVALUE As String = "DATEVALUE"
        Const cTEXTVALUE As String = "TEXTVALUE"

        ' allFields, allCaptions, allFieldTypes and allFieldFormats are parallel lists in which
        ' index n describes the same column; every caption-to-name lookup below depends on that.
        Dim items As New ArrayList
        Dim allFields As New ArrayList
        Dim allCaptions As New ArrayList
        Dim allFieldFormats As New ArrayList
        Dim allFieldTypes As New ArrayList
        Dim textDateFields As New ArrayList
        Dim valuesToFilter As New List(Of String)

        Dim sqlSummaryFields As String = ""
        Dim sqlSummarySortFields As String = ""
        Dim sqlSummaryFormats As String = ""
        Dim sqlSortFields As String = ""

        Dim dtSummary As DataTable = Nothing
        Dim selectedItems As String = ""
        Dim fieldType As String = ""
        Dim textDateFieldsSelected As Boolean = False
        Dim numberFieldsSelected As Boolean = False

        Dim worksheetCaptions As String = ""
        Dim infCtr As Integer = 0
        Dim rowNum As Integer = 0

        Try

            With dtGridView
                ' Only visible columns are considered. Integer columns named Item_No or
                ' Reference_No and columns of unrecognised types get an empty name and are left
                ' out; the integer branch adds a format only when it keeps the column, which keeps
                ' allFieldFormats aligned with allFields.
                For infCtr = 0 To .Columns.Count - 1
                    If .Columns(infCtr).Visible Then
                        Dim sFieldName As String = .Columns(infCtr).Name
                        Dim sFieldCaption As String = .Columns(infCtr).HeaderText
                        ' A column without header text is captioned from its name with underscores
                        ' turned into spaces.
                        If sFieldCaption.Length = 0 Then sFieldCaption = sFieldName.Replace("_", " ")
                        fieldType = TranslateSystemTypeToCustom(dtGridView.Columns(infCtr).ValueType.ToString, False)
                        Select Case fieldType
                            Case FLDTYPE_VARCHAR
                                allFieldFormats.Add("")
                                textDateFieldsSelected = True
                            Case FLDTYPE_DATE
                                allFieldFormats.Add("d")
                                textDateFieldsSelected = True
                            Case FLDTYPE_BIGINT, FLDTYPE_INT
                                If sFieldName <> "Item_No" And sFieldName <> "Reference_No" Then
                                    allFieldFormats.Add("n0")
                                    numberFieldsSelected = True
                                Else
                                    sFieldName = ""
                                End If
                            Case FLDTYPE_NUMERIC
                                allFieldFormats.Add("n2")
                                numberFieldsSelected = True
                            Case Else
                                sFieldName = ""
                        End Select
                        If sFieldName.Length > 0 Then
                            allFields.Add(sFieldName)
                            allCaptions.Add(sFieldCaption)
                            allFieldTypes.Add(fieldType)
                        End If
                    End If
                Next

                '---ensure there are items we can group by
                If Not textDateFieldsSelected Then
                    MessageBox.Show("There are no text or date fields to Group By.", _
                                    "No Text or Date Fields", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                    Exit Sub
                End If

                '---ensure there are items to sum
                If Not numberFieldsSelected Then
                    MessageBox.Show("There are no number fields to Summarize.", _
                                    "No Number Fields", _
                                    MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                    Exit Sub
                End If

                '---present user with available grouping fields
                selectedItems = gPrefs.ReadSetting("GridSummary", tableName & "_SummaryFields", False)
                If selectedItems.Length > 0 Then
                    Dim savedItems As String() = selectedItems.Split("|"c)
                    items = New ArrayList
                    For Each itm As String In savedItems
                        items.Add(itm)
                    Next
                    savedItems = Nothing
                End If

                ' Only text and date captions are offered for grouping; the dialog works with
                ' captions, so each chosen caption is mapped back to its column name below.
                For infCtr = 0 To allFields.Count - 1
                    Select Case allFieldTypes.Item(infCtr).ToString
                        Case FLDTYPE_VARCHAR, FLDTYPE_DATE
                            textDateFields.Add(allCaptions.Item(infCtr).ToString)
                        Case Else
                            '---these values are non-sorting captions, so leave out of selection list
                    End Select
                Next

                '---must have at least one selected column to group by
                'parameters are: master ArrayList of items, then a subset of items to add defaults, then dialog label
                Dim textDateFieldsCaptions As ArrayList = ShowCheckListBox(textDateFields, items, "Choose Summary (Group By) Field(s)", False, False, False)
                ' A Nothing or empty choice ends the summary without a message.
                If Not textDateFieldsCaptions Is Nothing Then
                    If textDateFieldsCaptions.Count > 0 Then
                        Dim sqlFilterFields As String = ""
                        ' arrayOfFieldNames holds the chosen column names in dialog order and is
                        ' later used to pick the distinct group combinations.
                        Dim arrayOfFieldNames(textDateFieldsCaptions.Count - 1) As String
                        For infCtr = 0 To textDateFieldsCaptions.Count - 1
                            Dim sFldName As String = textDateFieldsCaptions(infCtr).ToString
                            Dim blnIsDateField As Boolean = False

                            ' Caption-to-name lookup: the first matching caption wins, so two
                            ' columns with the same caption resolve to the first of them.
                            For rowNum = 0 To allCaptions.Count - 1
                                If allCaptions.Item(rowNum).ToString = sFldName Then
                                    sFldName = allFields.Item(rowNum).ToString
                                    blnIsDateField = (allFieldTypes.Item(rowNum).ToString = FLDTYPE_DATE)
                                    Exit For
                                End If
                            Next
                            arrayOfFieldNames(infCtr) = sFldName
                            sqlSortFields &= sFldName & " ASC, "
                            ' Example: grouping by text column Region then date column Ship_Date
                            ' builds "Region = 'TEXTVALUE0' AND Ship_Date = #DATEVALUE1# AND ",
                            ' whose trailing AND is trimmed further down.
                            If blnIsDateField Then
                                ' set value=#DATEVALUE0#
                                sqlFilterFields &= sFldName & " = #" & cDATEVALUE & infCtr.ToString & "# AND "
                                sqlSummaryFields &= sFldName & "|"
                                sqlSummarySortFields &= FLDTYPE_DATE & "|"
                                sqlSummaryFormats &= "d|"
                            Else
                                ' set value='TEXTVALUE0' AND
                                sqlFilterFields &= sFldName & " = '" & cTEXTVALUE & infCtr.ToString & "' AND "
                                sqlSummaryFields &= sFldName & "|"
                                sqlSummarySortFields &= FLDTYPE_VARCHAR & "|"
                                sqlSummaryFormats &= "|"
                            End If
                        Next

                        '---save the items to prefs
                        selectedItems = ""
                        ' Captions rather than column names are saved, matching what the dialog
                        ' shows on the next run.
                        For infCtr = 0 To textDateFieldsCaptions.Count - 1
                            selectedItems &= textDateFieldsCaptions.Item(infCtr).ToString & "|"
                        Next
                        selectedItems = selectedItems.TrimEnd("|"c)
                        gPrefs.SaveSetting("GridSummary", tableName & "_SummaryFields", selectedItems, False)

                        '---add counts to field lists, counts are ints
                        sqlSummaryFields &= "Total_Count|"
                        sqlSummarySortFields &= FLDTYPE_INT & "|"
                        sqlSummaryFormats &= "|"

                        ' Example: "Region ASC, Ship_Date ASC, " becomes "Region ASC, Ship_Date
                        ' ASC" for DataView.Sort.
                        sqlSortFields = sqlSortFields.Trim
                        sqlSortFields = sqlSortFields.TrimEnd(","c)

                        '---show dialog to get numbers to summarize
                        items = New ArrayList
                        selectedItems = gPrefs.ReadSetting("GridSummary", tableName & "_NumberFields", False)
                        If selectedItems.Length > 0 Then
                            Dim savedItems As String() = selectedItems.Split("|"c)
                            items = New ArrayList
                            For Each itm As String In savedItems
                                items.Add(itm)
                            Next
                            savedItems = Nothing
                        End If

                        '---present user with fields
                        textDateFields = New ArrayList
                        For infCtr = 0 To allFields.Count - 1
                            Select Case allFieldTypes.Item(infCtr).ToString
                                Case FLDTYPE_INT, FLDTYPE_BIGINT, FLDTYPE_NUMERIC
                                    textDateFields.Add(allCaptions.Item(infCtr).ToString)
                                Case Else
                                    '---these values are not number captions, so leave out of selection list
                            End Select
                        Next

                        items = ShowCheckListBox(textDateFields, items, "Choose Which Number Fields to Summarize", False, False, False)
                        ' items now holds the chosen number captions; an empty choice ends the
                        ' summary.
                        If items.Count = 0 Then
                            Exit Sub
                        End If

                        selectedItems = ""
                        For infCtr = 0 To items.Count - 1
                            selectedItems &= items.Item(infCtr).ToString & "|"
                        Next
                        selectedItems = selectedItems.TrimEnd("|"c)
                        gPrefs.SaveSetting("GridSummary", tableName & "_NumberFields", selectedItems, False)

                        '---each number field gets a total and an average field
                        For infCtr = 0 To items.Count - 1
                            Dim sFldName As String = items(infCtr).ToString
                            Dim sFldFormat As String = ""

                            For rowNum = 0 To allCaptions.Count - 1
                                If allCaptions.Item(rowNum).ToString = sFldName Then
                                    sFldName = allFields.Item(rowNum).ToString
                                    sFldFormat = allFieldFormats.Item(rowNum).ToString
                                    Exit For
                                End If
                            Next

                            sqlSummaryFields &= sFldName & "_Total|"
                            sqlSummaryFields &= sFldName & "_Average|"

                            Select Case sFldFormat
                                Case "n0"
                                    sqlSummarySortFields &= FLDTYPE_BIGINT & "|" & FLDTYPE_BIGINT & "|"
                                    sqlSummaryFormats &= "n0|n0|"
                                Case Else
                                    sqlSummarySortFields &= FLDTYPE_NUMERIC & "|" & FLDTYPE_NUMERIC & "|"
                                    sqlSummaryFormats &= "n2|n2|"
                            End Select
                        Next

                        sqlFilterFields = sqlFilterFields.Trim
                        ' Removes the final AND left by the per-column loop.
                        If sqlFilterFields.EndsWith("AND") Then
                            sqlFilterFields = sqlFilterFields.Substring(0, sqlFilterFields.Length - 3).Trim
                        End If

                        sqlSummaryFields = sqlSummaryFields.TrimEnd("|"c)
                        sqlSummarySortFields = sqlSummarySortFields.TrimEnd("|"c)
                        sqlSummaryFormats = sqlSummaryFormats.TrimEnd("|"c)

                        ' KeyID is put first in all three lists, so the summary table's column
                        ' order is KeyID, the group columns, Total_Count, then the _Total and
                        ' _Average pairs.
                        sqlSummaryFields = "KeyID|" & sqlSummaryFields
                        sqlSummarySortFields = "VARCHAR|" & sqlSummarySortFields
                        sqlSummaryFormats = "|" & sqlSummaryFormats

                        ' CreateEmptyTable receives names and types as parallel "|"-separated
                        ' strings; a Nothing result ends the summary without a message.
                        dtSummary = CreateEmptyTable(sqlSummaryFields, sqlSummarySortFields, "Summary", False)
                        If Not dtSummary Is Nothing Then
                            '---get distinct values and loop thru
                            Dim dv As DataView = CType(dtGridView.DataSource, DataView)

                            If sqlSortFields.Length > 0 Then dv.Sort = sqlSortFields
                            ' dt is a sorted copy of the rows the view exposes, so a filter on the
                            ' view also limits the summary.
                            Dim dt As DataTable = dv.ToTable

                            If Not dt Is Nothing Then
                                ' ToTable with distinct set to True keeps one row per unique
                                ' combination of the group columns.
                                Dim dtDistinct As DataTable = dt.DefaultView.ToTable(True, arrayOfFieldNames)
                                If Not dtDistinct Is Nothing Then

                                    Dim fieldNames() As String = sqlSummaryFields.Split("|"c)
                                    Dim fieldTypes() As String = sqlSummarySortFields.Split("|"c)

                                    '--- rows in dtDistinct represent the summary fields, with a COUNTS field added to END
                                    For Each rowRead As DataRow In dtDistinct.Rows

                                        '---next need to provide filter (field1 = VALUE0 AND field2 = VALUE1 ...)
                                        Dim sql As String = sqlFilterFields
                                        Dim flag As Boolean
                                        'following loop updates sql variable
                                        For infCtr = 0 To textDateFieldsCaptions.Count - 1
                                            Dim fldName As String = textDateFieldsCaptions.Item(infCtr).ToString
                                            Dim blnIsDateField As Boolean = False

                                            For rowNum = 0 To allCaptions.Count - 1
                                                If allCaptions.Item(rowNum).ToString = fldName Then
                                                    fldName = allFields.Item(rowNum).ToString
                                                    blnIsDateField = (allFieldTypes.Item(rowNum).ToString = FLDTYPE_DATE)
                                                    Exit For
                                                End If
                                            Next

                                            If blnIsDateField Then
                                                If rowRead(fldName) Is DBNull.Value Then
                                                    sql = sql.Replace(" = #DATEVALUE" & infCtr.ToString & "#", " IS NULL")
                                                Else
                                                    sql = sql.Replace(cDATEVALUE & infCtr.ToString, rowRead(fldName).ToString)
                                                End If
                                            Else        '---rowRead(fldName) can never be DBNull.Value with text fields
                                                Dim tmpVal As String = rowRead(fldName).ToString.Replace("'", "''")
                                                sql = sql.Replace(cTEXTVALUE & infCtr.ToString, tmpVal)
                                            End If
                                        Next

                                        'do one check on values already added
                                        flag = True
                                        ' The lower-cased filter is the duplicate key, so distinct
                                        ' rows whose group values differ only in letter case give
                                        ' one summary row.
                                        If Not valuesToFilter.Contains(sql.ToLower) Then
                                            valuesToFilter.Add(sql.ToLower)
                                        Else
                                            flag = False
                                        End If

                                        If flag Then
                                            Dim aNewRow As DataRow = dtSummary.NewRow

                                            '---now get totals for each field processed
                                            Dim obj As Object = dt.Compute("COUNT(KeyID)", sql)
                                            Dim totalCount As Integer = 0
                                            If Not obj Is Nothing Then
                                                If IsNumeric(obj) Then totalCount = CInt(obj)
                                            End If
                                            aNewRow.Item("Total_Count") = totalCount

                                            For infCtr = 0 To textDateFieldsCaptions.Count - 1
                                                Dim fldName As String = textDateFieldsCaptions.Item(infCtr).ToString
                                                ' The empty caption is built from the chosen caption
                                                ' before it is mapped to the column name, e.g.
                                                ' caption "Sales Rep" shows "<Empty Sales Rep>" for
                                                ' a blank value.
                                                Dim emptyCaption As String = "<Empty " & fldName.Replace("_", " ") & ">"
                                                Dim blnIsDateField As Boolean = False

                                                For rowNum = 0 To allCaptions.Count - 1
                                                    If allCaptions.Item(rowNum).ToString = fldName Then
                                                        fldName = allFields.Item(rowNum).ToString
                                                        blnIsDateField = (allFieldTypes.Item(rowNum).ToString = FLDTYPE_DATE)
                                                        Exit For
                                                    End If
                                                Next

                                                If blnIsDateField Then
                                                    If rowRead(fldName) Is DBNull.Value Then
                                                        '---null dates stay null
                                                        aNewRow.Item(fldName) = DBNull.Value
                                                    Else
                                                        If rowRead(fldName).ToString.Length > 0 Then emptyCaption = rowRead(fldName).ToString
                                                        aNewRow.Item(fldName) = emptyCaption
                                                    End If
                                                Else
                                                    ' Text groups with an empty value show the <Empty
                                                    ' ...> caption instead of a blank cell.
                                                    If rowRead(fldName).ToString.Length > 0 Then emptyCaption = rowRead(fldName).ToString
                                                    aNewRow.Item(fldName) = emptyCaption
                                                End If
                                            Next

                                            For infCtr = 0 To items.Count - 1
                                                Dim totalValue As Double = 0.0
                                                Dim fldName As String = items.Item(infCtr).ToString
                                                'get field name actually used for aggregate value
                                                For rowNum = 0 To allCaptions.Count - 1
                                                    If allCaptions.Item(rowNum).ToString = fldName Then
                                                        fldName = allFields.Item(rowNum).ToString
                                                        Exit For
                                                    End If
                                                Next
                                                ' SUM and AVG over the group's rows; Compute gives
                                                ' DBNull when there is nothing to aggregate, which
                                                ' fails IsNumeric and leaves 0. The mapped column
                                                ' name also names the target _Total and _Average
                                                ' columns.
                                                obj = dt.Compute("SUM(" & fldName & ")", sql)
                                                If Not obj Is Nothing Then
                                                    If IsNumeric(obj) Then totalValue = CDbl(obj)
                                                End If
                                                aNewRow.Item(fldName & "_Total") = totalValue

                                                totalValue = 0.0
                                                obj = dt.Compute("AVG(" & fldName & ")", sql)
                                                If Not obj Is Nothing Then
                                                    If IsNumeric(obj) Then totalValue = CDbl(obj)
                                                End If
                                                aNewRow.Item(fldName & "_Average") = totalValue
                                            Next

                                            dtSummary.Rows.Add(aNewRow)
                                        End If
                                    Next

                                    ' No summary rows means no group produced a row, and the user
                                    ' gets a message instead of an empty sheet.
                                    If dtSummary.Rows.Count > 0 Then
                                        '---use new table and override with captions
                                        For infCtr = 0 To dtSummary.Columns.Count - 1
                                            Dim fieldName As String = dtSummary.Columns.Item(infCtr).ColumnName
                                            Dim fieldCaption As String = fieldName.Replace("_", " ")
                                            Dim useField As String = ""

                                            If fieldName.EndsWith("_Total") Then
                                                useField = "_Total"
                                            ElseIf fieldName.EndsWith("_Average") Then
                                                useField = "_Average"
                                            End If

                                            If useField.Length > 0 Then
                                                fieldName = fieldName.Replace(useField, "")
                                                useField = useField.Replace("_", "")
                                            End If

                                            For rowNum = 0 To allFields.Count - 1
                                                If allFields.Item(rowNum).ToString = fieldName Then
                                                    fieldCaption = allCaptions.Item(rowNum).ToString
                                                    Exit For
                                                End If
                                            Next

                                            If useField.Length > 0 Then
                                                ' The suffix is skipped when the caption already
                                                ' contains that word, so a caption "Sub Total" stays
                                                ' "Sub Total" for its _Total column.
                                                If Not fieldCaption.Contains(useField) Then
                                                    fieldCaption &= " " & useField
                                                End If
                                            End If

                                            worksheetCaptions &= fieldCaption & "|"
                                        Next
                                        worksheetCaptions = worksheetCaptions.TrimEnd("|"c)
                                        UserPrefSave("Summary-Grid", "SheetColAlign", "", False) 'delete the old alignment for little columns

                                        ' worksheetCaptions lists the captions in the same
                                        ' "|"-separated order as the summary table's columns.
                                        ShowWorksheet(dtSummary, "Summary", True, worksheetCaption, worksheetCaptions)
                                    Else
                                        MessageBox.Show("Unable to compile Summary Information.", "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End If
                                    fieldNames = Nothing
                                    fieldTypes = Nothing
                                    dtDistinct = Nothing
                                End If
                                dt = Nothing
                                dv = Nothing
                            End If
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            ' Failures are logged, not shown or rethrown; choices already made in the dialogs stay
            ' saved in gPrefs.
            gLogs.WriteToLog(ex, True, "")
        Finally
            'cleanup
            allFields = Nothing
            allFieldTypes = Nothing
            allCaptions = Nothing
            allFieldFormats = Nothing
            items = Nothing
            textDateFields = Nothing
            valuesToFilter = Nothing
        End Try

    End Sub

End Module
