' Converts loosely typed values into DataTable column types and reads column schemas back out as
' pipe-delimited lists of FLDTYPE_ codes. TranslateSystemTypeToCustom maps .NET and SQL type names
' onto those codes. UpdateFieldByColumnDataType uses it to choose a coercion rule before writing
' one value into a DataRow, calling VerifyDateText to repair date text. ConvertDataArrayToTable
' builds a whole table from a two-dimensional array whose first row holds headers, and
' ReadSchemaFromTable walks a table's columns, optionally using a query string to prefix field
' names with table names. ReadFilterAndSortTextFromQuery pulls the WHERE and ORDER BY clauses out
' of such a query, and failures throughout are logged and turned into defaults or empty results
' rather than thrown.
Partial Module mData
    ''' <summary>
    ''' Writes fieldValue into dRow after coercing it to the field's custom type; a nonzero maxLen
    ''' and a non-empty targFieldType take precedence over the column's MaxLength and DataType. Any
    ''' exception is logged and swallowed, so the field keeps its earlier value.
    ''' </summary>
    Friend Sub UpdateFieldByColumnDataType(ByRef dRow As DataRow, ByVal fieldName As String, ByVal fieldValue As Object, Optional ByVal maxLen As Integer = 0, Optional ByVal targFieldType As String = "")
        Dim fldTyp As String = targFieldType
        Try
            ' Without an explicit type, the column's .NET type name goes through
            ' TranslateSystemTypeToCustom, where a name matching none of its cases resolves to
            ' FLDTYPE_VARCHAR.
            If fldTyp.Length = 0 Then fldTyp = TranslateSystemTypeToCustom(dRow.Table.Columns(fieldName).DataType.ToString)
            If fldTyp = FLDTYPE_VARCHAR Then
                ' A text column carrying an "IsMemo" extended property is treated as memo, so it
                ' is stored without trimming or truncation; this check runs even when
                ' targFieldType was passed in.
                If dRow.Table.Columns(fieldName).ExtendedProperties.Count > 0 Then
                    If dRow.Table.Columns(fieldName).ExtendedProperties("IsMemo") IsNot Nothing Then fldTyp = FLDTYPE_MEMO
                End If
            End If

            Select Case fldTyp
                Case FLDTYPE_NUMERIC
                    ' DBNull and non-numeric text both become 0, so a blank value stores zero
                    ' rather than null.
                    If fieldValue Is DBNull.Value Then fieldValue = 0
                    If IsNumeric(fieldValue) = False Then
                        dRow.Item(fieldName) = 0
                    Else
                        dRow.Item(fieldName) = CDbl(fieldValue)
                    End If

                Case FLDTYPE_INT
                    If fieldValue Is DBNull.Value Then fieldValue = 0
                    If IsNumeric(fieldValue) = False Then
                        dRow.Item(fieldName) = 0
                    Else
                        ' Values outside the Int32 range store 0 instead of overflowing CInt; for
                        ' example, 3000000000 passes IsNumeric, fails this test and becomes 0. A
                        ' value beyond Int64 makes CLng throw, which lands in the catch.
                        If CLng(fieldValue) >= Int32.MinValue And CLng(fieldValue) <= Int32.MaxValue Then
                            dRow.Item(fieldName) = CInt(fieldValue)
                        Else
                            dRow.Item(fieldName) = 0
                        End If
                    End If

                Case FLDTYPE_BIGINT
                    If fieldValue Is DBNull.Value Then fieldValue = 0
                    If IsNumeric(fieldValue) = False Then
                        dRow.Item(fieldName) = 0
                    Else
                        dRow.Item(fieldName) = CLng(fieldValue)
                    End If

                Case FLDTYPE_IMAGE
                    ' Only an array, such as a Byte() image, is kept; anything else, including
                    ' DBNull or text, clears the field to DBNull.
                    If IsArray(fieldValue) = False Then
                        dRow.Item(fieldName) = DBNull.Value
                    Else
                        dRow.Item(fieldName) = fieldValue
                    End If

                Case FLDTYPE_DATE
                    ' Empty text skips the repair step and ends as DBNull. Non-empty text that
                    ' IsDate rejects gets one pass through VerifyDateText, so "12252015" becomes
                    ' "12/25/2015".
                    If fieldValue Is DBNull.Value Then fieldValue = ""
                    If fieldValue.ToString.Length > 0 And IsDate(fieldValue) = False Then
                        fieldValue = VerifyDateText(fieldValue.ToString)
                    End If
                    If IsDate(fieldValue) = False Then
                        dRow.Item(fieldName) = DBNull.Value
                    Else
                        dRow.Item(fieldName) = CDate(fieldValue)
                    End If

                Case FLDTYPE_VARCHAR
                    If fieldValue Is DBNull.Value Then fieldValue = ""
                    ' Text is trimmed before it is measured, so surrounding blanks never count
                    ' toward the length limit.
                    fieldValue = fieldValue.ToString.Trim
                    Dim maxlen0 As Integer = maxLen
                    ' A DataColumn reports MaxLength -1 when it has no limit, which fails the > 0
                    ' test below and leaves the text whole.
                    If maxlen0 = 0 Then maxlen0 = dRow.Table.Columns(fieldName).MaxLength
                    If maxlen0 > 0 And fieldValue.ToString.Length > maxlen0 Then fieldValue = fieldValue.ToString.Substring(0, maxlen0)

                    ' Numeric Item_No values shorter than three characters are zero-padded, so "7"
                    ' becomes "007", while "1234" or "A7" pass unchanged.
                    Select Case fieldName
                        Case "Item_No"
                            If IsNumeric(fieldValue) Then
                                If fieldValue.length < 3 Then fieldValue = fieldValue.ToString.PadLeft(3, "0")
                            End If

                        Case FLD_KEYID

                    End Select

                    dRow.Item(fieldName) = fieldValue.ToString

                Case FLDTYPE_MEMO
                    ' Memo values are stored as their string form with no trim or truncation, and
                    ' DBNull becomes an empty string.
                    dRow.Item(fieldName) = fieldValue.ToString

            End Select

        Catch ex As Exception
            WriteToLog(ex, False, "")

        End Try
    End Sub
    ''' <summary>
    ''' Turns loosely written date text into something IsDate accepts. It returns the repaired text,
    ''' or the trimmed input unchanged when that input contains "/" and still fails. It returns ""
    ''' when slash-free text cannot be rebuilt or when anything throws.
    ''' </summary>
    Friend Function VerifyDateText(ByVal fieldValue As String) As String
        Dim fvDateVal As String = ""
        Dim fvDateVal2 As String = ""
        Dim fvDateVal01 As String = ""
        Dim prsdValA As String = ""
        Dim prsdValB As String = ""

        Try
            If fieldValue Is DBNull.Value Then fieldValue = ""
            fieldValue = fieldValue.ToString.Trim

            ' Text that already parses is returned as is; GoTo Leave jumps past the final
            ' assignment.
            If IsDate(fieldValue) = True Then
                fvDateVal = fieldValue
                GoTo Leave
            End If

            ' Spaces are read as slashes only when there is no AM/PM marker, so "12 25 2015"
            ' becomes "12/25/2015" while "1/2/2015 3 PM" is left alone.
            If fieldValue.ToString.Contains(" ") And fieldValue.ToString.ToUpper.Contains("AM") = False And fieldValue.ToString.ToUpper.Contains("PM") = False Then
                'space may be instead of a "/"
                fvDateVal2 = fieldValue.Replace(" ", "/")
                If IsDate(fvDateVal2) = True Then
                    fvDateVal = fvDateVal2
                    GoTo Leave
                End If
            End If

            ' Only slash-free text reaches the digit parser, and any slash-free input that yields
            ' no valid date comes back as "".
            If fieldValue.ToString.Contains("/") = False Then
                'value may be a month and year only
                '   or a day and month, which we will default to the current year

                Dim parsedYear As String = ""
                Dim parsedMonth As String = ""
                Dim parsedDay As String = ""

                ' Only all-digit strings of 4 to 8 characters are split by position. The length
                ' picks the layout, with month and day taken from the front and the year from the
                ' end.
                If fieldValue.Length >= 4 And IsNumeric(fieldValue) Then
                    Select Case True
                        ' MMDDYYYY: "12252015" gives month 12, day 25 and year 2015.
                        Case fieldValue.length = 8
                            parsedYear = fieldValue.Substring(fieldValue.Length - 4)
                            parsedMonth = fieldValue.Substring(0, 2)
                            parsedDay = fieldValue.Substring(2, 2)

                        ' Seven digits are read as MMDYYYY, so "1252015" gives 12/5/2015. prsdValA
                        ' and prsdValB keep the MDDYYYY reading ("1" and "25") as a fallback for
                        ' when the first reading fails validation, as with "9252015", which
                        ' becomes 9/25/2015.
                        Case fieldValue.length = 7
                            parsedYear = fieldValue.Substring(fieldValue.Length - 4)
                            parsedMonth = fieldValue.Substring(0, 2)
                            parsedDay = fieldValue.Substring(2, 1)
                            prsdValA = fieldValue.Substring(0, 1)
                            prsdValB = fieldValue.Substring(1, 2)

                        ' Six digits ending in a year that begins with 19 or 20 are read as
                        ' MDYYYY, so "122015" gives 1/2/2015. Otherwise they are read as MMDDYY
                        ' with the century taken from the first two digits of the current year, so
                        ' "120515" gives 12/05/2015 in a year beginning with 20.
                        Case fieldValue.length = 6
                            parsedYear = fieldValue.Substring(fieldValue.Length - 4)
                            If parsedYear.StartsWith("19") Or parsedYear.StartsWith("20") Then
                                parsedMonth = fieldValue.Substring(0, 1)
                                parsedDay = fieldValue.Substring(1, 1)
                            Else
                                parsedYear = Date.Today.Year.ToString.Substring(0, 2) & fieldValue.Substring(fieldValue.Length - 2)
                                parsedMonth = fieldValue.Substring(0, 2)
                                parsedDay = fieldValue.Substring(2, 2)
                            End If

                        ' Four or five digits end in a two-digit year, prefixed with the current
                        ' century. Five digits are read as MMDYY with an MDDYY fallback ("12515"
                        ' gives 12/5/2015), and four digits as MDYY ("1215" gives 1/2/2015).
                        Case fieldValue.length = 5 Or fieldValue.length = 4
                            parsedYear = fieldValue.Substring(fieldValue.Length - 2)
                            If CInt(parsedYear) >= 0 And CInt(parsedYear) < 100 Then
                                parsedYear = Date.Today.Year.ToString.Substring(0, 2) & parsedYear
                                If fieldValue.length = 5 Then
                                    parsedMonth = fieldValue.Substring(0, 2)
                                    parsedDay = fieldValue.Substring(2, 1)
                                    prsdValA = fieldValue.Substring(0, 1)
                                    prsdValB = fieldValue.Substring(1, 2)
                                Else
                                    parsedMonth = fieldValue.Substring(0, 1)
                                    parsedDay = fieldValue.Substring(1, 1)
                                End If
                            Else
                                'bad year
                            End If

                        Case Else
                            'unexpected length of string

                    End Select

                    ' A candidate is built only when the year is after 1950 and at most ten years
                    ' ahead of today, the month is 1 to 12 and the day is 1 to 31. Day-of-month
                    ' limits are left to the final IsDate check, so "02312015" builds 02/31/2015
                    ' here, which is rejected below.
                    If IsNumeric(parsedYear) Then
                        If CInt(parsedYear) > 1950 And CInt(parsedYear) <= Date.Today.Year + 10 Then
                            If IsNumeric(parsedMonth) Then
                                If CInt(parsedMonth) >= 1 And CInt(parsedMonth) <= 12 Then
                                    If IsNumeric(parsedDay) Then
                                        If CInt(parsedDay) >= 1 And CInt(parsedDay) <= 31 Then
                                            fvDateVal01 = parsedMonth & "/" & parsedDay & "/" & parsedYear
                                        End If
                                    End If

                                End If
                            End If

                            ' The fallback runs only when the first reading failed and the length
                            ' set prsdValA and prsdValB (five or seven digits); it reuses the year
                            ' already validated.
                            If fvDateVal01.Length = 0 Then
                                If prsdValA.Length > 0 And prsdValB.Length > 0 Then
                                    'could be month and year only if date value was only 5 characters (ie, 1/2015)
                                    If CInt(prsdValA) >= 1 And CInt(prsdValA) <= 12 Then
                                        If IsNumeric(prsdValB) Then
                                            If CInt(prsdValB) >= 1 And CInt(prsdValB) <= 31 Then
                                                fvDateVal01 = prsdValA & "/" & prsdValB & "/" & parsedYear
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                End If

                ' Clearing fieldValue first means a failed parse returns "" rather than the
                ' original digits.
                fieldValue = ""
                If fvDateVal01.Length > 0 Then
                    If IsDate(fvDateVal01) Then fieldValue = fvDateVal01
                End If
            End If

            fvDateVal = fieldValue

        Catch ex As Exception
            ' Any exception, such as a failed conversion, returns "".
            fvDateVal = ""

        End Try
Leave:
        Return fvDateVal
    End Function
    ''' <summary>
    ''' Builds a DataTable from a two-dimensional array laid out like a 1-based worksheet range: row
    ''' 1 holds column headers, data starts at row 2, and index 0 in either dimension is never read.
    ''' flds and typs are parallel arrays of field names and FLDTYPE_ codes. Returns Nothing on
    ''' missing input or on any conversion error.
    ''' </summary>
    Friend Function ConvertDataArrayToTable(ByRef dataAry(,) As Object, ByVal flds() As String, ByVal typs() As String, ByVal tableName As String, Optional showMessage As Boolean = True) As DataTable
        Dim newDt As DataTable = Nothing
        Dim targFields As String = ""
        Dim targTypes As String = ""
        Dim r As Integer = 0
        Dim c As Integer = 0
        Dim colFldPos As Integer = 0
        Try

            If dataAry Is Nothing Then GoTo Leave
            If flds Is Nothing Then GoTo Leave

            ' Names and types go to CreateEmptyTable as pipe-joined lists, so flds and typs must
            ' line up by position.
            targFields = String.Join("|", flds)
            targTypes = String.Join("|", typs)
            If targFields.Length = 0 Then GoTo Leave

            newDt = CreateEmptyTable(targFields, targTypes, tableName, False)
            If newDt Is Nothing Then GoTo Leave

            ' Each array row becomes one table row, and it is added even when no header matched,
            ' so those columns keep their defaults.
            For r = 2 To dataAry.GetUpperBound(0)
                Dim dRow As DataRow = newDt.NewRow

                For c = 1 To dataAry.GetUpperBound(1)
                    ' Headers are matched by exact column name; an empty header cell, or one
                    ' naming no table column, leaves that array column unused.
                    If dataAry(1, c) IsNot Nothing Then
                        Dim colName As String = dataAry(1, c).ToString
                        If newDt.Columns.Contains(colName) Then
                            Dim fldTyp As String = ""
                            Dim fldVal As Object
                            ' A linear search finds the header in flds. When it is absent, fldTyp
                            ' stays "" and the value is stored as trimmed text through Case Else.
                            For colFldPos = 0 To flds.GetUpperBound(0)
                                If flds(colFldPos) = colName Then
                                    fldTyp = typs(colFldPos)
                                    Exit For
                                End If
                            Next
                            fldVal = dataAry(r, c)
                            Select Case fldTyp
                                ' Nothing and DBNull become 0, but non-numeric text makes CInt
                                ' throw, which discards the whole table in the catch.
                                Case FLDTYPE_INT
                                    If fldVal Is Nothing Then
                                        fldVal = 0
                                    ElseIf fldVal Is DBNull.Value Then
                                        fldVal = 0
                                    End If
                                    dRow(colName) = CInt(fldVal)

                                Case FLDTYPE_BIGINT
                                    If fldVal Is Nothing Then
                                        fldVal = 0
                                    ElseIf fldVal Is DBNull.Value Then
                                        fldVal = 0
                                    End If
                                    dRow(colName) = CLng(fldVal)

                                Case FLDTYPE_NUMERIC
                                    If fldVal Is Nothing Then
                                        fldVal = 0
                                    ElseIf fldVal Is DBNull.Value Then
                                        fldVal = 0
                                    End If
                                    dRow(colName) = CDbl(fldVal)

                                ' Dates never throw here: anything IsDate rejects is stored as
                                ' DBNull, and unlike UpdateFieldByColumnDataType no VerifyDateText
                                ' repair is tried.
                                Case FLDTYPE_DATE
                                    If fldVal Is Nothing Then
                                        dRow(colName) = DBNull.Value
                                    ElseIf fldVal Is DBNull.Value Then
                                        dRow(colName) = DBNull.Value
                                    Else
                                        If IsDate(fldVal) Then
                                            dRow(colName) = CDate(fldVal)
                                        Else
                                            dRow(colName) = DBNull.Value
                                        End If
                                    End If

                                ' Any other code, including an empty one, is stored as trimmed
                                ' text, with Nothing and DBNull written as "".
                                Case Else
                                    If fldVal Is Nothing Then
                                        fldVal = ""
                                    ElseIf fldVal Is DBNull.Value Then
                                        fldVal = ""
                                    End If
                                    dRow(colName) = fldVal.ToString.Trim

                            End Select
                        End If
                    End If
                Next
                newDt.Rows.Add(dRow)
            Next

        Catch ex As Exception
            ' A single bad cell makes the whole conversion return Nothing.
            newDt = Nothing
            gLogs.WriteToLog(ex, True, "")

        Finally
            flds = Nothing
            typs = Nothing

        End Try
Leave:
        Return newDt
    End Function
    ''' <summary>
    ''' Splits dataQry on single spaces, collecting the words after WHERE into filterText and the
    ''' words after ORDER BY into sortText. Keyword matching ignores case, and both outputs are
    ''' reset to "" first. For "SELECT * FROM T WHERE A = 1 ORDER BY B" this gives filterText "A =
    ''' 1" and sortText "B".
    ''' </summary>
    Friend Sub ReadFilterAndSortTextFromQuery(ByRef filterText As String, ByRef sortText As String, ByVal dataQry As String)
        Dim dqCol() As String = Nothing
        Dim saveFilter As Boolean = False
        Dim saveSort As Boolean = False
        Dim i As Integer = 0
        Try
            filterText = ""
            sortText = ""
            If dataQry.ToUpper.Contains("WHERE") Or dataQry.ToUpper().Contains("ORDER BY") Then
                dqCol = dataQry.Split(" ")
                For i = 0 To dqCol.GetUpperBound(0)
                    ' These stop checks run before the word is appended, so "ORDER" and "GROUP"
                    ' never land in the filter; GROUP BY ends both capture modes.
                    If dqCol(i).ToUpper = "ORDER" Then
                        If dqCol(i + 1).ToUpper = "BY" Then
                            saveFilter = False
                        End If
                    End If
                    If dqCol(i).ToUpper = "GROUP" Then
                        If dqCol(i + 1).ToUpper = "BY" Then
                            saveFilter = False
                            saveSort = False
                        End If
                    End If
                    ' Appending comes before the WHERE and BY checks, so the keyword that switches
                    ' a mode on is not included in its own clause.
                    If saveFilter = True Then filterText &= dqCol(i) & " "
                    If saveSort = True Then sortText &= dqCol(i) & " "
                    If dqCol(i).ToUpper = "WHERE" Then
                        saveFilter = True
                        saveSort = False
                    End If
                    ' "BY" starts sort capture only directly after "ORDER", so a GROUP BY does not
                    ' start it.
                    If dqCol(i).ToUpper = "BY" Then
                        If dqCol(i - 1).ToUpper = "ORDER" Then
                            saveFilter = False
                            saveSort = True
                        End If
                    End If
                Next
                filterText = filterText.Trim
                sortText = sortText.Trim
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")

        Finally
            dqCol = Nothing

        End Try
    End Sub
    ''' <summary>
    ''' Works like the overload below but drops the field-length list, for callers that need only
    ''' names and types.
    ''' </summary>
    Friend Function ReadSchemaFromTable(ByRef dtTbl As DataTable, ByRef fieldNames As String, ByRef fieldTypes As String, Optional ByVal originalDataQry As String = "", Optional includeTableNameWithFieldNames As Boolean = False) As Boolean
        Dim success As Boolean = False
        Dim fieldLens As String = ""
        Try
            success = ReadSchemaFromTable(dtTbl, fieldNames, fieldTypes, fieldLens, originalDataQry, includeTableNameWithFieldNames)

        Catch ex As Exception
            WriteToLog(ex, True, "")

        End Try
        Return success
    End Function
    ''' <summary>
    ''' Fills fieldNames, fieldTypes and fieldLens with pipe-delimited lists holding each column's
    ''' name, FLDTYPE_ code and length, in column order. When includeTableNameWithFieldNames is set,
    ''' names found in originalDataQry as table.field get the table prefix. Returns False when the
    ''' table has no columns or anything throws.
    ''' </summary>
    Friend Function ReadSchemaFromTable(ByRef dtTbl As DataTable, ByRef fieldNames As String, ByRef fieldTypes As String, ByRef fieldLens As String, Optional ByVal originalDataQry As String = "", Optional includeTableNameWithFieldNames As Boolean = False) As Boolean
        Dim success As Boolean = True
        Dim qryTables As ArrayList = New ArrayList
        ' Bracketed table.field references in the query turn on name validation for every column
        ' below.
        Dim bQryHasFieldsWithBrackets As Boolean = originalDataQry.Contains("].[")
        Dim c As Integer = 0
        Dim r As Integer = 0

        Try
            With dtTbl
                fieldNames = ""
                fieldTypes = ""
                fieldLens = ""

                If includeTableNameWithFieldNames = True And originalDataQry.Length > 0 Then
                    If originalDataQry.Contains("].") Or originalDataQry.ToUpper.Contains(" * FROM") Then
                        Dim haveTableName As Boolean = False
                        ' For a SELECT * query the single table is the first word after FROM, so
                        ' "SELECT * FROM [Orders] WHERE X=1" yields "[Orders]".
                        If originalDataQry.ToUpper.Contains(" * FROM") Then
                            ' The keyword is located in upper-cased text, like the test above, so
                            ' a lower-case " from " is found as well.
                            Dim tableName0 As String = originalDataQry.Substring(originalDataQry.ToUpper.IndexOf(" FROM ")).Trim
                            tableName0 = tableName0.Substring("FROM".Length + 1).Trim
                            If tableName0.IndexOf(" ") > 0 Then tableName0 = tableName0.Substring(0, tableName0.IndexOf(" ")).Trim
                            qryTables.Add(tableName0)
                        Else
                            ' Otherwise the select list is split on commas, and each piece loses a
                            ' leading SELECT TOP 1 or SELECT, or is cut at " FROM " for the last
                            ' field, after which the loop stops.
                            Dim qryFlds() As String = originalDataQry.Split(",")
                            For c = 0 To qryFlds.GetUpperBound(0)
                                qryFlds(c) = qryFlds(c).Trim
                                If qryFlds(c).ToUpper.StartsWith("SELECT TOP 1") Then
                                    qryFlds(c) = qryFlds(c).Substring("SELECT TOP 1".Length).Trim
                                ElseIf qryFlds(c).ToUpper.StartsWith("SELECT ") Then
                                    qryFlds(c) = qryFlds(c).Substring("SELECT ".Length).Trim
                                ElseIf qryFlds(c).ToUpper.Contains(" FROM ") Then
                                    qryFlds(c) = qryFlds(c).Substring(0, qryFlds(c).IndexOf(" FROM ")).Trim
                                    haveTableName = True
                                End If
                                ' The table name is the text from the first "[" up to the first
                                ' "]." in the piece, so "[Orders].[Qty]" gives "[Orders]"; each
                                ' table is kept only once.
                                If qryFlds(c).Contains("].") Then
                                    Dim tableName0 As String = qryFlds(c).Substring(0, qryFlds(c).IndexOf("].") + 1).Trim
                                    tableName0 = tableName0.Substring(tableName0.IndexOf("[")).Trim
                                    If qryTables.Contains(tableName0) = False Then qryTables.Add(tableName0)
                                End If
                                If haveTableName Then Exit For
                            Next
                            qryFlds = Nothing
                        End If
                    End If
                End If

                For c = 0 To .Columns.Count - 1
                    Dim fldName0 As String = .Columns(c).ColumnName
                    Dim fldTyp0 As String = .Columns(c).DataType.ToString.ToLower
                    Dim fldLen0 As Integer = .Columns(c).MaxLength
                    ' gMSExcel.ValidateFieldName is applied to names containing a space, or to
                    ' every name when the query uses bracketed references. Its result is what the
                    ' prefix check and the output list use.
                    If bQryHasFieldsWithBrackets Or fldName0.Contains(" ") Then fldName0 = gMSExcel.ValidateFieldName(fldName0)

                    ' Lowercased .NET type names are matched by substring, so order matters.
                    ' "date" comes first, and "int64" is split out of the general "int" case,
                    ' which turns System.Int64 into FLDTYPE_NUMERIC while System.Int32 and
                    ' System.Int16 become FLDTYPE_INT. All non-text types report length 0.
                    Select Case True
                        Case fldTyp0.Contains("date")
                            fldTyp0 = FLDTYPE_DATE
                            fldLen0 = 0

                        Case fldTyp0.Contains("bigint")
                            fldTyp0 = FLDTYPE_BIGINT
                            fldLen0 = 0

                        Case fldTyp0.Contains("int")
                            If fldTyp0.Contains("int64") Then
                                fldTyp0 = FLDTYPE_NUMERIC
                                fldLen0 = 0
                            Else
                                fldTyp0 = FLDTYPE_INT
                                fldLen0 = 0
                            End If

                        Case fldTyp0.Contains("double") Or fldTyp0.Contains("decimal") Or fldTyp0.Contains("money") Or fldTyp0.Contains("float")
                            fldTyp0 = FLDTYPE_NUMERIC
                            fldLen0 = 0

                        ' Both "system.byte" and "system.byte[]" contain "byte", so single-byte
                        ' columns are reported as images too.
                        Case fldTyp0.Contains("byte") Or fldTyp0.Contains("binary")
                            fldTyp0 = FLDTYPE_IMAGE
                            fldLen0 = 0

                        ' Other types, such as System.String, default to text of length 255. If
                        ' any row holds a value longer than 255 characters, the whole column
                        ' becomes memo with length 0.
                        Case Else
                            'UNKNOWN
                            fldTyp0 = FLDTYPE_VARCHAR
                            fldLen0 = 255
                            For r = 0 To .Rows.Count - 1
                                Dim valTxt As String = .Rows(r)(c).ToString
                                If valTxt.Length > 255 Then
                                    fldTyp0 = FLDTYPE_MEMO
                                    fldLen0 = 0
                                    Exit For
                                End If
                            Next

                    End Select

                    ' A column takes the prefix of the first table whose table.field appears in
                    ' the query followed by a comma or space; in a SELECT * query every column
                    ' takes the single table's prefix.
                    If includeTableNameWithFieldNames = True And qryTables.Count > 0 Then
                        For r = 0 To qryTables.Count - 1
                            If originalDataQry.Contains(qryTables(r) & "." & fldName0 & ",") Or originalDataQry.Contains(qryTables(r) & "." & fldName0 & " ") Or originalDataQry.ToUpper.Contains(" * FROM ") Then
                                fldName0 = qryTables(r) & "." & fldName0
                                Exit For
                            End If
                        Next
                    End If

                    fieldNames &= fldName0 & "|"
                    fieldTypes &= fldTyp0 & "|"
                    fieldLens &= fldLen0.ToString & "|"
                Next

                ' Trailing pipes are trimmed only when at least one column was written, and a
                ' table with no columns returns False.
                If fieldNames.Length > 0 Then
                    If fieldNames.EndsWith("|") Then fieldNames = fieldNames.Substring(0, fieldNames.Length - 1)
                    If fieldTypes.EndsWith("|") Then fieldTypes = fieldTypes.Substring(0, fieldTypes.Length - 1)
                    If fieldLens.EndsWith("|") Then fieldLens = fieldLens.Substring(0, fieldLens.Length - 1)
                    success = True
                Else
                    'not authorized to at least one field
                    success = False
                End If

            End With

        Catch ex As Exception
            success = False
            WriteToLog(ex, False, "")

        Finally
            qryTables.Clear()
        End Try

        Return success
    End Function
    ''' <summary>
    ''' Maps a .NET type name, SQL type name or FLDTYPE_ code onto a FLDTYPE_ code by comparing the
    ''' uppercased name with each Case. With returnFormatString set, it returns a .NET format string
    ''' instead. Names matching no case give FLDTYPE_VARCHAR, or "" as a format.
    ''' </summary>
    Friend Function TranslateSystemTypeToCustom(ByVal systemFieldType As String, Optional ByVal returnFormatString As Boolean = False) As String
        Dim customFieldType As String = ""
        Try
            ' The first matching Case wins. "System.Int32" gives FLDTYPE_INT or "n0",
            ' "System.Decimal" gives FLDTYPE_NUMERIC or "n2", "System.DateTime" gives FLDTYPE_DATE
            ' or "d", and "System.Byte[]" gives FLDTYPE_IMAGE with an empty format.
            Select Case systemFieldType.ToUpper
                Case "SYSTEM.INT16", "SQLINT16", "SYSTEM.INT32", "SYSTEM.BYTE", "TINYINT", "SQLINT32", "SYSTEM.INT32", FLDTYPE_INT
                    customFieldType = FLDTYPE_INT
                    If returnFormatString = True Then customFieldType = "n0"

                Case "SQLINT64", "SYSTEM.INT64", "BIGINT", FLDTYPE_BIGINT
                    customFieldType = FLDTYPE_BIGINT
                    If returnFormatString = True Then customFieldType = "n0"

                Case "SQLDECIMAL", "SYSTEM.DECIMAL", "SQLMONEY", "SYSTEM.MONEY", "MONEY", FLDTYPE_NUMERIC
                    customFieldType = FLDTYPE_NUMERIC
                    If returnFormatString = True Then customFieldType = "n2"

                Case "SQLDOUBLE", "FLOAT", "SYSTEM.DOUBLE", FLDTYPE_NUMERIC
                    customFieldType = FLDTYPE_NUMERIC
                    If returnFormatString = True Then customFieldType = "n2"

                Case "SQLDATETIME", "TIME"
                    customFieldType = FLDTYPE_NUMERIC
                    If returnFormatString = True Then customFieldType = "t"

                Case "SYSTEM.DATETIME", "SYSTEM.DATETIME", "DATE", "DATETIME", FLDTYPE_DATE
                    customFieldType = FLDTYPE_DATE
                    If returnFormatString = True Then customFieldType = "d"

                Case "SYSTEM.BINARY", "TEXT", FLDTYPE_MEMO, "SQLBINARY", "BINARY"
                    customFieldType = FLDTYPE_MEMO
                    If returnFormatString = True Then customFieldType = ""

                Case "SYSTEM.BYTE[]", "IMAGE", "VARBINARY", FLDTYPE_IMAGE
                    customFieldType = FLDTYPE_IMAGE
                    If returnFormatString = True Then customFieldType = ""

                Case Else
                    'UNKNOWN
                    customFieldType = FLDTYPE_VARCHAR
                    If returnFormatString = True Then customFieldType = ""
            End Select

        Catch ex As Exception
            ' A Nothing type name throws on ToUpper, so the function logs the error and returns
            ' "".
            customFieldType = ""
            WriteToLog(ex, False, "TranslateSystemTypeToCustom: (TYP: " & systemFieldType & ")")

        End Try
        Return customFieldType
    End Function
End Module
