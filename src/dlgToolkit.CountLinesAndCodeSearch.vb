' Provides the dialog's code tools: a find/replace over .vb files, a line counter that exports
' per-file or per-application counts to a spreadsheet, and the settings and extension helpers for
' a code search. The find/replace and the counter both gather folders through
' ReadDirectoryAndSubFolders, which walks the tree and lists each folder once with a trailing
' backslash from CheckSeparator. They then collect every .vb file from those folders before
' reading any of them. btnCountCodeLines_Click builds an empty table, and CountLinesInFiles fills
' it, or swaps it for a summary through its ByRef parameter, before the handler exports it.
' InitializeCodeSearch loads the search settings from user preferences into the controls and
' CloseCodeSearch saves them back, using "1" and "0" for check boxes and a "|"-joined string for
' the excluded folders.
Partial Friend Class dlgToolkit
    Inherits baseDlg

    ''' <summary>
    ''' Rewrites each .vb file under folderToSearch and all its subfolders whose text the pairs
    ''' change, keeping the file's encoding. Returns True when at
    ''' least one file was written. An exception is logged and ends the run, and the files already
    ''' processed stay changed.
    ''' </summary>
    Private Function RunFindReplaceUtility(ByRef findList As List(Of String), ByRef replaceList As List(Of String), folderToSearch As String) As Boolean
        ' answer is set only after a file is actually written, so a run that changes nothing
        ' returns False.
        Dim answer As Boolean = False
        ' m_subFolders receives the whole folder tree, and m_codeFiles receives every .vb path
        ' from it before any file is opened.
        Dim m_subFolders As New ArrayList
        Dim m_codeFiles As New ArrayList

        Dim z As Integer = 0
        Dim idx As Integer = 0

        Try
            CheckSeparator(folderToSearch)

            'read the folder and subfolder list
            If ReadDirectoryAndSubFolders(m_subFolders, folderToSearch, True) Then

                ' The folder list is already flat and holds the start folder plus every nested
                ' folder, so each folder is searched on its own level only.
                For Each folder As String In m_subFolders
                    gWait.ShowProgressBar("Searching " & folder & " for .vb Files...")
                    Dim m_files() As String = IO.Directory.GetFiles(folder, "*.vb")
                    If m_files IsNot Nothing Then
                        If m_files.Length > 0 Then
                            For Each codeFile As String In m_files
                                m_codeFiles.Add(codeFile)
                            Next
                        End If
                        m_files = Nothing
                    End If
                Next
                ' Clears the progress text once file collection ends, before the update pass
                ' begins.
                gWait.ShowProgressBar("")

                If m_codeFiles.Count > 0 Then
                    For Each codeFile As String In m_codeFiles
                        ' The lower-cased name is used only for the progress message.
                        Dim fileTitle As String = IO.Path.GetFileName(codeFile).ToLower
                        Dim fileText As String = ""
                        Dim fileEnc As System.Text.Encoding = Nothing
                        ' With detectEncodingFromByteOrderMarks set to True, a byte order mark
                        ' chooses the encoding and Encoding.Default is used otherwise.
                        ' CurrentEncoding, read after ReadToEnd, reports the encoding actually
                        ' used, and it is handed to WriteAllText so a rewritten file keeps its
                        ' encoding.
                        Using sr As New IO.StreamReader(codeFile, System.Text.Encoding.Default, True)
                            fileText = sr.ReadToEnd()
                            fileEnc = sr.CurrentEncoding
                        End Using
                        ' The original text is kept so that files the pairs leave unchanged are
                        ' not rewritten.
                        Dim origText As String = fileText
                        ' Empty files are skipped and never written.
                        If fileText.Length > 0 Then
                            gWait.ShowProgressBar("Updating " & fileTitle & "...")
                            ' The pairs are applied in list order, each one to the output of the
                            ' previous one, so a later find can match text that an earlier replace
                            ' inserted. For example, the pairs ("a","b") then ("b","c") turn "a"
                            ' into "c". Matching is ordinal and case-sensitive, and replaceList
                            ' needs at least as many entries as findList. An empty find string
                            ' makes String.Replace throw ArgumentException, which ends the run in
                            ' the Catch block.
                            For idx = 0 To findList.Count - 1
                                fileText = fileText.Replace(findList(idx), replaceList(idx))
                            Next
                            ' Writes back only when at least one pair changed the text.
                            If fileText <> origText Then
                                IO.File.WriteAllText(codeFile, fileText, fileEnc)
                                answer = True
                            End If
                            fileText = ""
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            ' answer is not reset here, so a run that wrote some files before failing still
            ' returns True.
            gLogs.WriteErrorLog(".RunFindReplaceUtility Failed" & vbNewLine & ex.Message, ex.ToString, True)
        Finally
            ' The Finally block clears the lists and the progress text on both success and
            ' failure.
            m_subFolders.Clear()
            m_codeFiles.Clear()
            gWait.ShowProgressBar("")
        End Try

        Return answer

    End Function

#Region "AutoCodeSearch"

    ''' <summary>
    ''' Adds startDirectory, with a trailing backslash, to dirList if it exists, then walks the
    ''' subfolders depth-first, so each folder is followed by all of its descendants before its next
    ''' sibling. A start folder that does not exist adds nothing and still returns True. Only an
    ''' exception caught in this call returns False; the result of each nested call is not checked,
    ''' so a nested failure is logged while the outer call returns True.
    ''' </summary>
    Private Function ReadDirectoryAndSubFolders(ByRef dirList As ArrayList, startDirectory As String, searchSubFolders As Boolean) As Boolean

        Dim tempOk As Boolean = True
        Dim tempFolder As String = ""
        Dim idx As Integer = 0
        Dim iFile As Integer = 0

        Try
            ' Normalizing to a trailing "\" makes the Contains checks compare paths in the same
            ' form in which they were added.
            tempFolder = CheckSeparator(startDirectory)

            If IO.Directory.Exists(tempFolder) Then

                ' ArrayList.Contains uses ordinary string equality, which is case-sensitive, so
                ' the same folder spelled in a different case would be listed twice.
                If Not dirList.Contains(tempFolder) Then
                    dirList.Add(tempFolder)
                End If

                If searchSubFolders Then
                    Dim subFolders() As String
                    ' GetDirectories returns full paths of the immediate children only; the depth
                    ' comes from the recursive call below.
                    subFolders = IO.Directory.GetDirectories(tempFolder)
                    'recurse subfolders
                    For iFile = 0 To subFolders.GetUpperBound(0)
                        ' Child paths come back without a trailing separator, so they are
                        ' normalized to match the stored entries.
                        tempFolder = CheckSeparator(subFolders(iFile))
                        ' The child is added here before recursing, so the recursive call finds it
                        ' already listed, skips the add and only walks its children.
                        If Not dirList.Contains(tempFolder) Then
                            dirList.Add(tempFolder)
                            ReadDirectoryAndSubFolders(dirList, tempFolder, searchSubFolders)
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            ' Folders already added stay in dirList even when this call fails.
            tempOk = False
            gLogs.WriteErrorLog("ReadDirectoryAndSubFolders Failed" & vbNewLine & ex.Message, ex.ToString(), True)
        End Try

        Return tempOk

    End Function

    ''' <summary>
    ''' Appends a backslash when it is missing: "C:\Code" becomes "C:\Code\", while "C:\Code\" is
    ''' returned unchanged.
    ''' </summary>
    Private Function CheckSeparator(dirPath As String) As String
        On Error Resume Next

        If dirPath.EndsWith("\") = False Then
            dirPath &= "\"
        End If

        Return dirPath

    End Function


    Private Sub btnCountCodeLines_Click(sender As Object, e As EventArgs) Handles btnCountCodeLines.Click

        Dim topFolder As String = ""
        Dim myTable As DataTable = Nothing
        ' Column names and types are pipe-separated lists that match by position.
        ' CountLinesInFiles writes the rows using these column names.
        Dim myCols As String = "KeyID|Folder_Name|File_Name|Application|Code_Lines|Comment_Lines"
        Dim myTypes As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|INT|INT"

        Try
            ' The trimmed folder text is written back to the box before it is used.
            txtFRFolder.Text = txtFRFolder.Text.Trim
            If txtFRFolder.Text.Length > 0 Then
                topFolder = txtFRFolder.Text
            Else
                MessageBox.Show("Please choose the Top Level folder to search.", "No Folder", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                Exit Sub
            End If

            ' The empty table takes its columns from the two lists above and is filled by
            ' CountLinesInFiles.
            myTable = mData.CreateEmptyTable(myCols, myTypes, "Code_Counts", False)

            Dim summaryOnly As Boolean = chkCountLinesSummary.Checked
            ' myTable is passed ByRef. In summary mode it comes back as a different table holding
            ' the summary columns, one row per application.
            If CountLinesInFiles(myTable, topFolder, summaryOnly) Then

                If myTable.Rows.Count = 0 Then
                    gWait.ShowProgressBar("")
                    Me.Cursor = Cursors.Default
                    gLogs.WriteErrorLog("No results found for selected search criteria")
                    MessageBox.Show("No matching items were found.", "Results", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                    Exit Sub
                End If

                ' The file extension follows the Excel version, and an empty temp path skips the
                ' export.
                Dim fileExt As String = gMSExcel.GetExcelExtensionByVersion
                Dim xlsFile As String = gFiles.CreateTempDirTempFile(fileExt)
                If xlsFile.Length > 0 Then

                    'add all rows to data table & export
                    Dim recs As Integer = gMSExcel.ExportDataToSpreadsheet(myTable, xlsFile, "Code_Counts")
                    ' The result is logged and the file opened only when at least one row was
                    ' exported.
                    If recs > 0 Then
                        gLogs.WriteErrorLog(recs.ToString & " items exported for selected search criteria")

                        'launch excel file
                        gFiles.LaunchFile(xlsFile, 0)
                    End If
                End If
            End If


        Catch ex As Exception
            ' Any failure in validation, counting or export is logged here, and the dialog stays
            ' open.
            gLogs.WriteToLog(ex, True)
        Finally
            myTable = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Collects .vb files the same way as the find/replace and skips any path containing "exclude"
    ''' or "delete". It names the application after the folder that follows "!code_v7", counts code
    ''' and comment lines, and adds one row per file. When summaryOnly is set, the table is then
    ''' replaced by one row per application. Returns True only when the final table has rows.
    ''' </summary>
    Private Function CountLinesInFiles(ByRef resultsTbl As DataTable, folderToSearch As String, summaryOnly As Boolean) As Boolean
        Dim answer As Boolean = False
        Dim m_subFolders As New ArrayList
        Dim m_codeFiles As New ArrayList

        ' lastLine is declared once for the whole run and reset at the start of each file, so the
        ' first line of each file is never treated as a continuation.
        Dim lastLine As String = ""
        ' lstApps records each application name once, in the order first seen, and that order
        ' drives the summary rows.
        Dim lstApps As New List(Of String)
        Dim m As Integer = 0
        Dim x As Integer = 0

        Try
            CheckSeparator(folderToSearch)

            'read the folder and subfolder list
            If ReadDirectoryAndSubFolders(m_subFolders, folderToSearch, True) Then

                For Each folder As String In m_subFolders
                    gWait.ShowProgressBar("Searching " & folder & " for .vb Files...")
                    Dim m_files() As String = IO.Directory.GetFiles(folder, "*.vb")

                    If m_files IsNot Nothing Then
                        If m_files.Length > 0 Then
                            For Each codeFile As String In m_files
                                m_codeFiles.Add(codeFile)
                            Next
                        End If
                        m_files = Nothing
                    End If

                Next
                gWait.ShowProgressBar("")

                If m_codeFiles.Count > 0 Then
                    For Each codeFile As String In m_codeFiles
                        ' The test is case-insensitive and covers the whole path, so a folder name
                        ' such as "Old_Delete" also drops every file beneath it.
                        If codeFile.ToLower.Contains("exclude") = False And codeFile.ToLower.Contains("delete") = False Then

                            Dim fileTitle As String = IO.Path.GetFileName(codeFile)
                            ' ReadAllLines returns one string per line without the line breaks.
                            Dim fileText() As String = IO.File.ReadAllLines(codeFile)
                            Dim cmtCnt As Integer = 0
                            Dim codeCnt As Integer = 0
                            ' "TBD" stays when no path segment equals "!code_v7", and such files
                            ' are still counted under the name "TBD".
                            Dim appName As String = "TBD"

                            'get the pathparts
                            Dim pathParts() As String = codeFile.Split("\"c)
                            ' Splitting on "\" and taking the segment after "!code_v7", compared
                            ' case-insensitively, means "C:\!Code_V7\Billing\Forms\Main.vb" yields
                            ' the application "Billing".
                            m = pathParts.GetUpperBound(0)
                            x = 0
                            Do While x <= m
                                If pathParts(x).ToLower = "!code_v7" Then
                                    appName = pathParts(x + 1)
                                    Exit Do
                                End If
                                x += 1
                            Loop
                            pathParts = Nothing

                            ' These names right under the !code_v7 folder are build and IDE
                            ' folders. Clearing appName drops the file from the counts.
                            Select Case appName.ToLower
                                Case "bin", "obj", "my project", ".vs"
                                    appName = ""
                            End Select

                            ' Files whose application name was cleared produce no row and are
                            ' never added to lstApps.
                            If appName.Length > 0 Then

                                If fileText IsNot Nothing Then
                                    gWait.ShowProgressBar("Reading " & fileTitle & "...")
                                    m = fileText.GetUpperBound(0)
                                    lastLine = ""
                                    x = 0
                                    Do While x <= m
                                        Dim str As String = fileText(x).Trim
                                        ' Each trimmed line counts as a comment when it starts
                                        ' with an apostrophe or "MessageBox". Otherwise it counts
                                        ' as code unless the previous trimmed line ends with "&"
                                        ' or ",", which marks it as a continuation. Blank lines
                                        ' count as code. Comment lines also update lastLine.
                                        ' Trace: `Dim s = "a" &`, then `"b"`, then a blank line
                                        ' gives code 2 and comments 0, because `"b"` follows "&".
                                        If str.StartsWith("'") Or str.StartsWith("MessageBox") Then
                                            cmtCnt += 1

                                        ElseIf lastLine.EndsWith("&") = False And lastLine.EndsWith(",") = False Then
                                            codeCnt += 1
                                        End If
                                        lastLine = str
                                        x += 1
                                    Loop
                                End If

                                ' Folder_Name gets a trailing "\" so it matches the folder format
                                ' used elsewhere in this file.
                                Dim aRow As DataRow = resultsTbl.NewRow
                                aRow("KeyID") = mData.CreateUniqueID
                                aRow("Folder_Name") = IO.Path.GetDirectoryName(codeFile) & "\"
                                aRow("File_Name") = fileTitle
                                aRow("Application") = appName
                                aRow("Code_Lines") = codeCnt
                                aRow("Comment_Lines") = cmtCnt
                                resultsTbl.Rows.Add(aRow)

                                If lstApps.Contains(appName) = False Then
                                    lstApps.Add(appName)
                                End If

                            End If
                        End If
                    Next
                End If
            End If

            ' Summary mode builds a new table with one row per entry in lstApps, summing that
            ' application's file rows.
            If resultsTbl.Rows.Count > 0 And summaryOnly = True Then
                Dim newCols As String = "KeyID|Application|Code_Lines|Comment_Lines|Total_Lines"
                Dim newTypes As String = "VARCHAR|VARCHAR|INT|INT|INT"
                Dim newTbl As DataTable = mData.CreateEmptyTable(newCols, newTypes, "Code_Stats", False)
                gWait.ShowProgressBar("Creating Summary data...")
                m = lstApps.Count - 1
                x = 0
                Do While x <= m
                    Dim allCodeCnt As Integer = 0
                    Dim allCommCnt As Integer = 0

                    ' Single quotes are doubled so the name is valid inside a DataTable filter
                    ' literal: "Team's Tools" becomes "Application = 'Team''s Tools'".
                    Dim filter As String = "Application = '" & lstApps(x).Replace("'", "''") & "'"
                    ' Compute returns DBNull when no row matches, and IsNumeric(DBNull) is False,
                    ' so the count stays 0 in that case.
                    Dim sumValue As Object = resultsTbl.Compute("SUM(Code_Lines)", filter)
                    If sumValue IsNot Nothing Then
                        If IsNumeric(sumValue) = True Then
                            allCodeCnt = CInt(sumValue)
                        End If
                    End If

                    sumValue = resultsTbl.Compute("SUM(Comment_Lines)", filter)
                    If sumValue IsNot Nothing Then
                        If IsNumeric(sumValue) = True Then
                            allCommCnt = CInt(sumValue)
                        End If
                    End If

                    Dim aRow As DataRow = newTbl.NewRow
                    aRow("KeyID") = mData.CreateUniqueID
                    aRow("Application") = lstApps(x)
                    aRow("Code_Lines") = allCodeCnt
                    aRow("Comment_Lines") = allCommCnt
                    ' Total_Lines is the sum of the two counts. For example, 1200 code lines and
                    ' 300 comment lines give 1500.
                    aRow("Total_Lines") = allCodeCnt + allCommCnt
                    newTbl.Rows.Add(aRow)

                    x += 1
                Loop

                ' Assigning the copy to the ByRef parameter replaces the caller's per-file table
                ' with the summary table.
                resultsTbl = newTbl.Copy
                newTbl = Nothing
                gWait.ShowProgressBar("")

            End If

            ' answer depends only on the rows in the final table, so an empty result returns False
            ' just as a failure does.
            answer = (resultsTbl.Rows.Count > 0)

        Catch ex As Exception
            ' Rows added before the failure remain in resultsTbl, but answer stays False.
            gLogs.WriteErrorLog("RunCountCodeLines Failed" & vbNewLine & ex.Message, ex.ToString, True)
        Finally
            m_subFolders.Clear()
            m_codeFiles.Clear()
            lstApps.Clear()
            gWait.ShowProgressBar("")
        End Try

        Return answer

    End Function


#Region "AutoCodeSearch"

    ''' <summary>
    ''' On Error Resume Next lets each preference load on its own, so one failing read does not stop
    ''' the others. SubFolders, IgnoreCase and TrimSpaces default to on when nothing is saved, and
    ''' ExcludeTypes defaults to off. ExcludeFolders has no default, so any value other than "1"
    ''' leaves it off.
    ''' </summary>
    Private Sub InitializeCodeSearch()
        On Error Resume Next

        Dim response As String = gPrefs.UserPrefRead(_keyCS, "SubFolders")
        If response.Length = 0 Then
            response = "1"
        End If
        chkSubFldrs.Checked = (response = "1")

        response = gPrefs.UserPrefRead(_keyCS, "IgnoreCase")
        If response.Length = 0 Then
            response = "1"
        End If
        chkCase.Checked = (response = "1")

        response = gPrefs.UserPrefRead(_keyCS, "TrimSpaces")
        If response.Length = 0 Then
            response = "1"
        End If
        chkSpaces.Checked = (response = "1")

        response = gPrefs.UserPrefRead(_keyCS, "ExcludeTypes")
        If response.Length = 0 Then
            response = "0"
        End If
        chkExclude.Checked = (response = "1")

        ' A saved top folder that no longer exists is dropped, which also leaves the Run button
        ' disabled at the end of this method.
        response = gPrefs.UserPrefRead(_keyCS, "TopFolder")
        If response.Length > 0 Then
            If IO.Directory.Exists(response) = False Then
                response = ""
            End If
        End If
        txtFolder.Text = response

        response = gPrefs.UserPrefRead(_keyCS, "SearchText")
        txtItems.Text = response

        response = gPrefs.UserPrefRead(_keyCS, "FileTypes")
        txtTypes.Text = response

        ' Both exclude-folder buttons follow the check box, the same rule
        ' chkExcludeFldrs_CheckedChanged applies later.
        response = gPrefs.UserPrefRead(_keyCS, "ExcludeFolders")
        chkExcludeFldrs.Checked = (response = "1")
        btnSearchFldrAdd.Enabled = (response = "1")
        btnSearchFldrDel.Enabled = (response = "1")

        ' The list is cleared first so that repeated loading does not duplicate entries.
        lstExcludeFolders.Items.Clear()
        response = gPrefs.UserPrefRead(_keyCS, "ExcludedFoldersList")

        If response.Length > 0 Then
            ' The string is split on "|", matching the join in CloseCodeSearch. Saved folders that
            ' no longer exist are dropped without notice.
            Dim stuff() As String = response.Split("|"c)
            With lstExcludeFolders
                For Each fld As String In stuff
                    If IO.Directory.Exists(fld) Then
                        .Items.Add(fld)
                    End If
                Next
            End With
            stuff = Nothing
        End If

        ' Run is enabled only when a top folder was restored.
        btnCodeSearchRun.Enabled = (txtFolder.Text.Length > 0)

    End Sub

    ''' <summary>
    ''' Writes each setting back in the format InitializeCodeSearch reads: "1" or "0" for the check
    ''' boxes, raw text for the text boxes, and a "|"-joined list of excluded folders.
    ''' </summary>
    Private Sub CloseCodeSearch()
        On Error Resume Next
        Dim response As String = "0"
        If chkSubFldrs.Checked = True Then
            response = "1"
        End If
        gPrefs.UserPrefSave(_keyCS, "SubFolders", response)

        response = "0"
        If chkExclude.Checked = True Then
            response = "1"
        End If
        gPrefs.UserPrefSave(_keyCS, "ExcludeTypes", response)

        response = "0"
        If chkCase.Checked = True Then
            response = "1"
        End If
        gPrefs.UserPrefSave(_keyCS, "IgnoreCase", response)

        response = "0"
        If chkSpaces.Checked = True Then
            response = "1"
        End If
        gPrefs.UserPrefSave(_keyCS, "TrimSpaces", response)

        gPrefs.UserPrefSave(_keyCS, "FileTypes", txtTypes.Text)
        gPrefs.UserPrefSave(_keyCS, "TopFolder", txtFolder.Text)
        gPrefs.UserPrefSave(_keyCS, "SearchText", txtItems.Text)

        response = "0"
        If chkExcludeFldrs.Checked = True Then
            response = "1"
        End If
        gPrefs.UserPrefSave(_keyCS, "ExcludeFolders", response)

        ' Each folder is followed by "|" and the last one is trimmed, so {"C:\A", "C:\B"} is saved
        ' as "C:\A|C:\B". An empty list saves as "".
        response = ""
        For Each folder As String In lstExcludeFolders.Items
            response &= folder & "|"
        Next
        response = response.TrimEnd("|"c)

        gPrefs.UserPrefSave(_keyCS, "ExcludedFoldersList", response)

    End Sub

    ''' <summary>
    ''' Normalizes the extension list to lower case, with a leading dot on each entry and ", "
    ''' between entries. For example, "VB, .Cs ,txt" becomes ".vb, .cs, .txt". An empty or blank box
    ''' is left empty.
    ''' </summary>
    Private Sub CodeSearchCleanupTypesText()

        Dim myTypes() As String = Nothing
        Dim m As Integer = 0
        Dim x As Integer = 0

        Try
            txtTypes.Text = txtTypes.Text.Trim
            If txtTypes.Text.Length > 0 Then
                myTypes = txtTypes.Text.Split(","c)
                m = myTypes.GetUpperBound(0)
                x = 0
                Do While x <= m
                    ' Lower-casing lets the extension buttons' case-sensitive Contains checks find
                    ' entries however they were typed.
                    myTypes(x) = myTypes(x).ToLower.Trim
                    If myTypes(x).StartsWith(".") = False Then
                        myTypes(x) = "." & myTypes(x)
                    End If
                    x += 1
                Loop
                txtTypes.Text = String.Join(", ", myTypes)
            End If

        Catch ex As Exception
            gLogs.WriteErrorLog(".CleanupTypesText Failed" & vbNewLine & ex.Message, ex.ToString(), True)
        Finally
            myTypes = Nothing
        End Try

    End Sub

    Private Sub btnClearFileTypes_Click(sender As Object, e As EventArgs) Handles btnClearFileTypes.Click
        txtTypes.Text = ""
    End Sub

    ''' <summary>
    ''' Appends each listed extension that is not already present, then ticks chkExclude even if
    ''' nothing was added. The presence test is a substring match on the whole text, so an existing
    ''' ".docx" also counts as ".doc" being present.
    ''' </summary>
    Private Sub btnExclude_Click(sender As Object, e As EventArgs) Handles btnExclude.Click
        Dim comma As String = ""
        Try
            CodeSearchCleanupTypesText()

            If txtTypes.Text.Contains(".doc") = False Then comma &= ".doc, "
            If txtTypes.Text.Contains(".docx") = False Then comma &= ".docx, "
            If txtTypes.Text.Contains(".xls") = False Then comma &= ".xls, "
            If txtTypes.Text.Contains(".xlsx") = False Then comma &= ".xlsx, "
            If txtTypes.Text.Contains(".xlsm") = False Then comma &= ".xlsm, "
            If txtTypes.Text.Contains(".exe") = False Then comma &= ".exe, "
            If txtTypes.Text.Contains(".log") = False Then comma &= ".log, "
            If txtTypes.Text.Contains(".dll") = False Then comma &= ".dll, "
            If txtTypes.Text.Contains(".ocx") = False Then comma &= ".ocx, "
            If txtTypes.Text.Contains(".mdb") = False Then comma &= ".mdb, "
            If txtTypes.Text.Contains(".jpg") = False Then comma &= ".jpg, "
            If txtTypes.Text.Contains(".bmp") = False Then comma &= ".bmp, "
            If txtTypes.Text.Contains(".gif") = False Then comma &= ".gif, "
            If txtTypes.Text.Contains(".tif") = False Then comma &= ".tif, "
            If txtTypes.Text.Contains(".eps") = False Then comma &= ".eps, "
            If txtTypes.Text.Contains(".pdb") = False Then comma &= ".pdb, "
            If txtTypes.Text.Contains(".msi") = False Then comma &= ".msi, "
            If txtTypes.Text.Contains(".zip") = False Then comma &= ".zip, "
            If txtTypes.Text.Contains(".snk") = False Then comma &= ".snk, "
            If txtTypes.Text.Contains(".rdl") = False Then comma &= ".rdl, "
            If txtTypes.Text.Contains(".dat") = False Then comma &= ".dat, "
            If txtTypes.Text.Contains(".bak") = False Then comma &= ".bak, "
            If txtTypes.Text.Contains(".svn-base") = False Then comma &= ".svn-base, "
            If txtTypes.Text.Contains(".rpt") = False Then comma &= ".rpt, "

            ' The collected text ends in ", ". Trim removes the space and TrimEnd removes the
            ' comma: ".doc, .docx, " becomes ".doc, .docx". It is then joined to any existing text
            ' with ", ".
            If comma.Length > 0 Then
                comma = comma.Trim
                comma = comma.TrimEnd(","c)
                If txtTypes.Text.Length > 0 Then
                    txtTypes.Text &= ", " & comma
                Else
                    txtTypes.Text = comma
                End If
            End If

            chkExclude.Checked = True

        Catch ex As Exception
            gLogs.WriteErrorLog(".Adding Excluded Extensions Failed" & vbNewLine & ex.Message, ex.ToString(), True)
        End Try

    End Sub

    ''' <summary>
    ''' Builds and joins its additions the same way as btnExclude_Click, but leaves chkExclude as it
    ''' is.
    ''' </summary>
    Private Sub btnVB6_Click(sender As Object, e As EventArgs) Handles btnVB6.Click
        Dim comma As String = ""
        Try
            CodeSearchCleanupTypesText()
            If txtTypes.Text.Contains(".cls") = False Then comma &= ".cls, "
            If txtTypes.Text.Contains(".ctl") = False Then comma &= ".ctl, "
            If txtTypes.Text.Contains(".bas") = False Then comma &= ".bas, "
            If txtTypes.Text.Contains(".vbp") = False Then comma &= ".vbp, "
            If txtTypes.Text.Contains(".vbw") = False Then comma &= ".vbw, "
            If txtTypes.Text.Contains(".frm") = False Then comma &= ".frm, "
            If txtTypes.Text.Contains(".frx") = False Then comma &= ".frx, "
            If txtTypes.Text.Contains(".ini") = False Then comma &= ".ini, "

            If comma.Length > 0 Then
                comma = comma.Trim
                comma = comma.TrimEnd(","c)
                If txtTypes.Text.Length > 0 Then
                    txtTypes.Text &= ", " & comma
                Else
                    txtTypes.Text = comma
                End If
            End If

        Catch ex As Exception
            gLogs.WriteErrorLog(".Adding VB6 Extensions Failed" & vbNewLine & ex.Message, ex.ToString(), True)
        End Try

    End Sub

    ''' <summary>
    ''' Each extension is checked and appended one at a time, so every test sees the additions made
    ''' before it. The length test decides whether a ", " separator is needed.
    ''' </summary>
    Private Sub btnVBNet_Click(sender As Object, e As EventArgs) Handles btnVBNet.Click
        Try
            CodeSearchCleanupTypesText()
            If txtTypes.Text.Contains(".vb") = False Then
                If txtTypes.Text.Length > 0 Then
                    txtTypes.Text &= ", .vb"
                Else
                    txtTypes.Text &= ".vb"
                End If
            End If
            If txtTypes.Text.Contains(".sln") = False Then
                If txtTypes.Text.Length > 0 Then
                    txtTypes.Text &= ", .sln"
                Else
                    txtTypes.Text &= ".sln"
                End If
            End If
            If txtTypes.Text.Contains(".sou") = False Then
                If txtTypes.Text.Length > 0 Then
                    txtTypes.Text &= ", .sou"
                Else
                    txtTypes.Text &= ".sou"
                End If
            End If

        Catch ex As Exception
            gLogs.WriteErrorLog(".Adding VB.NET Extensions Failed" & vbNewLine & ex.Message, ex.ToString(), True)
        End Try
    End Sub

    ''' <summary>
    ''' The substring test means an existing ".csproj" or ".css" also counts as ".cs" being present,
    ''' so ".cs" is then not added.
    ''' </summary>
    Private Sub btnCSNet_Click(sender As Object, e As EventArgs) Handles btnCSNet.Click
        Try
            CodeSearchCleanupTypesText()
            If txtTypes.Text.Contains(".cs") = False Then
                If txtTypes.Text.Length > 0 Then
                    txtTypes.Text &= ", .cs"
                Else
                    txtTypes.Text &= ".cs"
                End If
            End If
            If txtTypes.Text.Contains(".sln") = False Then
                If txtTypes.Text.Length > 0 Then
                    txtTypes.Text &= ", .sln"
                Else
                    txtTypes.Text &= ".sln"
                End If
            End If
            If txtTypes.Text.Contains(".sou") = False Then
                If txtTypes.Text.Length > 0 Then
                    txtTypes.Text &= ", .sou"
                Else
                    txtTypes.Text &= ".sou"
                End If
            End If
            If txtTypes.Text.Contains(".csproj") = False Then
                If txtTypes.Text.Length > 0 Then
                    txtTypes.Text &= ", .csproj"
                Else
                    txtTypes.Text &= ".csproj"
                End If
            End If
            If txtTypes.Text.Contains(".user") = False Then
                If txtTypes.Text.Length > 0 Then
                    txtTypes.Text &= ", .user"
                Else
                    txtTypes.Text &= ".user"
                End If
            End If

        Catch ex As Exception
            gLogs.WriteErrorLog(".Adding C#.NET Extensions Failed" & vbNewLine & ex.Message, ex.ToString(), True)
        End Try

    End Sub

    Private Sub btnASP_Click(sender As Object, e As EventArgs) Handles btnASP.Click
        Try
            CodeSearchCleanupTypesText()
            ' ".asp" is a substring of ".aspx", so an existing ".aspx" keeps ".asp" from being
            ' added. The same applies to ".htm" and ".html" below.
            If txtTypes.Text.Contains(".asp") = False And txtTypes.Text.Contains(".aspx") = False Then
                If txtTypes.Text.Length > 0 Then
                    txtTypes.Text &= ", .asp"
                Else
                    txtTypes.Text &= ".asp"
                End If
            End If
            If txtTypes.Text.Contains(".aspx") = False Then
                If txtTypes.Text.Length > 0 Then
                    txtTypes.Text &= ", .aspx"
                Else
                    txtTypes.Text &= ".aspx"
                End If
            End If
            If txtTypes.Text.Contains(".css") = False Then
                If txtTypes.Text.Length > 0 Then
                    txtTypes.Text &= ", .css"
                Else
                    txtTypes.Text &= ".css"
                End If
            End If
            If txtTypes.Text.Contains(".htm") = False And txtTypes.Text.Contains(".html") = False Then
                If txtTypes.Text.Length > 0 Then
                    txtTypes.Text &= ", .htm"
                Else
                    txtTypes.Text &= ".htm"
                End If
            End If
            If txtTypes.Text.Contains(".html") = False Then
                If txtTypes.Text.Length > 0 Then
                    txtTypes.Text &= ", .html"
                Else
                    txtTypes.Text &= ".html"
                End If
            End If

        Catch ex As Exception
            gLogs.WriteErrorLog(".Adding ASP Extensions Failed" & vbNewLine & ex.Message, ex.ToString(), True)
        End Try
    End Sub

    Private Sub btnSearchFolder_Click(sender As Object, e As EventArgs) Handles btnSearchFolder.Click
        'save last folder value
        Dim lastFolder As String = txtFolder.Text
        ' The picker opens at the current folder. An empty result clears the box and disables Run.
        txtFolder.Text = gDialogs.ShowOpenFolder("Select Top Level Folder", txtFolder.Text)
        btnCodeSearchRun.Enabled = (txtFolder.Text.Length > 0)

        ' The exclude list is cleared when the new path sorts before the old one. For example,
        ' choosing "C:\Code" after "C:\Code\App" clears it, because the shorter prefix sorts
        ' first.
        If txtFolder.Text < lastFolder Then
            'clear previous folders to exclude
            lstExcludeFolders.Items.Clear()
        End If

    End Sub

    ''' <summary>
    ''' Accepts a folder only when it lies inside the search folder and is not already listed; the
    ''' duplicate test is an exact string match.
    ''' </summary>
    Private Sub btnSearchFldrAdd_Click(sender As Object, e As EventArgs) Handles btnSearchFldrAdd.Click
        Dim parentDir As String = gDialogs.ShowOpenFolder("Select Folder To Exclude", txtFolder.Text)
        If parentDir.Length > 0 Then
            If lstExcludeFolders.Items.Contains(parentDir) = False Then
                ' Both paths get a trailing "\" before the comparison, so "C:\Code2\" is not
                ' treated as inside "C:\Code\". The comparison ignores case.
                If CheckSeparator(parentDir).StartsWith(CheckSeparator(txtFolder.Text), StringComparison.OrdinalIgnoreCase) Then
                    lstExcludeFolders.Items.Add(parentDir)
                Else
                    MessageBox.Show("This directory is NOT within the Search Folder.",
                                    "Invalid Path", Windows.Forms.MessageBoxButtons.OK, Windows.Forms.MessageBoxIcon.Information)
                End If
            End If
        End If
    End Sub

    Private Sub btnSearchFldrDel_Click(sender As Object, e As EventArgs) Handles btnSearchFldrDel.Click
        With lstExcludeFolders
            ' Does nothing when no item is selected.
            If .SelectedIndex > -1 Then
                .Items.RemoveAt(.SelectedIndex)
            End If
        End With
    End Sub

    ''' <summary>
    ''' Keeps the add and remove buttons enabled only while excluding folders is turned on.
    ''' </summary>
    Private Sub chkExcludeFldrs_CheckedChanged(sender As Object, e As EventArgs) Handles chkExcludeFldrs.CheckedChanged
        btnSearchFldrAdd.Enabled = chkExcludeFldrs.Checked
        btnSearchFldrDel.Enabled = chkExcludeFldrs.Checked
    End Sub


    ''' <summary>
    ''' The Run button hands the whole search to CodeSearchBeginSearch.
    ''' </summary>
    Private Sub btnStart_Click(sender As Object, e As EventArgs) Handles btnCodeSearchRun.Click
        CodeSearchBeginSearch()
    End Sub

#End Region

#End Region

End Class
