Imports System.Data.OleDb

''' <summary>
''' Shared helpers for SQL Server over OLE DB. The class builds connection strings, installs generic
''' stored procedures, reads through those procedures or plain queries, and keeps table columns in
''' step with field lists. Most methods share one connection rule: if _batchDBConnection is Nothing,
''' a method opens a temporary connection into that field and closes it in Finally. If a batch
''' connection already exists, the method reuses it and leaves it open for the caller.
''' </summary>
Friend NotInheritable Class gDataSQL
    Inherits Object

#Region "Global Stored Procedures"

    'stored proc to read all records
    Friend Const READBYTBL As String = "usp_ReadAllByTable"
    ''' <summary>
    ''' The names of the generic per-table procedures (sum, average, count, min, max and distinct)
    ''' are private. They reach callers only through the SP_ fields below, which stay empty until a
    ''' procedure is known to be usable.
    ''' </summary>
    Private Const SUMFIELDVALUE As String = "usp_ReadSumFieldValue"
    Private Const AVGFIELDVALUE As String = "usp_ReadAvgFieldValue"
    Private Const CNTFIELDVALUE As String = "usp_ReadCntFieldValue"
    Private Const MINFIELDVALUE As String = "usp_ReadMinFieldValue"
    Private Const MAXFIELDVALUE As String = "usp_ReadMaxFieldValue"
    Private Const DISTINCTFIELD As String = "usp_ReadDistinctField"

#End Region

#Region "Table Stored Procedures"

    'table stored procs
    Friend Const READNAVIGATOR As String = "tbl_ReadNavigator"

#End Region

    ''' <summary>
    ''' Suffix for primary-key constraint names. For example, field KeyID in table Orders gets the
    ''' constraint KeyID_Orders_PK.
    ''' </summary>
    Private Shared PrimaryKey As String = "_PK"

    'SQL changes
    Friend Shared _MSOLEDBSQLDriverEnabled As Boolean = False
    ''' <summary>
    ''' Set to True after the MSOLEDBSQL provider has been tested once, so CreateConnectionString
    ''' does not test it again on every call during the process.
    ''' </summary>
    Friend Shared _MSOLEDBSQLDriverValidated As Boolean = False
    ''' <summary>
    ''' Long-lived connection opened by DBConnectionBatchCreate. While it is set, the
    ''' stored-procedure and read methods reuse it instead of opening and closing their own, which
    ''' cuts connection overhead for a run of calls.
    ''' </summary>
    Friend Shared _batchDBConnection As OleDbConnection = Nothing

    ''' <summary>
    ''' An empty SP_ name makes ReadDataTable skip the stored procedure and run the plain query
    ''' instead, so clearing a name disables that procedure for the rest of the process.
    ''' </summary>
    Friend Shared SP_READBYTBL As String = ""                 'stored proc to read all records
    Friend Shared SP_SUMFIELDVALUE As String = ""
    Friend Shared SP_AVGFIELDVALUE As String = ""
    Friend Shared SP_CNTFIELDVALUE As String = ""
    Friend Shared SP_MINFIELDVALUE As String = ""
    Friend Shared SP_MAXFIELDVALUE As String = ""
    Friend Shared SP_DISTINCTFIELD As String = ""
    Friend Shared SP_READNAVIGATOR As String = ""             'stored proc to read from tblNavigator for the specified table (this is the only stored proc per table, others are global across all tables)

    ''' <summary>
    ''' Builds an SQLOLEDB connection string, optionally upgrades it to MSOLEDBSQL, and optionally
    ''' test-opens it. A non-empty loginName selects SQL authentication; otherwise
    ''' Trusted_Connection is used. An empty return means validation or construction failed.
    ''' </summary>
    Friend Shared Function CreateConnectionString(ByVal databaseName As String,
                                                  ByVal serverName As String,
                                                  Optional ByVal loginName As String = "",
                                                  Optional ByVal loginPwd As String = "",
                                                  Optional ByVal useWindowsAuthSQL As Boolean = False,
                                                  Optional ByVal isNewDatabase As Boolean = False,
                                                  Optional ByVal isDeletingDatabase As Boolean = False,
                                                  Optional ByVal validateConnection As Boolean = False,
                                                  Optional ByVal showMessage As Boolean = False) As String

        Dim connString As String = ""

        Try

            ' Creating or dropping a database must not connect to that database itself, so Initial
            ' Catalog is left out and the server's default database is used.
            If isNewDatabase Or isDeletingDatabase Then
                If loginName.Length > 0 Then
                    connString = "Provider=SQLOLEDB;Data Source=" & serverName & ";User ID=" & loginName & ";Password=" & loginPwd & ";"
                Else
                    connString = "Provider=SQLOLEDB;Data Source=" & serverName & ";Trusted_Connection=yes;"
                End If
            Else
                If loginName.Length > 0 Then
                    connString = "Provider=SQLOLEDB;Data Source=" & serverName & ";Initial Catalog=" & databaseName & ";User ID=" & loginName & ";Password=" & loginPwd & ";"
                Else
                    connString = "Provider=SQLOLEDB;Data Source=" & serverName & ";Initial Catalog=" & databaseName & ";Trusted_Connection=yes;"
                End If
            End If

            ' Only the provider name is swapped. For example, "Provider=SQLOLEDB;Data
            ' Source=srv;..." becomes "Provider=MSOLEDBSQL;Data Source=srv;...", and every other
            ' key is kept.
            If _MSOLEDBSQLDriverEnabled Then
                Dim msOleConnStr As String = connString.Replace("Provider=SQLOLEDB", "Provider=MSOLEDBSQL")
                If _MSOLEDBSQLDriverValidated Then
                    connString = msOleConnStr
                Else
                    ' The first call in the process tests the newer provider. Whatever the
                    ' outcome, _MSOLEDBSQLDriverValidated becomes True, so this test runs once per
                    ' process.
                    If mData.ValidateConnectionString(msOleConnStr, False) Then
                        connString = msOleConnStr
                    Else
                        ' If the newer provider cannot connect, it is switched off for the rest of
                        ' the process, and later calls keep the SQLOLEDB string without testing
                        ' again.
                        _MSOLEDBSQLDriverEnabled = False
                    End If
                    _MSOLEDBSQLDriverValidated = True
                End If
            End If

            ' Validation goes through gDataOLEDB, separate from the provider test above. A failure
            ' here blanks the result, so callers can check for an empty string.
            If connString.Length > 0 And validateConnection Then
                If Not gDataOLEDB.ValidateConnectionString(connString) Then
                    connString = ""
                    If showMessage Then MessageBox.Show("Unable to validate this connection.", "Connection Failed", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Catch ex As Exception

            ' Any exception, such as one thrown by the validation helpers, produces an empty
            ' string and not a partial connection string.
            connString = ""

        End Try

        Return connString

    End Function

    ''' <summary>
    ''' Starts or ends batch mode. A non-empty string opens the shared connection that later calls
    ''' reuse. An empty string closes and disposes it, so calls made afterwards go back to opening
    ''' their own connections.
    ''' </summary>
    Friend Shared Sub DBConnectionBatchCreate(ByVal connString As String)
        Try
            If connString.Length > 0 Then
                ' The connection must be opened here. The reuse checks in other methods only test
                ' for Nothing, and the private helpers skip their work when the state is not Open.
                _batchDBConnection = New OleDbConnection(connString)
                _batchDBConnection.Open()
            Else
                ' Passing an empty string is the only path in this class that ends batch mode, so
                ' it must be called after each batch.
                If _batchDBConnection IsNot Nothing Then
                    If _batchDBConnection.State <> ConnectionState.Closed Then _batchDBConnection.Close()
                    _batchDBConnection.Dispose()
                    _batchDBConnection = Nothing
                End If
            End If
        Catch ex As Exception
            ' If Open failed, the field is cleared so later calls do not reuse a connection that
            ' never opened. A connection that did open is kept.
            If _batchDBConnection IsNot Nothing AndAlso _batchDBConnection.State = ConnectionState.Closed Then
                _batchDBConnection.Dispose()
                _batchDBConnection = Nothing
            End If
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#Region "Stored Procedures"

    ''' <summary>
    ''' Assigns every SP_ name without checking that the procedures exist on the server.
    ''' ValidateGlobalStoredProcs is the path that creates them and blanks any that fail.
    ''' </summary>
    Friend Shared Sub InitializeStoredProcedures()
        Try
            SP_READBYTBL = READBYTBL
            SP_SUMFIELDVALUE = SUMFIELDVALUE
            SP_AVGFIELDVALUE = AVGFIELDVALUE
            SP_CNTFIELDVALUE = CNTFIELDVALUE
            SP_MINFIELDVALUE = MINFIELDVALUE
            SP_MAXFIELDVALUE = MAXFIELDVALUE
            SP_DISTINCTFIELD = DISTINCTFIELD
            'tables
            SP_READNAVIGATOR = READNAVIGATOR
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Resets only the global names. SP_READNAVIGATOR is per table and is managed by
    ''' ValidateTableStoredProcs and CreateStoredProcedures.
    ''' </summary>
    Private Shared Sub ClearGlobalStoredProcNames()
        SP_READBYTBL = ""
        SP_SUMFIELDVALUE = ""
        SP_AVGFIELDVALUE = ""
        SP_CNTFIELDVALUE = ""
        SP_MINFIELDVALUE = ""
        SP_MAXFIELDVALUE = ""
        SP_DISTINCTFIELD = ""
    End Sub

    ''' <summary>
    ''' Builds CREATE texts for the seven global procedures and installs them through
    ''' CreateStoredProcedures. Afterwards each SP_ field holds either its procedure name or an
    ''' empty string. Returns False only when the whole batch failed or threw.
    ''' </summary>
    Friend Shared Function ValidateGlobalStoredProcs(ByVal connStr As String, Optional ByVal recreateIfExists As Boolean = True) As Boolean

        ValidateGlobalStoredProcs = True

        Dim StoredList As New ArrayList
        Dim StoredProcList As New ArrayList
        Dim StoredProcName As String = ""
        Dim StoredProcText As String = ""
        Dim I As Integer = 0

        Try
            'initialize stored procedures
            ClearGlobalStoredProcNames()

            'read requests
            SP_READBYTBL = gDataSQL.READBYTBL
            StoredProcName = SP_READBYTBL
            ' Every procedure takes the table name, plus a field name for the aggregate
            ' procedures, and concatenates them into dynamic SQL run by EXEC. A WHERE clause is
            ' added only when @filterText differs from its default.
            StoredProcText = "CREATE PROCEDURE " & StoredProcName & " (@tblName VARCHAR(50), @filterText VARCHAR(MAX) = '''') AS " &
                             "DECLARE @QRY VARCHAR(MAX) " &
                             "If @filterText <> '''' " &
                             "SET @QRY = 'SELECT * FROM ' + @tblName + ' WHERE ' + @filterText " &
                             "Else " &
                             "SET @QRY = 'SELECT * FROM ' + @tblName  " &
                             "EXEC(@QRY)"

            ' StoredList holds procedure texts and StoredProcList holds names. The two lists must
            ' stay index-aligned, because CreateStoredProcedures pairs them by position.
            StoredList.Add(StoredProcText)
            StoredProcList.Add(StoredProcName)

            SP_SUMFIELDVALUE = SUMFIELDVALUE
            StoredProcName = SP_SUMFIELDVALUE
            ' Example: tblName Orders, filterText "Status = 'A'" and fldName Amount produce
            ' "SELECT SUM(Amount) AS Result FROM Orders WHERE Status = 'A'". With no filter, the
            ' WHERE part is dropped.
            StoredProcText = "CREATE PROCEDURE " & StoredProcName & " (@tblName VARCHAR(50), @filterText VARCHAR(MAX) = '''', @fldName VARCHAR(50)) AS " &
                             "DECLARE @QRY VARCHAR(MAX) " &
                             "If @filterText <> '''' " &
                             "SET @QRY = 'SELECT SUM(' + @fldName + ') AS Result FROM ' + @tblName + ' WHERE ' + @filterText " &
                             "Else " &
                             "SET @QRY = 'SELECT SUM(' + @fldName + ') AS Result FROM ' + @tblName  " &
                             "EXEC(@QRY)"

            StoredList.Add(StoredProcText)
            StoredProcList.Add(StoredProcName)

            SP_AVGFIELDVALUE = AVGFIELDVALUE
            StoredProcName = SP_AVGFIELDVALUE
            StoredProcText = "CREATE PROCEDURE " & StoredProcName & " (@tblName VARCHAR(50), @filterText VARCHAR(MAX) = '''', @fldName VARCHAR(50)) AS " &
                             "DECLARE @QRY VARCHAR(MAX) " &
                             "If @filterText <> '''' " &
                             "SET @QRY = 'SELECT AVG(' + @fldName + ') AS Result FROM ' + @tblName + ' WHERE ' + @filterText " &
                             "Else " &
                             "SET @QRY = 'SELECT AVG(' + @fldName + ') AS Result FROM ' + @tblName  " &
                             "EXEC(@QRY)"

            StoredList.Add(StoredProcText)
            StoredProcList.Add(StoredProcName)

            SP_CNTFIELDVALUE = CNTFIELDVALUE
            StoredProcName = SP_CNTFIELDVALUE
            StoredProcText = "CREATE PROCEDURE " & StoredProcName & " (@tblName VARCHAR(50), @filterText VARCHAR(MAX) = '''', @fldName VARCHAR(50)) AS " &
                             "DECLARE @QRY VARCHAR(MAX) " &
                             "If @filterText <> '''' " &
                             "SET @QRY = 'SELECT COUNT(' + @fldName + ') AS Result FROM ' + @tblName + ' WHERE ' + @filterText " &
                             "Else " &
                             "SET @QRY = 'SELECT COUNT(' + @fldName + ') AS Result FROM ' + @tblName  " &
                             "EXEC(@QRY)"

            StoredList.Add(StoredProcText)
            StoredProcList.Add(StoredProcName)

            SP_MAXFIELDVALUE = MAXFIELDVALUE
            StoredProcName = SP_MAXFIELDVALUE
            StoredProcText = "CREATE PROCEDURE " & StoredProcName & " (@tblName VARCHAR(50), @filterText VARCHAR(MAX) = '''', @fldName VARCHAR(50)) AS " &
                             "DECLARE @QRY VARCHAR(MAX) " &
                             "If @filterText <> '''' " &
                             "SET @QRY = 'SELECT MAX(' + @fldName + ') AS Result FROM ' + @tblName + ' WHERE ' + @filterText " &
                             "Else " &
                             "SET @QRY = 'SELECT MAX(' + @fldName + ') AS Result FROM ' + @tblName  " &
                             "EXEC(@QRY)"

            StoredList.Add(StoredProcText)
            StoredProcList.Add(StoredProcName)

            SP_MINFIELDVALUE = MINFIELDVALUE
            StoredProcName = SP_MINFIELDVALUE
            StoredProcText = "CREATE PROCEDURE " & StoredProcName & " (@tblName VARCHAR(50), @filterText VARCHAR(MAX) = '''', @fldName VARCHAR(50)) AS " &
                             "DECLARE @QRY VARCHAR(MAX) " &
                             "If @filterText <> '''' " &
                             "SET @QRY = 'SELECT MIN(' + @fldName + ') AS Result FROM ' + @tblName + ' WHERE ' + @filterText " &
                             "Else " &
                             "SET @QRY = 'SELECT MIN(' + @fldName + ') AS Result FROM ' + @tblName  " &
                             "EXEC(@QRY)"

            StoredList.Add(StoredProcText)
            StoredProcList.Add(StoredProcName)

            SP_DISTINCTFIELD = DISTINCTFIELD
            StoredProcName = SP_DISTINCTFIELD
            ' Returns the distinct values of one field as a column named Result, and not a single
            ' aggregate value.
            StoredProcText = "CREATE PROCEDURE " & StoredProcName & " (@tblName VARCHAR(50), @filterText VARCHAR(MAX) = '''', @fldName VARCHAR(50)) AS " &
                             "DECLARE @QRY VARCHAR(MAX) " &
                             "If @filterText <> '''' " &
                             "SET @QRY = 'SELECT DISTINCT(' + @fldName + ') AS Result FROM ' + @tblName + ' WHERE ' + @filterText " &
                             "Else " &
                             "SET @QRY = 'SELECT DISTINCT(' + @fldName + ') AS Result FROM ' + @tblName  " &
                             "EXEC(@QRY)"

            StoredList.Add(StoredProcText)
            StoredProcList.Add(StoredProcName)

            ' The names list goes first and the texts list second, which matches
            ' CreateStoredProcedures' parameter order. That method blanks a text entry when its
            ' CREATE fails, and the loop below reads those blanks.
            If CreateStoredProcedures(StoredProcList, StoredList, connStr, recreateIfExists) Then
                For I = 0 To StoredList.Count - 1
                    ' Each blanked text is matched by name against every SP_ field, so only the
                    ' procedure that failed is disabled.
                    If StoredList(I).length = 0 Then                                'if stored proc was not created, set SP_ to empty
                        If SP_READBYTBL = StoredProcList(I) Then SP_READBYTBL = ""
                        If SP_SUMFIELDVALUE = StoredProcList(I) Then SP_SUMFIELDVALUE = ""
                        If SP_AVGFIELDVALUE = StoredProcList(I) Then SP_AVGFIELDVALUE = ""
                        If SP_CNTFIELDVALUE = StoredProcList(I) Then SP_CNTFIELDVALUE = ""
                        If SP_MINFIELDVALUE = StoredProcList(I) Then SP_MINFIELDVALUE = ""
                        If SP_MAXFIELDVALUE = StoredProcList(I) Then SP_MAXFIELDVALUE = ""
                        If SP_DISTINCTFIELD = StoredProcList(I) Then SP_DISTINCTFIELD = ""
                    End If
                Next
            Else
                ' If the whole batch failed, no global procedure can be relied on, so every read
                ' falls back to plain queries.
                ValidateGlobalStoredProcs = False                                   'stored procs were not created, set SP_ to empty
                ClearGlobalStoredProcNames()
            End If

        Catch ex As Exception

            ValidateGlobalStoredProcs = False
            mData.WriteToLog(ex, True, "")

        Finally
            ' Runs on every path. The lists are local, so clearing them has no effect on the SP_
            ' names already assigned.
            StoredList.Clear()
            StoredProcList.Clear()
        End Try

    End Function

    ''' <summary>
    ''' Creates the per-table navigator procedure, which selects a fixed list of columns from one
    ''' table with an optional filter. Nothing is done when navigatorFields is empty, and the result
    ''' stays True.
    ''' </summary>
    Friend Shared Function ValidateTableStoredProcs(ByVal connStr As String, ByVal navigatorFields As String, ByVal tableName As String, ByVal recreateIfExists As Boolean) As Boolean

        ValidateTableStoredProcs = True

        Dim StoredList As New ArrayList
        Dim StoredProcList As New ArrayList
        Dim StoredProcName As String = ""
        Dim StoredProcText As String = ""
        Dim I As Integer = 0

        Try
            'initialize stored procedures
            If navigatorFields.Length > 0 Then
                ' Field lists arrive pipe-separated and become a SQL column list. For example,
                ' "KeyID|Orders_ID" becomes "KeyID, Orders_ID".
                If navigatorFields.Contains("|") Then navigatorFields = navigatorFields.Replace("|", ", ")

                SP_READNAVIGATOR = ""
                ' The procedure name is the navigator prefix plus "_" plus the table name.
                ' CreateStoredProcedures relies on that prefix to recognise it and store it in
                ' SP_READNAVIGATOR.
                StoredProcName = gData.SP_READNAVIGATOR_NAME & "_" & tableName
                ' Unlike the global procedures, the table name and columns are fixed into the
                ' procedure text when it is created, so the procedure takes only @filterText.
                StoredProcText = "CREATE PROCEDURE " & StoredProcName & " (@filterText VARCHAR(MAX) = '''') AS " &
                                   "DECLARE @QRY VARCHAR(MAX) " &
                                   "If @filterText <> '''' " &
                                   "SET @QRY = 'SELECT " & navigatorFields & " FROM " & tableName & " WHERE ' + @filterText " &
                                   "Else " &
                                   "SET @QRY = 'SELECT " & navigatorFields & " FROM " & tableName & "'  " &
                                   "EXEC(@QRY)"

                StoredList.Add(StoredProcText)
                StoredProcList.Add(StoredProcName)

                ' SP_READNAVIGATOR was cleared above and is set again inside
                ' CreateStoredProcedures only when the CREATE succeeds.
                If CreateStoredProcedures(StoredProcList, StoredList, connStr, recreateIfExists) Then
                    For I = 0 To StoredList.Count - 1
                        If StoredList(I).length = 0 Then                                'if stored proc was not created, set SP_ to empty
                            If SP_READNAVIGATOR = StoredProcList(I) Then SP_READNAVIGATOR = ""
                        End If
                    Next
                Else
                    ValidateTableStoredProcs = False
                End If
            End If

        Catch ex As Exception

            ValidateTableStoredProcs = False
            gLogs.WriteToLog(ex, True, "")

        End Try

    End Function

    ''' <summary>
    ''' Public existence check. Uses the batch connection when one is open; otherwise opens a
    ''' temporary one. Any failure, including a failed open, returns False.
    ''' </summary>
    Friend Shared Function StoredProcExists(ByVal connString As String, ByVal storedProcName As String) As Boolean

        StoredProcExists = False

        ' True means this call opened the connection itself and must close it in Finally. It is
        ' set to False when an existing batch connection is reused, so that connection stays open.
        Dim isUsingBatch As Boolean = True

        Try

            ' If no batch is active, the shared field is borrowed for the duration of this call
            ' only and reset to Nothing in Finally.
            If _batchDBConnection Is Nothing Then
                _batchDBConnection = New OleDbConnection(connString)
                _batchDBConnection.Open()
            Else
                isUsingBatch = False
            End If

            If _batchDBConnection IsNot Nothing Then
                StoredProcExists = StoredProcExists(_batchDBConnection, storedProcName)
            End If

        Catch ex As Exception
            StoredProcExists = False
        Finally
            ' Only a connection opened by this call is closed, so a caller's batch connection
            ' survives.
            If isUsingBatch Then
                If _batchDBConnection IsNot Nothing Then
                    If _batchDBConnection.State <> ConnectionState.Closed Then _batchDBConnection.Close()
                    _batchDBConnection.Dispose()
                    _batchDBConnection = Nothing
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' Looks up a procedure name in sys.objects with Type 'P'. Returns True only when exactly one
    ''' row comes back and the connection is already open; any other state returns False without
    ''' querying.
    ''' </summary>
    Private Shared Function StoredProcExists(ByRef dbConnection As OleDbConnection, ByVal storedProcName As String) As Boolean

        StoredProcExists = False

        Dim dataAdapter As New OleDbDataAdapter
        Dim dataSet As New DataSet
        Dim dataTable As New DataTable
        Dim myQuery As String = ""

        Try
            If Not dbConnection Is Nothing Then
                If dbConnection.State = ConnectionState.Open Then

                    ' The ? placeholder is filled positionally by the parameter added below. OLE
                    ' DB ignores the "@Name" label itself.
                    myQuery = "SELECT [Name], [Type] FROM sys.objects WHERE [Type] = 'P' AND [Name] = ?"

                    dataAdapter = New OleDbDataAdapter(myQuery, dbConnection)
                    dataAdapter.SelectCommand.Parameters.AddWithValue("@Name", storedProcName)
                    dataAdapter.Fill(dataSet)

                    If dataSet.Tables.Count > 0 Then
                        dataTable = dataSet.Tables(0)
                    End If

                    ' Names are unique per schema, so a count of 1 means found. Zero rows, or
                    ' duplicates across schemas, give False.
                    If dataTable.Rows.Count = 1 Then StoredProcExists = True

                End If
            End If

        Catch ex As Exception
            StoredProcExists = False
            mData.WriteErrorLog("StoredProcExists Failed (SP: " & storedProcName & ")" & vbNewLine & ex.Message, ex.ToString, False)
        Finally
            ' The adapter, dataset and table are always created before Try, so they can be
            ' disposed here on every path.
            dataAdapter.Dispose()
            dataSet.Dispose()
            dataTable.Dispose()
            dataTable = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Installs procedures listed as parallel name and text lists. Each existing procedure is
    ''' either dropped and recreated or kept as is. A text entry is blanked when its CREATE fails,
    ''' so callers can see which ones are unusable.
    ''' </summary>
    Friend Shared Function CreateStoredProcedures(ByRef storedNameList As ArrayList,
                                                  ByRef storedProcList As ArrayList,
                                                  ByVal connString As String,
                                                  Optional ByVal recreateIfExists As Boolean = False) As Boolean

        CreateStoredProcedures = True
        Dim isUsingBatch As Boolean = True

        Dim shouldCreate As Boolean = True
        Dim count As Integer = 0
        Try

            ' Same batch-or-temporary connection rule as StoredProcExists. All procedures in the
            ' list share one connection.
            If _batchDBConnection Is Nothing Then
                _batchDBConnection = New OleDbConnection(connString)
                _batchDBConnection.Open()
            Else
                isUsingBatch = False
            End If

            If _batchDBConnection IsNot Nothing Then
                For count = 0 To storedNameList.Count - 1
                    Dim storedProcName As String = storedNameList(count).ToString
                    Dim storedProcText As String = storedProcList(count).ToString

                    shouldCreate = True
                    ' Checking first lets existing procedures be kept when recreateIfExists is
                    ' False, which avoids an error on CREATE.
                    If StoredProcExists(_batchDBConnection, storedProcName) Then
                        If recreateIfExists Then
                            ' If the drop fails, the CREATE is skipped, so the existing procedure
                            ' is left untouched and its text entry stays non-empty.
                            If Not DeleteStoredProcedure(_batchDBConnection, storedProcName) Then
                                shouldCreate = False
                            End If
                        Else
                            ' An existing procedure keeps its text entry, so the caller still
                            ' treats its SP_ name as valid.
                            shouldCreate = False                                        'don't offer to update, just keep the existing
                        End If
                    End If

                    If shouldCreate Then
                        Dim myCommand As New OleDbCommand(storedProcText, _batchDBConnection)
                        ' ExecuteCommandText also accepts an "already exists" error on CREATE, so
                        ' a procedure that raced into existence still counts as created.
                        If Not ExecuteCommandText(myCommand) Then
                            storedProcList(count) = ""                                  'didn't create, clear so it's not set as user option
                        Else
                            ' Only the navigator procedure needs its name set here; the global SP_
                            ' names were already set by the caller before this call.
                            If storedProcName.StartsWith(gData.SP_READNAVIGATOR_NAME & "_") Then SP_READNAVIGATOR = storedProcName     'make sure to set it for later use
                        End If
                        myCommand.Dispose()
                    End If
                Next
            End If

        Catch ex As Exception
            ' An exception stops the loop, so later procedures are neither created nor blanked.
            ' The caller then treats the whole batch as failed.
            CreateStoredProcedures = False
            mData.WriteErrorLog("CreateStoredProcedures Failed" & vbNewLine & ex.Message, ex.ToString, False)
        Finally
            ' Closes the connection only if this call opened it, the same rule as the other
            ' methods.
            If isUsingBatch Then
                If _batchDBConnection IsNot Nothing Then
                    If _batchDBConnection.State <> ConnectionState.Closed Then _batchDBConnection.Close()
                    _batchDBConnection.Dispose()
                    _batchDBConnection = Nothing
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' Drops a procedure by name on an already open connection. Nothing is done when the connection
    ''' is missing or not open, and the result stays True.
    ''' </summary>
    Private Shared Function DeleteStoredProcedure(ByRef dbConnection As OleDbConnection, ByVal storedProcName As String) As Boolean

        DeleteStoredProcedure = True

        Dim myQuery As String = ""

        Try
            If Not dbConnection Is Nothing Then
                If dbConnection.State = ConnectionState.Open Then
                    ' The name is appended directly into the statement, so it must be a valid
                    ' object name as written.
                    myQuery = "DROP PROCEDURE " & storedProcName
                    Dim myCommand As New OleDbCommand(myQuery, dbConnection)
                    If Not ExecuteCommandText(myCommand) Then DeleteStoredProcedure = False
                    myCommand.Dispose()
                End If
            End If

        Catch ex As Exception
            DeleteStoredProcedure = False
            mData.WriteErrorLog("DeleteStoredProcedure Failed" & vbNewLine & ex.Message, ex.ToString, False)
        End Try

    End Function

    ''' <summary>
    ''' Runs a non-query command and reports success as a Boolean. Expected errors are treated as
    ''' success instead of being logged.
    ''' </summary>
    Private Shared Function ExecuteCommandText(ByRef myCommand As OleDbCommand) As Boolean

        ExecuteCommandText = True

        Try
            Dim myRowsAffected As Integer = myCommand.ExecuteNonQuery()
        Catch ex2 As Exception
            ' Select Case True checks each Case condition in order and runs the first one that is
            ' True. Any error on a DROP, or an "already exists" error on a CREATE, leaves the
            ' result True; every other error returns False and is logged.
            Select Case True
                Case myCommand.CommandText.ToUpper.StartsWith("DROP ")
                    'this is normal, obviously stored proc doesn't exist if it wasn't in stored proc table, but is still in the database
                Case myCommand.CommandText.ToUpper.StartsWith("CREATE ") And ex2.Message.ToUpper.Contains("ALREADY EXISTS")
                Case Else 'normal errors
                    ExecuteCommandText = False
                    mData.WriteErrorLog("ExecuteCommandText Failed: " & vbNewLine & myCommand.CommandText & vbNewLine & ";" & ex2.Message, ex2.ToString, False)
            End Select

        End Try

    End Function

#End Region

    ''' <summary>
    ''' Reads a table through a stored procedure when procedureName is given, and falls back to
    ''' running dataQuery as a plain query when it is not or when the procedure returns Nothing. The
    ''' result is named tableName when one is given.
    ''' </summary>
    Friend Shared Function ReadDataTable(ByVal connString As String,
                                         ByVal procedureName As String,
                                         ByVal tableName As String,
                                         ByVal dataQuery As String,
                                         ByVal fieldName As String,
                                         Optional ByVal showMessage As Boolean = True) As DataTable

        ReadDataTable = Nothing
        Dim filterText As String = ""
        Dim shouldReadOLEDB As Boolean = True

        Try
            If procedureName.Length > 0 Then

                ' The procedures need only the filter, so it is cut out of the SELECT. Example:
                ' "SELECT * FROM Orders WHERE Status = 'A' ORDER BY KeyID" gives "Status = 'A'".
                If dataQuery.ToUpper.StartsWith("SELECT ") Then
                    Dim idx As Integer = dataQuery.ToUpper.LastIndexOf(" WHERE ")
                    If idx > 0 Then
                        filterText = dataQuery.Substring(idx + " WHERE ".Length).Trim
                    End If
                    ' The ORDER BY search runs on the extracted filter, not the full query, so a
                    ' sort clause is removed from the filter text.
                    idx = filterText.ToUpper.LastIndexOf(" ORDER BY ")
                    If idx > 0 Then filterText = filterText.Substring(0, idx).Trim
                End If

                ReadDataTable = ReadDataTableByStoredProc(connString, procedureName, tableName, filterText, fieldName)
                ' A Nothing result, from a missing procedure or any error inside
                ' ReadDataTableByStoredProc, triggers the plain-query path below.
                shouldReadOLEDB = (ReadDataTable Is Nothing)
            End If

            If shouldReadOLEDB Then 'couldn't read data using sql stored procedure, read using OLEDB
                ' The full dataQuery, including any ORDER BY, is used here. Sorting is kept only
                ' on this path.
                ReadDataTable = gDataOLEDB.ExecuteReadDataQuery(connString, dataQuery, showMessage)
            End If

            ' The plain-query path does not name the table, so it is named here to match the
            ' stored-procedure path.
            If ReadDataTable IsNot Nothing And tableName.Length > 0 Then ReadDataTable.TableName = tableName

        Catch ex As Exception
            ReadDataTable = Nothing
            mData.WriteToLog(ex, showMessage, "")
        End Try

    End Function

    ''' <summary>
    ''' Runs a stored procedure through a data adapter and returns its first result table, or
    ''' Nothing on any error. Parameters are added only for the non-empty arguments.
    ''' </summary>
    Private Shared Function ReadDataTableByStoredProc(ByVal connString As String, ByVal procedureName As String, ByVal tableName As String, ByVal filterText As String, ByVal fieldName As String) As DataTable

        ReadDataTableByStoredProc = Nothing

        Dim myAdapter As OleDbDataAdapter = Nothing
        Dim myDataSet As New DataSet
        Dim isUsingBatch As Boolean = True

        ' OLE DB binds stored-procedure parameters by position. When a field name is passed
        ' without a filter, a filter that is always true fills the @filterText slot so that
        ' @fldName lands in the third position.
        If fieldName.Length > 0 And filterText.Length = 0 Then filterText = mData.FLD_KEYID & " <> ''"

        Try
            If _batchDBConnection Is Nothing Then
                _batchDBConnection = New OleDbConnection(connString)
                _batchDBConnection.Open()
            Else
                isUsingBatch = False
            End If

            If _batchDBConnection IsNot Nothing Then
                ' The procedure name is run with CommandType StoredProcedure, not as SQL text.
                myAdapter = New OleDbDataAdapter(procedureName, _batchDBConnection)
                myAdapter.SelectCommand.CommandType = CommandType.StoredProcedure
                myAdapter.SelectCommand.CommandTimeout = 60

                ' The table-specific navigator procedure has no @tblName, so an empty tableName
                ' leaves its only parameter, @filterText, in the first position.
                If tableName.Length > 0 Then myAdapter.SelectCommand.Parameters.AddWithValue("@tblName", tableName)

                If filterText.Length > 0 Then myAdapter.SelectCommand.Parameters.AddWithValue("@filterText", filterText)
                If fieldName.Length > 0 Then myAdapter.SelectCommand.Parameters.AddWithValue("@fldName", fieldName)

                ' "Table" is the default source table name a data adapter gives its first result,
                ' so this mapping renames that result. Example: tableName "" gives a DataTable
                ' named "Table1".
                If tableName.Length = 0 Then tableName = "Table1"
                myAdapter.TableMappings.Add("Table", tableName)

                myAdapter.Fill(myDataSet)
                ' A procedure that returns no result set leaves the return value as Nothing, which
                ' makes ReadDataTable fall back to the plain query.
                If myDataSet.Tables.Count > 0 Then ReadDataTableByStoredProc = myDataSet.Tables(0)
            Else
                ReadDataTableByStoredProc = Nothing
            End If

        Catch ex As Exception
            ReadDataTableByStoredProc = Nothing
            gLogs.WriteToLog(ex, False, "")
        Finally
            ' The adapter and dataset are disposed, but the table taken from the dataset is still
            ' returned to the caller.
            If isUsingBatch Then
                If _batchDBConnection IsNot Nothing Then
                    If _batchDBConnection.State <> ConnectionState.Closed Then _batchDBConnection.Close()
                    _batchDBConnection.Dispose()
                    _batchDBConnection = Nothing
                End If
            End If
            If myAdapter IsNot Nothing Then
                myAdapter.Dispose()
                myAdapter = Nothing
            End If
            If myDataSet IsNot Nothing Then
                myDataSet.Dispose()
                myDataSet = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Runs a stored procedure as a non-query command. Returns the named output parameter's value
    ''' as a string, 1 when no output parameter is named, and -1 after an exception.
    ''' </summary>
    Friend Shared Function ExecuteStoredProcedure(ByVal connString As String, ByVal storedProcText As String, Optional ByVal returnParamName As String = "", Optional ByVal returnParamDefValue As Object = Nothing) As Object

        ExecuteStoredProcedure = Nothing

        Dim isUsingBatch As Boolean = True

        Try

            If _batchDBConnection Is Nothing Then
                _batchDBConnection = New OleDbConnection(connString)
                _batchDBConnection.Open()
            Else
                isUsingBatch = False
            End If

            If _batchDBConnection IsNot Nothing Then
                Dim myCommand As New OleDbCommand(storedProcText, _batchDBConnection)

                myCommand.CommandType = CommandType.StoredProcedure

                Dim myRowsAffected As Integer
                ' Only one output parameter is supported. Its default value also sets the
                ' parameter's type for OLE DB.
                If returnParamName.Length > 0 Then
                    Dim parameter As New OleDbParameter(returnParamName, returnParamDefValue)
                    parameter.Direction = ParameterDirection.Output
                    myCommand.Parameters.Add(parameter)
                End If

                myRowsAffected = myCommand.ExecuteNonQuery()

                If returnParamName.Length > 0 Then
                    ' Value.ToString turns any output value into a string, so callers get text
                    ' rather than the typed value.
                    ExecuteStoredProcedure = myCommand.Parameters(returnParamName).Value.ToString
                Else
                    ' A non-output call returns 1 on success, which distinguishes it from the -1
                    ' failure code.
                    ExecuteStoredProcedure = 1
                End If

                myCommand.Dispose()
            End If


        Catch ex As Exception
            ' The exception is logged with message display on, and the procedure name is included
            ' in the log text.
            ExecuteStoredProcedure = -1
            mData.WriteToLog(ex, True, "ExecuteStoredProcedure Failed (SP: " & storedProcText & ")")
        Finally
            If isUsingBatch Then
                If _batchDBConnection IsNot Nothing Then
                    If _batchDBConnection.State <> ConnectionState.Closed Then _batchDBConnection.Close()
                    _batchDBConnection.Dispose()
                    _batchDBConnection = Nothing
                End If
            End If
        End Try

    End Function

    ''' <summary>
    ''' Creates an empty database after up to three confirmation prompts when the name is already
    ''' taken, replacing any database of that name. It then installs the global procedures in it.
    ''' Returns True whenever the user did not cancel, even if later validation only logged an
    ''' error.
    ''' </summary>
    Friend Shared Function CreateDatabase(ByVal connString As String,
                                          ByVal databaseName As String,
                                          ByVal serverName As String,
                                          Optional ByVal showMessages As Boolean = True) As Boolean

        CreateDatabase = False

        Dim sqlCommand As String = ""
        Dim result As Integer = 0

        Try

            If connString.Length > 0 Then
                Dim dbExists As Boolean = False
                ' Cancelling at any prompt blanks connString and leaves Try, so the function
                ' returns False without changing the server.
                If Not SQLCreateDatabaseIsOK(dbExists, connString, databaseName, serverName, False) Then
                    connString = ""
                    Exit Try
                End If

                ' The quote in the name is doubled for the string literal, and the bracket is
                ' doubled for the identifier. For example, my'db becomes 'my''db', and a]b becomes
                ' [a]]b].
                sqlCommand = "IF EXISTS ( SELECT * FROM master..sysdatabases WHERE Name = '" & Replace(databaseName, "'", "''") & "' )" & Environment.NewLine &
                             "DROP DATABASE [" & Replace(databaseName, "]", "]]") & "]" & Environment.NewLine &
                             "CREATE DATABASE [" & Replace(databaseName, "]", "]]") & "]"

                result = gDataOLEDB.ExecuteSchemaUpdateQuery(connString, sqlCommand, True)

                ' Checks that the new database now appears in sysdatabases before trying to
                ' install procedures in it.
                If Not ValidateDatabase(connString, databaseName) Then
                    Dim customMsg As String = "Unable to connect to this new SQL database called '" & databaseName & "'. Please verify that you have the correct SQL Role Name and Password setup on the server, and that you are using those values when creating this database."
                    mData.WriteToLog(Nothing, showMessages, customMsg)
                Else
                    ' The procedures must be created inside the new database, so Initial Catalog
                    ' is set on a copy of the server-level connection string.
                    Dim dbConnBuilder As New OleDbConnectionStringBuilder(connString)
                    dbConnBuilder("Initial Catalog") = databaseName
                    Dim validateProcs As Boolean = ValidateGlobalStoredProcs(dbConnBuilder.ConnectionString, True)
                    If Not validateProcs Then gLogs.WriteErrorLog("Unable to create Global Stored Procedures in " & databaseName & ".", "Unknown Error", showMessages)
                End If
            End If

            ' A non-empty connection string here means the user confirmed, so the function reports
            ' success whether or not the procedures were installed.
            CreateDatabase = (connString.Length > 0)

        Catch ex As Exception
            CreateDatabase = False
            mData.WriteToLog(ex, False, "")
        End Try

    End Function

    ''' <summary>
    ''' Asks the user up to three times before an existing database is overwritten or deleted.
    ''' Returns False at the first No. When the database does not exist and is not being deleted, no
    ''' prompt is shown and the result is True.
    ''' </summary>
    Private Shared Function SQLCreateDatabaseIsOK(ByRef dbExists As Boolean, ByVal connString As String, ByVal databaseName As String, ByVal serverName As String, Optional ByVal isDeletingDB As Boolean = False) As Boolean

        SQLCreateDatabaseIsOK = True
        Dim confirmMessage As String = "This database, '" & databaseName & "', currently EXISTS on the server called '" & serverName & ".  If you create a new one with the same name, you will lose all existing data!  Are you sure you want to overwrite this database and create a new, empty database?"

        Try
            dbExists = False
            ' In delete mode the database is assumed to exist, so the server lookup is skipped.
            If isDeletingDB Then
                dbExists = True
                confirmMessage = "This database, '" & databaseName & "', currently EXISTS on the server called '" & serverName & ".  Are you sure you want to delete this database?"
            Else
                dbExists = ValidateDatabase(connString, databaseName)
            End If

            ' All three prompts must be answered Yes for the result to stay True.
            If dbExists Then
                If MessageBox.Show(confirmMessage, "Delete Database?", MessageBoxButtons.YesNo,
                                   MessageBoxIcon.Question) = DialogResult.No Then
                    Return False
                End If

                confirmMessage = "Are you REALLY, REALLY SURE you want to overwrite the existing database called '" & databaseName & "'?"
                If isDeletingDB Then confirmMessage = "Are you REALLY, REALLY SURE you want to delete the database called '" & databaseName & "'?"
                If MessageBox.Show(confirmMessage, "Delete Database?", MessageBoxButtons.YesNo,
                                   MessageBoxIcon.Question) = DialogResult.No Then
                    Return False
                End If

                confirmMessage = "This is your LAST CHANCE to save the data in this database... are you ABSOLUTELY SURE someone isn't going to yell at you for deleting all of the data in the database called '" & databaseName & "'?"
                If MessageBox.Show(confirmMessage, "Delete All Data???", MessageBoxButtons.YesNo,
                                   MessageBoxIcon.Question) = DialogResult.No Then
                    Return False
                End If

            End If

        Catch ex As Exception
            mData.WriteToLog(ex, True, "")
            SQLCreateDatabaseIsOK = False
        End Try

    End Function

    ''' <summary>
    ''' Creates a server login from mData's default role name and adds it to sysadmin. On Error
    ''' Resume Next means any error only skips to the next statement, so this sub never throws.
    ''' </summary>
    Private Shared Sub AddDefaultSQLRole(ByVal connString As String)
        On Error Resume Next
        'create the login and add to sysadmin role:
        Dim sqlCommand1 As String = "CREATE LOGIN [" & mData.SQLRoleNameDefault & "] WITH PASSWORD=N'" & mData.SQLRolePasswordDefault & "', DEFAULT_DATABASE=[master], DEFAULT_LANGUAGE=[us_english], CHECK_EXPIRATION=OFF, CHECK_POLICY=OFF"
        Dim sqlCommand2 As String = "ALTER SERVER ROLE [sysadmin] ADD MEMBER [" & mData.SQLRoleNameDefault & "]"
        ' The role assignment runs only when the CREATE LOGIN call returned a value above -1.
        If connString.Length > 0 Then
            Dim result As Integer = gDataOLEDB.ExecuteSchemaUpdateQuery(connString, sqlCommand1, True)
            If result > -1 Then
                result = gDataOLEDB.ExecuteSchemaUpdateQuery(connString, sqlCommand2, True)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns True when sysdatabases has at least one row with this name. Any error, or a Nothing
    ''' result from the read helper, gives False.
    ''' </summary>
    Friend Shared Function ValidateDatabase(ByVal connString As String, ByVal databaseName As String) As Boolean

        ValidateDatabase = False

        ' Quotes are doubled so a name such as o'neil stays inside the string literal.
        Dim sqlCommand As String = "SELECT * FROM master..sysdatabases WHERE Name = '" & Replace(databaseName, "'", "''") & "'"

        Dim results As DataTable = Nothing

        Try
            results = gData.ReadDataTable(connString, sqlCommand, "", "", "", "", "", "", "", 1, False)

            If results IsNot Nothing Then
                If results.Rows.Count > 0 Then
                    ValidateDatabase = True
                End If
            End If

        Catch ex As Exception
            mData.WriteToLog(ex, True, "")
            ValidateDatabase = False
        Finally
            results = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Rebuilds a single-column index named after the field on its own connection, which is always
    ''' closed in Finally. Returns True only when the CREATE INDEX succeeded.
    ''' </summary>
    Friend Shared Function CreateTableIndex(ByVal connectionString As String, ByVal tableName As String, ByVal fieldName As String) As Boolean

        Dim conn As OleDbConnection = Nothing

        CreateTableIndex = False
        Dim updateSQL As String = ""
        Dim iName As String = ""

        Try
            If connectionString.Length > 0 Then
                conn = New OleDbConnection(connectionString)
                conn.Open()

                If conn IsNot Nothing Then
                    ' Index names follow the pattern field plus _IDX. Example: Amount becomes
                    ' Amount_IDX, the same name ValidateTable looks for before dropping a column.
                    iName = fieldName & "_IDX"

                    ' The existing index is removed first, so the CREATE below does not clash with
                    ' an index of the same name.
                    updateSQL = "DROP INDEX IF EXISTS " & iName & " ON " & tableName & ";"
                    Dim updateCmd As New OleDbCommand(updateSQL, conn)
                    ' ExecuteCommandText counts any DROP error as success, so a missing index does
                    ' not stop the CREATE.
                    If ExecuteCommandText(updateCmd) Then
                        updateCmd.Dispose()
                        updateSQL = "CREATE INDEX " & iName & " ON " & tableName & " (" & fieldName & ");"
                        updateCmd = New OleDbCommand(updateSQL, conn)
                        If ExecuteCommandText(updateCmd) Then CreateTableIndex = True
                        updateCmd.Dispose()
                    End If
                End If

            End If

        Catch ex As Exception
            CreateTableIndex = False
        Finally
            If conn IsNot Nothing Then
                If conn.State <> ConnectionState.Closed Then conn.Close()
                conn.Dispose()
                conn = Nothing
            End If
        End Try

    End Function

    ''' <summary>
    ''' Makes a table match parallel pipe-separated lists of field names, types and lengths. It
    ''' creates the table if allowed, adds missing columns with backfilled defaults, and can drop
    ''' columns not in the list. fldsUpdated is set True when columns are created.
    ''' </summary>
    Friend Shared Function ValidateTable(ByRef fldsUpdated As Boolean, ByVal connectionString As String, ByVal tableName As String, ByVal fieldNames As String, ByVal fieldTypes As String, ByVal fieldLengths As String, ByVal shouldAddTable As Boolean, Optional ByVal removeUnusedFields As Boolean = True) As Boolean

        ValidateTable = True
        Dim tableExists As Boolean = True
        Dim updateSQL As String = ""
        Dim mySQL As String = ""
        Dim fieldNamePK As String = ""
        Dim fieldTypePK As String = ""
        ' Entries in the three lists are matched by position. The first field becomes the primary
        ' key when the table is created.
        Dim fldAry As String() = fieldNames.Split("|"c)
        Dim typAry As String() = fieldTypes.Split("|"c)
        Dim lenAry As String() = Nothing
        Dim isNewTable As Boolean = False
        Dim fieldCommandText As String = ""
        Dim result As Integer = 0

        Dim i As Integer = 0
        Dim g As Integer = 0

        Try
            If connectionString Is Nothing Then Exit Try    'no database
            If connectionString.Length = 0 Then Exit Try    'no database

            ' Without a lengths list, an array of the same size as the fields is created with
            ' empty slots, which the loop below turns into "0".
            If fieldLengths.Length > 0 Then
                lenAry = fieldLengths.Split("|"c)
            Else
                ReDim lenAry(fldAry.GetUpperBound(0))
            End If

            ' Lengths are kept between 0 and 255. Example: "300" becomes "255", and "-5" or ""
            ' becomes "0". A non-numeric entry makes CInt throw, which returns False.
            For i = 0 To lenAry.GetUpperBound(0)
                If lenAry(i) Is Nothing Then
                    lenAry(i) = "0"
                ElseIf lenAry(i).Length = 0 Then
                    lenAry(i) = "0"
                End If

                If CInt(lenAry(i)) <= 0 Then lenAry(i) = "0"
                If CInt(lenAry(i)) > 255 Then lenAry(i) = "255"
            Next

            ' The types are translated into SQL type names here, so that FieldCommandTextForSQL
            ' and the default-value checks below compare against SQL names.
            For i = 0 To typAry.GetUpperBound(0)
                typAry(i) = mData.TranslateDataTypeToSQL(typAry(i))
            Next

            'check to see if table exists
            tableExists = gDataOLEDB.TableExists(connectionString, tableName)

            'create/validate table and field requirements
            'if table doesn't exist, create it
            If shouldAddTable Then
                ' Creation happens only when both shouldAddTable is True and the table is missing.
                ' Otherwise the code goes straight to checking columns.
                If Not tableExists Then
                    'create table, add primary key

                    fieldNamePK = fldAry(0)
                    ' The key column always gets a length in parentheses, whatever its type, and
                    ' is declared NOT NULL.
                    fieldTypePK = typAry(0) & " (" & lenAry(0) & ") "
                    ' Example: fields KeyID|Name on table Orders give "CREATE TABLE Orders (KeyID
                    ' <type> (<len>)  NOT NULL CONSTRAINT KeyID_Orders_PK PRIMARY KEY
                    ' NONCLUSTERED, Name ...".
                    updateSQL = "CREATE TABLE " & tableName & " (" & fieldNamePK & " " & fieldTypePK & " NOT NULL CONSTRAINT " & fieldNamePK & "_" & tableName & PrimaryKey & " PRIMARY KEY NONCLUSTERED, "

                    'add all of the remaining fields defined in the database
                    mySQL = ""
                    ' Fields whose type FieldCommandTextForSQL cannot express return empty text
                    ' and are left out of the new table.
                    For i = 1 To fldAry.GetUpperBound(0)
                        fieldCommandText = FieldCommandTextForSQL(typAry(i), lenAry(i))
                        If fieldCommandText.Length > 0 Then mySQL &= fldAry(i) & " " & fieldCommandText & ", "
                    Next

                    mySQL = mySQL.Trim
                    mySQL = mySQL.TrimEnd(","c)
                    ' The trailing comma is removed before the closing parenthesis, so a table
                    ' with only the key column still gives valid syntax.
                    updateSQL = (updateSQL & mySQL).Trim.TrimEnd(","c) & ");"

                    result = gDataOLEDB.ExecuteSchemaUpdateQuery(connectionString, updateSQL, True)
                    ' ExecuteSchemaUpdateQuery returning 0 is treated as success.
                    ValidateTable = (result = 0)

                    isNewTable = True       'if a field was updated anyway, save some time and don't have to loop through fields to add...
                    fldsUpdated = True

                    ' A newly created table has exactly the listed columns, so there is nothing to
                    ' remove and no schema read is needed.
                    removeUnusedFields = False

                    ' A new table gets its navigator procedure over the key field and the
                    ' <table>_ID column. Existing procedures are kept because recreateIfExists is
                    ' False.
                    If ValidateTable Then ValidateTable = ValidateTableStoredProcs(connectionString, mData.FLD_KEYID & "|" & tableName & "_ID", tableName, False)
                End If
            End If

            'verify that each field in the required column array (fldAry) is present in the table 
            Dim resultsAry(,) As Object = Nothing
            ' The schema is read only when an existing table needs checking or unused columns may
            ' be removed. A failed read ends the method with the result it has so far.
            If Not isNewTable Or removeUnusedFields Then
                If Not ReadSchema(resultsAry, connectionString, tableName, False) Then Exit Try
            End If

            'only need to loop through once to add missing fields - don't need to check if we just created the table
            If Not isNewTable And resultsAry IsNot Nothing Then
                ' The column match is case-insensitive, so a listed field amount matches an
                ' existing column Amount.
                For i = 0 To fldAry.GetUpperBound(0)
                    'see if the column exists in the table
                    Dim fldExists As Boolean = False

                    For g = 0 To resultsAry.GetUpperBound(0)
                        If resultsAry(g, 1).ToString.ToLower = fldAry(i).ToLower Then
                            fldExists = True
                            Exit For
                        End If
                    Next


                    If Not fldExists Then
                        fldsUpdated = True

                        'create a new column for this table, this column doesn't exist yet
                        fieldCommandText = FieldCommandTextForSQL(typAry(i), lenAry(i))
                        updateSQL = "ALTER TABLE " & tableName & " ADD " & fldAry(i) & " " & fieldCommandText
                        result = gDataOLEDB.ExecuteSchemaUpdateQuery(connectionString, updateSQL, True)
                        ValidateTable = ValidateTable AndAlso (result = 0)

                        'add default value for nored field in records with nothing in that field
                        If result = 0 Then
                            If Not isNewTable Then
                                Dim f As Integer = 0
                                ' Existing rows are backfilled in 16 passes, one for each leading
                                ' key character 0-9 and A-F. For example, f = 12 gives "C" and
                                ' updates rows WHERE KeyID LIKE 'C%'. This lets the progress bar
                                ' advance between passes.
                                For f = 0 To 15
                                    mData.ShowProgressBar("Please wait... updating new field..." & f.ToString & "+")
                                    Dim keyStartingHex As String = f.ToString
                                    Select Case f
                                        Case 10 : keyStartingHex = "A"
                                        Case 11 : keyStartingHex = "B"
                                        Case 12 : keyStartingHex = "C"
                                        Case 13 : keyStartingHex = "D"
                                        Case 14 : keyStartingHex = "E"
                                        Case 15 : keyStartingHex = "F"
                                    End Select
                                    Dim defaultVal As String = "''"
                                    ' Numeric types default to 0. Date, image and binary columns
                                    ' get no backfill. Any other type gets an empty string, or
                                    ' 'No' when its length is 4.
                                    Select Case typAry(i)
                                        Case "TINYINT", mData.FLDTYPE_BIGINT, mData.FLDTYPE_INT, mData.FLDTYPE_NUMERIC, "FLOAT", "MONEY"
                                            defaultVal = "0"
                                        Case mData.FLDTYPE_DATE, mData.FLDTYPE_IMAGE, "LONGVARBINARY", "VARBINARY(MAX)"
                                            defaultVal = ""
                                        Case Else
                                            If CInt(lenAry(i)) = 4 Then defaultVal = "'No'"     'YENO
                                    End Select

                                    If defaultVal.Length > 0 Then
                                        ' Backfill failures are not checked. The column has
                                        ' already been added, so ValidateTable reflects only the
                                        ' ALTER TABLE result.
                                        updateSQL = "UPDATE " & tableName & " SET " & fldAry(i) & " = " & defaultVal & " WHERE KeyID LIKE '" & keyStartingHex & "%'"
                                        result = gDataOLEDB.ExecuteUpdateQuery(connectionString, updateSQL, False, False, False)
                                    End If
                                Next
                            End If
                            ' An empty message clears the progress bar after the 16 passes.
                            mData.ShowProgressBar("")
                        End If
                    End If
                Next
            End If

            'remove columns that are in this table but not defined for this table
            If removeUnusedFields And resultsAry IsNot Nothing Then

                ' Removes each column the table has but the field list lacks, using the same
                ' case-insensitive name match as above.
                For g = 0 To resultsAry.GetUpperBound(0)
                    'see if this field is defined in the DB for Required fields list for current table
                    Dim fieldName As String = resultsAry(g, 1).ToString
                    If fieldName.Length > 0 Then
                        Dim fldFound As Boolean = False
                        For i = 0 To fldAry.GetUpperBound(0)
                            If fieldName.ToLower = fldAry(i).ToLower Then
                                fldFound = True
                                Exit For
                            End If
                        Next

                        'field is in the table but not in the required field List for this table, delete it!!!
                        If Not fldFound Then
                            Dim indexName As String = fieldName & "_IDX"
                            ' A column cannot be dropped while an index depends on it, so the
                            ' matching field_IDX index is dropped first if it exists.
                            If IndexExists(connectionString, tableName, indexName) Then
                                updateSQL = "DROP INDEX " & tableName & "." & indexName
                                result = gDataOLEDB.ExecuteSchemaUpdateQuery(connectionString, updateSQL, True)
                            End If
                            ' This permanently deletes the column and its data. It is reached only
                            ' when removeUnusedFields is True and the table already existed.
                            updateSQL = "ALTER TABLE " & tableName & " DROP COLUMN " & fieldName
                            result = gDataOLEDB.ExecuteSchemaUpdateQuery(connectionString, updateSQL, True)
                            ValidateTable = (result = 0)
                        End If
                    End If
                Next

            End If

            resultsAry = Nothing

        Catch ex As Exception
            ValidateTable = False
            mData.WriteToLog(ex, True, "")
        Finally
            fldAry = Nothing
            typAry = Nothing
            lenAry = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Maps a SQL type name and length to the column definition used in CREATE and ALTER
    ''' statements. Types it does not recognise give an empty string, and callers skip those fields.
    ''' </summary>
    Friend Shared Function FieldCommandTextForSQL(ByVal fieldType As String, ByVal fieldLength As String) As String
        'creates command for field definition for updating or creating tables

        FieldCommandTextForSQL = ""

        Try

            Select Case fieldType
                ' These types take no size, so the type name is used alone.
                Case mData.FLDTYPE_BIGINT, mData.FLDTYPE_INT, mData.FLDTYPE_DATE, mData.FLDTYPE_MEMO
                    FieldCommandTextForSQL = fieldType
                Case mData.FLDTYPE_NUMERIC
                    ' Decimals always get 18 digits with 6 after the point, whatever length is
                    ' passed.
                    FieldCommandTextForSQL = fieldType & "(18, 6)"
                Case mData.FLDTYPE_IMAGE, mData.FLDTYPE_DATE
                    FieldCommandTextForSQL = fieldType
                Case mData.FLDTYPE_VARCHAR
                    ' Only VARCHAR uses the supplied length. Example: length "50" gives
                    ' "VARCHAR(50)".
                    FieldCommandTextForSQL = fieldType & "(" & fieldLength & ")"
                Case Else
                    ' Unrecognised types that contain "(MAX)", such as VARBINARY(MAX), are passed
                    ' through unchanged.
                    If fieldType.Contains("(MAX)") Then FieldCommandTextForSQL = fieldType
            End Select

        Catch ex As Exception
            mData.WriteToLog(ex, False, "")
            FieldCommandTextForSQL = ""
        End Try

        ' Trim removes any padding carried by the type name.
        Return FieldCommandTextForSQL.Trim

    End Function

    ''' <summary>
    ''' Lists all sys.indexes rows for the named table and compares their Name case-insensitively
    ''' with indexName. Any error gives False.
    ''' </summary>
    Private Shared Function IndexExists(ByVal connString As String, ByVal tableName As String, ByVal indexName As String) As Boolean

        Dim results As DataTable = Nothing

        Dim i As Integer = 0

        IndexExists = False

        Try

            ' The table is found by name alone in sys.objects.
            Dim mySQL As String = "SELECT * FROM sys.indexes WHERE object_id = (SELECT object_id FROM sys.objects where name = '" & Replace(tableName, "'", "''") & "') "

            results = gData.ReadDataTable(connString, mySQL, "", "", "", "", "", "", "", 0, False)

            indexName = indexName.ToLower

            If results IsNot Nothing Then
                If results.Rows.Count > 0 Then
                    For i = 0 To results.Rows.Count - 1
                        ' An unnamed row, whose Name is NULL, becomes an empty string and cannot
                        ' match.
                        If results.Rows(i)("Name").ToString.ToLower = indexName Then
                            IndexExists = True
                            Exit For
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            mData.WriteToLog(ex, False, "")
            IndexExists = False
        Finally
            results = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns one row per named index, with Yes/No flags for primary key, uniqueness and nulls.
    ''' Returns Nothing on error or when the read helper returns Nothing.
    ''' </summary>
    Friend Shared Function ReadIndexes(ByVal connString As String, ByVal tableName As String) As DataTable

        Dim mySQL As String
        Dim results As DataTable

        ReadIndexes = Nothing

        Try

            mySQL = "SELECT * FROM sys.indexes WHERE object_id = (SELECT object_id FROM sys.objects where name = '" & Replace(tableName, "'", "''") & "') "

            results = gData.ReadDataTable(connString, mySQL, "", "", "", "", "", "", "", 0, False)

            If results IsNot Nothing Then
                ' The first string lists the five column names and the second gives each column's
                ' type, in the same order.
                Dim typAry As String = "TableName|IndexName|IsPrimaryKey|IsUnique|AllowNulls"
                Dim lenAry As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR"
                ReadIndexes = mData.CreateEmptyTable(typAry, lenAry, tableName & "_Indexes", False)

                For Each dr As DataRow In results.Rows
                    Dim iName As String = dr("name").ToString
                    If iName.Length > 0 Then
                        Dim newRow As DataRow = ReadIndexes.NewRow
                        newRow("TableName") = tableName
                        newRow("IndexName") = iName
                        newRow("IsPrimaryKey") = "No"
                        newRow("AllowNulls") = "Yes"
                        ' A primary-key index is reported as not allowing nulls. Every other index
                        ' is reported as allowing them.
                        If dr("is_primary_key") = True Then
                            newRow("IsPrimaryKey") = "Yes"
                            newRow("AllowNulls") = "No"
                        End If
                        newRow("IsUnique") = "No"
                        If dr("is_unique") = True Then newRow("IsUnique") = "Yes"
                        ReadIndexes.Rows.Add(newRow)
                    End If
                Next

            End If

        Catch ex As Exception
            mData.WriteToLog(ex, False, "")
            ReadIndexes = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the distinct, non-empty names of user databases on the server. An error gives
    ''' whatever names were collected before it, possibly an empty list.
    ''' </summary>
    Friend Shared Function ReadDatabases(ByVal connString As String, Optional ByVal showMessages As Boolean = False) As ArrayList

        ReadDatabases = New ArrayList

        Dim dataAdapter As New OleDbDataAdapter
        Dim dataSet As New DataSet
        Dim results As New DataTable

        Dim dbConn As New OleDbConnection(connString)

        ' Database ids 1 to 4 are the system databases (master, tempdb, model and msdb), so only
        ' user databases are listed.
        Dim myQuery As String = "SELECT [name] FROM master..sysdatabases WHERE dbid > 4"

        Dim i As Integer = 0

        Try

            dbConn.Open()

            If Not dbConn Is Nothing Then
                dataAdapter = New OleDbDataAdapter(myQuery, dbConn)
                dataAdapter.Fill(dataSet)

                If dataSet.Tables.Count > 0 Then
                    results = dataSet.Tables(0)
                End If

            End If

            If results IsNot Nothing Then
                For i = 0 To results.Rows.Count - 1
                    Dim dbName As String = results.Rows(i)("name").ToString
                    If dbName.Length > 0 Then
                        ' Duplicate names are skipped, so each database appears once.
                        If Not ReadDatabases.Contains(dbName) Then ReadDatabases.Add(dbName)
                    End If
                Next
            End If

        Catch ex As Exception
            mData.WriteToLog(ex, showMessages, "")

        Finally
            If dbConn.State <> ConnectionState.Closed Then dbConn.Close()
            dbConn.Dispose()
            dataAdapter.Dispose()
            dataSet.Dispose()
            results.Dispose()
        End Try

    End Function

    ''' <summary>
    ''' Reads column metadata into resultsAry, one row per column. The six columns hold: 0 table, 1
    ''' column, 2 custom type, 3 max length, 4 display format, and 5 "x" when nulls are not allowed.
    ''' An empty tableName reads every table.
    ''' </summary>
    Friend Shared Function ReadSchema(ByRef resultsAry As Object(,), ByVal connString As String, ByVal tableName As String, Optional ByVal showMessages As Boolean = False) As Boolean

        ReadSchema = False

        Dim dataAdapter As New OleDbDataAdapter
        Dim dataSet As New DataSet
        Dim results As New DataTable

        Dim dbConn As New OleDbConnection(connString)

        Dim myQuery As String = "SELECT * FROM INFORMATION_SCHEMA.Columns"

        Dim i As Integer = 0

        Try
            ' The table name is bound positionally to the ? placeholder instead of being
            ' concatenated into the query.
            If tableName.Length > 0 Then myQuery &= " WHERE TABLE_NAME = ?"
            myQuery &= " ORDER BY TABLE_NAME, ORDINAL_POSITION"

            dbConn.Open()

            If Not dbConn Is Nothing Then
                dataAdapter = New OleDbDataAdapter(myQuery, dbConn)
                If tableName.Length > 0 Then dataAdapter.SelectCommand.Parameters.AddWithValue("@TABLE_NAME", tableName)
                dataAdapter.Fill(dataSet)

                If dataSet.Tables.Count > 0 Then
                    results = dataSet.Tables(0)
                End If

            End If

            If results IsNot Nothing Then
                ' Zero rows give an array with upper bound -1 in the first dimension. Callers'
                ' loops then do nothing, and the result is still True.
                ReDim resultsAry(results.Rows.Count - 1, 5)
                For i = 0 To results.Rows.Count - 1
                    Dim tblName As String = results.Rows(i)("TABLE_NAME").ToString
                    Dim fldName As String = results.Rows(i)("COLUMN_NAME").ToString
                    Dim fldType As String = results.Rows(i)("DATA_TYPE").ToString.ToUpper
                    Dim fldMaxLength As String = results.Rows(i)("CHARACTER_MAXIMUM_LENGTH").ToString
                    Dim fldNumericPrecision As String = results.Rows(i)("NUMERIC_PRECISION").ToString
                    Dim fldNumericScale As String = results.Rows(i)("NUMERIC_SCALE").ToString
                    Dim fldNullable As String = results.Rows(i)("IS_NULLABLE").ToString

                    ' Non-character columns have a NULL maximum length, which is stored as "0".
                    If fldMaxLength = "" Then fldMaxLength = "0"

                    resultsAry(i, 0) = tblName
                    resultsAry(i, 1) = fldName
                    fldType = mData.TranslateSystemTypeToCustom(fldType, False)
                    resultsAry(i, 2) = fldType
                    resultsAry(i, 3) = fldMaxLength

                    Dim fldFormat As String = ""
                    ' The display format follows the custom type. Example: a numeric column with
                    ' scale 6 gets "n6", and integer types get "n0".
                    Select Case fldType
                        Case mData.FLDTYPE_NUMERIC
                            If fldNumericScale.Length > 0 Then
                                fldFormat = "n" & fldNumericScale
                            Else
                                fldFormat = "n0"
                            End If

                        Case mData.FLDTYPE_INT, mData.FLDTYPE_BIGINT
                            fldFormat = "n0"
                        Case mData.FLDTYPE_DATE
                            fldFormat = "d"
                        Case mData.FLDTYPE_IMAGE
                            fldFormat = "attach"
                        Case Else
                            'do nothing for other data types
                    End Select

                    resultsAry(i, 4) = fldFormat
                    ' "x" marks a column that does not allow nulls; an empty string means it does.
                    resultsAry(i, 5) = "x" 'allow nulls?
                    If fldNullable = "YES" Then
                        resultsAry(i, 5) = ""
                    End If
                Next

                ReadSchema = True

            End If

        Catch ex As Exception
            mData.WriteToLog(ex, showMessages, "")
            ReadSchema = False

        Finally
            If dbConn.State <> ConnectionState.Closed Then dbConn.Close()
            dbConn.Dispose()
            dataAdapter.Dispose()
            dataSet.Dispose()
            results.Dispose()
        End Try

    End Function

End Class
