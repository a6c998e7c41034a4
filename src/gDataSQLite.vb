' Wraps System.Data.SQLite access for the program: it builds and checks connection strings,
' creates database files, reads queries into DataTables, parses the CREATE statements stored in
' sqlite_master to describe tables, adds missing tables and columns, and saves rows through
' positional "?" parameters. Each method that runs SQL opens its own SQLiteConnection from the
' connection string it is given and closes it in its Finally block, so no connection is shared
' between calls. A typical order is ValidateDatabase for a connection string (creating the file if
' asked), then ValidateTable to bring a table in line with a pipe-delimited field list, then
' CreateUpdateQuery to build an INSERT or UPDATE whose placeholders SaveDataRow or SaveDataTable
' fill in the same field order. Failures are mostly caught, passed to WriteToLog, and turned into
' an empty string, Nothing, False or -1 rather than thrown. SaveDataRow keeps a Static retry
' counter that every call shares.
Imports System.Data.SqlClient
Imports System.IO
Imports basicInventory.mData
Imports System.Data.SQLite
Imports System.Windows.Forms.VisualStyles.VisualStyleElement

Friend NotInheritable Class gDataSQLite

    Private Shared PrimaryKey As String = "_PK"
    Friend Shared SQLite_DB_EXT As String = ".sdb"
    ''' <summary>
    ''' Default password that CreateConnectionString and ValidateDatabase substitute whenever they
    ''' receive an empty one, so a connection string built from a bare file name ends with a
    ''' Password= part.
    ''' </summary>
    Friend Shared SQLite_DBPassword As String = "<DB_PASSWORD>"

#Region "SQLite_CreateConnectString"
    ''' <summary>
    ''' creates a connection string for SQLite
    ''' </summary>
    ''' <param name="databaseName"></param>
    ''' <param name="loginPwd"></param>
    ''' <returns></returns>
    Friend Shared Function CreateConnectionString(ByVal databaseName As String, Optional loginPwd As String = "", _
                                                  Optional ByVal isNewDatabase As Boolean = False, _
                                                  Optional ByVal isDeletingDatabase As Boolean = False, _
                                                  Optional ByVal validateConnection As Boolean = False, _
                                                  Optional ByVal showMessage As Boolean = False) As String
        ' Builds a SQLite connection string from a file path, or passes through a string that is
        ' already a connection string, and can optionally check the result against the file on
        ' disk. Of the optional flags, only validateConnection changes the result here. The return
        ' value is an empty string when validation fails or any exception occurs, so callers test
        ' for Length > 0 instead of catching.
        Dim connectString As String = ""

        Try
            ' A Nothing password throws at .Length, and the Catch then returns an empty string.
            If loginPwd.Length = 0 Then loginPwd = SQLite_DBPassword
            ' Worked example: databaseName "stock.sdb" with password "pw" gives "Data
            ' Source=stock.sdb;Version=3;Password=pw;". Input that already starts with "Data
            ' Source=" (in any case) is returned unchanged, and the password is not added to it.
            If databaseName.ToUpper.StartsWith("DATA SOURCE=") = False Then
                connectString = "Data Source=" & databaseName & ";Version=3;"
                If loginPwd.Length > 0 Then connectString &= "Password=" & loginPwd & ";"
            Else
                connectString = databaseName
            End If

            'Connection String Test
            If connectString.Length > 0 And validateConnection = True Then
                ' The existence check uses the raw databaseName argument. When a full connection
                ' string was passed in, this test fails and validation returns an empty string.
                If File.Exists(databaseName) Then
                    If ValidateConnectionString(connectString) = False Then connectString = ""
                Else
                    connectString = ""
                End If
            End If

        Catch ex As Exception
            ' Any failure, including a Nothing databaseName, gives an empty string instead of an
            ' exception.
            connectString = ""
        End Try

        Return connectString

    End Function

    ''' <summary>
    ''' check to see if connection string is active
    ''' </summary>
    ''' <param name="connString"></param>
    ''' <returns></returns>
    Friend Shared Function ValidateConnectionString(ByVal connString As String) As Boolean

        ' Returns True only when the file named in the first "key=value" segment exists and a
        ' SQLiteConnection object can be constructed from the string. The connection is never
        ' opened here, so this does not check the password or the file's contents. A string with
        ' no semicolon is rejected at once.
        Dim isValidConnectionString As Boolean = False
        Dim SQLCon As SQLiteConnection = Nothing  'initialize Connection string for datatable population.
        Try
            If connString.Length > 0 Then
                Dim dbName As String = connString

                ' Worked example: "Data Source=stock.sdb;Version=3;" is cut to "Data
                ' Source=stock.sdb" and then to "stock.sdb" after the first "=". A first segment
                ' without "=" keeps the whole segment as the path.
                If dbName.Contains(";") = True Then
                    dbName = dbName.Substring(0, dbName.IndexOf(";"))
                    If dbName.Contains("=") Then
                        dbName = dbName.Substring(dbName.IndexOf("=") + 1).Trim
                        If File.Exists(dbName) = False Then
                            ' Exit Try jumps straight to Finally, so the result stays False.
                            Exit Try
                        End If
                    End If
                Else
                    Exit Try
                End If

                If dbName.Length > 0 Then
                    If File.Exists(dbName) = True Then
                        SQLCon = New SQLiteConnection(connString)
                        ' The result becomes True once the constructor returns without throwing.
                        ' Construction failures are logged in the Catch.
                        isValidConnectionString = SQLCon IsNot Nothing
                    End If
                End If

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")

        Finally
            If SQLCon IsNot Nothing Then
                SQLCon.Close()
                SQLCon = Nothing    'end connection string.
            End If
        End Try

        Return isValidConnectionString

    End Function

    'SQLITE_READDATATABLE:
    ''' <summary>
    ''' reads data and returns as datatable
    ''' </summary>
    ''' <param name="connString"></param>
    ''' <param name="tableName"></param>
    ''' <param name="dataQuery"></param>
    ''' <returns></returns>
    Friend Shared Function ReadDataTable(ByVal connString As String, _
                                         ByVal tableName As String, _
                                         ByVal dataQuery As String, Optional ByVal showMessage As Boolean = True) As DataTable

        ' Runs the query through ExecuteReadDataQuery and then names the returned table, so
        ' callers that add it to a DataSet or look it up by name find it under tableName. Returns
        ' Nothing when the query fails.
        Dim dt As DataTable = Nothing

        Try
            dt = ExecuteReadDataQuery(connString, dataQuery, showMessage)
            ' An empty tableName leaves the name the adapter assigned.
            If dt IsNot Nothing And tableName.Length > 0 Then dt.TableName = tableName

        Catch ex As Exception
            dt = Nothing
            WriteToLog(ex, showMessage, "")
        End Try

        Return dt

    End Function

#End Region

#Region "SQLite_ExecuteReadDataQuery"
    ''' <summary>
    ''' executes datatable based on query and connection string for the database.
    ''' </summary>
    ''' <param name="connString"></param>
    ''' <param name="selectQry"></param>
    ''' <returns></returns>
    Friend Shared Function ExecuteReadDataQuery(ByVal connString As String, ByVal selectQry As String, Optional ByVal showMessage As Boolean = True) As DataTable

        ' Fills a DataSet through an adapter on a private connection and returns the first result
        ' table. If the statement produces no result set, the empty DataTable created here is
        ' returned instead of Nothing. Nothing means an exception occurred, and that exception is
        ' logged together with the query text.
        Dim daT As New SQLiteDataAdapter
        Dim dsT As New DataSet
        Dim dtT As New DataTable
        Dim SQLCon As New SQLiteConnection(connString)  'initialize Connection string for datatable population.
        Dim loginAttempts As Integer = 0

        Try
            SQLCon.Open()
            If SQLCon IsNot Nothing Then
                daT = New SQLiteDataAdapter(selectQry, SQLCon)
                daT.Fill(dsT)
                ' Only the first result set is kept. Later SELECTs in a multi-statement query are
                ' ignored.
                If dsT.Tables.Count > 0 Then dtT = dsT.Tables(0)
            End If

        Catch ex As Exception
            WriteToLog(ex, False, "ExecuteReadDataQuery:" & vbCrLf & "(QRY: " & selectQry & ")")
            dtT = Nothing

        Finally
            ' ConnectionState converts to Boolean here: Closed (0) is False and Open (1) is True,
            ' so Close runs only for an open connection.
            If SQLCon.State Then SQLCon.Close()
            SQLCon.Dispose()
            SQLCon = Nothing    'end connection string.
            daT.Dispose()
            dsT.Dispose()
        End Try

        Return dtT

    End Function

#End Region

#Region "SQLite_CreateDatabase"
    ''' <summary>
    ''' Creates an empty SQLite file at databaseName and, through the ByRef connString, hands back a
    ''' connection string for it. An existing file is deleted first; when showMessages is True the
    ''' user is asked before that happens. Returns True when the new file exists and a non-empty
    ''' connection string was built.
    ''' </summary>
    Friend Shared Function CreateDatabase(ByRef connString As String, ByVal databaseName As String, Optional ByVal showMessages As Boolean = True) As Boolean

        Dim isDatabaseCreated As Boolean = False
        Dim SQLCon As SQLiteConnection = Nothing 'initialize Connection string for datatable population.
        Dim msg As String = "This database, '" & databaseName & "', currently EXISTS. If you create a new one with the same name, " & _
                            "you will lose all existing data!  Are you sure you want to overwrite this database and create a new, empty database?"
        Dim dbExists As Boolean = False
        Dim loginAttempts As Integer = 0

        Try
            If databaseName.Length > 0 Then
                dbExists = File.Exists(databaseName)
                If dbExists Then
                    ' Answering No exits with False and leaves both the file and connString
                    ' untouched. When showMessages is False, an existing file is deleted without
                    ' asking.
                    If showMessages AndAlso MessageBox.Show(msg, "Overwrite Database?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Try
                    ' File.Delete and CreateFile throw if the file is locked or the path is
                    ' invalid. The Catch then returns False.
                    File.Delete(databaseName)
                End If

                SQLiteConnection.CreateFile(databaseName)

                'Create Connection String
                If File.Exists(databaseName) Then
                    ' Validation is off, so the string is built from the path and the default
                    ' password alone. Success therefore rests on the File.Exists test above.
                    connString = CreateConnectionString(databaseName, "", True, False, False, True)
                    isDatabaseCreated = connString.Length > 0
                End If

            End If

        Catch ex As Exception
            isDatabaseCreated = False
            WriteToLog(ex, False, "")
        End Try

        Return isDatabaseCreated

    End Function
#End Region

#Region "CreateTableIndex"
    ''' <summary>
    ''' Creates (or re-creates) a single-column index whose name is fieldName followed by "_IDX".
    ''' Worked example: field "SKU" on table "Items" runs "DROP INDEX IF EXISTS SKU_IDX;" and then
    ''' "CREATE INDEX SKU_IDX ON Items (SKU);". Both statements go through ExecuteSchemaUpdateQuery,
    ''' each on its own connection.
    ''' </summary>
    Friend Shared Function CreateTableIndex(ByVal connectionString As String, ByVal tableName As String, ByVal fieldName As String) As Boolean

        Dim SQLCon As SQLiteConnection = Nothing
        Dim success As Boolean = False
        Dim updateQry As String = ""
        Dim indexName As String = ""

        Try
            'Open String:
            If connectionString.Length > 0 Then
                SQLCon = New SQLiteConnection(connectionString)
                SQLCon.Open()
                If SQLCon IsNot Nothing Then

                    'Drop Index:
                    indexName = fieldName & "_IDX"
                    updateQry = "DROP INDEX IF EXISTS " & indexName & ";"
                    Dim recsAffected As Integer = ExecuteSchemaUpdateQuery(connectionString, updateQry)
                    ' A -1 from the drop, meaning it threw, skips the create. The result is then
                    ' False because -1 is not 0.
                    If recsAffected > -1 Then
                        'create index:
                        updateQry = "CREATE INDEX " & indexName & " ON " & tableName & " (" & fieldName & ");"
                        recsAffected = ExecuteSchemaUpdateQuery(connectionString, updateQry)

                    End If
                    ' Success requires the last schema call to report exactly 0, either because
                    ' the command affected no rows or because ExecuteSchemaUpdateQuery mapped a -1
                    ' to 0.
                    success = recsAffected = 0
                End If
            End If

        Catch ex As Exception
            success = False

        Finally
            If SQLCon IsNot Nothing Then
                If SQLCon.State Then SQLCon.Close()
                SQLCon.Dispose()
                SQLCon = Nothing
            End If
        End Try

        Return success

    End Function

#End Region
    'VALIDATE_DATABASE
#Region "SQLite_ValidateDatabase"

    ''' <summary>
    ''' validates connection to database based on connection string provided.
    ''' </summary>
    ''' <param name="databaseName"></param>
    ''' <param name="createDBIfNotExist"></param>
    ''' <param name="databasePwd"></param>
    ''' <returns></returns>
    Friend Shared Function ValidateDatabase(ByVal databaseName As String, _
                                            ByVal createDBIfNotExist As Boolean, _
                                            ByVal databasePwd As String) As String

        ' Returns a validated connection string for databaseName, first creating the file when
        ' createDBIfNotExist is True and the file is missing. The result is an empty string when
        ' the file still does not exist, creation was declined or failed, or validation rejects
        ' it.
        Dim connString As String = ""

        Try
            If databasePwd.Length = 0 Then databasePwd = SQLite_DBPassword
            If createDBIfNotExist = True Then
                If File.Exists(databaseName) = False Then
                    ' CreateDatabase overwrites this string through its ByRef parameter, so only
                    ' the string built on the final line is returned.
                    connString = CreateConnectionString(databaseName, databasePwd, True)
                    ' The file is known to be absent here, so CreateDatabase's overwrite prompt
                    ' cannot appear even though its showMessages defaults to True.
                    If CreateDatabase(connString, databaseName) = False Then
                        Exit Try
                    End If
                End If
            End If
            ' Rebuilt with validateConnection True, so a file that exists but fails
            ' ValidateConnectionString yields an empty string.
            If File.Exists(databaseName) Then connString = CreateConnectionString(databaseName, databasePwd, createDBIfNotExist, False, True)

        Catch ex As Exception
            connString = ""
            WriteToLog(ex, False, "")

        End Try

        Return connString

    End Function

#End Region
    'VALIDATE_TABLE:
#Region "SQLite_ValidateTable"
    ''' <summary>
    ''' validates that a specific table has all the fields currently required for it.
    ''' does not remove fields from database schema.
    ''' </summary>
    ''' <param name="connectionString"></param>
    ''' <param name="tableName"></param>
    ''' <param name="fieldNames"></param>
    ''' <param name="fieldTypes"></param>
    ''' <param name="fieldLengths"></param>
    ''' <returns></returns>  
    Friend Shared Function ValidateTable(ByRef fldsUpdated As Boolean, ByVal connectionString As String, _
                                         ByVal tableName As String, _
                                         ByVal fieldNames As String, _
                                         ByVal fieldTypes As String, _
                                         ByVal fieldLengths As String, _
                                         ByVal shouldAddTable As Boolean, _
                                         Optional ByVal removeUnusedFields As Boolean = True) As Boolean

        ' Makes sure a table has every field in three parallel pipe-delimited lists (names, types,
        ' lengths). It creates the whole table when it is missing and shouldAddTable is True;
        ' otherwise it adds each missing column with ALTER TABLE and back-fills existing rows with
        ' a default value. fldsUpdated is only ever set to True here, so the caller must start it
        ' at False. Returns False when a CREATE or ALTER does not report 0, or when any exception
        ' occurs. Existing columns are never dropped or changed.
        Dim retVal As Boolean = True
        Dim tblExists As Boolean = True
        Dim addQry As String = ""
        Dim addQryParam As String = ""
        Dim primaryKeyName As String = ""
        Dim primaryKeyType As String = ""

        ' Names and types are matched by index, so both lists need the same number of entries.
        ' Index 0 is used as the primary-key column when a table is created.
        Dim fldNamesAry() As String = fieldNames.Split("|")
        Dim fldTypesAry() As String = fieldTypes.Split("|")
        Dim fldLengthsAry() As String = Nothing
        Dim tableMissing As Boolean = False
        Dim addFieldDefn As String = ""
        Dim addTableCnt As Integer = 0
        Dim i As Integer = 0
        Dim x As Integer = 0
        Dim n As Integer = 0

        Try
            If connectionString Is Nothing OrElse connectionString.Length = 0 Then
                Exit Try
            End If

            If fieldLengths.Length > 0 Then
                fldLengthsAry = fieldLengths.Split("|")
            Else
                ' With no lengths supplied, an array of Nothing entries sized to the name list is
                ' used. The loop below turns each entry into "0".
                ReDim fldLengthsAry(fldNamesAry.GetUpperBound(0)) 'BLANK ARRAY IF NO VALUES.
            End If

            ' Worked example: "", Nothing and "-5" become "0", "300" becomes "255", and "40" stays
            ' "40". A non-numeric length makes CInt throw, and the whole method returns False
            ' through the Catch.
            For i = 0 To fldLengthsAry.GetUpperBound(0)
                If fldLengthsAry(i) Is Nothing Then
                    fldLengthsAry(i) = "0"
                ElseIf fldLengthsAry(i).Length = 0 Then
                    fldLengthsAry(i) = "0"
                End If
                If CInt(fldLengthsAry(i)) <= 0 Then fldLengthsAry(i) = "0"
                If CInt(fldLengthsAry(i)) > 255 Then fldLengthsAry(i) = "255"
            Next

            ' Types are translated before use, so every later comparison against the FLDTYPE_
            ' constants and the literal type names sees the translated value.
            For i = 0 To fldTypesAry.GetUpperBound(0)
                fldTypesAry(i) = TranslateDataTypeToSQL(fldTypesAry(i))
            Next

            ' TableExists matches the name ignoring case.
            tblExists = TableExists(connectionString, tableName)

            'Add 
            If shouldAddTable Then
                If tblExists = False Then
                    primaryKeyName = fldNamesAry(0) 'first name in the list is the primary key name (always ID):
                    If primaryKeyName.Length > 0 Then
                        ' The key's length is always written in parentheses, even when it is 0.
                        ' For key "ID" of type T the statement starts "CREATE TABLE Items (ID T
                        ' (0)  PRIMARY KEY, ", and ReadSchema relies on that spacing to find
                        ' PRIMARY.
                        primaryKeyType = fldTypesAry(0) & " (" & fldLengthsAry(0) & ") "
                        addQry = "CREATE TABLE " & tableName & " (" & primaryKeyName & " " & primaryKeyType & " PRIMARY KEY, "
                        addQryParam = ""

                        For i = 1 To fldNamesAry.GetUpperBound(0)
                            'Add New Field and update table - build query:
                            addFieldDefn = FieldCommandTextForSQLite(fldTypesAry(i), fldLengthsAry(i))
                            ' Any field whose definition comes back empty from
                            ' FieldCommandTextForSQLite is left out of the CREATE statement.
                            If addFieldDefn.Length > 0 Then addQryParam &= fldNamesAry(i) & " " & addFieldDefn & ", "
                        Next
                        'Trim end of string (which should be comma space):
                        addQryParam = addQryParam.Trim
                        addQryParam = addQryParam.TrimEnd(",")
                        ' The trailing ", " is stripped, so the statement ends like "... Qty
                        ' T2);". If no other field survived, it ends with the key definition.
                        addQry = (addQry & addQryParam).Trim.TrimEnd(",") & ");"
                        addTableCnt = ExecuteSchemaUpdateQuery(connectionString, addQry)

                        retVal = addTableCnt = 0 'table added()
                        tableMissing = True
                        fldsUpdated = True
                        ' A freshly created table already has every field, so the schema read and
                        ' the column comparison below are skipped.
                        removeUnusedFields = False
                    End If
                End If
            End If

            Dim previousSchema(,) As Object = Nothing
            ' After a table is created both operands are False, so no schema is read. In every
            ' other case the current schema of the table is loaded.
            If tableMissing = False Or removeUnusedFields Then
                ' A failed schema read exits with retVal at its current value, which is True
                ' unless a CREATE just failed.
                If ReadSchema(previousSchema, connectionString, tableName) = False Then
                    Exit Try
                End If
            End If


            'Check and Compare:
            If tableMissing = False And previousSchema IsNot Nothing Then
                ' Only non-empty names are checked. A name already present, in any letter case, is
                ' left alone.
                For i = 0 To fldNamesAry.GetUpperBound(0)
                    If fldNamesAry(i).Length > 0 Then
                        Dim FieldExists As Boolean = False
                        For x = 0 To previousSchema.GetUpperBound(0)
                            ' Column 1 of ReadSchema's array holds the column name (the first word
                            ' of each definition), and column 0 holds the table name.
                            If previousSchema(x, 1).ToString.ToLower = fldNamesAry(i).ToLower Then
                                FieldExists = True
                                Exit For
                            End If
                        Next

                        If FieldExists = False Then
                            'Add New Field and update table.
                            fldsUpdated = True
                            ' An empty definition from FieldCommandTextForSQLite still produces an
                            ' ALTER statement, with the name followed by no type.
                            addFieldDefn = FieldCommandTextForSQLite(fldTypesAry(i), fldLengthsAry(i))
                            addQry = "ALTER TABLE " & tableName & " ADD " & fldNamesAry(i) & " " & addFieldDefn & ";"
                            ' retVal is combined with each result, so one failed ALTER makes the
                            ' method return False even if later columns are added.
                            addTableCnt = ExecuteSchemaUpdateQuery(connectionString, addQry)
                            ' retVal stays False once any ALTER run has failed.
                            retVal = retVal AndAlso addTableCnt = 0  'Table added (0)

                            If addTableCnt = 0 Then
                                ''If table already exists, we'll update all records with a default value.
                                If tableMissing = False Then
                                    ' Existing rows get the new column's default in 16 UPDATE
                                    ' passes, one for each first character 0-9 and A-F of KeyID
                                    ' (for example "KeyID LIKE '7%'"). Rows whose KeyID starts
                                    ' with any other character keep NULL. The pass label is also
                                    ' shown through ShowProgressBar.
                                    For n = 0 To 15 '(16)
                                        ShowProgressBar("Please wait... updating new field..." & n.ToString & "+")
                                        Dim prefix As String = n.ToString
                                        Select Case n
                                            Case 10 : prefix = "A"
                                            Case 11 : prefix = "B"
                                            Case 12 : prefix = "C"
                                            Case 13 : prefix = "D"
                                            Case 14 : prefix = "E"
                                            Case 15 : prefix = "F"
                                        End Select

                                        ' Defaults are chosen by translated type: numeric types
                                        ' get 0; date, image and binary types get no update at
                                        ' all; any other type gets an empty string, or 'No' when
                                        ' its declared length is exactly 4.
                                        Dim defaultVal As String = "''"
                                        Select Case fldTypesAry(i)
                                            Case "TINYINT", FLDTYPE_BIGINT, FLDTYPE_INT, FLDTYPE_NUMERIC, "FLOAT", "MONEY"
                                                defaultVal = "0"
                                            Case FLDTYPE_DATE, FLDTYPE_IMAGE, "LONGVARBINARY", "VARBINARY(MAX)"
                                                defaultVal = ""
                                            Case Else
                                                ' The length was already normalized to a numeric
                                                ' string, so CInt cannot fail here.
                                                If CInt(fldLengthsAry(i)) = 4 Then
                                                    defaultVal = "'No'"
                                                End If
                                        End Select

                                        If defaultVal.Length > 0 Then
                                            addQry = "UPDATE " & tableName & " SET " & fldNamesAry(i) & " = " & defaultVal & " WHERE KeyID LIKE '" & prefix & "%'"
                                            ' Errors are not shown to the user. The count
                                            ' overwrites addTableCnt, which is not read again for
                                            ' this field.
                                            addTableCnt = ExecuteUpdateQuery(connectionString, addQry, False, False)
                                        End If
                                    Next
                                End If
                                ' Runs after each added column to clear the progress text.
                                ShowProgressBar("")
                            End If
                        End If
                    End If
                Next
            End If

            previousSchema = Nothing

        Catch ex As Exception
            retVal = False
            ' Unlike most methods here, this one passes True to WriteToLog.
            WriteToLog(ex, True, "")

        Finally
            fldNamesAry = Nothing
            fldTypesAry = Nothing
            fldLengthsAry = Nothing
        End Try

        Return retVal

    End Function

#End Region

#Region "SanitizeData"
    ''' <summary>
    ''' translates custom system variable to SQLite variable type.
    ''' </summary>
    ''' <param name="fieldType"></param>
    ''' <returns></returns>
    Friend Shared Function FieldCommandTextForSQLite(ByVal fieldType As String, fieldLength As String) As String

        ' Turns a translated type and length into the column definition text used in CREATE and
        ' ALTER statements. An empty result tells ValidateTable to omit the field from a new
        ' table. Worked examples: the numeric type gets "(18, 6)" appended; the varchar type with
        ' length "50" gets "(50)"; "VARBINARY(MAX)" becomes "VARBINARY"; an unknown type without
        ' "(MAX)" gives "".
        Dim fldDefn As String = ""

        Try
            Select Case fieldType
                ' These types are written as their bare name, with no length.
                Case FLDTYPE_BIGINT, FLDTYPE_INT, FLDTYPE_DATE, FLDTYPE_MEMO
                    'Date is styled in SQLite as number type.
                    fldDefn = fieldType

                Case FLDTYPE_NUMERIC
                    fldDefn = fieldType & "(18, 6)"

                Case FLDTYPE_IMAGE
                    fldDefn = fieldType

                Case FLDTYPE_DATE
                    fldDefn = fieldType

                ' A length of "0" still yields "(0)" after the type.
                Case FLDTYPE_VARCHAR
                    fldDefn = fieldType & "(" & fieldLength & ")"

                Case Else
                    ' Only the "(MAX)" suffix is removed; the rest of the type text is kept as
                    ' given.
                    If fieldType.Contains("(MAX)") Then
                        fldDefn = fieldType.Replace("(MAX)", "")
                    End If
            End Select

        Catch ex As Exception
            WriteToLog(ex, False, "")
            fldDefn = ""
        End Try

        ' Trimmed so callers can test Length to detect an empty definition.
        Return fldDefn.Trim

    End Function

#End Region

#Region "SQLite_TableExists"
    ''' <summary>
    ''' checks to see if a specific table already exists in database.
    ''' </summary>
    ''' <param name="connString"></param>
    ''' <param name="tableName"></param>
    ''' <returns></returns>
    Friend Shared Function TableExists(ByVal connString As String, ByVal tableName As String) As Boolean

        ' Views count as tables here, because TablesReadNames reads both tables and views from
        ' sqlite_master.
        Dim isExists As Boolean = False
        Dim tablesList As ArrayList = Nothing

        Try
            tablesList = TablesReadNames(connString)
            ' Names are compared ignoring case, as SQLite does. A Nothing list throws,
            ' and that is reported as False.
            isExists = tablesList.Cast(Of String)().Any(Function(t) String.Equals(t, tableName, StringComparison.OrdinalIgnoreCase))

        Catch ex As Exception
            WriteToLog(ex, False, "")
            isExists = False

        Finally
            tablesList = Nothing
        End Try

        Return isExists

    End Function

#End Region

#Region "SQLite_GetTables"
    ''' <summary>
    ''' returns a list of current tables in the database.
    ''' </summary>
    ''' <param name="connString"></param>
    ''' <param name="cleanupTableNames"></param>
    ''' <returns></returns>
    Friend Shared Function TablesReadNames(ByVal connString As String, Optional ByVal cleanupTableNames As Boolean = True) As ArrayList

        ' Lists the distinct names of the tables and views in the database, in sqlite_master order
        ' by type. Returns an empty list when ReadSchema fails, and Nothing when an exception
        ' occurs. cleanupTableNames is not consulted.
        Dim tableNames As New ArrayList
        Dim tableInfo(,) As Object = Nothing
        Dim nameRec As Integer = 0

        Try
            ' The names-only mode fills a single-column array with one entry per sqlite_master
            ' row.
            If ReadSchema(tableInfo, connString, "", False, True) Then

                For nameRec = 0 To tableInfo.GetUpperBound(0)
                    Dim tblName As String = tableInfo(nameRec, 0).ToString
                    ' Contains on an ArrayList compares strings by value and with case, so only
                    ' exact duplicates are skipped.
                    If tblName.Length > 0 AndAlso tableNames.Contains(tblName) = False Then
                        tableNames.Add(tblName)
                    End If
                Next

            End If

        Catch ex As Exception
            WriteToLog(ex, False, "")
            ' Nothing, not an empty list, marks an exception. TableExists turns that into False.
            tableNames = Nothing

        Finally
            tableInfo = Nothing
        End Try

        Return tableNames

    End Function

#End Region

#Region "SQLite_ReadSchema"
    ''' <summary>
    ''' reads schema returns results and said datatable results.
    ''' </summary>
    ''' <param name="connString"></param>
    ''' <param name="tableName"></param>
    Friend Shared Function ReadSchema(ByRef resultsAry(,) As Object, ByVal connString As String, ByVal tableName As String, Optional ByVal showMessages As Boolean = False, _
                                      Optional ByVal tableNamesOnly As Boolean = False) As Boolean

        ' Reads every table and view entry from sqlite_master and returns the result through the
        ' ByRef array. In names-only mode the array is n x 1 with the names. Otherwise each column
        ' definition parsed from the stored CREATE text becomes a row of six values: 0 table name,
        ' 1 column name, 2 type after TranslateSystemTypeToCustom, 3 length, 4 display format, and
        ' 5 "x" when PRIMARY was found. A non-empty tableName limits parsing to that table,
        ' compared without case. Returns True whenever sqlite_master was read, even if no table
        ' matched; the array then has no rows.
        Dim success As Boolean = False
        Dim daT As New SQLiteDataAdapter
        Dim dsT As New DataSet
        Dim dtT As New DataTable
        Dim fldNames As New List(Of String)
        Dim fldTypes As New List(Of String)
        Dim fldLengths As New List(Of String)
        Dim fldMaxLengths As New List(Of Integer)
        Dim fldDecimals As New List(Of String)
        Dim format As New List(Of String)
        Dim SQLCon As New SQLiteConnection(connString) 'initialize Connection string for datatable population.
        ' ORDER BY 1 sorts on the type column, so tables ('table') come before views ('view').
        Dim updateQry As String = "SELECT * FROM sqlite_master WHERE Type IN ('table','view') ORDER BY 1"
        Dim isCollectionTypeQuery As Boolean = tableName.Length > 0
        Dim i As Integer = 0
        Dim j As Integer = 0

        Try
            SQLCon.Open()
            If SQLCon IsNot Nothing Then
                daT = New SQLiteDataAdapter(updateQry, SQLCon)
                daT.Fill(dsT)
                If dsT.Tables.Count > 0 Then dtT = dsT.Tables(0)
            End If

            If dtT Is Nothing = False Then
                'Table Names only?
                If tableNamesOnly Then
                    ' With no rows this gives an empty array rather than Nothing, so callers can
                    ' still loop over it.
                    ReDim resultsAry(dtT.Rows.Count - 1, 0)
                    For i = 0 To dtT.Rows.Count - 1
                        resultsAry(i, 0) = dtT.Rows(i)("name").ToString
                    Next

                Else
                    Dim tblName As String = ""
                    Dim getThisTable As Boolean = True

                    For i = 0 To dtT.Rows.Count - 1
                        tblName = dtT.Rows(i)("name").ToString
                        getThisTable = True
                        ' Nested single-line If: in single-table mode, rows whose name differs
                        ' from tableName (ignoring case) are skipped.
                        If isCollectionTypeQuery Then If tblName.ToUpper <> tableName.ToUpper Then getThisTable = False
                        If getThisTable Then
                            ' The sql column holds the CREATE statement text. Rows with empty text
                            ' add no fields.
                            Dim fldDefn As String = dtT.Rows(i)("sql").ToString()
                            If fldDefn.Length > 0 Then
                                'get defn:
                                fldDefn = fldDefn.Substring(fldDefn.IndexOf("(") + 1)
                                fldDefn = fldDefn.Substring(0, fldDefn.LastIndexOf(")"))   'removes closing bracket

                                ' Splitting on commas breaks "NUMERIC(18, 6)" into "Qty
                                ' NUMERIC(18" and "6)". The rejoin below repairs that.
                                Dim fldFields() As String = fldDefn.Split(",")
                                For j = 0 To fldFields.GetUpperBound(0)
                                    fldFields(j) = fldFields(j).Trim
                                    If fldFields(j).Length > 0 Then
                                        ' A piece that contains NUMERIC but no ")" is joined with
                                        ' the next piece, giving "Qty NUMERIC(18,6)". The next
                                        ' piece is emptied so the Length test skips it on the next
                                        ' pass.
                                        If fldFields(j).Contains("NUMERIC") And fldFields(j).Contains(")") = False Then
                                            If j < fldFields.GetUpperBound(0) Then
                                                fldFields(j) = fldFields(j).Trim & "," & fldFields(j + 1).Trim
                                                fldFields(j + 1) = ""
                                            End If
                                        End If
                                        ' The split is on single spaces, so double spaces leave
                                        ' empty words. "ID T (0)  PRIMARY KEY" splits into "ID",
                                        ' "T", "(0)", "", "PRIMARY", "KEY".
                                        Dim fldSchema() As String = fldFields(j).Split(" ")
                                        ' fldNames collects the table name and fldTypes the column
                                        ' name (the first word). These lists fill result columns 0
                                        ' and 1.
                                        fldNames.Add(tblName)
                                        fldTypes.Add(fldSchema(0))
                                        'defaults:
                                        Dim fldLength As String = "0"
                                        Dim fldType As String = FLDTYPE_VARCHAR
                                        Dim fldFormat As String = ""
                                        Dim fldDecs As String = ""
                                        'Field Length
                                        If fldSchema.Length > 1 Then
                                            ' Handles a length attached to the type word. Worked
                                            ' examples: "VARCHAR(50)" gives length "50" and type
                                            ' "VARCHAR"; "NUMERIC(18,6)" contains a comma, so it
                                            ' gives length "0", format "n2" and type "NUMERIC".
                                            If fldSchema(1).Contains("(") And fldSchema(1).Contains(")") Then
                                                fldLength = fldSchema(1)
                                                fldLength = fldLength.Substring(fldLength.IndexOf("(") + 1)
                                                fldLength = fldLength.Replace(")", "")
                                                If fldLength.Length > 0 Then
                                                    If fldLength.Contains(",") Then
                                                        fldLength = "0"
                                                        fldFormat = "n2"
                                                    End If
                                                    ' A length that is not numeric is reset to "0", so
                                                    ' CInt below does not fail on it.
                                                    If IsNumeric(fldLength) = False Then fldLength = "0"
                                                End If
                                                'field type
                                                fldType = fldSchema(1).Substring(0, fldSchema(1).LastIndexOf("("))
                                            Else
                                                'field type
                                                fldType = fldSchema(1)
                                                'field type length:
                                                If fldSchema.Length > 2 Then
                                                    ' Handles a length written as a separate word. "T
                                                    ' (0)" gives type "T" and length "0", with the
                                                    ' parentheses stripped.
                                                    fldLength = fldSchema(2)
                                                    fldLength = fldLength.Replace("(", "")
                                                    fldLength = fldLength.Replace(")", "")
                                                    If fldLength.Length > 0 Then If IsNumeric(fldLength) = False Then fldLength = "0"
                                                End If
                                            End If
                                        End If

                                        ' Only words from the fourth position on are searched.
                                        ' PRIMARY in the layout ValidateTable writes sits at index
                                        ' 4, but in "ID INTEGER PRIMARY KEY" it sits at index 2
                                        ' and is not marked.
                                        If fldSchema.Length > 3 Then
                                            For n As Integer = 3 To fldSchema.GetUpperBound(0)
                                                If fldSchema(n).ToUpper = "PRIMARY" Then fldDecs = "x" : Exit For
                                            Next
                                        End If
                                        fldSchema = Nothing

                                        format.Add(fldFormat)
                                        ' fldMaxLengths receives the length and fldLengths
                                        ' receives the type text. That type text becomes result
                                        ' column 2 after translation.
                                        fldMaxLengths.Add(CInt(fldLength))
                                        fldLengths.Add(fldType)
                                        fldDecimals.Add(fldDecs)
                                    End If
                                Next
                                fldFields = Nothing

                            End If
                            ' In single-table mode the scan stops after the first matching entry.
                            If isCollectionTypeQuery Then Exit For
                        End If
                    Next

                    ' With nothing parsed this gives an empty array (upper bound -1), and the
                    ' return value is still True.
                    ReDim resultsAry(fldNames.Count - 1, 5)
                    For i = 0 To fldNames.Count - 1
                        Dim fldName As String = fldNames(i)
                        Dim fldType As String = fldTypes(i)
                        Dim fldSize As String = fldLengths(i)
                        Dim fldLen As String = fldMaxLengths(i).ToString
                        Dim fldFmt As String = format(i)
                        ' fldDec is never filled, so the numeric format comes from the "n2" set
                        ' during parsing, or else "n0".
                        Dim fldDec As String = ""
                        Dim fldReq As String = fldDecimals(i)
                        If fldLen = "" Then fldLen = "0"
                        resultsAry(i, 0) = fldName
                        resultsAry(i, 1) = fldType
                        ' Column 2 carries the translated type, and the format choice below
                        ' compares against that translated value.
                        fldSize = TranslateSystemTypeToCustom(fldSize, False)
                        resultsAry(i, 2) = fldSize
                        resultsAry(i, 3) = fldLen
                        'Format and Decimal Places
                        Dim returnFormat As String = fldFmt
                        ' Worked example: a NUMERIC(18,6) column gets "n2", an integer column
                        ' "n0", a date column "d", and an image column "attach". Any other type
                        ' keeps the format found while parsing, which is usually "".
                        Select Case fldSize
                            Case FLDTYPE_NUMERIC
                                If fldDec.Length > 0 Then
                                    returnFormat = "n" & fldDec
                                ElseIf fldFmt.Length > 0 Then
                                    returnFormat = fldFmt
                                Else
                                    returnFormat = "n0"
                                End If
                            Case FLDTYPE_INT, FLDTYPE_BIGINT
                                returnFormat = "n0"
                            Case FLDTYPE_DATE
                                returnFormat = "d"
                            Case FLDTYPE_IMAGE
                                returnFormat = "attach"
                            Case Else
                                'keeps the format read from the schema:
                        End Select
                        resultsAry(i, 4) = returnFormat
                        resultsAry(i, 5) = fldReq

                    Next
                End If  'TBL ONLY.

                ' Set once sqlite_master has been read, whether or not any field was parsed.
                success = True
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
            success = False

        Finally
            ' The Boolean test on State closes only an open connection. The temporary lists are
            ' cleared after their contents have been copied into resultsAry.
            If SQLCon.State Then SQLCon.Close()
            SQLCon.Dispose()
            daT.Dispose()
            dsT.Dispose()
            dtT.Dispose()
            fldNames.Clear()
            fldTypes.Clear()
            fldLengths.Clear()
            fldMaxLengths.Clear()
            fldDecimals.Clear()
            format.Clear()
        End Try

        Return success

    End Function

#End Region


#Region "SQLite_DataSave"
#Region "SaveRow"
    ''' <summary>
    ''' saves a datarow into database.
    ''' </summary>
    ''' <param name="dRow"></param>
    ''' <param name="connString"></param>
    ''' <param name="updateQry"></param>
    ''' <param name="fldNames"></param>
    ''' <param name="fldTypes"></param>
    ''' <param name="isNewData"></param>
    ''' <returns></returns>
    Friend Shared Function SaveDataRow(ByRef dRow As DataRow, _
                                       ByVal connString As String, _
                                       ByVal updateQry As String, _
                                       ByVal fldNames As String, _
                                       ByVal fldTypes As String, _
                                       ByVal isNewData As Boolean, Optional ByVal showMessages As Boolean = True) As Integer

        ' Runs updateQry, normally from CreateUpdateQuery, for one row. It adds one parameter per
        ' non-empty field name, in list order, so each "?" placeholder is filled in that order.
        ' Returns the number of rows the command reported, or -1 once the retries below are used
        ' up.
        Dim SQLCon As New SQLiteConnection(connString)
        ' Names and types must line up by index, just as in the other pipe-list methods.
        Dim fldNameAry() As String = fldNames.Split("|")
        Dim fldTypesAry() As String = fldTypes.Split("|")
        Dim recsAffected As Integer = 0
        Dim i As Integer = 0
        'Loginattempts as integer (to limit number of attempts):
        Static loginAttempts As Integer

        Try
            SQLCon.Open()
            If SQLCon IsNot Nothing Then
                'NEW DATA:
                Dim recordQry As SQLiteCommand = New SQLiteCommand(updateQry, SQLCon)
                recordQry.CommandType = CommandType.Text
                Dim rowsAffected As Integer

                'Execute Query:
                For i = 0 To fldNameAry.GetUpperBound(0)
                    ' An empty name adds no parameter and only beeps, so that placeholder position
                    ' receives the next field's value.
                    If fldNameAry(i).Length > 0 Then
                        Dim fldType As String = fldTypesAry(i)
                        ' Image fields are read from the row without checking that the column
                        ' exists, and a missing column throws into the retry path.
                        If fldType = FLDTYPE_IMAGE Then
                            recordQry.Parameters.AddWithValue(fldNameAry(i), dRow(fldNameAry(i)))

                        ElseIf dRow.Table.Columns.Contains(fldNameAry(i)) Then
                            Select Case fldTypesAry(i)
                                Case FLDTYPE_VARCHAR, FLDTYPE_MEMO
                                    Dim fldStringVal As String = ""
                                    ' Text fields send DBNull as an empty string. Other present
                                    ' fields pass the row value as it is, DBNull included.
                                    If dRow(fldNameAry(i)) IsNot Nothing AndAlso Not dRow(fldNameAry(i)) Is DBNull.Value Then
                                        fldStringVal = dRow(fldNameAry(i)).ToString
                                    End If
                                    recordQry.Parameters.AddWithValue(fldNameAry(i), fldStringVal)
                                Case Else
                                    recordQry.Parameters.AddWithValue(fldNameAry(i), dRow(fldNameAry(i)))
                            End Select
                        Else

                            ' Fields missing from the row get 0 for numeric types, DBNull for
                            ' dates, and an empty string otherwise.
                            Select Case fldTypesAry(i)
                                'Returns 0 if value not present in table.
                                Case FLDTYPE_BIGINT, FLDTYPE_INT, FLDTYPE_NUMERIC
                                    recordQry.Parameters.AddWithValue(fldNameAry(i), 0)
                                Case FLDTYPE_DATE
                                    recordQry.Parameters.AddWithValue(fldNameAry(i), DBNull.Value)
                                Case Else
                                    recordQry.Parameters.AddWithValue(fldNameAry(i), "")
                            End Select
                        End If
                    Else
                        Beep()
                    End If
                Next

                rowsAffected = recordQry.ExecuteNonQuery
                ' Negative counts are not added, so a command reporting -1 returns 0.
                If rowsAffected > 0 Then recsAffected += rowsAffected

                recordQry.Dispose()

            End If

        Catch ex As Exception
            ' On failure the whole save is retried by calling itself while the Static counter is 0
            ' or 1, so there are at most two retries; after that -1 is returned. The counter is
            ' shared by all calls and returns to 0 when a retry reports 0 or more or all retries fail.
            If loginAttempts <= 1 Then
                WriteToLog(ex, False, "")
                loginAttempts += 1
                'RewriteOnFailure:
                recsAffected = SaveDataRow(dRow, connString, updateQry, fldNames, fldTypes, isNewData, showMessages)
                If recsAffected > -1 Then loginAttempts = 0
            Else
                recsAffected = -1 'an error occurred.
                loginAttempts = 0
                WriteToLog(ex, showMessages, "")
            End If

        Finally
            fldNameAry = Nothing
            fldTypesAry = Nothing
            If SQLCon.State Then SQLCon.Close()
            SQLCon.Dispose()
        End Try

        Return recsAffected

    End Function

#End Region

#Region "SaveTable"
    ''' <summary>
    ''' save a datatable into the database.
    ''' </summary>
    ''' <param name="thisTbl"></param>
    ''' <param name="connString"></param>
    ''' <param name="updateQry"></param>
    ''' <param name="fldNames"></param>
    ''' <param name="fldTypes"></param>
    ''' <param name="isNewData"></param>
    ''' <param name="showProgressBar"></param>
    ''' <returns></returns>
    Friend Shared Function SaveDataTable(ByRef thisTbl As DataTable, _
                                         ByVal connString As String, _
                                         ByVal updateQry As String, ByVal tableName As String, _
                                         ByVal fldNames As String, _
                                         ByVal fldTypes As String, _
                                          ByVal isNewData As Boolean, Optional ByVal showProgressBar As Boolean = True, Optional ByVal keyFldName As String = "", Optional ByVal navFldName As String = "") As Integer

        ' Saves every row of thisTbl with the same updateQry over one connection, using a new
        ' command per row. Before saving, it removes columns that are not in fldNames from the
        ' caller's own table, because the table is passed ByRef. Returns how many rows reported at
        ' least one affected record. A failing row is written to WriteErrorLog and does not stop
        ' the loop.
        Dim SQLCon As New SQLiteConnection(connString)
        ' The name and type lists must match by index. Names that the table lacks are blanked so
        ' no parameter is added for them.
        Dim fldnameAry() As String = fldNames.Split("|")
        Dim fldtypesAry() As String = fldTypes.Split("|")
        Dim recsAffected As Integer = 0
        Dim newData As Boolean = False
        Dim currRec As Integer = 0
        Dim countOfItems As String = "0"
        Dim i As Integer = 0

        Try
            SQLCon.Open()
            If SQLCon IsNot Nothing Then
                If thisTbl IsNot Nothing Then
                    'First purge non-db fields:
                    For i = 0 To fldnameAry.GetUpperBound(0)
                        ' DataColumnCollection.Contains ignores case, so "qty" in the list matches
                        ' a column named "Qty".
                        If thisTbl.Columns.Contains(fldnameAry(i)) = False Then
                            fldnameAry(i) = ""
                            fldtypesAry(i) = ""
                        End If
                    Next
                    ' Columns not in the list are removed from the caller's own DataTable. This
                    ' match ignores the case of the name. Walking backwards keeps RemoveAt
                    ' from shifting columns not yet checked.
                    For i = thisTbl.Columns.Count - 1 To 0 Step -1
                        If fldnameAry.Contains(thisTbl.Columns(i).ColumnName, StringComparer.OrdinalIgnoreCase) = False Then
                            thisTbl.Columns.RemoveAt(i)
                        End If
                    Next

                    'NEW RECORD:
                    countOfItems = thisTbl.Rows.Count.ToString

                    ' Each row runs as its own statement without an explicit transaction, so rows
                    ' saved before a later failure stay saved.
                    For Each dRow As DataRow In thisTbl.Rows
                        If showProgressBar Then
                            currRec += 1
                            mData.ShowProgressBar(tableName & ": " & currRec.ToString & " of " & countOfItems & "...")
                        End If

                        ' A new command per row keeps the parameter list from growing across rows.
                        Dim recordQry As SQLiteCommand = New SQLiteCommand(updateQry, SQLCon)
                        recordQry.CommandType = CommandType.Text

                        'Execute Query:
                        For i = 0 To fldnameAry.GetUpperBound(0)
                            If fldnameAry(i).Length > 0 Then
                                Dim fldType As String = fldtypesAry(i)
                                ' Every non-empty name left at this point is a column of the
                                ' table, so values, DBNull included, are passed as they are.
                                If fldType = FLDTYPE_IMAGE Then
                                    recordQry.Parameters.AddWithValue(fldnameAry(i), dRow(fldnameAry(i)))
                                ElseIf dRow.Table.Columns.Contains(fldnameAry(i)) Then
                                    recordQry.Parameters.AddWithValue(fldnameAry(i), dRow(fldnameAry(i)))
                                Else
                                    Select Case fldtypesAry(i)
                                        Case FLDTYPE_VARCHAR, FLDTYPE_MEMO
                                            Dim fldStringVal As String = ""
                                            If dRow(fldnameAry(i)) IsNot Nothing AndAlso Not dRow(fldnameAry(i)) Is DBNull.Value Then
                                                fldStringVal = dRow(fldnameAry(i)).ToString
                                            End If
                                            recordQry.Parameters.AddWithValue(fldnameAry(i), fldStringVal)
                                        Case FLDTYPE_BIGINT, FLDTYPE_INT, FLDTYPE_NUMERIC
                                            recordQry.Parameters.AddWithValue(fldnameAry(i), 0)
                                        Case FLDTYPE_DATE
                                            recordQry.Parameters.AddWithValue(fldnameAry(i), DBNull.Value)
                                        Case Else
                                            recordQry.Parameters.AddWithValue(fldnameAry(i), "")
                                    End Select
                                End If
                            End If
                        Next

                        ' An empty result means at least one row was affected. Anything else,
                        ' including an UPDATE that matched no rows, counts as a failure.
                        Dim cmdTxt As String = ExecuteCommandText(recordQry)
                        If cmdTxt.Length = 0 Then
                            recsAffected += 1
                        Else
                            ' A keyFldName or navFldName that is not a column of the table is
                            ' logged as an empty value.
                            Dim cmdErrorInfo As String = "IDX: " & currRec.ToString & "; KEY: " & If(thisTbl.Columns.Contains(keyFldName), dRow(keyFldName).ToString, "") & "; ID: " & If(thisTbl.Columns.Contains(navFldName), dRow(navFldName).ToString, "") & vbCrLf
                            ' The log entry starts with the row position, the key value and the
                            ' navigation value, so the failing row can be found.
                            cmdTxt = cmdErrorInfo & cmdTxt
                            WriteErrorLog(cmdTxt, "SaveDataTable Failed.", False)
                        End If
                        recordQry.Dispose()

                    Next

                End If
            End If

        Catch ex As Exception
            ' An exception ends the loop. The count of rows saved so far is still returned.
            WriteToLog(ex, False, "")

        Finally
            ' The progress text is cleared whether or not the loop finished.
            If showProgressBar Then mData.ShowProgressBar("")
            fldnameAry = Nothing
            fldtypesAry = Nothing
            If SQLCon.State Then SQLCon.Close()
            SQLCon.Dispose()
        End Try

        Return recsAffected

    End Function
#End Region

    ''' <summary>
    ''' create an SQL statement based on update query and pipe delimited field names.
    ''' </summary>
    ''' <param name="whereClause"></param>
    ''' <param name="tableName"></param>
    ''' <param name="fldNames"></param>
    ''' <returns></returns>
    Friend Shared Function CreateUpdateQuery(ByVal whereClause As String, ByVal tableName As String, ByVal fldNames As String, ByVal isNewRecord As Boolean) As String

        ' Builds an INSERT or UPDATE with one "?" per pipe-delimited name. Worked examples:
        ' "Name|Qty" for table Items gives "INSERT INTO Items (Name, Qty) VALUES (?, ?);", or, for
        ' an update with whereClause "ID = 5", "UPDATE Items SET Name = ?, Qty = ? WHERE ID = 5".
        ' The caller must add parameters in the same name order.
        Dim fields As String = fldNames.Replace("|", ", ")
        Dim fldAry() As String = fldNames.Split("|")
        Dim retQry As String = ""
        Dim i As Integer = 0

        Try
            ' Empty entries in fldNames still get a "?", so the placeholder count equals the
            ' number of pipe-separated entries.
            If isNewRecord Then
                'NEW RECORD
                retQry = "INSERT INTO " & tableName & " (" & fields & ") VALUES ("
                For i = 0 To fldAry.GetUpperBound(0)
                    retQry &= "?, "
                Next
                'Trim end of string (which should be comma space):
                retQry = retQry.Trim
                retQry = retQry.TrimEnd(",")    'removes last comma
                retQry &= ");"

            Else
                'UPDATE RECORD:
                retQry = "UPDATE " & tableName & " SET "
                ' The UPDATE form has no closing semicolon. With an empty whereClause it sets
                ' every row in the table.
                For i = 0 To fldAry.GetUpperBound(0)
                    retQry = retQry & fldAry(i) & " = ?, "
                Next
                'Trim end of string (which should be comma space):
                retQry = retQry.Trim
                retQry = retQry.TrimEnd(",")    'removes last comma

                'Add where criteria if exists:
                If whereClause.Length > 0 Then retQry = retQry & " WHERE " & whereClause

            End If

        Catch ex As Exception
            retQry = ""
            WriteToLog(ex, False, "")

        Finally
            fldAry = Nothing
        End Try

        Return retQry

    End Function

#End Region

#Region "SQLite_UpdateDatabase"


    ''' <summary>
    ''' executes SQLcommand
    ''' </summary>
    ''' <param name="myCommand"></param>
    ''' <returns></returns>
    Private Shared Function ExecuteCommandText(ByRef myCommand As SQLiteCommand) As String

        ' Runs the command and returns an empty string when at least one row was affected.
        ' Otherwise it returns text describing the problem: the count and SQL when fewer than one
        ' row changed, or the SQL plus exception details when it threw. SaveDataTable treats any
        ' non-empty text as a failed row.
        Dim returnTxt As String = ""
        Dim affectedRecords As Integer = 0

        Try
            affectedRecords = myCommand.ExecuteNonQuery
            ' A count of 0 or -1 is reported as text, not as an exception.
            If affectedRecords < 1 Then
                returnTxt = "ExecuteCommandText Returned " & affectedRecords.ToString & ": " & myCommand.CommandText
            End If

        Catch ex As Exception
            returnTxt = "ExecuteCommandText Failed: " & myCommand.CommandText & ".  " & ex.Message & " / " & ex.ToString

        End Try

        Return returnTxt

    End Function


    ''' <summary>
    ''' Executes an update query into the system.
    ''' </summary>
    ''' <param name="connString"></param>
    ''' <param name="updateQry"></param>
    ''' <returns>**Always returns SUCCESS (rowsAffected = 0) ** in order to bypass/ignore field delete errors...</returns>
    Friend Shared Function ExecuteSchemaUpdateQuery(ByVal connString As String, ByVal updateQry As String, Optional ByVal showMessage As Boolean = True) As Integer

        'Returns the number of rows affected.  -1 if none.
        Dim rowsAffected As Integer = 0
        ' Runs a single DDL statement on its own connection, without a transaction, and returns
        ' the count from ExecuteNonQuery. An exception returns -1.
        Dim SQLCon As New SQLiteConnection(connString)
        Dim SQLCmd As New SQLiteCommand(updateQry, SQLCon)

        Try
            SQLCon.Open()
            If SQLCon IsNot Nothing Then
                rowsAffected = SQLCmd.ExecuteNonQuery
                ' The "VERSION=3" test ignores case. Strings built by CreateConnectionString from
                ' a file path contain "Version=3;", so a -1 from them becomes 0, which
                ' CreateTableIndex and ValidateTable read as success.
                If rowsAffected = -1 And connString.ToUpper.Contains("VERSION=3") Then rowsAffected = 0  'assume version 3 accepts the drop statements...
            End If

        Catch ex As Exception
            ' -1 is the only failure signal callers see. The error is shown to the user when
            ' showMessage is True.
            rowsAffected = -1
            WriteToLog(ex, showMessage, "ExecuteSchemaUpdateQuery: " & vbCrLf & "(QRY: " & updateQry & ")")

        Finally
            If SQLCon.State = ConnectionState.Open Then SQLCon.Close()
            SQLCon.Dispose()
            SQLCmd.Dispose()

        End Try

        Return rowsAffected

    End Function


    ''' <summary>
    ''' Executes an update query into the system
    ''' </summary>
    ''' <param name="connString"></param>
    ''' <param name="updateQry"></param>
    ''' <param name="testQueryOnly"></param>
    ''' <returns></returns>
    Friend Shared Function ExecuteUpdateQuery(ByVal connString As String, ByVal updateQry As String, Optional ByVal testQueryOnly As Boolean = False, Optional ByVal showMessage As Boolean = True) As Integer

        'Returns the number of rows affected.  -1 if none.
        Dim rowsAffected As Integer = 0
        ' Runs one statement inside a transaction on its own connection. It rolls back when
        ' testQueryOnly is True and commits otherwise, then returns the affected count, or -1 on
        ' an exception.
        Dim SQLCon As New SQLiteConnection(connString)
        Dim SQLCmd As SQLiteCommand = Nothing

        Try
            SQLCon.Open()
            If SQLCon IsNot Nothing Then
                'Create Statement:
                SQLCmd = New SQLiteCommand(updateQry, SQLCon)

                'TRANSACTION (allows for commit or rollback of info.) 
                Dim SQLTran As SQLiteTransaction = SQLCon.BeginTransaction
                ' Assigning the transaction to the command places the statement inside it, so
                ' Rollback can undo the test run.
                SQLCmd.Transaction = SQLTran

                'Execute Statement:
                rowsAffected = SQLCmd.ExecuteNonQuery

                'Commit or Rollback transaction:
                If rowsAffected >= 9000 Then testQueryOnly = False
                ' A count of 9000 or more forces a commit even in test mode. For example, 9500
                ' affected rows are committed while 12 would be rolled back.
                If testQueryOnly Then
                    SQLTran.Rollback()
                Else
                    SQLTran.Commit()
                End If

                'Check for update errors:
                If rowsAffected = -1 Then
                    ' A -1 from ALTER TABLE or DROP TABLE is reported as 1, so callers see these
                    ' schema changes as having affected something.
                    If updateQry.ToUpper.StartsWith("ALTER TABLE") Or updateQry.ToUpper.StartsWith("DROP TABLE") Then
                        rowsAffected = 1
                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, showMessage, "ExecuteUpdateQuery:" & vbCrLf & "(QRY: " & updateQry & ")")
            ' A statement that throws is never committed, and the method returns -1.
            rowsAffected = -1

        Finally
            If SQLCon.State = ConnectionState.Open Then SQLCon.Close()
            SQLCon.Dispose()
            If SQLCmd IsNot Nothing Then SQLCmd.Dispose()

        End Try

        Return rowsAffected

    End Function

    ''' <summary>
    ''' Executes an array of SQL statements expecting no return
    ''' value during the course of the query, i.e., no Sum(fld)
    ''' or Count(*)
    ''' </summary>
    ''' <param name="queryAry"></param>
    ''' <param name="testQueryOnly"></param>
    ''' <param name="connString"></param>
    ''' <param name="showMessage"></param>
    ''' <returns>Number of records updated</returns>
    ''' <remarks></remarks>
    Friend Shared Function ExecuteUpdateQueryArray(ByVal connString As String, ByRef queryAry() As String, Optional ByVal testQueryOnly As Boolean = False, _
                                  Optional ByVal showMessage As Boolean = True) As Integer

        'Returns the number of rows affected.  -1 if none.
        Dim rowsAffected As Integer = 0
        ' Runs each non-empty statement of queryAry in its own transaction on one shared
        ' connection. It returns the sum of the non-negative counts, or -1 if any statement
        ' throws. Statements before the throwing one keep their commit or rollback.
        Dim SQLCon As New SQLiteConnection(connString)
        Dim stmtRows As Integer = 0
        Dim i As Integer = 0

        Try
            SQLCon.Open()
            If SQLCon IsNot Nothing Then
                ' The progress total includes Nothing and empty entries, even though those entries
                ' are skipped.
                Dim queryCnt As String = queryAry.Length.ToString
                'Validation of statement further validated before executing.

                For i = 0 To queryAry.GetUpperBound(0)
                    ShowProgressBar("Running Query #" & (i + 1).ToString & " of " & queryCnt & "...")
                    ' Nothing or empty entries still advance the progress message but run no SQL.
                    If queryAry(i) IsNot Nothing Then
                        Dim singleQuery As String = queryAry(i)
                        If singleQuery.Length > 0 Then

                            'Create statement for specific record:
                            Dim SQLCmd As SQLiteCommand = New SQLiteCommand(singleQuery, SQLCon)

                            'TRANSACTION (allows for commit or rollback of info.) 
                            Dim SQLTran As SQLiteTransaction = SQLCon.BeginTransaction
                            SQLCmd.Transaction = SQLTran

                            'Execute Statement:
                            stmtRows = SQLCmd.ExecuteNonQuery

                            'Commit or Rollback transaction:
                            If stmtRows >= 9000 Then testQueryOnly = False
                            ' testQueryOnly is the method's own parameter, so once one statement
                            ' reaches 9000 rows, every later statement is committed too.
                            If testQueryOnly Then
                                SQLTran.Rollback()
                            Else
                                SQLTran.Commit()
                            End If

                            'Check for update errors:
                            If stmtRows > -1 Then
                                ' Counts of -1, such as those from some schema statements, are
                                ' left out of the total.
                                rowsAffected += stmtRows  'returns the number of affected records...
                            End If

                            SQLTran.Dispose()
                            SQLCmd.Dispose()
                        End If
                    End If
                Next


            End If

        Catch ex As Exception
            WriteToLog(ex, showMessage, "")
            ' The remaining statements are not run, and the partial total is discarded in favor of
            ' -1.
            rowsAffected = -1

        Finally
            ShowProgressBar("")
            If SQLCon.State = ConnectionState.Open Then SQLCon.Close()
            SQLCon.Dispose()
        End Try

        Return rowsAffected

    End Function

#End Region

End Class
