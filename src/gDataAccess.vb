' Helpers for OLE DB access to Access databases. They build Jet or ACE connection strings and
' retry other passwords when validation fails, create a database by copying a starter file, bring
' a table's columns in line with a pipe-delimited field spec, and read a table's column metadata
' into an array. ValidateDatabase runs CreateDatabase (which checks the starter with
' ValidateResourceDB) and then CreateConnectionString with validation on. ValidateTable and
' ReadFieldNames both learn a table's columns from a "SELECT TOP 1 *" read through ReadDataTable.
' Most failures are caught and logged, and the caller gets "", False or Nothing.
Option Explicit On
Imports System.Windows.Forms
Imports System.Data.SQLite
Imports System.Data.OleDb
Imports System.Data.SqlClient

Friend NotInheritable Class gDataAccess
    ''' <summary>
    ''' Shared and writable, so any code in the assembly can change the extension value.
    ''' </summary>
    Friend Shared ACCESS_EXT As String = ".mdb"
    ''' <summary>
    ''' File name of the starter database. It is always combined with a resource folder path that
    ''' must already end in a separator.
    ''' </summary>
    Friend Shared _accessStarterDatabase As String = "accres.dll"

    ''' <summary>
    ''' Returns "" when the file is missing (unless isNewDatabase), when the needed provider is
    ''' absent, when validation gives up, or on any exception. With validateConnection on, a failed
    ''' test makes the function call itself with the next password candidate.
    ''' </summary>
    Friend Shared Function CreateConnectionString(ByVal databaseName As String, Optional ByVal accessPassword As String = "", Optional ByVal isNewDatabase As Boolean = False, Optional ByVal isDeletingDatabase As Boolean = False, Optional ByVal validateConnection As Boolean = False, Optional ByVal showMessage As Boolean = False) As String
        Dim newConnectionString As String = ""
        ' The ACE check runs on every call, even when the Jet branch is taken.
        Dim bOK As Boolean = IsAce12ProviderInstalled()
        Dim responseMessage As String = "The Microsoft Access Database Engine is required for this application, but it appears that the data provider is not registered on this computer. Please contact Support for assistance."
        Dim dataProvider As String
        Dim responseOption As String

        dataProvider = "Microsoft.ACE.OLEDB.12.0"
        responseOption = "Yes"
        Try

            ' isNewDatabase allows a string for a path that does not exist yet, such as a file
            ' about to be created.
            If System.IO.File.Exists(databaseName) Or isNewDatabase = True Then
                ' .mdb files always use the Jet 4.0 provider; any other extension needs the ACE
                ' provider to be found. Mono has no Jet (its OleDb objects end the process from their
                ' finalizer), so there an .mdb file needs the ACE provider too.
                If databaseName.ToLower.EndsWith(".mdb") And Type.GetType("Mono.Runtime") Is Nothing Then
                    newConnectionString = "Provider=Microsoft.Jet.OLEDB.4.0;" & "Data Source=" & databaseName & ";"
                    ' The password goes into the string as plain text, with no escaping, so a ';'
                    ' in it would split the key.
                    If accessPassword.Length > 0 Then newConnectionString &= "Jet OLEDB:Database Password=" & accessPassword & ";"
                Else
                    If bOK Then
                        If System.IO.File.Exists(databaseName) Or isNewDatabase = True Then
                            newConnectionString = "Provider=" & dataProvider & ";" & "Data Source=" & databaseName & ";Persist Security Info=False;"
                            ' When there is a password, the string is rebuilt and "Persist
                            ' Security Info=False" is left out.
                            If accessPassword.Length > 0 Then newConnectionString = "Provider=" & dataProvider & ";" & "Data Source=" & databaseName & ";" & "Jet OLEDB:Database Password=" & accessPassword & ";"
                        End If
                    Else
                        ' Without the ACE provider, newConnectionString stays "". The validation
                        ' block below is then skipped and "" is returned.
                        If showMessage Then MsgBox(responseMessage, , "Required Files Not Found")
                    End If
                End If
                ' Validation is opt-in. Without it, a string with a wrong password is returned
                ' unchanged.
                If newConnectionString.Length > 0 And validateConnection = True Then
                    If Not gDataOLEDB.ValidateConnectionString(newConnectionString) Then
                        ' Candidates are tried in order: the configured mData password, then the
                        ' fallback password, then no password. A password that matches neither
                        ' named candidate leads to a prompt. A blank or cancelled prompt ends the
                        ' chain with "".
                        Select Case accessPassword
                            Case mData.AccessDBPassword
                                accessPassword = "<FALLBACK_DB_PASSWORD>"
                            Case "<FALLBACK_DB_PASSWORD>"
                                accessPassword = ""
                            Case Else
                                accessPassword = InputBox("This database requires a password; please enter the password.", "Password Required")
                                If accessPassword.Length = 0 Then
                                    newConnectionString = ""
                                    Return newConnectionString
                                End If
                        End Select
                        ' The recursive call keeps validateConnection on, so each new candidate is
                        ' tested in turn until one opens or the user gives a blank password.
                        newConnectionString = CreateConnectionString(databaseName, accessPassword, isNewDatabase, isDeletingDatabase, validateConnection, showMessage)
                    End If
                End If
            End If

        Catch ex As Exception
            ' An exception here is not logged. The caller only sees "".
            newConnectionString = ""
        End Try
        Return newConnectionString
    End Function

    ''' <summary>
    ''' Returns True when ACEOLEDB.DLL is found in the 32-bit Common Files location or else the
    ''' 64-bit one. Each search covers the folder and its direct subfolders.
    ''' </summary>
    Private Shared Function IsAce12ProviderInstalled() As Boolean
        Dim retBool As Boolean = False
        Dim searchFilename As String = "ACEOLEDB.DLL"
        ' The folder string already ends in "\", which FileExistsInFolder needs because it joins
        ' folder and file name directly.
        retBool = FileExistsInFolder("C:\Program Files (x86)\Common Files\Microsoft \", searchFilename)
        If Not retBool Then retBool = FileExistsInFolder("C:\Program Files\Common Files\Microsoft \", searchFilename)
        Return retBool
    End Function

    ''' <summary>
    ''' Searches only one level deep: the folder itself, then each direct subfolder, and it stops at
    ''' the first match. searchSubFolders is not passed down, so there is no deeper recursion.
    ''' Errors such as denied access are logged and give False.
    ''' </summary>
    Private Shared Function FileExistsInFolder(ByVal folderPath As String, ByVal fileName As String, Optional ByVal searchSubFolders As Boolean = True) As Boolean
        Dim retBool As Boolean = False
        Dim filePath As String = ""
        Dim index As Integer = 0
        Try
            If folderPath.Length > 0 Then
                If IO.Directory.Exists(folderPath) Then
                    ' No separator is added here, so folderPath must end with one or the lookup
                    ' will use a wrong name.
                    filePath = folderPath & fileName
                    If System.IO.File.Exists(filePath) Then
                        retBool = True
                    ElseIf searchSubFolders Then
                        Dim subfolders() As String = System.IO.Directory.GetDirectories(folderPath)
                        If subfolders IsNot Nothing Then
                            For index = 0 To subfolders.GetUpperBound(0)
                                ' Subfolder paths from GetDirectories have no trailing separator,
                                ' so one is added before the file name.
                                filePath = subfolders(index) & "\" & fileName
                                If System.IO.File.Exists(filePath) Then
                                    retBool = True
                                    Exit For
                                End If
                            Next
                        End If
                        subfolders = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            retBool = False
            mData.WriteToLog(ex, True, "")
        End Try
        Return retBool
    End Function


    ''' <summary>
    ''' Thin wrapper over gDataOLEDB.ExecuteReadDataQuery. It returns Nothing on failure and names
    ''' the table only when a non-empty tableName is given.
    ''' </summary>
    Friend Shared Function ReadDataTable(ByVal connString As String, ByVal tableName As String, ByVal dataQuery As String, Optional ByVal showMessage As Boolean = True) As DataTable
        Dim returnDT As DataTable = Nothing
        Try
            returnDT = gDataOLEDB.ExecuteReadDataQuery(connString, dataQuery, showMessage)
            ' "And" is not short-circuited, so tableName.Length is evaluated even when the query
            ' returned Nothing.
            If returnDT IsNot Nothing And tableName.Length > 0 Then returnDT.TableName = tableName
        Catch ex As Exception
            returnDT = Nothing 'Return nothing. 
            mData.WriteToLog(ex, showMessage, "")
        End Try
        Return returnDT
    End Function

    ''' <summary>
    ''' Only checks that the starter database file exists in gFiles.ResourceFolder. It does not open
    ''' the file. A missing file is shown in a message box when showMessage is set and is otherwise
    ''' written to the error log.
    ''' </summary>
    Friend Shared Function ValidateResourceDB(Optional showMessage As Boolean = False) As Boolean
        Dim bOK As Boolean = False
        Dim accessResourceFile As String = gFiles.ResourceFolder & gDataAccess._accessStarterDatabase
        Try
            If Not System.IO.File.Exists(accessResourceFile) Then
                Dim errMsg As String = "ERROR: Unable to locate resource file (" & IO.Path.GetFileName(accessResourceFile) & "); please reinstall this application and try again."
                If showMessage Then
                    MessageBox.Show(errMsg, "Create Access Database Error", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                Else
                    gLogs.WriteErrorLog("Create Access Database Error:" & vbNewLine & errMsg, "", False)
                End If
            Else
                bOK = True
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            bOK = False
        End Try
        Return bOK
    End Function


    ''' <summary>
    ''' Returns a validated connection string for databaseName, or "". When createDBIfNotExist is
    ''' set, a missing file is first created from the starter copy in resourceFolder, and a failed
    ''' copy returns "" straight away.
    ''' </summary>
    Friend Shared Function ValidateDatabase(ByVal databaseName As String, ByVal resourceFolder As String, ByVal createDBIfNotExist As Boolean, ByVal databasePwd As String) As String
        Dim returnString As String = ""
        Dim accessResourceFile As String = resourceFolder & gDataAccess._accessStarterDatabase
        Try
            If createDBIfNotExist Then
                'this section should create the database if it does not exist
                If Not System.IO.File.Exists(databaseName) Then
                    ' The database is created with no password and no messages. databasePwd is
                    ' used only afterwards, when the connection string is built.
                    If Not CreateDatabase(databaseName, accessResourceFile, "", False) Then Return ""
                End If
            End If
            ' The connection string is built with validateConnection True, so a wrong databasePwd
            ' can lead to the password fallbacks or a prompt.
            If System.IO.File.Exists(databaseName) Then
                'return the connection string
                returnString = gDataAccess.CreateConnectionString(databaseName, databasePwd, , , True)
            End If
        Catch ex As Exception
            returnString = ""
            mData.WriteToLog(ex, False, "")
        End Try
        Return returnString
    End Function

    ''' <summary>
    ''' Creates a database by copying the starter file to databasePath. accessDBPwd is not used
    ''' here. The result comes from whether the file exists at the end, not from the copy call.
    ''' </summary>
    Friend Shared Function CreateDatabase(ByVal databasePath As String, ByVal defaultStarterDB As String, Optional ByVal accessDBPwd As String = "", Optional showMessages As Boolean = True) As Boolean
        Dim bOK As Boolean = False
        Try
            If databasePath Is Nothing OrElse databasePath.Length = 0 Then
                If showMessages Then MessageBox.Show("ERROR: No database path specified.", "Create Access Database Error", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
            Else
                ' ValidateResourceDB always checks gFiles.ResourceFolder, even when
                ' defaultStarterDB points somewhere else. If that check fails, nothing is copied.
                If ValidateResourceDB() Then
                    If defaultStarterDB.Length = 0 Then defaultStarterDB = gFiles.ResourceFolder & gDataAccess._accessStarterDatabase

                    ' File.Copy without overwrite throws when databasePath already exists. The
                    ' catch then logs the error and returns False, even though the file is there.
                    System.IO.File.Copy(defaultStarterDB, databasePath)
                End If
                ' When the resource check fails, the result simply reports whether a file is
                ' already present at databasePath.
                bOK = System.IO.File.Exists(databasePath)
            End If
        Catch ex As Exception
            mData.WriteToLog(ex, showMessages, "")
            bOK = False
        End Try
        Return bOK
    End Function

    ''' <summary>
    ''' fieldNames, fieldTypes and fieldLengths are parallel "|"-separated lists, and the first name
    ''' is the key. The method creates the table when asked, adds listed fields that are missing,
    ''' and drops unlisted columns. It returns False only when an exception is caught.
    ''' </summary>
    Friend Shared Function ValidateTable(ByVal connectionString As String, ByVal tableName As String, ByVal fieldNames As String, ByVal fieldTypes As String, ByVal fieldLengths As String, ByVal shouldAddTable As Boolean, Optional removeUnusedFields As Boolean = True) As Boolean
        Dim bOK As Boolean = True
        Dim doesTableExist As Boolean = True
        Dim sqlCommand As String = ""
        Dim aFieldCommands As String = ""
        Dim primaryKey As String = ""
        Dim fldTyp As String = ""
        ' The type list is indexed by the same positions as the names, so it needs at least as
        ' many entries as there are names.
        Dim aFieldNames() As String = fieldNames.Split("|")
        Dim aFieldTypes() As String = fieldTypes.Split("|")
        Dim aFieldLengths() As String = Nothing
        Dim bTableCreated As Boolean = False
        Dim fldLen As Integer = 0
        Dim responseMessage As String = ""
        Dim records As Integer = 0
        Dim index As Integer = 0
        Dim indexInner As Integer = 0

        Try
            ' An empty connection string returns True with no checks at all.
            If connectionString Is Nothing OrElse connectionString.Length = 0 Then Return bOK
            '************************************************************************
            'IMPORTANT: Create the connection string.  It should look something like…
            '"Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & dbPathName & ";" _
            '& "Jet OLEDB:Database Password=" & gDatabasePassword
            '***********************************************************************
            '************************************************************************
            ' The field lengths can be optional
            '***********************************************************************
            '***********************************************************************
            If fieldLengths.Length > 0 Then
                aFieldLengths = fieldLengths.Split("|")
            Else
                ' With no lengths given, the array has one empty slot per field name, and the loop
                ' below turns each one into "0".
                ReDim aFieldLengths(aFieldNames.GetUpperBound(0))
            End If
            ' Each length is clamped to 0..255. For example, "50||300" becomes "50", "0" and
            ' "255". A non-numeric entry makes CInt throw, and the whole call fails with False.
            For index = 0 To aFieldLengths.GetUpperBound(0)
                If aFieldLengths(index) Is Nothing Then
                    aFieldLengths(index) = "0"
                ElseIf aFieldLengths(index).Length = 0 Then
                    aFieldLengths(index) = "0"
                End If
                If CInt(aFieldLengths(index)) <= 0 Then aFieldLengths(index) = "0"
                If CInt(aFieldLengths(index)) > 255 Then aFieldLengths(index) = "255"
            Next

            'Determine if table exists
            doesTableExist = gDataOLEDB.TableExists(connectionString, tableName)

            ' A table is created only when it is missing and shouldAddTable is set. If it already
            ' exists, control goes on to the field checks.
            If shouldAddTable = True Then
                'lets add the table; get the first field and set it up as the primary key
                If Not doesTableExist Then
                    primaryKey = aFieldNames(0)
                    fldTyp = FieldCommandTextForAccess(aFieldTypes(0), CInt(aFieldLengths(0)))
                    ' The first listed field becomes a NOT NULL primary key. Names are put into
                    ' the SQL without brackets.
                    sqlCommand = "CREATE TABLE " & tableName & " (" & primaryKey & " " & fldTyp & " NOT NULL PRIMARY KEY, "

                    aFieldCommands = ""
                    ' Fields whose type text comes back empty are left out of the CREATE
                    ' statement.
                    For index = 1 To aFieldNames.GetUpperBound(0)
                        fldTyp = FieldCommandTextForAccess(aFieldTypes(index), CInt(aFieldLengths(index)))
                        If fldTyp.Length > 0 Then
                            aFieldCommands &= aFieldNames(index) & " " & fldTyp & ", "
                        End If
                    Next
                    aFieldCommands = aFieldCommands.Trim
                    aFieldCommands = aFieldCommands.TrimEnd(",")

                    ' Trailing commas are trimmed twice, once from the field list and once from
                    ' the joined statement, so the text closes as "...);".
                    sqlCommand = (sqlCommand & aFieldCommands).Trim.TrimEnd(",") & ");"
                    records = gDataOLEDB.ExecuteSchemaUpdateQuery(connectionString, sqlCommand, True)
                    bTableCreated = True
                    ' Turning off removal here and skipping the read below leaves dt as Nothing,
                    ' so a new table gets no further ALTER or DROP statements.
                    removeUnusedFields = False
                End If
            End If
            'lets validate the fields
            Dim dt As DataTable = Nothing
            ' dt holds the columns as they were before any ADD below. If the read fails or the
            ' table is missing, dt is Nothing and every listed field is treated as missing.
            If Not bTableCreated Then
                'if we just added the primary key, then no need to check further
                dt = ReadDataTable(connectionString, tableName, "SELECT TOP 1 * FROM " & tableName, False)
                For index = 0 To aFieldNames.GetUpperBound(0)
                    Dim bFieldFound As Boolean = False
                    If dt IsNot Nothing Then
                        For indexInner = 0 To dt.Columns.Count - 1
                            ' Names are compared without regard to case, so "KeyID" matches
                            ' "keyid".
                            If dt.Columns(indexInner).ColumnName.ToLower = aFieldNames(index).ToLower Then
                                bFieldFound = True
                                Exit For
                            End If
                        Next
                    End If
                    If Not bFieldFound Then
                        'udpate the FieldCommandTextForAccess command
                        fldTyp = FieldCommandTextForAccess(aFieldTypes(index), CInt(aFieldLengths(index)))
                        ' Each missing field is added on its own, with the same type mapping used
                        ' for CREATE.
                        sqlCommand = "ALTER TABLE " & tableName & " ADD " & aFieldNames(index) & " " & fldTyp & ";"
                        records = gDataOLEDB.ExecuteSchemaUpdateQuery(connectionString, sqlCommand, True)
                        If Not bTableCreated Then
                            Dim i As Integer = 0
                            ' Existing rows of the new column are filled in 16 UPDATE passes, one
                            ' for each first character of KeyID from 0 to 9 and A to F. Each pass
                            ' updates a smaller set of rows, and the progress bar text changes
                            ' with each pass. Rows whose KeyID starts with any other character are
                            ' not filled.
                            For i = 0 To 15 '0 To 15;  for hex chars
                                mData.ShowProgressBar("Please wait... updating new field..." & i.ToString & "+")
                                Dim keyStartingHex As String = i.ToString
                                Select Case i
                                    Case 10
                                        keyStartingHex = "A"
                                    Case 11
                                        keyStartingHex = "B"
                                    Case 12
                                        keyStartingHex = "C"
                                    Case 13
                                        keyStartingHex = "D"
                                    Case 14
                                        keyStartingHex = "E"
                                    Case 15
                                        keyStartingHex = "F"
                                End Select

                                ' The default comes from the field type. Integer types get 0, and
                                ' date and image types get no value. Any other type gets 'No' when
                                ' its length is 4 and '' otherwise, so a "VARCHAR" field of length
                                ' 4 is filled with 'No'.
                                Dim defaultVal As String = "''"
                                Select Case aFieldTypes(index)
                                    Case mData.FLDTYPE_INT, mData.FLDTYPE_BIGINT
                                        defaultVal = "0"
                                    Case mData.FLDTYPE_DATE, mData.FLDTYPE_IMAGE
                                        defaultVal = ""
                                    Case Else
                                        If CInt(aFieldLengths(index)) = 4 Then
                                            defaultVal = "'No'"
                                        End If
                                End Select
                                ' An empty defaultVal (date or image) skips the UPDATE, so those new
                                ' columns stay Null.
                                If defaultVal.Length > 0 Then
                                    ' The filter needs the table to have a KeyID column. If it
                                    ' does not, the update fails inside ExecuteUpdateQuery.
                                    sqlCommand = "UPDATE " & tableName & " SET " & aFieldNames(index) & " = " & defaultVal & " WHERE KeyID LIKE '" & keyStartingHex & "%'"
                                    records = gDataOLEDB.ExecuteUpdateQuery(connectionString, sqlCommand, False, False, False)
                                End If
                            Next
                        End If
                        ' Clears the progress bar once the fill for this field is done.
                        mData.ShowProgressBar("")
                    End If
                Next
            End If

            'lets remove unecessary fields from data table
            If removeUnusedFields And dt IsNot Nothing Then
                Dim colName As String = ""
                ' Any column in dt that is not listed in fieldNames (compared without regard to
                ' case) is dropped, together with its data.
                For indexInner = 0 To dt.Columns.Count - 1
                    colName = dt.Columns(indexInner).ColumnName
                    If colName.Length > 0 Then
                        Dim bFieldListed As Boolean = False
                        For index = 0 To aFieldNames.GetUpperBound(0)
                            If colName.ToLower = aFieldNames(index).ToLower Then
                                ' bFieldListed is set True when the column is listed, which keeps
                                ' it.
                                bFieldListed = True
                                Exit For
                            End If
                        Next
                        If Not bFieldListed Then
                            sqlCommand = "ALTER TABLE " & tableName & " DROP COLUMN " & colName & ";"
                            records = gDataOLEDB.ExecuteSchemaUpdateQuery(connectionString, sqlCommand, True)
                        End If
                    End If
                Next
            End If
            dt = Nothing

            ' Reached only when no exception was caught. The results of individual schema queries
            ' are not checked.
            bOK = True
        Catch ex As Exception
            bOK = False
            mData.WriteToLog(ex, True, "")
        Finally
            aFieldNames = Nothing
            aFieldTypes = Nothing
            aFieldLengths = Nothing
        End Try
        Return bOK
    End Function

    ''' <summary>
    ''' Drops the index named after the field with the suffix "_IDX". On Error Resume Next ignores
    ''' any failure, such as the index not existing.
    ''' </summary>
    Private Shared Sub AccessDeleteIndex(ByVal connString As String, ByVal tableName As String, ByVal fieldName As String)
        On Error Resume Next
        Dim sqlCommand As String = "DROP INDEX" & " " & fieldName & "_IDX" & " " & "ON" & " " & tableName
        Dim records = gDataOLEDB.ExecuteSchemaUpdateQuery(connString, sqlCommand, False)
    End Sub

    ''' <summary>
    ''' Maps a field type name to an Access SQL column type. "TEXT" gives Memo, integer types give
    ''' INTEGER, decimal types give Double, binary types give OleObject, and anything else gives
    ''' VARCHAR. For example, ("VARCHAR", 50) gives "VARCHAR (50)", and an unknown type with length
    ''' 0 gives plain "VARCHAR".
    ''' </summary>
    Friend Shared Function FieldCommandTextForAccess(ByVal fieldType As String, ByVal fieldLength As Integer) As String
        Dim fieldCommandText As String = ""
        Try
            Select Case fieldType
                Case "TEXT"  'Access Memo data type
                    fieldCommandText = "Memo"
                Case "INT", "TINYINT", "BIGINT"
                    fieldCommandText = "INTEGER"
                Case "FLOAT", "DOUBLE", "CURRENCY", "NUMERIC"
                    fieldCommandText = "Double"
                Case "DATETIME"
                    fieldCommandText = "DATETIME"
                Case "IMAGE", "BINARY"
                    fieldCommandText = "OleObject"
                Case Else
                    fieldCommandText = "VARCHAR"
                    ' The length is used only for the VARCHAR fallback and is left out when it is
                    ' 0 or less.
                    If fieldLength > 0 Then
                        fieldCommandText &= " (" & fieldLength.ToString & ")"
                    End If
            End Select

        Catch ex As Exception
            fieldCommandText = ""
            mData.WriteToLog(ex, False, "")
        End Try
        Return fieldCommandText
    End Function

    ''' <summary>
    ''' Shared retry counter used by ReadFieldNames across all calls. It is reset only after a retry
    ''' succeeds, so once it reaches 5, later failures are logged without any retry.
    ''' </summary>
    Private Shared readFieldRetries As Integer
    ''' <summary>
    ''' Fills fieldAry with one row per column. Its six slots are the table name, field name, mapped
    ''' type, length, translated system type, and "x" when nulls are not allowed. It returns False
    ''' when the table is not in the provider's name list. When the table exists but the TOP 1 read
    ''' fails, it still returns True, and fieldAry is left unchanged.
    ''' </summary>
    Friend Shared Function ReadFieldNames(ByRef fieldAry(,) As Object, ByVal tableName As String, ByVal connString As String, Optional ByVal showMessages As Boolean = False, Optional includeFieldLengths As Boolean = True) As Boolean
        Dim bOK As Boolean = False
        ' A connection string that mentions ".xls" is treated as an Excel workbook, and sheet
        ' names and field names are bracketed in a different way.
        Dim isExcelSheet As Boolean = connString IsNot Nothing AndAlso connString.ToLower.Contains(".xls")
        Dim dt As DataTable = Nothing
        Dim aryIndex As Integer = 0
        Try
            ' Exit Function returns the function's default of False, and the Finally block still
            ' runs.
            If connString Is Nothing OrElse connString.Length = 0 Then Exit Function
            Dim tblAry As ArrayList = gDataOLEDB.TablesReadNames(connString, False)

            If tblAry IsNot Nothing Then
                Dim tblToCheck As String = tableName
                If isExcelSheet Then
                    ' Excel sheet tables are listed with a trailing "$" and no brackets. For
                    ' example, "[Sheet1]" is checked as "Sheet1$".
                    tblToCheck = tblToCheck.TrimStart("[")
                    tblToCheck = tblToCheck.TrimEnd("]")
                    If Not tblToCheck.EndsWith("$") Then tblToCheck &= "$"
                End If
                ' The name list may hold a name wrapped in single quotes, so both forms are
                ' checked.
                If tblAry.Contains(tblToCheck) Or tblAry.Contains("'" & tblToCheck & "'") Then
                    bOK = True
                    'insure that special characters in table names are handled
                    If isExcelSheet Then
                        tableName = gMSExcel.ValidateTableName(tableName)
                    Else
                        ' Names that contain space, '-', '#', '$' or '!' are bracketed so they can
                        ' be used in the SELECT statements below.
                        If tableName.Contains(" ") Or tableName.Contains("-") Or tableName.Contains("#") Or tableName.Contains("$") Or tableName.Contains("!") Then
                            tableName = "[" & tableName & "]"
                        End If
                    End If
                    dt = ReadDataTable(connString, tableName, "SELECT TOP 1 * FROM " & tableName, False)
                    If dt IsNot Nothing Then
                        ' Every column slot is rewritten, and any earlier contents of fieldAry are
                        ' lost.
                        ReDim fieldAry(dt.Columns.Count - 1, 5)
                        For aryIndex = 0 To dt.Columns.Count - 1
                            Dim col As DataColumn = dt.Columns(aryIndex)
                            Dim thisFieldName As String = col.ColumnName
                            If isExcelSheet Then
                                thisFieldName = "[" & thisFieldName & "]"
                            End If
                            fieldAry(aryIndex, 0) = tableName
                            fieldAry(aryIndex, 1) = thisFieldName

                            Dim sysType As String = col.DataType.ToString
                            fieldAry(aryIndex, 2) = mData.TranslateSystemTypeToCustom(sysType, False)

                            ' A VARCHAR field keeps 255 when its length is not measured or the
                            ' measurement comes back Null (for example, an empty table). Other
                            ' types get 0.
                            Dim fldLength As Integer = 255
                            Select Case fieldAry(aryIndex, 2)
                                Case mData.FLDTYPE_VARCHAR
                                    If includeFieldLengths Then
                                        ' For VARCHAR fields, the reported length is the longest
                                        ' stored value from MAX(LEN()), not the column's declared
                                        ' size.
                                        Dim maxLenTbl As DataTable = gData.ReadDataTable(connString, "SELECT MAX(LEN(" & thisFieldName & ")) As Cnt FROM " & tableName, "", tableName, "", "", "", "", "", 0, False)
                                        If maxLenTbl IsNot Nothing Then
                                            If maxLenTbl.Rows(0).Item("Cnt") IsNot System.DBNull.Value Then
                                                fldLength = CInt(maxLenTbl.Rows(0).Item("Cnt"))
                                            End If
                                        End If
                                        maxLenTbl = Nothing
                                    End If
                                Case Else
                                    fldLength = 0
                            End Select
                            fieldAry(aryIndex, 3) = fldLength
                            ' Slot 4 comes from the same .NET type name passed through
                            ' TranslateCustomTypeToSystem, not from slot 2.
                            fieldAry(aryIndex, 4) = mData.TranslateCustomTypeToSystem(sysType, True)

                            Dim allowsNulls As String = ""
                            ' "x" marks a column that does not allow nulls, and an empty string
                            ' means nulls are allowed.
                            If col.AllowDBNull = False Then allowsNulls = "x"
                            fieldAry(aryIndex, 5) = allowsNulls
                        Next

                        bOK = True
                    End If
                    dt = Nothing
                Else
                    bOK = False
                End If
                tblAry.Clear()
            End If
        Catch ex As Exception
            ' On an exception, the method calls itself up to five more times in all, and each
            ' attempt is logged. A retry always asks for field lengths, even when the caller did
            ' not.
            If readFieldRetries < 5 Then
                readFieldRetries += 1
                Dim msg As String = "ReadFieldNames:" & vbNewLine & "Unable to connect to: TBL: " & tableName & "; (TRY#: " & readFieldRetries.ToString & ")"
                mData.WriteToLog(ex, False, msg)
                bOK = ReadFieldNames(fieldAry, tableName, connString, showMessages, True)
                If bOK Then readFieldRetries = 0
            Else
                bOK = False
                Dim msg As String = "ReadFieldNames:" & vbNewLine & "Unable to connect to: TBL: " & tableName & "; (TRY#: " & readFieldRetries.ToString & ")"
                mData.WriteToLog(ex, False, msg)
            End If
        Finally
            dt = Nothing
        End Try
        Return bOK
    End Function


End Class
