' Runs a free-text search across chosen tables, reads and writes the data-query settings held in a
' ctrlFlds object, and reshapes DataTables according to a Custom_Info string. RunTextSearch asks
' for the text and the tables, then uses CreateSearchText to build a LIKE filter over each table's
' text columns. It re-checks every returned value in memory and lists the matches in a worksheet.
' EditDataQuery, ChooseDataSource and ReadQueryBuilderDataTable share the same named fields
' (Data_Query, Data_Query_Calc, Data_Source_Type, Data_Source_Connection, Use_Current_Connection,
' Data_Key_Field, Custom_Info), so a query saved through the builder is later rebuilt and run from
' those fields. Custom_Info is parsed by CustomDataParseInfo into an ordered parameter list, and
' ConvertTablePerCustomInfo dispatches on that list, replacing the caller's table for the
' merge-rows and relationalize reshapes.
Imports System.Data.SQLite
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Rebar
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Partial Module mData

#Region "   DATA QUERY BUILDER"


    ''' <summary>
    ''' Run a Search and create a Worksheet listing the records
    ''' </summary>
    ''' <param name="connString"></param>
    ''' <returns></returns>
    Friend Function RunTextSearch(connString As String) As Boolean
        ' Stays False when the connection string is empty, the search text is empty or no table
        ' names can be read, and also on any exception; every other path, including a cancelled
        ' table choice or a search with no matches, returns True.
        Dim successful As Boolean = False
        Dim tablesToSearch As ArrayList = Nothing
        Dim tblsToSearch As ArrayList = Nothing
        Dim textToFind As String = ""
        Dim sResultsTbl As DataTable = Nothing
        ' Columns of the results table: each matching field of each source row becomes one row,
        ' with SourceKey holding that row's key value and Search_Results the whole field text.
        Dim fldNames As String = ("KeyID|SourceKey|Search_For|Search_Results|Table_Name|Field_Name")
        Dim fldTypes As String = "VARCHAR|VARCHAR|VARCHAR|TEXT|VARCHAR|VARCHAR"
        Dim whereClause As String = "FLD=Table_Name"
        Dim tblName As String = mData.FLD_KEYID
        Dim I As Integer = 0    'looper
        Dim J As Integer = 0    'looper
        Dim K As Integer = 0    'looper

        Try
            'validate
            If connString.Length > 0 Then

                'Get Text to search for
                textToFind = InputBox("Please enter the text to search for (NOT case-sensitive):", "Enter Text")
                ' An empty reply, including a cancelled input box, ends the search with no message
                ' and a False result.
                If textToFind.Length = 0 Then Exit Try

                'get the list of tables to search
                tablesToSearch = gData.ReadTableNames(connString)
                If tablesToSearch Is Nothing Then Exit Try
                ' The names are sorted before they are offered in the checklist.
                tablesToSearch.Sort()
                'create the results table
                sResultsTbl = CreateEmptyTable(fldNames, fldTypes, "Search_Results", False)
                ' When the checklist returns Nothing, all searching is skipped, the empty results
                ' table leads to the 'No records found' message, and the result is still True.
                tblsToSearch = gDialogs.ShowCheckListBox(tablesToSearch, tablesToSearch, "Choose Which Tables To Search", False, False, False)
                If tblsToSearch IsNot Nothing Then

                    'loop through tables and get column names/data types of all VARCHAR and MEMO fields
                    For I = 0 To tblsToSearch.Count - 1
                        Dim tableName As String = tblsToSearch(I).ToString
                        Dim fieldNames As String = ""
                        Dim fieldTypes As String = ""
                        Dim DT As DataTable = Nothing

                        'update user
                        gWait.ShowProgressBar("Reading fields from " & tableName & "...")

                        'read a single record for each table -> so if don't have read access, table will be skipped.
                        DT = gData.ReadDataTable(connString, "SELECT TOP 1 * FROM " & tableName, "", tableName, "", "", "", "", "", 1, False)
                        ' A one-row probe read. A table that cannot be read comes back as Nothing
                        ' and is recorded as unreadable, so the worksheet still lists it.
                        If DT Is Nothing Then
                            'JIC no read access or something
                            Dim nRow As DataRow = sResultsTbl.NewRow
                            nRow("KeyID") = CreateUniqueID()
                            nRow("SourceKey") = "NA"
                            nRow("Search_For") = textToFind
                            nRow("Search_Results") = "NO RESULTS - Table not readable"
                            nRow("Table_Name") = tableName
                            nRow("Field_Name") = "NA"
                            sResultsTbl.Rows.Add(nRow)
                        Else
                            ' Only a table whose probe returned exactly one row goes on to schema
                            ' reading; an empty table adds nothing to the results.
                            If DT.Rows.Count = 1 Then
                                If ReadSchemaFromTable(DT, fieldNames, fieldTypes, "", False) Then
                                    Dim fieldsToRead As String = ""
                                    Dim whereFilter As String = ""
                                    ' Both outputs start empty because CreateSearchText appends to
                                    ' them. It returns False for a table with no VARCHAR or MEMO
                                    ' columns, and that table is skipped.
                                    If CreateSearchText(whereFilter, fieldsToRead, fieldNames, fieldTypes, textToFind) Then
                                        'read the records & look for text
                                        gWait.ShowProgressBar("Please wait... reading " & tableName & "...")
                                        Dim KeyField As String = ""
                                        Dim sqlR As String
                                        Dim R As DataTable
                                        'get the key field
                                        Select Case True
                                            ' The first column found in this order becomes the
                                            ' source key: the module's key field, then GuidID, id
                                            ' and oid. With none of them, KeyField stays empty.
                                            Case DT.Columns.Contains(mData.FLD_KEYID)
                                                KeyField = mData.FLD_KEYID
                                            Case DT.Columns.Contains("GuidID")
                                                KeyField = "GuidID"
                                            Case DT.Columns.Contains("id")
                                                KeyField = "id"
                                            Case DT.Columns.Contains("oid")
                                                KeyField = "oid"
                                        End Select
                                        'read the records
                                        sqlR = "SELECT " & fieldsToRead & " FROM " & tableName & " WHERE " & whereFilter
                                        ' The database does a first, coarse filter with LIKE. A
                                        ' row passes when any one text column matches, so the loop
                                        ' below still checks each field to record exactly which
                                        ' columns hold the text.
                                        R = gData.ReadDataTable(connString, sqlR, "", tableName, "", "", "", "", "", 0, False)
                                        If R IsNot Nothing Then
                                            If R.Rows.Count > 0 Then
                                                'get all text field names
                                                Dim fldNamesArr() As String = fieldsToRead.Split(",")
                                                ' fieldsToRead was joined with ', ', so splitting on
                                                ' the comma and trimming gives back the exact column
                                                ' names used to index the result rows.
                                                For J = 0 To fldNamesArr.GetUpperBound(0)
                                                    fldNamesArr(J) = fldNamesArr(J).Trim()
                                                Next
                                                'look for the text to find
                                                For J = 0 To R.Rows.Count - 1
                                                    ' The progress text is updated once per row, showing
                                                    ' the row number and the total row count.
                                                    gWait.ShowProgressBar("Searching Row " & (J + 1).ToString & " of " & R.Rows.Count.ToString & "...")
                                                    ' One ID per source row is shared by every result
                                                    ' row raised from that row's matching fields.
                                                    ' Several results with the same KeyID therefore come
                                                    ' from one record.
                                                    Dim uniqueKey As String = CreateUniqueID()
                                                    Dim srcKey As String = "No Source Key"
                                                    ' Without a recognised key column, every result from
                                                    ' this table carries the text 'No Source Key'.
                                                    If KeyField.Length > 0 Then srcKey = R.Rows(J).Item(KeyField).ToString
                                                    For K = 0 To fldNamesArr.Count - 1
                                                        Dim fieldValue As String = R.Rows(J).Item(fldNamesArr(K)).ToString
                                                        ' Both sides are lower-cased, so 'ABC' in the data
                                                        ' matches a search for 'abc'. A DBNull value
                                                        ' converts to an empty string and never matches a
                                                        ' non-empty search.
                                                        If fieldValue.ToLower.Contains(textToFind.ToLower) Then
                                                            'found it, add record
                                                            Dim newRow As DataRow = sResultsTbl.NewRow
                                                            newRow("KeyID") = uniqueKey
                                                            newRow("SourceKey") = srcKey
                                                            newRow("Search_For") = textToFind
                                                            newRow("Search_Results") = fieldValue
                                                            newRow("Table_Name") = tableName
                                                            newRow("Field_Name") = fldNamesArr(K)
                                                            sResultsTbl.Rows.Add(newRow)
                                                        End If
                                                    Next
                                                Next
                                                fldNamesArr = Nothing
                                            End If
                                        End If
                                        R = Nothing
                                    End If
                                End If
                            End If
                            DT = Nothing
                        End If
                    Next
                End If
                'show the results
                gWait.ShowProgressBar("")
                If sResultsTbl.Rows.Count > 0 Then
                    ' The search text is repeated in the worksheet title so the user can tell one
                    ' search from another.
                    ShowWorksheet(sResultsTbl, "", True, "Search Results for '" & textToFind & "'", "")
                Else
                    MessageBox.Show("No records found for '" & textToFind & "'", "No Matches", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                ' True is also returned when nothing matched, because the search itself finished.
                successful = True
            End If

        Catch ex As Exception
            successful = False
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Clearing the progress display in Finally also covers the Exit Try paths and
            ' exceptions.
            gWait.ShowProgressBar("")
        End Try

        Return successful
    End Function
    ''' <summary>
    ''' Builds two strings from parallel '|'-separated name and type lists: a comma list of the
    ''' VARCHAR and MEMO columns, and an OR filter in parentheses testing each of them with LIKE
    ''' '%text%'. Example: names 'Name|Notes|Qty' with types VARCHAR, MEMO and a numeric type, and
    ''' the text o'k, give fieldsToRead 'Name, Notes' and whereClause ' ( Name LIKE '%o''k%' OR
    ''' Notes LIKE '%o''k%' ) '. Single quotes are doubled for SQL.
    ''' </summary>
    Private Function CreateSearchText(ByRef whereClause As String, ByRef fieldsToRead As String, fldNames As String, fldTypes As String, textToFind As String) As Boolean
        Dim successful As Boolean = False
        'searching for fields LIKE '%textToFind%' - ie contain textToFind *anywhere* in the field
        Dim srchFor As String = " LIKE '%" & textToFind.Replace("'", "''") & "%'"

        ' Names and types are paired by index. A types list shorter than the names list throws on
        ' the lookup, and the exception is logged and returns False.
        Dim fieldNames() As String = fldNames.Split("|")
        Dim fieldTypes() As String = fldTypes.Split("|")

        Dim I As Integer = 0

        Try
            For I = 0 To fieldNames.GetUpperBound(0)
                Select Case fieldTypes(I)
                    ' Only the two text types contribute; a column of any other type is neither
                    ' read nor filtered.
                    Case mData.FLDTYPE_VARCHAR, mData.FLDTYPE_MEMO
                        'search on all fields
                        fieldsToRead &= fieldNames(I) & ", "
                        whereClause &= fieldNames(I) & srchFor & " OR "
                    Case Else

                End Select
            Next
            ' Trim removes the last space of the trailing ', ' and TrimEnd then removes the comma.
            fieldsToRead = fieldsToRead.Trim
            fieldsToRead = fieldsToRead.TrimEnd(",")
            ' An empty filter means the table had no text columns, so the result stays False.
            If whereClause.Length > 0 Then
                whereClause = whereClause.Trim
                If whereClause.EndsWith(" OR") Then
                    ' Cutting two characters removes 'OR' from the trailing ' OR', and the second
                    ' Trim removes the space left in front of it.
                    whereClause = whereClause.Substring(0, whereClause.Length - 2).Trim
                End If
                whereClause = " ( " & whereClause & " ) "
                successful = True
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            successful = False
        Finally
            fieldNames = Nothing
            fieldTypes = Nothing
        End Try

        Return successful
    End Function

    ''' <summary>
    ''' 20181100 - open the Query Builder, get the return query and possible calc query, and re-save in the flds object; loads Calc to field Data_Query_Calc if present
    ''' </summary>
    ''' <param name="cFlds"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function EditDataQuery(ByRef cFlds As ctrlFlds, Optional allowATFunctions As Boolean = False) As Boolean
        ' The result is True as soon as cFlds is not Nothing, whether or not the builder is
        ' confirmed. Only Nothing or an exception gives False.
        Dim successful As Boolean = False

        Try
            If cFlds IsNot Nothing Then
                successful = True

                'look for data
                Dim srcQuery As String = cFlds.GetFieldValue("Data_Query")
                Dim srcQueryCalc As String = cFlds.GetFieldValue("Data_Query_Calc")
                Dim srcType As String = cFlds.GetFieldValue("Data_Source_Type")
                Dim srcConnStr As String = cFlds.GetFieldValue("Data_Source_Connection")
                Dim useCurrConn As String = cFlds.GetFieldValue("Use_Current_Connection")
                Dim srcKeyFld As String = cFlds.GetFieldValue("Data_Key_Field")
                Dim custInfo As String = cFlds.GetFieldValue("Custom_Info")
                ' The application's current connection is used when the fields say 'Yes' or hold
                ' no connection string. That chosen string goes to the builder but is not written
                ' back to Data_Source_Connection.
                If useCurrConn = "Yes" Or srcConnStr.Length = 0 Then srcConnStr = CurrentConnectionString

                'launch the builder
                If ShowQueryBuilder(srcQuery, srcQueryCalc, srcType, custInfo, srcKeyFld, srcConnStr, "", allowATFunctions) Then

                    'get db type from conn str if not already filled in; db name from connstr; update the fields accordingly
                    If srcType.Length = 0 Then srcType = DatabaseTypeFromConnectionString(srcConnStr, False)
                    ' The type and the name are derived from the connection string only when they
                    ' are empty, so existing Data_Source_Type and Data_Source_Name values are
                    ' kept.
                    Dim srcName As String = cFlds.GetFieldValue("Data_Source_Name")
                    If srcName.Length = 0 Then srcName = DatabaseNameFromConnStr(srcConnStr)
                    ' Every value handed to the builder is written back, so whatever the builder
                    ' leaves in these locals becomes the saved query, calc query, type, key field
                    ' and custom info.
                    cFlds.SetFieldValue(srcQuery, "Data_Query", "")
                    cFlds.SetFieldValue(srcQueryCalc, "Data_Query_Calc", "")
                    cFlds.SetFieldValue(srcType, "Data_Source_Type", "")
                    cFlds.SetFieldValue(srcName, "Data_Source_Name", "")
                    cFlds.SetFieldValue(srcKeyFld, "Data_Key_Field", "")
                    cFlds.SetFieldValue(custInfo, "Custom_Info", "")

                    'update the custom action
                    useCurrConn = "No Custom Action"
                    ' Custom_Action takes the untrimmed text before '(FIELDS' in Custom_Info; for
                    ' 'X (FIELDS: A;B) #3#' it is 'X '. If '(FIELDS' is absent, IndexOf gives -1
                    ' and the Substring throws. The exception is logged and False is returned
                    ' after the other fields were already written.
                    If custInfo.Length > 0 Then
                        useCurrConn = custInfo.Substring(0, custInfo.IndexOf("(FIELDS"))
                    End If
                    ' With an empty Custom_Info, the action is set to 'No Custom Action'.
                    cFlds.SetFieldValue(useCurrConn, "Custom_Action", "")
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            successful = False
        End Try

        Return successful
    End Function
    ''' <summary>
    ''' select the Data Source
    ''' </summary>
    ''' <param name="cFlds"></param>
    ''' <remarks></remarks>
    Friend Sub ChooseDataSource(ByRef cFlds As ctrlFlds)
        ' A Data_Source_Type must already be set, because it is passed to SelectDatabaseByType;
        ' with none, only a message is shown and no field changes.
        Dim srcType As String = cFlds.GetFieldValue("Data_Source_Type")

        Try
            If srcType.Length > 0 Then
                ' Use_Current_Connection is set to 'No' before the selection, so it stays 'No'
                ' even if no database is then chosen.
                cFlds.SetFieldValue("No", "Use_Current_Connection", "")
                Dim srcName As String = cFlds.GetFieldValue("Data_Source_Name")
                Dim srcConnStr As String = ""
                Dim dbName As String = SelectDatabaseByType(srcConnStr, srcType, False, False, True, True)
                If dbName.Length > 0 Then
                    ' The connection string is built only from the chosen database name; the
                    ' string passed into the selection starts empty.
                    srcConnStr = CreateConnectionString(dbName, "", "", False, False, False, True, False)
                End If
                ' The name and the connection are saved only as a pair, when both are non-empty,
                ' so a cancelled choice leaves the earlier values in place.
                If srcConnStr.Length > 0 And dbName.Length > 0 Then
                    cFlds.SetFieldValue(dbName, "Data_Source_Name", "")
                    cFlds.SetFieldValue(srcConnStr, "Data_Source_Connection", "")
                End If
            Else
                MessageBox.Show("Please choose the Type of Data Source.", "No Data Source Type Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' reads data into a datatable using the current flds obj data query builder info; optionally adds an and/where for the singleRecordKeyID paremeter
    ''' </summary>
    ''' <param name="cFlds"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function ReadQueryBuilderDataTable(ByRef cFlds As ctrlFlds, Optional singleRecordKeyID As String = "", Optional showPrompt As Boolean = True) As DataTable
        ' Stays Nothing when cFlds is Nothing, Data_Query is empty, the parameter prompt is
        ' declined or an exception is raised.
        Dim returnDT As DataTable = Nothing

        Try
            If cFlds IsNot Nothing Then

                Dim fldQuery As String = cFlds.GetFieldValue("Data_Query")
                If fldQuery.Length > 0 Then

                    ' The table name read from the query is used both to qualify the key column
                    ' and to look up the security filter.
                    Dim fldSQLTable As String = ReadTableNameFromQuery(fldQuery, False)
                    Dim fldCalcQuery As String = cFlds.GetFieldValue("Data_Query_Calc")
                    Dim fldSourceType As String = cFlds.GetFieldValue("Data_Source_Type")
                    Dim fldSourceConnStr As String = cFlds.GetFieldValue("Data_Source_Connection")
                    Dim fldUseCurrentConnection As String = cFlds.GetFieldValue("Use_Current_Connection")
                    Dim fldSourceKey As String = cFlds.GetFieldValue("Data_Key_Field")
                    ' Same connection rule as EditDataQuery: 'Yes' or an empty string selects the
                    ' current connection.
                    If fldUseCurrentConnection = "Yes" Or fldSourceConnStr.Length = 0 Then fldSourceConnStr = CurrentConnectionString

                    'insert calculated fields into the query, if present
                    If fldCalcQuery.Length > 0 Then fldQuery = InsertCalculatedFields(fldQuery, fldCalcQuery)

                    'insert the singleRecordKeyID, if sent in
                    If singleRecordKeyID.Length > 0 And fldSourceKey.Length > 0 Then
                        ' Calculated fields are inserted before the extra conditions, so the key
                        ' and security filters are added to the query as it will finally run. The
                        ' key filter needs both a key value and a Data_Key_Field. For example,
                        ' table Orders, key KeyID and value O'1 give [Orders].KeyID = 'O''1'.
                        Dim fld As String = "[" & fldSQLTable & "]." & fldSourceKey
                        ' The clause is skipped when the query already contains that same
                        ' equality, preceded by a space, so a saved query that already filters on
                        ' the key is not filtered twice.
                        If Not fldQuery.Contains(" " & fld & " = '") Then
                            'add it to the where clause
                            Dim clause As String = fld & " = '" & singleRecordKeyID.Replace("'", "''") & "'"
                            fldQuery = InsertAdditionalQry(fldQuery, clause)
                        End If
                    End If

                    'insert security filter if present
                    Dim secFilter As String = gBase.SecurityFilterByUserKey(fldSQLTable)
                    ' The security filter for the query's table is added after the key filter and
                    ' goes through the same InsertAdditionalQry step.
                    If secFilter.Length > 0 Then
                        fldQuery = InsertAdditionalQry(fldQuery, secFilter)
                    End If

                    'check for @ params - prompt for values
                    If fldQuery.Contains("@") Then
                        ' The '@' check comes after all insertions, so the prompt sees the
                        ' finished query. Declining the prompt leaves the result as Nothing.
                        If ShowQueryPrompt(fldQuery, fldSourceConnStr, "", "Choose Data", "") = False Then
                            Exit Try
                        End If
                    End If

                    'OK fire the final query
                    returnDT = gData.ReadDataTable(fldSourceConnStr, fldQuery, "", "", "", "", "", "", "", 0, False)

                End If
            End If
        Catch ex As Exception
            ' The showPrompt argument is passed to the logger only for errors raised while
            ' building or reading.
            gLogs.WriteToLog(ex, showPrompt, "")
            returnDT = Nothing
        End Try

        Return returnDT
    End Function

#End Region


#Region "   CUSTOM DATA HANDLING"

    ''' <summary>
    ''' Parses a Custom_Info string shaped like 'Method (FIELDS: names) #value#...' into
    ''' customParams. Item 0 is the method, item 1 the field-name text, and the remaining items
    ''' depend on the method. The list is always replaced with a new one. It is left empty, with
    ''' False, for empty text, text without '#' or an unrecognised method.
    ''' </summary>
    Friend Function CustomDataParseInfo(ByRef customParams As List(Of String), customInfo As String) As Boolean
        Dim success As Boolean = False
        Dim customMethod As String = ""
        Dim fldNames As String = ""
        Dim customVars As String = ""

        Try
            customParams = New List(Of String)
            If customInfo.Length > 0 Then
                If customInfo.Contains("#") Then
                    ' The method name is everything before '(FIELDS', trimmed. A string with '#'
                    ' but no '(FIELDS' makes the Substring throw, which is logged and returns
                    ' False.
                    customMethod = customInfo.Substring(0, customInfo.IndexOf("(FIELDS")).Trim
                    If customInfo.Contains(":") Then
                        ' The field names are the text after the first ':' up to the next ')'; for
                        ' ' (FIELDS: A;B) #3#' they are 'A;B'. Without a ')', the rest of the
                        ' string is kept untrimmed.
                        fldNames = customInfo.Substring(customInfo.IndexOf(":") + 1)
                        If fldNames.Contains(")") Then
                            fldNames = fldNames.Substring(0, fldNames.IndexOf(")"))
                            fldNames = fldNames.Trim
                        End If
                    End If

                    Select Case customMethod
                        Case CustomData_MergeRows
                            Dim fldRows As String = ""
                            If customInfo.Contains("#") Then
                                ' The row count is all text after the first '#', with trailing '#'
                                ' removed, so '#3#' gives '3'. Anything non-numeric, such as '3#x'
                                ' from '#3#x#', falls back to '2'.
                                fldRows = customInfo.Substring(customInfo.IndexOf("#") + 1)
                                fldRows = fldRows.TrimEnd("#")
                                If Not IsNumeric(fldRows) Then fldRows = "2"
                            End If
                            customParams.Add(customMethod)
                            customParams.Add(fldNames)
                            customParams.Add(fldRows)
                            success = True
                        Case CustomData_Relationalize, CustomData_Unrelationalize
                            If customInfo.Contains("#") Then
                                ' Everything after the first '#' is kept as one trimmed string.
                                ' For Relationalize this is the dataset text that
                                ' CustomDataParseDatasets later splits on ';'.
                                customVars = customInfo.Substring(customInfo.IndexOf("#") + 1).Trim
                                customVars = customVars.TrimEnd("#")
                            End If
                            customParams.Add(customMethod)
                            customParams.Add(fldNames)
                            customParams.Add(customVars)
                            success = True
                        Case CustomData_MultiValues
                            Dim customParamsArr() As String = Nothing
                            Dim newTableName As String = ""
                            Dim newKeyName As String = ""
                            Dim newRelNames As String = ""
                            If customInfo.Contains("#") Then
                                ' Splitting on '#' puts the method part at index 0, then the new
                                ' table name, key name and relation names in order. Missing parts
                                ' stay empty, so this case always adds five items.
                                customParamsArr = customInfo.Split("#")
                                If customParamsArr.Length > 1 Then
                                    newTableName = customParamsArr(1).Trim
                                    If customParamsArr.Length > 2 Then
                                        newKeyName = customParamsArr(2).Trim
                                        If customParamsArr.Length > 3 Then
                                            newRelNames = customParamsArr(3).Trim
                                        End If
                                    End If
                                End If
                            End If
                            customParams.Add(customMethod)
                            customParams.Add(fldNames)
                            customParams.Add(newTableName)
                            customParams.Add(newKeyName)
                            customParams.Add(newRelNames)
                            success = True
                        Case CustomData_Deduplicate
                            Dim customParamsArr() As String = Nothing
                            Dim lenText As String = ""
                            Dim rptText As String = ""
                            If customInfo.Contains("#") Then
                                ' Parts 1 and 2 after splitting on '#' become the two text
                                ' settings; missing parts stay empty, so this case always adds
                                ' four items.
                                customParamsArr = customInfo.Split("#")
                                If customParamsArr.Length > 1 Then
                                    lenText = customParamsArr(1).Trim
                                    If customParamsArr.Length > 2 Then
                                        rptText = customParamsArr(2).Trim
                                    End If
                                End If

                            End If
                            customParamsArr = Nothing
                            customParams.Add(customMethod)
                            customParams.Add(fldNames)
                            customParams.Add(lenText)
                            customParams.Add(rptText)
                            success = True
                        Case CustomData_StackedFields
                            Dim customParamsArr() As String = Nothing
                            Dim fld2Name As String = ""
                            ' addRowID defaults to 'No' when the third '#' part is absent; this
                            ' case always adds four items.
                            Dim addRowID As String = "No"
                            If customInfo.Contains("#") Then
                                customParamsArr = customInfo.Split("#")
                                If customParamsArr.Length > 1 Then
                                    fld2Name = customParamsArr(1).Trim
                                    If customParamsArr.Length > 2 Then
                                        addRowID = customParamsArr(2).Trim
                                    End If
                                End If
                            End If
                            customParamsArr = Nothing
                            customParams.Add(customMethod)
                            customParams.Add(fldNames)
                            customParams.Add(fld2Name)
                            customParams.Add(addRowID)
                            success = True
                        ' An unrecognised method adds nothing and leaves the result False.
                        Case Else

                    End Select
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            success = False
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Dispatches on the method name from CustomDataParseInfo and reads parameters at the fixed
    ''' positions that function adds them in, so changing the order there means changing the indexes
    ''' here. dataTbl is ByRef because merge-rows and relationalize replace it with a newly built
    ''' table. Empty info, a Nothing table or an unrecognised method returns False without calling
    ''' any reshape.
    ''' </summary>
    Friend Function ConvertTablePerCustomInfo(ByRef dataTbl As DataTable, customInfo As String) As Boolean
        Dim successful As Boolean = False
        Dim customParams As List(Of String) = Nothing
        Dim customMethod As String = ""
        Dim fldNames As String = ""
        Dim customVar1 As String = ""
        Dim J As Integer = 0
        Dim I As Integer = 0

        Try
            If customInfo.Length > 0 Then
                If dataTbl IsNot Nothing Then
                    If CustomDataParseInfo(customParams, customInfo) Then
                        customMethod = customParams(0)
                        Select Case customMethod
                            Case CustomData_MergeRows
                                fldNames = customParams(1)
                                J = 2   'default
                                ' The parser already replaced a non-numeric count with '2'. This
                                ' check guards the conversion to Integer; '3', for example, gives
                                ' groups of three rows.
                                If IsNumeric(customParams(2)) Then J = customParams(2)
                                successful = CustomDataMergeRows(dataTbl, fldNames, J)
                            Case CustomData_Relationalize
                                fldNames = customParams(1)
                                customVar1 = customParams(2)
                                successful = CustomDataRelationalize(dataTbl, fldNames, customVar1)
                            Case CustomData_Unrelationalize
                                fldNames = customParams(1)
                                customVar1 = customParams(2)
                                successful = CustomDataUnrelationalize(dataTbl, fldNames, customVar1)
                            Case CustomData_MultiValues
                                fldNames = customParams(1)
                                customVar1 = customParams(2)
                                Dim customVar2 As String = customParams(3)
                                Dim customVar3 As String = customParams(4)
                                successful = CustomDataSplitMultiValues(dataTbl, fldNames, customVar1, customVar2, customVar3)
                            Case CustomData_Deduplicate
                                fldNames = customParams(1)
                                Dim lenText As String = customParams(2)
                                Dim rptText As String = customParams(3)
                                successful = CustomDataDeduplicateRows(dataTbl, fldNames, lenText, rptText)
                            Case CustomData_StackedFields
                                fldNames = customParams(1)
                                customVar1 = customParams(2)
                                Dim addRowID As String = customParams(3)
                                successful = CustomStackFields(dataTbl, fldNames, customVar1, addRowID)
                            Case Else

                        End Select
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            successful = False
        Finally
            customParams = Nothing
        End Try

        Return successful
    End Function


    ''' <summary>
    ''' Folds each run of numRows consecutive rows into the first row of the run. Copies of the
    ''' listed columns, suffixed _2 to _numRows, are added, and then only the first rows are kept.
    ''' Example with numRows 3, seven rows and field Phone: rows 0, 3 and 6 are kept. Row 0 gets row
    ''' 1's Phone in Phone_2 and row 2's in Phone_3, while row 6 has no following rows, so its
    ''' Phone_2 and Phone_3 stay empty.
    ''' </summary>
    Private Function CustomDataMergeRows(ByRef dataTbl As DataTable, fldNames As String, numRows As Integer) As Boolean
        Dim successful As Boolean = False
        Dim fldTypes As List(Of String) = Nothing
        Dim fldToCopy As String = ""
        Dim thisType As String = ""
        Dim fldNamesArr2() As String = Nothing
        Dim I As Integer = 0
        Dim J As Integer = 0
        Dim K As Integer = 0
        Dim rowCount As Integer = 0

        Try
            If dataTbl IsNot Nothing Then

                'get the list of field names
                fldNamesArr2 = fldNames.Split(";")

                'make sure all fields present in the data table
                For I = 0 To fldNamesArr2.GetUpperBound(0)
                    ' Names are matched ignoring case. A name with no column is blanked, and later
                    ' loops skip blank entries.
                    Dim fldPresent As Boolean = False
                    For J = 0 To dataTbl.Columns.Count - 1
                        Dim colName As String = dataTbl.Columns(J).ColumnName
                        If colName.ToLower = fldNamesArr2(I).ToLower Then
                            fldPresent = True
                            Exit For
                        End If
                    Next
                    If fldPresent = False Then fldNamesArr2(I) = ""
                Next

                'temp fld to show which rows to keep
                If AppendNewFieldToTable(dataTbl, _fldRowToKeep, "INT", False) Then

                    'copy this table for the additional fields
                    For I = 0 To dataTbl.Columns.Count - 1
                        ' Copy columns are made only for columns whose name equals a listed entry
                        ' exactly. Each column's type is translated with
                        ' TranslateSystemTypeToCustom before it is passed to
                        ' AppendNewFieldToTable.
                        fldToCopy = dataTbl.Columns(I).ColumnName
                        If fldNamesArr2.Contains(fldToCopy) Then
                            'name and type
                            fldToCopy = dataTbl.Columns(I).ColumnName
                            thisType = dataTbl.Columns(I).DataType.ToString
                            thisType = TranslateSystemTypeToCustom(thisType, False)
                            'make the copy, but leave the FIRST column only as baseline
                            For J = 2 To numRows
                                If Not AppendNewFieldToTable(dataTbl, fldToCopy & "_" & J.ToString, thisType, False) Then
                                    Exit Try
                                End If
                            Next
                        End If
                    Next

                    'ok all good, let's loop through and work
                    rowCount = -1
                    With dataTbl
                        For I = 0 To .Rows.Count - 1
                            rowCount += 1

                            If rowCount = 0 Then
                                'start of new group, want to copy all data into "_#" fields for the next X rows
                                With .Rows(I)
                                    .BeginEdit()
                                    For J = 1 To numRows - 1
                                        'add to _#
                                        If (I + J) < dataTbl.Rows.Count Then
                                            ' Values come from row I+J into the column suffixed
                                            ' J+1, so a group's second row fills _2. Rows past the
                                            ' end of the table are skipped and those columns stay
                                            ' empty.
                                            For K = 0 To fldNamesArr2.Count - 1
                                                If fldNamesArr2(K).Length = 0 Then Continue For
                                                Dim copyColName As String = fldNamesArr2(K) & "_" & (J + 1).ToString
                                                .Item(copyColName) = dataTbl.Rows(I + J).Item(fldNamesArr2(K))
                                            Next
                                        End If
                                    Next
                                    'set keep row and exit
                                    .Item("KEEP_THIS_ROW") = 99
                                    ' Only group-start rows receive the marker 99; the others keep
                                    ' a null marker and are dropped by the filter below.
                                    .EndEdit()
                                End With
                                'skip to end of group, next one will be the start of the new group
                                I += (numRows - 1)  'don't adjust again after for loop cycles again.
                                rowCount = -1
                            End If
                        Next
                    End With

                    'then delete the original repeating rows and call it complete
                    'delete all fldNames values EXCEPT the FIRST occurence, which becomes the KeepRow
                    Dim dataView As DataView = dataTbl.DefaultView
                    ' ToTable builds a new table from the filtered rows, and that table replaces
                    ' the caller's table through the ByRef parameter. The marker column is then
                    ' removed from the new table.
                    dataView.RowFilter = _fldRowToKeep & " = 99"
                    dataTbl = dataView.ToTable
                    successful = (dataTbl IsNot Nothing)
                    If successful Then
                        'remove the temp field
                        dataTbl.Columns.Remove(_fldRowToKeep)
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            successful = False
        Finally
            fldTypes = Nothing
        End Try

        Return successful
    End Function


    ''' <summary>
    ''' Turns each source row into one output row per dataset entry. The first parsed entry names
    ''' the output columns. Every entry, the first included, lists in the same order the source
    ''' columns whose values fill those outputs. Example: entries 'Name|Phone1' and 'Name|Phone2'
    ''' give columns Name and Phone1, and each source row yields one row with its Phone1 and one
    ''' with its Phone2 placed under Phone1.
    ''' </summary>
    Private Function CustomDataRelationalize(ByRef dataTbl As DataTable, fldNames1 As String, dataSets As String) As Boolean
        Dim successful As Boolean = False
        Dim fldNamesArr() As String = Nothing
        Dim fldInfoArr() As String = Nothing
        Dim dataSetList As List(Of String) = Nothing
        Dim newDT As DataTable = Nothing
        Dim I As Integer = 0
        Dim K As Integer = 0
        Dim J As Integer = 0

        Try
            If dataTbl IsNot Nothing Then

                'parse the dataset info
                dataSetList = CustomDataParseDatasets(dataSets)
                ' Copy followed by Rows.Clear keeps the source column definitions and types with
                ' no data.
                newDT = dataTbl.Copy
                newDT.Rows.Clear()

                'move table fields to INFO table
                fldNamesArr = dataSetList(0).Split("|")
                'remove [ ] as req'd
                For I = 0 To fldNamesArr.GetUpperBound(0)
                    ' Brackets are stripped only from names without spaces, so '[Phone]' matches
                    ' column Phone, while a bracketed name containing a space is kept as written.
                    If fldNamesArr(I).StartsWith("[") And fldNamesArr(I).EndsWith("]") Then
                        If Not fldNamesArr(I).Contains(" ") Then
                            fldNamesArr(I) = fldNamesArr(I).TrimStart("[", vbNullChar)
                            fldNamesArr(I) = fldNamesArr(I).TrimEnd("]", vbNullChar)
                        End If
                    End If
                Next
                'remove any extraneous fields from the NewTable obj
                For I = newDT.Columns.Count - 1 To 0 Step -1
                    ' The loop runs backwards so that removing a column does not shift the ones
                    ' still to be checked. Names are compared case-sensitively.
                    Dim fldName As String = newDT.Columns(I).ColumnName
                    If Not fldNamesArr.Contains(fldName) Then
                        newDT.Columns.Remove(fldName)
                    End If
                Next

                'let's start gathering the info at RECORD level
                For I = 0 To dataTbl.Rows.Count - 1
                    'use the dataset info to create the new table rows
                    For K = 0 To dataSetList.Count - 1
                        'make the NewRow obj
                        Dim newDR As DataRow = newDT.NewRow
                        ' An entry with fewer names than the first is padded with Nothing, leaving
                        ' those output columns null. Names beyond the first entry's count are cut
                        ' off by the ReDim.
                        fldInfoArr = dataSetList(K).Split("|")
                        'make sure we have elements in the infoarray for all elements in the fldnamesarr
                        If fldInfoArr.Length <> fldNamesArr.Length Then ReDim Preserve fldInfoArr(fldNamesArr.Length - 1)

                        'loop through the fieldnames and set the newdr values
                        For J = 0 To fldInfoArr.GetUpperBound(0)
                            If fldInfoArr(J) IsNot Nothing Then
                                fldInfoArr(J) = fldInfoArr(J).Trim
                                If fldInfoArr(J).StartsWith("[") And fldInfoArr(J).EndsWith("]") Then
                                    If Not fldInfoArr(J).Contains(" ") Then
                                        fldInfoArr(J) = fldInfoArr(J).TrimStart("[", vbNullChar)
                                        fldInfoArr(J) = fldInfoArr(J).TrimEnd("]", vbNullChar)
                                    End If
                                End If
                                ' The output column at position J takes the value of the source
                                ' column named at position J of this entry.
                                newDR(fldNamesArr(J)) = dataTbl.Rows(I).Item(fldInfoArr(J))
                            End If
                        Next
                        'add the new row to the new table
                        newDT.Rows.Add(newDR)

                        'cleanup
                        fldInfoArr = Nothing
                    Next
                Next

                'replace the dataTbl
                dataTbl = newDT.Copy
                successful = (dataTbl IsNot Nothing)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            successful = False
        Finally
            fldInfoArr = Nothing
            fldNamesArr = Nothing
            dataSetList = Nothing
        End Try

        Return successful
    End Function
    ''' <summary>
    ''' Splits dataset text on ';' into entries and turns each column gap into '|'. A gap is a run
    ''' of at least CustomData_MinSpacing spaces. Runs from 20 spaces more than that minimum down to
    ''' one more are first shrunk to the minimum, and each minimum-width run then becomes '|'. With
    ''' a minimum of two, 'Name    Phone1' becomes 'Name  Phone1' and then 'Name|Phone1'. Empty text
    ''' gives an empty list, and an exception gives Nothing.
    ''' </summary>
    Friend Function CustomDataParseDatasets(dataSetInfo As String) As List(Of String)
        Dim returnList As New List(Of String)
        Dim tmpStr As String = ""
        Dim nextChk As Integer = CustomData_MinSpacing
        Dim nextNow As Integer = 20 + nextChk
        Dim I As Integer = 0

        Try
            If dataSetInfo.Length > 0 Then
                'loop through whole string
                Dim argsArr() As String = dataSetInfo.Split(";")


                For I = 0 To argsArr.GetUpperBound(0)

                    tmpStr = argsArr(I)
                    ' nextNow is reset for each entry, so every entry goes through the full set of
                    ' sizes.
                    nextNow = 20 + nextChk

                    'do this for every entry;
                    'keep shrinking the runs of up to 20 extra spaces down to the minimum spacing
                    While nextNow <> nextChk
                        ' Sizes are tried from longest to shortest, and each run found is replaced
                        ' by exactly the minimum width.
                        Dim extraSpaces As String = Space(nextNow)
                        If tmpStr.Contains(extraSpaces) Then
                            tmpStr = tmpStr.Replace(extraSpaces, Space(nextChk))
                        End If
                        nextNow -= 1
                    End While
                    ' Each run left at the minimum width becomes a single '|' separator.
                    If tmpStr.Contains(Space(nextChk)) Then
                        tmpStr = tmpStr.Replace(Space(nextChk), "|")
                    End If

                    'finally - add to list obj
                    returnList.Add(tmpStr)
                Next
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            returnList = Nothing
        End Try

        Return returnList
    End Function


#End Region

End Module
