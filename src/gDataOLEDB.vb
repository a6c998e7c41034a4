''' <summary>
''' Wraps OLE DB access for the application: it reads query results into DataTables, writes DataRow
''' and DataTable values through commands with positional "?" parameters, runs raw update and schema
''' statements, and lists or checks tables. The shared _batchDBConnection is opened by
''' DBConnectionBatchCreate. ExecuteReadDataQuery and SaveDataRow reuse it when it is set, and
''' otherwise open and release a temporary one per call; every other method opens its own connection
''' each time. A typical write path builds text with CreateUpdateQuery, then binds values with
''' SaveDataRow or SaveDataTable in the same pipe-delimited field order, because OLE DB matches
''' parameters by position. Failures are logged and reported by return values such as Nothing, -1,
''' False or a message string, not by thrown exceptions.
''' </summary>
Friend Class gDataOLEDB
    ''' <summary>
    ''' Shared by DBConnectionBatchCreate, ExecuteReadDataQuery and SaveDataRow, and replaced in
    ''' place by ReTryConnection through ByRef; while it is non-Nothing, those readers and writers
    ''' use it and leave it open for the next call.
    ''' </summary>
    Friend Shared _batchDBConnection As OleDb.OleDbConnection = Nothing

#Region "DATA CONNECTION PROCEDURES"
    ''' <summary>
    ''' A non-empty string opens a new shared connection. An empty string closes and releases it.
    ''' Errors are logged, a connection left closed is released, and a Nothing string ends up in the Catch.
    ''' </summary>
    Friend Shared Sub DBConnectionBatchCreate(ByVal connString As String)
        Try
            If connString.Length > 0 Then
                _batchDBConnection = New OleDb.OleDbConnection(connString)
                _batchDBConnection.Open()
            Else
                If Not _batchDBConnection Is Nothing Then
                    If Not _batchDBConnection.State = ConnectionState.Closed Then
                        _batchDBConnection.Close()
                    End If
                    _batchDBConnection.Dispose()
                    _batchDBConnection = Nothing
                End If
            End If
        Catch ex As Exception
            ' Releasing a connection that failed to open sets the field back to Nothing, so later
            ' reads and saves open their own connection instead of reusing a dead one.
            If Not _batchDBConnection Is Nothing AndAlso _batchDBConnection.State = ConnectionState.Closed Then
                _batchDBConnection.Dispose()
                _batchDBConnection = Nothing
            End If
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region

#Region "DATA READ PROCEDURES"
    ''' <summary>
    ''' Shared across calls, so it counts consecutive read failures, not failures within one call;
    ''' it is reset only at the check after a reconnection.
    ''' </summary>
    Private Shared ReadRetryCount As Integer = 0
    Friend Shared Function ExecuteReadDataQuery(ByVal connString As String,
                                                 ByVal selectQry As String,
                                                 Optional showMessage As Boolean = True) As DataTable
        'USE THIS FOR READ ONLY ACCESS TO THE DB WHERE CHANGES ARE NOT NEEDED 
        Dim cmd As New OleDb.OleDbDataAdapter
        Dim dSet As New DataSet
        Dim dTbl As New DataTable
        ' Stays True only when this call opened the shared field itself, so the Finally block
        ' closes only what this call created and leaves a batch connection from
        ' DBConnectionBatchCreate open.
        Dim newConnection As Boolean = True
        Dim recCount As Integer = 0
        Try
            If _batchDBConnection Is Nothing Then
                ' The temporary connection is stored in the shared field rather than a local so
                ' that ReTryConnection, which takes the field ByRef, can swap it for a rebuilt
                ' one.
                _batchDBConnection = New OleDb.OleDbConnection(connString)
                _batchDBConnection.Open()
            Else
                newConnection = False
            End If
            If Not _batchDBConnection Is Nothing Then
                cmd = New OleDb.OleDbDataAdapter(selectQry, _batchDBConnection)
                cmd.Fill(dSet)
                ' Only the first result table is returned. A query that matches nothing still
                ' yields a table with its columns and zero rows, while Nothing means the call
                ' failed.
                If dSet.Tables.Count > 0 Then dTbl = dSet.Tables(0)
            End If
        Catch ex As Exception
            ' Below five failures, the error is logged with the attempt number and the connection
            ' is rebuilt. The query is not run again, and the caller receives Nothing, as on any
            ' other failure, rather than an empty table that would look like no rows.
            If ReadRetryCount < 5 Then
                ReadRetryCount += 1
                WriteToLog(ex, False, "ExecuteReadDataQuery:" & vbCrLf & _
                           "Unable to connect; (TRY#: " & ReadRetryCount.ToString & ")")
                ReTryConnection(_batchDBConnection)
                ' ReTryConnection leaves a non-Nothing connection in the field, so reaching this
                ' line resets the counter and the next failure starts again at attempt 1.
                If Not _batchDBConnection Is Nothing Then
                    ReadRetryCount = 0
                End If
                dTbl = Nothing
            Else
                ' At five or more consecutive failures no reconnection is tried, and the log
                ' carries the query text instead of the attempt number.
                WriteToLog(ex, False, "ExecuteReadDataQuery:" & vbCrLf & "(QRY: " & selectQry & ")")
                dTbl = Nothing
            End If
        Finally
            ' A connection rebuilt by ReTryConnection during this call is also closed and released
            ' here when this call owned the original.
            If newConnection Then
                If Not _batchDBConnection Is Nothing Then
                    If Not _batchDBConnection.State = ConnectionState.Closed Then _batchDBConnection.Close()
                    _batchDBConnection.Dispose()
                    _batchDBConnection = Nothing
                End If
            End If
            cmd.Dispose()
            dSet.Dispose()
        End Try
        Return dTbl
    End Function
    ''' <summary>
    ''' Replaces the caller's connection variable with a fresh clone, then opens it. It is called
    ''' with the shared field, so the rebuilt connection becomes the one later calls see.
    ''' </summary>
    Private Shared Sub ReTryConnection(ByRef dbConnection As OleDb.OleDbConnection)
        ' Each statement that fails is skipped rather than raised, so a Nothing argument or a
        ' failing Open does not throw; after a failed Open the variable holds the closed clone.
        On Error Resume Next
        If Not dbConnection.State = ConnectionState.Closed Then dbConnection.Close()
        Dim oldConnection As OleDb.OleDbConnection = dbConnection
        dbConnection = Nothing
        ' Cloning through ICloneable gives a new connection with the same connection string; the
        ' old one is kept in a local only until its settings have been copied and it can be
        ' disposed.
        dbConnection = CType(CType(oldConnection, ICloneable).Clone(), OleDb.OleDbConnection)
        oldConnection.Dispose()
        dbConnection.Open()
    End Sub

#End Region

#Region "DATA READ SCHEMA PROCEDURES"
    ''' <summary>
    ''' Lists every object in SQL Server's sys.all_objects catalog view, ordered by type description
    ''' and then name. It opens a private connection, never the shared one, and returns Nothing
    ''' after logging any error.
    ''' </summary>
    Friend Shared Function ReadAllSQLSchemaObjects(ByVal connString As String) As DataTable
        Dim cmd As New OleDb.OleDbDataAdapter
        Dim dSet As New DataSet
        Dim dTbl As New DataTable
        ' The connection is constructed before the Try, so a malformed connection string throws to
        ' the caller instead of being logged.
        Dim thisConnection As New OleDb.OleDbConnection(connString)
        Dim sqlQry As String = "SELECT * FROM [sys].[all_objects] ORDER BY [type_desc] ASC, [name] ASC"
        Dim recCount As Integer = 0
        Try
            thisConnection.Open()
            If Not thisConnection Is Nothing Then
                cmd = New OleDb.OleDbDataAdapter(sqlQry, thisConnection)
                cmd.Fill(dSet)
                If dSet.Tables.Count > 0 Then dTbl = dSet.Tables(0)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "ReadAllSQLSchemaObjects:" & vbCrLf & "(QRY: " & sqlQry & ")")
            dTbl = Nothing
        Finally
            If Not thisConnection.State = ConnectionState.Closed Then thisConnection.Close()
            thisConnection.Dispose()
            thisConnection = Nothing
            cmd.Dispose()
            dSet.Dispose()
        End Try
        Return dTbl
    End Function
#End Region

#Region "DATA UPDATE PROCEDURES - ROW AND TABLE BASED"
    ''' <summary>
    ''' Shared guard that limits SaveDataRow to a single retry; it is 0 between calls and 1 only
    ''' while the retry runs.
    ''' </summary>
    Private Shared SingleRecordFailures As Integer = 0
    ''' <summary>
    ''' Binds dRow values to the "?" placeholders of updateQry in fldNames order. Because OLE DB
    ''' matches by position, that order must equal the placeholder order, which CreateUpdateQuery
    ''' produces from the same list. It returns the rows affected, 0 when none matched, or -1 after
    ''' the retry also fails.
    ''' </summary>
    Friend Shared Function SaveDataRow(ByRef dRow As DataRow, ByVal connString As String,
                                       ByVal updateQry As String, ByVal fldNames As String, ByVal fldTypes As String,
                                       ByVal isSQL As Boolean, ByVal isNewData As Boolean,
                                       Optional showMessages As Boolean = True) As Integer
        Dim countTotal As Integer = 0
        Dim countRecords As Integer = 0
        Dim newConnection As Boolean = True
        Dim fldCount As Integer = 0
        ' fldNames and fldTypes are parallel pipe-delimited lists: fldTypeList(i) describes
        ' fldList(i). A type list shorter than the name list raises an index error in the loop,
        ' which goes to the Catch.
        Dim fldList() As String = fldNames.Split("|")
        Dim fldTypeList() As String = fldTypes.Split("|")
        Try
            If _batchDBConnection Is Nothing Then
                _batchDBConnection = New OleDb.OleDbConnection(connString)
                _batchDBConnection.Open()
            Else
                newConnection = False
            End If
            If Not _batchDBConnection Is Nothing Then
                Dim thisOleDbCommand As New OleDb.OleDbCommand(updateQry, _batchDBConnection)
                thisOleDbCommand.CommandType = CommandType.Text
                Dim fldMax As Integer = fldList.GetUpperBound(0)
                For fldCount = 0 To fldMax
                    ' A blank name adds no parameter, so the query must have no placeholder for
                    ' it, or later values shift one position.
                    If fldList(fldCount).Length > 0 Then
                        Select Case fldTypeList(fldCount)
                            Case FLDTYPE_IMAGE
                                If isSQL Then
                                    Dim dbValueLength As Integer = 0
                                    Dim imgByteArray() As Byte = Nothing
                                    If Not dRow.Item(fldList(fldCount)) Is System.DBNull.Value Then
                                        imgByteArray = CType(dRow.Item(fldList(fldCount)), Byte())
                                        dbValueLength = imgByteArray.Length
                                    End If
                                    ' On SQL, image data is sent as VarBinary sized to the byte
                                    ' array; a DBNull column gives size 0 and no array.
                                    thisOleDbCommand.Parameters.Add(fldList(fldCount), OleDb.OleDbType.VarBinary, dbValueLength).Value = imgByteArray
                                    imgByteArray = Nothing
                                Else
                                    ' For other providers, AddWithValue infers the parameter type
                                    ' from the column value itself.
                                    thisOleDbCommand.Parameters.AddWithValue(fldList(fldCount), dRow.Item(fldList(fldCount)))
                                End If
                            Case Else
                                If dRow.Table.Columns.Contains(fldList(fldCount)) Then
                                    'THIS ASSUMES THAT ALL VARCHAR DATA SHOULD BE SAVED AS NON-NULL..
                                    Select Case fldTypeList(fldCount)
                                        ' VARCHAR and MEMO values are never sent as null: a DBNull
                                        ' or missing value becomes an empty string.
                                        Case FLDTYPE_VARCHAR, FLDTYPE_MEMO
                                            Dim fldValue As String = ""
                                            If Not dRow.Item(fldList(fldCount)) Is Nothing Then
                                                If Not dRow.Item(fldList(fldCount)) Is System.DBNull.Value Then
                                                    fldValue = dRow.Item(fldList(fldCount)).ToString
                                                End If
                                            End If
                                            thisOleDbCommand.Parameters.AddWithValue(fldList(fldCount), fldValue)
                                        Case Else
                                            thisOleDbCommand.Parameters.AddWithValue(fldList(fldCount), dRow.Item(fldList(fldCount)))
                                    End Select
                                Else
                                    ' A field in the list but absent from the row still gets a
                                    ' parameter, so the placeholder count stays aligned: 0 for
                                    ' numeric types, DBNull for dates, and an empty string for
                                    ' everything else.
                                    Select Case fldTypeList(fldCount)
                                        Case FLDTYPE_BIGINT, FLDTYPE_INT, FLDTYPE_NUMERIC
                                            thisOleDbCommand.Parameters.AddWithValue(fldList(fldCount), 0)
                                        Case FLDTYPE_DATE
                                            thisOleDbCommand.Parameters.AddWithValue(fldList(fldCount), System.DBNull.Value)
                                        Case Else
                                            thisOleDbCommand.Parameters.AddWithValue(fldList(fldCount), "")
                                    End Select
                                End If
                        End Select
                    End If
                Next
                ' Returns 0 when, for example, an UPDATE's WHERE clause matches no row; countTotal
                ' then stays 0 rather than becoming -1.
                countRecords = thisOleDbCommand.ExecuteNonQuery()
                If countRecords > 0 Then
                    countTotal += countRecords
                End If
                thisOleDbCommand.Dispose()
                thisOleDbCommand = Nothing
            End If
        Catch ex As Exception
            ' Trace: the first failure logs quietly, sets the counter to 1 and recurses once. If
            ' the retry succeeds, it returns its count and the counter goes back to 0. If it
            ' fails, the inner call takes the Else branch, resets the counter and returns -1,
            ' which this call passes on.
            If SingleRecordFailures < 1 Then
                WriteToLog(ex, False, "")
                'BREAK, CLOSE CONNECTION AND START SAVE AGAIN.
                SingleRecordFailures += 1
                'RESTART SAVE PROCESS ON SINGLE RECORD THAT HAD ISSUE.
                countTotal = SaveDataRow(dRow, connString, updateQry, fldNames, fldTypes, isSQL, isNewData, showMessages)
                If countTotal > -1 Then
                    SingleRecordFailures = 0
                End If
            Else
                countTotal = -1
                SingleRecordFailures = 0
                WriteToLog(ex, showMessages, "")
            End If
        Finally
            fldList = Nothing
            fldTypeList = Nothing
            ' A connection opened by the outer call is still open while the retry runs, so the
            ' retry reuses it; only the outermost call that opened it closes it here.
            If newConnection Then
                If Not _batchDBConnection Is Nothing Then
                    If Not _batchDBConnection.State = ConnectionState.Closed Then _batchDBConnection.Close()
                    _batchDBConnection.Dispose()
                    _batchDBConnection = Nothing
                End If
            End If
        End Try
        Return countTotal
    End Function
    ''' <summary>
    ''' Saves each row of thisTbl with its own command on one private connection. Rows that fail are
    ''' logged and skipped, and the return value counts only rows that affected at least one record.
    ''' The caller's table loses every column not named in fldNames.
    ''' </summary>
    Friend Shared Function SaveDataTable(ByRef thisTbl As DataTable, ByVal connString As String, ByVal updateQry As String, _
                                  ByVal tableName As String, ByVal fldNames As String, ByVal fldTypes As String, _
                                  ByVal isSQL As Boolean, ByVal isNewData As Boolean, Optional showProgress As Boolean = True, _
                                  Optional keyFldName As String = "", Optional navFldName As String = "") As Integer

        Dim conn As New OleDb.OleDbConnection(connString)
        Dim fldList() As String = fldNames.Split("|")
        Dim fldTypeList() As String = fldTypes.Split("|")
        Dim fldCount As Integer = 0
        Dim countTotal As Integer = 0
        Dim updatedSomething As Boolean = False
        Dim currCount As Integer = 0
        Dim recTotal As String = "0"
        Try
            conn.Open()
            If Not conn Is Nothing Then
                If Not thisTbl Is Nothing Then
                    'REMOVE COLUMNS FROM IMPORT THAT DO NOT EXIST AS DESTINATION FIELD OR MATCH IMPORT TO DESTINATION FIELDS.
                    Dim fldMax As Integer = fldList.GetUpperBound(0)
                    ' Missing columns are blanked, not removed, so fldList and fldTypeList keep
                    ' the same indices, and the binding loop skips blank entries.
                    fldCount = 0
                    Do While fldCount <= fldMax
                        If Not thisTbl.Columns.Contains(fldList(fldCount)) Then
                            'REMOVE FROM FIELD LIST..
                            fldList(fldCount) = ""
                            fldTypeList(fldCount) = ""
                        End If
                        fldCount += 1
                    Loop
                    'BLANK OUT KEY OR NAME FLD IF NOT FOUND IN FIELD LIST
                    If keyFldName.Length > 0 Then
                        If Not thisTbl.Columns.Contains(keyFldName) Then keyFldName = ""
                    End If
                    If navFldName.Length > 0 Then
                        If Not thisTbl.Columns.Contains(navFldName) Then navFldName = ""
                    End If
                    'HERE MUST DELETE THE COLUMNS FROM IMPORT THAT DO NOT EXIST.
                    '   FOR THE MAXIMUM IMPORT VALUES, DELETE EACH COLUMN NOT CONTAINED IN THE FIELD LIST.
                    For fldCount = thisTbl.Columns.Count - 1 To 0 Step -1
                        ' Matches column names to the field list case-insensitively through
                        ' Enumerable.Contains with an ordinal comparer; a match keeps the column.
                        If fldList.Contains(thisTbl.Columns(fldCount).ColumnName, StringComparer.OrdinalIgnoreCase) Then
                        Else
                            thisTbl.Columns.RemoveAt(fldCount)
                        End If
                    Next
                    ' The total is captured once, so progress reads, for example, "Orders: 3 of
                    ' 10...".
                    recTotal = thisTbl.Rows.Count.ToString
                    For Each dRow As DataRow In thisTbl.Rows
                        If showProgress Then
                            currCount += 1
                            ShowProgressBar(tableName & ": " & currCount.ToString & " of " & recTotal & "...")
                        End If

                        ' A new command for each row keeps parameters from the previous row from
                        ' accumulating on it.
                        Dim thisOleDbCommand As New OleDb.OleDbCommand(updateQry, conn)
                        thisOleDbCommand.CommandType = CommandType.Text

                        fldMax = fldList.GetUpperBound(0)
                        fldCount = 0
                        For fldCount = 0 To fldMax
                            If fldList(fldCount).Length > 0 Then
                                Select Case fldTypeList(fldCount)
                                    Case FLDTYPE_IMAGE
                                        If isSQL Then
                                            Dim dbValueLength As Integer = 0
                                            Dim imgByteArray() As Byte = Nothing
                                            If Not dRow.Item(fldList(fldCount)) Is System.DBNull.Value Then
                                                imgByteArray = CType(dRow.Item(fldList(fldCount)), Byte())
                                                dbValueLength = imgByteArray.Length
                                            End If
                                            thisOleDbCommand.Parameters.Add(fldList(fldCount), OleDb.OleDbType.VarBinary, dbValueLength).Value = imgByteArray
                                            imgByteArray = Nothing
                                        Else
                                            'CONFIRM LENGTH BEING USED IF VARCHAR DATA TYPE..
                                            Select Case fldTypeList(fldCount)
                                                Case FLDTYPE_VARCHAR
                                                    Dim tData As String = dRow.Item(fldList(fldCount)).ToString
                                                    ' DataColumn.MaxLength is -1 unless a length was
                                                    ' set, so only columns with a declared length take
                                                    ' the truncation path. Example: MaxLength 10 and a
                                                    ' 14-character value send its first 10 characters.
                                                    Dim tColMax As Integer = thisTbl.Columns(fldList(fldCount)).MaxLength
                                                    If tColMax > 0 Then    'it's a string and we known its length, make sure the incoming data fits
                                                        If tData.Length > tColMax Then
                                                            'something's gotta give!  either the data gets truncated, or the field
                                                            'length gets increased.  evil field length chnages will bite you later so
                                                            'limit length of data being imported
                                                            tData = tData.Substring(0, tColMax)
                                                            thisOleDbCommand.Parameters.AddWithValue(fldList(fldCount), tData)
                                                        End If
                                                    Else
                                                        'it's a string but unknown length so just save it..
                                                        thisOleDbCommand.Parameters.AddWithValue(fldList(fldCount), dRow.Item(fldList(fldCount)))
                                                    End If
                                                Case Else
                                                    thisOleDbCommand.Parameters.AddWithValue(fldList(fldCount), dRow.Item(fldList(fldCount)))
                                            End Select
                                        End If
                                    Case Else
                                        If dRow.Table.Columns.Contains(fldList(fldCount)) Then
                                            thisOleDbCommand.Parameters.AddWithValue(fldList(fldCount), dRow.Item(fldList(fldCount)))
                                        Else
                                            Select Case fldTypeList(fldCount)
                                                Case FLDTYPE_VARCHAR, FLDTYPE_MEMO
                                                    Dim fldValue As String = ""
                                                    If Not dRow.Item(fldList(fldCount)) Is Nothing Then
                                                        If Not dRow.Item(fldList(fldCount)) Is System.DBNull.Value Then
                                                            fldValue = dRow.Item(fldList(fldCount)).ToString
                                                        End If
                                                    End If
                                                    thisOleDbCommand.Parameters.AddWithValue(fldList(fldCount), fldValue)
                                                Case FLDTYPE_BIGINT, FLDTYPE_INT, FLDTYPE_NUMERIC
                                                    thisOleDbCommand.Parameters.AddWithValue(fldList(fldCount), 0)
                                                Case FLDTYPE_DATE
                                                    thisOleDbCommand.Parameters.AddWithValue(fldList(fldCount), System.DBNull.Value)
                                                Case Else
                                                    thisOleDbCommand.Parameters.AddWithValue(fldList(fldCount), "")
                                            End Select
                                        End If
                                End Select
                            End If
                        Next
                        'EXECUTE THE SINGLE RECORD..
                        Dim rtnVal As String = ExecuteCommandText(thisOleDbCommand)
                        ' ExecuteCommandText returns an empty string only when at least one record
                        ' was affected; any message means an exception or zero rows affected.
                        If rtnVal.Length = 0 Then
                            countTotal += 1
                        Else
                            ' The header identifies the failing row by its position and, when
                            ' available, its key and navigation values, so the logged error can be
                            ' traced back to the source data.
                            Dim msgHeader As String = "IDX: " & currCount.ToString & "; "
                            If keyFldName.Length > 0 Then
                                msgHeader += "; " & "KEY: " & dRow.Item(keyFldName).ToString & "; "
                            End If
                            If navFldName.Length > 0 Then
                                msgHeader += "; " & "ID: " & dRow.Item(navFldName).ToString & "; "
                            End If
                            msgHeader += vbNewLine
                            rtnVal = msgHeader & rtnVal
                            WriteErrorLog(rtnVal, ("OLEDBSaveDataTable Failed."), False)
                        End If
                        thisOleDbCommand.Dispose()
                    Next
                End If
            End If
        Catch ex As Exception
            ' An exception here, such as a failed open or a binding error, ends the whole loop;
            ' rows already executed remain saved, and the count so far is returned.
            WriteToLog(ex, False, "")
        Finally
            If showProgress Then ShowProgressBar("")
            fldList = Nothing
            fldTypeList = Nothing
            If Not conn.State = ConnectionState.Closed Then conn.Close()
            conn.Dispose()
        End Try
        Return countTotal
    End Function
    ''' <summary>
    ''' Runs one command and turns its outcome into text: an empty string when one or more rows were
    ''' affected, and otherwise a message with the command text. Exceptions are caught, so
    ''' SaveDataTable can go on to the next row.
    ''' </summary>
    Private Shared Function ExecuteCommandText(ByRef myCommand As OleDb.OleDbCommand) As String
        Dim rtnVal As String = ""
        Dim countAffected As Integer = 0
        Try
            countAffected = myCommand.ExecuteNonQuery()
            If countAffected < 1 Then
                rtnVal = "ExecuteCommandText Returned " & countAffected.ToString & ": " & myCommand.CommandText
            End If
        Catch ex As Exception
            rtnVal = "ExecuteCommandText Failed: " & myCommand.CommandText & ".  " & ex.Message & " / " & ex.ToString
        End Try
        Return rtnVal
    End Function
    ''' <summary>
    ''' Builds positional SQL from pipe-delimited names. Example: "A|B" on table T gives "INSERT
    ''' INTO T (A, B) VALUES (?, ?);" for a new record, and "UPDATE T SET A = ?, B = ? WHERE …" with
    ''' the given clause otherwise.
    ''' </summary>
    Friend Shared Function CreateUpdateQuery(ByVal whereClause As String, ByVal tableName As String,
                                             ByVal fldNames As String, ByVal isNewRecord As Boolean) As String
        Dim fldListNames As String = fldNames.Replace("|", ", ")
        Dim fldList() As String = fldNames.Split("|")
        Dim sqlQry As String = ""
        Dim fldCount As Integer = 0
        Try
            If isNewRecord Then
                sqlQry = "INSERT INTO " & tableName & " (" & fldListNames & ") VALUES ("
                Dim fldMax As Integer = fldList.GetUpperBound(0)
                For fldCount = 0 To fldMax
                    sqlQry += "?, "
                Next
                ' The loop leaves "?, " at the end; Trim removes the space and TrimEnd removes the
                ' comma, so "(?, ?, " becomes "(?, ?" before ");" is appended.
                sqlQry = sqlQry.Trim
                sqlQry = sqlQry.TrimEnd(",")
                sqlQry += ");"
            Else
                sqlQry = "UPDATE " & tableName & " SET "
                Dim fldMax As Integer = fldList.GetUpperBound(0)
                For fldCount = 0 To fldMax
                    sqlQry += fldList(fldCount) & " = ?, "
                Next
                sqlQry = sqlQry.Trim
                sqlQry = sqlQry.TrimEnd(",")
                ' With an empty whereClause, the UPDATE has no filter and applies to every row of
                ' the table.
                If whereClause.Length > 0 Then
                    sqlQry += " WHERE " & whereClause
                End If
            End If
        Catch ex As Exception
            ' An empty return signals failure, so callers should check the length before executing
            ' the text.
            sqlQry = ""
            WriteToLog(ex, False, "")
        Finally
            fldList = Nothing
        End Try
        Return sqlQry
    End Function
    ''' <summary>
    ''' Runs one statement inside a transaction, so that testQueryOnly can roll it back after
    ''' reporting the count. It returns the rows affected, 1 for an ALTER TABLE or DROP TABLE that
    ''' reported -1, and -1 on error.
    ''' </summary>
    Friend Shared Function ExecuteUpdateQuery(ByVal connString As String,
                                              ByVal updateQry As String,
                                              ByVal isSQLQry As Boolean,
                                              Optional testQueryOnly As Boolean = False,
                                              Optional showMessage As Boolean = True) As Integer
        'USE THIS FOR DB ACCESS WHERE CHANGES ARE EXPECTED AND RECORDS MAY BE UPDATED AND COMMITED TO DB.
        Dim rtnVal As Integer = 0
        Dim conn As New OleDb.OleDbConnection(connString)
        Dim cmd As New OleDb.OleDbCommand(updateQry, conn)
        Try
            'ADD CODE TO CHECK FOR SQL UPDATE AND APPEND TAGS TO DATES.
            If isSQLQry Then
                ' Rewrites "#" date delimiters as single quotes before the text reaches SQL; the
                ' command text is updated too, since the command was built from the original
                ' string.
                updateQry = SchemaCleanupDateTags(updateQry)
                cmd.CommandText = updateQry
            End If

            conn.Open()
            If Not conn Is Nothing Then
                Dim myTrans As OleDb.OleDbTransaction
                myTrans = conn.BeginTransaction()
                cmd.Transaction = myTrans
                rtnVal = cmd.ExecuteNonQuery()
                'IF TEST ENABLED TO SAVE BY ERROR IS > THAN TEST COUNT, THEN DISABLE AND PERIMT UPDATE.
                If rtnVal >= 9000 Then testQueryOnly = False
                If testQueryOnly Then
                    myTrans.Rollback()
                Else
                    myTrans.Commit()
                End If
                ' ExecuteNonQuery returns -1 for statements other than INSERT, UPDATE and DELETE;
                ' only ALTER TABLE and DROP TABLE are mapped to 1 here.
                If rtnVal = -1 Then
                    'NO BATCH PROCESSING CONFIRMATION ON OLEDB BUT IF NO ERROR AND SQL THEN ASSUME IT WORKED..
                    If updateQry.ToUpper.StartsWith("ALTER TABLE") Or updateQry.ToUpper.StartsWith("DROP TABLE") Then
                        rtnVal = 1
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, showMessage, "ExecuteUpdateQuery:" & vbCrLf & "(QRY: " & updateQry & ")")
            rtnVal = -1
        Finally
            If conn.State = ConnectionState.Open Then conn.Close()
            conn.Dispose()
            cmd.Dispose()
        End Try
        Return rtnVal
    End Function
    ''' <summary>
    ''' Runs each array entry on one shared connection, each in its own transaction, and returns the
    ''' sum of positive row counts; -1 means an exception stopped the run.
    ''' </summary>
    Friend Shared Function ExecuteUpdateQueryArray(ByVal connString As String, ByRef queryAry() As String, ByVal isSQLQry As Boolean,
                                                   Optional testQueryOnly As Boolean = False,
                                                   Optional showMessage As Boolean = True) As Integer
        'USE THIS FOR DB ACCESS WHERE CHANGES ARE EXPECTED AND RECORDS MAY BE UPDATED AND COMMITED TO DB.
        Dim rtnVal As Integer = 0
        Dim conn As New OleDb.OleDbConnection(connString)
        Dim countAffected As Integer = 0
        Dim queryCount As Integer = 0
        Try
            conn.Open()
            If Not conn Is Nothing Then
                Dim totalQrys As String = queryAry.Length.ToString
                Dim qryMax As Integer = queryAry.GetUpperBound(0)
                For queryCount = 0 To qryMax
                    ' The total includes Nothing and empty entries, which still show progress but
                    ' run nothing.
                    ShowProgressBar("Running Query #" & (queryCount + 1).ToString & " of " & totalQrys & "...")
                    If Not queryAry(queryCount) Is Nothing Then
                        Dim updateQry As String = queryAry(queryCount)
                        If updateQry.Length > 0 Then
                            'ADD CODE TO CHECK FOR SQL UPDATE AND APPEND TAGS TO DATES.
                            If isSQLQry Then updateQry = SchemaCleanupDateTags(updateQry)
                            Dim cmd As New OleDb.OleDbCommand(updateQry, conn)
                            Dim myTrans As OleDb.OleDbTransaction
                            myTrans = conn.BeginTransaction()
                            cmd.Transaction = myTrans
                            countAffected = cmd.ExecuteNonQuery()
                            ' The parameter itself is overwritten, so once one query reaches 9000
                            ' rows, every later query in the array commits as well.
                            If countAffected >= 9000 Then testQueryOnly = False
                            If testQueryOnly Then
                                myTrans.Rollback()
                            Else
                                myTrans.Commit()
                            End If
                            ' Zero and -1 counts, as from DDL statements, add nothing to the
                            ' total.
                            If countAffected > 0 Then rtnVal += countAffected
                            myTrans.Dispose()
                            cmd.Dispose()
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            ' Queries committed before the failure stay committed, but -1 replaces their running
            ' total.
            WriteToLog(ex, showMessage, "")
            rtnVal = -1
        Finally
            ShowProgressBar("")
            If conn.State = ConnectionState.Open Then conn.Close()
            conn.Dispose()
        End Try
        Return rtnVal
    End Function
    ''' <summary>
    ''' Converts Access-style "#" date delimiters to quotes only where "#" has a space before it, a
    ''' space after it, or a ")" after it. Example: " d = #X# AND" becomes " d = 'X' AND", while a
    ''' "#" at the very end of the text is left as it is.
    ''' </summary>
    Private Shared Function SchemaCleanupDateTags(ByVal thisQry As String) As String
        Dim rtnQry As String = thisQry
        Try
            If thisQry.Contains(" #") Then thisQry = thisQry.Replace(" #", " '")
            If thisQry.Contains("# ") Then thisQry = thisQry.Replace("# ", "' ")
            If thisQry.Contains("#)") Then thisQry = thisQry.Replace("#)", "')")
            rtnQry = thisQry
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
        Return rtnQry
    End Function
#End Region

#Region "DATA UPDATE PROCEDURES - SCHEMA BASED"
    ''' <summary>
    ''' Returns True only when the string is non-empty, names a data source, and a connection to it
    ''' opens.
    ''' </summary>
    Friend Shared Function ValidateConnectionString(ByVal connString As String) As Boolean
        Dim rtnVal As Boolean = False
        Dim dbConnection As New OleDb.OleDbConnection
        Try
            If connString.Length > 0 Then
                dbConnection = New OleDb.OleDbConnection(connString)
                ' DataSource is read from the parsed connection string; an empty one returns False
                ' without any attempt to open.
                If dbConnection.DataSource.Length > 0 Then
                    dbConnection.Open()
                    rtnVal = True
                End If
            End If
        Catch ex As Exception
            rtnVal = False
            ' If the constructor threw, dbConnection is still the parameterless instance created
            ' above, so the logged Data Source is blank.
            WriteToLog(ex, False, "ValidateSQLConnectionString FAILED!" & vbCrLf & "Data Source = " & dbConnection.DataSource)
        Finally
            If Not dbConnection Is Nothing Then
                If Not dbConnection.State = ConnectionState.Closed Then dbConnection.Close()
                dbConnection = Nothing
            End If
        End Try
        Return rtnVal
    End Function
    ''' <summary>
    ''' Runs a schema statement on a private connection without a transaction and returns
    ''' ExecuteNonQuery's count, or -1 on an exception.
    ''' </summary>
    Friend Shared Function ExecuteSchemaUpdateQuery(ByVal connString As String, ByVal updateQry As String,
                                                    Optional showMessage As Boolean = True) As Integer
        'USE THIS FOR DB ACCESS OF SCHEMA CHANGES ONLY.
        Dim rtnVal As Integer = 0
        Dim conn As New OleDb.OleDbConnection(connString)
        Dim cmd As New OleDb.OleDbCommand(updateQry, conn)
        Try
            conn.Open()
            If Not conn Is Nothing Then
                rtnVal = cmd.ExecuteNonQuery()
                'IN SQL OLEDB - THE COMMAND NOT NOTED AS SUCCESSFUL BUT OPPOSITE CAUSES NO ERROR..
                If rtnVal = -1 And (connString.ToUpper.Contains("PROVIDER=SQLOLEDB") Or _
                                    connString.ToUpper.Contains("PROVIDER=MSOLEDBSQL")) Then
                    rtnVal = 0
                End If
            End If
        Catch ex As Exception
            rtnVal = -1
            WriteToLog(ex, showMessage, "ExecuteSchemaUpdateQuery: " & vbCrLf & _
                       "(QRY: " & updateQry & ")")
        Finally
            If conn.State = ConnectionState.Open Then conn.Close()
            conn.Dispose()
            cmd.Dispose()
        End Try
        Return rtnVal
    End Function
    ''' <summary>
    ''' Checks whether a base table with this name exists, ignoring case; views and other table
    ''' types do not match. Errors are logged and reported as False.
    ''' </summary>
    Friend Shared Function TableExists(ByVal connString As String, ByVal tableName As String) As Boolean
        Dim rtnVal As Boolean = False
        Dim tblMap As DataTable = Nothing
        Dim conn As New OleDb.OleDbConnection(connString)
        Try
            conn.Open()
            If Not conn Is Nothing Then
                tblMap = conn.GetSchema("Tables")
                For Each tRow As DataRow In tblMap.Rows
                    ' In the OLE DB "Tables" schema, column 2 is TABLE_NAME and column 3 is
                    ' TABLE_TYPE.
                    If tRow(3).ToString = "TABLE" Then
                        If tRow(2).ToString.ToLower = tableName.ToLower Then
                            'DB NAME REQUESTED EXISTS ALREADY.
                            rtnVal = True
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
            rtnVal = False
        Finally
            If conn.State = ConnectionState.Open Then conn.Close()
            conn.Dispose()
        End Try
        Return rtnVal
    End Function
    ''' <summary>
    ''' Lists base table names from the provider schema without duplicates. It returns an empty list
    ''' when there are no tables, and Nothing only on error.
    ''' </summary>
    Friend Shared Function TablesReadNames(ByVal connString As String, Optional ByVal cleanupTableNames As Boolean = True) As ArrayList
        Dim rtnAry As ArrayList = Nothing
        Dim tblMap As DataTable = Nothing
        Dim tRow As DataRow = Nothing
        Dim conn As New OleDb.OleDbConnection(connString)
        Try
            conn.Open()
            If Not conn Is Nothing Then
                tblMap = conn.GetSchema("Tables")
                rtnAry = New ArrayList
                For Each tRow In tblMap.Rows
                    If tRow(3).ToString = "TABLE" Then
                        Dim tblName As String = tRow(2).ToString
                        If cleanupTableNames Then
                            'CLEANUP NUMBERS-ONLY NAMES (UNCOMMONLY) RETURNED FROM GETSCHEMA...
                            If tblName.Contains("$") Then
                                tblName = tblName.Replace("$", "")
                                tblName = tblName.Replace("'", "")
                                If tblName.EndsWith("_") Then tblName = tblName.TrimEnd("_")
                            End If
                        End If
                        ' Duplicates are checked after cleanup, so two raw names that clean to the
                        ' same text appear only once.
                        If Not rtnAry.Contains(tblName) Then
                            rtnAry.Add(tblName)
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
            rtnAry = Nothing
        Finally
            tblMap = Nothing
            tRow = Nothing
            If conn.State = ConnectionState.Open Then conn.Close()
            conn.Dispose()
        End Try
        Return rtnAry
    End Function

#End Region


End Class
