' Keeps a flat-file database on disk. A marker file ending in ".bdf" sits beside a "_Data\"
' folder; each table is a subfolder, each record is a text file of name=value lines named after
' its key, and each image field is a separate binary attachment file. Shared fields hold the open
' database path and its derived data folder, and gPrefs stores the last opened database and a
' pipe-joined recent list. Opening runs from a dialog or the recent list, through validation, to
' the CurrentDatabase setter. Reading goes from the schema file (or first record) to an empty
' DataTable, then one row per record file, then an optional filter and sort; saving reverses this,
' escaping line breaks so each field stays on one line.
Option Strict Off
Option Explicit On

Imports System.IO

Friend NotInheritable Class gDataBDF
    ' This is a universal class for opening and maintaining a flat file
    ' local database. While it is useful for stand-alone applications,
    ' it is designed to work in conjunction with BasicData,
    ' which allows you to port all your data to a single remote server
    ' whenever you wish. Data Layer method names in this class start
    ' with 'BDF', and the names in BasicData start with 'BD'.
    '
    ' NOTES:
    ' ConnectionString = Full Path to Folder
    ' ... with a "Data" derivative of the ConnectionString = Full Path to Database File
    ' ... containing a folder for Tables = Table Name
    ' ... Table Folder contains Multiple Record Text files = Multiple Records
    ' ... ... One "_schema.txt" file is written within the table folder
    ' ... ... Schema File lists Table Name, Field Names and Field Types with name/value pairs
    '         including "tablename", "fieldnames", "fieldtypes"
    ' ... ... Record text files are named after the Integer Key ID value (recID by default)
    ' ... ... Record contents contain multiple name/value pairs (fields as name, value as value)
    '         in the recordset to maintain the table.
    '
    Friend Const BDF_DBTYPE As String = "System Resource File"
    ''' <summary>
    ''' Written in place of a DBNull field value when saving. BDFReadRecordFromFile turns it back
    ''' into DBNull only when a line's trimmed value equals it exactly.
    ''' </summary>
    Friend Const BDF_NULL_VAL As String = "<NULL>"
    ''' <summary>
    ''' Suffix of attachment files, which are named record key + field name + this suffix. For
    ''' example, record "12" with field "Photo" gives "12Photo_ATT4XYZ" in the table folder.
    ''' Directory scans for records and schemas skip files ending with it.
    ''' </summary>
    Friend Const BDF_ATT_EXT As String = "_ATT4XYZ"
    ''' <summary>
    ''' Replaces CR+LF, bare LF and bare CR inside text values on save so each field occupies one
    ''' line of the record file. Reading restores every placeholder as CR+LF.
    ''' </summary>
    Friend Const BDF_CR_PLACEHLDR As String = "@@@CCRCC@@@"
    ''' <summary>
    ''' Written into each table folder by BDFValidateTable and read by BDFReadFieldNames.
    ''' BDFReadData excludes it by exact file name when turning files into rows.
    ''' </summary>
    Friend Const BDF_SCHEMA_FILE As String = "_schema.txt"

    ''' <summary>
    ''' Appended to the folder that holds the .bdf file to form the connection string. It includes
    ''' the trailing backslash so table names can be concatenated directly, as in "C:\Inv\_Data\"
    ''' &amp; "Items" &amp; "\".
    ''' </summary>
    Friend Const BDF_DATAFLDR As String = "_Data\"
    Friend Const BDF_EXT As String = ".bdf"

    ''' <summary>
    ''' BDFWriteRecordToTextFile reads this column from every row it saves, so rows passed there
    ''' must belong to a table that has a column of this name.
    ''' </summary>
    Friend Const BDF_EDITDATEFLD As String = "EditDate"

    ''' <summary>
    ''' Type tokens used in schema files and in pipe-delimited type lists. AppendNewFieldToTable
    ''' maps them to .NET column types, and a token it does not recognise becomes a string column.
    ''' </summary>
    Friend Shared FLDTYPE_INT As String = "INT"
    Friend Shared FLDTYPE_BIGINT As String = "BIGINT"
    Friend Shared FLDTYPE_NUMERIC As String = "NUMERIC"
    Friend Shared FLDTYPE_DATE As String = "DATETIME"
    Friend Shared FLDTYPE_IMAGE As String = "IMAGE"
    Friend Shared FLDTYPE_MEMO As String = "TEXT"
    Friend Shared FLDTYPE_VARCHAR As String = "VARCHAR"
    ''' <summary>
    ''' All seven tokens joined by "|", the same delimiter used for field and type lists.
    ''' </summary>
    Friend Shared FLDTYPES_ALL As String = "BIGINT|INT|NUMERIC|VARCHAR|TEXT|DATETIME|IMAGE"

    ''' <summary>
    ''' Preference section under which both "LastOpenDatabase" and "DatabaseList" are read and saved
    ''' through gPrefs.
    ''' </summary>
    Private Shared _sectionKey As String = "DataSettings"

    ''' <summary>
    ''' Path of the open database as it was set; empty means none is open. The CurrentDatabase
    ''' getter refills it from AppLastOpenDatabase whenever it is empty.
    ''' </summary>
    Friend Shared _currentDatabase As String = ""
    ''' <summary>
    ''' Data folder derived from _currentDatabase on every CurrentDatabase read. RestartDataObjects
    ''' clears it together with _currentDatabase.
    ''' </summary>
    Friend Shared _currentConnString As String = ""
    ''' <summary>
    ''' Captures CurrentDatabase when creation of a new database starts. It is passed to the save
    ''' dialog so the dialog can start from the previously open database.
    ''' </summary>
    Private Shared _lastDatabaseBeforeCreate As String = ""

    ''' <summary>
    ''' Shows the recent list again and again until one of three things happens: the user picks the
    ''' already-open database, cancels, or picks a path that validates. An invalid pick leads to a
    ''' removal prompt and the list is shown again. Only a newly chosen valid path is opened,
    ''' through TryOpenDatabase, and the function returns True only when that open succeeds.
    ''' </summary>
    Friend Shared Function OpenDatabaseFromList() As Boolean
        ' PURPOSE: Show a list of available recent database paths to select from
        Dim success As Boolean = False
        Dim selItem As String = ""
        Dim errMsg As String = ""
        Dim originalDB As String = CurrentDatabase
        Dim newDB As String = ""

        Try
            ' The list is a local ArrayList; changes to it reach the stored preferences only
            ' through RemoveDatabaseFromList.
            Dim databaseList As ArrayList = gPrefs.PrefDatabaseList
            If databaseList Is Nothing = False Then
                ' The open database is added so it can be preselected even if it was never stored.
                ' Sort then orders the paths alphabetically, which the list box displays as given.
                If databaseList.Contains(originalDB) = False Then
                    databaseList.Add(originalDB)
                End If
                databaseList.Sort()

                'db list box shows paths only
                Do
                    ' An empty return means the dialog was closed without a choice, which ends the
                    ' loop below.
                    selItem = gDialogs.ShowListBox(databaseList, originalDB, "Open Database", True, False, False, False)
                    If selItem.Length > 0 Then
                        ' The comparison ignores case, so "C:\DB\a.bdf" and "c:\db\A.BDF" count as
                        ' the database already open and the loop simply exits.
                        If selItem.ToUpper = originalDB.ToUpper Then
                            'selected item is same db that is currently open; exit the list
                            Exit Do
                        Else
                            ' Passing False for createDBIfNotExist means no files are written
                            ' during validation. BDFValidateDatabase accepts a name ending in
                            ' ".bdf" or "_Data\" by suffix alone, so such names reach newDB
                            ' without a disk check. The real check happens later in
                            ' TryOpenDatabase.
                            Dim testConnString As String = ValidateDatabase(errMsg, selItem, False, "", "", False)
                            If testConnString.Length > 0 Then
                                ' database is valid; Open it!
                                newDB = selItem
                                Exit Do
                            End If
                            ' database was not valid
                            If IsBDFType(selItem) Then
                                testConnString = selItem
                            Else
                                testConnString = ValidateDatabase(errMsg, selItem, False, "", "", False)
                            End If
                            ' database is invalid; prompt to remove from list
                            If MessageBox.Show("The database '" & selItem & "', is no longer valid. Do you want to " & _
                                               "remove it from the list?", "Remove?", MessageBoxButtons.YesNo, _
                                               MessageBoxIcon.Question) = DialogResult.Yes Then
                                ' Passes the local sorted list. RemoveDatabaseFromList removes the
                                ' entry from it and stores the result, so the next pass of the
                                ' loop shows the shortened list.
                                RemoveDatabaseFromList(databaseList, selItem)
                            End If
                            ' Clearing the selection lets the loop run again and redisplay the
                            ' list instead of treating this pick as a choice.
                            selItem = ""
                        End If

                    Else
                        'nothing was selected
                        Exit Do
                    End If
                Loop
            Else
                MessageBox.Show("There are no saved databases.", "No Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            ' The open is attempted only after the dialog loop ends. If TryOpenDatabase rejects
            ' the path, it also removes the path from the saved list.
            If newDB.Length > 0 Then success = TryOpenDatabase(newDB)

        Catch ex As Exception
            success = False
            ' Any exception makes the result False; the exception is handed to gLogs.WriteToLog
            ' with the message flag set.
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return success
    End Function

    ''' <summary>
    ''' ByRef lets a caller pass Nothing, in which case the stored preference list is loaded into
    ''' the caller's variable before removal.
    ''' </summary>
    Friend Shared Sub RemoveDatabaseFromList(ByRef thisList As ArrayList, ByVal nameToRemove As String)
        ' PURPOSE: Remove the specified database connection string from the Saved Database List
        '.         (only used for Databases that are 'saveable' or File-Based)
        Try
            If thisList Is Nothing Then thisList = gPrefs.PrefDatabaseList
            ' ArrayList.Contains and Remove compare strings exactly, so an entry that differs only
            ' in case is left in place.
            If thisList.Count > 0 And thisList.Contains(nameToRemove) Then
                thisList.Remove(nameToRemove)
                ' The whole modified list is written back, replacing the stored list.
                gPrefs.PrefDatabaseList = thisList
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the data folder path with validation on: a ".bdf" name must exist as a file, and the
    ''' resulting "_Data\" folder must exist. The suffix check in BDFValidateDatabase then passes.
    ''' On success, the CurrentDatabase setter records the path as last opened and adds it to the
    ''' recent list; on failure, the path is dropped from the saved list.
    ''' </summary>
    Friend Shared Function TryOpenDatabase(ByVal thisDB As String) As Boolean
        ' PURPOSE: Try to see if 'thisDB' is a valid DB
        ' ... if so set it as the current DB, ELSE return a False result
        Dim success As Boolean = False
        Try
            ' An empty path returns False without touching the saved list.
            If thisDB.Length > 0 Then
                Dim testConnStr As String = BDFCreateConnectionString(thisDB, False, False, True, False)
                ' A non-empty testConnStr always ends in "_Data\", so BDFValidateDatabase accepts
                ' it by suffix. Success therefore rests on the existence checks inside
                ' BDFCreateConnectionString.
                If testConnStr.Length > 0 Then success = BDFValidateDatabase(testConnStr)

                If Not success Then
                    ' database validation failed; remove DB from saved list
                    RemoveDatabaseFromList(Nothing, thisDB)

                Else
                    ' VALIDATED! Set variables
                    CurrentDatabase = thisDB
                    success = True

                End If
            End If

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Returns databaseName when BDFValidateDatabase accepts it, otherwise "". The ByRef connString
    ''' is assigned only on success, so after a failure the caller's variable keeps whatever it held
    ''' before. When createDBIfNotExist is True, the database file and its "_Data\" folder are
    ''' created for an accepted name.
    ''' </summary>
    Friend Shared Function ValidateDatabase(ByRef connString As String, _
                                            ByVal databaseName As String, _
                                            Optional ByVal createDBIfNotExist As Boolean = True, _
                                            Optional ByVal loginName As String = "", _
                                            Optional ByVal loginPwd As String = "", _
                                            Optional ByVal useWindowsAuthSQL As Boolean = False) As String
        ' PURPOSE: IF valid Database/Data path is chosen, return the Database/Data path.
        ' ... connString receives the data folder path ("_Data") of the database.
        ' ... If 'createDBIfNotExist' is True, the database file and its data folder
        '   are created when missing.

        Dim databasePath As String = ""
        Dim validatedDB As Boolean = False
        Dim errMessage As String = ""

        Try

            ' A name ending in ".bdf" or "_Data\" passes by suffix alone. Any other name passes
            ' only if a file exists at that path.
            If BDFValidateDatabase(databaseName) Then
                ' databaseName exists
                databasePath = databaseName
                ' Non-validating derivation. For example, an existing "C:\Inv\stock.bdf" gives
                ' "C:\Inv\_Data\", while a ".bdf" name with no file behind it gives "".
                connString = BDFCreateConnectionString(databaseName, False, False, False, False)
            End If

            ' databasePath is non-empty only after the check above succeeded. BDFCreateDatabase
            ' writes a header file when none exists and creates the "_Data\" folder beside it.
            If databasePath.Length > 0 Then
                ' Validate a previously set Database Path
                If createDBIfNotExist Then BDFCreateDatabase(databasePath, True, False)
            End If

        Catch ex As Exception
            databasePath = ""
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return databasePath
    End Function

    ''' <summary>
    ''' The getter falls back to the saved last-opened database and then rederives
    ''' _currentConnString on every read. If that derivation returns "" (for example because a .bdf
    ''' file no longer exists), the current database is cleared and "" is returned. The setter
    ''' always saves the value as last opened and adds it to the recent list, but resets state only
    ''' when the value differs.
    ''' </summary>
    Friend Shared Property CurrentDatabase() As String
        Get
            If _currentDatabase.Length = 0 Then _currentDatabase = AppLastOpenDatabase
            If _currentDatabase.Length > 0 Then
                _currentConnString = BDFCreateConnectionString(_currentDatabase, False, False, False, False)
                If _currentConnString.Length = 0 Then _currentDatabase = ""
            End If

            Return _currentDatabase
        End Get
        Set(ByVal value As String)
            AppLastOpenDatabase = value

            ' The comparison is case-sensitive. RestartDataObjects clears both shared paths before
            ' the new one is stored, so _currentConnString stays empty until the next getter read
            ' rebuilds it.
            If value <> _currentDatabase Then
                RestartDataObjects()
                _currentDatabase = value
            End If
        End Set
    End Property

    ''' <summary>
    ''' Empties both shared paths so that no connection string derived from the previous database
    ''' survives a switch.
    ''' </summary>
    Private Shared Sub RestartDataObjects()
        Try
            _currentDatabase = ""
            _currentConnString = ""

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The getter returns the stored "LastOpenDatabase" value, or "" when none is stored. The
    ''' setter stores the value and then rewrites "DatabaseList" as the recent list joined by "|",
    ''' adding the value first if it is not already present.
    ''' </summary>
    Friend Shared Property AppLastOpenDatabase() As String
        Get
            Dim lastDB As String = gPrefs.UserPrefRead(_sectionKey, "LastOpenDatabase", False)
            If lastDB.Length = 0 Then
                ' probably a first run; try to set first default data folder for real
                If File.Exists(lastDB) Then
                    Dim dbFolder As String = Path.GetDirectoryName(lastDB)
                    dbFolder = CheckSeparator(dbFolder)
                    If Directory.Exists(dbFolder) = False Then Directory.CreateDirectory(dbFolder)
                Else
                    lastDB = ""
                End If
            End If
            Return lastDB
        End Get
        Set(ByVal value As String)
            gPrefs.UserPrefSave(_sectionKey, "LastOpenDatabase", value, False)
            Dim dbList As ArrayList = gPrefs.PrefDatabaseList
            ' Both branches add the value only when it is not already in the list (an exact,
            ' case-sensitive match), so setting the same path twice does not duplicate it.
            If dbList.Count > 0 Then
                If dbList.Contains(value) = False Then dbList.Add(value)
            Else
                dbList.Add(value)
            End If
            Dim outStr As String = ""
            ' Example: a list holding "C:\A\a.bdf" and "D:\b.bdf" becomes "C:\A\a.bdf|D:\b.bdf|",
            ' and TrimEnd then strips the trailing pipe.
            For Each de As String In dbList
                outStr &= de & "|"
            Next
            outStr = outStr.TrimEnd("|")
            ' This overwrites the stored list wholesale with the joined string built above.
            gPrefs.UserPrefSave(_sectionKey, "DatabaseList", outStr, False)
        End Set
    End Property

    ''' <summary>
    ''' A case-insensitive suffix test: "C:\Inv\STOCK.BDF" and "C:\Inv\_data\" both return True, but
    ''' a data folder path without its trailing backslash returns False. Any exception, such as one
    ''' raised by a Nothing name, returns False.
    ''' </summary>
    Friend Shared Function IsBDFType(ByVal databaseName As String) As Boolean
        Dim success As Boolean = False
        Try
            If databaseName.ToLower.EndsWith(BDF_EXT.ToLower) Or databaseName.ToLower.EndsWith(BDF_DATAFLDR.ToLower) Then
                success = True
            End If
        Catch ex As Exception
            success = False
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Derives the data folder by taking the parent directory of the given path and appending
    ''' "_Data\". A ".bdf" file must exist unless isNewDatabase is set. With validateConnection, the
    ''' resulting folder must also exist, except for new databases. Returns "" when either check
    ''' fails or an exception occurs.
    ''' </summary>
    Friend Shared Function BDFCreateConnectionString(ByVal databaseName As String, _
                                                     Optional ByVal isNewDatabase As Boolean = False, _
                                                     Optional ByVal isDeletingDatabase As Boolean = False, _
                                                     Optional ByVal validateConnection As Boolean = False, _
                                                     Optional ByVal showMessage As Boolean = False) As String
        ' PURPOSE: Return a useful path (confirmation to connect to the data store)
        ' ... If a ".bdf" file was passed, strip it off, test for '_Data' Directory, return the folder path and change the name to '_Data'
        ' ... '_Data' keyword is only returned if the keyword was found or added to the 'databaseName' value
        Dim newConnString As String = ""
        Dim dbName As String = databaseName

        Try
            If dbName.ToLower.EndsWith(BDF_EXT) Then
                ' A missing ".bdf" file empties dbName, which makes the function return "" at the
                ' end.
                If Not File.Exists(dbName) And Not isNewDatabase Then
                    dbName = ""
                End If
            End If

            If dbName.Length > 0 Then
                ' Traced example: "C:\Inv\stock.bdf" becomes "C:\Inv", then "C:\Inv\", then
                ' "C:\Inv\_Data\". A folder path "C:\Inv\_Data\" gives parent "C:\Inv\_Data", gets
                ' its backslash back, and already ends in "_Data\", so it passes through
                ' unchanged.
                dbName = Path.GetDirectoryName(dbName)

                ' assume that '_Data' always needs to be at the end of our path; redundant removal isn't a problem
                dbName = CheckSeparator(dbName)
                If dbName.EndsWith(BDF_DATAFLDR) = False Then dbName &= BDF_DATAFLDR

                ' The folder existence check applies only when validation is requested for an
                ' existing database; new databases get their folder from BDFCreateDatabase.
                If validateConnection And Not isNewDatabase Then
                    If Not Directory.Exists(dbName) Then dbName = ""
                End If

                newConnString = dbName

            End If
        Catch ex As Exception
            ' Exceptions yield "" and are logged, with a message shown only when showMessage is
            ' True.
            newConnString = ""
            gLogs.WriteToLog(ex, showMessage, "")
        End Try
        Return newConnString
    End Function

    ''' <summary>
    ''' Shows the save dialog for a new database and the open dialog otherwise. It returns the
    ''' chosen path only after the file has been created (new database) or accepted by
    ''' IsApplicationDatabase (existing database), and "" in every other case. CurrentDatabase
    ''' itself is not changed here.
    ''' </summary>
    Friend Shared Function BDFCreateOrOpenDatabase(ByVal isNewDatabase As Boolean, _
                                                   Optional ByVal showMessages As Boolean = False) As String
        ' PURPOSE: Opens a file save dialog and returns a path as a string
        Dim dbPath As String = ""
        Dim dbName As String = ""

        Try
            If isNewDatabase Then
                ' Creating a new database
                _lastDatabaseBeforeCreate = CurrentDatabase
                ' Reading CurrentDatabase may also refill the shared state from preferences. The
                ' captured path is then passed to the save dialog.
                dbName = gDialogs.ShowSaveDialog("Save Basic-DB Database As...", BDF_EXT, _lastDatabaseBeforeCreate, "", True, "")

            Else
                ' Validating an pre-existing database
                dbName = gDialogs.ShowOpenDialog("Open Basic-DB Database", BDF_EXT, "", False)

            End If

            ' An empty dialog result skips both branches and returns "".
            If dbName.Length > 0 Then

                If Not isNewDatabase Then
                    'Trying to open a database; check for App Identifier
                    If Not IsApplicationDatabase(dbName) Then
                        ' Database not internally validated; stop procedure without creating database
                        If showMessages Then MessageBox.Show(dbName & " is NOT a database that belongs to this application.", "Not An Application Database", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' Exit Try leaves dbPath empty, so a rejected file returns "".
                        Exit Try
                    Else
                        'ok to open selected DB
                        dbPath = dbName
                    End If

                Else
                    ' Attempting to Create a new file
                    If BDFCreateDatabase(dbName, True, showMessages) Then dbPath = dbName

                End If

            End If

        Catch ex As Exception
            ' Any exception returns "" and is logged with a message.
            dbPath = ""
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return dbPath
    End Function

    ''' <summary>
    ''' Reads the whole file and accepts it when the text starts with the application title followed
    ''' by " - BDF", which is the header BDFCreateDatabase writes. Otherwise the user is shown the
    ''' entire file text as the creator name and asked whether to open it anyway. A missing file
    ''' returns False without asking.
    ''' </summary>
    Friend Shared Function IsApplicationDatabase(ByVal databaseName As String) As Boolean
        ' PURPOSE: Test the text in database file for the identifying text of this
        '   application. Expected text in the file should start with this AssemblyInfo.Title
        Dim success As Boolean = False
        Dim filePopup As String
        Try
            If File.Exists(databaseName) Then
                ' valid database found; lets see what the first line says
                Dim firstLine As String = File.ReadAllText(databaseName)
                filePopup = firstLine
                ' Example: with an application title of "Inventory", a header beginning "Inventory
                ' - BDF Database Created" matches. The StartsWith comparison is case-sensitive.
                If firstLine.StartsWith(My.Application.Info.Title & " - BDF") Then
                    success = True
                Else
                    If MessageBox.Show("This database was created by an application called '" & _
                                       filePopup & "'. Do you want to open it anyway?", "Open Database?", _
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        success = True
                    End If
                End If
            End If

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return success

    End Function

    ''' <summary>
    ''' Any name ending in ".bdf" or "_Data\" returns True without touching the disk. Any other name
    ''' returns True only when a file exists there, so a plain directory path returns False.
    ''' </summary>
    Friend Shared Function BDFValidateDatabase(ByVal databaseName As String) As Boolean
        ' PURPOSE: Returns TRUE for a database file or data folder name,
        '   otherwise TRUE only if the file exists.
        Dim success As Boolean = False
        Try
            If IsBDFType(databaseName) Then
                success = True
            Else
                Dim dbFile As New FileInfo(databaseName)
                success = dbFile.Exists
            End If

        Catch ex As Exception
            success = False
        End Try
        Return success
    End Function

    ''' <summary>
    ''' With createDBIfNotExist, writes a header line (application title, " - BDF Database Created",
    ''' the UTC date and time, and the user name) plus a line of 60 dashes if the file is absent,
    ''' then creates "_Data\" beside it. An existing file is never overwritten. Without the flag,
    ''' the result comes from IsApplicationDatabase.
    ''' </summary>
    Friend Shared Function BDFCreateDatabase(ByVal databaseName As String, _
                                             ByVal createDBIfNotExist As Boolean, _
                                             Optional ByVal showMessages As Boolean = True) As Boolean
        ' PURPOSE: If 'createDBIfNotExist' is True, Creates the database file and also the
        '   flat Data Folder to connect to.
        ' ... If 'createDBIfNotExist' is False, test for valid database
        Dim success As Boolean = False

        Try
            If createDBIfNotExist Then
                ' WRITE NEW DB
                If Not File.Exists(databaseName) Then
                    ' The creation stamp is in UTC and is formatted with the current culture's
                    ' short date and short time patterns.
                    Dim dtNow As DateTime = DateTime.Now.ToUniversalTime
                    ' The text must begin with the title and " - BDF" for IsApplicationDatabase to
                    ' recognise the file later.
                    Dim dbInitLines As String = My.Application.Info.Title & " - " & "BDF Database Created " & _
                        dtNow.ToShortDateString & " " & dtNow.ToShortTimeString & " by " & Environment.UserName & _
                        vbNewLine & StrDup(60, "-") & vbNewLine
                    File.WriteAllText(databaseName, dbInitLines)
                End If
                ' The file is checked again so that success depends on the file actually being
                ' present, whether it was just written or already existed.
                If File.Exists(databaseName) Then
                    ' CREATE NEW DIRECTORY

                    Dim dbDataPath As String = Path.GetDirectoryName(databaseName)
                    dbDataPath = CheckSeparator(dbDataPath)
                    dbDataPath &= BDF_DATAFLDR
                    If Directory.Exists(dbDataPath) = False Then
                        Directory.CreateDirectory(dbDataPath)
                    End If
                    ' Success means the header file exists. A failure to create the folder throws
                    ' and ends in the Catch block with False.
                    success = True
                End If
            Else
                success = IsApplicationDatabase(databaseName)

            End If

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return success

    End Function

    ''' <summary>
    ''' Copies each table folder of the current database's data folder, and the files directly
    ''' inside it, to newPath; deeper subfolders are not copied. It reports how many tables and
    ''' files were copied and asks whether to delete the old data. Returns True when at least one
    ''' destination table folder was created or already present.
    ''' </summary>
    Friend Shared Function BDFCopyDatabase(ByVal newPath As String) As Boolean
        '   currently only copies one level deep
        Dim success As Boolean = False
        ' oldPath is the "_Data\" folder of CurrentDatabase. When no database is open this is "",
        ' and Directory.GetDirectories("") throws inside the Try, so the function returns False.
        Dim oldPath As String = BDFCreateConnectionString(CurrentDatabase, False, False, False, False)
        Dim dirUpdateCnt As Integer = 0
        Dim fileUpdateCnt As Integer = 0
        Dim allFiles() As String = Nothing

        Try
            newPath = CheckSeparator(newPath)
            ' Only the "Data\" suffix is checked: "D:\New\" becomes "D:\New\Data\", while
            ' "D:\New\_Data\" is kept unchanged.
            If newPath.EndsWith("Data\") = False Then newPath &= "Data\"
            If Directory.Exists(newPath) = False Then Directory.CreateDirectory(newPath)

            Dim allFolders() As String = Directory.GetDirectories(oldPath)
            If allFolders IsNot Nothing Then
                For Each dirPath As String In allFolders
                    ' for each folder record in the old database
                    Dim shortName As String = dirPath.TrimEnd("\")
                    shortName = shortName.Substring(shortName.LastIndexOf("\"))
                    shortName = shortName.TrimStart("\")
                    Dim newDirPath As String = newPath & shortName
                    newDirPath = CheckSeparator(newDirPath)

                    If Directory.Exists(newDirPath) = False Then Directory.CreateDirectory(newDirPath)
                    If Directory.Exists(newDirPath) Then
                        dirUpdateCnt += 1

                        allFiles = Directory.GetFiles(oldPath & shortName & "\")
                        If allFiles IsNot Nothing Then
                            For Each oldFilePath As String In allFiles
                                ' for each file record in the same table
                                Dim recFileName As String = Path.GetFileName(oldFilePath)
                                ' File.Copy without the overwrite flag throws when the destination
                                ' file already exists. That exception is caught below and returns
                                ' False for the whole copy, even though some files may already
                                ' have been copied.
                                Dim newFilePath As String = newDirPath & recFileName

                                'file copy and paste here
                                File.Copy(oldFilePath, newFilePath)
                                If File.Exists(newFilePath) Then
                                    fileUpdateCnt += 1
                                End If
                            Next
                        End If
                        allFiles = Nothing
                    End If
                Next
            End If

            ' Nothing is deleted unless at least one table folder was handled, and even then only
            ' after the user says Yes.
            If dirUpdateCnt > 0 Then
                If MessageBox.Show("This utility copied " & dirUpdateCnt.ToString & " table(s) and a total of " & _
                                   fileUpdateCnt.ToString & " record(s) to " & newPath & ". Do you want to delete the old Data Files?", _
                                   "Remove Old Data?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = _
                                   DialogResult.Yes Then
                    ' Deletion lists and deletes files repeatedly until each table folder reports
                    ' none, then removes the folders and finally the data folder itself.
                    ' Directory.Delete without the recursive flag requires each folder to be
                    ' empty, so a nested subfolder makes it throw.
                    For Each dirPath As String In allFolders
                        ' for each folder record in the old database
                        allFiles = Directory.GetFiles(dirPath)
                        While allFiles.Length > 0
                            For Each filePath As String In allFiles
                                File.Delete(filePath)
                            Next
                            allFiles = Directory.GetFiles(dirPath)
                        End While
                    Next
                    For Each dirPath As String In allFolders
                        ' for each folder record in the old database
                        Directory.Delete(dirPath)
                    Next
                    Directory.Delete(oldPath)
                    ' The closing message depends only on whether the old data folder is gone.
                    If Directory.Exists(oldPath) = False Then
                        MessageBox.Show("All old data has been deleted.", "Update Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        MessageBox.Show("One or more files were not deleted. Please view this folder (" & oldPath & ") and manually delete them.", "Update Incomplete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
                ' True even when the user declines to delete the old data.
                success = True
            Else
                MessageBox.Show("This utility may have failed; please view the new data location and verify " & _
                                "that all data is correct.", "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
            allFolders = Nothing

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Resolves the table folder, optionally creates it, and when the folder exists overwrites
    ''' "_schema.txt" with three lines: "tablename=", "fieldnames=" and "fieldtypes=". A connection
    ''' string ending in ".bdf" becomes the sibling "_Data\" folder, which is created if missing.
    ''' Any other string is used as a prefix and must already end in a backslash. Exceptions return
    ''' False without logging.
    ''' </summary>
    Friend Shared Function BDFValidateTable(ByVal connectionString As String, _
                                            ByVal tableName As String, _
                                            ByVal fieldNames As String, _
                                            ByVal fieldTypes As String, _
                                            ByVal shouldAddTable As Boolean) As Boolean
        ' PURPOSE: Returns TRUE if the Table folder exists in the Database Folder
        Dim success As Boolean = False
        Dim tempPath As String = ""

        Try
            If connectionString.EndsWith(BDF_EXT) Then
                tempPath = Path.GetDirectoryName(connectionString)
                tempPath = CheckSeparator(tempPath)
                tempPath &= BDF_DATAFLDR
                If Not Directory.Exists(tempPath) Then Directory.CreateDirectory(tempPath)
                tempPath &= tableName & "\"
            Else
                ' Example: "C:\Inv\_Data\" with table "Items" gives "C:\Inv\_Data\Items\".
                tempPath = connectionString & tableName & "\"
            End If

            If shouldAddTable Then
                If Not Directory.Exists(tempPath) Then Directory.CreateDirectory(tempPath)
            End If
            success = Directory.Exists(tempPath)
            ' The schema file is rewritten on every successful call, so the field lists from the
            ' latest caller replace any earlier ones.
            If success Then
                'Write table schema to file
                Dim tempLine As String = tempPath & BDF_SCHEMA_FILE
                'Could check for fieldname/fieldtypes keyword and see if changed...
                File.WriteAllText(tempLine, "tablename=" & tableName & vbNewLine & _
                                  "fieldnames=" & fieldNames & vbNewLine & _
                                  "fieldtypes=" & fieldTypes & vbNewLine)
            End If

        Catch ex As Exception
            success = False
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Given an existing ".bdf" path, empties and removes its "_Data\" folder through gFiles; the
    ''' ".bdf" file itself is left in place. Returns True whenever the file exists and no exception
    ''' occurs, even if there was no data folder to delete.
    ''' </summary>
    Friend Shared Function BDFDeleteDatabase(ByVal databasePath As String, _
                                             Optional ByVal showMessages As Boolean = True) As Boolean
        ' PURPOSE: Delete entire Database FOLDER, including all table data within it
        '   CANNOT BE UNDONE BY THIS APP!!
        Dim success As Boolean = False

        Try
            If File.Exists(databasePath) Then
                Dim dataPath As String = Path.GetDirectoryName(databasePath)
                dataPath = CheckSeparator(dataPath)
                dataPath &= BDF_DATAFLDR
                If Directory.Exists(dataPath) Then
                    gFiles.DeleteDirectoryContents(dataPath)
                    gFiles.DeleteFolder(dataPath)
                End If
                success = True
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessages, "")
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Returns True only when the table folder existed and no longer exists after deletion. A
    ''' missing ".bdf" file or a missing table folder returns False.
    ''' </summary>
    Friend Shared Function BDFDeleteTable(ByVal databasePath As String, ByVal tableName As String) As Boolean
        ' PURPOSE: Delete the designated Table from the specified Database
        '.   CANNOT BE UNDONE BY THIS APP!!
        Dim success As Boolean = False

        Try
            If File.Exists(databasePath) Then
                Dim dataPath As String = Path.GetDirectoryName(databasePath)
                dataPath = CheckSeparator(dataPath)
                dataPath &= "_Data\\" & tableName & "\"
                If Directory.Exists(dataPath) Then
                    gFiles.DeleteDirectoryContents(dataPath)
                    gFiles.DeleteFolder(dataPath)
                    success = Not Directory.Exists(dataPath)
                End If
            End If

        Catch ex As Exception
            success = False
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Expects the data folder path itself rather than a ".bdf" name. Folder names are compared
    ''' case-insensitively, so "items" finds "Items". A missing folder or any exception returns
    ''' False.
    ''' </summary>
    Friend Shared Function BDFTableExists(ByVal databaseConnStr As String, ByVal tableName As String) As Boolean
        Dim success As Boolean = False
        Try
            If Directory.Exists(databaseConnStr) Then
                Dim allFolders() As String = Directory.GetDirectories(databaseConnStr)
                If allFolders IsNot Nothing Then
                    For Each dirPath As String In allFolders
                        If Path.GetFileName(dirPath).ToUpper = tableName.ToUpper Then
                            success = True
                            Exit For
                        End If
                    Next
                    allFolders = Nothing
                End If
            End If

        Catch ex As Exception
            success = False
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Returns the names of the table subfolders in the order Directory.GetDirectories supplies
    ''' them. A missing folder gives an empty list, while an exception returns Nothing, so callers
    ''' must handle both.
    ''' </summary>
    Friend Shared Function BDFReadTableNames(ByVal databaseConnStr As String) As ArrayList
        Dim success As New ArrayList
        Try
            ' A .bdf path is turned into the "_Data\" folder beside it.
            If databaseConnStr.ToLower.EndsWith(BDF_EXT.ToLower) Then
                ' converts DB File to DB Folder
                databaseConnStr = databaseConnStr.Substring(0, databaseConnStr.LastIndexOf("\") + 1) & BDF_DATAFLDR
            End If

            ' Example: "C:\Inv\stock.bdf" was cut after its last backslash and extended to
            ' "C:\Inv\_Data\" before this check.
            If Directory.Exists(databaseConnStr) Then
                Dim allFolders() As String = Directory.GetDirectories(databaseConnStr)
                If allFolders IsNot Nothing Then
                    For Each dirPath As String In allFolders
                        dirPath = Path.GetFileName(dirPath)
                        success.Add(dirPath)
                    Next
                    allFolders = Nothing
                End If
            End If

        Catch ex As Exception
            success = Nothing
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Returns an Object(n,5) array with one row per field: table name, field name, type token,
    ''' length, display format, and the constant "x". The schema file is used when its tablename
    ''' line names this table. Otherwise field names come from the first non-attachment file in the
    ''' folder, all typed VARCHAR. Returns Nothing when neither source yields fields, or on error.
    ''' </summary>
    Friend Shared Function BDFReadFieldNames(ByVal databaseConnStr As String, ByVal tableName As String) As Object
        Dim tablePath As String = ""
        Dim fldArray(,) As Object = Nothing
        Dim altFldList As New ArrayList
        Dim i As Integer = 0

        Try
            ' A ".bdf" name is turned into its sibling data folder by cutting after the last
            ' backslash: "C:\Inv\stock.bdf" becomes "C:\Inv\_Data\".
            If databaseConnStr.ToLower.EndsWith(BDF_EXT.ToLower) Then
                databaseConnStr = databaseConnStr.Substring(0, databaseConnStr.LastIndexOf("\") + 1) & BDF_DATAFLDR
                tablePath = databaseConnStr & tableName & "\"
            End If

            tablePath = databaseConnStr & tableName & "\"

            If Directory.Exists(tablePath) Then
                Dim tempLine As String = tablePath & BDF_SCHEMA_FILE
                If File.Exists(tempLine) Then
                    Dim allLines() As String = File.ReadAllLines(tempLine)
                    Dim fldNames As String = ""
                    Dim fldTypes As String = ""
                    For i = 0 To allLines.GetUpperBound(0)
                        If allLines(i).StartsWith("tablename=") Then
                            ' The match is an exact, case-sensitive suffix test on "=" plus the
                            ' table name. BDFValidateTable writes the tablename line first, so a
                            ' mismatch exits before either list is read and the record-file
                            ' fallback runs.
                            If allLines(i).EndsWith("=" & tableName) = False Then
                                Exit For
                            Else
                                'found table schema; continue and capture fields and types below...
                            End If
                        ElseIf allLines(i).StartsWith("fieldnames=") Then
                            ' Both values are kept only if both lines are non-empty, as tested
                            ' below.
                            fldNames = allLines(i).Replace("fieldnames=", "").Trim
                        ElseIf allLines(i).StartsWith("fieldtypes=") Then
                            fldTypes = allLines(i).Replace("fieldtypes=", "").Trim
                        End If
                    Next
                    If fldNames.Length > 0 And fldTypes.Length > 0 Then
                        Dim fldList() As String = fldNames.Split("|")
                        Dim typList() As String = fldTypes.Split("|")
                        ' The array is sized from the names list, and the types list is indexed in
                        ' parallel, so it needs at least as many entries as there are names.
                        ReDim fldArray(fldList.GetUpperBound(0), 5)
                        For i = 0 To fldList.GetUpperBound(0)
                            fldArray(i, 0) = tableName
                            fldArray(i, 1) = fldList(i)
                            fldArray(i, 2) = typList(i)
                            Dim fldLen As Integer = 0
                            Dim fldFormat As String = ""
                            ' Example: names "ID|Name|Price" with types "INT|VARCHAR|NUMERIC" give
                            ' formats "n0", "" and "n2" and lengths 0, 255 and 0. TEXT and IMAGE
                            ' keep length 0 and no format.
                            Select Case typList(i)
                                Case FLDTYPE_INT, FLDTYPE_BIGINT
                                    fldFormat = "n0"

                                Case FLDTYPE_NUMERIC
                                    fldFormat = "n2"

                                Case FLDTYPE_DATE
                                    fldFormat = "d"

                                Case FLDTYPE_MEMO, FLDTYPE_IMAGE
                                    'nothing

                                Case Else
                                    fldLen = 255
                            End Select
                            fldArray(i, 3) = fldLen
                            fldArray(i, 4) = fldFormat
                            fldArray(i, 5) = "x"
                        Next
                        fldList = Nothing
                        typList = Nothing
                    End If
                End If

                ' Still Nothing here when the schema file is missing, names another table, or
                ' lacks either list.
                If fldArray Is Nothing Then
                    ' either no schema file was found or it didn't contain the desired table
                    '   so... use first file it finds to determine fields used,
                    '   skipping over attachment files
                    Dim allFiles() As String = Directory.GetFiles(tablePath)
                    If allFiles IsNot Nothing Then
                        If allFiles.Length > 0 Then
                            ' Only the first non-attachment file in the listing is read (note the
                            ' Exit For below), so fields that appear only in other records are not
                            ' picked up.
                            For Each tempLine In allFiles
                                If tempLine.EndsWith(BDF_ATT_EXT) = False Then
                                    ' Exclude attachment record files from list of potential
                                    '   schema/table files
                                    Dim allLines() As String = File.ReadAllLines(tempLine)
                                    For i = 0 To allLines.GetUpperBound(0)
                                        ' Read all fields with names
                                        Dim tempStr As String = allLines(i)
                                        If tempStr.Contains("=") Then
                                            ' The field name is the text before the first "=", so
                                            ' "Note=a=b" yields "Note".
                                            tempStr = tempStr.Substring(0, tempStr.IndexOf("="))
                                            altFldList.Add(tempStr)
                                        End If
                                    Next
                                    allLines = Nothing
                                    Exit For
                                End If
                            Next
                            If altFldList.Count > 0 Then
                                ReDim fldArray(altFldList.Count - 1, 5)
                                For i = 0 To altFldList.Count - 1
                                    fldArray(i, 0) = tableName
                                    fldArray(i, 1) = altFldList(i).ToString
                                    fldArray(i, 2) = FLDTYPE_VARCHAR
                                    fldArray(i, 3) = 255
                                    fldArray(i, 4) = ""
                                    fldArray(i, 5) = "x"
                                Next
                            End If
                        End If
                    End If
                    allFiles = Nothing
                End If
            End If

        Catch ex As Exception
            fldArray = Nothing
        End Try

        Return fldArray
    End Function

    ''' <summary>
    ''' Builds a DataTable for a table folder. Field lists come from the pipe-delimited arguments
    ''' or, when fieldNames is empty, from BDFReadFieldNames; each record file becomes a row. The
    ''' result is a filtered copy or a plain copy. The table folder is created if missing. Returns
    ''' Nothing for an empty tableName, when no field list can be found, or on any exception, which
    ''' is logged without a message.
    ''' </summary>
    Friend Shared Function BDFReadData(ByVal databasePath As String, _
                                       ByVal tableName As String, _
                                       ByVal fieldNames As String, _
                                       ByVal fieldTypes As String, _
                                       Optional ByVal showMessage As Boolean = True, _
                                       Optional ByVal filterText As String = "", _
                                       Optional ByVal sortText As String = "") As DataTable
        ' PURPOSE: Function to create a new RECORDSET and return the DataTable construct
        ' If no fieldNames are passed with the function, then a resultSet will be
        '.   generated USING the table schema file, or else the first field list
        '.   it finds (uncertain of order or of all the fields used in the table).

        Dim db As DataTable = Nothing
        Dim tmpSet As DataTable = Nothing
        Dim tmpFiles() As String = Nothing
        Dim fldNameList() As String = Nothing
        Dim fldTypeList() As String = Nothing
        Dim objArray(,) As Object = Nothing
        Dim tablePath As String = ""
        Dim i As Integer = 0

        Try
            If tableName.Length > 0 Then
                ' A .bdf path is turned into the "_Data\" folder beside it.
                ' "C:\Inv\stock.bdf" becomes "C:\Inv\_Data\", so tablePath becomes "C:\Inv\_Data\Items\".
                If databasePath.ToLower.EndsWith(BDF_EXT.ToLower) Then
                    ' converts DB File to DB Folder
                    databasePath = databasePath.Substring(0, databasePath.LastIndexOf("\") + 1) & BDF_DATAFLDR
                End If
                ' tablePath ends in a backslash, so record file names can be appended directly.
                tablePath = databasePath & tableName & "\"

                ' Creating the folder means reading a table that does not exist yet gives an empty
                ' result rather than an error.
                If Not Directory.Exists(tablePath) Then Directory.CreateDirectory(tablePath)

                ' Left False, so image columns are created as byte arrays.
                Dim isXMLTable As Boolean = False
                If fieldNames.Length > 0 Then
                    fldNameList = fieldNames.Split("|")
                    ' Names and types pair by position: "ID|Name" with "INT|VARCHAR" makes ID an
                    ' INT and Name a VARCHAR.
                    fldTypeList = fieldTypes.Split("|")
                Else
                    ' With no schema file and no record files, objArray is Nothing and both lists
                    ' stay Nothing. CreateEmptyTable then returns Nothing, and so does this
                    ' function.
                    objArray = CType(BDFReadFieldNames(databasePath, tableName), Object(,))
                    If objArray IsNot Nothing Then
                        ReDim fldNameList(objArray.GetUpperBound(0))
                        ReDim fldTypeList(fldNameList.GetUpperBound(0))
                        For i = 0 To objArray.GetUpperBound(0)
                            fldNameList(i) = objArray(i, 1).ToString
                            fldTypeList(i) = objArray(i, 2).ToString
                        Next
                    End If
                End If

                tmpSet = CreateEmptyTable(fldNameList, fldTypeList, tableName, isXMLTable)

                If tmpSet IsNot Nothing Then
                    tmpFiles = Directory.GetFiles(tablePath)
                    If tmpFiles IsNot Nothing Then
                        If tmpFiles.Length > 0 Then
                            For Each tmpPath As String In tmpFiles
                                ' Every other file in the folder is treated as a record. A file
                                ' that fails to load into a row is skipped rather than aborting
                                ' the read.
                                If tmpPath.EndsWith(BDF_ATT_EXT) = False And
                                    Path.GetFileName(tmpPath) <> BDF_SCHEMA_FILE Then
                                    ' ignore schema and image files when reading datasets.
                                    Dim dRow As DataRow = tmpSet.NewRow
                                    If BDFReadDataRowFromTextFile(dRow, fldNameList, fldTypeList, tmpPath) Then
                                        tmpSet.Rows.Add(dRow)
                                    End If
                                End If
                            Next
                        End If
                    End If
                    tmpFiles = Nothing

                    ' Example: "SELECT * FROM Items WHERE Qty>5 ORDER BY Name" gives filter
                    ' "Qty>5" and sort "Name". A SELECT without " WHERE " clears the filter, and
                    ' its ORDER BY is then never found, because the sort is looked for only inside
                    ' the filter text. Keywords must be in upper case with spaces on both sides.
                    If filterText.StartsWith("SELECT ") Then
                        ' Detect potential SQL syntax included in filters and strip out the
                        '   WHERE and ORDER BY clauses, which are to be placed into their own params here.
                        ' ... DataTable filter works with "colName LIKE 'text'" and "colName='data'"
                        '   and applies sort to resultSet, not just view
                        If filterText.Contains(" WHERE ") Then
                            filterText = filterText.Substring(filterText.IndexOf(" WHERE ")).Trim
                            filterText = filterText.Substring("WHERE".Length).Trim
                        Else
                            filterText = ""
                        End If
                        If filterText.Contains(" ORDER BY ") Then
                            sortText = filterText.Substring(filterText.IndexOf(" ORDER BY ")).Trim
                            sortText = sortText.Substring("ORDER BY".Length).Trim
                            filterText = filterText.Substring(0, filterText.IndexOf(" ORDER BY ")).Trim
                        End If
                    End If

                    ' The sort is applied only together with a filter; with no filter, rows stay
                    ' in the order the files were listed.
                    If filterText.Length > 0 Then
                        'Apply Filter/Sort to View and return a Table (not a View object)
                        Dim view1 As DataView = tmpSet.DefaultView
                        ' RowFilter uses DataColumn expression syntax. An invalid expression
                        ' throws, which makes the function return Nothing.
                        view1.RowFilter = filterText 'example criteria "colName=value", "colName='Value w/ spaces'", "colName LIKE 'ABC'"
                        If sortText.Length > 0 Then view1.Sort = sortText
                        ' ToTable returns a new table holding only the visible rows, in view
                        ' order.
                        db = view1.ToTable()
                    Else
                        ' Copy returns an independent table with the same schema and all rows.
                        db = tmpSet.Copy()
                    End If
                End If

            End If
        Catch ex As Exception
            db = Nothing
            gLogs.WriteToLog(ex, False, "")
        Finally
            fldNameList = Nothing
            fldTypeList = Nothing
            tmpFiles = Nothing
            tmpSet = Nothing
        End Try

        Return db
    End Function

    ''' <summary>
    ''' Fills dRow from one record file. For each schema field, the first matching name in the file
    ''' supplies the value, and image fields load their bytes from the attachment file. Missing
    ''' fields get DBNull for images and dates, 0 for numbers and "" for text. Returns True even
    ''' when the file has no name=value lines; the row then keeps its column defaults and
    ''' BDFReadData still adds it.
    ''' </summary>
    Friend Shared Function BDFReadDataRowFromTextFile(ByRef dRow As DataRow, _
                                                      ByRef flds() As String, _
                                                      ByRef typs() As String, _
                                                      ByVal fileName As String) As Boolean
        ' PURPOSE: Sets all field values to table; returns TRUE if successful
        Dim success As Boolean = False
        Dim dfFields() As String = Nothing
        Dim dfValues() As Object = Nothing
        Dim fldFound As Boolean = False

        Dim i As Integer = 0
        Dim j As Integer = 0
        Try
            ReDim dfFields(0)
            ReDim dfValues(0)
            ' dfFields and dfValues start as one-element arrays, and BDFReadRecordFromFile regrows
            ' them from index 0.
            If BDFReadRecordFromFile(dfFields, dfValues, fileName) Then
                ' Text file for record found and fields read from file into object arrays
                For i = 0 To flds.GetUpperBound(0)      ' loop for all fields in table schema
                    fldFound = False
                    Dim fName As String = flds(i)
                    For j = 0 To dfFields.GetUpperBound(0)  ' loop for all fields found in record file
                        ' Field names must match exactly, including case.
                        If dfFields(j) = fName Then
                            ' field name matches; break and save value by type
                            Dim fldType As String = typs(i)
                            Select Case fldType
                                Case FLDTYPE_IMAGE
                                    ' The attachment path is the record file path plus field name
                                    ' plus suffix, for example "...\Items\12" with "Photo" gives
                                    ' "...\Items\12Photo_ATT4XYZ". The value stored in the record
                                    ' line is not used, and a missing attachment leaves the column
                                    ' default.
                                    Dim imgFile As String = fileName & fName & BDF_ATT_EXT
                                    If File.Exists(imgFile) Then
                                        Dim imgBinary() As Byte = File.ReadAllBytes(imgFile)
                                        dRow(fName) = imgBinary
                                        imgBinary = Nothing
                                    End If
                                Case Else
                                    ' A "<NULL>" value leaves the column at its default: 0 for
                                    ' numeric columns, "" for text, and DBNull for dates and
                                    ' images.
                                    If dfValues(j) Is DBNull.Value Then
                                        'nothing
                                    Else
                                        Dim dfString As String = dfValues(j).ToString
                                        dfString = dfString.Replace(BDF_CR_PLACEHLDR, vbNewLine)
                                        ' Assigning the string to a typed column converts it. Text
                                        ' that does not convert, such as "abc" in an INT column,
                                        ' throws, which makes this function return False and the
                                        ' row is dropped.
                                        dRow(fName) = dfString
                                    End If
                            End Select
                            fldFound = True
                            Exit For
                        End If
                    Next

                    ' Fields listed in the schema but absent from this file receive explicit
                    ' defaults, so older records still load after fields are added.
                    If Not fldFound Then
                        Dim fldType As String = typs(i)
                        Select Case fldType
                            Case FLDTYPE_IMAGE, FLDTYPE_DATE
                                dRow(fName) = DBNull.Value
                            Case FLDTYPE_INT, FLDTYPE_BIGINT, FLDTYPE_NUMERIC
                                dRow(fName) = 0
                            Case Else
                                dRow(fName) = ""  'because all text recognizes a default
                        End Select
                    End If
                Next

            End If
            success = True

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, False, "")
        Finally
            dfFields = Nothing
            dfValues = Nothing
        End Try

        Return success
    End Function

    ''' <summary>
    ''' Parses each line containing "=" into parallel arrays: the name is the text before the first
    ''' "=", and the value is the trimmed text after it. Lines without "=" are skipped. The arrays
    ''' are resized from index 0, replacing what the caller passed. Returns True only if at least
    ''' one pair was read. Example: "Qty= 5 " gives "Qty" and "5".
    ''' </summary>
    Private Shared Function BDFReadRecordFromFile(ByRef flds() As String, _
                                                  ByRef vals() As Object, _
                                                  ByVal filePath As String) As Boolean

        Dim success As Boolean = False
        Dim allFields() As String = Nothing
        Dim fldCnt As Integer = -1
        Try
            If filePath.Length > 0 Then
                If File.Exists(filePath) Then
                    allFields = File.ReadAllLines(filePath)
                    If allFields IsNot Nothing Then
                        For Each line As String In allFields
                            If line.Contains("=") Then
                                fldCnt += 1
                                ReDim Preserve flds(fldCnt)
                                ReDim Preserve vals(fldCnt)
                                flds(fldCnt) = line.Substring(0, line.IndexOf("="))
                                vals(fldCnt) = line.Substring(line.IndexOf("=") + 1).Trim
                                ' Only a value that is exactly "<NULL>" after trimming becomes
                                ' DBNull.
                                If vals(fldCnt) = BDF_NULL_VAL Then
                                    vals(fldCnt) = DBNull.Value
                                End If
                            End If
                        Next
                    End If
                End If
            End If
            success = fldCnt > -1

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, False, "")
        Finally
            allFields = Nothing
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Saves one row through BDFWriteRecordToTextFile. databasePath must already be the data folder
    ''' ending in a backslash. Returns 1 on success, 0 when dRow is Nothing or the write returns "",
    ''' and -1 on exception. Field names and types pair by position and must cover every column of
    ''' the row.
    ''' </summary>
    Friend Shared Function BDFSaveDataRow(ByRef dRow As DataRow, _
                                          ByVal databasePath As String, _
                                          ByVal tableName As String, _
                                          Optional ByVal bdfFldNames As String = "", _
                                          Optional ByVal bdfFldTypes As String = "") As Integer
        ' PURPOSE: Returns the number of records written to one text file (1, -1, 0)
        '   if operation failed -1 is returned, '0' if no rows were saved
        '   and '1' if the record was successfully saved.

        Dim iResult As Integer = 0
        Dim fldNames() As String = bdfFldNames.Split("|")
        Dim fldTypes() As String = bdfFldTypes.Split("|")

        Dim bdfTblPath As String = databasePath & tableName & "\"

        Dim i As Integer = 0
        Try
            ' The table folder is created so the first record of a new table can be written.
            If Not Directory.Exists(bdfTblPath) Then Directory.CreateDirectory(bdfTblPath)
            If dRow IsNot Nothing Then
                ' No index file is passed, so no index line is appended.
                Dim tempStr As String = BDFWriteRecordToTextFile(dRow, fldNames, fldTypes, bdfTblPath, "")
                If tempStr.Length > 0 Then iResult += 1
            End If

        Catch ex As Exception
            iResult = -1
            gLogs.WriteToLog(ex, False, "")
        Finally
            fldNames = Nothing
            fldTypes = Nothing
        End Try

        Return iResult
    End Function

    ''' <summary>
    ''' Writes one record file named after the value in column 0, replacing any existing file, with
    ''' one "name=value" line per field; image values go to attachment files. Returns the file path,
    ''' or "" after logging an exception. The loop runs over the row's column count and indexes
    ''' fldNames and fldTypes by position, so both need at least that many entries.
    ''' </summary>
    Private Shared Function BDFWriteRecordToTextFile(ByRef dRow As DataRow, _
                                                     ByRef fldNames() As String, _
                                                     ByRef fldTypes() As String, _
                                                     ByVal folderPath As String, _
                                                     Optional ByVal indexFilePath As String = "") As String
        Dim filePath As String = ""
        Dim cCount As Integer = dRow.ItemArray.GetUpperBound(0)
        Dim objArray(cCount) As String  '0-based object array
        Dim rKey As String = dRow(0).ToString   'contains recID
        ' The row's table must have an EditDate column. The lookup happens before the Try, so
        ' without that column the exception reaches the caller; BDFSaveDataRow catches it and
        ' returns -1.
        Dim rDate As String = dRow(BDF_EDITDATEFLD).ToString

        Try
            Dim j As Integer = 0    'index for all fields
            For j = 0 To cCount   '0-based number = ColumnCount-1
                Dim fldName As String = fldNames(j).ToString
                ' A listed field that the table lacks leaves its entry as Nothing, which
                ' WriteAllLines writes as an empty line.
                If dRow.Table.Columns.Contains(fldName) Then
                    Dim fldType As String = fldTypes(j)
                    Select Case fldType
                        Case FLDTYPE_IMAGE
                            ' special handling for field type binary
                            Dim imgFilePath As String = ""
                            ' Example: key "12" and field "Photo" write "12Photo_ATT4XYZ" after
                            ' deleting any older copy. A null value deletes an existing attachment
                            ' instead.
                            If Not dRow(fldName) Is DBNull.Value Then
                                imgFilePath = folderPath & rKey & fldName & BDF_ATT_EXT
                                If File.Exists(imgFilePath) Then File.Delete(imgFilePath)
                                Dim imgBinary() As Byte = CType(dRow(fldName), Byte())
                                File.WriteAllBytes(imgFilePath, imgBinary)
                                imgBinary = Nothing
                            Else
                                Dim oldImgPath As String = folderPath & rKey & fldName & BDF_ATT_EXT
                                If File.Exists(oldImgPath) Then File.Delete(oldImgPath)
                            End If
                            ' The line holds the attachment path, or just "Photo=" when the value
                            ' is null. On read, the attachment is found by name and this value is
                            ' not used.
                            objArray(j) = fldName & "=" & imgFilePath
                        Case Else
                            'For text fields, add BASIC DB Placeholder for any vbNewLine within the field's value
                            If dRow(fldName) Is DBNull.Value Then
                                objArray(j) = fldName & "=" & BDF_NULL_VAL
                            Else
                                Dim fldVal As String = dRow(fldName).ToString
                                ' Each field must stay on one line of the record file, so CR+LF
                                ' pairs are swapped for the placeholder here and restored on read.
                                ' Bare CR or LF characters are replaced too and read back as CR+LF.
                                fldVal = fldVal.Replace(vbNewLine, BDF_CR_PLACEHLDR).Replace(vbLf, BDF_CR_PLACEHLDR).Replace(vbCr, BDF_CR_PLACEHLDR)
                                ' Example: "a" CR LF "b" is stored as "Note=a@@@CCRCC@@@b".
                                objArray(j) = fldName & "=" & fldVal
                            End If
                    End Select
                End If
            Next

            Dim newFileName As String = folderPath & rKey
            If File.Exists(newFileName) Then File.Delete(newFileName)
            File.WriteAllLines(newFileName, objArray)
            ' The index line has the form key#date#path and no line break is appended after it.
            If indexFilePath.Length > 0 Then File.AppendAllText(indexFilePath, rKey & "#" & rDate & "#" & newFileName)
            filePath = newFileName

        Catch ex As Exception
            filePath = ""
            gLogs.WriteToLog(ex, False, "")
        Finally
            objArray = Nothing
        End Try

        Return filePath
    End Function

    ''' <summary>
    ''' Saves every row of a DataTable as a record file in the table folder and rewrites the schema
    ''' file. Returns the number of rows written, 0 for an empty table or a failed table check, and
    ''' -1 on exception. Rows whose column 0 value is empty are skipped. Without explicit lists,
    ''' names and types come from the table's columns through TranslateSystemTypeToCustom.
    ''' </summary>
    Friend Shared Function BDFSaveDataTable(ByRef thisTbl As DataTable, _
                                            ByVal databasePath As String, _
                                            ByVal tableName As String, _
                                            Optional ByVal bdfFldNames As String = "", _
                                            Optional ByVal bdfFldTypes As String = "") As Long
        Dim recCnt As Long = 0
        Dim fldNames() As String = Nothing
        Dim fldTypes() As String = Nothing
        Dim cCount As Integer = 0
        Dim objArray() As String = Nothing
        Dim filePath As String = ""
        Dim recID As String = ""
        Dim j As Integer = 0        'index for all fields

        Try
            ' A ".bdf" name becomes its sibling data folder. Otherwise databasePath must be the
            ' data folder ending in a backslash.
            If databasePath.EndsWith(BDF_EXT) Then
                ' bdf file passed as current database name, needs to be adjusted
                filePath = Path.GetDirectoryName(databasePath)
                filePath = CheckSeparator(filePath)
                filePath &= BDF_DATAFLDR
                If Not Directory.Exists(filePath) Then Directory.CreateDirectory(filePath)
                filePath &= tableName & "\"
            Else
                ' basic database folder path is passed
                filePath = databasePath & tableName & "\"
            End If

            If bdfFldNames.Length > 0 And bdfFldTypes.Length > 0 Then
                fldNames = bdfFldNames.Split("|")
                fldTypes = bdfFldTypes.Split("|")
            Else
                ReDim fldNames(thisTbl.Columns.Count - 1)
                ReDim fldTypes(thisTbl.Columns.Count - 1)
                For j = 0 To thisTbl.Columns.Count - 1
                    fldNames(j) = thisTbl.Columns(j).ColumnName
                    ' Example: System.Int32 becomes INT, System.Int64 BIGINT, System.Decimal
                    ' NUMERIC, System.Byte[] IMAGE and System.String VARCHAR.
                    fldTypes(j) = TranslateSystemTypeToCustom(thisTbl.Columns(j).DataType.ToString, False)
                Next
                ' The joined lists go to BDFValidateTable so the schema file describes the same
                ' fields that are written.
                bdfFldNames = String.Join("|", fldNames)
                bdfFldTypes = String.Join("|", fldTypes)
            End If

            cCount = fldNames.GetUpperBound(0)
            ' One line per listed field; the array is reused for every row.
            ReDim objArray(cCount)  '0-based
            If thisTbl IsNot Nothing Then

                If thisTbl.Rows.Count > 0 Then
                    ' BDFValidateTable creates the table folder and writes the schema before any
                    ' record file is saved.
                    If BDFValidateTable(databasePath, tableName, bdfFldNames, bdfFldTypes, True) Then
                        ' all saves are done in the data columns; update _schema.txt accordingly.
                        For Each dRow As DataRow In thisTbl.Rows
                            ' Column 0 supplies the record key and so the file name: recID "12" is
                            ' written to "...\Items\12".
                            recID = dRow(0).ToString

                            For j = 0 To cCount     '0-based number = ColumnCount-1
                                Dim fldName As String = fldNames(j)
                                If thisTbl.Columns.Contains(fldName) Then
                                    If fldTypes(j) = FLDTYPE_IMAGE Then
                                        ' special handling for field type binary
                                        Dim imgFilePath As String = ""
                                        If Not dRow(fldName) Is DBNull.Value Then
                                            Dim imgBinary() As Byte = CType(dRow(fldName), Byte())
                                            If imgBinary IsNot Nothing Then
                                                ' Arrays of zero or one byte write no attachment and
                                                ' leave the path in the record line empty.
                                                If imgBinary.Length > 1 Then
                                                    imgFilePath = filePath & recID & fldName & BDF_ATT_EXT
                                                    If File.Exists(imgFilePath) Then File.Delete(imgFilePath)
                                                    File.WriteAllBytes(imgFilePath, imgBinary)
                                                End If
                                            End If
                                            imgBinary = Nothing
                                        ElseIf File.Exists(filePath & recID & fldName & BDF_ATT_EXT) Then
                                            File.Delete(filePath & recID & fldName & BDF_ATT_EXT)
                                        End If
                                        objArray(j) = fldName & "=" & imgFilePath
                                    Else
                                        'For text fields, add BASIC DB Placeholder for any vbNewline within the field's value
                                        Dim fldVal As String = ""
                                        If dRow(fldName) Is DBNull.Value Then
                                            fldVal = fldName & "=" & BDF_NULL_VAL
                                        Else
                                            fldVal = dRow(fldName).ToString
                                            fldVal = fldVal.Replace(vbNewLine, BDF_CR_PLACEHLDR).Replace(vbLf, BDF_CR_PLACEHLDR).Replace(vbCr, BDF_CR_PLACEHLDR)
                                            fldVal = fldName & "=" & fldVal
                                        End If
                                        objArray(j) = fldVal
                                    End If
                                End If
                            Next
                            Dim newFilePath As String = ""
                            ' An existing file with the same key is deleted and rewritten, so
                            ' saving acts as insert or replace.
                            If recID.Length > 0 Then
                                newFilePath = filePath & recID
                                If File.Exists(newFilePath) Then
                                    'Since records are identified primarily by their external,
                                    '   serial id (Key), overwriting record data is acceptible
                                    File.Delete(newFilePath)
                                End If
                                File.WriteAllLines(newFilePath, objArray)
                                recCnt += 1
                            End If

                        Next
                    End If
                End If
            End If

        Catch ex As Exception
            recCnt = -1
            gLogs.WriteToLog(ex, False, "")
        Finally
            fldNames = Nothing
            fldTypes = Nothing
        End Try

        Return recCnt
    End Function

    ''' <summary>
    ''' Deletes record files that match a filter, read through BDFReadData with the schema's field
    ''' list, or else the single file for keyValue. It then removes each deleted record's
    ''' attachments, one per schema field. Returns the number of record files deleted, or -1 on
    ''' exception. databasePath must be the data folder ending in a backslash.
    ''' </summary>
    Friend Shared Function BDFDeleteByQueryOrKey(ByVal databasePath As String, _
                                                 ByVal tableName As String, _
                                                 ByVal whereClause As String, _
                                                 Optional ByVal keyValue As String = "", _
                                                 Optional ByVal showMessage As Boolean = True) As Integer
        ' WHERE Clause needs to be passed in as it's original SQL state... eg. "SELECT * FROM Tbl WHERE KeyID=12"
        '   where you'd delete any table record for which the KeyID field exists and equals 12
        ' PASSING AN EMPTY CLAUSE DELETES ONLY THE RECORD FOR THE KEY VALUE (no undo)
        Dim iResult As Long = 0
        Dim filesToDelete As New ArrayList
        Dim filePath As String = databasePath & tableName & "\"
        Dim i As Integer = 0

        Try
            ' A non-empty whereClause takes precedence, and keyValue is then ignored.
            If whereClause.Length > 0 Then
                ' Delete by WHERE filter clause provided
                Dim dTbl As DataTable = BDFReadData(databasePath, tableName, "", "", False, whereClause, "")
                If dTbl IsNot Nothing Then
                    With dTbl
                        For i = 0 To .Rows.Count - 1
                            ' Matched rows are mapped back to files through a column named
                            ' "KeyID", so the table needs that column and its value must equal the
                            ' record file name.
                            Dim tempPath As String = filePath & .Rows(i).Item("KeyID").ToString
                            If File.Exists(tempPath) Then filesToDelete.Add(tempPath)
                        Next
                    End With
                    dTbl = Nothing
                End If
            Else
                ' Delete by KeyID Number provided (only one)
                If keyValue.Length > 0 Then
                    Dim delPath As String = filePath & keyValue
                    If File.Exists(delPath) Then filesToDelete.Add(delPath)
                End If
            End If

            Dim fldArr(,) As Object = Nothing
            ' The field list is read once, only when something will be deleted, and is used to
            ' build names such as "12Photo_ATT4XYZ".
            If filesToDelete.Count > 0 Then fldArr = CType(BDFReadFieldNames(databasePath, tableName), Object(,))
            For i = 0 To filesToDelete.Count - 1
                Dim tempStr As String = filesToDelete(i).ToString
                File.Delete(tempStr)
                iResult += 1
                If fldArr IsNot Nothing Then
                    For k As Integer = 0 To fldArr.GetUpperBound(0)
                        Dim attPath As String = tempStr & fldArr(k, 1).ToString & BDF_ATT_EXT
                        If File.Exists(attPath) Then File.Delete(attPath)
                    Next
                End If
            Next

        Catch ex As Exception
            iResult = -1
            gLogs.WriteToLog(ex, False, "")
        Finally
            filesToDelete.Clear()
            filesToDelete = Nothing
        End Try

        Return CInt(iResult)
    End Function

    ''' <summary>
    ''' Maps a .NET type name, a SQL type name or a token to one of the type tokens, or to a display
    ''' format when returnFormatString is set. Case is ignored through ToUpper, and anything
    ''' unrecognised becomes VARCHAR. Example: "System.Int64" gives "BIGINT" (or "n0").
    ''' "SqlDateTime" and "TIME" give DATETIME with format "t", while "System.DateTime" gives "d".
    ''' </summary>
    Friend Shared Function TranslateSystemTypeToCustom(ByVal systemFieldType As String, Optional ByVal returnFormatString As Boolean = False) As String
        Dim dataType As String = ""
        Try
            Select Case systemFieldType.ToUpper
                Case "SYSTEM.INT16", "SQLINT16", "SYSTEM.INT32", "SYSTEM.BYTE", "TINYINT", "SQLINT32", "SYSTEM.INT32", FLDTYPE_INT
                    dataType = FLDTYPE_INT
                    If returnFormatString Then dataType = "n0"

                Case "SQLINT64", "SYSTEM.INT64", "BIGINT", FLDTYPE_BIGINT
                    dataType = FLDTYPE_BIGINT
                    If returnFormatString Then dataType = "n0"

                ' NUMERIC also appears in the next case, but Select Case takes the first match,
                ' and both produce the same result.
                Case "SQLDECIMAL", "SYSTEM.DECIMAL", "SQLMONEY", "SYSTEM.MONEY", "MONEY", FLDTYPE_NUMERIC
                    dataType = FLDTYPE_NUMERIC
                    If returnFormatString Then dataType = "n2"

                Case "SQLDOUBLE", "FLOAT", "SYSTEM.DOUBLE", FLDTYPE_NUMERIC
                    dataType = FLDTYPE_NUMERIC
                    If returnFormatString Then dataType = "n2"

                Case "SQLDATETIME", "TIME"
                    dataType = FLDTYPE_DATE
                    If returnFormatString Then dataType = "t"

                Case "SYSTEM.DATETIME", "SYSTEM.DATETIME", "DATE", "DATETIME", FLDTYPE_DATE
                    dataType = FLDTYPE_DATE
                    If returnFormatString Then dataType = "d"

                ' These binary names map to TEXT, which becomes a string column, whereas
                ' "System.Byte[]" maps to IMAGE and a byte array column.
                Case "SYSTEM.BINARY", "TEXT", FLDTYPE_MEMO, "SQLBINARY", "BINARY"
                    dataType = FLDTYPE_MEMO
                    If returnFormatString Then dataType = ""

                Case "SYSTEM.BYTE[]", "IMAGE", "VARBINARY", FLDTYPE_IMAGE
                    dataType = FLDTYPE_IMAGE
                    If returnFormatString Then dataType = ""

                Case Else
                    dataType = FLDTYPE_VARCHAR
                    If returnFormatString Then dataType = ""
            End Select

        Catch ex As Exception
            dataType = ""
            gLogs.WriteToLog(ex, False, "TranslateSystemTypeToCustom: (TYP: " & systemFieldType & ")")
        End Try
        Return dataType
    End Function

    ''' <summary>
    ''' Splits both pipe lists and delegates to the array overload. An empty fldNames yields one
    ''' empty name, which AppendFieldsToTable skips, so the table ends up with no columns.
    ''' </summary>
    Friend Shared Function CreateEmptyTable(ByRef fldNames As String, _
                                            ByRef fldTypes As String, _
                                            ByVal tableName As String, _
                                            Optional ByVal isXMLTable As Boolean = False) As DataTable
        ' PURPOSE: Create an empty in-memory table from delimited field names and types
        Dim flds() As String = fldNames.Split("|")
        Dim typs() As String = fldTypes.Split("|")
        Dim tempTable As DataTable = Nothing

        Try
            tempTable = CreateEmptyTable(flds, typs, tableName, isXMLTable)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            flds = Nothing
            typs = Nothing
        End Try

        Return tempTable
    End Function

    ''' <summary>
    ''' Returns Nothing when flds is Nothing or an exception occurs. An empty tableName becomes
    ''' "Table1".
    ''' </summary>
    Friend Shared Function CreateEmptyTable(ByRef flds() As String, _
                                            ByRef typs() As String, _
                                            ByVal tableName As String, _
                                            Optional ByVal isXMLTable As Boolean = False) As DataTable
        ' PURPOSE: Create an empty in-memory table. For saving a Table as a Flat File, see "BDFSaveDataTable"
        Dim tempTable As DataTable = Nothing

        Try
            If tableName.Length = 0 Then tableName = "Table1"

            If flds IsNot Nothing Then
                tempTable = New DataTable
                tempTable.TableName = tableName

                Call AppendFieldsToTable(tempTable, flds, typs, tableName, "", isXMLTable)
            End If

        Catch ex As Exception
            tempTable = Nothing
        End Try
        Return tempTable
    End Function

    ''' <summary>
    ''' Adds a column for each non-empty name in flds, typed by the entry at the same index of typs.
    ''' Names already in the table are skipped, so duplicates in flds produce one column. Returns
    ''' False only when an exception is raised.
    ''' </summary>
    Friend Shared Function AppendFieldsToTable(ByRef dtTable As DataTable, _
                                               ByRef flds() As String, _
                                               ByRef typs() As String, _
                                               ByVal tableName As String, _
                                               Optional ByVal dupTblName As String = "", _
                                               Optional ByVal isXMLTable As Boolean = False) As Boolean
        Dim success As Boolean = True
        Dim fldName As String = ""
        Dim i As Integer = 0

        Try
            If tableName.Length > 0 And flds IsNot Nothing And dtTable IsNot Nothing Then
                For i = 0 To flds.GetUpperBound(0)
                    fldName = flds(i)
                    If fldName.Length > 0 Then
                        ' colExists is True when the column is absent, and only then is a new
                        ' column appended below.
                        Dim colExists As Boolean = Not dtTable.Columns.Contains(fldName)
                        If colExists = False Then
                            If dupTblName.Length > 0 Then fldName = dupTblName & "." & fldName
                        End If
                        If colExists Then Call AppendNewFieldToTable(dtTable, fldName, typs(i), isXMLTable)
                    End If
                Next
            End If

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Maps a token to a .NET type and a default value: numeric types default to 0, VARCHAR and
    ''' TEXT to "", and dates and images to DBNull. An unknown token becomes a string column with a
    ''' DBNull default. Adding a name that already exists throws, which is logged and returns False.
    ''' </summary>
    Friend Shared Function AppendNewFieldToTable(ByRef dtTable As DataTable, _
                                                 ByVal fldName As String, _
                                                 ByVal fldType As String, _
                                                 Optional ByVal isXMLTable As Boolean = False) As Boolean
        Dim success As Boolean = False
        Dim i As Integer = 0   'loop counter

        Try
            Dim sysType As String = ""

            Select Case fldType
                Case FLDTYPE_INT
                    sysType = "System.Int32"
                Case FLDTYPE_BIGINT
                    sysType = "System.Int64"
                Case FLDTYPE_NUMERIC
                    sysType = "System.Decimal"
                Case FLDTYPE_DATE
                    sysType = "System.DateTime"
                Case FLDTYPE_IMAGE
                    ' With isXMLTable set, the image column holds a path string instead of bytes.
                    If isXMLTable Then
                        ' XML tables keep the image as a path string
                        sysType = "System.String"
                    Else
                        sysType = "System.Byte[]"
                    End If
                Case Else   '   FLDTYPE_VARCHAR, FLDTYPE_MEMO
                    sysType = "System.String"
            End Select

            ' Type.GetType resolves these core type names, including "System.Byte[]" as a byte
            ' array.
            Dim thisCol As New DataColumn(fldName, System.Type.GetType(sysType))

            Select Case fldType
                Case FLDTYPE_INT, FLDTYPE_BIGINT, FLDTYPE_NUMERIC
                    thisCol.DefaultValue = 0
                Case FLDTYPE_VARCHAR, FLDTYPE_MEMO
                    thisCol.DefaultValue = ""
                Case Else
                    thisCol.DefaultValue = DBNull.Value
            End Select

            dtTable.Columns.Add(thisCol)
            success = True

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Appends a backslash when it is absent: "C:\Inv" becomes "C:\Inv\", and "C:\Inv\" is returned
    ''' unchanged.
    ''' </summary>
    Private Shared Function CheckSeparator(ByVal dirPath As String) As String
        On Error Resume Next
        If Not dirPath.EndsWith("\") Then
            dirPath &= "\"
        End If
        Return dirPath
    End Function

End Class
