''' <summary>
''' Gathers the attachment files linked to a parent record's item rows, then merges them behind a
''' printed report into one PDF, saves them to a folder, or adds them to the mailbox.
''' ShowAttachmentOptions is the entry point: it takes a menu choice or a preset one, sends printing
''' to PrintReportWithAttachments and every other choice to SaveAttachmentsToFolder, then opens the
''' PDF or folder that comes back. Both workers read the item KeyIDs with the caller's filter and
''' sort. They build a SourceKeyID IN (...) filter on the attachments table, limited to one
''' "&lt;table&gt; Documents" category and to active rows, and detach the matching rows to disk.
''' Each worker returns an empty string on cancel, when there is no result, or after an exception,
''' which it logs.
''' </summary>
Friend NotInheritable Class gAttachUtils
    Friend Shared Sub ShowAttachmentOptions(ByVal parentTable As String, ByVal childTable As String, ByVal currentRecordKeyID As String,
                              ByVal itemsFilter As String, ByVal itemsSort As String, Optional ByVal attachOption As String = "")
        ' The five choices are passed as one pipe-separated string, and the text of each one
        ' matters. The routing below compares the exact print text, then checks for a "Send"
        ' prefix and a "(PDFs)" marker.
        Dim sActions As String = "Print Report with Attachments|Send Attachments to Mailbox|Send Attachments to Mailbox (PDFs)|Save Attachments to Folder|Save Attachments to Folder (PDFs)"
        Dim sReportPDF As String = ""
        Dim sSelection As String = ""
        Try
            ' A preset attachOption skips the dialog, so it must match the menu text exactly. Any
            ' other non-empty value falls through to the save path.
            If attachOption.Length = 0 Then
                sSelection = gDialogs.ShowListBox(sActions, "", "Choose an Option", False, False, False, False)
            Else
                sSelection = attachOption
            End If

            If sSelection = "Print Report with Attachments" Then
                ' The user-preference section is the parent table plus "_PrintAttach", so each
                ' parent table remembers its own last-used base report. The file is launched only
                ' if a path came back and that file exists on disk.
                sReportPDF = PrintReportWithAttachments(parentTable, childTable, itemsFilter, itemsSort, currentRecordKeyID, parentTable & "_PrintAttach", False)
                If sReportPDF.Length > 0 Then
                    If System.IO.File.Exists(sReportPDF) Then
                        gFiles.LaunchFile(sReportPDF, 0, False)
                    End If
                End If
                Return
            ElseIf sSelection = "" Then
                Return
            End If

            ' The flags come from the selection text. For example, "Save Attachments to Folder
            ' (PDFs)" gives send = False and convert = True, while "Send Attachments to Mailbox"
            ' gives send = True and convert = False.
            Dim bSendToMailbox As Boolean = sSelection.StartsWith("Send")
            Dim bConvertToPDFs As Boolean = sSelection.Contains("(PDFs)")
            ' False is passed as the last argument, so attachments are always looked up under the
            ' items table's "Documents" category from this entry point.
            Dim sSaveFolder As String = SaveAttachmentsToFolder(parentTable, childTable, itemsFilter, itemsSort, currentRecordKeyID, parentTable & "_FolderAttach", bSendToMailbox, bConvertToPDFs, False)
            ' The mailbox path does not open anything. SaveAttachmentsToFolder returns an empty
            ' string in that case in any event.
            If bSendToMailbox = False Then
                If sSaveFolder.Length > 0 Then
                    gFiles.LaunchFile(sSaveFolder, 0, False)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Runs a chosen single-record report for the current record into a temporary folder. It then
    ''' appends the PDF versions of the item attachments and combines them into one PDF whose path
    ''' is returned. The report alone is returned when there are no attachment keys or no matching
    ''' rows. An empty string is returned on cancel or failure.
    ''' </summary>
    Private Shared Function PrintReportWithAttachments(ByVal parentTable As String, ByVal itemsTable As String,
                                             ByVal readKeysFilter As String, ByVal readKeysSort As String,
                                             ByVal currentRecordKeyID As String, ByVal prefSectionKey As String,
                                             Optional ByVal parentHasAttachments As Boolean = False) As String
        Dim sReturnPDFFile As String = ""
        Dim rsAttachFiles As DataTable = Nothing
        Dim reportsList As ArrayList = Nothing
        Dim reportSelectedList As New ArrayList
        Dim menuItemList As New ArrayList
        Dim singleIDList As New ArrayList
        Dim sFilter As String = ""
        ' The last report title saved under this section is read here and offered as the default
        ' in the report list.
        Dim sReportTitle As String = gPrefs.UserPrefRead(prefSectionKey, "AttachmentsReport", False)
        Dim sReportPDF As String = ""
        Dim sReportFolder As String = ""
        Dim sAttachIDs As String = ""
        Dim i As Integer = 0

        Try
            If currentRecordKeyID.Length > 0 Then
                ' Only active reports registered for this parent table and flagged as
                ' single-record reports are offered.
                sFilter = "Menu_Table = '" & parentTable & "' AND Is_SingleReport = 'Yes' AND " & mData.FILTER_ACTIVE
                reportsList = gBase.ReadFieldList(gBase._tblSysReports, "Report_Title", sFilter, "", False, False)
                If reportsList IsNot Nothing Then
                    If reportsList.Count > 0 Then
                        sReportTitle = gDialogs.ShowListBox(reportsList, sReportTitle, "Choose Base Report", True, False, False, False)
                        If sReportTitle.Length > 0 Then
                            ' The choice is saved before the run, so it is remembered even if the
                            ' report fails later.
                            gPrefs.UserPrefSave(prefSectionKey, "AttachmentsReport", sReportTitle, False)
                            reportSelectedList.Add(sReportTitle)
                            sReportFolder = gFiles.CreateTempDirectoryFolder()
                            If sReportFolder.Length > 0 Then
                                ' The report is written into a fresh temporary folder. The first
                                ' file found there is taken as the report output.
                                gBase.RunReports(reportSelectedList, singleIDList, currentRecordKeyID, parentTable, False, True, sReportFolder, False, False)
                                Dim sFiles() As String = System.IO.Directory.GetFiles(sReportFolder)
                                If sFiles IsNot Nothing Then
                                    If sFiles.Length > 0 Then
                                        ' The report path stays at index 0, so it comes first in
                                        ' the combined PDF and is the fallback return value.
                                        menuItemList.Add(sFiles(0))
                                    End If
                                    sFiles = Nothing
                                End If

                                If menuItemList.Count > 0 Then
                                    ' If this list is Nothing, no branch below sets a return
                                    ' value, and the function returns an empty string.
                                    Dim pIDList As ArrayList = gBase.ReadFieldList(itemsTable, "KeyID", readKeysFilter, readKeysSort, False, False)
                                    If pIDList IsNot Nothing Then
                                        sAttachIDs = ""
                                        If pIDList.Count > 0 Then
                                            ' Each ID is quoted and followed by ", ". Trim and
                                            ' TrimEnd then drop the final ", ". For example, IDs
                                            ' A1 and B2 become "SourceKeyID IN ('A1', 'B2')".
                                            sAttachIDs = "SourceKeyID IN ("
                                            For i = 0 To pIDList.Count - 1
                                                sAttachIDs &= "'" & pIDList(i).ToString & "', "
                                            Next
                                            sAttachIDs = sAttachIDs.Trim
                                            sAttachIDs = sAttachIDs.TrimEnd(","c)
                                            sAttachIDs &= ")"
                                        Else
                                            ' With no item keys, the user can stop (the function
                                            ' returns an empty string) or continue. Continuing
                                            ' leaves sAttachIDs empty, so the report is returned
                                            ' alone.
                                            If MessageBox.Show("There are no Attachments for this " & parentTable.Replace("_", " ") &
                                                               " record; do you want to continue printing '" & sReportTitle & "'?", "Continue?",
                                                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                                                Exit Try
                                            End If
                                        End If

                                        If sAttachIDs.Length > 0 Then
                                            ' The category decides whose documents are pulled. For
                                            ' itemsTable "Orders", only rows with File_Category
                                            ' 'Orders Documents' match.
                                            If parentHasAttachments Then
                                                sAttachIDs &= " AND File_Category = '" & parentTable & " Documents'"
                                            Else
                                                sAttachIDs &= " AND File_Category = '" & itemsTable & " Documents'"
                                            End If
                                            sAttachIDs &= " AND " & mData.FILTER_ACTIVE
                                            ' If the table read returns Nothing, no return value
                                            ' is set, and the function returns an empty string.
                                            rsAttachFiles = gBase.ReadTableData(gBase._tblSysAttach, False, 0, sAttachIDs, "", False, False)
                                            If rsAttachFiles IsNot Nothing Then
                                                If rsAttachFiles.Rows.Count > 0 Then
                                                    ' The attachments are converted into the same
                                                    ' temporary folder as the report. Their PDF paths
                                                    ' are appended after the report in menuItemList.
                                                    Dim fileList As List(Of String) = gBase.DetachAttachmentsConvertToPDF(rsAttachFiles, sReportFolder)
                                                    If fileList IsNot Nothing Then
                                                        If fileList.Count > 0 Then
                                                            For i = 0 To fileList.Count - 1
                                                                menuItemList.Add(fileList(i))
                                                            Next
                                                        End If
                                                        fileList = Nothing
                                                    End If
                                                    ' The combined file is named after the report title.
                                                    ' Any existing file at that path is removed before
                                                    ' combining.
                                                    sReportPDF = gFiles.CreateTempDirTempFile(".pdf", sReportTitle, "")
                                                    If System.IO.File.Exists(sReportPDF) Then
                                                        System.IO.File.Delete(sReportPDF)
                                                    End If
                                                    ' The path is returned only if the combine succeeds.
                                                    ' If no attachment rows match, the report is
                                                    ' returned alone.
                                                    If gPDFUtils.CombineFiles(menuItemList, sReportPDF) Then
                                                        sReturnPDFFile = sReportPDF
                                                    End If
                                                Else
                                                    sReturnPDFFile = menuItemList(0).ToString
                                                End If
                                                rsAttachFiles = Nothing
                                            End If
                                        Else
                                            ' This is reached when the user chose to continue
                                            ' without item keys. The single report file is the
                                            ' result.
                                            sReturnPDFFile = menuItemList(0).ToString
                                        End If
                                    End If
                                Else
                                    ' Running the report left no file in the temporary folder, so
                                    ' nothing can be combined.
                                    MessageBox.Show("An error occurred creating the report called '" & sReportTitle & "'.", "No Report Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit Try
                                End If
                            End If
                        Else
                            Exit Try
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            reportsList = Nothing
            reportSelectedList = Nothing
            singleIDList = Nothing
            rsAttachFiles = Nothing
        End Try

        Return sReturnPDFFile
    End Function

    ''' <summary>
    ''' Detaches the item attachments of the current record either into a folder the user picks or
    ''' into a temporary folder for the mailbox. With convertToPDFs set, it writes PDF versions
    ''' instead of the original files. It returns the chosen folder only when saving to a folder and
    ''' at least one file was written. Otherwise it returns an empty string.
    ''' </summary>
    Private Shared Function SaveAttachmentsToFolder(ByVal parentTable As String, ByVal itemsTable As String,
                                         ByVal readKeysFilter As String, ByVal readKeysSort As String,
                                         ByVal currentRecordKeyID As String, ByVal prefSectionKey As String,
                                         ByVal sendToMailbox As Boolean, ByVal convertToPDFs As Boolean,
                                         Optional ByVal parentHasAttachments As Boolean = False) As String
        Dim sReturnFolder As String = ""
        Dim rsAttachFiles As DataTable = Nothing
        Dim attachFileList As New ArrayList
        Dim sAttachIDs As String = ""
        Dim sSaveFolder As String = ""
        Dim i As Integer = 0

        Try
            If currentRecordKeyID.Length > 0 Then
                ' The same key-list and IN-filter construction as in PrintReportWithAttachments is
                ' used here. For example, keys X and Y give "SourceKeyID IN ('X', 'Y')".
                Dim pIDList As ArrayList = gBase.ReadFieldList(itemsTable, "KeyID", readKeysFilter, readKeysSort, False, False)
                If pIDList IsNot Nothing Then
                    sAttachIDs = ""
                    If pIDList.Count > 0 Then
                        sAttachIDs = "SourceKeyID IN ("
                        For i = 0 To pIDList.Count - 1
                            sAttachIDs &= "'" & pIDList(i).ToString & "', "
                        Next
                        sAttachIDs = sAttachIDs.Trim
                        sAttachIDs = sAttachIDs.TrimEnd(","c)
                        sAttachIDs &= ")"
                    Else
                        ' Unlike the print path, there is no option to continue here. An empty key
                        ' list shows a message and returns an empty string.
                        MessageBox.Show("There are no Attachments for this " & parentTable.Replace("_", " ") &
                                        " record.", "No Attachments", MessageBoxButtons.OK,
                                        MessageBoxIcon.Information)
                        Exit Try
                    End If

                    If sAttachIDs.Length > 0 Then
                        ' Mailbox output goes to a new temporary folder, so the user is asked for
                        ' a folder only when saving. An empty folder, such as a cancelled dialog,
                        ' ends without reading attachments.
                        If sendToMailbox Then
                            sSaveFolder = gFiles.CreateTempDirectoryFolder()
                        Else
                            sSaveFolder = gDialogs.ShowOpenFolder("Choose Target Folder", "")
                        End If
                        If sSaveFolder.Length > 0 Then
                            If parentHasAttachments = True Then
                                sAttachIDs &= " AND File_Category = '" & parentTable & " Documents'"
                            Else
                                sAttachIDs &= " AND File_Category = '" & itemsTable & " Documents'"
                            End If
                            sAttachIDs &= " AND " & mData.FILTER_ACTIVE
                            rsAttachFiles = gBase.ReadTableData(gBase._tblSysAttach, False, 0, sAttachIDs, "", False, False)
                            If rsAttachFiles IsNot Nothing Then
                                If rsAttachFiles.Rows.Count > 0 Then
                                    ' Both branches write into sSaveFolder and collect the
                                    ' resulting paths. The PDF branch converts all rows in one
                                    ' call, while the other branch detaches each row as its
                                    ' original file.
                                    If convertToPDFs = True Then
                                        Dim pdfFiles As List(Of String) = gBase.DetachAttachmentsConvertToPDF(rsAttachFiles, sSaveFolder)
                                        If pdfFiles IsNot Nothing Then
                                            If pdfFiles.Count > 0 Then
                                                For i = 0 To pdfFiles.Count - 1
                                                    attachFileList.Add(pdfFiles(i))
                                                Next
                                            End If
                                            pdfFiles = Nothing
                                        End If
                                    Else
                                        Dim aFile As String = ""
                                        For i = 0 To rsAttachFiles.Rows.Count - 1
                                            Dim r As DataRow = rsAttachFiles.Rows(i)
                                            aFile = gBase.DetachAttachmentFromDataRow(r, False, False, True, sSaveFolder, True)
                                            ' Rows whose detach returns an empty path are skipped.
                                            ' Only files actually written reach the mailbox or
                                            ' count toward returning the folder.
                                            If aFile.Length > 0 Then
                                                attachFileList.Add(aFile)
                                            End If
                                        Next
                                    End If
                                    If attachFileList.Count > 0 Then
                                        ' In mailbox mode each file is added individually, and the
                                        ' return value stays empty. The caller relies on that to
                                        ' avoid opening the temporary folder.
                                        If sendToMailbox = True Then
                                            For i = 0 To attachFileList.Count - 1
                                                gMailbox.AddFileToMailbox(attachFileList(i).ToString, "", "")
                                            Next
                                        Else
                                            ' The folder is returned only when files were written
                                            ' to it, so the caller never opens a folder left empty
                                            ' by this call.
                                            sReturnFolder = sSaveFolder
                                        End If
                                    End If
                                End If
                                rsAttachFiles = Nothing
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            attachFileList = Nothing
            rsAttachFiles = Nothing
        End Try

        Return sReturnFolder
    End Function

End Class
