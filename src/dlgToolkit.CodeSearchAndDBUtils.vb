' Two tools share this partial dialog class. The code search tab scans a folder tree for text in
' source files: CodeSearchBeginSearch reads the inputs and builds an empty results table,
' CodeSearchRunUtil picks the folders and files to read, and CodeSearchCheckFilesForValues adds
' one row per matching line to that same table. The results are then exported to a spreadsheet, or
' to a plain text file when the search is for a "#Region" line. The DB utils tab fills the utility
' list before ReadDBSettings restores the saved choice, runs the selected utility, and builds the
' connection strings _conn1 and _conn2 through the two ValidateSourceConnection functions, which
' the utilities need before they run. CSV and TXT sources are first converted to a temporary
' spreadsheet, and CloseDBUtils saves the settings and empties the temp directory.
#Region " Option Statements "

Option Explicit On
Option Strict On
Option Infer Off

#End Region

Imports System.IO
Imports baseTalvelia.mData
Imports baseTalvelia.gFiles
Imports baseTalvelia.gLogs
Imports baseTalvelia.gWait
Imports baseTalvelia.gMSExcel
Imports baseTalvelia.gDataOLEDB

Partial Friend Class dlgToolkit
    Inherits baseDlg

#Region " Code Search Tab "

#Region " Methods "

    ''' <summary>
    ''' Checks that a folder and search text were given, splits the inputs into arrays, runs the
    ''' search into a new table, then exports the rows. If the first search item starts with
    ''' "#Region", the output is a text file grouped by file name; otherwise it is a spreadsheet
    ''' that is opened after export.
    ''' </summary>
    Private Sub CodeSearchBeginSearch()
        Dim srcPath As String = ""
        Dim searchItems() As String = Nothing
        ' The check boxes are read once here, so the whole search uses the same settings even if a
        ' box changes while it runs.
        Dim isCaseSensitive As Boolean = chkCase.Checked
        Dim isExcludeList As Boolean = chkExclude.Checked
        Dim removeSpaces As Boolean = chkSpaces.Checked
        Dim resultsTbl As DataTable = Nothing
        Dim searchTypes() As String = Nothing
        Dim i As Integer = 0

        Try
            ' Both guards return before any work is done, leaving focus on the control the user
            ' needs to fill in.
            If txtFolder.Text.Length = 0 Then
                MessageBox.Show("Please click the 'Browse' button and choose the top level folder to search.", _
                                 "No Folder Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                btnSearchFolder.Select()
                Exit Sub
            End If
            If txtItems.Text.Length = 0 Then
                MessageBox.Show("Please enter at least one text item to search for.", _
                                 "No Search Criteria", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtItems.Select()
                Exit Sub
            End If

            srcPath = txtFolder.Text
            ' Adds a trailing separator so the path always ends with "\": "C:\src" becomes
            ' "C:\src\", while "C:\src\" stays as it is.
            If Not srcPath.EndsWith("\") Then srcPath &= "\"

            ' Items are separated by semicolons: "Foo; Bar" gives {"Foo", " Bar"}, and a trailing
            ' ";" gives an empty last item, which the file check skips. Text without a semicolon
            ' becomes a one-element array.
            If txtItems.Text.Contains(";") Then
                searchItems = txtItems.Text.Split(";"c)
            Else
                ReDim searchItems(0)
                searchItems(0) = txtItems.Text
            End If
            ' Trimming here also changes the "#Region" test below, because " #Region" with a
            ' leading space does not start with "#Region" unless it is trimmed.
            If removeSpaces Then
                For i = 0 To searchItems.GetUpperBound(0)
                    searchItems(i) = searchItems(i).ToString.Trim   'remove spaces
                Next
            End If

            ' Runs before txtTypes is read, so the split below sees the text after this call has
            ' processed it.
            CodeSearchCleanupTypesText()
            If txtTypes.Text.Length > 0 Then
                ' Types are lowercased and trimmed because CodeSearchRunUtil compares them with
                ' EndsWith against the lowercased file path, so " .VB" becomes ".vb".
                searchTypes = txtTypes.Text.Split(","c)
                For i = 0 To searchTypes.GetUpperBound(0)
                    searchTypes(i) = searchTypes(i).ToLower.Trim
                Next
            Else
                ' A single empty type means "no filter": CodeSearchRunUtil finds no non-empty
                ' entry and then searches every file.
                ReDim searchTypes(0)
                searchTypes(0) = ""
            End If

            ' Column names and types come from pipe-separated strings. The names must include
            ' Item_No, Source_Path, Source_File, Line_No, Search_Text and Line_of_Code, because
            ' CodeSearchCheckFilesForValues writes to those columns.
            Dim fldNames() As String = _fldNamesCS.Split("|"c)
            Dim fldTypes() As String = _fldTypesCS.Split("|"c)
            resultsTbl = mData.CreateEmptyTable(fldNames, fldTypes, "CodeSearch", False)
            If resultsTbl IsNot Nothing Then
                CodeSearchRunUtil(resultsTbl, searchItems, searchTypes, srcPath, chkSubFldrs.Checked, isCaseSensitive, isExcludeList)
                ' An empty result only clears the progress bar, resets the cursor, logs the
                ' outcome and tells the user; nothing is exported.
                If resultsTbl.Rows.Count = 0 Then
                    ShowProgressBar("")
                    Me.Cursor = Cursors.Default
                    WriteErrorLog("No results found for selected search criteria", "", False)
                    MessageBox.Show("No matching items were found.", "Results", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    Dim exportPath As String
                    Dim outputExt As String

                    ' This uses the same test that CodeSearchCheckFilesForValues uses to pick
                    ' region-copy mode, so the output format always matches how the rows were
                    ' collected.
                    If searchItems(0).StartsWith("#Region") Then
                        Dim txtOutput() As String = Nothing
                        ReDim txtOutput(0)
                        ' outIdx starts at -1 so the first increment writes index 0. Rows arrive
                        ' grouped by file, because each file's rows are added together, so each
                        ' file gets one header block. The header is a blank line, the name, then
                        ' dashes of length + 3: "a.vb" gets 7 dashes.
                        Dim outIdx As Integer = -1
                        Dim prevFileName As String = ""
                        ' The text output goes to a new temporary .txt file, which is opened only
                        ' if it exists after the write.
                        Dim exportFile As String = CreateTempDirTempFile(".txt", "", "")
                        For Each row As DataRow In resultsTbl.Rows
                            Dim fileName As String = row.Item("Source_File").ToString
                            Dim codeLine As String = row.Item("Line_of_Code").ToString
                            If fileName <> prevFileName Then
                                outIdx += 1
                                ReDim Preserve txtOutput(outIdx)
                                txtOutput(outIdx) = vbCrLf & fileName & vbCrLf & StrDup(fileName.Length + 3, "-") & vbCrLf
                                prevFileName = fileName
                            End If
                            outIdx += 1
                            ReDim Preserve txtOutput(outIdx)
                            txtOutput(outIdx) = codeLine
                        Next
                        ' Each array element becomes one line, but the header elements contain
                        ' embedded CRLFs, so each header takes several lines in the file.
                        File.WriteAllLines(exportFile, txtOutput)
                        txtOutput = Nothing
                        If File.Exists(exportFile) Then
                            WriteErrorLog("Region Text exported.", "", False)
                            LaunchFile(exportFile, 0, False)
                        End If
                    Else
                        ' The spreadsheet extension depends on the installed Excel version. The
                        ' file is launched only if a path was created and at least one row was
                        ' exported.
                        outputExt = GetExcelExtensionByVersion()
                        exportPath = CreateTempDirTempFile(outputExt, "", "")
                        If exportPath.Length > 0 Then
                            Dim rowsOutput As Integer = ExportDataToSpreadsheet(resultsTbl, exportPath, "CodeSearch", False, False, False)
                            If rowsOutput > 0 Then
                                WriteErrorLog(rowsOutput.ToString & " items exported for selected search criteria", "", False)
                                LaunchFile(exportPath, 0, False)
                            End If
                        End If
                    End If
                End If
            End If
            fldNames = Nothing
            fldTypes = Nothing

        Catch ex As Exception
            ' Any failure is logged through WriteToLog. The Finally block then releases the arrays
            ' and the table on both the success and the error path.
            WriteToLog(ex, True, "")
        Finally
            searchItems = Nothing
            searchTypes = Nothing
            resultsTbl = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Writes a log header describing the search, gets the folder list, then checks each file in
    ''' each folder against the type filter and searches the files that pass. The log header reads
    ''' the form controls directly, not the parameters, so it shows what is on screen.
    ''' </summary>
    Private Sub CodeSearchRunUtil(ByRef resultsTbl As DataTable, ByRef textVals() As String, ByRef types() As String, ByVal folderToSearch As String, ByVal searchSubFolders As Boolean, ByVal ignoreCase As Boolean, ByVal excludeExts As Boolean, Optional ByVal showProgress As Boolean = True)
        Dim fileList() As String = Nothing
        Dim folderList As New ArrayList
        Dim tmpBool As Boolean = False
        Dim cntFiles As Integer = 0
        Dim cntFld As Integer = 0
        Dim cntAll As Integer = 0
        Dim cntCurAll As Integer = 0
        ' The header starts with a line of 50 "=" characters so that each search stands out in the
        ' log.
        Dim strComment As String = vbCrLf & StrDup(50, "="c) & vbCrLf & _
                                   "Beginning Search in " & Me.txtFolder.Text
        If chkSubFldrs.Checked Then strComment &= "    ...Including Sub-Folders"
        strComment &= vbCrLf
        If chkExcludeFldrs.Checked Then
            If lstExcludeFolders.Items.Count > 0 Then
                strComment &= "---Excluding Folders:" & vbCrLf
                For Each Str As String In lstExcludeFolders.Items
                    strComment &= Space(6) & Str & vbCrLf
                Next
                strComment &= vbCrLf
            End If
        End If
        strComment &= "---Searching For: " & vbCrLf & _
                      Space(6) & Me.txtItems.Text & vbCrLf & vbCrLf
        ' The label follows chkExclude, which is the same box CodeSearchBeginSearch passes in as
        ' excludeExts.
        If chkExclude.Checked Then
            strComment &= "---Excluding File Types: " & vbCrLf & _
                          Space(6) & Me.txtTypes.Text & vbCrLf
        Else
            strComment &= "---Searching File Types: " & vbCrLf & _
                          Space(6) & Me.txtTypes.Text & vbCrLf
        End If
        WriteErrorLog(strComment, "", False)

        Try
            If folderToSearch.Length > 0 Then
                folderList.Clear()
                CodeSearchCleanupTypesText()

                ' tmpBool stays True only when every entry in types is empty, and True means every
                ' file is searched without looking at its extension.
                tmpBool = True
                For Each str As String In types
                    If str.Length > 0 Then
                        tmpBool = False
                        Exit For
                    End If
                Next

                'read the file list: directories and sub-folders
                If showProgress Then gWait.ShowProgressBar("Reading directories...")
                ' Files are read only if ReadDirectoryAndSubFolders reports success; otherwise the
                ' method ends with an empty table.
                If ReadDirectoryAndSubFolders(folderList, folderToSearch, searchSubFolders) Then
                    If resultsTbl IsNot Nothing Then
                        For cntFld = 0 To folderList.Count - 1     'each directory
                            If folderList.Item(cntFld).ToString.Length > 0 Then
                                'read the files for this directory
                                If showProgress Then gWait.ShowProgressBar("Reading files from folder " & (cntFld + 1).ToString & _
                                                                        " of " & folderList.Count.ToString)
                                ' GetFiles reads only this one directory, with no recursion;
                                ' subfolders are reached because they are separate entries in
                                ' folderList.
                                fileList = Directory.GetFiles(folderList.Item(cntFld).ToString)
                                If fileList IsNot Nothing Then
                                    ' cntAll is the file count of the current folder, so the "file
                                    ' x of y" progress text starts again for each folder.
                                    cntAll = fileList.Length
                                    For cntCurAll = 0 To fileList.GetUpperBound(0)
                                        If fileList(cntCurAll).Length > 0 Then
                                            Dim searchFile As Boolean = False
                                            Dim filePathLwr As String = fileList(cntCurAll).ToLower
                                            'check file type if not going to search all files
                                            If tmpBool Then
                                                searchFile = True
                                            Else
                                                ' In exclude mode a file is searched unless its path
                                                ' ends with one of the types. With types {".txt"},
                                                ' "a.txt" is skipped and "b.vb" is searched. The
                                                ' designer rule below applies only in include mode.
                                                If excludeExts Then
                                                    searchFile = True
                                                    For Each str As String In types
                                                        If filePathLwr.EndsWith(str) Then     'file ext
                                                            searchFile = False
                                                            Exit For
                                                        End If
                                                    Next
                                                Else
                                                    For Each str As String In types
                                                        'for .vb files ignore *.designer.vb
                                                        If str = ".vb" Then
                                                            If filePathLwr.EndsWith(".vb") And Not filePathLwr.EndsWith("designer.vb") Then
                                                                searchFile = True
                                                                Exit For
                                                            End If
                                                        Else
                                                            If filePathLwr.EndsWith(str) Then     'file ext
                                                                searchFile = True
                                                                Exit For
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            End If

                                            'read each File
                                            If searchFile Then
                                                ' The file's index within its folder and the
                                                ' folder's file count are passed on for the progress
                                                ' text only.
                                                CodeSearchCheckFilesForValues(resultsTbl, textVals, fileList(cntCurAll), cntCurAll, cntAll, ignoreCase, showProgress)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        Next
                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            ' The Finally block clears the progress bar and restores the cursor whether the search
            ' finished or failed.
            fileList = Nothing
            folderList.Clear()
            gWait.ShowProgressBar("")
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Reads the whole file, trims each line, and adds rows to the shared table. Item_No is the
    ''' table's row count plus one, so numbers keep going across all files. Line_No is the 1-based
    ''' line number stored as text. An exception is caught here, so one unreadable file is logged
    ''' and the search moves on to the next file.
    ''' </summary>
    Private Sub CodeSearchCheckFilesForValues(ByRef resultsTbl As DataTable, ByRef textVals() As String, ByVal filePath As String, ByVal curIdx As Integer, ByVal fileCount As Integer, ByVal ignoreCase As Boolean, Optional ByVal showProgress As Boolean = True)
        Dim content() As String = Nothing
        Dim fName As String = IO.Path.GetFileName(filePath)
        Dim cntLines As Integer = 0

        Try
            content = IO.File.ReadAllLines(filePath)
            If content IsNot Nothing Then
                If showProgress Then gWait.ShowProgressBar("Searching " & content.GetUpperBound(0).ToString & _
                                                        " of code in File " & (curIdx + 1).ToString & _
                                                        " of " & fileCount.ToString)

                'special case for "#Region"
                If textVals(0).StartsWith("#Region") Then
                    Dim copyText As Boolean = False
                    ' Both the region text and each line are trimmed, so indentation is ignored.
                    ' The match is exact and case-sensitive whatever ignoreCase is set to.
                    Dim regionText As String = textVals(0).Trim
                    For cntLines = 0 To content.GetUpperBound(0)
                        content(cntLines) = content(cntLines).Trim
                        ' Once a line equals the region text, copyText stays True. Every later
                        ' line is added, including blank ones, until the first "#End Region" line,
                        ' which is added before the loop ends. If no "#End Region" follows,
                        ' copying runs to the end of the file.
                        If content(cntLines) = regionText Then copyText = True
                        If copyText Then 'add this entry
                            Dim tmpRow As DataRow = resultsTbl.NewRow
                            tmpRow.Item("Item_No") = resultsTbl.Rows.Count + 1
                            tmpRow.Item("Source_Path") = filePath
                            tmpRow.Item("Source_File") = fName
                            tmpRow.Item("Line_No") = (cntLines + 1).ToString
                            tmpRow.Item("Search_Text") = regionText
                            tmpRow.Item("Line_of_Code") = content(cntLines)
                            resultsTbl.Rows.Add(tmpRow)
                            If content(cntLines) = "#End Region" Then Exit For
                        End If
                    Next

                Else 'search for regular text values
                    ' Regular mode tests each non-empty trimmed line against every non-empty
                    ' search value. A line that matches two values gives two rows, one for each
                    ' value.
                    For cntLines = 0 To content.GetUpperBound(0)
                        content(cntLines) = content(cntLines).Trim
                        If content(cntLines).Length > 0 Then
                            For Each str As String In textVals
                                If str.Length > 0 Then
                                    Dim searchVal As String = str.Trim
                                    Dim codeLine As String = content(cntLines)
                                    ' Only local copies are lowercased, so the stored Line_of_Code
                                    ' keeps its original case. The stored Search_Text is the value
                                    ' as given, not the trimmed copy used for matching.
                                    If ignoreCase Then
                                        codeLine = codeLine.ToLower
                                        searchVal = searchVal.ToLower
                                    End If
                                    'check each value
                                    If codeLine.Contains(searchVal) Then
                                        Dim idx As Integer = resultsTbl.Rows.Count + 1
                                        Dim tmpRow As DataRow = resultsTbl.NewRow
                                        tmpRow.Item("Item_No") = idx
                                        tmpRow.Item("Source_Path") = filePath
                                        tmpRow.Item("Source_File") = fName
                                        tmpRow.Item("Line_No") = (cntLines + 1).ToString
                                        tmpRow.Item("Search_Text") = str
                                        tmpRow.Item("Line_of_Code") = content(cntLines)
                                        resultsTbl.Rows.Add(tmpRow)
                                    End If
                                End If
                            Next
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            content = Nothing
        End Try
    End Sub

#End Region

#End Region

#Region " DB Utils Tab "

#Region " Constants "

#End Region

#Region " Form Level Methods "

    ''' <summary>
    ''' Index 0 is a blank item, so the default selection runs no utility. ReadDBSettings must come
    ''' after the list is filled, because it checks the saved index against Items.Count.
    ''' </summary>
    Private Sub InitializeDBUtils()
        With cboDBUtility
            .Items.Clear()
            .Items.Add("")
            .Items.Add(DBUTIL_READSCHEMA)
            .Items.Add(DBUTIL_READSYSOBJECTS)
            .Items.Add(DBUTIL_COMPARETABLES)
            .Items.Add(DBUTIL_RECORDCOUNTS)
            .Items.Add(DBUTIL_COPYSQLDB)
            .Items.Add(DBUTIL_DBTEXTSEARCH)
        End With

        ReadDBSettings()
    End Sub

    ''' <summary>
    ''' Saves the settings, then deletes the files in the temp directory. On Error Resume Next skips
    ''' any file that cannot be deleted, for example one still open in another program. The
    ''' directory itself is removed only if no files are left.
    ''' </summary>
    Private Sub CloseDBUtils()
        On Error Resume Next
        SaveDBSettings()

        'cleanup - delete all files from Temp Directory
        Dim tmpPath As String = GetTempDirectory()
        If Directory.Exists(tmpPath) Then
            Dim files() As String = Directory.GetFiles(tmpPath)
            Dim i As Integer = 0
            For i = 0 To files.GetUpperBound(0)
                File.Delete(files(i))
            Next
            files = Directory.GetFiles(tmpPath)
            If files Is Nothing Then
                Directory.Delete(tmpPath)
            ElseIf files.Length = 0 Then
                Directory.Delete(tmpPath)
            End If
        End If
    End Sub

    ''' <summary>
    ''' The saved utility index is used only if it is numeric and below the item count; otherwise it
    ''' falls back to 0, the blank item. A saved "9" with seven items gives 0.
    ''' </summary>
    Private Sub ReadDBSettings()
        On Error Resume Next
        Const DBUTIL_DEFAULT As Integer = 0

        txtPath1.Text = gPrefs.UserPrefRead(_sectionKey, PREF_PATH1, False)
        txtLogin1.Text = gPrefs.UserPrefRead(_sectionKey, PREF_LOGIN1, False)
        txtPwd1.Text = gPrefs.UserPrefRead(_sectionKey, PREF_PWD1, False)

        txtPath2.Text = gPrefs.UserPrefRead(_sectionKey, PREF_PATH2, False)
        txtLogin2.Text = gPrefs.UserPrefRead(_sectionKey, PREF_LOGIN2, False)
        txtPwd2.Text = gPrefs.UserPrefRead(_sectionKey, PREF_PWD2, False)

        Dim dbUtilVal As String = gPrefs.UserPrefRead(_sectionKey, PREF_DBUTIL, False)
        Dim utilIdx As Integer = DBUTIL_DEFAULT
        If dbUtilVal.Length > 0 Then
            If IsNumeric(dbUtilVal) Then
                utilIdx = CInt(dbUtilVal)
                If utilIdx >= cboDBUtility.Items.Count Then utilIdx = DBUTIL_DEFAULT
            End If
        End If
        cboDBUtility.SelectedIndex = utilIdx
    End Sub

    ''' <summary>
    ''' Empty boxes are not saved, so clearing a box leaves the earlier saved value, which
    ''' ReadDBSettings puts back next time.
    ''' </summary>
    Private Sub SaveDBSettings()
        On Error Resume Next
        If txtPath1.Text.Length > 0 Then gPrefs.UserPrefSave(_sectionKey, PREF_PATH1, txtPath1.Text, False)
        If txtLogin1.Text.Length > 0 Then gPrefs.UserPrefSave(_sectionKey, PREF_LOGIN1, txtLogin1.Text, False)
        If txtPwd1.Text.Length > 0 Then gPrefs.UserPrefSave(_sectionKey, PREF_PWD1, txtPwd1.Text, False)

        If txtPath2.Text.Length > 0 Then gPrefs.UserPrefSave(_sectionKey, PREF_PATH2, txtPath2.Text, False)
        If txtLogin2.Text.Length > 0 Then gPrefs.UserPrefSave(_sectionKey, PREF_LOGIN2, txtLogin2.Text, False)
        If txtPwd2.Text.Length > 0 Then gPrefs.UserPrefSave(_sectionKey, PREF_PWD2, txtPwd2.Text, False)

        ' The index is saved rather than the text, so the item order in InitializeDBUtils must
        ' stay the same for a saved index to mean the same utility.
        If cboDBUtility.SelectedIndex > -1 Then
            gPrefs.UserPrefSave(_sectionKey, PREF_DBUTIL, cboDBUtility.SelectedIndex.ToString, False)
        End If
    End Sub

    ''' <summary>
    ''' The utility is chosen by matching the combo text against the DBUTIL_ constants; the blank
    ''' item falls to Case Else. The text search needs ValidateSourceConnection1 to build _conn1
    ''' first, and runs only if that string is not empty.
    ''' </summary>
    Private Sub btnDBUtility_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDBUtility.Click
        On Error Resume Next
        Select Case cboDBUtility.Text
            Case DBUTIL_READSCHEMA
                AnalyzeTableSchema(False)
            Case DBUTIL_READSYSOBJECTS
                AnalyzeTableSchema(True)
            Case DBUTIL_COMPARETABLES
                CompareTableSchema()
            Case DBUTIL_RECORDCOUNTS
                CountTableRecords()
            Case DBUTIL_COPYSQLDB
                CopySQLDatabase()
            Case DBUTIL_DBTEXTSEARCH
                If ValidateSourceConnection1() Then
                    If _conn1.Length > 0 Then RunTextSearch(_conn1)
                End If
            Case Else
                MessageBox.Show("Please choose the Utility from the list.", _
                                "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Select
    End Sub

    ''' <summary>
    ''' The schema read disables Panel2; every other choice, the blank one included, enables it.
    ''' </summary>
    Private Sub cboDBUtility_SelectedValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDBUtility.SelectedValueChanged
        On Error Resume Next
        Select Case cboDBUtility.Text
            Case DBUTIL_READSCHEMA
                Panel2.Enabled = False
            Case Else
                Panel2.Enabled = True
        End Select
    End Sub

#End Region

#Region " Methods "

#Region " General Methods "

    ''' <summary>
    ''' The ByRef arguments change only when the user picks a database. The login and password are
    ''' then taken from the mData temporary fields that the open call has just set.
    ''' </summary>
    Private Function OpenDatabase(ByRef dbName As String, ByRef loginName As String, ByRef loginPwd As String) As Boolean
        Dim exclPath As String = ""
        Dim prevDB As String = dbName
        Dim retBool As Boolean = False

        Dim tmpDB As String = mData.CreateOrOpenDatabaseByUser(exclPath, False, True)
        If tmpDB.Length > 0 Then
            dbName = tmpDB
            loginName = mData._TMPExternalLoginName
            loginPwd = mData._TMPExternalLoginPwd
            retBool = True
        End If

        Return retBool
    End Function

    ''' <summary>
    ''' An empty connection string counts as failure. The message depends on the path: any path
    ''' containing "SQL" in any case gets the login message, so "C:\data\mysql.mdb" gets the login
    ''' message rather than the .MDB password message.
    ''' </summary>
    Private Sub VerifyConnection(ByVal thisDB As String, ByVal loginName As String, ByVal loginPwd As String)
        On Error Resume Next
        'check if valid connection (no file password needed)
        Dim conn As String = CreateConnectionString(thisDB, loginName, loginPwd, True, False, False, True, True)
        If conn.Length = 0 Then
            Dim tmpStr As String = ""
            Select Case (thisDB.ToUpper.Contains("SQL"))       'SQL and SQLEXP
                Case True   'is SQL or SQLEXP
                    tmpStr = "Unable to connect to this database with the current login name/password. "
                Case Else
                    If thisDB.ToUpper.EndsWith(".MDB") Then
                        tmpStr = "Unable to connect to this database with the current password. "
                    Else
                        tmpStr = "Unable to access the data in this source; does the file still exists? "
                    End If
            End Select
            MessageBox.Show(tmpStr & "Please check that this information is correct, then click the checkmark button again to test.", _
                            "No Connection", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Else
            MessageBox.Show("Connection Verified!", _
                            "Connection OK", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub

    ''' <summary>
    ''' CSV and TXT sources are converted to a new temporary spreadsheet and its path is returned;
    ''' any other type is returned as it is. An empty return means failure, and callers stop when
    ''' they get one.
    ''' </summary>
    Private Function ConvertTextFileToExcel(ByVal sourcePath As String) As String
        Dim retPath As String = ""
        Dim srcType As String = DatabaseTypeFromPath(sourcePath, False)

        Try
            Select Case srcType
                Case FileTypeCSV, FileTypeTXT
                    Dim fileExt As String = GetExcelExtensionByVersion()
                    ' Jumping to NextExit returns the still-empty retPath, which callers read as
                    ' failure.
                    If fileExt.Length = 0 Then GoTo NextExit
                    Dim newPath As String = CreateTempDirTempFile(fileExt, "", "")
                    If Not gMSExcel.ConvertFileToSpreadsheet(sourcePath, newPath, "", False, "", True) Then
                        MessageBox.Show("Unable to read " & sourcePath & ".", _
                                        "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        GoTo NextExit
                    End If
                    retPath = newPath
                Case Else
                    retPath = sourcePath
            End Select

        Catch ex As Exception
            retPath = ""
            WriteToLog(ex, True, "")
        End Try

NextExit:
        Return retPath
    End Function

#End Region

#Region " Database Search Tab "

#Region " Browse and Search Buttons "

    ''' <summary>
    ''' Checks the values currently in the boxes without saving them.
    ''' </summary>
    Private Sub btnVerify1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerify1.Click
        On Error Resume Next
        Dim db As String = txtPath1.Text
        Dim usr As String = txtLogin1.Text
        Dim pwd As String = txtPwd1.Text
        VerifyConnection(db, usr, pwd)
    End Sub

    Private Sub btnBrowse1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse1.Click
        Dim db As String = txtPath1.Text
        Dim usr As String = txtLogin1.Text
        Dim pwd As String = txtPwd1.Text
        ' The boxes change only when OpenDatabase reports that a database was picked, so
        ' cancelling leaves the current values in place.
        If OpenDatabase(db, usr, pwd) Then
            txtPath1.Text = db
            txtLogin1.Text = usr
            txtPwd1.Text = pwd
        End If
    End Sub

    Private Sub btnPwd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPwd1.Click
        On Error Resume Next
        With txtPwd1
            ' Switches between masked and plain text; setting PasswordChar to Nothing gives the
            ' zero character, which shows the text plainly.
            If CStr(.PasswordChar) = "*" Then
                .PasswordChar = Nothing
            Else
                .PasswordChar = "*"c
            End If
        End With
    End Sub

    ''' <summary>
    ''' Builds _conn1 from the source 1 boxes, using the converted spreadsheet path for CSV or TXT
    ''' sources while txtPath1 keeps the original path. Returns True only when a non-empty
    ''' connection string was built.
    ''' </summary>
    Private Function ValidateSourceConnection1() As Boolean
        Dim blnOK As Boolean = False
        Dim srcPath As String = Me.txtPath1.Text
        Dim blnExcludePwd As Boolean = False

        Try
            Me.Cursor = Cursors.WaitCursor
            If srcPath.Length = 0 Then
                MessageBox.Show("Please click the 'Browse' button and choose database.", _
                                "No Database Selected", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                btnBrowse1.Select()
                GoTo NextExit
            End If

            srcPath = ConvertTextFileToExcel(srcPath)
            If srcPath.Length = 0 Then GoTo NextExit

            ' The password is left out of the connection string only when both the login and the
            ' password are empty.
            If txtLogin1.Text.Length = 0 And txtPwd1.Text.Length = 0 Then blnExcludePwd = True
            _conn1 = CreateConnectionString(srcPath, txtLogin1.Text, txtPwd1.Text, blnExcludePwd, False, False, True, True)
            If _conn1.Length = 0 Then
                MessageBox.Show("Unable to connect to this data source with the current login information.", _
                                "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                GoTo NextExit
            End If

            blnOK = True
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

NextExit:
        ' On success the wait cursor is left on for the utility that follows, so callers must
        ' reset it, as AnalyzeTableSchema does in its Finally block.
        If Not blnOK Then Me.Cursor = Cursors.Default
        Return blnOK
    End Function

#End Region

#Region " Source 2 Browse and Search Buttons "

    Private Sub btnVerify2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVerify2.Click
        On Error Resume Next
        Dim db As String = txtPath2.Text
        Dim usr As String = txtLogin2.Text
        Dim pwd As String = txtPwd2.Text
        VerifyConnection(db, usr, pwd)
    End Sub

    Private Sub btnBrowse2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowse2.Click
        Dim db As String = txtPath2.Text
        Dim usr As String = txtLogin2.Text
        Dim pwd As String = txtPwd2.Text
        If OpenDatabase(db, usr, pwd) Then
            txtPath2.Text = db
            txtLogin2.Text = usr
            txtPwd2.Text = pwd
        End If
    End Sub

    Private Sub btnPwd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPwd2.Click
        On Error Resume Next
        With txtPwd2
            If CStr(.PasswordChar) = "*" Then
                .PasswordChar = Nothing
            Else
                .PasswordChar = "*"c
            End If
        End With
    End Sub

    ''' <summary>
    ''' The same steps as source 1, but for the source 2 boxes and _conn2. The wait cursor is left
    ''' as it was set on every exit, so callers restore it themselves.
    ''' </summary>
    Private Function ValidateSourceConnection2() As Boolean
        Dim blnOK As Boolean = False
        Dim srcPath As String = Me.txtPath2.Text

        Try
            Me.Cursor = Cursors.WaitCursor
            If Me.txtPath2.Text.Length = 0 Then
                MessageBox.Show("Please click the 'Browse' button and choose database.", _
                                "No Database Selected", _
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
                btnBrowse2.Select()
                GoTo NextExit
            End If

            srcPath = ConvertTextFileToExcel(srcPath)
            If srcPath.Length = 0 Then GoTo NextExit
            Dim blnExcludePwd As Boolean = False
            If Me.txtLogin2.Text.Length = 0 And Me.txtPwd2.Text.Length = 0 Then blnExcludePwd = True

            _conn2 = mData.CreateConnectionString(srcPath, Me.txtLogin2.Text, Me.txtPwd2.Text, blnExcludePwd, False, False, True, True)
            If _conn2.Length = 0 Then
                MessageBox.Show("Unable to connect to this data source with the current login information.", _
                                "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                GoTo NextExit
            End If

            blnOK = True
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

NextExit:
        Return blnOK
    End Function

#End Region

#End Region

#Region " Analyze Tab "

    ''' <summary>
    ''' Validates source 1, fills srcTbl, and exports it to a spreadsheet that is then opened. Only
    ''' SQL and SQLEXP sources with readSystemObjectsOnly set read system objects through _conn1;
    ''' every other case, including non-SQL sources with the flag set, goes through
    ''' AnalyzeTableSchemaNonSQL.
    ''' </summary>
    Private Sub AnalyzeTableSchema(ByVal readSystemObjectsOnly As Boolean)
        Dim tmpFile As String = CreateTempDirTempFile(".txt", "", "")
        Dim srcTbl As DataTable = Nothing

        Try
            If ValidateSourceConnection1() Then
                Dim srcPath As String = txtPath1.Text
                Dim srcType As String = DatabaseTypeFromPath(srcPath, False)

                'check for SQLEX reading only system objects
                Select Case srcType
                    Case FileTypeSQL, FileTypeSQLEXP
                        If readSystemObjectsOnly Then
                            ShowProgressBar("Please wait... reading objects...")
                            srcTbl = ReadAllSQLSchemaObjects(_conn1)
                            GoTo ContinueOutputData
                        End If
                End Select

                ' srcTbl is passed in here and checked afterwards; if it is still Nothing after
                ' this call, nothing is shown or exported.
                AnalyzeTableSchemaNonSQL(srcTbl, srcPath, srcType)

ContinueOutputData:
                ShowProgressBar("")
                If srcTbl IsNot Nothing Then
                    ' An empty table gets a message and a log entry; a non-empty one is exported
                    ' under the sheet name "SQLSchemaObjects" in both modes.
                    If srcTbl.Rows.Count = 0 Then
                        Me.Cursor = Cursors.Default
                        WriteErrorLog("No results found for system objects", "", False)
                        MessageBox.Show("No readable data was found.", _
                                        "Results", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        Dim exportPath As String
                        Dim outputExt As String = GetExcelExtensionByVersion()
                        exportPath = CreateTempDirTempFile(outputExt, "", "")
                        If exportPath.Length > 0 Then
                            Dim rowsOutput As Integer = ExportDataToSpreadsheet(srcTbl, exportPath, _
                                                                                "SQLSchemaObjects", True, False, False)
                            If rowsOutput > 0 Then
                                WriteErrorLog(rowsOutput.ToString & " items exported for selected search criteria", "", False)
                                LaunchFile(exportPath, 0, False)
                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ShowProgressBar("")
            Me.Cursor = Cursors.Default
            WriteToLog(ex, True, "")
        Finally
            ' The Finally block clears the progress bar and cursor again, including after the
            ' catch has already done so, so the dialog never stays in the waiting state.
            ShowProgressBar("")
            Me.Cursor = Cursors.Default
        End Try
    End Sub

#End Region

#End Region

#End Region

End Class
