' Keeps the application's shared state: table objects, the current database connection and the
' startup and shutdown steps. ApplicationOpen sets the date culture, loads licence, preference,
' log and stored-procedure setup, then calls RestartApplication. RestartApplication picks or
' creates a database, logs the user in and repoints saved reports and charts to the current
' connection. Each system table has a Shared object field that IsObjectInitialized creates on
' first use. ReferenceToTableObject hands that object out, and CloseAppObject or
' CloseAllAppObjects close it and set the field back to Nothing. Names that are not system tables
' are passed to gApp.
Imports System.IO
Imports System.Security.Permissions
Imports System.Threading
Imports baseObjects8
Imports Microsoft.VisualBasic.Logging

Partial Friend NotInheritable Class gBase
    ''' <summary>
    ''' ValidateDotNetVersion strips the dots before converting, so "4.8.0" becomes the integer 480.
    ''' Any new value must still give a number once its dots are removed, or CInt throws and the
    ''' check fails.
    ''' </summary>
    Private Shared _minDotNetVersionRequired As String = "4.8.0"

#Region "Constants"
    ''' <summary>
    ''' Integer codes that say which control event started an action. The values are all different,
    ''' so a new code must not reuse one already listed here.
    ''' </summary>
    Friend Const ACTION_TEXTBOXLOSTFOCUS As Integer = 100
    Friend Const ACTION_COMBOBOXCHANGED As Integer = 200
    Friend Const ACTION_COMBOBOXREFRESH As Integer = 300
    Friend Const ACTION_COMBOBOXREFRESHEDIT As Integer = 400
    Friend Const ACTION_BTNBROWSE As Integer = 500
    Friend Const ACTION_BTNCUSTOM As Integer = 600
    Friend Const ACTION_BTNNEWITEM As Integer = 700
    Friend Const ACTION_BTNCUSTOMNEWITEM As Integer = 750
    Friend Const ACTION_BTNCOLOR As Integer = 800
    Friend Const ACTION_LISTBOXDBLCLICK As Integer = 900
    Friend Const ACTION_LISTBOXITMSELECTED As Integer = 902
    Friend Const ACTION_RTFCTRLDBLCLICK As Integer = 905
    Friend Const ACTION_CHECKBOXCHANGED As Integer = 910
    Friend Const ACTION_CHECKLISTBOXCLICK As Integer = 915
#End Region

#Region "Variables"
    ''' <summary>
    ''' The key field name comes from mData.FLD_KEYID when the class is loaded; it is not read again
    ''' later.
    ''' </summary>
    Private Shared _keyFld As String = mData.FLD_KEYID
    Friend Shared _isNewInstall As Boolean = False
    Friend Shared IsMultiSourceApplication As Boolean = False
    Friend Shared IsArchivingData As Boolean = False
    Friend Shared NoMessagesOrPrompts As Boolean = False
    Friend Shared _selectFirstField As Boolean = False
    Friend Shared _lastConnBeforeCreate As String = ""
    ''' <summary>
    ''' Holds the thread culture as it was before DateFormatSetDefault replaced it. ApplicationClose
    ''' puts it back only when this is not Nothing.
    ''' </summary>
    Private Shared _currentCulture As Globalization.CultureInfo

    ''' <summary>
    ''' Page-mode names, compared as plain strings.
    ''' </summary>
    Friend Shared PGModeAdd As String = "add"
    Friend Shared PGModeEdit As String = "edit"
    Friend Shared PGModeNone As String = "none"
#End Region

#Region "System Files"
    'these variables are for classes -- the object may be open or closed at any time (_oApp = null == closed objApp)
    Friend Shared _tblSysSettings As String = "System_Settings"
    ''' <summary>
    ''' Each system table has a private object field like this. Nothing means the object is closed.
    ''' IsObjectInitialized creates it on demand, and CloseAppObject closes it and resets it to
    ''' Nothing.
    ''' </summary>
    Private Shared _oSysSettings As objSysSettings = Nothing

    Friend Shared _tblSysSecurity As String = "System_Security"
    Private Shared _oSysSecurity As objSysSecurity = Nothing

    Friend Shared _tblSysAttach As String = "System_Attachments"
    Private Shared _oSysAttach As objSysAttach = Nothing

    Friend Shared _tblSysReports As String = "System_Reports"
    Private Shared _oSysReports As objSysReports = Nothing

    Friend Shared _tblSysLkups As String = "System_Lookups"
    Private Shared _oSysLookups As objAppSettings = Nothing

    Friend Shared _tblSysRep As String = "System_Replication"
    Private Shared _oSysRep As objSystemRep = Nothing

    Friend Shared _tblSysChartEx As String = "System_ChartEx"
    Private Shared _oSysChartEx As objSysChartEx = Nothing

    Friend Shared _tblSysLedger As String = "System_Ledger"
    Private Shared _oSysLedger As objLedger = Nothing

    ''' <summary>
    ''' The system table names joined with "|". IsObjectInitialized, ReferenceToTableObject and
    ''' CloseAppObject test a name with String.Contains on this joined text and then pick the object
    ''' by exact match in Select Case. A name that only occurs inside this text passes the first
    ''' test but matches no Case.
    ''' </summary>
    Friend Shared TABLES_SYSTEM As String = _tblSysSettings & "|" & _tblSysSecurity & "|" & _tblSysAttach & "|" & _tblSysReports & "|" & _tblSysLkups & "|" & _tblSysLedger & "|" & _tblSysRep & "|" & _tblSysChartEx
    ''' <summary>
    ''' Each of these design tables is backed by its own objDesign instance. The instances are told
    ''' apart only by the _tableName set when they are created.
    ''' </summary>
    Friend Shared TABLES_SYSTEM_DESIGNS As String = "System_Labels|System_Links|System_Notes|System_Listener|System_Holidays"

    Friend Shared _tblSysLabels As String = "System_Labels"
    Private Shared _oSysLabels As objDesign = Nothing

    Friend Shared _tblSysLinks As String = "System_Links"
    Private Shared _oSysLinks As objDesign = Nothing

    Friend Shared _tblSysNotes As String = "System_Notes"
    Private Shared _oSysNotes As objDesign = Nothing

    Friend Shared _tblSysListener As String = "System_Listener"
    Private Shared _oSysListener As objDesign = Nothing

    Friend Shared _tblSysHolidays As String = "System_Holidays"
    Private Shared _oSysHolidays As objDesign = Nothing

#End Region

    Friend Shared SupportAdminIsLoggedIn As Boolean = False
    Private Shared _attachFilter As String = "File_Category = '<CUSTOM FILE CATEGORY>' AND IsDeleted = 'No'"
    Friend Shared LastQueryPromptSelections As String = ""

#Region "System StickyNote Dialog"
    ''' <summary>
    ''' WithEvents lets this class handle events raised by the sticky-note dialog while the field
    ''' holds an instance.
    ''' </summary>
    Private Shared WithEvents _dlgNotes As dlgStickyNote = Nothing
#End Region

    ''' <summary>
    ''' Integer codes for the kind of print job.
    ''' </summary>
    Friend Const PRINT_REPORTS As Integer = 100
    Friend Const PRINT_CHART As Integer = 140
    Friend Const PRINT_CALENDAR As Integer = 150
    Friend Const PRINT_LABELS As Integer = 160
    Friend Const PRINT_TEXTREPORT_RECORD As Integer = 180
    Friend Const PRINT_TEXTREPORT_All As Integer = 182
    Friend Const PRINT_DOCUMENT As Integer = 190   '---for attachment document

    Private _origRow As System.Data.DataRow = Nothing

#Region "System FillListOptions"
    ''' <summary>
    ''' Pipe-separated names of the built-in fill lists offered for lookups.
    ''' </summary>
    Friend Shared SysFillListOptions As String = "Weekdays|Months|Years (-5 to +10)|Years (-10 to +20)|Years (-20 to +5)|Years (-50 to +50)|States (Abbreviations)|States (Full Name)"
#End Region

#Region "System Lookups Filter"
    Friend Shared LKUP_FILLIST As String = "Fill List"
    Friend Shared LKUP_QUERY As String = "Custom Query"
    Friend Shared LKUP_TEXTVALUE As String = "Text Value"
    Friend Shared LKUP_HELPTEXT As String = "Help Text"
    Friend Shared LKUP_LABELREPLACE As String = "Replace Label"

    ''' <summary>
    ''' Pipe-joined list of the lookup types, built from the constants above, so renaming one of
    ''' them changes this list too.
    ''' </summary>
    Friend Shared SysLookupCustomTypes As String = LKUP_FILLIST & "|" & LKUP_QUERY & "|" & LKUP_TEXTVALUE & "|" & LKUP_HELPTEXT & "|" & LKUP_LABELREPLACE
#End Region

#Region "System Prefix Labels"
    ''' <summary>
    ''' Prefixes placed before a name to build setting keys for custom labels, visibility and field
    ''' order.
    ''' </summary>
    Friend Shared _tagLabels As String = "CustomLabels-"
    Friend Shared _tagVisible As String = "CustomVisible-"
    Friend Shared _tagFldOrder As String = "CustomFldOrder-"
#End Region

#Region "SysReplication Table Values"
    Friend Const REP_TABLES As String = "Replication Tables"
    Friend Const REP_FILTER As String = "Replication Filter"
    Friend Const REP_HOSTEMAIL As String = "Host Email Address"
    Friend Const REP_HOSTEMAIL_REQ As String = "Host Email Required"

    ''' <summary>
    ''' Pipe-joined list of the replication setting names, built from the four constants above.
    ''' </summary>
    Friend Shared REP_SETTING_NAMES As String = REP_TABLES & "|" & REP_FILTER & "|" & REP_HOSTEMAIL & "|" & REP_HOSTEMAIL_REQ
#End Region

    ''' <summary>
    ''' Adds the Access and BDF file types to whatever database types the licence allows, so opening
    ''' can use file types that creating a new database (below) does not list.
    ''' </summary>
    Friend Shared ReadOnly Property DatabaseTypesAll As String
        Get
            Dim types As String = gApp.LicensedDatabaseTypes()
            Return types & "|" & mData.FileTypeAccess & "|" & mData.FileTypeBDF
        End Get
    End Property

    ''' <summary>
    ''' Only the licensed types are offered when a new database is created.
    ''' </summary>
    Friend Shared ReadOnly Property DatabaseTypesAllNewDB As String
        Get
            Return gApp.LicensedDatabaseTypes()
        End Get
    End Property

    ''' <summary>
    ''' Builds the pipe-joined list of every table: system tables, then design tables, then
    ''' gApp.TABLES_CUSTOM. If TABLES_CUSTOM is empty the text ends in "|", and Split gives a
    ''' trailing empty name. For that name String.Contains("") is True and no Case matches, so
    ''' callers do nothing with it. If reading TABLES_CUSTOM throws, the error is logged and "" is
    ''' returned.
    ''' </summary>
    Friend Shared Function AppAllTables(Optional includeSystemTables As Boolean = True) As String
        Dim tables As String = ""
        Try
            If includeSystemTables Then
                tables = TABLES_SYSTEM & "|" & TABLES_SYSTEM_DESIGNS & "|" & gApp.TABLES_CUSTOM
            Else
                tables = gApp.TABLES_CUSTOM
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return tables
    End Function

    ''' <summary>
    ''' Opens and then closes the object for every table against connString. This gives each table
    ''' object, and gApp for custom tables, the chance to set up its table on that connection. The
    ''' current connection string is switched only for the loop and is put back in Finally even on
    ''' error. The Boolean from each IsObjectInitialized call and WasInit are not checked, so the
    ''' result is False only when an exception escapes.
    ''' </summary>
    Friend Shared Function InitializeAllTables(connString As String) As Boolean
        Dim result As Boolean = True
        Dim allTables As String = AppAllTables(True)
        Dim tables() As String = allTables.Split("|"c)
        Dim lastConnString As String = mData.CurrentConnectionString
        Try
            ' Objects still open on the old connection are closed first, so IsObjectInitialized
            ' builds new ones against connString.
            CloseAllAppObjects(True)
            gApp.ApplicationClose()
            mData.CurrentConnectionString = connString
            For Each tbl As String In tables
                gWait.ShowProgressBar("Initializing " & tbl & "...")
                Dim wasInit As Boolean = False
                IsObjectInitialized(wasInit, tbl)
                ' Closing right after initializing means no object created here stays bound to
                ' connString once the old connection string is restored.
                CloseAppObject(tbl)
            Next
        Catch ex As Exception
            result = False
            gLogs.WriteToLog(ex, True, "")
        Finally
            mData.CurrentConnectionString = lastConnString
            tables = Nothing
            ' An empty message clears the progress display after the loop.
            gWait.ShowProgressBar("")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Compares the required framework version, as a dotted string turned into an integer, with
    ''' what gUtils reports as installed. A failed check shows a message and returns False. A
    ''' version text that does not convert to a number throws, which is logged and also returns
    ''' False.
    ''' </summary>
    Friend Shared Function ValidateDotNetVersion() As Boolean
        Dim result As Boolean = False
        Dim versionText As String = _minDotNetVersionRequired
        Dim versionNumber As Integer = 0
        Try
            versionText = versionText.Replace(".", "")
            versionNumber = CInt(versionText)
            If Not gUtils.ValidateRequiredDotNetVersion(versionNumber) Then
                MessageBox.Show("This application requires a minimum .NET Framework Version of " & _minDotNetVersionRequired & ".  Please visit the download page on our website for a link to the Microsoft installer for this system upgrade.", ".NET " & _minDotNetVersionRequired & " Version Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
                ' Exit Try skips setting result to True, so the function returns False after the
                ' message.
                Exit Try
            End If
            result = True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Startup order: date culture first, then licence checks, preferences, log file and stored
    ''' procedures, and only then the database open in RestartApplication. _selectFirstField is read
    ''' after the preferences file is initialized. Any exception stops the rest of the steps, is
    ''' logged and gives False.
    ''' </summary>
    Friend Shared Function ApplicationOpen() As Boolean
        Dim result As Boolean = False
        Try
            DateFormatSetDefault()
            gApp.VerifyLicenseRequirements()
            gPrefs.InitializePrefsFile()
            gLogs.InitializeLogFile()
            gDataSQL.InitializeStoredProcedures()
            ' Passing False means the restore of default system records in RestartApplication runs
            ' only if the user chooses "Create New Database" in the prompt.
            result = RestartApplication(False)
            _selectFirstField = gPrefs.PrefSelectFirstEmptyField
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Opens the current database, or finds or creates one when none is recorded, and then logs the
    ''' user in. It returns True whenever a database path was obtained, even if login fails or the
    ''' default records could not be restored. Those cases are handled here with a message, or by
    ''' skipping the post-login steps.
    ''' </summary>
    Friend Shared Function RestartApplication(isNewDatabase As Boolean) As Boolean
        Dim result As Boolean = False
        Dim dbPath As String = ""
        Dim connString As String = ""
        Try
            ' All table objects, including settings and security, are closed so nothing stays tied
            ' to the previous database.
            CloseAllAppObjects(True)
            Dim currentDb As String = mData.CurrentDatabase
            ' Starts as True, so when a current database is already recorded, RestoreSystemData
            ' below gets False as its third argument.
            _isNewInstall = True
            If currentDb.Length = 0 Then
                dbPath = gFiles.UserFolderPath()
                ' The default path is the user folder, then the assembly name, then "_Data" and
                ' the SQLite extension. It is built by plain string joining with no separator
                ' added between the folder and the file name.
                dbPath = dbPath & My.Application.Info.AssemblyName & "_Data" & gDataSQLite.SQLite_DB_EXT
                _isNewInstall = Not File.Exists(dbPath)
                If Not _isNewInstall Then
                    ' The file already exists, so the user chooses between opening and creating.
                    ' An empty selection leaves currentDb empty, and the function returns False.
                    Dim selection As String = gDialogs.ShowListBox("Open Existing Database|Create New Database", "", "Create A New, Or Open An Existing Database", False, False, False, False)
                    If selection.Length > 0 Then
                        ' Any choice starting with "Create" turns on the default-record restore
                        ' below.
                        isNewDatabase = selection.StartsWith("Create")
                        currentDb = mData.CreateOrOpenDatabaseByUser(connString, isNewDatabase, True)
                    End If
                Else
                    ' No default file exists yet, so a new SQLite database is created at dbPath.
                    currentDb = mData.CreateSQLiteDatabase(isNewDatabase, connString, dbPath, True)
                End If
            Else
                ' Keeps the live connection so the assignment below writes back the same value.
                connString = mData.CurrentConnectionString
            End If
            If currentDb.Length > 0 Then
                My.Forms.fMain.ShowCurrentPath(currentDb)
                mData.AppLastOpenDatabase = currentDb
                mData.CurrentConnectionString = connString
                ' Always True inside this branch, since the If above already required a non-empty
                ' path.
                result = currentDb.Length > 0
                If result And isNewDatabase Then
                    ' A count of zero or less is taken as failure. The user gets a message, but
                    ' result stays True and login still goes ahead.
                    Dim restored As Integer = gResource.RestoreSystemData("", "", Not _isNewInstall)
                    If Not (restored > 0) Then MessageBox.Show("Adding all default records to this database has failed. Please rebuild this database by using the 'Create New Database' utility. If this occurs again, please contact support.", "Default Values Failed", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                If result Then
                    SecurityLoginToDatabase(True, False)
                    ' Updating connection records, setting the listener flag and calling
                    ' gApp.ApplicationOpened happen only after a successful login. Without one the
                    ' database is open but these steps are skipped.
                    If UserIsLoggedIn() Then
                        UpdateCurrentConnectionRecords()
                        ' The listener is on only when both the licence allows it and
                        ' ListenerEnabled is True.
                        gApp.AppEnableListener = gApp.LicenseEnableListener AndAlso ListenerEnabled
                        gApp.ApplicationOpened()
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Points every report and chart row marked Use_Current_Connection = 'Yes' at the connection
    ''' now open. It sends two UPDATE statements in one array through gData.ExecuteUpdateQueryArray.
    ''' Errors are logged without a prompt, and the count returned is not used.
    ''' </summary>
    Private Shared Sub UpdateCurrentConnectionRecords()
        Dim dbName As String = mData.CurrentDatabase
        Dim dbType As String = mData.CurrentDatabaseType
        Dim connString As String = mData.CurrentConnectionString
        Dim queries() As String = Nothing
        Dim updated As Integer = 0
        Try
            ' Single quotes are doubled so each value stays inside its SQL string literal. For
            ' example, a name like O'Neil becomes O''Neil.
            Dim safeConn As String = Replace(connString, "'", "''")
            Dim safeName As String = Replace(dbName, "'", "''")
            Dim safeType As String = Replace(dbType, "'", "''")
            queries = New String(1) {}
            queries(0) = "UPDATE " & _tblSysReports & " SET Data_Source_Connection = '" & safeConn & "', Data_Source_Name = '" & safeName & "', Data_Source_Type = '" & safeType & "' WHERE Use_Current_Connection = 'Yes'"
            queries(1) = "UPDATE " & _tblSysChartEx & " SET Data_Source_Connection = '" & safeConn & "', Data_Source_Name = '" & safeName & "', Data_Source_Type = '" & safeType & "' WHERE Use_Current_Connection = 'Yes'"
            updated = gData.ExecuteUpdateQueryArray(connString, queries, False, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        Finally
            queries = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Saves the thread's culture, then makes the current thread use en-US with a MM/dd/yyyy short
    ''' date pattern. Only this thread changes. If this runs twice, the second call saves the en-US
    ''' culture, and ApplicationClose would restore that one.
    ''' </summary>
    Private Shared Sub DateFormatSetDefault()
        Dim culture As New Globalization.CultureInfo("en-US")
        _currentCulture = Thread.CurrentThread.CurrentCulture
        culture.DateTimeFormat.ShortDatePattern = "MM/dd/yyyy"
        Thread.CurrentThread.CurrentCulture = culture
    End Sub

    ''' <summary>
    ''' Shutdown order: check for open attachment files, close all table objects, close gApp, clean
    ''' the resource and temp folders, clear RTF backups, then restore the culture. An exception at
    ''' any step skips the later steps, is logged and returns False.
    ''' </summary>
    Friend Shared Function ApplicationClose() As Boolean
        Dim result As Boolean = False
        Try
            AttachmentCheckForOpenFiles(True, "", True)
            CloseAllAppObjects(True)
            gApp.ApplicationClose()
            gResource.ResourceFolderCleanup()
            gFiles.CleanupTempFiles("", True)
            CleanupRTFBackups()
            If _currentCulture IsNot Nothing Then Thread.CurrentThread.CurrentCulture = _currentCulture
            result = True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            result = False
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Deletes the RTF backup folder's contents only when both the backup-enable and backup-clear
    ''' preferences are on. Errors are logged without a prompt.
    ''' </summary>
    Friend Shared Sub CleanupRTFBackups()
        Dim enabled As Boolean = gPrefs.PrefRTFBackupEnable
        Try
            If enabled Then
                enabled = gPrefs.PrefRTFBackupClear
                If enabled Then
                    Dim backupFolder As String = gPrefs.PrefRTFBackupFolder
                    gFiles.DeleteDirectoryContents(backupFolder)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the table object's own IsInitialized result and creates the object first if its
    ''' field is Nothing. WasInitialized is False only when this call created the object. For
    ''' example, the first call for System_Notes creates an objDesign with _tableName "System_Notes"
    ''' and sets WasInitialized to False. A second call reuses that object and leaves it True. Names
    ''' outside the system lists are passed to gApp, which sets WasInitialized itself.
    ''' </summary>
    Friend Shared Function IsObjectInitialized(ByRef WasInitialized As Boolean, tableName As String) As Boolean
        Dim result As Boolean = False
        Try
            ' Defaults to True so that reusing an existing object, or a name that matches no Case,
            ' reports the object as already present.
            WasInitialized = True
            If TABLES_SYSTEM.Contains(tableName) Or TABLES_SYSTEM_DESIGNS.Contains(tableName) Then
                Select Case tableName
                    Case _tblSysSettings
                        If _oSysSettings Is Nothing Then
                            _oSysSettings = New objSysSettings()
                            WasInitialized = False
                        End If
                        result = _oSysSettings.IsInitialized()
                    Case _tblSysSecurity
                        If _oSysSecurity Is Nothing Then
                            _oSysSecurity = New objSysSecurity()
                            WasInitialized = False
                        End If
                        result = _oSysSecurity.IsInitialized()
                    Case _tblSysAttach
                        If _oSysAttach Is Nothing Then
                            _oSysAttach = New objSysAttach()
                            WasInitialized = False
                        End If
                        result = _oSysAttach.IsInitialized()
                    Case _tblSysReports
                        If _oSysReports Is Nothing Then
                            _oSysReports = New objSysReports()
                            WasInitialized = False
                        End If
                        result = _oSysReports.IsInitialized()
                    Case _tblSysChartEx
                        If _oSysChartEx Is Nothing Then
                            _oSysChartEx = New objSysChartEx()
                            WasInitialized = False
                        End If
                        result = _oSysChartEx.IsInitialized()
                    Case _tblSysLkups
                        If _oSysLookups Is Nothing Then
                            _oSysLookups = New objAppSettings()
                            WasInitialized = False
                        End If
                        result = _oSysLookups.IsInitialized()
                    Case _tblSysLedger
                        If _oSysLedger Is Nothing Then
                            _oSysLedger = New objLedger()
                            ' Unlike the dedicated classes above, the ledger, replication and
                            ' design objects are given their table name when they are created.
                            _oSysLedger._tableName = tableName
                            WasInitialized = False
                        End If
                        result = _oSysLedger.IsInitialized()
                    Case _tblSysRep
                        If _oSysRep Is Nothing Then
                            _oSysRep = New objSystemRep()
                            _oSysRep._tableName = tableName
                            WasInitialized = False
                        End If
                        result = _oSysRep.IsInitialized()
                    Case _tblSysNotes
                        If _oSysNotes Is Nothing Then
                            _oSysNotes = New objDesign()
                            _oSysNotes._tableName = tableName
                            WasInitialized = False
                        End If
                        result = _oSysNotes.IsInitialized()
                    Case _tblSysLabels
                        If _oSysLabels Is Nothing Then
                            _oSysLabels = New objDesign()
                            _oSysLabels._tableName = tableName
                            WasInitialized = False
                        End If
                        result = _oSysLabels.IsInitialized()
                    Case _tblSysLinks
                        If _oSysLinks Is Nothing Then
                            _oSysLinks = New objDesign()
                            _oSysLinks._tableName = tableName
                            WasInitialized = False
                        End If
                        result = _oSysLinks.IsInitialized()
                    Case _tblSysListener
                        If _oSysListener Is Nothing Then
                            _oSysListener = New objDesign()
                            _oSysListener._tableName = tableName
                            WasInitialized = False
                        End If
                        result = _oSysListener.IsInitialized()
                    Case _tblSysHolidays
                        If _oSysHolidays Is Nothing Then
                            _oSysHolidays = New objDesign()
                            _oSysHolidays._tableName = tableName
                            WasInitialized = False
                        End If
                        result = _oSysHolidays.IsInitialized()
                End Select
            Else
                ' Custom tables are handled entirely by gApp, which receives the same ByRef flag.
                result = gApp.IsObjectInitialized(WasInitialized, tableName)
            End If
        Catch ex As Exception
            result = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Returns the shared object for a table after making sure it exists and reports itself
    ''' initialized. It returns Nothing if initialization fails, if the name matches no Case, or if
    ''' an exception is thrown. Callers get the cached instance, so it stays valid only until
    ''' CloseAppObject or CloseAllAppObjects resets the field.
    ''' </summary>
    Friend Shared Function ReferenceToTableObject(ByRef WasInitialized As Boolean, tableName As String) As objTbl
        Dim result As objTbl = Nothing
        Try
            ' Exit Try leaves result as Nothing when the object is not initialized.
            If Not IsObjectInitialized(WasInitialized, tableName) Then Exit Try
            If TABLES_SYSTEM.Contains(tableName) Or TABLES_SYSTEM_DESIGNS.Contains(tableName) Then
                Select Case tableName
                    Case _tblSysSettings
                        result = _oSysSettings
                    Case _tblSysSecurity
                        result = _oSysSecurity
                    Case _tblSysAttach
                        result = _oSysAttach
                    Case _tblSysLabels
                        result = _oSysLabels
                    Case _tblSysReports
                        result = _oSysReports
                    Case _tblSysChartEx
                        result = _oSysChartEx
                    Case _tblSysLinks
                        result = _oSysLinks
                    Case _tblSysListener
                        result = _oSysListener
                    Case _tblSysNotes
                        result = _oSysNotes
                    Case _tblSysLedger
                        result = _oSysLedger
                    Case _tblSysRep
                        result = _oSysRep
                    Case _tblSysLkups
                        result = _oSysLookups
                    Case _tblSysHolidays
                        result = _oSysHolidays
                End Select
            Else
                ' The WasInitialized flag for custom tables was already set by the
                ' IsObjectInitialized call above.
                result = gApp.ReferenceToTableObject(tableName)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            result = Nothing
        End Try
        Return result
    End Function

    ''' <summary>
    ''' Calls CloseObject on the table's object and sets the field to Nothing, so the next
    ''' IsObjectInitialized call builds a new one. A field that is already Nothing is left alone.
    ''' Errors are logged here and not passed on to the caller.
    ''' </summary>
    Friend Shared Sub CloseAppObject(tableName As String)
        Try
            If TABLES_SYSTEM.Contains(tableName) Or TABLES_SYSTEM_DESIGNS.Contains(tableName) Then
                Select Case tableName
                    Case _tblSysSettings
                        If _oSysSettings IsNot Nothing Then
                            _oSysSettings.CloseObject()
                            _oSysSettings = Nothing
                        End If
                    Case _tblSysSecurity
                        If _oSysSecurity IsNot Nothing Then
                            _oSysSecurity.CloseObject()
                            _oSysSecurity = Nothing
                        End If
                    Case _tblSysReports
                        If _oSysReports IsNot Nothing Then
                            _oSysReports.CloseObject()
                            _oSysReports = Nothing
                        End If
                    Case _tblSysChartEx
                        If _oSysChartEx IsNot Nothing Then
                            _oSysChartEx.CloseObject()
                            _oSysChartEx = Nothing
                        End If
                    Case _tblSysAttach
                        If _oSysAttach IsNot Nothing Then
                            _oSysAttach.CloseObject()
                            _oSysAttach = Nothing
                        End If
                    Case _tblSysLabels
                        If _oSysLabels IsNot Nothing Then
                            _oSysLabels.CloseObject()
                            _oSysLabels = Nothing
                        End If
                    Case _tblSysLinks
                        If _oSysLinks IsNot Nothing Then
                            _oSysLinks.CloseObject()
                            _oSysLinks = Nothing
                        End If
                    Case _tblSysListener
                        If _oSysListener IsNot Nothing Then
                            _oSysListener.CloseObject()
                            _oSysListener = Nothing
                        End If
                    Case _tblSysLedger
                        If _oSysLedger IsNot Nothing Then
                            _oSysLedger.CloseObject()
                            _oSysLedger = Nothing
                        End If
                    Case _tblSysRep
                        If _oSysRep IsNot Nothing Then
                            _oSysRep.CloseObject()
                            _oSysRep = Nothing
                        End If
                    Case _tblSysNotes
                        If _oSysNotes IsNot Nothing Then
                            _oSysNotes.CloseObject()
                            _oSysNotes = Nothing
                        End If
                    Case _tblSysLkups
                        If _oSysLookups IsNot Nothing Then
                            _oSysLookups.CloseObject()
                            _oSysLookups = Nothing
                        End If
                    Case _tblSysHolidays
                        If _oSysHolidays IsNot Nothing Then
                            _oSysHolidays.CloseObject()
                            _oSysHolidays = Nothing
                        End If
                End Select
            Else
                gApp.CloseAppObject(tableName)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Closes the object for every table listed by AppAllTables. When closeSystemObjects is False,
    ''' the settings and security objects and the notes are kept open. Every other table, custom
    ''' ones included, is closed either way. Because CloseAppObject logs its own errors, a failure
    ''' on one table does not stop the loop.
    ''' </summary>
    Friend Shared Function CloseAllAppObjects(Optional closeSystemObjects As Boolean = True) As Boolean
        Dim result As Boolean = True
        Dim allTables As String = AppAllTables(True)
        Dim tables() As String = allTables.Split("|"c)
        Try
            For Each tbl As String In tables
                Select Case tbl
                    Case _tblSysSettings, _tblSysSecurity
                        If closeSystemObjects Then CloseAppObject(tbl)
                    Case _tblSysNotes
                        ' Notes go through CloseSystemNotes instead of CloseAppObject.
                        If closeSystemObjects Then CloseSystemNotes()
                    Case Else
                        CloseAppObject(tbl)
                End Select
            Next
        Catch ex As Exception
            result = False
            gLogs.WriteToLog(ex, True, "")
        Finally
            tables = Nothing
            ' The scanner is closed in Finally, so it happens even when the loop throws.
            gImages.CloseScanner()
        End Try
        Return result
    End Function
End Class
