' Backs a toolkit dialog whose list of general utilities runs one developer task per entry:
' licence key codes and IDs, zip and unzip, prefs cleanup, code line counts, file listings and
' HTML scraping. btnRunGenUtil_Click dispatches on the selected item's text to the private helpers
' here or to the shared g* and mData objects. Most helpers ask for paths through gDialogs, end
' early on an empty answer, and show results by message box, clipboard or a launched temp file.
' Errors are logged through gLogs rather than raised. A separate File Reader section persists its
' folder through gPrefs under _sectionKey via paired Initialize and Close calls.
Imports System.IO

Partial Friend Class dlgToolkit
    Inherits baseDlg
#Region "Local Variables"
#End Region
#Region "Generic Utilities"
    ''' <summary>
    ''' Shared by the Run button and a double-click on the list. Dispatch compares the item's
    ''' display text with each Case literal, so renaming a list entry without changing its Case here
    ''' makes it fall to Case Else and do nothing.
    ''' </summary>
    Private Sub btnRunGenUtil_Click(sender As Object, e As System.EventArgs) Handles btnRunGenUtil.Click, lstGenUtils.DoubleClick
        Try
            With lstGenUtils
                If .SelectedIndex > -1 Then
                    Select Case .SelectedItem.ToString
                        ' Each branch either calls a local helper or hands off to a shared object;
                        ' any exception from a branch is written to the log by the Catch below.
                        Case "Create KeyIDs"
                            CreateKeyIDs()
                        Case "Script Manager"
                            mData.ShowScriptManager("", mData.CurrentConnectionString, "")
                        Case "Create Key Codes"
                            gLicense.GenerateKeyCodes(gApp.AppLicenseKey, True)
                        Case "Count Code Lines"
                            CountCodeLines()
                        Case "Text Scrambler"
                            ShowTextScrambler()
                            Exit Sub
                        Case "Read System Info"
                            gFiles.WriteSystemInfoToFile(True, True)
                        Case "Create Backdoor Password"
                            ' A non-empty password is placed on the clipboard and also shown in
                            ' the message text; an empty result does nothing.
                            Dim password As String = gText.CreateRandomPassword(True)
                            If password.Length > 0 Then
                                Clipboard.SetText(password)
                                MessageBox.Show("The password, '" & password & "', is on the clipboard.", "Password Created", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        Case "Convert HTML To Variable Text"
                            ConvertHTMLToText()
                        Case "Read File Info"
                            ReadFileInfoInFolder()
                        Case "Read File Create Date & Size"
                            ReadFileDateSize()
                        Case "Validate Key Code"
                            ' InputBox returns an empty string on Cancel, so cancelling either
                            ' prompt ends the branch without validating.
                            Dim keyCode As String = InputBox("Enter KeyCode:", "Enter Value")
                            If keyCode.Length > 0 Then
                                Dim appName As String = InputBox("Enter AppName:", "Enter Value", gApp.AppTitleCustom)
                                If appName.Length > 0 Then
                                    Dim msg As String = "This keycode has been successfully validated."
                                    If Not gLicense.ValidateKeyCode(keyCode, appName) Then
                                        msg = "This keycode is not VALID for " & appName & "."
                                    End If
                                    MessageBox.Show(msg, "Results", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                End If
                            End If
                        Case "Zip Folder"
                            ZipUnzipFolder(True)
                        Case "Zip (Unzip) Folder"
                            ZipUnzipFolder(False)
                        Case "Cleanup Prefs File for Release"
                            CleanupPrefsFile()
                        Case "Create Framework Code"
                            gDevTools.CreateFrameworkCode("")
                        ' Matched against the value of the DBUTIL_COPYSQLDB constant rather than a
                        ' literal, so the list entry must equal that constant's text.
                        Case DBUTIL_COPYSQLDB
                            mData.CopySQLDatabase()
                        Case "Export BDF Table to Excel"
                            mData.ReadBDFFiles()
                        Case "Read Data Through Query Builder"
                            mData.ReadDataThroughQueryBuilder()
                        Case Else
                            Exit Sub
                    End Select
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Creates a new scrambler dialog for each call and hands control to its ShowTextScrambler
    ''' method; the local reference is cleared once that call returns or fails.
    ''' </summary>
    Private Sub ShowTextScrambler()
        Dim scrambler As New dlgScrambler
        Try
            scrambler.ShowTextScrambler()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            scrambler = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Copies a chosen prefs .ini file to a new location without its machine-specific keys and
    ''' sections, then opens the result. The last source and destination paths are remembered under
    ''' "ConvertPrefs" so the two dialogs start there next time.
    ''' </summary>
    Private Sub CleanupPrefsFile()
        Dim pref1 As String = gPrefs.ReadSetting("ConvertPrefs", PREF_PATH1, False)
        Dim pref2 As String = gPrefs.ReadSetting("ConvertPrefs", PREF_PATH2, False)
        Dim sourceFilePath As String = gDialogs.ShowOpenDialog("Choose the Prefs File to Convert", "*.ini", pref1, False)
        Dim destinFilePath As String = ""
        Dim lines() As String = Nothing
        Dim skipLines As Boolean = False
        'list is not comprehensive, just picks out the biggies
        Dim badNames As String = "ServerName=|DatabaseName=|ConvertPrefs=|SQLServerList=|SQLDatabaseList=|SQLServerName=|SQLRoleName=|SQLRolePassword=|PrefDatabaseList=|SourceFilter=|LastImport=|LastSQLDatabase=|LastOpenDatabase=|DatabaseList=|LastSQLServer=|Path1=|Pwd1=|Path2=|Pwd2=|LastKey=|LastLogin=|LastItem=|LastProject=|LastImportTable=|LastExportType=|HiddenColumns="
        Dim arrNames() As String = badNames.Split(CChar("|"))
        Dim x As Integer = 0
        Try
            If sourceFilePath.Length > 0 Then
                ' The source path is saved only after the user picks a file, and the destination
                ' only after a save path is chosen.
                Call gPrefs.SaveSetting("ConvertPrefs", PREF_PATH1, sourceFilePath, False)
                destinFilePath = gDialogs.ShowSaveDialog("Choose Final Location", "*.ini", pref2, "prefs.ini", True, "")
                If destinFilePath.Length > 0 Then
                    Call gPrefs.SaveSetting("ConvertPrefs", PREF_PATH2, destinFilePath, False)
                    lines = File.ReadAllLines(sourceFilePath)

                    'now loop thru array and remove unwanted settings

                    For x = 0 To lines.GetUpperBound(0)
                        ' Trimmed lines are what get written, so the output loses all leading and
                        ' trailing whitespace.
                        Dim line As String = lines(x).Trim
                        If line.Contains("EqualsPrompt=") Or line.Contains("-DEF=") Then
                            line = ""
                        ElseIf line = "[NETBIOS]" Or line = "[NetBios]" Or line = "[DataSettings]" Or line = "[ServerPrompt]" Then
                            line = ""
                        ElseIf line.StartsWith("[Code") And line.EndsWith("]") Then
                            line = ""
                            skipLines = True
                        ElseIf line.StartsWith("[") And line.EndsWith("]") Then
                            ' The leading CrLf puts a blank line before each kept section header
                            ' in the written file.
                            line = vbCrLf & line
                            skipLines = False
                        Else
                            For Each s As String In arrNames
                                If line.StartsWith(s) Then
                                    line = ""
                                    Exit For
                                End If
                            Next
                        End If
                        ' Applied after the matching above, so inside a skipped block even a kept
                        ' line is emptied.
                        If skipLines Then line = ""

                        ' A literal pipe inside a setting is swapped for this marker because pipes
                        ' are used below as the join and split separator. The marker is turned
                        ' back into a pipe after the split.
                        If line.Contains("|") Then line = line.Replace("|", "@@@@####^^^")
                        lines(x) = line
                    Next

                    'now 'join' to string then split where needed
                    Dim strLines As String = String.Join("|", lines)
                    strLines = strLines.TrimStart("|"c)
                    strLines = strLines.TrimEnd("|"c)
                    ' Each pass roughly halves a run of pipes. Three passes collapse runs of up to
                    ' eight into one, so the example ends as CrLf[Main]|Size=3|CrLf[Other]. A run
                    ' of nine or more leaves an empty line.
                    strLines = strLines.Replace("||", "|")
                    strLines = strLines.Replace("||", "|")
                    strLines = strLines.Replace("||", "|")
                    lines = strLines.Split(CChar("|"))

                    For x = 0 To lines.GetUpperBound(0)
                        lines(x) = lines(x).Replace("@@@@####^^^", "|")
                    Next

                    ' An existing destination is deleted first and then fully rewritten;
                    ' WriteAllLines ends each array entry with a newline.
                    If File.Exists(destinFilePath) Then File.Delete(destinFilePath)
                    File.WriteAllLines(destinFilePath, lines)
                    gFiles.LaunchFile(destinFilePath, 0, False)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            lines = Nothing
            arrNames = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Zips/Unzips a folder (with its Sub Folders).
    ''' </summary>
    Private Sub ZipUnzipFolder(ByVal zipIt As Boolean)
        Dim sourceFolder As String = ""
        Dim destinFolder As String = ""
        Try
            ' The zip branch asks for the folder first and then for the archive path. The unzip
            ' branch reverses this: destinFolder holds the chosen .zip file and sourceFolder the
            ' folder to extract into.
            If zipIt Then
                'choose folder to zip
                sourceFolder = gDialogs.ShowOpenFolder("Choose the folder to Zip.", "")
                If sourceFolder.Length > 0 Then
                    'define where to place zip file
                    destinFolder = gDialogs.ShowSaveDialog("Choose where to save the Zip file.", ".zip", "", "", True, "")
                    If destinFolder.Length > 0 Then
                        Dim msg As String = ""
                        ' CompressFolder's Boolean result only picks the message text; the same
                        ' information icon is shown either way.
                        If gFileZip.CompressFolder(sourceFolder, destinFolder) Then
                            msg = "The folder was successfully zipped."
                        Else
                            msg = "Please check the folder; an error may have occurred."
                        End If
                        MessageBox.Show(msg, "Done!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            Else
                'choose file to unzip
                destinFolder = gDialogs.ShowOpenDialog("Choose the file to unzip.", ".zip", "", False)
                If destinFolder.Length > 0 Then
                    'define where to put unzipped files
                    sourceFolder = gDialogs.ShowOpenFolder("Choose where to UnZip the File.", "")
                    If sourceFolder.Length > 0 Then
                        Dim msg As String = ""
                        ' Arguments are archive first, then target folder, matching the unzip
                        ' branch's reversed variable roles.
                        If gFileZip.UncompressFolder(destinFolder, sourceFolder) Then
                            msg = "The folder was successfully unzipped."
                        Else
                            msg = "Please check the folder; an error may have occurred."
                        End If
                        MessageBox.Show(msg, "Done!", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Lists name, creation date and time, and size for each chosen file in a temp text file, then
    ''' opens it.
    ''' </summary>
    Private Sub ReadFileDateSize()
        Dim sourceFile As String = gDialogs.ShowOpenDialog("Choose the File", "*.*", "", True)
        Try
            If sourceFile.Length > 0 Then
                ' The dialog result is split on pipes, so a pipe-separated list of paths produces
                ' one block per path; a single path gives one block.
                Dim arr() As String = sourceFile.Split(CChar("|"))
                Dim folderInfo As String = ""
                Dim x As Integer = 0
                For x = 0 To arr.GetUpperBound(0)
                    Dim f As String = arr(x).Trim
                    If f.Length > 0 Then
                        Dim fileInfo As New FileInfo(f)
                        Dim fileDate As String = fileInfo.CreationTime.ToShortDateString & " " & fileInfo.CreationTime.ToShortTimeString
                        ' FormatNumber with zero decimals adds digit grouping, so a 1234567-byte
                        ' file shows as 1,234,567 in the current culture's format.
                        Dim fileSize As String = FormatNumber(fileInfo.Length, 0)
                        fileInfo = Nothing
                        ' Each block is name, date and time, size, then a blank line.
                        folderInfo &= Path.GetFileName(f) & vbCrLf & fileDate & vbCrLf & fileSize & vbCrLf & vbCrLf
                    End If
                Next
                If folderInfo.Length > 0 Then
                    ' The temp file is written and launched only when at least one non-empty path
                    ' produced a block.
                    Dim tempFile As String = gFiles.CreateTempDirTempFile(".txt", "", "")
                    File.WriteAllText(tempFile, folderInfo)
                    If File.Exists(tempFile) Then
                        gFiles.LaunchFile(tempFile, 0, False)
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the requested number of IDs from mData.CreateUniqueID, one per line, and puts them on
    ''' the clipboard. The default answer is 50.
    ''' </summary>
    Private Sub CreateKeyIDs()
        Dim countText As String = InputBox("Enter the number of Keys to create:",
                                     "Create Unique IDs", "50")
        Try
            If countText.Length > 0 Then
                ' Non-numeric text shows a warning and calls this method again for a fresh prompt;
                ' Cancel returns an empty string and ends the chain.
                If IsNumeric(countText) Then
                    ' IsNumeric also accepts text such as "2.5", which Integer.Parse rejects; the
                    ' resulting exception is logged by the Catch. Zero or a negative count runs no
                    ' loop iterations and copies an empty string.
                    Dim numKeys As Integer = Integer.Parse(countText)
                    Dim ctr As Integer = 0
                    Dim keys As String = ""
                    For ctr = 0 To numKeys - 1
                        Dim digits As String = mData.CreateUniqueID()
                        ' An empty ID is skipped, so the clipboard can hold fewer lines than the
                        ' count shown in the title.
                        If digits.Length > 0 Then keys = keys & digits & Environment.NewLine
                    Next

                    My.Computer.Clipboard.SetText(keys)
                    MessageBox.Show("The IDs have been copied to the clipboard.", _
                                    countText & " IDs Created", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                Else
                    MessageBox.Show("Please enter a valid number!", "Not A Number", MessageBoxButtons.OK, _
                                    MessageBoxIcon.Information)
                    Call CreateKeyIDs()
                End If
            End If
        Catch ex As Exception
            gLogs.WriteErrorLog("CreateKeyIDs:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
    End Sub

    ''' <summary>
    ''' Totals code and comment lines across every folder that ReadDirectoryAndSubFolders collects
    ''' under the chosen folder. The same two counters are passed ByRef into CountFileLines for each
    ''' folder, so they accumulate.
    ''' </summary>
    Private Sub CountCodeLines()
        Dim folder As String = gDialogs.ShowOpenFolder("Open Folder", "")
        Dim arr() As String = Nothing
        Dim arrList As New ArrayList
        Dim allLines As Integer = 0
        Dim codeLines As Integer = 0
        Dim cmtLines As Integer = 0
        Dim totLines As Integer = 0
        Dim b As Integer = 0
        Try
            If folder.Length > 0 Then
                If ReadDirectoryAndSubFolders(arrList, folder, True) Then
                    For b = 0 To arrList.Count - 1
                        If arrList(b).ToString.Length > 0 Then
                            ' Only the files directly in each listed folder are read here;
                            ' subfolders are covered because they appear as their own entries in
                            ' arrList.
                            arr = Directory.GetFiles(arrList(b).ToString)
                            CountFileLines(arr, codeLines, cmtLines)
                        End If
                    Next
                End If

                ' The results are built and shown even when the folder scan returns False, in
                ' which case all counts are zero.
                allLines = codeLines + cmtLines
                Dim msg As String = "Total Lines of Code:" & vbCrLf & "The results are: " & vbCrLf & "Code Lines:  " & FormatNumber(codeLines, 0) & vbCrLf & "Comment Lines:  " & FormatNumber(cmtLines, 0) & vbCrLf & "Total Lines:  " & FormatNumber(allLines, 0)
                Clipboard.SetText(msg)
                MessageBox.Show(msg, "Results", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            gLogs.WriteErrorLog("CountCodeLines:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            arr = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Adds to codeCtr and cmtCtr from the files whose extension is in the list; other files jump
    ''' to the label at the loop end. The Finally sets files to Nothing, which also clears the
    ''' caller's array because it is ByRef.
    ''' </summary>
    Private Sub CountFileLines(ByRef files() As String, ByRef codeCtr As Integer, ByRef cmtCtr As Integer)
        Dim lines() As String = Nothing
        Dim ext As String = ""
        Dim allLines As Integer = 0
        Dim x As Integer = 0
        Dim ctr As Integer = 0
        Try
            If files IsNot Nothing Then
                For x = 0 To files.GetUpperBound(0)
                    Dim fExt As String = Path.GetExtension(files(x))
                    ' The extension is lower-cased first, so ".VB" and ".vb" are both counted.
                    Select Case fExt.ToLower
                        Case ".resx", ".vb", ".bas", ".frm", ".frx", ".cls" '' & DON'T FORGET TO ADD NEW EXTENSIONS HERE OR ELSE VB FILES WON'T BE INCLUDED!!
                        Case Else
                            GoTo followTheYellowBrickRoad
                    End Select

                    lines = File.ReadAllLines(files(x))
                    If lines IsNot Nothing Then
                        For ctr = 0 To lines.GetUpperBound(0)
                            lines(ctr) = lines(ctr).Trim
                            If lines(ctr).Length > 0 Then
                                ' After trimming, a line whose first character is an apostrophe
                                ' counts as a comment; any other non-blank line counts as code. So
                                ' "  ' note" is a comment while "x = 1 ' note" and a REM line are
                                ' code. Blank lines count toward neither.
                                If lines(ctr).Substring(0, 1) = "'" Then
                                    cmtCtr += 1
                                Else
                                    codeCtr += 1
                                End If
                                allLines = cmtCtr + codeCtr
                            End If
                        Next
                    End If
' Target of the GoTo above; it skips reading a file with an unlisted extension and moves on to the
' next one.
followTheYellowBrickRoad:
                Next
            End If
        Catch ex As Exception
            gLogs.WriteErrorLog("CountFileLines:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            files = Nothing
            lines = Nothing
        End Try
    End Sub

#End Region
#Region "File Reader"
    ''' <summary>
    ''' Builds one sorted, duplicate-free list of every file under the chosen folder and its
    ''' collected subfolders. It fills a table with each file's folder, name, size and three
    ''' timestamps, exports it to an Excel file in the temp folder, and opens that file.
    ''' </summary>
    Private Sub ReadFileInfoInFolder()
        Dim folder As String = gDialogs.ShowOpenFolder("Open Folder", "")
        Dim filesArr() As String = Nothing
        Dim foldersList As New ArrayList
        Dim filesList As New ArrayList
        Dim x As Integer = 0
        Dim y As Integer = 0
        Try
            If folder.Length > 0 Then
                Dim currFolder As String = folder
                filesList.Clear()
                If ReadDirectoryAndSubFolders(foldersList, folder, True) Then
                    For x = 0 To foldersList.Count - 1
                        If foldersList(x).ToString.Length > 0 Then
                            filesArr = Directory.GetFiles(foldersList(x).ToString)
                            If filesArr IsNot Nothing Then
                                For y = 0 To filesArr.GetUpperBound(0)
                                    If filesArr(y).Length > 0 Then
                                        ' ArrayList.Contains is a linear search, so de-duplication
                                        ' costs grow with the square of the file count.
                                        If Not filesList.Contains(filesArr(y)) Then
                                            filesList.Add(filesArr(y))
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next

                    If filesList.Count > 0 Then
                        ' Sort uses the default string comparer on full paths, so files end up
                        ' grouped by folder path.
                        filesList.Sort()
                        Dim colNames() As String = "Item_No|Folder_Name|File_Name|File_Size|Date_Created|Date_Last_Modified|Date_Last_Accessed".Split("|"c)
                        ' Types are given as text per column and must line up one-to-one with
                        ' colNames above.
                        Dim colTypes() As String = "INT|VARCHAR|VARCHAR|INT|VARCHAR|VARCHAR|VARCHAR".Split("|"c)
                        Dim tblHoldings As DataTable = mData.CreateEmptyTable(colNames, colTypes, "FileInfo", False)
                        If tblHoldings IsNot Nothing Then
                            For x = 0 To filesList.Count - 1
                                Dim rowHolding As DataRow = tblHoldings.NewRow
                                ' Item_No is assigned after sorting, so it runs 1, 2, 3 in path
                                ' order.
                                rowHolding("Item_No") = x + 1
                                Dim folderPath As String = Path.GetDirectoryName(CStr(filesList.Item(x)))
                                rowHolding("Folder_Name") = folderPath
                                rowHolding("File_Name") = Path.GetFileName(CStr(filesList.Item(x)))
                                Dim fileInfo As New FileInfo(filesList.Item(x).ToString)
                                rowHolding("File_Size") = fileInfo.Length
                                ' The dates are stored as text in the short date and time format
                                ' of the current culture, matching the VARCHAR column types.
                                rowHolding("Date_Created") = fileInfo.CreationTime.ToShortDateString & " " & fileInfo.CreationTime.ToShortTimeString
                                rowHolding("Date_Last_Modified") = fileInfo.LastWriteTime.ToShortDateString & " " & fileInfo.LastWriteTime.ToShortTimeString
                                rowHolding("Date_Last_Accessed") = fileInfo.LastAccessTime.ToShortDateString & " " & fileInfo.LastAccessTime.ToShortTimeString
                                tblHoldings.Rows.Add(rowHolding)
                            Next

                            'add to spreadsheet
                            Dim msExt As String = gMSExcel.GetExcelExtensionByVersion()
                            Dim exportFile As String = gFiles.CreateTempDirTempFile(msExt, "", "")
                            If exportFile.Length > 0 Then
                                Dim result As Integer = gMSExcel.ExportDataToSpreadsheet(tblHoldings, exportFile, "FileInfo", False, False, False)
                                ' The export result is treated as a row count. The file is logged
                                ' and launched only when it is above zero.
                                If result > 0 Then
                                    gLogs.WriteErrorLog(result.ToString & " items exported for selected search criteria", "", False)
                                    gFiles.LaunchFile(exportFile, 0, False)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteErrorLog("GenericUtilsReadProjectInfo:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            filesArr = Nothing
            ' Both lists are cleared in Finally whether or not the export succeeded.
            foldersList.Clear()
            filesList.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Reads a chosen HTML file line by line and cleans each line's text in the local s: comment
    ''' lines are passed over, span tags split across two lines are joined, span markup is removed
    ''' and double quotes are doubled as inside a VB string literal.
    ''' </summary>
    Private Sub ConvertHTMLToText()
        Dim sourceFile As String = gDialogs.ShowOpenDialog("Select the HTML Page To Read", ".htm", "", False)
        Dim commentStart As String = "<!"
        Dim commentEnd As String = "-->"
        Dim x As Integer = 0

        Try
            If sourceFile.Length > 0 Then
                Dim lines() As String = File.ReadAllLines(sourceFile)
                For x = 0 To lines.GetUpperBound(0)
                    ' The progress text is updated once per line and cleared with an empty string
                    ' after the loop.
                    gWait.ShowProgressBar("Line " & (x + 1).ToString & "...")

                    Dim s As String = lines(x).Trim
                    If s.Length > 0 Then
                        ' Both conditions must be false to enter, so a line is passed over when it
                        ' starts with "<!" or ends with "-->".
                        If Not s.StartsWith(commentStart) And Not s.EndsWith(commentEnd) Then
                            s = s.Replace("�", "")
                            ' Joins a tag split over two lines. For "Hello <span" followed by "
                            ' class='x'>World", the text after the first ">" on the next line
                            ' ("World") is appended to "Hello", giving "HelloWorld". The next line
                            ' is then emptied so it is not handled again.
                            If s.EndsWith("<span") Then
                                Dim nextLine As String = lines(x + 1)
                                nextLine = nextLine.Replace("�", "")
                                Dim idx As Integer = nextLine.IndexOf(">")
                                ' A ">" at position 0 fails the idx > 0 test, so such a next line
                                ' is appended whole, including the ">".
                                If idx > 0 Then
                                    nextLine = nextLine.Substring(idx + 1).Trim
                                End If
                                s = s.Replace("<span", "").Trim
                                s &= nextLine
                                lines(x + 1) = ""
                            End If

                            ' Same joining as above for a line ending with the start of a display
                            ' style attribute. A line ending in plain "<span" does not reach this
                            ' case, because its ending differs.
                            If s.EndsWith("<span style='display:") Then
                                Dim nextLine As String = lines(x + 1)
                                nextLine = nextLine.Replace("�", "")
                                Dim idx As Integer = nextLine.IndexOf(">")
                                If idx > 0 Then
                                    nextLine = nextLine.Substring(idx + 1).Trim
                                End If
                                s = s.Replace("<span style='display:", "").Trim
                                s &= nextLine
                                lines(x + 1) = ""
                            End If

                            s = s.Replace("<span style='display:none'>", "")
                            s = s.Replace("</span>", "")
                            ' Each double quote becomes two, the escaping VB uses inside string
                            ' literals.
                            s = s.Replace("""", """""")
                        End If
                    End If
                Next
                gWait.ShowProgressBar("")
                lines = Nothing
            End If
        Catch ex As Exception
            gLogs.WriteErrorLog("ConvertHTMLToText:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
    End Sub
#End Region
#Region "Textbox Events"
    ''' <summary>
    ''' One handler for double-clicks on both txtTypes and txtItems. The sender is cast to a
    ''' TextBox, and its current text, font and colour are passed to the editor. Whatever the editor
    ''' returns replaces the box's text.
    ''' </summary>
    Private Sub ShowTextEditor(sender As Object, e As System.EventArgs) Handles txtTypes.DoubleClick, txtItems.DoubleClick
        Dim txt As TextBox = DirectCast(sender, TextBox)
        Try
            txt.Text = gDialogs.ShowTextEditor(txt.Text, True, txt.Font, txt.ForeColor.ToArgb, "Edit Info", False, True, True, 32767)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
#End Region
#Region "File Reader"
    ''' <summary>
    ''' Called when the File Reader is opened; it only loads the saved folder into the text box.
    ''' </summary>
    Private Sub InitializeFileReader()
        Call ReadFileReaderSettings()
    End Sub

    ''' <summary>
    ''' Counterpart of InitializeFileReader; it stores the folder when the reader is closed.
    ''' </summary>
    Private Sub CloseFileReader()
        Call SaveFileReaderSettings()
    End Sub

    Private Sub ReadFileReaderSettings()
        Dim s As String = ""
        Try
            ' Reads FileReader_Folder from the section named by _sectionKey;
            ' SaveFileReaderSettings writes the same key.
            Me.txtFileReaderFolder.Text = gPrefs.ReadSetting(_sectionKey, "FileReader_Folder", False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub SaveFileReaderSettings()
        Dim s As String = ""
        Try
            s = Me.txtFileReaderFolder.Text.Trim
            ' Only a non-blank folder is saved, so clearing the box leaves the previously stored
            ' folder in place.
            If s.Length > 0 Then gPrefs.SaveSetting(_sectionKey, "FileReader_Folder", s, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnFileReaderBrowse_Click(sender As Object, e As System.EventArgs) Handles btnFileReaderBrowse.Click
        Try
            ' The dialog opens at the folder already in the box; an empty result from Cancel
            ' leaves the box unchanged.
            Dim s As String = gDialogs.ShowOpenFolder("Choose the Top Level Folder", Me.txtFileReaderFolder.Text)
            If s.Length > 0 Then Me.txtFileReaderFolder.Text = s
        Catch ex As Exception
            ' Unlike the other handlers here, this one shows the exception text in a message box
            ' instead of writing it to the log.
            MessageBox.Show(ex.Message & vbCrLf & ex.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End Try
    End Sub

    Private Sub btnFileReaderRun_Click(sender As Object, e As System.EventArgs) Handles btnFileReaderRun.Click
        ' ReadFileInfoInFolder asks for its folder through its own dialog.
        Call ReadFileInfoInFolder()
    End Sub
#End Region
#Region "Table Relationships"
    ''' <summary>
    ''' Initialize and Close delegate to the read and save routines for the table relationship
    ''' settings, following the same pattern as the File Reader.
    ''' </summary>
    Private Sub InitializeTableRelationships()
        Call ReadTableRelationshipSettings()
    End Sub

    Private Sub CloseTableRelationships()
        Call SaveTableRelationshipSettings()
    End Sub
#Region "Form Level Items"
    ''' <summary>
    ''' A double-click removes the selected entry from the include list. On Error Resume Next
    ''' ignores any failure during the removal.
    ''' </summary>
    Private Sub lstRelInclude_DoubleClick(sender As Object, e As System.EventArgs) Handles lstRelInclude.DoubleClick
        On Error Resume Next
        With Me.lstRelInclude
            If .SelectedIndex > -1 Then Call .Items.RemoveAt(.SelectedIndex)
        End With
    End Sub
    ''' <summary>
    ''' Same removal behaviour as for lstRelInclude, applied to the exclude list.
    ''' </summary>
    Private Sub lstRelExclude_DoubleClick(sender As Object, e As System.EventArgs) Handles lstRelExclude.DoubleClick
        On Error Resume Next
        With Me.lstRelExclude
            If .SelectedIndex > -1 Then Call .Items.RemoveAt(.SelectedIndex)
        End With
    End Sub
#End Region
#End Region
End Class
