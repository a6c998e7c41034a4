' Four custom reshaping routines for a DataTable that the caller passes ByRef. Each returns True
' on success, or False after writing any exception to WriteToLog. Unrelationalize adds one column
' for each distinct label value and copies each row's value into its label's column.
' SplitMultiValues builds a new table with one row per delimited piece, optionally spreading
' number fields over the pieces. DeduplicateRows numbers the rows in a temporary column, removes
' the numbers the dedup helper returns, then drops that column. StackFields replaces the table
' with a single text column of report lines.
Partial Module mData

#Region "***** Custom for this project"

    ''' <summary>
    ''' Rows are never removed: the original columns stay, and each row fills at most one of the new
    ''' columns. Returns False without changes when the table is Nothing or either field is missing,
    ''' and returns True when sourceField has no distinct values.
    ''' </summary>
    Private Function CustomDataUnrelationalize(ByRef dataTbl As DataTable, sourceField As String, dataField As String) As Boolean
        'Purpose: Custom: Turn data columns back into rows (un-relationalize data) using sourceField and dataField as keys.
        'Inputs:  Data table, field to use as labels, field to use as values.
        'Assumes: Data fields match label fields, which match original field names.

        Dim retVal As Boolean = False
        ' Actual names of the new columns (cleaned and made unique), parallel by index to
        ' allDatafields.
        Dim olddatafields As String() = Nothing
        ' Type names for the new columns, all equal to fldTypeValue, parallel to olddatafields.
        Dim newdatafields As String() = Nothing
        ' Raw label text, compared against each row's sourceField value to find the target column.
        Dim allDatafields() As String = Nothing

        Dim allFldValues As String = ""
        Dim allFldTypes As String = ""
        Dim fldTypeValue As String = ""

        Dim intI As Integer = 0
        Dim intX As Integer = 0

        Try

            If dataTbl Is Nothing Then Return retVal
            If dataTbl.Columns.Contains(sourceField) = False Or dataTbl.Columns.Contains(dataField) = False Then Return retVal

            ' Distinct values of sourceField, one row each, used as the new column labels.
            Dim tmpTable As DataTable = dataTbl.DefaultView.ToTable(True, sourceField)
            If tmpTable IsNot Nothing Then
                If tmpTable.Rows.Count > 0 Then

                    ' All new columns take dataField's type, since they hold its values, and
                    ' every dataField value is converted to that type below.
                    fldTypeValue = dataTbl.Columns(dataField).DataType.ToString
                    ' Converted to the module's FLDTYPE_ names so it can drive the Select Case
                    ' below and the column creation.
                    fldTypeValue = TranslateSystemTypeToCustom(fldTypeValue, False)

                    For intI = 0 To tmpTable.Rows.Count - 1
                        Dim newKey As String = tmpTable.Rows(intI).Item(sourceField).ToString
                        ' Labels and types are pipe-joined here and split again below, e.g. labels
                        ' A and B give "A|B|", trimmed to "A|B", then {"A","B"}.
                        allFldValues &= newKey & "|"
                        allFldTypes &= fldTypeValue & "|"
                    Next intI

                    If allFldValues.Length > 0 Then
                        allFldValues = allFldValues.Substring(0, allFldValues.Length - 1)
                        allFldTypes = allFldTypes.Substring(0, allFldTypes.Length - 1)
                        allDatafields = allFldValues.Split("|".ToCharArray)
                        newdatafields = allFldTypes.Split("|".ToCharArray)

                        olddatafields = New String(allDatafields.GetUpperBound(0)) {}

                        'Save old fields, create new ones.
                        For intI = 0 To allDatafields.GetUpperBound(0)
                            ' Clashes with existing columns get a numeric suffix on the cleaned
                            ' base, e.g. "Qty" becomes "Qty_1", or "Qty_2" if "Qty_1" also exists.
                            Dim newFieldName As String = gText.CleanupTableName(allDatafields(intI), True)
                            olddatafields(intI) = newFieldName
                            intX = 0
                            Do While dataTbl.Columns.Contains(newFieldName)
                                intX += 1
                                newFieldName = olddatafields(intI) & "_" & intX.ToString
                            Loop
                            olddatafields(intI) = newFieldName
                        Next intI

                        'oldDataFlds() = list of field names to be added (all original labels).
                        'newdatafields() = canned field type names corresponding to each sourceField value.

                        'Create new fields to hold data corresponding to ach label.
                        If AppendFieldsToTable(dataTbl, olddatafields, newdatafields, dataTbl.TableName, "", False) Then

                            ' Each row writes only the column whose label equals its own
                            ' sourceField text; other new columns keep the value they were created
                            ' with.
                            For intI = 0 To dataTbl.Rows.Count - 1
                                dataTbl.Rows(intI).BeginEdit()

                                ' Rows lacking either the label or the value are left without a
                                ' value in every new column.
                                If FieldHasValue(dataTbl.Rows(intI), sourceField) And FieldHasValue(dataTbl.Rows(intI), dataField) Then
                                    Dim newFldName As Object = dataTbl.Rows(intI).Item(sourceField)
                                    Dim newValue As Object = dataTbl.Rows(intI).Item(dataField)

                                    Select Case fldTypeValue
                                        Case FLDTYPE_INT, FLDTYPE_BIGINT, FLDTYPE_NUMERIC
                                            ' Non-numeric values become 0 rather than being
                                            ' skipped, so numeric columns always get a number.
                                            If IsNumeric(newValue) = False Then newValue = 0
                                            For intX = 0 To allDatafields.GetUpperBound(0)
                                                ' Matching uses the raw label, but the write uses
                                                ' olddatafields at the same index, because the
                                                ' column name may differ from the label after
                                                ' cleanup.
                                                If allDatafields(intX) = newFldName.ToString Then
                                                    Select Case fldTypeValue
                                                        Case FLDTYPE_INT : dataTbl.Rows(intI).Item(olddatafields(intX)) = CInt(newValue)
                                                        Case FLDTYPE_BIGINT : dataTbl.Rows(intI).Item(olddatafields(intX)) = CLng(newValue)
                                                        Case FLDTYPE_NUMERIC : dataTbl.Rows(intI).Item(olddatafields(intX)) = CDbl(newValue)
                                                    End Select
                                                    Exit For
                                                End If
                                            Next intX
                                        Case FLDTYPE_DATE
                                            ' Values that are not dates are skipped, so the cell
                                            ' is not written.
                                            If IsDate(newValue) Then
                                                For intX = 0 To allDatafields.GetUpperBound(0)
                                                    If allDatafields(intX) = newFldName.ToString Then
                                                        dataTbl.Rows(intI).Item(olddatafields(intX)) = CDate(newValue)
                                                        ' Exit Select leaves both the loop and the type
                                                        ' switch once the value is stored.
                                                        Exit Select
                                                    End If
                                                Next intX
                                            End If
                                        Case Else
                                            For intX = 0 To allDatafields.GetUpperBound(0)
                                                If allDatafields(intX) = newFldName.ToString Then
                                                    ' For VARCHAR, a value over 255 characters is cut to
                                                    ' its first 254, e.g. 300 characters become 254.
                                                    If fldTypeValue = FLDTYPE_VARCHAR Then If newValue.ToString.Length > 255 Then newValue = newValue.ToString.Substring(0, 254)
                                                    dataTbl.Rows(intI).Item(olddatafields(intX)) = newValue.ToString
                                                    Exit For
                                                End If
                                            Next intX
                                    End Select

                                End If

                                dataTbl.Rows(intI).EndEdit()

                            Next intI

                        Else
                            ' Exit Try skips the success flag, so a failed column append returns
                            ' False; Finally still runs.
                            Exit Try
                        End If

                    End If

                End If
                tmpTable = Nothing
            End If

            retVal = True

        Catch ex As Exception
            ' Cells written before the exception stay in the table; only the return value reports
            ' failure.
            WriteToLog(ex, False, "")
            retVal = False
        Finally
            olddatafields = Nothing
            newdatafields = Nothing
            allDatafields = Nothing
        End Try
        Return retVal

    End Function

    ''' <summary>
    ''' Produces a new table with one copy of each source row per delimited piece of fldToSplit.
    ''' numberFlds is a semicolon list of number columns: option "02" divides them among the pieces,
    ''' "03" keeps them on the first piece only, and any other option leaves them copied unchanged.
    ''' The result replaces dataTbl.
    ''' </summary>
    Private Function CustomDataSplitMultiValues(ByRef dataTbl As DataTable, fldToSplit As String,
                                                fldDelim As String, numberFlds As String, numberDivOpt As String) As Boolean
        'Purpose: Custom split multi-value field into rows.
        'Inputs:  All info specified from menu options.
        'Notes: Custom code.
        'Returns: True on success, false on error.

        Dim retVal As Boolean = False
        Dim newtable As DataTable = Nothing
        Dim fieldnames() As String = Nothing
        Dim fieldtypes() As String = Nothing
        ' Trimmed number-field names, with varNumNewFlds holding their type names at the same
        ' index (Nothing when the name is not a column).
        Dim varNumOrigFlds() As String = Nothing
        Dim varNumNewFlds() As String = Nothing

        ' Per source row, the original value of each number field, with DBNull turned into 0.
        Dim fldValue As Object() = Nothing

        'fieldtypes() = canned field type names corresponding to each column.
        Dim total As Double = 0
        Dim divisor As Double = 0
        Dim newNumFld As Object = Nothing
        Dim iRow As DataRow = Nothing
        ' Type of the split field; when the table has rows and fldToSplit is not a column, the row
        ' read below throws, and the function logs the error and returns False.
        Dim fldType As String = ""
        Dim sType As String = ""

        Dim intI As Integer = 0
        Dim intX As Integer = 0
        Dim intZ As Integer = 0

        Try

            If dataTbl IsNot Nothing Then

                'Build a string array of all fields in the dataTbl1.
                fieldnames = New String(dataTbl.Columns.Count - 1) {}
                fieldtypes = New String(dataTbl.Columns.Count - 1) {}

                For intI = 0 To dataTbl.Columns.Count - 1
                    fieldnames(intI) = dataTbl.Columns(intI).ColumnName
                    sType = dataTbl.Columns(fieldnames(intI)).DataType.ToString
                    fieldtypes(intI) = TranslateSystemTypeToCustom(sType, False)
                    If fldToSplit = fieldnames(intI) Then
                        fldType = fieldtypes(intI)
                    End If
                Next intI

                'Get the new header fields (if any).
                If numberFlds.Length > 0 Then
                    ' E.g. "Qty; Cost" gives {"Qty","Cost"} after the trim below.
                    varNumOrigFlds = numberFlds.Split(";".ToCharArray)
                    varNumNewFlds = New String(varNumOrigFlds.GetUpperBound(0)) {}
                    fldValue = New Object(varNumOrigFlds.GetUpperBound(0)) {}
                    For intI = 0 To varNumOrigFlds.GetUpperBound(0)
                        varNumOrigFlds(intI) = varNumOrigFlds(intI).Trim
                        fldValue(intI) = 0

                        For intX = 0 To fieldnames.GetUpperBound(0)
                            If varNumOrigFlds(intI) = fieldnames(intX) Then
                                varNumNewFlds(intI) = fieldtypes(intX)
                                Exit For
                            End If
                        Next intX

                    Next intI
                End If

                ' The delimiter may be written in brackets, so "[;]" becomes ";", and ">" stands
                ' for tab; only its first character is used by the Split below.
                If fldDelim.Length > 0 Then
                    fldDelim = fldDelim.TrimStart("[")
                    fldDelim = fldDelim.TrimEnd("]")
                    If fldDelim = ">" Then fldDelim = vbTab
                Else
                    WriteErrorLog("No delimiter specified.", "", False)
                    Exit Try
                End If

                ' Copy then Clear keeps the full column schema but no rows.
                newtable = dataTbl.Copy
                newtable.Rows.Clear()

                For intI = 0 To dataTbl.Rows.Count - 1

                    'Split the single field into multiple fields with multiple rows, based on the delimiter.
                    Dim tmpTempFld As String = dataTbl.Rows(intI).Item(fldToSplit).ToString
                    ' An empty field splits into one empty piece, so each source row still yields
                    ' at least one output row.
                    Dim varTempArray() As String = tmpTempFld.Split(CChar(fldDelim))
                    If varNumOrigFlds IsNot Nothing Then
                        For intZ = 0 To varNumOrigFlds.GetUpperBound(0)
                            ' Captured from the source row once, so every piece divides the same
                            ' original total.
                            If dataTbl.Columns.Contains(varNumOrigFlds(intZ)) Then fldValue(intZ) = dataTbl.Rows(intI).Item(varNumOrigFlds(intZ))
                            If IsDBNull(fldValue(intZ)) Then fldValue(intZ) = 0
                        Next intZ
                    End If

                    ' A fresh row is created here and after each add except the last, so every
                    ' created row is added.
                    iRow = newtable.NewRow

                    For intX = 0 To varTempArray.GetUpperBound(0)
                        For intZ = 0 To fieldnames.GetUpperBound(0)
                            ' Every column is copied first; the split field and number fields are
                            ' then overwritten, so a piece that fails conversion keeps the
                            ' original whole value.
                            iRow.Item(fieldnames(intZ)) = dataTbl.Rows(intI).Item(fieldnames(intZ))
                        Next intZ

                        Select Case fldType
                            Case FLDTYPE_INT : If IsNumeric(varTempArray(intX)) Then iRow.Item(fldToSplit) = CInt(varTempArray(intX))
                            Case FLDTYPE_BIGINT : If IsNumeric(varTempArray(intX)) Then iRow.Item(fldToSplit) = CLng(varTempArray(intX))
                            Case FLDTYPE_NUMERIC : If IsNumeric(varTempArray(intX)) Then iRow.Item(fldToSplit) = CDbl(varTempArray(intX))
                            Case FLDTYPE_DATE : If IsDate(varTempArray(intX)) Then iRow.Item(fldToSplit) = CDate(varTempArray(intX))
                            Case Else
                                ' Text pieces are trimmed, so "a, b" gives "a" and "b".
                                iRow.Item(fldToSplit) = varTempArray(intX).ToString.Trim
                        End Select

                        If varNumOrigFlds IsNot Nothing Then
                            ' The divisor is the piece count, at least 1, e.g. Qty 10 split from
                            ' "A,B,C" gives 10/3: CInt makes 3 for INT, and NUMERIC keeps 3.333….
                            divisor = varTempArray.Length
                            For intZ = 0 To varNumOrigFlds.GetUpperBound(0)
                                If dataTbl.Columns.Contains(varNumOrigFlds(intZ)) = False Then Continue For
                                ' A number field whose type is not INT, BIGINT or NUMERIC stays 0,
                                ' so option "02" writes 0 for it.
                                newNumFld = 0
                                Select Case varNumNewFlds(intZ)
                                    Case FLDTYPE_INT
                                        total = CInt(fldValue(intZ))
                                        newNumFld = total / divisor
                                        newNumFld = CInt(newNumFld)
                                    Case FLDTYPE_BIGINT
                                        total = CLng(fldValue(intZ))
                                        newNumFld = total / divisor
                                        newNumFld = CLng(newNumFld)
                                    Case FLDTYPE_NUMERIC
                                        total = CDbl(fldValue(intZ))
                                        newNumFld = total / divisor
                                End Select
                                ' Options other than "02" and "03" leave the value copied at the
                                ' start of the row.
                                Select Case numberDivOpt
                                    Case "02" '*** Alternate new value.
                                        iRow.Item(varNumOrigFlds(intZ)) = newNumFld
                                    Case "03" '*** First record only.
                                        If intX = 0 Then
                                            ' With "03", Qty 10 over three pieces gives 10, 0, 0,
                                            ' so the column total is unchanged.
                                            iRow.Item(varNumOrigFlds(intZ)) = dataTbl.Rows(intI).Item(varNumOrigFlds(intZ))
                                        Else
                                            iRow.Item(varNumOrigFlds(intZ)) = 0
                                        End If
                                End Select
                            Next intZ
                        End If

                        newtable.Rows.Add(iRow)
                        If intX < varTempArray.GetUpperBound(0) Then iRow = newtable.NewRow

                    Next intX

                    varTempArray = Nothing

                Next intI

            End If

            ' The caller's reference now points to the new table; when dataTbl was Nothing,
            ' newtable is Nothing, this line throws, and the function returns False.
            dataTbl = newtable.Copy
            retVal = dataTbl IsNot Nothing

        Catch ex As Exception
            WriteToLog(ex, False, "")
            retVal = False
        Finally
            newtable = Nothing
            fieldnames = Nothing
            fieldtypes = Nothing
            varNumOrigFlds = Nothing
            varNumNewFlds = Nothing
            fldValue = Nothing
        End Try
        Return retVal

    End Function

    ''' <summary>
    ''' Sort direction comes from duplicateOption: DESC when it contains "NEW" in any case,
    ''' otherwise ASC. The sort uses editField when given, otherwise FLD_EDITDATE when present. If
    ''' adding the temporary column fails, the table is left unchanged and False is returned.
    ''' </summary>
    Private Function CustomDataDeduplicateRows(ByRef dataTbl As DataTable,
                                               fldNames As String, duplicateOption As String, editField As String) As Boolean
        '/ Purpose:  Deduplicate the datatable, keeping the latest or earliest record for each set of field values.
        '/ Inputs:   data table, fld names (separated  by ;), duplicate option, editField.
        '/ Returns:  True=success, false=failure.
        '/ Modification history:
        '/ 08/15/2021 - Add editField to be used for sorting items ending with NEW if FLD_EDITDATE is not present, or if editField is specified.

        Dim retVal As Boolean = False
        Dim fldsArray() As String = Nothing
        ' Passed to DeDuplicateTable; its contents are not read again here.
        Dim allRecordsToCopy As ArrayList = New ArrayList

        Dim allFields As String = ""
        Dim intI As Integer = 0
        Dim intY As Integer = 0

        Try
            If dataTbl Is Nothing Then Return retVal

            fldsArray = fldNames.Split(";".ToCharArray)

            'Validate the field names, making sure the casing is correct.
            For intI = 0 To fldsArray.GetUpperBound(0)
                Dim foundfield As Boolean = False
                For intY = 0 To dataTbl.Columns.Count - 1
                    Dim tmpFldName As String = dataTbl.Columns(intY).ColumnName
                    ' Matching ignores case but keeps the caller's spelling; names matching no
                    ' column are blanked so they drop out below.
                    If tmpFldName.ToLower = fldsArray(intI).ToLower Then
                        foundfield = True
                        Exit For
                    End If
                Next intY
                If foundfield = False Then fldsArray(intI) = ""
            Next intI

            ' E.g. "Name;bogus;City" becomes "Name;City" after the blank entry is skipped and the
            ' trailing ";" trimmed.
            allFields = ""
            For intI = 0 To fldsArray.GetUpperBound(0)
                If fldsArray(intI).Length > 0 Then allFields &= fldsArray(intI) & ";"
            Next intI
            allFields = allFields.TrimEnd(";")

            If AppendNewFieldToTable(dataTbl, _fldRowToKeep, "INT", False) Then
                ' Sequence numbers start at 100001 and are unique per row, so rows can be
                ' identified after DeDuplicateTable returns.
                intY = 100000
                For intI = 0 To dataTbl.Rows.Count - 1
                    intY += 1
                    dataTbl.Rows(intI).BeginEdit()
                    dataTbl.Rows(intI).Item(_fldRowToKeep) = intY
                    dataTbl.Rows(intI).EndEdit()
                Next intI

                Dim srtFields As String = ""
                ' When editField is given but not a column, srtFields stays empty; FLD_EDITDATE is
                ' not used as a fallback.
                If editField.Length > 0 Then
                    If dataTbl.Columns.Contains(editField) Then
                        If duplicateOption.ToUpper.Contains("NEW") Then
                            srtFields = editField & " DESC"
                        Else
                            srtFields = editField & " ASC"
                        End If
                    End If
                Else
                    If dataTbl.Columns.Contains(FLD_EDITDATE) Then
                        If duplicateOption.ToUpper.Contains("NEW") Then
                            srtFields = FLD_EDITDATE & " DESC"
                        Else
                            srtFields = FLD_EDITDATE & " ASC"
                        End If
                    End If
                End If
                ' Returns the _fldRowToKeep numbers of the rows to drop.
                Dim recordsToRemove As ArrayList = DeDuplicateTable(dataTbl, allRecordsToCopy, allFields, _fldRowToKeep, srtFields, True, False, False)

                'Now remove any records that are not on the keep list.
                If recordsToRemove.Count > 0 Then
                    ' Walks backward so RemoveAt does not shift rows not yet visited.
                    For intI = dataTbl.Rows.Count - 1 To 0 Step -1
                        Dim newValue As Integer = dataTbl.Rows(intI).Item(_fldRowToKeep)
                        If recordsToRemove.Contains(newValue) Then
                            dataTbl.Rows.RemoveAt(intI)
                        End If
                    Next intI

                End If

                'Remove temporary custom fields that were added.
                retVal = dataTbl IsNot Nothing
                ' Dropping the temporary column returns the table to its original columns.
                If retVal Then dataTbl.Columns.Remove(_fldRowToKeep)

            End If

        Catch ex As Exception
            WriteToLog(ex, False, "")
            retVal = False
        Finally
            fldsArray = Nothing
            allRecordsToCopy = Nothing
        End Try
        Return retVal

    End Function

    ''' <summary>
    ''' Builds a one-column "Report_Results" table. For each source row it adds one line joining the
    ''' non-empty fldNames values with ", ". It then adds one line per listed column that is not in
    ''' fldNames and has a value, plus a blank line when addSpace is exactly "Yes".
    ''' </summary>
    Private Function CustomStackFields(ByRef dataTbl As DataTable,
                                       fldNames As String, listFields As String, addSpace As String) As Boolean
        '/ Outputs:  true = success, false = failure.
        Dim retVal As Boolean = False
        Dim tmpTable As DataTable = Nothing

        Dim fldsArray() As String = Nothing
        Dim listfldsArray() As String = Nothing
        ' Only the exact text "Yes" turns this on.
        Dim addWhiteSpace As Boolean = (addSpace = "Yes")

        Dim intI As Integer = 0
        Dim intX As Integer = 0

        Try

            If dataTbl Is Nothing Then Return retVal

            ' Names that match no column are blanked in the loop below and skipped when lines are
            ' built.
            fldsArray = fldNames.Split(";".ToCharArray)

            'Validate the field names, making sure the casing is correct.
            For intI = 0 To fldsArray.GetUpperBound(0)
                Dim foundfield As Boolean = False
                For intX = 0 To dataTbl.Columns.Count - 1
                    Dim tmpFldName As String = dataTbl.Columns(intX).ColumnName
                    If tmpFldName.ToLower = fldsArray(intI).ToLower Then
                        foundfield = True
                        Exit For
                    End If
                Next intX
                If foundfield = False Then fldsArray(intI) = ""
            Next intI

            ' Stays Nothing when listFields is empty, and the per-column lines are then skipped.
            If listFields.Length > 0 Then
                listfldsArray = listFields.Split(";".ToCharArray)
                For intI = 0 To listfldsArray.GetUpperBound(0)
                    listfldsArray(intI) = listfldsArray(intI).Trim
                Next intI
            End If

            tmpTable = New DataTable

            'Create the new fields that aren't already in the destination table.
            If AppendNewFieldToTable(tmpTable, "Report_Results", "VARCHAR", False) = False Then Exit Try

            For intI = 0 To dataTbl.Rows.Count - 1
                Dim newRecord As String = ""
                ' Values are joined in the order of fldNames; empty values are left out.
                For Each fldName In fldsArray
                    If fldName.Length > 0 Then
                        If dataTbl.Rows(intI).Item(fldName).ToString.Length > 0 Then newRecord &= dataTbl.Rows(intI).Item(fldName).ToString & ", "
                    End If
                Next fldName
                ' E.g. "Ann, Smith, " becomes "Ann, Smith," and then "Ann, Smith".
                newRecord = newRecord.Trim
                newRecord = newRecord.TrimEnd(",")
                ' A row whose chosen fields are all empty adds no joined line.
                If newRecord.Length > 0 Then
                    Dim newRow1 As DataRow = tmpTable.NewRow
                    newRow1.Item("Report_Results") = newRecord
                    tmpTable.Rows.Add(newRow1)
                End If

                ' These lines follow the table's column order, not the order of listFields.
                For intX = 0 To dataTbl.Columns.Count - 1
                    Dim tmpFldName As String = dataTbl.Columns(intX).ColumnName
                    ' Both Contains checks are case-sensitive, so a listed column spelled
                    ' differently in fldNames is also emitted on its own line.
                    If Not fldsArray.Contains(tmpFldName) AndAlso listfldsArray IsNot Nothing AndAlso listfldsArray.Contains(tmpFldName) Then
                        If dataTbl.Rows(intI).Item(tmpFldName).ToString.Length > 0 Then
                            Dim newRow As DataRow = tmpTable.NewRow
                            newRow.Item("Report_Results") = dataTbl.Rows(intI).Item(tmpFldName).ToString
                            tmpTable.Rows.Add(newRow)
                        End If
                    End If
                Next intX
                If addWhiteSpace = True Then
                    Dim newRow2 As DataRow = tmpTable.NewRow
                    newRow2.Item("Report_Results") = ""
                    tmpTable.Rows.Add(newRow2)
                End If

            Next intI

            'Remove any existing fields not in the newtable.
            If tmpTable IsNot Nothing Then
                ' The caller's table is replaced, so every original column is gone.
                dataTbl = tmpTable.DefaultView.ToTable
            End If

            ' True even when no lines were produced.
            retVal = True

        Catch ex As Exception
            WriteToLog(ex, False, "")
            retVal = False
        Finally
            tmpTable = Nothing
            fldsArray = Nothing
            listfldsArray = Nothing
        End Try
        Return retVal

    End Function

#End Region

End Module
