Imports System.IO

Partial Module mData
    '---> Data Types 


    '---> Custom Query Operators 


    '---> File Types 


    '---> SQL Delimeter 


    'Converts [CUSTOM_TYPE] to corresponding System.type(s);
    Friend Function TranslateCustomTypeToSystem(ByVal customFieldType As String, Optional ByVal returnFormatString As Boolean = False) As String
        ' The type is upper-cased before matching, so the case of customFieldType does not matter
        ' as long as the FLDTYPE_ constants are upper-case; any unmatched type falls through to
        ' SYSTEM.STRING.
        Dim returnTYP As String = ""

        Try
            ' With returnFormatString the result is a .NET format specifier instead of a type
            ' name: "n0" gives group separators and no decimals, "n2" gives two decimals and "d"
            ' gives the short date; image and string types return "", meaning no format. For
            ' example, a numeric field shows 1234.5 as "1,234.50" under an en-US culture.
            Select Case customFieldType.ToUpper
                Case FLDTYPE_INT
                    returnTYP = "SYSTEM.INT32"
                    If returnFormatString Then returnTYP = "n0"
                Case FLDTYPE_BIGINT
                    returnTYP = "SYSTEM.INT64"
                    If returnFormatString Then returnTYP = "n0"
                Case FLDTYPE_NUMERIC
                    returnTYP = "SYSTEM.DOUBLE"
                    If returnFormatString Then returnTYP = "n2"
                Case FLDTYPE_DATE
                    returnTYP = "SYSTEM.DATETIME"
                    If returnFormatString Then returnTYP = "d"
                Case FLDTYPE_IMAGE
                    returnTYP = "SYSTEM.BYTE[]"
                    If returnFormatString Then returnTYP = ""
                Case Else
                    returnTYP = "SYSTEM.STRING"
                    If returnFormatString Then returnTYP = ""
            End Select

        Catch ex As Exception
            ' A Nothing type throws at ToUpper, and the caller then receives "", which is distinct
            ' from every type name the Select can return.
            returnTYP = ""
            WriteToLog(ex, False, "TranslateCustomTypeToSystem: (TYP: " & customFieldType & ")")
        End Try

        Return returnTYP
    End Function


    'Translate date to the string format needed to query Access/SQL;
    Friend Function TranslateDateToQueryString(ByVal queryDate As Date, ByVal useAccessFormat As Boolean, Optional ByVal includeTypeMarkers As Boolean = True) As String
        ' useAccessFormat chooses the marker: "#" for Access and a single quote otherwise. Month
        ' 7, day 3 of year yyyy becomes "#7/3/yyyy#" for Access and "'7/3/yyyy'" for other
        ' targets.
        Dim returnDate As String = ""

        Try
            ' Month and day are not padded and the time of day is dropped, so month 7, day 3 give
            ' "7/3/" before the year. SQLite, which stores dates as text such as "2032-07-03 00:00:00",
            ' gets that padded form instead, at midnight as Access compares. Without type markers the
            ' bare text is returned.
            returnDate = queryDate.Month.ToString & "/" & queryDate.Day.ToString
            returnDate &= "/" & queryDate.Year.ToString
            ' The padded SQLite form is used only when useAccessFormat is False, so a SQLite
            ' connection asked for Access format still gets "#7/3/yyyy#".
            If Not useAccessFormat AndAlso IsConnStrSQLIte(CurrentConnectionString) Then returnDate = queryDate.Year.ToString & "-" & queryDate.Month.ToString.PadLeft(2, "0"c) & "-" & queryDate.Day.ToString.PadLeft(2, "0"c) & " 00:00:00"

            If includeTypeMarkers Then
                If useAccessFormat Then
                    ' Markers already at either end are stripped before the new pair is added, so
                    ' the result carries exactly one pair.
                    returnDate = returnDate.TrimStart(New Char() {CChar("#")})
                    returnDate = returnDate.TrimEnd(New Char() {CChar("#")})
                    returnDate = "#" & returnDate & "#"
                Else
                    returnDate = returnDate.TrimStart(New Char() {CChar("'")})
                    returnDate = returnDate.TrimEnd(New Char() {CChar("'")})
                    returnDate = "'" & returnDate & "'"
                End If
            End If

        Catch ex As Exception
            ' On an exception the caller gets "", not a date literal.
            returnDate = ""
            WriteToLog(ex, False, "TranslateDateToQueryString: (DATE: " & queryDate.ToString & ")")
        End Try

        Return returnDate
    End Function

    ''' <summary>
    ''' A filter that matches a "A; B; C" list in fieldName holding entryText as a whole entry:
    ''' alone, first, last or in the middle, so "Inventory" does not match "Inventory_Items".
    ''' Single quotes in entryText are doubled.
    ''' </summary>
    Friend Function ListEntryFilter(ByVal fieldName As String, ByVal entryText As String) As String
        Dim safeEntry As String = entryText.Replace("'", "''")
        ' For fieldName Tags and entryText Inv the result is "(Tags = 'Inv' OR Tags LIKE 'Inv;%'
        ' OR Tags LIKE '%; Inv' OR Tags LIKE '%; Inv;%')". The patterns expect "; " with a space
        ' before each later entry but no space before the semicolon that follows an entry.
        ' fieldName is inserted exactly as given.
        Return "(" & fieldName & " = '" & safeEntry & "' OR " & fieldName & " LIKE '" & safeEntry & ";%' OR " _
            & fieldName & " LIKE '%; " & safeEntry & "' OR " & fieldName & " LIKE '%; " & safeEntry & ";%')"
    End Function

    ''' <summary>
    ''' Unlike the Date overload, this one takes text and picks the format from
    ''' CurrentConnectionString itself, so the caller passes no format flag.
    ''' </summary>
    Friend Function TranslateDateToQueryString(ByVal queryDate As String) As String
        Dim isAccess As Boolean = Not (IsConnStrSQL(CurrentConnectionString))
        Dim isSQLite As Boolean = IsConnStrSQLIte(CurrentConnectionString)
        Dim returnDate As String = ""

        Try
            ' A SQLite connection overrides the Access default. The resulting cases are: SQLite
            ' gives a padded, quoted value; SQL Server gives unpadded month/day/year in quotes;
            ' any other connection gives unpadded month/day/year between "#" marks.
            If isAccess Then isAccess = Not (isSQLite)

            ' Text that IsDate rejects, including "", returns "" without logging. CDate follows
            ' the current culture, so "03/07" may be read as March 7 or July 3.
            If IsDate(queryDate) Then
                Dim dDate As Date = CDate(queryDate)

                If isSQLite Then
                    ' SQLite gets zero-padded year-month-day at midnight, the text form it stores
                    ' dates in, so month 7 and day 3 become "07" and "03" and the text sorts in date
                    ' order. Other targets get unpadded month/day/year.
                    returnDate = dDate.Year.ToString & "-" & dDate.Month.ToString.PadLeft(2, "0"c) & "-" & dDate.Day.ToString.PadLeft(2, "0"c) & " 00:00:00"
                Else
                    returnDate = dDate.Month.ToString & "/" & dDate.Day.ToString
                    returnDate &= "/" & dDate.Year.ToString
                End If

                If isAccess Then
                    returnDate = returnDate.TrimStart(New Char() {CChar("#")})
                    returnDate = returnDate.TrimEnd(New Char() {CChar("#")})
                    returnDate = "#" & returnDate & "#"
                Else
                    returnDate = returnDate.TrimStart(New Char() {CChar("'")})
                    returnDate = returnDate.TrimEnd(New Char() {CChar("'")})
                    returnDate = "'" & returnDate & "'"
                End If
            End If

        Catch ex As Exception
            returnDate = ""
            WriteToLog(ex, False, "TranslateDateToQueryString: (DATE: " & queryDate.ToString & ")")
        End Try

        Return returnDate
    End Function


    'Used to translate VB/BDF data-types to SQL data-types;
    Friend Function TranslateDataTypeToSQL(ByVal sqlFieldType As String) As String
        ' Only the image type constant and "LONGVARBINARY" are changed, to SQL Server's
        ' VARBINARY(MAX). Every other name passes through unchanged, in its original case.
        Dim returnTYP As String = sqlFieldType

        Try
            Select Case sqlFieldType.ToUpper
                Case FLDTYPE_IMAGE, "LONGVARBINARY"
                    returnTYP = "VARBINARY(MAX)"
                Case Else
                    returnTYP = sqlFieldType
            End Select

        Catch ex As Exception
            returnTYP = sqlFieldType
            WriteToLog(ex, False, "")
        End Try

        Return returnTYP
    End Function


    'Remove table-name(s) from the query;
    Friend Function RemoveTableNamesFromQuery(ByVal originalQry As String) As String
        ' Only words that start with "[" and contain "]." are shortened to the text after the
        ' first "].", so "[Orders].[Qty]" becomes "[Qty]". Unbracketed "Orders.Qty", and words
        ' that begin with a parenthesis such as "([Orders].Qty", are left as they are.
        Dim returnQry As String = originalQry
        Dim x As Integer = 0

        Try
            ' An empty query is returned as is, and a query with no "]." is returned without being
            ' split.
            If originalQry.Length > 0 Then
                If originalQry.Contains("].") Then
                    returnQry = ""
                    Dim allWords() As String = originalQry.Split(New Char() {CChar(" ")})
                    For x = 0 To allWords.GetUpperBound(0)
                        If allWords(x).StartsWith("[") And allWords(x).Contains("].") Then allWords(x) = allWords(x).Substring(allWords(x).IndexOf("].") + 2)
                    Next
                    ' Joining with single spaces restores the original spacing, because runs of
                    ' spaces produced empty words in the split.
                    returnQry = String.Join(" ", allWords)
                    allWords = Nothing
                End If
            End If

        Catch ex As Exception
            ' Unlike the Insert helpers, a failure here returns "" rather than the original query.
            returnQry = ""
            WriteToLog(ex, True, "")
        End Try

        Return returnQry
    End Function


    'Insert additional query text into existing SQL query;
    Friend Function InsertAdditionalQry(ByVal currentQuery As String, ByVal moreQuery As String) As String
        ' Appends moreQuery as a WHERE condition. Nothing happens if moreQuery is empty or already
        ' appears anywhere in the query, so calling it twice does not duplicate the condition.
        Dim returnQry As String = currentQuery
        Dim findFld As Boolean = False
        Dim x As Integer = 0

        Try
            If moreQuery.Length > 0 And Not (currentQuery.Contains(moreQuery)) Then
                ' The test is case-sensitive and needs spaces on both sides, so a lower-case
                ' "where" takes the no-WHERE branch below.
                If currentQuery.Contains(" WHERE ") Then
                    Dim allWords() As String = currentQuery.Split(New Char() {CChar(" ")})

                    ' The scan runs backwards and stops at the first match, so only the last word
                    ' that is exactly "WHERE" is rewritten. If no word matches exactly, for
                    ' example "WHERE(", the query is rejoined unchanged.
                    For x = allWords.GetUpperBound(0) To 0 Step -1
                        If allWords(x) = "WHERE" Then
                            ' The new condition goes first and the existing ones follow the AND,
                            ' in parentheses up to any GROUP BY or ORDER BY.
                            ' "SELECT * FROM T WHERE A=1" plus "B=2" gives "SELECT * FROM T WHERE
                            ' B=2 AND ( A=1 )"; each parenthesis stays a word of its own, so a '@TEXT' prompt is still found.
                            allWords(x) = "WHERE " & moreQuery & " AND ("
                            ' endPos defaults to the last word, so with no GROUP or ORDER after
                            ' the WHERE the closing parenthesis goes at the very end.
                            Dim endPos As Integer = allWords.GetUpperBound(0)
                            For z As Integer = x + 1 To allWords.GetUpperBound(0)
                                ' For "... WHERE A=1 ORDER BY A" plus "B=2", endPos becomes the
                                ' index of "A=1", giving "... WHERE B=2 AND ( A=1 ) ORDER BY A".
                                If allWords(z) = "GROUP" Or allWords(z) = "ORDER" Then
                                    endPos = z - 1
                                    Exit For
                                End If
                            Next
                            allWords(endPos) &= " )"
                            Exit For
                        End If
                    Next

                    returnQry = String.Join(" ", allWords)
                    allWords = Nothing
                Else
                    ' Without a WHERE the condition is placed before any GROUP BY or ORDER BY,
                    ' otherwise appended to the end of the text.
                    Dim clausePos As Integer = currentQuery.IndexOf(" GROUP BY ")
                    ' GROUP BY is looked for first because it comes before ORDER BY. "SELECT *
                    ' FROM T ORDER BY A" plus "B=2" gives "SELECT * FROM T WHERE B=2 ORDER BY A";
                    ' the kept tail starts with its own space, so the spacing stays intact.
                    If clausePos < 0 Then clausePos = currentQuery.IndexOf(" ORDER BY ")
                    If clausePos >= 0 Then
                        returnQry = currentQuery.Substring(0, clausePos) & " WHERE " & moreQuery & currentQuery.Substring(clausePos)
                    Else
                        returnQry = currentQuery & " WHERE " & moreQuery
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any failure, such as a Nothing argument, returns the original query untouched.
            returnQry = currentQuery
            WriteToLog(ex, True, "")
        End Try

        Return returnQry
    End Function


    'Add user-defined calculated field into existing SQL PIVOT;
    Friend Function InsertCalculatedFields(ByVal currentQuery As String, ByVal moreQuery As String) As String
        ' Adds moreQuery as one more select-list item just before FROM, with the same
        ' empty-or-already-present guard as InsertAdditionalQry.
        Dim returnQry As String = currentQuery
        Dim x As Integer = 0

        Try
            If moreQuery.Length > 0 And Not (currentQuery.Contains(moreQuery)) Then
                If currentQuery.Contains(" FROM ") Then
                    Dim allWords() As String = currentQuery.Split(New Char() {CChar(" ")})

                    For x = 0 To allWords.GetUpperBound(0)
                        If allWords(x).Length > 0 Then         'check for length as OCCASIONALLY the split function returns a null field following 'SELECT'
                            ' Only the first word that is exactly "FROM" is used. A comma is
                            ' appended to the word before it, so "SELECT A, B FROM T" plus "A*B AS
                            ' C" becomes "SELECT A, B, A*B AS C FROM  T" (two spaces before T). A
                            ' query that begins with FROM throws at index -1, and the caller gets
                            ' the original query back.
                            If allWords(x) = "FROM" Then
                                allWords(x - 1) &= ","
                                allWords(x) = moreQuery & " FROM "
                                Exit For
                            End If
                        End If
                    Next

                    returnQry = String.Join(" ", allWords)
                    allWords = Nothing
                End If
            End If

        Catch ex As Exception
            returnQry = currentQuery
            WriteToLog(ex, True, "")
        End Try

        Return returnQry
    End Function


    'Add GROUP BY clause into existing SQL query;
    Friend Function InsertGroupByText(ByVal currentQuery As String, ByVal groupByText As String) As String
        ' Inserts a GROUP BY clause before any ORDER BY, or appends it at the end of the query.
        Dim returnQry As String = currentQuery
        Dim qryBefore As String
        Dim qryAfter As String

        Try
            groupByText = groupByText.Trim
            ' The guard is a plain substring test, so a bare field name that already appears
            ' anywhere in the query, for example in the select list, adds nothing. Passing the
            ' full "GROUP BY A" text avoids this.
            If groupByText.Length > 0 And Not (currentQuery.Contains(groupByText)) Then
                If currentQuery.Contains(" ORDER BY ") Then
                    ' qryBefore is everything before " ORDER BY ". Removing it from the query
                    ' leaves "ORDER BY ...". So "SELECT A, COUNT(*) FROM T ORDER BY A" plus "GROUP
                    ' BY A" gives "SELECT A, COUNT(*) FROM T GROUP BY A ORDER BY A".
                    qryBefore = currentQuery.Substring(0, currentQuery.IndexOf(" ORDER BY ")).Trim
                    qryAfter = currentQuery.Replace(qryBefore, "").Trim
                    ' The prefix check is case-sensitive, so "group by A" would receive a second,
                    ' upper-case prefix.
                    If Not (groupByText.StartsWith("GROUP BY")) Then groupByText = "GROUP BY " & groupByText
                    returnQry = qryBefore & " " & groupByText & " " & qryAfter
                Else
                    If groupByText.StartsWith("GROUP BY") Then
                        returnQry = currentQuery & " " & groupByText
                    Else
                        returnQry = currentQuery & " GROUP BY " & groupByText
                    End If
                End If
            End If

        Catch ex As Exception
            returnQry = currentQuery
            WriteToLog(ex, True, "")
        End Try

        Return returnQry
    End Function


    'Reads table-name from the query- either parent or child-table;
    Friend Function ReadTableNameFromQuery(ByVal dataQry As String, Optional ByVal returnChildTable As Boolean = False) As String
        ' Returns the first name after the last "FROM", or after the last "JOIN" when
        ' returnChildTable is set. Brackets are stripped, and the result is "" when the keyword is
        ' absent.
        Dim returnTBL As String = ""
        Dim beforeFromText() As String = Nothing
        Dim joinType As String = ""
        Dim b As Integer = 0
        Dim w As Integer = 0
        Dim z As Integer = 0

        Try
            If dataQry.Length > 0 Then
                If returnChildTable Then
                    joinType = "JOIN"
                Else
                    joinType = "FROM"
                End If
                ' LastIndexOf is case-sensitive and takes the last occurrence, so in a query with
                ' a subquery the FROM that appears latest in the text is used. A keyword at
                ' position 0 is ignored because fromPos must be greater than 0.
                Dim fromPos As Integer = dataQry.LastIndexOf(joinType)
                If fromPos > 0 Then
                    Dim afterFromText As String = dataQry.Substring(fromPos)
                    beforeFromText = afterFromText.Split(New Char() {CChar(" ")})

                    For b = 0 To beforeFromText.GetUpperBound(0)
                        If beforeFromText(b).ToUpper.Trim = joinType Then
                            ' Empty words left by repeated spaces are skipped, so the first
                            ' non-empty word after the keyword is taken as the name.
                            For w = b + 1 To beforeFromText.GetUpperBound(0)
                                If beforeFromText(w).Trim.Length > 0 Then
                                    returnTBL = beforeFromText(w).Trim
                                    ' A bracketed name containing spaces was split apart, so the
                                    ' following words are rejoined with single spaces until one
                                    ' ends with "]". In "FROM [Order Details] WHERE", "[Order" and
                                    ' "Details]" become "[Order Details]".
                                    If returnTBL.StartsWith("[") And Not (returnTBL.EndsWith("]")) Then
                                        For z = w + 1 To beforeFromText.GetUpperBound(0)
                                            returnTBL &= " " & beforeFromText(z)
                                            If returnTBL.EndsWith("]") Then Exit For
                                        Next
                                    End If
                                    ' Every bracket is removed once both ends are bracketed, so
                                    ' "[Order Details]" becomes "Order Details" and "[dbo].[T]"
                                    ' becomes "dbo.T". A name with a trailing comma, such as
                                    ' "[T],", keeps its brackets.
                                    If returnTBL.StartsWith("[") And returnTBL.EndsWith("]") Then
                                        returnTBL = returnTBL.Replace("[", "")
                                        returnTBL = returnTBL.Replace("]", "")
                                    End If
                                    Exit For
                                End If
                            Next
                            Exit For
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            returnTBL = ""
            WriteToLog(ex, True, "")
        Finally
            beforeFromText = Nothing
        End Try

        Return returnTBL
    End Function


    'Reads field-names from the data-query;
    Friend Function ReadFieldNamesFromQuery(ByVal dataQry As String, Optional ByVal includeTableNames As Boolean = False, Optional ByVal returnASFieldNames As Boolean = False) As String()
        ' Returns Nothing for an empty query. Otherwise it returns at least the one-element array
        ' {""}, which means "no fields found".
        Dim returnFields() As String = Nothing
        Dim beforeFromText() As String = Nothing
        Dim findStr As String = ""
        Dim b As Integer = 0

        Try
            If dataQry.Length > 0 Then
                findStr = "FROM"

                ReDim returnFields(0)
                returnFields(0) = ""

                Dim fromPos As Integer = dataQry.LastIndexOf(findStr)
                If fromPos > 0 Then
                    ' The text before the last "FROM", minus the character just before it, is
                    ' split on commas. A comma inside a function call therefore also splits that
                    ' expression into two items.
                    Dim afterFromText As String = dataQry.Substring(0, fromPos - 1)
                    beforeFromText = afterFromText.Split(New Char() {CChar(",")})

                    For b = 0 To beforeFromText.GetUpperBound(0)
                        Dim fName As String = beforeFromText(b).ToUpper.Trim
                        ' For "SELECT TOP 5 Name", Substring(10) leaves "5 Name", and dropping the
                        ' text up to the first space leaves "Name". The case test uses the
                        ' upper-cased copy, but the cut is taken from the original text.
                        If fName.StartsWith("SELECT TOP") Then
                            fName = beforeFromText(b).Substring(10).Trim
                            fName = fName.Substring(fName.IndexOf(" ") + 1).Trim
                        ElseIf fName.StartsWith("SELECT") Then
                            fName = beforeFromText(b).Substring(6).Trim
                        Else
                            fName = beforeFromText(b)
                        End If

                        Dim getPosn As Integer = 0
                        Dim uFName As String = fName.ToUpper
                        Dim aliasName As String = ""
                        If uFName.Contains(" AS ") Then
                            getPosn = uFName.IndexOf(" AS ")
                            If returnASFieldNames Then
                                ' Substring(getPosn + 3) keeps the space after "AS", which Trim
                                ' removes. The alias is only captured when returnASFieldNames is
                                ' set and otherwise stays "".
                                aliasName = fName.Substring(getPosn + 3).Trim
                            End If

                            fName = fName.Substring(0, getPosn).Trim

                            Dim firstPosn As Integer = 0
                            Dim lastPosn As Integer = 0
                            If fName.Contains(".") Then
                                firstPosn = fName.IndexOf(".")
                                lastPosn = fName.LastIndexOf(".")
                            End If

                            ' Two or more dots mark an expression such as "T.A + T.B AS Total".
                            ' Each dotted word is added separately after one unmatched parenthesis
                            ' is removed, and fName then becomes the alias. With aliases requested
                            ' the result is {"A","B","Total"}; without them only {"A","B"} is
                            ' added, because the empty alias is skipped.
                            If firstPosn <> lastPosn Then
                                Dim fields() As String = fName.Split(New Char() {CChar(" ")})
                                For Each fld As String In fields
                                    If fld.Contains(".") Then
                                        If Not (includeTableNames) Then
                                            If fld.Contains(".") Then fld = fld.Substring(fld.LastIndexOf(".") + 1)
                                        End If

                                        If fld.StartsWith("(") And Not (fld.EndsWith(")")) Then
                                            fld = fld.Substring(1, fld.Length - 1)
                                        End If

                                        If Not (fld.StartsWith("(")) And fld.EndsWith(")") Then
                                            fld = fld.Substring(0, fld.Length - 1)
                                        End If

                                        AddFieldNameToArray(returnFields, fld, includeTableNames, False)
                                    End If
                                Next
                                fields = Nothing

                                fName = aliasName
                            Else
                                ' With zero or one dot, the alias goes in before the source field.
                                ' "T.Price AS Cost" gives {"Cost","Price"} when aliases are
                                ' requested, and {"Price"} otherwise.
                                AddFieldNameToArray(returnFields, aliasName, includeTableNames, False)
                            End If
                        End If

                        AddFieldNameToArray(returnFields, fName, includeTableNames, False)
                    Next
                End If
            End If

        Catch ex As Exception
            ' Any failure yields {""}, the same value as "no fields found".
            ReDim returnFields(0)
            returnFields(0) = ""
            WriteToLog(ex, True, "")
        Finally
            beforeFromText = Nothing
        End Try

        Return returnFields
    End Function
    ''' <summary>
    ''' Grows fldArray in place by one slot per accepted name. A first element of "" marks the array
    ''' as empty, so z starts at -1 and the first real name overwrites slot 0 instead of following
    ''' the placeholder.
    ''' </summary>
    Private Sub AddFieldNameToArray(ByRef fldArray() As String, ByVal fName As String, ByVal includeTableName As Boolean, ByVal allowDuplicateFields As Boolean)
        Dim z As Integer = 0

        Try
            fName = fName.Trim
            If fName.Length > 0 Then
                If fldArray Is Nothing Then
                    ReDim fldArray(0)
                    fldArray(0) = ""
                    z = -1
                ElseIf fldArray(0) = "" Then
                    z = -1
                Else
                    z = fldArray.GetUpperBound(0)
                End If

                If Not (fldArray Is Nothing) Then
                    If Not (includeTableName) Then
                        ' Without table names, only the text after the last dot is kept, so
                        ' "[Orders].[Qty]" becomes "[Qty]".
                        If fName.Contains(".") Then fName = fName.Substring(fName.LastIndexOf(".") + 1)
                    End If

                    If Not (allowDuplicateFields) Then
                        ' The duplicate check is an exact, case-sensitive comparison. Every call
                        ' in this module passes False, so a repeated name is silently dropped.
                        If fldArray.Contains(fName) Then fName = ""
                    End If

                    If fName.Length > 0 Then
                        z += 1
                        ReDim Preserve fldArray(z)
                        fldArray(z) = fName.Trim
                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub


    'Reads field-names, based on the current query-filter;
    Friend Function ReadFieldNamesFromFilter(ByVal filterText As String) As String()
        ' Collects the word immediately before each word that exactly equals one of the
        ' "|"-separated CUSTOM_OPERATORS. For "A op 1 AND B op 2", where op is a listed operator,
        ' the result is {"A","B"}. Duplicates are kept.
        Dim returnFields() As String = Nothing
        Dim filterWords() As String = Nothing
        Dim filterOprts() As String = CUSTOM_OPERATORS.Split(New Char() {CChar("|")})
        Dim fieldName As String = ""
        Dim w As Integer = 0
        Dim f As Integer = 0

        Try
            ' An empty filter returns Nothing, and a filter with no operator word returns {""}.
            If filterText.Length > 0 Then
                f = -1
                ReDim returnFields(0)
                returnFields(0) = ""
                filterWords = filterText.Split(New Char() {CChar(" ")})
                For w = 0 To filterWords.GetUpperBound(0)
                    Dim useWord = filterWords(w)
                    ' The operator must stand as its own space-separated word and match
                    ' case-sensitively, so "Qty=5" contributes nothing. An operator in the first
                    ' position is skipped because no word comes before it.
                    If filterOprts.Contains(useWord) Then
                        If w > 0 Then
                            fieldName = filterWords(w - 1)
                            f += 1
                            ReDim Preserve returnFields(f)
                            returnFields(f) = fieldName.Trim
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            ReDim returnFields(0)
            returnFields(0) = ""
            WriteToLog(ex, True, "")
        Finally
            filterWords = Nothing
            filterOprts = Nothing
        End Try

        Return returnFields
    End Function


    'Adds TOP statement to limit the number of records returned by the query;
    Friend Function AddTOPNumberToQuery(ByVal dataQuery As String, ByVal numberOfRowsToReturn As Integer) As String
        ' Rewrites "SELECT Name FROM T" with 50 rows into "SELECT TOP 50 Name FROM T". The query
        ' is left unchanged when the row count is zero or negative, or when the query does not
        ' start with "SELECT ".
        Dim returnQuery As String = dataQuery

        Try
            If numberOfRowsToReturn > 0 Then
                If dataQuery.ToUpper.StartsWith("SELECT ") Then
                    ' The prefixes are compared in upper case and leave TOP, DISTINCT and
                    ' aggregate queries untouched, since TOP cannot simply follow SELECT in those
                    ' forms.
                    If Not (dataQuery.ToUpper.StartsWith("SELECT TOP ")) And
                       Not (dataQuery.ToUpper.StartsWith("SELECT DISTINCT")) And
                       Not (dataQuery.ToUpper.StartsWith("SELECT COUNT")) And
                       Not (dataQuery.ToUpper.StartsWith("SELECT SUM")) And
                       Not (dataQuery.ToUpper.StartsWith("SELECT AVG")) And
                       Not (dataQuery.ToUpper.StartsWith("SELECT AVERAGE")) And
                       Not (dataQuery.ToUpper.StartsWith("SELECT MAX")) And
                       Not (dataQuery.ToUpper.StartsWith("SELECT MIN")) Then

                        dataQuery = dataQuery.Trim
                        ' The leading "SELECT " is cut by length, and the text after it is kept in
                        ' its original case.
                        returnQuery = "SELECT TOP " & numberOfRowsToReturn.ToString & " " & dataQuery.Substring("SELECT ".Length)
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return returnQuery
    End Function

    ''' <summary>
    ''' The user picks a source type, a file or server is chosen and turned into a connection
    ''' string, and then the user pastes query text. That text goes to the query builder, and the
    ''' result is shown again in the text editor when it is non-empty.
    ''' </summary>
    Friend Sub ReadDataThroughQueryBuilder()
        Dim conDesc As String = ""
        Dim tblName As String = ""
        Dim screenImage As Boolean = False
        Dim dataType As String = ""
        Dim dataSource As String = ""
        Dim conStr As String = ""
        Dim dataPath As String = ""
        Dim dbName As String = ""
        Dim dbPath As String = ""
        Dim dbSrvrName As String = ""
        Dim dbUserName As String = ""
        Dim dbPwd As String = ""
        Dim dbTrustedConn As Boolean = False
        Dim dbPassword As String = gData.ACCESS_DBPWD
        Dim connStr As String = ""
        Dim dataQuery As String = ""
        Dim errMsg As String = ""
        Dim fileName As String = ""
        Dim x As Integer = 0

        Try
            dataSource = UserPrefRead("ReadDataSource", "LastImport", False)
            ' The last source chosen is offered as the default. Cancelling returns an empty string
            ' and exits before the new choice is saved.
            dataPath = ShowListBox(ImportTypesAll, dataSource, "Choose Data Source", True, False, False, False)
            If dataPath.Length = 0 Then Exit Sub
            UserPrefSave("ReadDataSource", "LastImport", dataPath, False)
            Select Case dataPath
                Case FileTypeSQLite
                    dataType = gDataSQLite.SQLite_DB_EXT
                Case FileTypeAccess
                    dataType = ".mdb|.accdb"
                Case FileTypeExcel
                    screenImage = Not (ExcelIsEnabled)
                    dataType = ".xls*"
                Case FileTypeCSV
                    screenImage = Not (ExcelIsEnabled)
                    dataType = ".csv"
                Case FileTypeTXT
                    screenImage = Not (ExcelIsEnabled)
                    dataType = ".txt"
                Case FileTypeBDF
                    dataType = ".bdf"
                Case FileTypeSQL, FileTypeSQLEXP
                    ' For a server source, the server path and database name are joined with
                    ' SQL_DELIM into one connection target. dataPath becomes the Express type when
                    ' the server path contains "EXPRESS".
                    If PromptUserForServerInfo(dbPath, dbSrvrName, dbUserName, dbPwd, dbTrustedConn, False, True, False) Then
                        dataPath = FileTypeSQL
                        dbName = dbSrvrName
                        If dbPath.ToUpper.Contains("EXPRESS") Then dataPath = FileTypeSQLEXP
                        conStr = CreateConnectionString(dbPath & SQL_DELIM & dbSrvrName, dbUserName, dbPwd, dbTrustedConn, False, False, True, False)
                        If conStr.Length = 0 Then Exit Sub
                    Else
                        Exit Sub
                    End If
                Case Else
                    ' Any source type not listed above ends the procedure without doing anything.
                    Exit Sub
            End Select
            ' Excel, CSV and text imports are refused when Excel is not enabled, and this check
            ' runs before any file dialog opens.
            If screenImage Then
                MessageBox.Show("Unable To read data from " & dataPath & ", As this system does Not have an active version Of Microsoft Excel installed, which Is required For this type Of import.", "No Excel Installed", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' At this point only a server source has a connection string, so only file sources
            ' reach the open dialog.
            If conStr.Length = 0 Then
                Dim selectedFile As String = ShowOpenDialog("Read Data From...", dataType, "", False)
                If selectedFile.Length > 0 Then
                    dbName = Path.GetFileName(selectedFile)
                    Select Case dataPath
                        Case FileTypeSQLite
                            conStr = CreateConnectionString(selectedFile, "", gDataSQLite.SQLite_DBPassword, False, False, False, False, True)
                        Case FileTypeAccess
                            ' Access files are tried first with the stored password and then with
                            ' none. Only if both fail is the user asked for a password. Answering
                            ' No exits, and a password that fails leaves conStr empty, so nothing
                            ' further happens.
                            conStr = CreateConnectionString(selectedFile, "", gData.ACCESS_DBPWD, False, False, False, False, True)
                            If conStr.Length = 0 Then
                                Dim testConStr As String = CreateConnectionString(selectedFile, "", "", False, False, False, False, True)
                                If testConStr.Length = 0 Then
                                    If MessageBox.Show("Unable To read the data from " & selectedFile & ". If this database has a password, click 'Yes', then enter the password in the next dialog. Do you want to enter a password for this database?", "Requires Password?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                        Dim enteredPwd As String = InputBox("Enter the Database Password:", "Enter Password", "", -1, -1)
                                        If enteredPwd.Length > 0 Then
                                            testConStr = CreateConnectionString(selectedFile, "", enteredPwd, False, False, False, False, True)
                                            If testConStr.Length > 0 Then conStr = testConStr
                                        End If
                                    Else
                                        Exit Sub
                                    End If
                                Else
                                    conStr = testConStr
                                End If
                            End If
                        Case FileTypeExcel
                            conStr = CreateConnectionString(selectedFile, "", "", False, False, False, False, True)
                        Case FileTypeBDF
                            conStr = CreateConnectionString(selectedFile, "", "", False, False, False, False, False)
                        Case Else
                            ' CSV and text sources use the selected file path itself as the
                            ' connection string.
                            conStr = selectedFile
                    End Select
                End If
            End If
            If conStr.Length > 0 Then
                Dim queryText As String = ""
                Dim keyField As String = FLD_KEYID
                Dim queryDesc As String = ""
                ' The same editor settings are used for pasting the query here and for showing the
                ' query text again after the builder returns.
                queryText = ShowTextEditor("", True, New Font("Consolas", 10, FontStyle.Regular), Color.MediumBlue.ToArgb, "Paste Query Text", False, False, False, 32767)
                ShowQueryBuilder(queryText, "", dataPath, queryDesc, keyField, conStr, "", True)
                If queryText.Length > 0 Then queryText = ShowTextEditor(queryText, True, New Font("Consolas", 10, FontStyle.Regular), Color.MediumBlue.ToArgb, "New Query Text", False, False, False, 32767)
            End If
        Catch ex As Exception
            ' All errors are logged together with the exception's message and full text, and the
            ' procedure then simply returns.
            WriteErrorLog("ReadDataThroughQueryBuilder:" & vbNewLine &
                          "(TBL: " & tblName & "; MSG: " & errMsg & vbNewLine &
                          ex.Message & vbNewLine &
                          ex.ToString, "", False)
        End Try
    End Sub

    'Open and read the contents of BDF Archive separated by tables;
    Friend Sub ReadBDFFiles()
        ' The file dialog opens as soon as the procedure starts, before the Try block begins.
        Dim bdfFileSelected As String = ShowOpenDialog("Open BDF Data File", ".bdf", "", False)
        Dim folderName As String = ""
        Dim tableName As String = ""
        Dim excelExt As String = GetExcelExtensionByVersion()
        Dim p As Integer = 0

        Try
            If bdfFileSelected.Length > 0 Then
                ' The converted string is treated as a folder, and each of its subfolders is
                ' offered as a table.
                bdfFileSelected = BDFCreateConnectionString(bdfFileSelected, False, False, False, False)
                If bdfFileSelected.Length > 0 Then
                    Dim fldrs() As String = Directory.GetDirectories(bdfFileSelected)
                    If Not (fldrs Is Nothing) Then
                        If fldrs.Length > 0 Then
                            For p = 0 To fldrs.GetUpperBound(0)
                                ' Only the last path segment is kept, so the list shows bare table
                                ' names.
                                fldrs(p) = fldrs(p).Substring(fldrs(p).LastIndexOf("\") + 1)
                            Next
                            ' A single table is picked automatically and the list box appears only
                            ' when there are several. With no subfolders tableName stays empty,
                            ' and nothing is exported.
                            If fldrs.Length > 1 Then
                                tableName = ShowListBox(fldrs, "", "Choose Table To Read", False, False, False, False)
                            Else
                                tableName = fldrs(0)
                            End If
                        End If
                        fldrs = Nothing
                    End If
                Else
                    MessageBox.Show("Unable to find correct path.", "Invalid Path", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
                If tableName.Length > 0 Then
                    ' Despite its name, folderName holds the spreadsheet file path returned by the
                    ' save dialog, and it is passed on as the export target.
                    folderName = ShowSaveDialog("Save Data As Excel In...", excelExt, "", "", True, "")
                    If folderName.Length > 0 Then
                        ' The whole table is read into memory. A Nothing result skips the export.
                        Dim dt As DataTable = gData.ReadDataTable(bdfFileSelected, "", "", tableName, "", "", "", "", "", 0, True)
                        If Not (dt Is Nothing) Then
                            ExportDataToSpreadsheet(dt, folderName, tableName, False, False, False)
                            ' The file is opened only if the export actually created it, so a
                            ' failed export leaves nothing to launch.
                            If File.Exists(folderName) Then gFiles.LaunchFile(folderName, 0, False)
                            dt = Nothing
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Module
