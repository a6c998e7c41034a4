' Scans folders of Visual Basic source for table-definition marker lines and builds lists of
' system, single, parent and child tables, which it hands to gMSExcel.ExportTableRelationships
' along with four user-chosen colours. The include and exclude folder lists on the dialog feed
' DocumentTableRelationships. It expands them into folder sets, picks the matching .vb files,
' parses each file's markers and records parent-to-child links through DoesParentTableExists. The
' read and save settings routines persist the folder lists and colour labels. Their saved order
' matters: the first include folder seeds the exclude dialog, and the first readable include
' folder names the application.
Imports System.IO
Partial Class dlgToolkit
    Inherits baseTalvelia.baseDlg

    '21.07.16
    '9.7.23
    Private Sub btnRelInclude_Click(sender As System.Object, e As System.EventArgs) Handles btnRelInclude.Click
        ' Opens the folder dialog at the last folder chosen here; that preference is only updated
        ' when a new path is actually added to the list.
        Dim sStartFolder As String = gPrefs.UserPrefRead("DEVTOOLS", "TableRelationships", False)
        Dim sPath As String = ""
        Try
            sPath = gDialogs.ShowOpenFolder("Please choose the top-level code folder.", sStartFolder)
            If sPath.Length > 0 Then
                With Me.lstRelInclude
                    ' Duplicates are detected by whole-string comparison of the chosen path.
                    If Not .Items.Contains(sPath) Then
                        .Items.Add(sPath)
                        gPrefs.UserPrefSave("DEVTOOLS", "TableRelationships", sPath, False)
                    End If
                End With
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnRelExclude_Click(sender As System.Object, e As System.EventArgs) Handles btnRelExclude.Click
        Dim sPath As String = ""
        Try
            ' Seeds the exclude dialog with the first include folder so exclusions are picked
            ' beneath it; with no include folders the start path is empty.
            If Me.lstRelInclude.Items.Count > 0 Then sPath = Me.lstRelInclude.Items(0).ToString
            sPath = gDialogs.ShowOpenFolder("Please choose a folder to exclude.", sPath)
            If sPath.Length > 0 Then
                With Me.lstRelExclude
                    If Not .Items.Contains(sPath) Then .Items.Add(sPath)
                End With
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    '8.8.23
    Private Sub btnTableRel_Click(sender As System.Object, e As System.EventArgs) Handles btnTableRel.Click
        Me.DocumentTableRelationships()
    End Sub
    '21.7.16
    Friend Sub DocumentTableRelationships(Optional ByVal folderToSearch As String = "")
        ' vFolders and vExcludeFolders hold the expanded folder sets, vChildTables holds one
        ' "Parent#child1|child2" entry per parent, vTables collects every name seen as a child or
        ' related table, vSingles holds single-table candidates and vSystems holds SYSTEM_ tables.
        Dim vFolders As New ArrayList
        Dim vExcludeFolders As New ArrayList
        Dim vFiles As New List(Of String)
        Dim vTables As New List(Of String)
        Dim vChildTables As New List(Of String)
        Dim vSingles As New List(Of String)
        Dim vSystems As New List(Of String)
        Dim sFile As String = ""
        Dim sParentTable As String = ""
        Dim sParentText As String = ""
        Dim sChildTables As String = ""
        Dim sRelatedTables As String = ""
        Dim sParentKeyFld As String = ""
        Dim sAppName As String = ""
        Dim iCount As Integer = 0
        Dim iExclude As Integer = 0
        Try
            With Me.lstRelInclude
                If .Items.Count > 0 Then
                    ' Each include folder is expanded with its subfolders into vFolders through
                    ' ReadDirectoryAndSubFolders.
                    For iCount = 0 To .Items.Count - 1
                        folderToSearch = .Items(iCount).ToString
                        CheckSeparator(folderToSearch)
                        If Not Me.ReadDirectoryAndSubFolders(vFolders, folderToSearch, True) Then
                            ' Answering No skips this folder and goes on with the rest; Yes leaves
                            ' the routine, and the Finally block still clears the lists.
                            If MessageBox.Show("Unable to read any files from " & folderToSearch & "... Do you want to cancel this utility?", "Cancel Code Search?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                                Exit Sub
                            End If
                        Else
                            ' Only the first include folder that reads successfully names the
                            ' application. For example, "C:\Src\Sales\" trims to "C:\Src\Sales",
                            ' its last segment is "Sales", and the name becomes "basic Sales
                            ' v6.01". A segment such as "_Shared" leaves the name blank, so the
                            ' stored name is offered instead.
                            If sAppName.Length = 0 Then
                                sAppName = folderToSearch.TrimEnd("\")
                                sAppName = sAppName.Substring(sAppName.LastIndexOf("\") + 1).Trim
                                If sAppName.StartsWith("_") Then
                                    sAppName = ""
                                Else
                                    sAppName = "basic " & sAppName & " v6.01"
                                End If
                            End If
                        End If
                    Next
                Else
                    MessageBox.Show("Please choose at least ONE folder to search.", "No Folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If
            End With
            With Me.lstRelExclude
                If .Items.Count > 0 Then
                    For iCount = 0 To .Items.Count - 1
                        folderToSearch = .Items(iCount).ToString
                        CheckSeparator(folderToSearch)
                        ' Exclude folders are expanded the same way, subfolders included; the
                        ' result flag is not acted on.
                        If Me.ReadDirectoryAndSubFolders(vExcludeFolders, folderToSearch, True) Then

                        End If
                    Next
                End If
            End With
            If sAppName.Length = 0 Then sAppName = gPrefs.UserPrefRead("DEVTOOLS", "TableRelationshipsAppName", False)
            ' The user can confirm or override the name. Cancelling the InputBox returns an empty
            ' string, which becomes "Unknown Application" and is not saved.
            sAppName = InputBox("Is this the correct Application for the selected code folders?", "Application Name", sAppName)
            If sAppName.Length = 0 Then
                sAppName = "Unknown Application"
            Else
                gPrefs.UserPrefSave("DEVTOOLS", "TableRelationshipsAppName", sAppName, False)
            End If
            '07.01.23
            For Each sFolder As String In vFolders
                ' A folder is skipped only when its path string exactly matches one in the
                ' expanded exclude set.
                If Not vExcludeFolders.Contains(sFolder) Then
                    gWait.ShowProgressBar("Searching " & sFolder & " For .vb Files...")
                    ' GetFiles with no SearchOption looks only in this folder; subfolders are
                    ' covered by their own entries in vFolders.
                    Dim sFiles() As String = Directory.GetFiles(sFolder, "*.vb")
                    If sFiles IsNot Nothing Then
                        If sFiles.Length > 0 Then
                            For Each sFile In sFiles
                                Dim sFileName As String = Path.GetFileNameWithoutExtension(sFile)
                                If sFileName.StartsWith(_filePrefix) Then
                                    vFiles.Add(sFile)
                                End If
                            Next
                        End If
                        sFiles = Nothing
                    End If
                End If
            Next
            gWait.ShowProgressBar("")
            If vFiles.Count > 0 Then
                For Each sFile In vFiles
                    ' Per-file values are reset so a file lacking a marker does not inherit the
                    ' previous file's value.
                    sParentTable = ""
                    sParentText = ""
                    sChildTables = ""
                    sRelatedTables = ""
                    sParentKeyFld = ""
                    Dim vLines() As String = File.ReadAllLines(sFile)
                    If vLines IsNot Nothing Then
                        Dim bCheck As Boolean = False
                        For Each sLine As String In vLines
                            ' Each trimmed line is tested against the five marker constants. The
                            ' value is the line with the marker text replaced (every occurrence,
                            ' not just the prefix) and double quotes removed.
                            sLine = sLine.Trim
                            If sLine.StartsWith(_codeBldrTableText) Then
                                sParentTable = sLine.Replace(_codeBldrTableText, "").Trim
                                sParentTable = sParentTable.Replace(Chr(34), "")
                            End If
                            If sLine.StartsWith(_codeBldrParentText) Then
                                sParentText = sLine.Replace(_codeBldrParentText, "").Trim
                                sParentText = sParentText.Replace(Chr(34), "")
                                '17.06.14
                                If sParentText.StartsWith("_tableName") Then
                                    sParentText = ""
                                End If
                            End If
                            If sLine.StartsWith(_codeBldrParentKeyFld) Then
                                sParentKeyFld = sLine.Replace(_codeBldrParentKeyFld, "").Trim
                                sParentKeyFld = sParentKeyFld.Replace(Chr(34), "")
                                ' A key field beginning with "_tableName" is treated as absent, as
                                ' the parent text is above.
                                If sParentKeyFld.StartsWith("_tableName") Then
                                    sParentKeyFld = ""
                                End If
                            End If
                            If sLine.StartsWith(_codeBldrChildTablesText) Then
                                sChildTables = sLine.Replace(_codeBldrChildTablesText, "").Trim
                                sChildTables = sChildTables.Replace(Chr(34), "")
                            End If
                            If sLine.StartsWith(_codeBldrRelatedTables) Then
                                sRelatedTables = sLine.Replace(_codeBldrRelatedTables, "").Trim
                                sRelatedTables = sRelatedTables.Replace(Chr(34), "")
                                ' The related-tables marker ends the scan of this file, so any
                                ' marker lines after it are never read; a file without it is read
                                ' to the end.
                                Exit For
                            End If
                        Next
                        '05.09.23
                        If sParentTable.Length > 0 Then
                            ' Text from the first apostrophe on is dropped as a trailing comment,
                            ' so "Orders ' main" becomes "Orders". Child tables get the same
                            ' treatment below; related tables do not.
                            If sParentTable.Contains("'") Then
                                sParentTable = sParentTable.Substring(0, sParentTable.IndexOf("'"))
                                sParentTable = sParentTable.Trim
                            End If
                            ' SYSTEM_ tables, matched case-insensitively, are listed once and get
                            ' no child or key-field processing.
                            If sParentTable.ToUpper.StartsWith("SYSTEM_") Then
                                If Not vSystems.Contains(sParentTable) Then
                                    vSystems.Add(sParentTable)
                                End If
                            Else
                                If sChildTables.Length > 0 OrElse sRelatedTables.Length > 0 Then
                                    If sChildTables.Contains("'") Then
                                        sChildTables = sChildTables.Substring(0, sChildTables.IndexOf("'"))
                                        sChildTables = sChildTables.Trim
                                    End If
                                    Dim iColonIndex As Integer = 0
                                    ' Child and related lists are pipe separated. For example,
                                    ' parent "Orders" with "Lines|Notes" yields the vChildTables
                                    ' entry "Orders#Lines|Notes", and Lines and Notes are added to
                                    ' vTables. Names go into vTables even when already there,
                                    ' which is harmless because vTables is only used for the
                                    ' Contains checks on singles.
                                    Dim vNames() As String = If(sChildTables.Length > 0, sChildTables.Split("|"), New String() {})
                                    For iColonIndex = 0 To vNames.GetUpperBound(0)
                                        iExclude = Me.DoesParentTableExists(vChildTables, sParentTable, vNames(iColonIndex))
                                        vTables.Add(vNames(iColonIndex))
                                    Next
                                    vNames = Nothing
                                    If sRelatedTables.Length > 0 Then
                                        vNames = sRelatedTables.Split("|")
                                        For iColonIndex = 0 To vNames.GetUpperBound(0)
                                            iExclude = Me.DoesParentTableExists(vChildTables, sParentTable, vNames(iColonIndex))
                                            vTables.Add(vNames(iColonIndex))
                                        Next
                                        vNames = Nothing
                                    End If
                                Else
                                    ' Only a table with no child or related tables and no parent text is a
                                    ' single candidate. It may still be removed later if another
                                    ' file lists it as a child.
                                    If sParentText.Length = 0 Then vSingles.Add(sParentTable)
                                End If
                                ' A key field of the form "<Table>_KeyID" makes this table a child
                                ' of <Table>. For example, "Customer_KeyID" in the file for
                                ' "Orders" records "Customer#Orders". Orders goes into vTables
                                ' only when it is newly recorded, which keeps it out of the
                                ' singles. A key field naming the table itself is skipped.
                                If sParentKeyFld.Length > 0 Then
                                    If sParentKeyFld.Contains("_KeyID") Then
                                        sParentKeyFld = sParentKeyFld.Replace("_KeyID", "")
                                        If sParentKeyFld.Length > 0 And sParentKeyFld <> sParentTable Then
                                            iExclude = Me.DoesParentTableExists(vChildTables, sParentKeyFld, sParentTable)
                                            If iExclude > -1 Then
                                                vTables.Add(sParentTable)
                                            End If
                                        End If
                                    Else
                                        sParentKeyFld = ""
                                    End If
                                End If
                            End If
                        End If
                        vLines = Nothing
                    End If
                Next
                ' Walks backwards so removals do not shift entries still to be visited. A single
                ' is dropped if any file named it as a child or related table, with or without a
                ' trailing "*".
                For iCount = vSingles.Count - 1 To 0 Step -1
                    Dim sCheck As String = vSingles(iCount)
                    If vTables.Contains(sCheck) Or vTables.Contains(sCheck & "*") Then
                        vSingles.Remove(sCheck)
                    End If
                Next
                vSystems.Sort()
                ' Each vChildTables entry begins with its parent name and '#', so sorting orders
                ' them by parent.
                vChildTables.Sort()
                vSingles.Sort()
                ' Colours are read from the labels at run time as ARGB integers, so a double-click
                ' change applies to this export without being saved first.
                Dim iSystemColor As Integer = Me.lblClrSystem.BackColor.ToArgb
                Dim iSingleColor As Integer = Me.lblClrSingle.BackColor.ToArgb
                Dim iParentColor As Integer = Me.lblClrParent.BackColor.ToArgb
                Dim iChildColor As Integer = Me.lblClrChild.BackColor.ToArgb
                ' The export runs only when at least one file matched; otherwise the routine ends
                ' with no output and no message.
                gMSExcel.ExportTableRelationships(vSystems, vSingles, vChildTables, "Object_Relationships", sAppName, iSystemColor, iSingleColor, iParentColor, iChildColor)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Runs on the early Exit Sub paths too.
            vFolders.Clear()
            vFolders = Nothing
            vFiles.Clear()
            vFiles = Nothing
            vSingles.Clear()
            vSingles = Nothing
            vChildTables.Clear()
            vChildTables = Nothing
            vTables.Clear()
            vTables = Nothing
        End Try
    End Sub
    '6.6.17
    Private Function DoesParentTableExists(ByRef parentList As List(Of String), ByVal parentTable As String, ByVal childTableToAdd As String, Optional ByVal addChildTable As Boolean = True) As Integer
        ' Finds the parentList entry for parentTable, stored as "Parent#child1|child2", and
        ' appends childTableToAdd when it is not yet listed, creating the entry if needed. It
        ' returns the index of the entry changed or created. It returns -1 when the child is
        ' already listed, when no entry exists and addChildTable is False, or on error. Each call
        ' here passes vChildTables, which is changed in place.
        Dim sKeyFieldInParentList As String
        Dim bTableExists As Boolean = False
        Dim iInList As Integer = 0
        DoesParentTableExists = -1
        Try
            For iInList = 0 To parentList.Count - 1
                ' The '#' must follow the name directly, so "Order" does not match an "Orders#..."
                ' entry; only the first matching entry is examined.
                If parentList.Item(iInList).StartsWith(parentTable & "#") Then
                    bTableExists = True
                    sKeyFieldInParentList = parentList.Item(iInList)
                    Dim sNewKeyFieldInParentList As String = ""
                    ' Builds the set of names that count as already listed. "Orders#Lines|Notes"
                    ' gives "Lines|Notes", then "Lines|Notes|Lines*|Notes*". So adding "Lines*" is
                    ' refused when "Lines" is present, but a stored "Lines*" does not block
                    ' "Lines".
                    sKeyFieldInParentList = sKeyFieldInParentList.Substring(sKeyFieldInParentList.IndexOf("#") + 1)
                    sNewKeyFieldInParentList = sKeyFieldInParentList.Replace("|", "*|")
                    sKeyFieldInParentList = sKeyFieldInParentList & "|" & sNewKeyFieldInParentList & "*"
                    Dim sCheck() As String = sKeyFieldInParentList.Split("|")
                    '08.12.16
                    If Not sCheck.Contains(childTableToAdd) Then
                        ' With addChildTable False, the index only reports that the child would be
                        ' added; the list is left unchanged.
                        DoesParentTableExists = iInList
                        If addChildTable Then
                            parentList.Item(iInList) = parentList.Item(iInList) & "|" & childTableToAdd
                        End If
                    End If
                    sCheck = Nothing
                    Exit For
                End If
            Next
            If Not bTableExists And addChildTable Then
                ' A parent seen for the first time gets a new entry holding just this child.
                parentList.Add(parentTable & "#" & childTableToAdd)
                DoesParentTableExists = parentList.Count - 1
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            DoesParentTableExists = -1
        End Try
    End Function
    Private Sub ReadTableRelationshipSettings()
        Dim sValue As String = ""
        Try
            ' Colours are stored as ARGB integer strings. An empty or non-numeric value falls back
            ' to each label's default colour.
            sValue = gPrefs.ReadSetting(_sectionKey, "TblRelClrSystem", False)
            If sValue.Length = 0 Then sValue = System.Drawing.Color.Purple.ToArgb.ToString
            If Not IsNumeric(sValue) Then sValue = System.Drawing.Color.Purple.ToArgb.ToString
            Me.lblClrSystem.BackColor = Drawing.Color.FromArgb(CInt(sValue))
            sValue = gPrefs.ReadSetting(_sectionKey, "TblRelClrSingle", False)
            If sValue.Length = 0 Then sValue = System.Drawing.Color.Lavender.ToArgb.ToString
            If Not IsNumeric(sValue) Then sValue = System.Drawing.Color.Lavender.ToArgb.ToString
            Me.lblClrSingle.BackColor = Drawing.Color.FromArgb(CInt(sValue))
            sValue = gPrefs.ReadSetting(_sectionKey, "TblRelClrParent", False)
            If sValue.Length = 0 Then sValue = System.Drawing.Color.DarkCyan.ToArgb.ToString
            If Not IsNumeric(sValue) Then sValue = System.Drawing.Color.DarkCyan.ToArgb.ToString
            Me.lblClrParent.BackColor = Drawing.Color.FromArgb(CInt(sValue))
            sValue = gPrefs.ReadSetting(_sectionKey, "TblRelClrChild", False)
            If sValue.Length = 0 Then sValue = System.Drawing.Color.LightCyan.ToArgb.ToString
            If Not IsNumeric(sValue) Then sValue = System.Drawing.Color.LightCyan.ToArgb.ToString
            Me.lblClrChild.BackColor = Drawing.Color.FromArgb(CInt(sValue))
            With Me.lstRelInclude
                ' Sorting is turned off so the saved order is kept, since the first include folder
                ' seeds the exclude dialog and the application name.
                .Sorted = False
                .Items.Clear()
                ' Reads slots 1 to 21 and stops at the first empty one, so a blank slot ends the
                ' list.
                For iCount As Integer = 0 To 20
                    sValue = gPrefs.ReadSetting(_sectionKey, "TblRelIncludePath_" & (iCount + 1).ToString, False)
                    If sValue.Length > 0 Then
                        .Items.Add(sValue)
                    Else
                        Exit For
                    End If
                Next
            End With
            With Me.lstRelExclude
                .Sorted = False
                .Items.Clear()
                For iCount As Integer = 0 To 20
                    sValue = gPrefs.ReadSetting(_sectionKey, "TblRelExcludePath_" & (iCount + 1).ToString, False)
                    If sValue.Length > 0 Then
                        .Items.Add(sValue)
                    Else
                        Exit For
                    End If
                Next
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub SaveTableRelationshipSettings()
        Dim sValue As String = ""
        Dim iCount As Integer = 0
        Try
            gPrefs.SaveSetting(_sectionKey, "TblRelClrSystem", Me.lblClrSystem.BackColor.ToArgb.ToString, False)
            gPrefs.SaveSetting(_sectionKey, "TblRelClrSingle", Me.lblClrSingle.BackColor.ToArgb.ToString, False)
            gPrefs.SaveSetting(_sectionKey, "TblRelClrParent", Me.lblClrParent.BackColor.ToArgb.ToString, False)
            gPrefs.SaveSetting(_sectionKey, "TblRelClrChild", Me.lblClrChild.BackColor.ToArgb.ToString, False)
            ' All 21 slots of both lists are blanked first, so a shorter list leaves no stale
            ' paths after its last item for the reader to pick up.
            For iCount = 0 To 20
                gPrefs.SaveSetting(_sectionKey, "TblRelIncludePath_" & (iCount + 1).ToString, "", False)
                gPrefs.SaveSetting(_sectionKey, "TblRelExcludePath_" & (iCount + 1).ToString, "", False)
            Next
            With Me.lstRelInclude
                ' Items are written from slot 1 upward with no gaps; the reader reads back at most
                ' 21.
                For iCount = 0 To .Items.Count - 1
                    sValue = .Items(iCount).ToString
                    gPrefs.SaveSetting(_sectionKey, "TblRelIncludePath_" & (iCount + 1).ToString, sValue, False)
                Next
            End With
            With Me.lstRelExclude
                For iCount = 0 To .Items.Count - 1
                    sValue = .Items(iCount).ToString
                    gPrefs.SaveSetting(_sectionKey, "TblRelExcludePath_" & (iCount + 1).ToString, sValue, False)
                Next
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnTableRelClear_Click(sender As System.Object, e As System.EventArgs) Handles btnTableRelClear.Click
        ' Only the on-screen lists are cleared; stored settings keep their paths until the save
        ' routine runs.
        Me.lstRelInclude.Items.Clear()
        Me.lstRelExclude.Items.Clear()
    End Sub
    Private Sub LabelColor_DoubleClick(sender As System.Object, e As System.EventArgs) Handles lblClrSingle.DoubleClick, _
                                                                                                lblClrChild.DoubleClick, lblClrParent.DoubleClick, lblClrSystem.DoubleClick
        ' One handler serves all four colour labels. The dialog opens on the label's current
        ' colour, and the result is written straight back for the next export and the save
        ' routine.
        Dim lblColor As Label = DirectCast(sender, Label)
        Dim clrColor As Color = lblColor.BackColor
        Dim clrNew As Color = gDialogs.ShowColorDialog(clrColor, True)
        lblColor.BackColor = clrNew
    End Sub
End Class
