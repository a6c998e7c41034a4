' Implements the Find/Replace tab of the toolkit dialog, plus the dialog's own open and close
' sequence that runs every tab's setup and teardown. Find/replace pairs live as formatted text
' lines in lstFRText, which can be saved to and loaded from plain text project files, one pair per
' line. The last folder and project path are kept in the preferences store under _sectionKey, and
' _hasChanges tracks unsaved list edits so closing or starting a new project can prompt first.
' Running the tool parses each line back into find and replace lists and passes them, with the
' chosen folder, to RunFindReplaceUtility.
Imports System.IO

Partial Friend Class dlgToolkit
	Inherits baseDlg

	Friend Sub OpenToolkit()
        Try

            ' Preferences and logging are set up before any tab initializer runs, because the
            ' initializers read settings and log their errors through these.
            gPrefs.InitializePrefsFile()
            gLogs.InitializeLogFile()

            'most of these are static, using Module vars for easy access too...
            Call InitializeFindReplace()
            Call InitializeCodeSearch()
            Call InitializeDBUtils()
            Call InitializeFileReader()
            Call InitializeTableRelationships()
            Call InitializeGeneralUtilities()

            ' The stored tab index is checked before use: an empty, non-numeric or too-large value
            ' falls back to tab 0, so with three tabs a stored "5" opens the first tab.
            Dim sTab As String = gPrefs.ReadSetting(_sectionKey, "SelectedTab", False)
            If sTab.Length = 0 Then sTab = "0"
            If IsNumeric(sTab) = False Then sTab = "0"
            If CInt(sTab) > TabControl1.TabCount - 1 Then sTab = "0"

            TabControl1.SelectTab(CInt(sTab))

            ' _isLoaded is set only after all initializers and the tab selection have run.
            _isLoaded = True
            Me.Show()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click

        Call CloseToolkit()

    End Sub

    Private Sub CloseToolkit()

        ' With On Error Resume Next, a failure in one tab's close step does not stop the later
        ' steps, the saving of the selected tab, or the form closing.
        On Error Resume Next

        ' CloseFindReplace may show a Yes/No prompt to save the list, so the dialog stays open
        ' until the user answers.
        Call CloseFindReplace()
        Call CloseCodeSearch()
        Call CloseDBUtils()
        Call CloseFileReader()
        Call CloseGeneralUtilities()
        Call CloseTableRelationships()

        Dim selectedTab As Integer = Me.TabControl1.SelectedIndex
        gPrefs.SaveSetting(_sectionKey, "SelectedTab", selectedTab.ToString, False)

        Me.Close()

    End Sub

#Region " Find / Replace Methods "

    Private Sub InitializeFindReplace()

        lblProjectPath.Text = "No Project Loaded"

        ' Reading settings can load the last project, which replaces the "No Project Loaded" label
        ' set just above.
        Call ReadFRSettings()

    End Sub

    Private Sub CloseFindReplace()

        Call SaveFRSettings()

    End Sub

    Private Sub ReadFRSettings()

        Dim projFilePath As String = ""
        Try
            txtFRFolder.Text = gPrefs.ReadSetting(_sectionKey, "FR_Folder", False)
            projFilePath = gPrefs.ReadSetting(_sectionKey, "FR_Project", False)
            ' A stored project path whose file no longer exists is skipped silently by
            ' LoadFRProject, leaving the list empty.
            If projFilePath.Length > 0 Then Call LoadFRProject(projFilePath)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub SaveFRSettings()

        Dim projFilePath As String = ""
        Try

            projFilePath = txtFRFolder.Text.Trim
            ' The folder is saved only when it has non-blank text, so clearing the box does not
            ' overwrite the previously stored folder.
            If projFilePath.Length > 0 Then gPrefs.SaveSetting(_sectionKey, "FR_Folder", txtFRFolder.Text, False)
            If _lastFRProjectPath.Length > 0 Then gPrefs.SaveSetting(_sectionKey, "FR_Project", _lastFRProjectPath, False)

            If lstFRText.Items.Count > 0 And _hasChanges Then
                If MessageBox.Show("Do you want to save the Find/Replace values in this list?", "Save Project?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Call SaveFRProject()
                    ' Saved again because SaveFRProject may have switched _lastFRProjectPath to
                    ' the file the user just picked.
                    If _lastFRProjectPath.Length > 0 Then gPrefs.SaveSetting(_sectionKey, "FR_Project", _lastFRProjectPath, False)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub LoadFRProject(ByVal filePath As String)
        Try
            If filePath.Length > 0 Then
                If File.Exists(filePath) Then
                    Dim aLines() As String = File.ReadAllLines(filePath)
                    With lstFRText
                        ' Sorted is switched on here, so loaded lines, and any added later,
                        ' display in alphabetical order rather than file order; every line is
                        ' added as is, blank ones included.
                        .Sorted = True
                        .Items.Clear()
                        For Each sLine As String In aLines
                            .Items.Add(sLine)
                        Next
                    End With
                    ' After a successful load the list matches the file, so the unsaved-changes
                    ' flag is cleared.
                    aLines = Nothing
                    _lastFRProjectPath = filePath
                    _hasChanges = False
                    lblProjectPath.Text = _lastFRProjectPath
                End If
            Else
                lblProjectPath.Text = "No Project Loaded"
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub SaveFRProject()

        ' The dialog starts from the last project path; an empty result means the user cancelled,
        ' in which case nothing is written and _hasChanges keeps its value.
        Dim sFile As String = gDialogs.ShowSaveDialog("Save Project As..", "*.txt", _lastFRProjectPath, "", True, "")

        Dim i As Integer = 0
        Try
            If sFile.Length > 0 Then

                Dim aFRLines() As String = Nothing
                ' With an empty list this gives a zero-length array, so an empty project file is
                ' written.
                ReDim aFRLines(lstFRText.Items.Count - 1)
                With lstFRText
                    For i = 0 To .Items.Count - 1
                        aFRLines(i) = .Items(i).ToString
                    Next
                End With

                ' Any existing file is deleted first, so the project file ends up holding exactly
                ' the current list lines.
                If File.Exists(sFile) Then
                    File.Delete(sFile)
                End If

                File.WriteAllLines(sFile, aFRLines)

                'save these values as the new project path
                _lastFRProjectPath = sFile

                lblProjectPath.Text = _lastFRProjectPath
                _hasChanges = False     'reset changes...

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnFRBrowseFldr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFRBrowseFldr.Click

        Dim sStart As String = txtFRFolder.Text
        Dim sFolder As String = ""
        Try

            ' An empty result (dialog cancelled) leaves the current folder text unchanged.
            sFolder = gDialogs.ShowOpenFolder("Choose the Top Level Folder to Search", sStart)

            If sFolder.Length > 0 Then
                txtFRFolder.Text = sFolder
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnFRAddText_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFRAddText.Click

        Dim sSearch As String = ""
        Dim sReplace As String = ""
        Dim dlgData As New dlgDataEntry2

        Try

            If dlgData.ShowTwoFieldDataEntry(sSearch, sReplace, "Enter the Value to Find", "Enter the Value To Replace It", False, False) Then

                'pad the length to nice numbers...
                Dim iLen As Integer = sSearch.Length + 10
                ' The find text is padded to at least its length plus 10, so at least ten spaces
                ' always come before "=". For example "abc" pads to 60 characters, then "=", ten
                ' spaces and the replace text, putting the replace value at index 71.
                If iLen < 60 Then iLen = 60
                Dim sText As String = sSearch.PadRight(iLen, " "c) & "=          " & sReplace

                With lstFRText
                    ' Only an exact duplicate of a whole formatted line is rejected; the same find
                    ' text with a different replacement is still added.
                    If .Items.Contains(sText) = False Then
                        .Items.Add(sText)
                        _hasChanges = True
                    End If
                End With

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnFRDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFRDelete.Click

        Try

            With lstFRText
                If .SelectedIndex > -1 Then
                    ' Only the single selected entry is removed; with nothing selected the click
                    ' does nothing.
                    .Items.RemoveAt(.SelectedIndex)
                    _hasChanges = True
                End If
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnFROpenProj_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFROpenProj.Click

        Dim sFile As String = gDialogs.ShowOpenDialog("Open Project..", "*.txt", _lastFRProjectPath, False)

        Try
            If sFile.Length > 0 Then
                Call LoadFRProject(sFile)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnFRNewProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFRNewProject.Click

        'create a file location to save a new project to...
        Dim sFilePath As String = _lastFRProjectPath

        Try
            If lstFRText.Items.Count > 0 And _hasChanges Then
                If MessageBox.Show("Do you want to save the Find/Replace values in this list?", "Save Project?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    Call SaveFRProject()
                    ' If the user agreed to save but cancelled the file dialog, _hasChanges is
                    ' still True, so the new project is abandoned and the list kept.
                    If _hasChanges Then Exit Sub
                End If
            End If

            ' Without a previous project path nothing happens, not even clearing the list.
            ' Otherwise only the file name is swapped, e.g. a path ending in list1.txt becomes the
            ' same folder with New_Project.txt.
            If sFilePath.Length > 0 Then
                Dim sName As String = Path.GetFileName(sFilePath)
                sFilePath = sFilePath.Replace(sName, "New_Project.txt")
                _lastFRProjectPath = sFilePath
                lblProjectPath.Text = _lastFRProjectPath
                lstFRText.Items.Clear()
                _hasChanges = False
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnFRSaveProject_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFRSaveProject.Click

        Call SaveFRProject()

    End Sub

    Private Sub btnFRRun_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFRRun.Click

        Dim sSearchFolder As String = ""
        Dim lSearch As New List(Of String)
        Dim lReplace As New List(Of String)
        Dim iRow As Integer = 0

        Try

            ' The trimmed folder is written back to the text box, so it is also what
            ' SaveFRSettings later stores.
            txtFRFolder.Text = txtFRFolder.Text.Trim
            If txtFRFolder.Text.Length > 0 Then
                sSearchFolder = txtFRFolder.Text
            Else
                MessageBox.Show("Please choose the Top Level folder to search.", "No Folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

            If lstFRText.Items.Count > 0 Then

                With lstFRText
                    ' Pairs are collected in the list's display order, which is alphabetical once
                    ' a project has been loaded.
                    For iRow = 0 To .Items.Count - 1

                        Dim sItem As String = .Items(iRow).ToString

                        ' Both parsers split at the first "=" preceded by ten padding spaces, which
                        ' the formatting always puts before the separator, so either side may
                        ' contain a plain "=". A line without that separator throws, which is
                        ' logged and stops the whole run.
                        Dim iSep As Integer = sItem.IndexOf(New String(" "c, 10) & "=")
                        ' For "abc" formatted to 60 characters, the first ten-spaces-plus-"="
                        ' match starts at index 50, so the find text is the first 50 characters
                        ' trimmed, "abc". The replace value starts 11 characters on, at index 61,
                        ' and is trimmed too.
                        Dim sFind As String = sItem.Substring(0, iSep).Trim
                        Dim sRep As String = sItem.Substring(iSep + 11).Trim

                        lSearch.Add(sFind)
                        lReplace.Add(sRep)

                    Next
                End With

                If lSearch.Count > 0 Then
                    Dim sMsg As String = "No files were updated."

                    ' The success message depends only on RunFindReplaceUtility returning True;
                    ' any other result shows "No files were updated."
                    If RunFindReplaceUtility(lSearch, lReplace, sSearchFolder) = True Then
                        sMsg = "All Updates have been made in the " & sSearchFolder & " directory."
                    End If

                    MessageBox.Show(sMsg, "Utility Finished", MessageBoxButtons.OK, MessageBoxIcon.Information)

                End If

            Else
                MessageBox.Show("Please add at least ONE pair of Find/Replace text.", "No Text", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            lSearch.Clear()
            lSearch = Nothing
            lReplace.Clear()
            lReplace = Nothing
        End Try

    End Sub

    Private Sub btnFRReformat_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFRReformat.Click

        Call ReformatListItems()

    End Sub

    Private Sub ReformatListItems()

        Dim iRow As Integer = 0
        Try

            With lstFRText
                ' Rebuilds each entry with the same padding rule as btnFRAddText_Click, which
                ' realigns lines loaded from files whose spacing differs. A line with no ten-space
                ' separator throws; rows before it are already rewritten and the rest are left as
                ' they were.
                For iRow = 0 To .Items.Count - 1

                    Dim sItem As String = .Items(iRow).ToString

                    Dim iSep As Integer = sItem.IndexOf(New String(" "c, 10) & "=")
                    Dim sFind As String = sItem.Substring(0, iSep).Trim
                    Dim sRep As String = sItem.Substring(iSep + 11).Trim

                    'pad the length to nice numbers...
                    Dim iLen As Integer = sFind.Length + 10
                    If iLen < 60 Then iLen = 60
                    Dim sText As String = sFind.PadRight(iLen, " "c) & "=          " & sRep

                    ' Assigning the line back changes only its spacing, not the trimmed find or
                    ' replace values.
                    .Items(iRow) = sText
                Next
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

#End Region

End Class
