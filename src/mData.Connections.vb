Partial Module mData

#Region "Variables"

#End Region

#Region "New Functions"

    ''' <summary>
    ''' Rebuilds a list or display name from a connection string. It scans the ";"-separated pairs
    ''' for Data Source and Initial Catalog, then chooses what to return by type. For example, a
    ''' SQL-type string "Data Source=SRV;Initial Catalog=Sales" yields "SRV" &amp; SQL_DELIM &amp;
    ''' "Sales". An empty input returns "", and an unknown type also returns "".
    ''' </summary>
    Friend Function DatabaseNameFromConnStr(databaseConnStr As String) As String
        Dim ret As String = ""
        Dim dbType As String = ""
        Dim thisStr() As String = Nothing
        Dim svrName As String = ""
        Dim dbName As String = ""
        Dim sepPos As Integer = 0

        Try
            If databaseConnStr.Length > 0 Then
                dbType = DatabaseTypeFromConnectionString(databaseConnStr, False)
                thisStr = databaseConnStr.Split(";"c)
                ' Keys match as case-insensitive prefixes. The value is everything after the first
                ' "=", so "Data Source=C:\a.db" gives "C:\a.db" and any spaces after the "=" are
                ' kept. A pair that starts with a space does not match its key.
                For sepPos = 0 To thisStr.GetUpperBound(0)
                    If thisStr(sepPos).ToUpper.StartsWith("DATA SOURCE") Then
                        svrName = thisStr(sepPos).Substring(thisStr(sepPos).IndexOf("=") + 1)
                    ElseIf thisStr(sepPos).ToUpper.StartsWith("INITIAL CATALOG") Then
                        dbName = thisStr(sepPos).Substring(thisStr(sepPos).IndexOf("=") + 1)
                    End If
                Next

                ' An Excel connection string can be the bare workbook path, which is what
                ' CreateConnectionString returns for Excel. With no Data Source pair, the whole
                ' string serves as the name.
                If dbType = FileTypeExcel Then
                    If svrName.Length = 0 Then svrName = databaseConnStr
                End If

                ' SQL types with only a catalog return the catalog alone. SQL types with only a
                ' server return the server alone.
                Select Case dbType
                    Case FileTypeSQL, FileTypeSQLEXP
                        If svrName.Length > 0 Then
                            If dbName.Length > 0 Then
                                ret = svrName & SQL_DELIM & dbName
                            Else
                                ret = svrName
                            End If
                        Else
                            ret = dbName
                        End If

                    ' For CSV and TXT the connection string is the file path itself, so it is
                    ' returned unchanged.
                    Case FileTypeCSV, FileTypeTXT
                        ret = databaseConnStr

                    Case FileTypeAccess, FileTypeExcel, FileTypeSQLite
                        ret = svrName

                    Case FileTypeBDF
                        ' BDF names drop both folder and extension, so "C:\Data\Stock.bdf" becomes
                        ' "Stock".
                        ret = System.IO.Path.GetFileNameWithoutExtension(svrName)

                    Case Else
                        ret = ""
                End Select
            End If

        Catch ex As Exception
            ' On any exception the raw input is returned, so callers still get text to show. The
            ' error is logged.
            ret = databaseConnStr
            WriteToLog(ex, True, "")
        Finally
            thisStr = Nothing
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Classifies databaseName by path and delegates to the matching engine builder. The Excel,
    ''' XML, CSV and TXT types need no builder, so their path is the connection string. The result
    ''' is "" for an unknown type or on any exception, and the exception is not logged.
    ''' </summary>
    Friend Function CreateConnectionString(databaseName As String,
                                           Optional loginName As String = "",
                                           Optional loginPwd As String = "",
                                           Optional useWindowsAuthSQL As Boolean = False,
                                           Optional isNewDatabase As Boolean = False,
                                           Optional isDeletingDatabase As Boolean = False,
                                           Optional validateConnection As Boolean = False,
                                           Optional showMessage As Boolean = False) As String

        Dim dbType As String = DatabaseTypeFromPath(databaseName, showMessage)
        Dim ret As String = ""
        Dim ace As Boolean = False

        Try
            If dbType = FileTypeAccess Or dbType = FileTypeExcel Then ace = IsAce12ProviderInstalled()

            Select Case dbType
                Case FileTypeSQL, FileTypeSQLEXP
                    Dim fileName As String = ""
                    ' The joined "server" & SQL_DELIM & "database" name is split first. The second
                    ' argument goes to gDataSQL in the same position that ValidateDatabase uses
                    ' for the server name.
                    SplitDBServerAndDatabaseName(databaseName, fileName)
                    ' With no login and SQL authentication, the stored role credentials are used.
                    ' With Windows authentication the login and password are passed through as
                    ' given.
                    If (loginName.Length = 0 And Not useWindowsAuthSQL) Then
                        loginName = SQLRoleName
                        loginPwd = SQLRolePassword
                    End If
                    ret = gDataSQL.CreateConnectionString(databaseName, fileName, loginName, loginPwd, useWindowsAuthSQL, isNewDatabase, isDeletingDatabase, validateConnection, showMessage)

                Case FileTypeSQLite
                    ret = gDataSQLite.CreateConnectionString(databaseName, loginName, isNewDatabase, isDeletingDatabase, validateConnection, showMessage)

                Case FileTypeAccess
                    ' An Access database without an explicit password falls back to
                    ' AccessDBPassword.
                    If loginPwd.Length = 0 Then loginPwd = AccessDBPassword
                    ret = gDataAccess.CreateConnectionString(databaseName, loginPwd, isNewDatabase, isDeletingDatabase, validateConnection, showMessage)

                Case FileTypeExcel, FileTypeXML, FileTypeCSV, FileTypeTXT
                    ret = databaseName

                Case FileTypeBDF
                    ret = gDataBDF.BDFCreateConnectionString(databaseName, isNewDatabase, isDeletingDatabase, validateConnection, showMessage)

                Case Else
                    ret = ""
            End Select

        Catch ex As Exception
            ret = ""
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Looks for ACEOLEDB.DLL under Common Files\Microsoft Shared, first in the 32-bit Program
    ''' Files tree and then in the native one. Both folders are fixed paths on drive C:, and any
    ''' exception yields False.
    ''' </summary>
    Friend Function IsAce12ProviderInstalled() As Boolean
        Dim ret As Boolean = False
        Dim fileName As String = "ACEOLEDB.DLL"
        Try
            ret = gFiles.FileExistsInFolder("C:\Program Files (x86)\Common Files\Microsoft Shared\", fileName, True)
            If Not ret Then
                ret = gFiles.FileExistsInFolder("C:\Program Files\Common Files\Microsoft Shared\", fileName, True)
            End If

        Catch ex As Exception
            ret = False
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' SQL Server and Access strings both go to the OLE DB validator. For the file-based types the
    ''' connection string is the file path, so validation is only an existence check on disk. An
    ''' unknown type or an exception gives False.
    ''' </summary>
    Friend Function ValidateConnectionString(connectionStr As String, Optional showMessage As Boolean = False) As Boolean
        Dim dbType As String = DatabaseTypeFromConnectionString(connectionStr, showMessage)
        Dim ret As Boolean = False

        Try
            Select Case dbType
                Case FileTypeSQL, FileTypeSQLEXP, FileTypeAccess
                    ret = gDataOLEDB.ValidateConnectionString(connectionStr)

                Case FileTypeSQLite
                    ret = gDataSQLite.ValidateConnectionString(connectionStr)

                Case FileTypeExcel, FileTypeXML, FileTypeCSV, FileTypeTXT
                    ret = System.IO.File.Exists(connectionStr)

                Case FileTypeBDF
                    ret = gDataBDF.BDFValidateDatabase(connectionStr)

                Case Else
                    ret = False
            End Select
        Catch ex As Exception
            ret = False
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Creates an empty SQLite file named databaseName plus the SQLite extension inside a new temp
    ''' folder. It returns whatever gDataSQLite.ValidateDatabase gives back. It returns "" when the
    ''' name is empty, the folder is missing, the file already exists, or an exception is logged.
    ''' </summary>
    Friend Function TempDatabaseCreate(databaseName As String) As String
        Dim dbName As String = ""
        Dim tmpPath As String = ""
        Dim tmpDB As String = ""

        Try
            If databaseName.Length > 0 Then
                tmpPath = gFiles.CreateTempDirectoryFolder()
                If System.IO.Directory.Exists(tmpPath) Then
                    ' The temp folder path and the file name are concatenated with no separator
                    ' added here.
                    tmpDB = tmpPath & databaseName & gDataSQLite.SQLite_DB_EXT
                    If Not System.IO.File.Exists(tmpDB) Then
                        dbName = gDataSQLite.ValidateDatabase(tmpDB, True, gDataSQLite.SQLite_DBPassword)
                    End If
                End If
            End If

        Catch ex As Exception
            dbName = ""
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return dbName
    End Function

    ''' <summary>
    ''' Copies tmpTbl into a SQLite table. It first reads the table's schema into field name, type
    ''' and definition strings, then makes sure tableName exists with that schema in the database at
    ''' connString, then saves every row. It returns True only when the saved count equals the row
    ''' count. A table with zero rows therefore returns False even after the SQLite table is
    ''' created.
    ''' </summary>
    Friend Function TempTableCreate(ByRef tmpTbl As DataTable, connString As String, tableName As String) As Boolean
        Dim retVal As Boolean = False
        Dim fieldNames As String = ""
        Dim validateName As Boolean = False
        Dim fieldDefs As String = ""
        Dim fieldTypes As String = ""
        Dim updQry As String = ""
        Dim retInt As Integer = 0

        Try
            If connString.Length > 0 Then
                If ReadSchemaFromTable(tmpTbl, fieldNames, fieldTypes, fieldDefs, "", False) Then
                    If gDataSQLite.ValidateTable(validateName, connString, tableName, fieldNames, fieldTypes, fieldDefs, True, False) Then
                        If tmpTbl.Rows.Count > 0 Then
                            updQry = gDataSQLite.CreateUpdateQuery("", tableName, fieldNames, True)
                            retInt = gDataSQLite.SaveDataTable(tmpTbl, connString, updQry, tableName, fieldNames, fieldTypes, True, True, "", "")
                            ' For example, saving 40 of 42 rows returns False. Saving all 42
                            ' returns True.
                            retVal = (retInt = tmpTbl.Rows.Count)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            retVal = False
        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' The licensed types arrive as one "|"-separated string. With more than one entry the user is
    ''' asked to choose, and the current type is offered as the default. The result and connString
    ''' come straight from SelectDatabaseByType, with the database list update enabled.
    ''' </summary>
    Friend Function CreateOrOpenDatabaseByUser(ByRef connString As String, _
                                               isNewDatabase As Boolean,
                                               Optional showMessages As Boolean = False) As String
        Dim ret As String = ""
        Dim databaseType As String = ""

        Dim databaseList As String = gApp.LicensedDatabaseTypes()

        Try
            Dim thisList() As String = Nothing

            If databaseList.Contains("|") Then
                databaseType = PromptUserForDatabaseType(_currentDatabaseType, False, isNewDatabase)
            Else
                ' only one database type licensed
                databaseType = databaseList
            End If
            If databaseType.Length > 0 Then
                ret = SelectDatabaseByType(connString, databaseType, isNewDatabase, True, showMessages, True)
            End If

        Catch ex As Exception
            ret = ""
            WriteErrorLog("CreateOrOpenDatabase Failed: " & vbCrLf & ex.Message, ex.ToString, True)
        End Try
        Return ret
    End Function

    ''' <summary>
    ''' Shows the dialog that fits the type and stages the login in _TMPExternalLoginName and
    ''' _TMPExternalLoginPwd. It then validates the pick through ValidateDatabase, which fills
    ''' connString, and records SQL servers, databases and the saved database list. For Excel, CSV,
    ''' TXT and XML it returns the picked file path and skips validation.
    ''' </summary>
    Friend Function SelectDatabaseByType(ByRef connString As String, _
                                    databaseType As String,
                                    isNewDatabase As Boolean,
                                    Optional updateDBList As Boolean = True,
                                    Optional showMessages As Boolean = False,
                                    Optional isApplicationDatabase As Boolean = True) As String

        Dim ret As String = ""
        Dim svrName As String = ""
        Dim databaseName As String = ""
        Dim tmpName As String = ""
        Dim dbType As String = databaseType
        Dim userName As String = ""
        Dim pwd As String = ""
        Dim isWindowsAuth As Boolean = False
        Dim useSQLServer As Boolean = False

        Try
            ' An empty type makes the user choose, with the empty value passed as the default.
            If databaseType.Length = 0 Then
                dbType = PromptUserForDatabaseType(databaseType, False, isNewDatabase)
            End If

            If dbType.Length > 0 Then
                ' The staged login is cleared before any dialog, so a cancelled or refused pick
                ' cannot leave credentials from an earlier selection.
                _TMPExternalLoginName = ""
                _TMPExternalLoginPwd = ""

                Select Case dbType
                    Case FileTypeSQLite
                        If isNewDatabase Then
                            databaseName = gDialogs.ShowSaveDialog("Save SQLite Database As...", _sqliteExt, "", "", True, "")
                        Else
                            databaseName = gDialogs.ShowOpenDialog("Open SQLite Database", _sqliteExt, "", False)
                        End If
                        userName = ""
                        pwd = gDataSQLite.SQLite_DBPassword
                        _TMPExternalLoginName = ""
                        _TMPExternalLoginPwd = pwd
                        If isNewDatabase Then
                            If databaseName.Length > 0 Then
                                ' A new SQLite file is refused when its path contains "onedrive"
                                ' or "google" in any case. This is a plain substring test, so a
                                ' folder named "Google Photos" is also rejected. The jump to
                                ' exitSub returns an empty result.
                                If databaseName.ToLower.Contains("onedrive") Or databaseName.ToLower.Contains("google") Then
                                    MessageBox.Show(databaseName & " appears to be a 'Cloud' storage drive (OneDrive or Google Drive), which cannot be used for this purpose.  Please choose another location on your computer.  Example:" & vbCrLf & vbCrLf & "C:\Users\<your name>\Documents\", "Invalid Database Folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    databaseName = ""
                                    GoTo exitSub
                                End If
                            End If
                        End If

                    Case FileTypeAccess
                        If isNewDatabase Then
                            ' The save dialog appears only if the resource template database
                            ' validates. Otherwise databaseName stays "" and nothing further
                            ' happens.
                            If gDataAccess.ValidateResourceDB(True) Then
                                databaseName = gDialogs.ShowSaveDialog("Save Access Database As...", gDataAccess.ACCESS_EXT, "", "", True, "")
                            End If
                        Else
                            databaseName = gDialogs.ShowOpenDialog("Open Access Database", gDataAccess.ACCESS_EXT, "", False)
                        End If
                        userName = ""
                        pwd = AccessDBPassword
                        _TMPExternalLoginName = ""
                        _TMPExternalLoginPwd = pwd

                        If isNewDatabase Then
                            If databaseName.Length > 0 Then
                                ' New Access files get the same cloud-folder refusal as SQLite.
                                If databaseName.ToLower.Contains("onedrive") Or databaseName.ToLower.Contains("google") Then
                                    MessageBox.Show(databaseName & " appears to be a 'Cloud' storage drive (OneDrive or Google Drive), which cannot be used for this purpose.  Please choose another location on your computer.  Example:" & vbCrLf & vbCrLf & "C:\Users\<your name>\Documents\", "Invalid Database Folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    databaseName = ""
                                    GoTo exitSub
                                End If
                            End If
                        End If

                    Case FileTypeSQL, FileTypeSQLEXP
                        useSQLServer = True
                        ' userName and pwd are still empty at this point, so the server prompt
                        ' starts with the stored SQL role credentials filled in.
                        If userName.Length = 0 Then userName = SQLRoleName
                        If pwd.Length = 0 Then pwd = SQLRolePassword

                        ' On success, tmpName keeps the bare database name for the LastSQLDatabase
                        ' preference. databaseName becomes the joined form, for example "SRV" &
                        ' SQL_DELIM & "Sales". A cancelled prompt leaves databaseName empty, which
                        ' skips everything below.
                        If PromptUserForServerInfo(svrName, databaseName, userName, pwd, isWindowsAuth, isNewDatabase, True, False) Then
                            tmpName = databaseName
                            databaseName = svrName & SQL_DELIM & databaseName
                        Else
                            databaseName = ""
                        End If
                        ' With Windows authentication no user name or password is staged,
                        ' validated or saved as role credentials.
                        If isWindowsAuth Then
                            userName = ""
                            pwd = ""
                        End If
                        _TMPExternalLoginName = userName
                        _TMPExternalLoginPwd = pwd

                    Case FileTypeExcel
                        ' For these file-only types the picked path is both the return value and
                        ' the connection string. databaseName is blanked so the validation and
                        ' list updates below are skipped.
                        ret = gDialogs.ShowOpenDialog("Open Excel Workbook", "*.xls*", "", False)
                        connString = ret
                        databaseName = ""

                    Case FileTypeCSV
                        ret = gDialogs.ShowOpenDialog("Open Comma-Separate Values Text File", "*.csv", "", False)
                        connString = ret
                        databaseName = ""

                    Case FileTypeTXT
                        ret = gDialogs.ShowOpenDialog("Open Delimited Values Text File", "*.txt", "", False)
                        connString = ret
                        databaseName = ""

                    Case FileTypeXML
                        ret = gDialogs.ShowOpenDialog("Open XML File", "*.xml", "", False)
                        connString = ret
                        databaseName = ""

                    Case FileTypeBDF
                        ' BDF handles its own dialog and creation and returns the chosen name.
                        databaseName = gDataBDF.BDFCreateOrOpenDatabase(isNewDatabase, showMessages)

                    Case Else
                        GoTo exitSub
                End Select

                If databaseName.Length > 0 Then
                    ' ValidateDatabase creates the database when isNewDatabase is True and sets
                    ' connString by reference. An empty result means validation failed.
                    ret = ValidateDatabase(connString, databaseName, isNewDatabase, userName, pwd, isWindowsAuth, isApplicationDatabase)

                    If ret.Length = 0 Then
                        If showMessages Then
                            MessageBox.Show(databaseName & " is not a valid database, or you do not have the correct login information.", "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                        GoTo exitSub
                    End If
                    ' The server and database lists are "|"-delimited strings that add each name
                    ' once, matched exactly and case-sensitively. For example, "A|B" plus server
                    ' "b" becomes "A|B|b", while adding "A" leaves it unchanged.
                    If useSQLServer Then
                        Dim svrList As String = SQLServerList
                        If svrList.Length > 0 Then
                            If Array.IndexOf(svrList.Split("|"c), svrName) < 0 Then
                                svrList &= "|" & svrName
                            End If
                        Else
                            svrList = svrName
                        End If
                        Dim tmpList As String = SQLDatabaseList
                        If tmpList.Length > 0 Then
                            If Array.IndexOf(tmpList.Split("|"c), databaseName) < 0 Then
                                tmpList &= "|" & databaseName
                            End If
                        Else
                            tmpList = databaseName
                        End If
                        SQLDatabaseList = tmpList
                        SQLServerList = svrList
                        SQLServerName = svrName
                    End If

                    ' The saved database list is read, extended without duplicates (a new list is
                    ' made if it is Nothing), and written back.
                    If updateDBList Then
                        Dim dbList As ArrayList = gPrefs.PrefDatabaseList
                        If dbList IsNot Nothing Then
                            If Not dbList.Contains(databaseName) Then
                                dbList.Add(databaseName)
                            End If
                        Else
                            dbList = New ArrayList
                            dbList.Add(databaseName)
                        End If
                        gPrefs.PrefDatabaseList = dbList

                        ' The last server and database preferences are written only when a server
                        ' name exists. The database name written is the bare name kept in tmpName.
                        If useSQLServer Then
                            If svrName.Length > 0 Then
                                UserPrefSave(_sectionKey, "LastSQLServer", svrName, False)
                                If tmpName.Length > 0 Then
                                    UserPrefSave(_sectionKey, "LastSQLDatabase", tmpName, False)
                                End If
                            End If

                            ' SQL credentials that are not Windows credentials become the new
                            ' default role credentials. CreateConnectionString and
                            ' ValidateDatabase use these when no login is given.
                            If Not isWindowsAuth Then
                                SQLRoleName = userName
                                SQLRolePassword = pwd
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ret = ""
            WriteErrorLog("CreateOrOpenDatabase Failed: " & vbCrLf & ex.Message, ex.ToString, True)
        End Try
' Cancel and refusal paths jump here and return ret as it stands at the moment of the jump.
exitSub:
        Return ret
    End Function

    ''' <summary>
    ''' Creates the SQLite file through ValidateDatabase, with creation on, when no file exists at
    ''' dbNameEx, and reports that through isNewDatabase. An existing file is returned as it is,
    ''' without validation, and connString is left untouched. Non-empty results are added once to
    ''' the saved database list.
    ''' </summary>
    Friend Function CreateSQLiteDatabase(ByRef isNewDatabase As Boolean, ByRef connString As String, dbNameEx As String, Optional addToDatabaseList As Boolean = True) As String
        Dim ret As String = ""

        Try
            If Not System.IO.File.Exists(dbNameEx) Then
                ret = ValidateDatabase(connString, dbNameEx, True, "", gDataSQLite.SQLite_DBPassword, False, True)
                isNewDatabase = True
            Else
                ret = dbNameEx
                isNewDatabase = False
            End If

            If addToDatabaseList And ret.Length > 0 Then
                Dim dbList As ArrayList = gPrefs.PrefDatabaseList
                If dbList IsNot Nothing Then
                    If Not dbList.Contains(ret) Then
                        dbList.Add(ret)
                    End If
                Else
                    dbList = New ArrayList
                    dbList.Add(ret)
                End If
                gPrefs.PrefDatabaseList = dbList
            End If

        Catch ex As Exception
            ret = ""
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Decides whether connString points at this application's database. A multi-source application
    ''' accepts any database. Otherwise the first table named in TABLES_CUSTOM (the text before the
    ''' first "|") must exist, or the user must confirm when showMessages is True.
    ''' </summary>
    Friend Function ValidateIsAppDatabase(connString As String, showMessages As Boolean) As Boolean
        Dim ret As Boolean = False
        Dim tblName As String = ""

        Try
            ' Allows user to open any database in a multi-database application
            If gBase.IsMultiSourceApplication Then
                ret = True
            Else
                ' If TABLES_CUSTOM contains no "|", IndexOf returns -1, Substring throws, and the
                ' catch returns False.
                tblName = gApp.TABLES_CUSTOM.Substring(0, gApp.TABLES_CUSTOM.IndexOf("|"))

                If gData.TableExists(connString, tblName) Then
                    ret = True
                Else
                    If showMessages Then
                        If MessageBox.Show("This database does not appear to be a " & gApp.AppTitleCustom & " database. Do you still want to connect to it?", "Connect?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                            ret = True
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ret = False
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Shows the saved databases, sorted and with the current one included so it can be
    ''' preselected. The list is shown again until the user picks an entry that validates or
    ''' cancels. Picking the current database, compared case-insensitively, ends without reopening
    ''' it. A valid pick is opened through TryOpenDatabase.
    ''' </summary>
    Friend Function OpenDatabaseFromList() As Boolean
        Dim ret As Boolean = False
        Dim connString As String = ""
        Dim currDB As String = CurrentDatabase
        Dim selectedDB As String = ""
        Dim dbList As ArrayList = Nothing

        Try
            dbList = gPrefs.PrefDatabaseList
            If dbList IsNot Nothing Then
                If Not dbList.Contains(currDB) Then dbList.Add(currDB)
                dbList.Sort()
                Dim fileName As String = ""
                Do
                    fileName = gDialogs.ShowListBox(dbList, currDB, "Open Database", True, False, False, False)
                    If fileName.Length > 0 Then
                        If fileName.ToUpper = currDB.ToUpper Then
                            GoTo exitLoop
                        End If

                        ' Validation here never creates a database. An empty result sends the
                        ' entry into the check for BDF and removal.
                        Dim retDB As String = ValidateDatabase(connString, fileName, False, "", "", False, True)
                        If retDB.Length = 0 Then
                            ' A BDF entry is accepted by its name even when ValidateDatabase
                            ' rejects it.
                            If gDataBDF.IsBDFType(fileName) Then
                                retDB = fileName
                            Else
                                retDB = ValidateDatabase(connString, fileName, False, "", "", False, True)
                            End If
                            If retDB.Length > 0 Then Exit Do

                            ' An entry that fails can be removed from the saved list. The loop
                            ' then shows the list again.
                            If MessageBox.Show("The database '" & fileName & "', is no longer valid. Do you want to remove it from the list?", "Remove?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                RemoveDatabaseFromList(dbList, fileName)
                            End If
                            fileName = ""
                        Else
                            Exit Do
                        End If
                    Else
                        GoTo exitLoop
                    End If
                Loop

                ' This line is reached only through Exit Do. Every GoTo exitLoop skips it, so
                ' selectedDB stays "" and nothing is opened.
                selectedDB = fileName
exitLoop:
            Else
                MessageBox.Show("There are no saved databases.", "No Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            If selectedDB.Length > 0 Then
                ret = TryOpenDatabase(selectedDB)
            End If

        Catch ex As Exception
            ret = False
            WriteErrorLog("OpenDatabaseFromList Failed:" & vbCrLf & ex.Message, ex.ToString, False)
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Removes the first occurrence of nameToRemove and writes the list back to preferences. When
    ''' given Nothing, it loads the saved list itself, which lets TryOpenDatabase pass Nothing.
    ''' </summary>
    Private Sub RemoveDatabaseFromList(ByRef thisList As ArrayList, nameToRemove As String)
        Try
            If thisList Is Nothing Then
                thisList = gPrefs.PrefDatabaseList
            End If
            If thisList.Count > 0 And thisList.Contains(nameToRemove) Then
                thisList.Remove(nameToRemove)
                gPrefs.PrefDatabaseList = thisList
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a connection string without validating the connection, then checks that it belongs to
    ''' this application, asking the user if needed. On failure it drops thisDB from the saved list.
    ''' On success it sets _currentDatabase directly and restarts the application.
    ''' </summary>
    Private Function TryOpenDatabase(thisDB As String) As Boolean
        Dim ret As Boolean = False
        Dim connStr As String = ""

        Try
            If thisDB.Length > 0 Then
                connStr = CreateConnectionString(thisDB, "", "", False, False, False, False, False)
                If connStr.Length > 0 Then ret = ValidateIsAppDatabase(connStr, True)
                If Not ret Then
                    RemoveDatabaseFromList(Nothing, thisDB)
                    GoTo exitSub
                End If

                ' Setting the field rather than CurrentDatabase skips the setter's preference save
                ' and its RestartDataObjects call.
                _currentDatabase = thisDB
                gBase.RestartApplication(False)
                ret = True
            End If

        Catch ex As Exception
            ret = False
            WriteToLog(ex, True, "")
        End Try

exitSub:
        Return ret
    End Function

    ''' <summary>
    ''' Checks or creates databaseName for its type, sets connString by reference, and returns the
    ''' name to remember. For SQL this is server &amp; SQL_DELIM &amp; database, and the result is
    ''' "" on failure. When createDBIfNotExist is True, application databases also get all their
    ''' tables initialized, and SQL Server databases also get their global stored procedures
    ''' checked.
    ''' </summary>
    Friend Function ValidateDatabase(ByRef connString As String, _
                                     databaseName As String, _
                                     Optional createDBIfNotExist As Boolean = True, _
                                     Optional loginName As String = "", _
                                     Optional loginPwd As String = "", _
                                     Optional useWindowsAuthSQL As Boolean = False, _
                                     Optional isApplicationDatabase As Boolean = True) As String
        Dim ret As String = ""
        Dim useSQLServer As Boolean = False
        Dim svrName As String = ""
        Dim dbType As String = ""

        Try
            dbType = DatabaseTypeFromPath(databaseName, False)
            Select Case dbType
                Case FileTypeAccess
                    connString = gDataAccess.ValidateDatabase(databaseName, gFiles.ResourceFolder, createDBIfNotExist, loginPwd)
                    ret = databaseName

                Case FileTypeSQLite
                    ' SQLite counts as valid only when a non-empty connection string comes back.
                    connString = gDataSQLite.ValidateDatabase(databaseName, createDBIfNotExist, "")
                    If connString.Length > 0 Then
                        ret = databaseName
                    End If

                Case FileTypeSQL, FileTypeSQLEXP
                    useSQLServer = True
                    ' As in CreateConnectionString, an empty login without Windows authentication
                    ' falls back to the stored SQL role credentials.
                    If (loginName.Length = 0 And Not useWindowsAuthSQL) Then
                        loginName = SQLRoleName
                        loginPwd = SQLRolePassword
                    End If

                    ' From here on, databaseName and svrName are used as separate parts, and the
                    ' return value joins them again.
                    SplitDBServerAndDatabaseName(databaseName, svrName)

                    connString = gDataSQL.CreateConnectionString(databaseName, svrName, loginName, loginPwd, useWindowsAuthSQL, createDBIfNotExist, False, False, False)
                    If connString.Length > 0 Then
                        ret = svrName & SQL_DELIM & databaseName
                        ' With creation on, the database is created on the server. Otherwise its
                        ' existence is confirmed. Either failure clears ret.
                        If createDBIfNotExist Then
                            If Not gDataSQL.CreateDatabase(connString, databaseName, svrName, True) Then ret = ""
                        Else
                            If Not gDataSQL.ValidateDatabase(connString, databaseName) Then ret = ""
                        End If
                    End If

                Case FileTypeBDF
                    If gDataBDF.BDFValidateDatabase(databaseName) Then
                        ret = databaseName
                        connString = gDataBDF.BDFCreateConnectionString(databaseName, False, False, False, False)
                    End If

                Case Else
                    ret = ""
            End Select

            If ret.Length > 0 Then
                If createDBIfNotExist Then
                    If useSQLServer Then
                        ' The SQL connection string is rebuilt with the new-database flag off
                        ' before the tables are initialized.
                        connString = gDataSQL.CreateConnectionString(databaseName, svrName, loginName, loginPwd, useWindowsAuthSQL, False, False, False, False)
                    End If
                    ' bolInit starts as isApplicationDatabase, so a non-application database skips
                    ' both table initialization and the stored-procedure check.
                    Dim bolInit As Boolean = isApplicationDatabase
                    If isApplicationDatabase Then
                        bolInit = gBase.InitializeAllTables(connString)
                    End If
                    If useSQLServer And bolInit Then
                        ' The procedure check uses a fresh connection string built from the joined
                        ' name. On success ret is reassigned the same joined value it already
                        ' holds.
                        Dim tmpConnStr As String = CreateConnectionString(svrName & SQL_DELIM & databaseName, loginName, loginPwd, False, False, False, False, False)
                        If tmpConnStr.Length > 0 Then
                            If gDataSQL.ValidateGlobalStoredProcs(tmpConnStr, True) Then
                                ret = svrName & SQL_DELIM & databaseName
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ret = ""
            WriteToLog(ex, True, "")
        End Try

        Return ret
    End Function

    ''' <summary>
    ''' Every read falls back to the last-open preference when no database is set, then rebuilds
    ''' _currentConnString with validation on. If the build fails, the database and its type are
    ''' cleared and "" is returned. Reads therefore have side effects and can reach the database.
    ''' </summary>
    Friend Property CurrentDatabase As String
        Get
            If _currentDatabase.Length = 0 Then
                _currentDatabase = AppLastOpenDatabase
            End If
            If _currentDatabase.Length > 0 Then
                _currentConnString = CreateConnectionString(_currentDatabase, "", "", False, False, False, True, False)
                If _currentConnString.Length = 0 Then
                    _currentDatabase = ""
                    _currentDatabaseType = ""
                Else
                    _currentDatabaseType = DatabaseTypeFromPath(_currentDatabase, False)
                End If
            End If
            Return _currentDatabase
        End Get
        Set(value As String)
            ' The preference is always saved. State is reset only when the value changes, and the
            ' connection string is not rebuilt until the next read.
            AppLastOpenDatabase = value
            ' RestartDataObjects empties _currentDatabase, so the new value has to be stored after
            ' it.
            If value <> _currentDatabase Then
                RestartDataObjects()
                _currentDatabase = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' The setter saves LastOpenDatabase and appends the value once to the saved list. It then
    ''' writes that list as the "|"-joined DatabaseList preference. The getter returns "" for a
    ''' local file path that no longer exists.
    ''' </summary>
    Friend Property AppLastOpenDatabase As String
        Set(value As String)
            gPrefs.UserPrefSave(_sectionKey, "LastOpenDatabase", value, False)

            Dim prefList As ArrayList = gPrefs.PrefDatabaseList
            If prefList.Count > 0 Then
                If Not prefList.Contains(value) Then
                    prefList.Add(value)
                End If
            Else
                prefList.Add(value)
            End If

            ' For example, the list {"a.db", "b.db"} is saved as "a.db|b.db".
            Dim tmpVal As String = ""
            For Each item As String In prefList
                tmpVal &= item & "|"
            Next
            tmpVal = tmpVal.TrimEnd("|"c)
            gPrefs.UserPrefSave(_sectionKey, "DatabaseList", tmpVal, False)
        End Set
        Get
            Dim fileName As String = gPrefs.UserPrefRead(_sectionKey, "LastOpenDatabase", False)

            If fileName.Length > 0 Then
                ' Names containing "SQL" in any case, and paths containing a double backslash, are
                ' returned without the existence check.
                If Not fileName.ToUpper.Contains("SQL") And Not fileName.Contains("\\") Then
                    If System.IO.File.Exists(fileName) Then
                        Dim tmpFolder As String = System.IO.Path.GetDirectoryName(fileName)
                        tmpFolder = CheckSeparator(tmpFolder)
                        If Not System.IO.Directory.Exists(tmpFolder) Then
                            System.IO.Directory.CreateDirectory(tmpFolder)
                        End If
                    Else
                        fileName = ""
                    End If
                End If
            End If

            Return fileName
        End Get
    End Property

    ''' <summary>
    ''' Ensures a trailing backslash, so "C:\Data" becomes "C:\Data\" and "C:\Data\" is unchanged.
    ''' </summary>
    Friend Function CheckSeparator(dirPath As String) As String
        On Error Resume Next

        If Not dirPath.EndsWith("\") Then dirPath &= "\"

        Return dirPath
    End Function

    ''' <summary>
    ''' Clears the current database, its type, its connection string and the staged external login
    ''' together, so no part of an earlier connection outlives a switch.
    ''' </summary>
    Private Sub RestartDataObjects()
        Try
            _currentDatabase = ""
            _currentDatabaseType = ""
            _currentConnString = ""
            _TMPExternalLoginName = ""
            _TMPExternalLoginPwd = ""

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Plain storage with no validation. The CurrentDatabase getter overwrites this field on each
    ''' read.
    ''' </summary>
    Friend Property CurrentConnectionString As String
        Set(value As String)
            _currentConnString = value
        End Set
        Get
            Return _currentConnString
        End Get
    End Property

    ''' <summary>
    ''' Plain storage. The CurrentDatabase getter also sets this field, from the path type, whenever
    ''' the database resolves.
    ''' </summary>
    Friend Property CurrentDatabaseType As String
        Set(value As String)
            _currentDatabaseType = value
        End Set
        Get
            Return _currentDatabaseType
        End Get
    End Property

#End Region

End Module
