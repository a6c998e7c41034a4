' Keeps sticky notes attached to records, writes an edit log into the listener table, creates,
' opens, backs up, restores and converts database files, bulk-updates one field, and runs the
' print options for a record. Notes flow through one shared dlgStickyNote dialog whose save,
' view-all and close events call back into SaveSystemNote, ViewSystemNotes and CloseSystemNotes.
' The dialog and the _oSysNotes table object are therefore shared state, and note calls do nothing
' until IsObjectInitialized reports the notes table ready. Backup and restore copy .sdb files
' between the current database path and the folders stored in the Backup user preferences.
' PrintReports shows the print dialog and hands the chosen option to RunReports, RunLabelPrinter
' or RunPrintOption, which reads the table design before printing.
Imports System.Data.SQLite
Imports System.Data.SqlClient
Imports System.IO
Imports baseTalvelia.gCalendar

Partial Friend NotInheritable Class gBase

#Region "Public Constants"

#End Region

#Region "Private Variables"

#End Region
#Region "Private Functions for Notes"
    ''' <summary>
    ''' Writes the note text for one record into the notes table, using the parent record's KeyID as
    ''' the note's key so the same row is found and updated on later saves. An empty keyID does
    ''' nothing. A new row is created only when noteMessage is non-empty, but an existing row is
    ''' overwritten even with empty text, and its IsDeleted flag is reset to No. Errors are logged
    ''' with a message and never raised to the caller.
    ''' </summary>
    Friend Shared Sub SaveSystemNote(ByVal keyID As String, ByVal parentTableName As String, ByVal noteMessage As String)
        Try
            Dim blnAddNew As Boolean
            Dim dRow As DataRow
            Dim intRows As Integer
            If Not IsObjectInitialized(False, _tblSysNotes) Then Exit Sub
            If keyID.Length > 0 Then
                'Try to get record
                blnAddNew = False
                ' Nothing here means the record has no note row yet.
                dRow = _oSysNotes.ReadDataRow(keyID, "", "", False)
                If dRow Is Nothing And noteMessage.Length > 0 Then
                    dRow = _oSysNotes.CreateNewRecord(True, False)
                    blnAddNew = True
                End If
                If dRow IsNot Nothing Then
                    ' Only an existing row goes into edit mode; a freshly created row is filled
                    ' directly and saved as an add through blnAddNew.
                    If Not blnAddNew Then dRow.BeginEdit()
                    ' The note row reuses the parent's KeyID as its own key, which is how
                    ' ReadDataRow above finds it again.
                    dRow.Item(FLD_KEYID) = keyID
                    dRow.Item("IsDeleted") = "No"
                    dRow.Item("Parent_Table_Name") = parentTableName
                    dRow.Item("Note_Message") = noteMessage

                    If Not blnAddNew Then dRow.EndEdit()
                    'Save record -- force the save
                    intRows = _oSysNotes.SaveDataRow(dRow, blnAddNew, False, True)
                    dRow = Nothing
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Lists every non-deleted note for one parent table in a text window. For example,
    ''' parentTableName Customer_Accounts gives the ID column Customer_Accounts_ID and the title
    ''' 'Customer Accounts Sticky Notes'. An empty table name or an uninitialized notes table shows
    ''' nothing, and an empty result shows an information box instead.
    ''' </summary>
    Friend Shared Sub ViewSystemNotes(ByVal parentTableName As String)
        Dim strSQL As String = ""
        Dim dt As DataTable = Nothing
        ' The parent table must have a column named <table>_ID; the subquery below fetches it as
        ' the readable record name for each note.
        Dim strIDFld As String = parentTableName & "_ID"
        Dim strConn As String = CurrentConnectionString
        Try
            If Not IsObjectInitialized(False, _tblSysNotes) Then Exit Sub
            If parentTableName.Length > 0 Then
                ' The correlated subquery joins each note to its parent row through the shared
                ' KeyID, and the outer filter keeps this table's notes whose IsDeleted is 'No';
                ' single quotes in the table name are doubled for the string comparison.
                strSQL = "SELECT KeyID, Parent_Table_Name, Note_Message, " &
                        "( SELECT " & strIDFld &
                        " FROM " & parentTableName &
                        " WHERE " & _tblSysNotes & ".KeyID = " &
                        parentTableName & ".KeyID) AS " & strIDFld &
                        " FROM " & _tblSysNotes &
                        " WHERE " & _tblSysNotes & ".Parent_Table_Name = '" & parentTableName.Replace("'", "''") & "'" &
                        " AND " & _tblSysNotes & ".IsDeleted = 'No'"
                dt = ReadDataTable(strConn, strSQL, "", _tblSysNotes, "", "", "", "", "", 0, False)
                If dt IsNot Nothing Then
                    If dt.Rows.Count > 0 Then
                        Dim strReportTitle As String = parentTableName.Replace("_", " ") & " Sticky Notes"
                        ' Two columns are printed, the parent's readable ID and the message, both
                        ' typed as text.
                        Dim strFields As String = strIDFld & "|Note_Message"
                        Dim strTypes As String = "VARCHAR|VARCHAR"
                        Dim strAlignment As String = "|"
                        Dim strText As String = ConvertDataToText(dt, strFields, strTypes, strAlignment, 9, 0, strReportTitle, True, 0)
                        If strText.Length > 0 Then
                            ' A fixed-pitch font keeps the columns produced by ConvertDataToText
                            ' lined up.
                            Dim f As New Font("Courier New", 9, FontStyle.Regular)
                            ShowTextEditor(strText, False, f, 0, strReportTitle, False, True, True, 32767)
                        End If
                    Else
                        MessageBox.Show("No notes to display.", "No Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            dt = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Deletes the notes whose KeyIDs are in idList and returns how many deletions reported
    ''' success; doHardDelete is passed through to DeleteRecord. Empty strings are skipped. An
    ''' uninitialized notes table returns 0, and if any item fails, for example a Nothing entry or
    ''' one that cannot be cast to String, the loop stops, the error is logged and the count reached
    ''' so far is returned.
    ''' </summary>
    Friend Shared Function DeleteNotesByKeys(ByVal idList As ArrayList, ByVal doHardDelete As Boolean) As Integer
        Dim intRows As Integer = 0
        Try
            If Not IsObjectInitialized(False, _tblSysNotes) Then Exit Function
            For Each idString As String In idList
                If idString.Length > 0 Then
                    If _oSysNotes.DeleteRecord(idString, False, doHardDelete, False, "", True) Then
                        intRows += 1
                    End If
                End If
            Next
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
        Return intRows
    End Function

    ''' <summary>
    ''' Shows or refreshes the note for one parent record in the shared sticky-note dialog. With
    ''' openIfNotShowing, a missing or disposed dialog is created first. Without it, the call only
    ''' updates a dialog that is still alive and otherwise returns quietly, so repeated calls never
    ''' open a new window unless asked.
    ''' </summary>
    Friend Shared Sub ShowSystemNote(ByRef parentForm As Form, ByVal parentKeyID As String,
                              ByVal tableName As String, ByVal allowEdit As Boolean,
                              Optional ByVal openIfNotShowing As Boolean = False)
        Try
            If Not IsObjectInitialized(False, _tblSysNotes) Then Exit Sub
            'get the desktop dialog
            If openIfNotShowing Then
                If _dlgNotes Is Nothing Then
                    _dlgNotes = New dlgStickyNote()
                ElseIf _dlgNotes.IsDisposed Then
                    _dlgNotes = New dlgStickyNote()
                End If
            Else
                If _dlgNotes Is Nothing Then
                    Exit Sub
                ElseIf _dlgNotes.IsDisposed Then
                    Exit Sub
                End If
            End If
            ' pass text and tag to notes dialog
            If _dlgNotes IsNot Nothing Then
                ' The note text is reread from the notes table on each call, so the dialog shows
                ' what was last saved for this KeyID.
                Dim strNoteMsg As String = SystemNoteByKey(parentKeyID)
                _dlgNotes.ShowStickyNote(parentForm, parentKeyID, strNoteMsg,
                                           tableName, allowEdit)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Raised when the user saves in the dialog. Saving empty text on a record that has no note
    ''' creates nothing, because SaveSystemNote adds rows only for non-empty text. The Handles
    ''' clause requires _dlgNotes to be a WithEvents field, so these handlers follow whichever
    ''' dialog instance is currently assigned.
    ''' </summary>
    Private Shared Sub _dlgNotes__StickyNoteSave(parentKeyID As String, noteMessage As String, tableName As String) Handles _dlgNotes._StickyNoteSave
        SaveSystemNote(parentKeyID, tableName, noteMessage)
    End Sub

    ''' <summary>
    ''' Raised by the dialog's view-all action, with the table of the note being shown.
    ''' </summary>
    Private Shared Sub _dlgNotes__StickyNotesViewAll(ByVal tableName As String) Handles _dlgNotes._StickyNotesViewAll
        ViewSystemNotes(tableName)
    End Sub
    ''' <summary>
    ''' Closing the dialog also releases the notes table object through CloseSystemNotes.
    ''' </summary>
    Private Shared Sub _dlgNotes__StickyNotesClose() Handles _dlgNotes._StickyNotesClose
        CloseSystemNotes()
    End Sub
    ''' <summary>
    ''' Closes the dialog and the notes table object. On Error Resume Next lets the table object
    ''' still be closed if closing the dialog fails. Clearing _dlgNotes also detaches the WithEvents
    ''' handlers, and a later ShowSystemNote builds a new dialog only when called with
    ''' openIfNotShowing.
    ''' </summary>
    Friend Shared Sub CloseSystemNotes()
        On Error Resume Next
        If _dlgNotes IsNot Nothing Then
            _dlgNotes.Close()
            _dlgNotes = Nothing
        End If
        If IsObjectInitialized(False, _tblSysNotes) Then
            CloseAppObject(_tblSysNotes)
        End If
    End Sub

#End Region

#Region "Public functions for the Listener"
    ''' <summary>
    ''' Reads and writes the listener switch held by the settings object. When the settings table is
    ''' not initialized, reading returns False and writing is ignored.
    ''' </summary>
    Friend Shared Property ListenerEnabled As Boolean
        Get
            Dim blnEnabled As Boolean = False
            If IsObjectInitialized(False, _tblSysSettings) Then
                blnEnabled = _oSysSettings.ListenerEnabled
            End If
            Return blnEnabled
        End Get
        Set(value As Boolean)
            If IsObjectInitialized(False, _tblSysSettings) Then
                _oSysSettings.ListenerEnabled = value
            End If
        End Set
    End Property
    ''' <summary>
    ''' Opens the edit-log page filtered to recent edits. The filter is saved as the user's
    ''' UserFilters preference for the listener table before OpenNextPage runs, and tblFilter is
    ''' passed through unchanged.
    ''' </summary>
    Friend Shared Sub ShowListener(Optional ByVal tblFilter As String = "")
        ' The start is midnight three days back, so on day 10 the page shows edits from day 7, 8
        ' and 9 in full plus day 10 so far.
        Dim dteStart As Date = DateAdd(DateInterval.Day, -3, Date.Today)
        ' The date text comes from Date.ToString, so its format follows the current culture.
        Dim strFilter As String = "Edit_Date_Time" & " >= '" & dteStart.ToString & "'"
        Try
            UserPrefSave("UserFilters", _tblSysListener, strFilter, False)
            OpenNextPage(_tblSysListener, "", False, tblFilter)
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Adds one row to the edit log describing a change to a record. rowChanges is a pipe-separated
    ''' list of entries shaped Field:old &gt;&gt;&gt; new, which are rewritten as aligned lines
    ''' joined with CRLF. New records log only the text 'New Record' with action New; otherwise the
    ''' action is Edit. Nothing is written when the listener table object is unavailable, and errors
    ''' are logged without a message.
    ''' </summary>
    Friend Shared Sub UpdateListener(ByRef origRow As DataRow, ByRef dRow As DataRow,
                              ByVal rowChanges As String, ByVal tableName As String,
                              ByVal recordIDField As String, ByVal isNewRecord As Boolean)
        Dim oListen As objDesign = ReferenceToTableObject(False, _tblSysListener)
        Dim action As String = "Edit"
        Dim intTextLen As Integer = 0
        Dim intValueLen As Integer = 0
        Dim strChange As String = " >>> "
        Dim arrChanges As String() = rowChanges.Split("|")
        Dim intItems As Integer = 0
        Dim rowL As DataRow
        Try
            If oListen Is Nothing Then
                'don't do anything
            Else
                'set up field text and values for alignment
                For intItems = 0 To arrChanges.GetUpperBound(0)
                    If arrChanges(intItems).Contains(":") Then
                        Dim fldName As String = arrChanges(intItems).Substring(0, arrChanges(intItems).IndexOf(":"))
                        If fldName.Length > intTextLen Then intTextLen = fldName.Length
                        Dim fldValue As String = arrChanges(intItems).Substring(arrChanges(intItems).IndexOf(":") + 1)
                        If fldValue.Contains(strChange) Then
                            Dim fldValue2 As String = fldValue.Substring(fldValue.IndexOf(strChange) + strChange.Length).Trim
                            fldValue = fldValue.Substring(0, fldValue.IndexOf(strChange)).Trim
                            If fldValue.Length > intValueLen Then intValueLen = fldValue.Length
                        End If
                    End If
                Next
                'add two spaces
                intTextLen += 2
                ' Both widths get two extra spaces. Because the field text keeps its colon, the
                ' longest field name still ends up with one space after the colon.
                intValueLen += 2
                'Reset each line
                For intItems = 0 To arrChanges.GetUpperBound(0)
                    If arrChanges(intItems).Contains(":") Then
                        ' Worked example: 'Name:Bob >>> Robert|City:Oslo >>> Bergen' gives widths
                        ' 4+2=6 and 4+2=6, so the first line becomes 'Name: ' + 'Bob   ' + ' >>> '
                        ' + two spaces + 'Robert'. An entry without the marker keeps its value
                        ' unpadded and ends with the marker and two spaces, because fldNewValue
                        ' stays empty.
                        Dim fldText As String = arrChanges(intItems).Substring(0, arrChanges(intItems).IndexOf(":") + 1)
                        Dim fldValue As String = arrChanges(intItems).Substring(arrChanges(intItems).IndexOf(":") + 1)
                        Dim fldNewValue As String = ""
                        Dim complText As String = fldText.PadRight(intTextLen, " ")
                        If fldValue.Contains(strChange) Then
                            fldNewValue = fldValue.Substring(fldValue.IndexOf(strChange) + strChange.Length).Trim
                            fldValue = fldValue.Substring(0, fldValue.IndexOf(strChange)).Trim
                            fldValue = fldValue.PadRight(intValueLen, " ")
                        End If
                        arrChanges(intItems) = complText & fldValue & strChange & "  " & fldNewValue
                    End If
                Next
                rowChanges = String.Join(vbCrLf, arrChanges)
                ' For a new record the aligned text built above is replaced by the fixed text.
                If isNewRecord Then
                    rowChanges = "New Record"
                    action = "New"
                End If
                rowL = oListen.CreateNewRecord(True, False)
                rowL("Editor_Name") = UserName()
                ' Both local and UTC edit times are stored; ShowListener filters on the local
                ' Edit_Date_Time.
                rowL("Edit_Date_Time") = Date.Now
                rowL("Edit_Date_Time_UTC") = Date.Now.ToUniversalTime
                rowL("Table_Name") = tableName
                rowL("Edit_Action") = action
                ' Record_KeyID comes from the key field and Record_Name from the edited row's
                ' <table>_ID column. If that column is missing, the exception is logged and no log
                ' row is saved.
                rowL("Record_KeyID") = dRow.Item(_keyFld).ToString
                rowL("Record_Name") = dRow.Item(tableName & "_ID").ToString
                rowL("Field_Changes") = rowChanges
                oListen.SaveDataRow(rowL, True, False, True)
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        Finally
            arrChanges = Nothing
        End Try
    End Sub

#End Region
#Region "Public Database QA Functions"
    ''' <summary>
    ''' Lets the user pick a new or existing database, points the application at it and restarts.
    ''' Returns the chosen database value, or an empty string when the user cancels, validation
    ''' fails or an error occurs. When creating, the connection in use beforehand is kept in
    ''' _lastConnBeforeCreate.
    ''' </summary>
    Friend Shared Function CreateOrOpenDatabase(ByVal isNewDatabase As Boolean, Optional showMessages As Boolean = False) As String
        Dim strNewConn As String = ""
        Dim strPath As String = ""
        Dim strDatabase As String = ""
        Try
            If isNewDatabase Then
                _lastConnBeforeCreate = CurrentConnectionString
            End If
            ' strPath is read after this call, and both it and the returned name must be non-empty
            ' to continue.
            strDatabase = CreateOrOpenDatabaseByUser(strPath, isNewDatabase, showMessages)
            If strDatabase.Length > 0 And strPath.Length > 0 Then
                ' An existing file is checked with ValidateIsAppDatabase unless the running
                ' assembly is named 'basic Reporter', and a new database skips the check. A failed
                ' check returns an empty string without switching databases.
                If Not isNewDatabase And My.Application.Info.AssemblyName <> "basic Reporter" Then
                    'check to see if it's a valid database
                    If Not ValidateIsAppDatabase(strPath, showMessages) Then
                        Return strNewConn
                    End If
                End If
                'set the global connection string for the system
                CurrentDatabase = strDatabase
                RestartApplication(isNewDatabase)
                strNewConn = strDatabase
            End If
        Catch ex As Exception
            strNewConn = ""
            WriteToLog(ex, True, "")
        End Try
        Return strNewConn
    End Function
    ''' <summary>
    ''' Copies the current database file to the local or cloud folder stored in the Backup user
    ''' preferences. An empty or non-existent folder setting gives a 'not available' message, shown
    ''' only when showMessages is set, and no copy is made. A local backup can add a date stamp plus
    ''' a two-digit counter so older backups are kept. A cloud copy always uses the plain file name
    ''' and overwrites any file with that name.
    ''' </summary>
    Friend Shared Sub BackupDatabase(ByVal backupToCloud As Boolean, Optional ByVal showMessages As Boolean = False)
        Dim intResults As Integer = 0
        Dim strSourcePath As String = CurrentDatabase
        Dim strDestPath As String = ""
        Dim blnAddDateToDBName As Boolean = False
        Dim strToFolder As String = ""
        Dim intMaxBackups As Integer = 0
        Try
            'find out which path to backup to
            If backupToCloud Then
                strToFolder = UserPrefRead("Backup", "BackupCloud", False)
            Else
                strToFolder = UserPrefRead("Backup", "BackupFolder", False)
                Dim strAddDate As String = UserPrefRead("Backup", "AppendDate", False)
                ' Only the value '1' turns on the date suffix, and it is read only for local
                ' backups.
                If strAddDate = "1" Then blnAddDateToDBName = True
            End If
            If strToFolder.Length > 0 Then
                'make sure the path is available
                If Not Directory.Exists(strToFolder) Then strToFolder = ""
            End If
            strDestPath = strToFolder
            If strDestPath.Length > 0 Then
                If showMessages Then
                    If MessageBox.Show("Ready to Backup this Database to " & strDestPath & "?", "Backup Database?",
                                       MessageBoxButtons.YesNo,
                                        MessageBoxIcon.Question) = DialogResult.No Then
                        Exit Sub
                    End If
                End If
                ShowProgressBar("Beginning Backup Utility...")
                'get the current path and file name
                Dim sDatabaseFileName As String = IO.Path.GetFileName(strSourcePath)

                'now update with new path
                sDatabaseFileName = strDestPath & sDatabaseFileName

                ' The destination is the folder setting joined directly to the file name, so the
                ' stored folder needs its own trailing separator. With stamping, Main.sdb becomes
                ' Main_<stamp>.sdb.
                If blnAddDateToDBName And Not backupToCloud Then

                    'add date to name
                    Dim dteName As String = CreateDateStamp("", False, False)

                    'see if name has already been entered
                    sDatabaseFileName = sDatabaseFileName.Replace(".sdb", "_" & dteName & ".sdb")

                    'now increment on the last number, if there is already one there
                    Dim sDatabaseFileNameTmp As String = sDatabaseFileName.Replace(".sdb", "")
                    intMaxBackups = 0
                    ' If the stamped name exists, a two-digit counter is added:
                    ' Main_<stamp>_01.sdb, then _02, and so on until the name is unused.
                    Do While File.Exists(sDatabaseFileName)
                        intMaxBackups += 1
                        sDatabaseFileName = sDatabaseFileNameTmp & "_" & intMaxBackups.ToString.PadLeft(2, "0") & ".sdb"
                    Loop
                End If

                'attempt to copy database to selected location
                ShowProgressBar("Backing up database...")
                'do the copy
                File.Copy(strSourcePath, sDatabaseFileName, True)
                WaitASec(3)
                ShowProgressBar("")
                If showMessages Then
                    MessageBox.Show("This database was successfully backed up", "Backup Complete!",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Information)
                End If
            Else
                If showMessages Then
                    MessageBox.Show("This backup path is not available: " & strDestPath & ".", "Invalid Setting",
                        MessageBoxButtons.OK,
                        MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, showMessages, "")
        Finally
            ' The progress bar is also cleared in Finally, so a failed copy does not leave it
            ' showing.
            ShowProgressBar("")
        End Try
    End Sub
    ''' <summary>
    ''' Lets the user pick a .sdb backup from the local or cloud backup folder and copy it back. The
    ''' user either overwrites the current database file, after all app objects are closed, or
    ''' restores beside it in the current database's folder under an unused name, to be opened later
    ''' through Open Database. Cancelling the file choice or answering No to the final confirmation
    ''' exits without copying.
    ''' </summary>
    Friend Shared Sub RestoreDatabase(ByVal restoreFromCloud As Boolean)
        Dim intResults As Integer = 0
        ' strDestPath is the current database. strSourcePath later holds the copy target, not the
        ' backup being read.
        Dim strDestPath As String = CurrentDatabase
        Dim blnOverwriteExisting As Boolean = False
        Dim strFromFolder As String = ""
        Dim strSourcePath As String = ""
        Dim strOriginalDbPath As String = ""
        Dim arrList As String() = Nothing
        Dim strDBToRestore As String = ""
        Dim intFileMax As Integer = 0

        Try

            If restoreFromCloud Then
                strFromFolder = UserPrefRead("Backup", "BackupCloud", False)
            Else
                strFromFolder = UserPrefRead("Backup", "BackupFolder", False)
            End If
            If strFromFolder.Length > 0 Then
                'make sure the path is available
                If Not Directory.Exists(strFromFolder) Then strFromFolder = ""
            End If
            strOriginalDbPath = strFromFolder
            If strOriginalDbPath.Length > 0 Then
                ' Only files matching *.sdb directly in the folder are offered; subfolders are not
                ' searched.
                arrList = Directory.GetFiles(strOriginalDbPath, "*.sdb")
                Dim blnDBFound As Boolean = False
                If arrList IsNot Nothing Then
                    If arrList.Length > 0 Then
                        blnDBFound = True
                        strDBToRestore = ShowListBox(arrList, "", "Choose Database to Restore", False, False, False, False)
                        If strDBToRestore.Length > 0 Then
                            ' The overwrite question is asked only when a current database path is
                            ' known. Answering No keeps the current file and restores to a new
                            ' name.
                            If strDestPath.Length > 0 Then
                                Dim strBaseDBName As String = System.IO.Path.GetFileName(strDestPath)
                                If MessageBox.Show("Do you want to overwrite the existing database: " & vbCrLf &
                                               vbCrLf & strBaseDBName & vbCrLf & vbCrLf &
                                               "...completely replacing it?",
                                               "Overwrite Current Database?",
                                               MessageBoxButtons.YesNo,
                                               MessageBoxIcon.Question) = DialogResult.Yes Then
                                    'Set destination DB to original DB
                                    blnOverwriteExisting = True
                                End If
                            End If
                        Else
                            Exit Sub
                        End If
                    End If
                    arrList = Nothing
                    If Not blnDBFound Then
                        MessageBox.Show("There are no backup files in " & strOriginalDbPath & ".", "No Databases Found",
                                            MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    End If
                End If
                If strDBToRestore.Length > 0 Then
                    If File.Exists(strDBToRestore) Then
                        'get the name of the file
                        Dim strFromName As String
                        Dim strToName As String
                        Dim strToPath As String

                        'if overwriting, then just overlay the destination db
                        If blnOverwriteExisting Then
                            strSourcePath = strDestPath
                        Else
                            Dim strDestFileName As String = IO.Path.GetFileName(strDBToRestore)
                            'set path to the original path 
                            If Not restoreFromCloud Then
                                If strDestFileName.Contains("_") Then
                                    Dim arrNameParts As String() = strDestFileName.Split("_")
                                    Dim intPart As Integer = 0
                                    For intPart = 0 To arrNameParts.GetUpperBound(0)
                                        arrNameParts(intPart) = arrNameParts(intPart).Trim
                                        ' A part starts the stamp when it has four characters, is
                                        ' numeric, is not below 2024 and is followed by a part
                                        ' containing .sdb; the parts before it are joined again
                                        ' with underscores. For example, Sales_Main_2500_7.sdb
                                        ' splits into Sales, Main, 2500 and 7.sdb, which yields
                                        ' Sales_Main.sdb. Names without such a part keep their
                                        ' full name.
                                        If arrNameParts(intPart).Length = 4 Then
                                            If IsNumeric(arrNameParts(intPart)) Then
                                                If CLng(arrNameParts(intPart)) < 2024 Then Continue For
                                                If intPart < arrNameParts.GetUpperBound(0) Then
                                                    If arrNameParts(intPart + 1).Contains(".sdb") Then
                                                        'this is the timestamp part of backup name,
                                                        'use everything in front of it as the original database,
                                                        'ignoring the customized portions of the backup file name
                                                        strDestFileName = ""
                                                        For intItems As Integer = 0 To intPart - 1
                                                            strDestFileName &= arrNameParts(intItems) & "_"
                                                        Next
                                                        strDestFileName = strDestFileName.TrimEnd("_")
                                                        strDestFileName &= ".sdb"
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        End If
                                    Next
                                    arrNameParts = Nothing
                                End If
                            End If
                            'attempt to copy database to SYSTEM database rather than backup
                            'so it can be opened on startup of the app
                            strToPath = System.IO.Path.GetDirectoryName(strDestPath)
                            strToPath = CheckSeparator(strToPath)
                            strSourcePath = strToPath & strDestFileName
                            strToName = strSourcePath.Replace(".sdb", "")
                            intFileMax = 0
                            ' A taken name gets a two-digit counter: Sales_Main.sdb, then
                            ' Sales_Main_01.sdb, then Sales_Main_02.sdb.
                            Do While File.Exists(strSourcePath)
                                intFileMax += 1
                                strSourcePath = strToName & "_" & intFileMax.ToString.PadLeft(2, "0") & ".sdb"
                            Loop
                        End If
                        ' The confirmation shows the backup's file name, the target name and the
                        ' target folder.
                        strFromName = System.IO.Path.GetFileName(strDBToRestore)
                        strToName = IO.Path.GetFileName(strSourcePath)
                        strToPath = IO.Path.GetDirectoryName(strSourcePath)
                        Dim strMesg As String = "Ready to Restore this Database called '" & vbCrLf &
                                                vbCrLf & strFromName & vbCrLf & vbCrLf & " as " & vbCrLf &
                                                vbCrLf & strToName & vbCrLf & vbCrLf &
                                                "...into the folder:" & vbCrLf & vbCrLf & strToPath & "\?"
                        If MessageBox.Show(strMesg, "Restore Database?", MessageBoxButtons.YesNo,
                                                MessageBoxIcon.Question) = DialogResult.No Then
                            Exit Sub
                        End If

                    End If
                End If
                ShowProgressBar("Restoring database to " & strSourcePath & "...")
                ' When overwriting, all open app objects are closed before the current file is replaced.
                If blnOverwriteExisting Then CloseAllAppObjects(True)
                ' The copy can replace an existing file only when overwriting was chosen, because
                ' the other path has already searched for an unused name.
                File.Copy(strDBToRestore, strSourcePath, True)
                ShowProgressBar("Please wait...")
                WaitASec(3)
                ShowProgressBar("")
                Dim strMsg As String = "The database was successfully restored!" & vbCrLf & vbCrLf
                If blnOverwriteExisting Then
                    strMsg &= "Your current database has been replaced."
                Else
                    strMsg &= "On the Main Menu, click 'Data Utilities >> Open Database' to select and open this database."
                End If
                ' The only success check is whether the target file exists after the copy; if it
                ' is missing, the success text is replaced by a failure message.
                If File.Exists(strSourcePath) = False Then
                    'something went wrong
                    strMsg = "Something failed restoring the database; please check logs for results."
                End If
                MessageBox.Show(strMsg, "Restore Finished",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Information)
            Else
                MessageBox.Show("This selected backup path is not available: " & strOriginalDbPath & ".", "Invalid Setting",
                    MessageBoxButtons.OK,
                    MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            ShowProgressBar("")
        End Try
    End Sub
    ''' <summary>
    ''' Copies the chosen tables from the current database into a new database through
    ''' ReplicateDatabases, then restarts the application. The user picks tables from a checklist
    ''' built from AppAllTables and confirms. Success needs a positive record count and a non-empty
    ''' new file name after the replication call. The user then chooses between the new file and the
    ''' current one, and the application restarts either way. Returns False when nothing was chosen,
    ''' the user declined or an error occurred.
    ''' </summary>
    Friend Shared Function ConvertDatabase() As Boolean
        Dim blnSuccess As Boolean = False
        Dim strCurrFile As String = CurrentDatabase
        Dim strNewFile As String = ""
        Dim arItemList As ArrayList = Nothing
        Dim arItemsChecked As ArrayList = Nothing
        Dim strItemList As String = AppAllTables(True)
        Dim arItems As String() = strItemList.Split("|")
        Dim intRecs As Long = 0
        Try
            If arItems IsNot Nothing Then
                arItemList = StringToArrayList(strItemList, "|")
                arItemsChecked = ShowCheckListBox(arItems, arItemList, "Choose Which Tables To Include", False, False, False)
            End If
            If arItemsChecked IsNot Nothing Then
                If arItemsChecked.Count > 0 Then
                    If MessageBox.Show("Do you want to continue with this conversion?", "Continue?",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        arItems = ArrayListToStringArray(arItemsChecked)
                        intRecs = ReplicateDatabases(strCurrFile, strNewFile, True, "", True, arItems,
                                                     CurrentConnectionString, "", True, True)
                        If intRecs > 0 And strNewFile.Length > 0 Then
                            blnSuccess = True
                            If MessageBox.Show("The database has been successfully converted as '" & strNewFile &
                                    "' (" & intRecs.ToString & " records transferred). " &
                                    "Do you want to connect to it now?", "Open Converted Database?",
                                    MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                CurrentDatabase = strNewFile
                            Else
                                CurrentDatabase = strCurrFile
                            End If
                            ' All app objects are closed before the restart, whichever database
                            ' was chosen.
                            CloseAllAppObjects(True)
                            RestartApplication(False)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            blnSuccess = False
            WriteToLog(ex, True, "")
        Finally
            arItems = Nothing
        End Try
        Return blnSuccess
    End Function
#End Region

#Region "Public Database Update Functions"
    ''' <summary>
    ''' Sets one field to a new value on the rows whose key field equals keyValue and returns the
    ''' affected row count, or -1 on error. whereClause is added in parentheses with AND; by default
    ''' only rows with IsDeleted = 'No' change, and an empty string drops that limit. Single quotes
    ''' in the new value and the key are doubled for the SQL literals, while table and field names
    ''' are used as given. An empty tableToUpdate or keyValue returns 0 without running anything.
    ''' </summary>
    Friend Shared Function UpdateNavValuesByKey(ByVal tableToUpdate As String, ByVal keyFldName As String,
                               ByVal navFldName As String, ByVal keyValue As String, ByVal newNavValue As String, Optional ByVal showResults As Boolean = False,
                               Optional whereClause As String = "IsDeleted = 'No'") As Integer
        Dim intResults As Integer = 0
        Dim strConn As String = CurrentConnectionString
        Dim strSQL As String = ""
        Try
            If tableToUpdate.Length > 0 And
               keyValue.Length > 0 Then
                newNavValue = newNavValue.Replace("'", "''")
                strSQL = "UPDATE " & tableToUpdate &
                       " SET " & navFldName & " = '" & newNavValue & "'" &
                       " WHERE " & keyFldName & " = '" & keyValue.Replace("'", "''") & "'"
                If whereClause.Length > 0 Then
                    strSQL &= " AND (" & whereClause & ")"
                End If
                intResults = ExecuteUpdateQuery(strConn, strSQL, False, False)
                Dim strMsg As String = ""
                ' The count picks the message: for table Customer_Accounts, 0 gives 'NO Customer
                ' Accounts records were found to update.' and 5 gives '5 records were updated.'
                ' The message is passed to WriteErrorLog along with showResults.
                Select Case intResults
                    Case -1
                        strMsg = "An Error Occurred; NO " & tableToUpdate.Replace("_", " ") & " records were updated."
                    Case 0
                        strMsg = "NO " & tableToUpdate.Replace("_", " ") & " records were found to update."
                    Case 1
                        strMsg = "ONE " & tableToUpdate.Replace("_", " ") & " record was updated."
                    Case Else
                        strMsg = FormatNumber(intResults, 0) & " records were updated."
                End Select
                WriteErrorLog(strMsg, "", showResults)
            End If
        Catch ex As Exception
            intResults = -1
            WriteToLog(ex, True, "")
        End Try
        Return intResults

    End Function


#End Region

#Region "Public Report Functions"

    ''' <summary>
    ''' Shows the print options dialog for the current record and runs the chosen output.
    ''' ShowPrintOptions returns an option code and leaves args holding values whose layout depends
    ''' on that code, and each branch does nothing when args is Nothing. Charts, calendars and text
    ''' reports go through RunPrintOption, reports through RunReports, and labels through
    ''' RunLabelPrinter. Errors are logged with a message.
    ''' </summary>
    Friend Shared Sub PrintReports(ByRef dRow As DataRow, ByVal tableName As String, ByVal fldNames As String, ByVal fldTypes As String, ByVal fldFmts As String, ByVal labelTemplate As String,
                                   ByVal currentFilter As String, ByVal currentSortOrder As String)
        Dim dlgPrt As New dlgPrint
        Dim args As Object() = Nothing
        ' These defaults are used when the reply sets no margins or orientation, e.g. for PRINT_REPORTS and
        ' PRINT_CHART.
        Dim strCurrMargins As String = "50|50|50|50"
        Dim intCurrOrientation As Integer = 0
        Try
            'show the report viewer
            'make sure it is AFTER everything gets turned back on
            'may need to have a screen that sets up what rptInfor to show
            'it may call this proc itself a couple of times
            Dim intReply As Integer = dlgPrt.ShowPrintOptions(dRow, args, tableName, fldNames, fldTypes, fldFmts, labelTemplate)
            Select Case intReply
                ' PRINT_REPORTS: args(0) is the report list, args(1) the linked report list, args(2) export
                ' to Excel, args(3) export all.
                Case PRINT_REPORTS
                    'need to get reports to use here
                    If args IsNot Nothing Then
                        Dim arRptList As New ArrayList
                        Dim arRptLinkList As New ArrayList
                        Dim blnExportToExcel As Boolean
                        Dim blnExportAll As Boolean
                        ' Missing report lists stay as empty ArrayLists rather than Nothing.
                        If args(0) IsNot Nothing Then arRptList = CType(args(0), ArrayList)
                        If args(1) IsNot Nothing Then arRptLinkList = CType(args(1), ArrayList)
                        blnExportToExcel = CBool(args(2))
                        blnExportAll = CBool(args(3))
                        RunReports(arRptList, arRptLinkList, dRow(_keyFld).ToString, tableName, blnExportToExcel, False, "", blnExportAll, True)
                    End If
                Case PRINT_CHART 'table design report
                    If args IsNot Nothing Then
                        ' A chart uses only the title in args(0); margins and orientation keep
                        ' their defaults, and RunPrintOption opens the chart designer with that
                        ' title.
                        Dim strReportTitle As String = args(0).ToString
                        RunPrintOption(tableName, dRow(_keyFld).ToString, intReply, strCurrMargins, intCurrOrientation, strReportTitle)
                    End If
                Case PRINT_CALENDAR
                    If args IsNot Nothing Then
                        ' The calendar reply supplies margins, orientation and, in args(2), the
                        ' '#'-separated calendar settings that RunPrintOption parses.
                        strCurrMargins = args(0).ToString
                        intCurrOrientation = CInt(args(1))
                        Dim strHeader As String = args(2).ToString
                        RunPrintOption(tableName, dRow(_keyFld).ToString, intReply, strCurrMargins, intCurrOrientation, strHeader)
                    End If
                Case PRINT_LABELS
                    'new process for labels, 11/29/2023
                    'accepts select statement (custom or filter/sort)
                    'allows label style(s) to import / existing
                    'create new labels, save, and output to printer
                    If args IsNot Nothing Then
                        Dim dt As DataTable = Nothing
                        Dim keyID As String = dRow(FLD_KEYID).ToString
                        Dim loadFromPrevious As Boolean = True
                        Dim customSQLStatement As String = ""
                        Dim columnPosition As Integer = 0
                        Dim labelTemplates As String = "Mailing"
                        Dim reportOrientation As Integer = 1
                        Dim labelFont As Font = Nothing
                        Dim labelFontColor As Integer = Color.Black.ToArgb
                        Dim startAtPosition As Boolean = False
                        Dim useCurrentSortFilter As Boolean = False

                        ' The label reply has ten entries in fixed order: margins, load-previous
                        ' flag, custom SQL, column position, template names, orientation, font,
                        ' ARGB font colour, start-at-position flag, and use-current-sort/filter
                        ' flag. Each entry replaces the default declared above.
                        strCurrMargins = args(0).ToString
                        loadFromPrevious = CBool(args(1))
                        customSQLStatement = args(2).ToString
                        columnPosition = CInt(args(3))
                        labelTemplates = args(4).ToString
                        reportOrientation = CInt(args(5))
                        labelFont = CType(args(6), Font)
                        labelFontColor = CInt(args(7))
                        startAtPosition = CBool(args(8))
                        useCurrentSortFilter = CBool(args(9))
                        ' With the current sort/filter flag, the rows already loaded in the
                        ' record's table are copied. Otherwise the table is read again with
                        ' currentFilter and currentSortOrder.
                        If useCurrentSortFilter Then
                            dt = dRow.Table.Copy
                        Else
                            dt = ReadTableData(tableName, False, 0, currentFilter, currentSortOrder, True, False)
                        End If

                        RunLabelPrinter(dt, dRow, tableName, labelTemplates, customSQLStatement,
                                         labelFont, labelFontColor, reportOrientation, useCurrentSortFilter,
                                         startAtPosition, columnPosition, loadFromPrevious, fldNames, fldTypes, False)
                        dt = Nothing
                    End If
                Case PRINT_TEXTREPORT_RECORD, PRINT_TEXTREPORT_All
                    'should print the record with all fields, and if printerDesign on, show fmt in some big text box
                    If args IsNot Nothing Then
                        ' Text reports take margins and orientation from the reply, and
                        ' RunPrintOption uses intReply to choose between one record and all
                        ' records.
                        strCurrMargins = args(0).ToString
                        intCurrOrientation = CInt(args(1))
                        RunPrintOption(tableName, dRow(_keyFld).ToString, intReply, strCurrMargins, intCurrOrientation, "")
                    End If
                Case PRINT_DOCUMENT
                    '06/04/2022, removed this report
            End Select
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            args = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Prints one of the table-based outputs. A chart opens the chart designer with optionInfo as
    ''' the title and returns before anything else. Every other option first loads the table design
    ''' (fields, widths, types, formats, filter and sort) and stops silently if the design has no
    ''' fields. Calendars and text reports then read the table and print, while PRINT_REPORTS and
    ''' PRINT_DOCUMENT do nothing here.
    ''' </summary>
    Friend Shared Sub RunPrintOption(ByVal tableName As String, ByVal currentKeyID As String,
                      ByVal printOption As Integer, ByVal printMargins As String,
                      ByVal pgOrientation As Integer, Optional ByVal optionInfo As String = "")
        Dim dt As DataTable = Nothing
        Dim strFields As String = ""
        Dim strFieldWidths As String = ""
        Dim strFieldFmts As String = ""
        Dim strFieldTypes As String = ""
        Dim strFilter As String = ""
        Dim strSort As String = ""
        Dim blnRecordsHaveNavProperty As Boolean = True

        Try
            'see if navigation property, if so use separate print method
            Select Case printOption
                Case PRINT_CALENDAR, PRINT_TEXTREPORT_RECORD, PRINT_TEXTREPORT_All
                    'not needed for these reports
                    blnRecordsHaveNavProperty = False
                Case PRINT_CHART
                    'use to show a chart
                    If optionInfo.Length > 0 Then
                        ShowChartDesigner(optionInfo, True)
                    End If
                    Exit Sub
            End Select

            DesignInfoByTable(strFields, strFieldWidths, strFieldTypes,
                                      strFieldFmts, strFilter, strSort, blnRecordsHaveNavProperty,
                                      tableName, True)
            If strFields.Length > 0 Then
                Select Case printOption
                    Case PRINT_REPORTS

                    Case PRINT_CALENDAR
                        If optionInfo.Length > 0 Then
                            Dim arInfo As String() = optionInfo.Split("#")
                            ' optionInfo must split on '#' into exactly seven parts: title,
                            ' subtitle, title font, week font, date field, fields to add and
                            ' description fields; any other count prints nothing. For example,
                            ' 'Events#Spring###Start_Date#Location#Notes' gives seven parts with
                            ' both font parts empty, so the Arial 12 bold and Arial 9 defaults are
                            ' kept.
                            If arInfo.Length = 7 Then
                                'need to parse details and reset filter
                                Dim strCalendarTitle As String = arInfo(0).Trim
                                Dim strSubTitle As String = arInfo(1).Trim
                                Dim titleFont As Font = New Font("Arial", 12, FontStyle.Bold)
                                Dim strTemp = arInfo(2).Trim 'font data
                                If strTemp.Length > 0 Then titleFont = ConvertTextToFont(strTemp)
                                Dim weekFont As Font = New Font("Arial", 9, FontStyle.Regular)
                                strTemp = arInfo(3).Trim 'font data
                                If strTemp.Length > 0 Then weekFont = ConvertTextToFont(strTemp)
                                Dim strDateField As String = arInfo(4).Trim
                                Dim strFieldsToAdd As String = arInfo(5).Trim
                                Dim strDescFields As String = arInfo(6).Trim
                                ' The calendar uses the design's filter and sort, and an empty
                                ' table and a failed read each get their own message.
                                dt = ReadTableData(tableName, False, 0, strFilter, strSort, False, False)
                                If dt IsNot Nothing Then
                                    If dt.Rows.Count > 0 Then
                                        PrintCalendar(dt, strCalendarTitle, strSubTitle, titleFont,
                                                      weekFont, strDateField, strFieldsToAdd, strDescFields,
                                                      pgOrientation, printMargins)
                                    Else
                                        MessageBox.Show("No data was found based on the query for this Report.", "No Data",
                                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    End If
                                Else
                                    MessageBox.Show("Either no data was found based on the query for this Report or an error occurred (check the query to ensure that it's correct).", "No Data",
                                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                            End If
                            arInfo = Nothing
                        End If
                    Case PRINT_TEXTREPORT_RECORD, PRINT_TEXTREPORT_All
                        'use standard text report (new, 12/14/2023)
                        If printOption = PRINT_TEXTREPORT_RECORD Then
                            strFilter = FLD_KEYID & " = '" & currentKeyID.Replace("'", "''") & "'"
                        End If
                        dt = ReadTableData(tableName, False, 0, strFilter, strSort, False, False)
                        Dim strTitle As String = tableName.Replace("_", " ") & " Information"
                        ' A non-empty optionInfo replaces the default '<table with spaces>
                        ' Information' title.
                        If optionInfo.Length > 0 Then
                            strTitle = optionInfo
                        End If
                        ' A failed read prints nothing and shows no message.
                        If dt IsNot Nothing Then
                            PrintSimpleTextReport(dt, tableName, "", strFields, strFieldWidths, strFieldFmts, strTitle, printMargins, pgOrientation)
                        End If
                    Case PRINT_DOCUMENT

                End Select
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            dt = Nothing
        End Try
    End Sub

#End Region


End Class
