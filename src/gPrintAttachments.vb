''' <summary>
''' Builds one combined PDF from a record's report plus the attachments of the selected item rows,
''' and returns its path, or an empty string when nothing is produced. The user picks a
''' single-record report for the parent table from a list, with the title remembered in user
''' preferences preselected. That report is run into a temporary folder, and its first output file
''' heads the list of files to merge. Key IDs read from the items table select attachment rows,
''' which are detached and converted to PDF in the same folder. Everything is then combined, in list
''' order, into a temporary file.
''' </summary>
Friend NotInheritable Class gPrintAttachments
#Region "Internal Functions"
    Friend Shared Function PrintReportWithAttachments(parentTable As String,
                                                      itemsTable As String,
                                                      readKeysFilter As String, readKeysSort As String,
                                                      currentRecordKeyID As String,
                                                      prefSectionKey As String,
                                                      Optional parentHasAttachments As Boolean = False) As String

        ' Return value; it stays empty on every cancel, failure or exception path and is set only
        ' where a file to print exists.
        Dim tmpPrintToLocation As String = ""

        Dim tmpDtTbl As DataTable = Nothing
        Dim tmpArrayList As ArrayList = Nothing
        Dim tmpReportList As New ArrayList()
        Dim tmpSingleReportList As New ArrayList()
        Dim tmpFullReportList As New ArrayList()

        Dim tmpFilter As String = ""
        ' The last chosen base report title, used to preselect the list box entry and later as the
        ' name stem for the combined PDF.
        Dim tmpReportTitle As String = gPrefs.UserPrefRead(prefSectionKey, "AttachmentsReport", False)
        Dim tmpPrintToFolder As String = ""
        Dim tmpRow As Integer = 0
        Dim tmpCtr As Integer = 0

        Try

            ' An empty record key skips all work and returns an empty string.
            If (currentRecordKeyID.Length > 0) Then
                '...get the list of reports for this table
                '   grab the current selected report name and add it to the
                '   ArrayList to identify it as the primary report to print
                '   in the calling method
                tmpFilter = "Menu_Table = '" & parentTable & "' " &
                            "AND Is_SingleReport = 'Yes' " &
                            "AND " & FILTER_ACTIVE

                ' Only active single-record reports tied to the parent table are offered; when
                ' none match, no list is shown and an empty string is returned.
                tmpArrayList = ReadFieldList(_tblSysReports, "Report_Title", tmpFilter, "", False, False)
                If (tmpArrayList IsNot Nothing) Then
                    If (tmpArrayList.Count > 0) Then
                        tmpReportTitle = gDialogs.ShowListBox(tmpArrayList, tmpReportTitle, "Choose Base Report", True, False, False, False)
                        If (tmpReportTitle.Length > 0) Then
                            '...save the report choice back to the local registry
                            gPrefs.UserPrefSave(prefSectionKey, "AttachmentsReport", tmpReportTitle, False)

                            tmpSingleReportList.Add(tmpReportTitle)

                            '...create a Report from the selected report title
                            tmpPrintToFolder = gFiles.CreateTempDirectoryFolder
                            If (tmpPrintToFolder.Length > 0) Then
                                ' Runs only the chosen report for the current record, with its
                                ' output sent to the temporary folder that is listed right after.
                                RunReports(tmpSingleReportList, tmpFullReportList, currentRecordKeyID, parentTable, False, True, tmpPrintToFolder, False, False)

                                Dim folderFiles As String() = System.IO.Directory.GetFiles(tmpPrintToFolder)
                                If (folderFiles IsNot Nothing) Then
                                    If (folderFiles.Length > 0) Then
                                        ' Only the first path returned by GetFiles is kept, and it
                                        ' leads the merge list so the report pages come before any
                                        ' attachment.
                                        tmpReportList.Add(folderFiles(0))
                                    End If
                                    folderFiles = Nothing
                                End If

                                If (tmpReportList.Count > 0) Then
                                    '...get a list of record IDs specific to the table from which we read
                                    '   the records...we want to find which rows have attachments
                                    Dim tmpKeyList As ArrayList = ReadFieldList(itemsTable, "KeyID", readKeysFilter, readKeysSort, False, False)
                                    If (tmpKeyList IsNot Nothing) Then
                                        tmpFilter = ""
                                        If (tmpKeyList.Count > 0) Then
                                            tmpFilter = "SourceKeyID IN ("
                                            For tmpRow = 0 To tmpKeyList.Count - 1
                                                tmpFilter &= "'" & tmpKeyList(tmpRow).ToString & "', "
                                            Next

                                            ' Keys 5 and 7 give "SourceKeyID IN ('5', '7', " at
                                            ' this point; Trim drops the trailing space, TrimEnd
                                            ' drops the last comma, and the closing parenthesis
                                            ' makes "SourceKeyID IN ('5', '7')".
                                            tmpFilter = tmpFilter.Trim()
                                            tmpFilter = tmpFilter.TrimEnd(","c)
                                            tmpFilter &= ")"
                                        Else
                                            ' If the user continues, the filter stays empty, so
                                            ' the block below is skipped and the report file
                                            ' alone is returned from here.
                                            If (MessageBox.Show("There are no Attachments for this project; do you want to continue printing '" & tmpReportTitle & "'?",
                                                                "Continue?",
                                                                MessageBoxButtons.YesNo,
                                                                MessageBoxIcon.Question) = DialogResult.No) Then
                                                ' Choosing No leaves the result empty, so the caller
                                                ' has nothing to print.
                                                Exit Try
                                            End If
                                            tmpPrintToLocation = tmpReportList(0).ToString
                                        End If

                                        If (tmpFilter.Length > 0) Then
                                            ' The category follows the table that owns the
                                            ' documents: the parent table when the flag is set,
                                            ' otherwise the items table, so an items table named
                                            ' Parts gives 'Parts Documents'.
                                            If (parentHasAttachments) Then
                                                tmpFilter &= " AND File_Category = '" & parentTable & " Documents'"
                                            Else
                                                tmpFilter &= " AND File_Category = '" & itemsTable & " Documents'"
                                            End If
                                            tmpFilter &= " AND " & FILTER_ACTIVE

                                            tmpDtTbl = ReadTableData(_tblSysAttach, False, 0, tmpFilter, "", False, False)
                                            If (tmpDtTbl IsNot Nothing) Then
                                                ' When no attachment rows match, nothing is combined
                                                ' and the result stays empty, even though the report
                                                ' file was written.
                                                If (tmpDtTbl.Rows.Count > 0) Then
                                                    '...we have a list of attachments which may or may not exist on disk and may
                                                    '   or may not be in a non-PDF format. Detach them from the DB and
                                                    '   convert them to PDF if they aren't already
                                                    Dim tmpAttachFiles As List(Of String) = DetachAttachmentsConvertToPDF(tmpDtTbl, tmpPrintToFolder)
                                                    If (tmpAttachFiles IsNot Nothing) Then
                                                        If (tmpAttachFiles.Count > 0) Then
                                                            '...this list will contain full paths to the newly converted
                                                            '   PDF attachment files, which we will add to the list of all
                                                            '   files to 'combine' into the cumulative PDF file

                                                            For tmpRow = 0 To tmpAttachFiles.Count - 1
                                                                ' These paths are appended after the report path, so
                                                                ' the merged PDF keeps the report first and the
                                                                ' attachments in the order they are returned.
                                                                tmpReportList.Add(tmpAttachFiles(tmpRow))
                                                            Next
                                                        End If
                                                        tmpAttachFiles = Nothing
                                                    End If

                                                    ' The title variable is reused to hold the full path
                                                    ' of a temporary .pdf named from it; any existing
                                                    ' file at that path is removed before CombineFiles
                                                    ' writes there.
                                                    tmpReportTitle = gFiles.CreateTempDirTempFile(".pdf", tmpReportTitle, "")
                                                    If (System.IO.File.Exists(tmpReportTitle)) Then
                                                        System.IO.File.Delete(tmpReportTitle)
                                                    End If

                                                    ' The result is set only when CombineFiles reports
                                                    ' success, so a failed merge returns an empty
                                                    ' string.
                                                    If (gPDFUtils.CombineFiles(tmpReportList, tmpReportTitle)) Then
                                                        tmpPrintToLocation = tmpReportTitle
                                                    End If
                                                End If
                                                tmpDtTbl = Nothing
                                            End If
                                        End If
                                    End If
                                Else
                                    '...there is no Report for this record/report/table, continue
                                    MessageBox.Show("An error occurred creating the report called '" & tmpReportTitle & "'.",
                                                    "No Report Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit Try
                                End If
                            End If
                        Else
                            ' Reached when the list box returns an empty title, which is treated
                            ' as a cancel: the preference is not saved and the result stays empty.
                            Exit Try
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' The exception is logged and an empty result is returned, because the result is only
            ' assigned after every call on its path that can throw.
            WriteToLog(ex, True, "")
        Finally
            tmpArrayList = Nothing
            tmpSingleReportList = Nothing
            tmpFullReportList = Nothing
            tmpDtTbl = Nothing
        End Try

        Return tmpPrintToLocation
    End Function

#End Region

End Class
