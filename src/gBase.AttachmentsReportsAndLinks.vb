' Shared gateway methods route attachment, report, chart, cross-link and note requests from
' callers to shared system objects such as _oSysAttach, _oSysReports, _oSysChartEx, _oSysLinks and
' _oSysNotes. Most wrappers first call IsObjectInitialized with the object's system table name and
' forward the call only when that check passes; otherwise they return an empty string, False, 0 or
' Nothing. AddAttachments either lets the user pick existing attachment rows to re-save against a
' record or falls back to a direct add through AddAttachmentFromSourceTable. The cross-link
' methods keep pairs of record keys in the links table: CopyLinksByTable reads links through
' CrossLinksByKey and writes each one through AddEditCrossLink. CleanupLinkOrphans deletes links
' whose records are gone and recounts each parent record's link-count field.
Imports baseTalvelia.mData
Partial Friend NotInheritable Class gBase

#Region "Public Class Objects"

    ''' <summary>
    ''' Attaches files to the record given by parentTable/parentKeyID, either by letting the user
    ''' tick rows from the attachment table for the given category or by adding directly.
    ''' DocumentsAdded is ByRef and is only written when a pick is saved or a direct add returns. If
    ''' the picker returns nothing, or every picked description is empty, it keeps the caller's
    ''' value. Exceptions are logged and not rethrown.
    ''' </summary>
    Friend Shared Sub AddAttachments(ByRef DocumentsAdded As Boolean, ByVal attachCustomCategory As String, ByVal parentKeyID As String, ByVal parentTable As String, Optional recordParentTable As String = "", Optional recordParentKeyID As String = "", Optional ByVal selectFromAttachmentsTable As Boolean = True)
        Dim attTbl As DataTable = Nothing
        Try

            If selectFromAttachmentsTable Then
                ' The category text replaces the placeholder in the _attachFilter template exactly
                ' as given. The result is the row filter for reading candidate attachments.
                Dim attFilter As String = _attachFilter.Replace("<CUSTOM FILE CATEGORY>", attachCustomCategory)
                attTbl = ReadTableData(_tblSysAttach, False, 0, attFilter, "", False, False)
                ' The picker is shown only when the read returned a table with at least one row. A
                ' Nothing result or an empty table falls through to the direct add in the Else
                ' branch.
                Dim hasData As Boolean = False
                If attTbl IsNot Nothing Then
                    If attTbl.Rows.Count > 0 Then
                        hasData = True
                    End If
                End If
                If hasData Then
                    ' The ordinal of File_Description tells the checklist which column to display.
                    ' The picked items are later read back as description text and matched against
                    ' that same column.
                    Dim fldIdx As Integer = attTbl.Columns("File_Description").Ordinal
                    Dim _filesToAdd As ArrayList = gDialogs.ShowCheckListBox(attTbl, Nothing, "Choose " & attachCustomCategory & " to attach to this record", fldIdx, -1, True, "")
                    ' When the user ticks nothing, no row is touched and DocumentsAdded is left as
                    ' the caller passed it.
                    If _filesToAdd.Count > 0 Then
                        Dim attRows() As DataRow
                        Dim anySaved As Boolean = False
                        For i As Integer = 0 To _filesToAdd.Count - 1
                            ' Each picked item is turned into text and used as a File_Description
                            ' value. Empty strings are skipped.
                            Dim fileDesc As String = _filesToAdd.Item(i).ToString
                            If fileDesc.Length > 0 Then
                                ' Single quotes are doubled before the text goes into the Select
                                ' filter, whose literal is wrapped in single quotes.
                                fileDesc = fileDesc.Replace("'", "''")
                                ' If several rows share the same description, only the first match
                                ' returned by Select is re-keyed and saved.
                                attRows = attTbl.Select("File_Description = '" & fileDesc & "'")
                                If attRows IsNot Nothing Then
                                    If attRows.Length > 0 Then
                                        ' The picked row is given a new key from CreateUniqueID
                                        ' and then saved with isNewRecord True. Each pick is
                                        ' therefore written under a fresh key rather than under
                                        ' the key it was read with.
                                        attRows(0).Item(FLD_KEYID) = mData.CreateUniqueID
                                        attRows(0).Item("File_Category") = attachCustomCategory
                                        ' AttachmentGetNextFileNo returns 0 when the attachment
                                        ' object is not initialized, so File_No can be 0 in that
                                        ' case.
                                        attRows(0).Item("File_No") = AttachmentGetNextFileNo()
                                        ' SourceTable/SourceKeyID tie the row to the record being
                                        ' attached to. Parent_Table/Parent_KeyID take the optional
                                        ' record parent, which is an empty string when not
                                        ' supplied.
                                        attRows(0).Item("SourceTable") = parentTable
                                        attRows(0).Item("SourceKeyID") = parentKeyID
                                        attRows(0).Item("Parent_Table") = recordParentTable
                                        attRows(0).Item("Parent_KeyID") = recordParentKeyID
                                        ' This is set on every pick, and is True when any save
                                        ' so far has succeeded.
                                        anySaved = gBase.SaveAttachmentRow(attRows(0), True) OrElse anySaved
                                        DocumentsAdded = anySaved
                                    End If
                                    ' The match array is cleared so the next pick starts from a
                                    ' fresh Select result.
                                    attRows = Nothing
                                End If
                            End If
                        Next
                    End If
                Else
                    ' The category is passed here, as in the branch below. A non-empty returned
                    ' key ID counts as added.
                    Dim keyID As String = gBase.AddAttachmentFromSourceTable("", "", parentKeyID, parentTable, attachCustomCategory, "", recordParentTable, recordParentKeyID)
                    DocumentsAdded = keyID.Length > 0
                End If
            Else
                ' With selectFromAttachmentsTable False, no picker is shown. The file path,
                ' description and details go to the attachment object as empty strings.
                Dim keyID As String = gBase.AddAttachmentFromSourceTable("", "", parentKeyID, parentTable, attachCustomCategory, "", recordParentTable, recordParentKeyID)
                DocumentsAdded = keyID.Length > 0
            End If

        Catch ex As Exception
            ' DocumentsAdded keeps whatever value it held when the exception occurred; for
            ' example, it stays True if an earlier pick had already been saved.
            gLogs.WriteToLog(ex, True, "")
        Finally
            attTbl = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Asks the attachment object for the next file number, or returns 0 when IsObjectInitialized
    ''' fails for the attachment table.
    ''' </summary>
    Friend Shared Function AttachmentGetNextFileNo() As Integer
        Dim nextNo As Integer = 0
        If IsObjectInitialized(False, _tblSysAttach) Then
            nextNo = _oSysAttach.GetNextFileNo()
        End If
        Return nextNo
    End Function

    ''' <summary>
    ''' Forwards all arguments to the attachment object and returns the new record's key ID. It
    ''' returns an empty string when the attachment object is unavailable, and AddAttachments treats
    ''' any non-empty key as a successful add.
    ''' </summary>
    Friend Shared Function AddAttachmentFromSourceTable(ByVal filePath As String, ByVal fileDescription As String, ByVal sourceKeyID As String, ByVal sourceTable As String, Optional ByVal fileCategory As String = "", Optional ByVal fileDetails As String = "", Optional parentTable As String = "", Optional parentKeyID As String = "") As String
        Dim newKeyID As String = ""
        If IsObjectInitialized(False, _tblSysAttach) Then
            newKeyID = _oSysAttach.AddAttachmentFromSourceTable(filePath, fileDescription, sourceKeyID, sourceTable, fileCategory, fileDetails, parentTable, parentKeyID)
        End If
        Return newKeyID
    End Function

    ''' <summary>
    ''' Forwards a clipboard paste, with an optional source record and image flag, to the attachment
    ''' object. It does nothing when the attachment object is not initialized.
    ''' </summary>
    Friend Shared Sub PasteFromClipboard(itemIsText As Boolean, Optional openRecord As Boolean = True, Optional srcKey As String = "", Optional srcTbl As String = "", Optional isImageOnClipboard As Boolean = False)
        If IsObjectInitialized(False, _tblSysAttach) Then
            _oSysAttach.PasteFromClipboard(itemIsText, openRecord, srcKey, srcTbl, isImageOnClipboard)
        End If
    End Sub

    ''' <summary>
    ''' Saves an attachment row through the attachment object, always passing False as its third
    ''' argument. It returns False when the object is unavailable, and AddAttachments combines this
    ''' result across picks.
    ''' </summary>
    Friend Shared Function SaveAttachmentRow(ByRef attRow As DataRow, Optional isNewRecord As Boolean = False) As Boolean
        Dim wasSaved As Boolean = False
        If IsObjectInitialized(False, _tblSysAttach) Then
            wasSaved = _oSysAttach.SaveAttachmentRow(attRow, isNewRecord, False)
        End If
        Return wasSaved
    End Function

    ''' <summary>
    ''' Hands Outlook attachment import for the given source record and category to the attachment
    ''' object. It has no effect when that object is not initialized.
    ''' </summary>
    Friend Shared Sub AddAttachmentsFromOutlook(sourceKeyID As String, sourceTable As String, Optional ByVal fileCategory As String = "", Optional showMessages As Boolean = True)
        If IsObjectInitialized(False, _tblSysAttach) Then
            _oSysAttach.AddAttachmentsFromOutlook(sourceKeyID, sourceTable, fileCategory, showMessages)
        End If
    End Sub

    ''' <summary>
    ''' Asks the attachment object to display the attachments of the given source record.
    ''' </summary>
    Friend Shared Sub AttachmentsShowByParentKey(sourceKeyValue As String, sourceTable As String)
        If IsObjectInitialized(False, _tblSysAttach) Then
            _oSysAttach.AttachmentsShowByParentKey(sourceKeyValue, sourceTable)
        End If
    End Sub

    ''' <summary>
    ''' Returns the count reported by the attachment object for re-attached files under the parent
    ''' key. It returns 0 both when nothing was re-attached and when the object is unavailable.
    ''' </summary>
    Friend Shared Function ReattachAttachmentByParentKey(parentKeyID As String, Optional removeFromListIfNotSaved As Boolean = False, Optional compareDateTime As Boolean = True) As Integer
        Dim numAdded As Integer = 0
        If IsObjectInitialized(False, _tblSysAttach) Then
            numAdded = _oSysAttach.ReattachAttachmentByParentKey(parentKeyID, removeFromListIfNotSaved, compareDateTime)
        End If
        Return numAdded
    End Function

    ''' <summary>
    ''' Forwards a re-attach of a single attachment record, identified by its key ID, with the same
    ''' options as the parent-key variant.
    ''' </summary>
    Friend Shared Sub ReattachAttachmentByKeyID(recordKeyID As String, Optional removeFromListIfNotSaved As Boolean = False, Optional compareDateTime As Boolean = True)
        If IsObjectInitialized(False, _tblSysAttach) Then
            _oSysAttach.ReattachAttachmentByKeyID(recordKeyID, removeFromListIfNotSaved, compareDateTime)
        End If
    End Sub

    ''' <summary>
    ''' Returns the file path produced by the attachment object for the detached file, or an empty
    ''' string when the object is unavailable. All options, including the folder and whether to open
    ''' or print, are passed through unchanged.
    ''' </summary>
    Friend Shared Function DetachAttachment(ByRef attObj As Object, ByVal keyID As String, ByVal fileName As String, ByVal isCompressed As Boolean, ByVal openFile As Boolean, ByVal printFile As Boolean, Optional ByVal writeOutFileOnly As Boolean = False _
                                        , Optional ByVal writeToFolder As String = "", Optional useActualFileName As Boolean = True, Optional showMessages As Boolean = True, Optional sourceKeyID As String = "") As String
        Dim fileNamePath As String = ""
        If IsObjectInitialized(False, _tblSysAttach) Then
            fileNamePath = _oSysAttach.DetachAttachment(attObj, keyID, fileName, isCompressed, openFile, printFile, writeOutFileOnly, writeToFolder, useActualFileName, showMessages, sourceKeyID)
        End If
        Return fileNamePath
    End Function
    ''' <summary>
    ''' Returns the attachments for a source key as a DataTable. The result is Nothing when the
    ''' attachment object is unavailable, so callers must check it before reading rows.
    ''' </summary>
    Friend Shared Function ReadAttachmentsByParentKey(sourceKeyValue As String, Optional excludeImageFiles As Boolean = False) As DataTable
        Dim attTbl As DataTable = Nothing
        If IsObjectInitialized(False, _tblSysAttach) Then
            attTbl = _oSysAttach.ReadAttachmentsByParentKey(sourceKeyValue, excludeImageFiles)
        End If
        Return attTbl
    End Function

    ''' <summary>
    ''' Detaches the file held in an attachment DataRow and returns its path. It returns an empty
    ''' string when the attachment object is unavailable.
    ''' </summary>
    Friend Shared Function DetachAttachmentFromDataRow(ByRef dRow As DataRow, ByVal openFile As Boolean, ByVal printFile As Boolean, Optional ByVal writeOutFileOnly As Boolean = False, Optional ByVal writeToFolder As String = "", Optional useActualFileName As Boolean = True) As String
        Dim fileNamePath As String = ""
        If IsObjectInitialized(False, _tblSysAttach) Then
            fileNamePath = _oSysAttach.DetachAttachmentFromDataRow(dRow, openFile, printFile, writeOutFileOnly, writeToFolder, useActualFileName)
        End If
        Return fileNamePath
    End Function

    ''' <summary>
    ''' Forwards to the attachment object's ReadTextFromAttachment and returns the text it finds. It
    ''' returns an empty string when the object is unavailable.
    ''' </summary>
    Friend Shared Function AttachmentsReadTextFromDocument(ByRef dRow As DataRow, textToFind As String) As String
        Dim noteText As String = ""
        If IsObjectInitialized(False, _tblSysAttach) Then
            noteText = _oSysAttach.ReadTextFromAttachment(dRow, textToFind)
        End If
        Return noteText
    End Function

    ''' <summary>
    ''' Returns the list of paths written by the attachment object. When the object is unavailable
    ''' the result is Nothing rather than an empty list.
    ''' </summary>
    Friend Shared Function DetachAttachmentsConvertToPDF(ByRef attTbl As DataTable, writeToFolder As String) As List(Of String)
        Dim attachedPaths As List(Of String) = Nothing
        If IsObjectInitialized(False, _tblSysAttach) Then
            attachedPaths = _oSysAttach.DetachAttachmentsConvertToPDF(attTbl, writeToFolder)
        End If
        Return attachedPaths
    End Function

    ''' <summary>
    ''' Shows the custom report settings, but only when IsObjectInitialized passes for the reports
    ''' table.
    ''' </summary>
    Friend Shared Sub ShowCustomReportSettings()
        If IsObjectInitialized(False, _tblSysReports) Then
            _oSysReports.ShowCustomReportSettings()
        End If
    End Sub

    ''' <summary>
    ''' Reads the company date-usage setting from the reports object, or returns an empty string
    ''' when that object is unavailable.
    ''' </summary>
    Friend Shared Function CompanyUseDate() As String
        Dim use As String = ""
        If IsObjectInitialized(False, _tblSysReports) Then
            use = _oSysReports.CompanyUseDate()
        End If
        Return use
    End Function
    ''' <summary>
    ''' Saves the company date-usage setting. It returns False when the reports object is
    ''' unavailable.
    ''' </summary>
    Friend Shared Function CompanyUseDateSave(setting As String) As Boolean
        Dim wasSaved As Boolean = False
        If IsObjectInitialized(False, _tblSysReports) Then
            wasSaved = _oSysReports.CompanyUseDateSave(setting)
        End If
        Return wasSaved
    End Function
    ''' <summary>
    ''' Returns the company information item at itemIdx, as interpreted by the reports object. It
    ''' returns an empty string when the reports object is unavailable.
    ''' </summary>
    Friend Shared Function CompanyInfoByIndex(itemIdx As Integer) As String
        Dim cItm As String = ""
        If IsObjectInitialized(False, _tblSysReports) Then
            cItm = _oSysReports.CompanyInfoByIndex(itemIdx)
        End If
        Return cItm
    End Function

    ''' <summary>
    ''' Saves infoText as the company information item at itemIdx. It returns False when the reports
    ''' object is unavailable.
    ''' </summary>
    Friend Shared Function CompanyInfoByIndexSave(itemIdx As Integer, infoText As String) As Boolean
        Dim wasSaved As Boolean = False
        If IsObjectInitialized(False, _tblSysReports) Then
            wasSaved = _oSysReports.CompanyInfoByIndexSave(itemIdx, infoText)
        End If
        Return wasSaved
    End Function

    ''' <summary>
    ''' Returns the logo name stored at itemIdx, or an empty string when the reports object is
    ''' unavailable.
    ''' </summary>
    Friend Shared Function CompanyLogoByIndex(itemIdx As Integer) As String
        Dim logoName As String = ""
        If IsObjectInitialized(False, _tblSysReports) Then
            logoName = _oSysReports.CompanyLogoByIndex(itemIdx)
        End If
        Return logoName
    End Function

    ''' <summary>
    ''' Saves filePath as the logo at itemIdx. It returns False when the reports object is
    ''' unavailable.
    ''' </summary>
    Friend Shared Function CompanyLogoByIndexSave(itemIdx As Integer, filePath As String) As Boolean
        Dim wasSaved As Boolean = False
        If IsObjectInitialized(False, _tblSysReports) Then
            wasSaved = _oSysReports.CompanyLogoByIndexSave(itemIdx, filePath)
        End If
        Return wasSaved
    End Function

    ''' <summary>
    ''' The reports object fills sngList and rptList, which are passed ByRef, for the given table
    ''' and filters. When the reports object is unavailable, both lists are left untouched and the
    ''' result is False.
    ''' </summary>
    Friend Shared Function ActiveReports(ByRef sngList As ArrayList, ByRef rptList As ArrayList, tableName As String, Optional chartRptsOnly As Boolean = False, Optional calendarRptsOnly As Boolean = False, Optional reportListFilter As String = "") As Boolean
        Dim foundReports As Boolean = False
        If IsObjectInitialized(False, _tblSysReports) Then
            foundReports = _oSysReports.ActiveReports(sngList, rptList, tableName, chartRptsOnly, calendarRptsOnly, reportListFilter)
        End If
        Return foundReports
    End Function

    ''' <summary>
    ''' Counts active report rows whose Menu_Table matches tableName, using a COUNT aggregate and
    ''' doubling any quotes in the name. Unlike the wrappers above, it does not call
    ''' IsObjectInitialized. For example, a result of "3" gives True, while "0", an empty string or
    ''' non-numeric text gives False.
    ''' </summary>
    Friend Shared Function HasReports(tableName As String) As Boolean
        Dim hasRecords As Boolean = False
        Dim filter As String = "Menu_Table = '" & Replace(tableName, "'", "''") & "' AND " & FILTER_ACTIVE
        Dim result As String = ReadAggregateValue(_tblSysReports, _keyFld, filter, "COUNT")
        If result.Length > 0 Then
            If IsNumeric(result) Then
                hasRecords = CInt(result) > 0
            End If
        End If
        Return hasRecords
    End Function

    ''' <summary>
    ''' Hands both report lists and the preview, PDF export, folder and mailbox options to the
    ''' reports object.
    ''' </summary>
    Friend Shared Sub RunReports(sngReportList As ArrayList, fullReportList As ArrayList, currentRecordKeyID As String _
                             , tableName As String, showPreview As Boolean, directExportToPDF As Boolean, exportToPDFFolder As String _
                             , sendToMailbox As Boolean, Optional showMessages As Boolean = True)
        If IsObjectInitialized(False, _tblSysReports) Then
            _oSysReports.RunReports(sngReportList, fullReportList, currentRecordKeyID, tableName, showPreview, directExportToPDF, exportToPDFFolder, sendToMailbox, showMessages)
        End If
    End Sub

    ''' <summary>
    ''' Prints one report, chosen by its key, for the current record with the given number of copies
    ''' and output options.
    ''' </summary>
    Friend Shared Sub PrintReportByKey(reportKeyID As String, currentRecordKeyID As String, tableName As String _
                                   , numberOfCopies As Integer, showPreview As Boolean, directExportToPDF As Boolean, exportToPDFFolder As String _
                                   , sendToMailbox As Boolean, Optional showMessages As Boolean = True)
        If IsObjectInitialized(False, _tblSysReports) Then
            _oSysReports.PrintReportByKey(reportKeyID, currentRecordKeyID, tableName, numberOfCopies, showPreview, directExportToPDF, exportToPDFFolder, sendToMailbox, showMessages)
        End If
    End Sub
    ''' <summary>
    ''' Returns the reports object's LastExportFolder, or an empty string when that object is
    ''' unavailable.
    ''' </summary>
    Friend Shared Function ReportsLastExportFolder() As String
        Dim lastFolder As String = ""
        If IsObjectInitialized(False, _tblSysReports) Then
            lastFolder = _oSysReports.LastExportFolder()
        End If
        Return lastFolder
    End Function
    ''' <summary>
    ''' Runs the named calendar report over the DataTable supplied by the caller.
    ''' </summary>
    Friend Shared Sub RunCalendarReport(ByRef dtTbl As DataTable, reportName As String, reportTitle As String, previewReport As Boolean, Optional showMessages As Boolean = True)
        If IsObjectInitialized(False, _tblSysReports) Then
            _oSysReports.RunCalendarReport(dtTbl, reportName, reportTitle, previewReport, showMessages)
        End If
    End Sub
    ''' <summary>
    ''' Runs the named chart report over the DataTable supplied by the caller.
    ''' </summary>
    Friend Shared Sub RunChartReport(ByRef dtTbl As DataTable, reportName As String, reportTitle As String, previewReport As Boolean, Optional showMessages As Boolean = True)
        If IsObjectInitialized(False, _tblSysReports) Then
            _oSysReports.RunChartReport(dtTbl, reportName, reportTitle, previewReport, showMessages)
        End If
    End Sub
    ''' <summary>
    ''' Returns the template name chosen through the reports object, or an empty string when that
    ''' object is unavailable.
    ''' </summary>
    Friend Shared Function ChooseReportTemplate() As String
        Dim reportName As String = ""
        If IsObjectInitialized(False, _tblSysReports) Then
            reportName = _oSysReports.ChooseReportTemplate()
        End If
        Return reportName
    End Function

    ''' <summary>
    ''' Returns the error message produced while writing several reports into one PDF. An empty
    ''' result also occurs when the reports object is unavailable, so an empty string does not by
    ''' itself confirm that a PDF was written.
    ''' </summary>
    Friend Shared Function ReportsWriteMultipleToPDF(sngReportList As ArrayList, fullReportList As ArrayList, currentRecordKeyID As String, documentTitle As String, tableName As String, Optional showMessages As Boolean = True) As String
        Dim errMsg As String = ""
        If IsObjectInitialized(False, _tblSysReports) Then
            errMsg = _oSysReports.WriteMultipleReportsToPDF(sngReportList, fullReportList, currentRecordKeyID, documentTitle, tableName, showMessages)
        End If
        Return errMsg
    End Function

    ''' <summary>
    ''' Returns the file-name template for the table's reports, or an empty string when the reports
    ''' object is unavailable.
    ''' </summary>
    Friend Shared Function ReportsEmailFileNameTemplateRead(tableName As String) As String
        Dim fileNameMacro As String = ""
        If IsObjectInitialized(False, _tblSysReports) Then
            fileNameMacro = _oSysReports.ReportFilenameTemplate(tableName)
        End If
        Return fileNameMacro
    End Function
    ''' <summary>
    ''' Returns the e-mail subject template for the table, or an empty string when the reports
    ''' object is unavailable.
    ''' </summary>
    Friend Shared Function ReportsEmailSubjectTemplateRead(tableName As String) As String
        Dim subjectMacro As String = ""
        If IsObjectInitialized(False, _tblSysReports) Then
            subjectMacro = _oSysReports.EmailSubjectTemplate(tableName)
        End If
        Return subjectMacro
    End Function
    ''' <summary>
    ''' Opens editing of the file-name template for the table, given the current row and the table's
    ''' field names and types.
    ''' </summary>
    Friend Shared Sub ReportsEditEmailFileNameTemplate(ByRef curRow As DataRow, tableName As String, fieldNames As String, fieldTypes As String)
        If IsObjectInitialized(False, _tblSysReports) Then
            _oSysReports.EditEmailFileNameTemplate(curRow, tableName, fieldNames, fieldTypes)
        End If
    End Sub
    ''' <summary>
    ''' Opens editing of the e-mail subject template, using the same row, table and field
    ''' information as the file-name editor.
    ''' </summary>
    Friend Shared Sub ReportsEditEmailSubjectTemplate(ByRef curRow As DataRow, tableName As String, fieldNames As String, fieldTypes As String)
        If IsObjectInitialized(False, _tblSysReports) Then
            _oSysReports.EditEmailSubjectTemplate(curRow, tableName, fieldNames, fieldTypes)
        End If
    End Sub

    ''' <summary>
    ''' This wrapper is gated on the chart table rather than the reports table. chartList is filled
    ''' ByRef by the chart object.
    ''' </summary>
    Friend Shared Function ActiveCharts(ByRef chartList As ArrayList, tableName As String, Optional chartListFilter As String = "") As Boolean
        Dim foundCharts As Boolean = False
        If IsObjectInitialized(False, _tblSysChartEx) Then
            foundCharts = _oSysChartEx.ActiveCharts(chartList, tableName, chartListFilter)
        End If
        Return foundCharts
    End Function

#End Region

#Region "Cross Links"

    ''' <summary>
    ''' Copies the cross-links of copyFromKey to each key in copyToKeyList within parentTable. For
    ''' every link of the source and every target key, it links the target to the link's other end
    ''' and then to the source itself. The return value counts successful saves, not distinct links.
    ''' For example, 2 source links and 3 targets give up to 2 × 3 × 2 = 12, because the
    ''' target-to-source link is saved again for each source link. It returns -1 on an exception,
    ''' which is not logged.
    ''' </summary>
    Friend Shared Function CopyLinksByTable(copyFromKey As String, copyToKeyList As ArrayList, parentTable As String, linkFieldName As String) As Integer
        Dim linkTbl As DataTable = Nothing
        Dim linksWereCopied As Integer = 0
        Dim idx1 As Integer = 0
        Dim idx2 As Integer = 0
        Dim copyToKey As String
        Dim currentKey As String
        Dim addWasSuccessful As Boolean
        Try
            If copyToKeyList IsNot Nothing Then
                If copyToKeyList.Count > 0 Then
                    ' An empty source key, an empty target list or Nothing leaves the count at 0
                    ' without reading any links.
                    If copyFromKey.Length > 0 Then
                        linkTbl = CrossLinksByKey(parentTable, copyFromKey)
                        If linkTbl IsNot Nothing Then
                            For idx1 = 0 To linkTbl.Rows.Count - 1
                                For idx2 = 0 To copyToKeyList.Count - 1
                                    copyToKey = copyToKeyList.Item(idx2).ToString
                                    currentKey = ""
                                    ' The link's other end is whichever key column does not hold
                                    ' copyFromKey. When both columns hold it, Record2_KeyID is
                                    ' used, which is copyFromKey itself.
                                    If linkTbl.Rows(idx1)("Record1_KeyID").ToString <> copyFromKey Then
                                        currentKey = linkTbl.Rows(idx1)("Record1_KeyID").ToString
                                    Else
                                        currentKey = linkTbl.Rows(idx1)("Record2_KeyID").ToString
                                    End If
                                    If currentKey.Length > 0 Then
                                        ' The True isNewRecord argument has no effect, because
                                        ' AddEditCrossLink looks the pair up and updates an
                                        ' existing link instead of adding a duplicate.
                                        addWasSuccessful = AddEditCrossLink(copyToKey, currentKey, parentTable, linkFieldName, True, False)
                                        If addWasSuccessful Then
                                            linksWereCopied += 1
                                            'copy original link back 
                                            addWasSuccessful = AddEditCrossLink(copyToKey, copyFromKey, parentTable, linkFieldName, True, False)
                                            If addWasSuccessful Then
                                                linksWereCopied += 1
                                            End If
                                        End If
                                    End If
                                Next
                            Next
                            linkTbl = Nothing
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            ' Links saved before the exception stay saved; -1 only tells the caller that the copy
            ' did not finish.
            linksWereCopied = -1
        End Try

        Return linksWereCopied
    End Function

    ''' <summary>
    ''' Returns the links in tableName's link set where recordKeyID appears as either Record1 or
    ''' Record2 and IsDeleted is 'No', with quotes doubled in both values. The result is Nothing for
    ''' an empty key, when the links object is unavailable, or after a logged exception.
    ''' </summary>
    Friend Shared Function CrossLinksByKey(tableName As String, recordKeyID As String) As DataTable
        Dim linkTbl As DataTable = Nothing
        Try
            If IsObjectInitialized(False, _tblSysLinks) Then
                If recordKeyID.Length > 0 Then
                    Dim safeKey As String = Replace(recordKeyID, "'", "''")
                    Dim filter As String = "Parent_Table = '" & Replace(tableName, "'", "''") & "' AND (Record1_KeyID = '" & safeKey & "' OR Record2_KeyID = '" & safeKey & "') AND IsDeleted = 'No'"
                    linkTbl = _oSysLinks.ReadTableData(False, 0, filter, "", False, False, False)
                End If
            End If
        Catch ex As Exception
            linkTbl = Nothing
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return linkTbl
    End Function

    ''' <summary>
    ''' Adds, updates or deletes the link between two keys in parentTable. The pair matches in
    ''' either order, so (A,B) and (B,A) are the same link. A matched row is rewritten with tblKey1
    ''' in Record1 and tblKey2 in Record2, which can swap the stored order. The result is True when
    ''' the delete or save succeeds.
    ''' </summary>
    Friend Shared Function AddEditCrossLink(ByVal tblKey1 As String, ByVal tblKey2 As String, ByVal parentTable As String, linkFieldName As String _
                                        , isNewRecord As Boolean, deleteRecord As Boolean) As Boolean
        Dim wasSaved As Boolean = False
        Dim linkRow As DataRow = Nothing
        Dim safeKey1 As String = Replace(tblKey1, "'", "''")
        Dim safeKey2 As String = Replace(tblKey2, "'", "''")
        Dim linkFilter As String = "Parent_Table = '" & Replace(parentTable, "'", "''") & "' AND ((Record1_KeyID = '" & safeKey1 & "' AND Record2_KeyID = '" & safeKey2 & "') OR (Record1_KeyID = '" & safeKey2 & "' AND Record2_KeyID = '" & safeKey1 & "'))"
        Dim navIdx As Integer = 0
        Try
            If IsObjectInitialized(False, _tblSysLinks) Then
                If deleteRecord Then
                    ' The delete path needs an existing link: an empty key ID means no match, and
                    ' the result stays False.
                    Dim keyID As String = _oSysLinks.KeyIDByFilter(linkFilter)
                    If keyID.Length > 0 Then
                        wasSaved = _oSysLinks.DeleteRecord(keyID, False, True, False, "", True)
                        If wasSaved Then
                            If _oSysLinks._navTbl IsNot Nothing Then
                                ' After a successful delete, the matching row is also removed from
                                ' the links object's _navTbl. The backward loop keeps the
                                ' remaining indexes valid while a row is deleted.
                                For navIdx = _oSysLinks._navTbl.Rows.Count - 1 To 0 Step -1
                                    If _oSysLinks._navTbl.Rows(navIdx).Item(_keyFld).ToString = keyID Then
                                        _oSysLinks._navTbl.Rows(navIdx).Delete()
                                        ' Exit Try stops at the first matching row and returns
                                        ' True.
                                        Exit Try
                                    End If
                                Next
                            End If
                        End If
                    End If
                Else
                    ' The incoming isNewRecord value is overwritten here. Whether the row is new
                    ' depends only on whether the filter finds an existing link.
                    isNewRecord = False
                    linkRow = _oSysLinks.ReadDataRowByFilter(linkFilter, False, False)
                    If linkRow Is Nothing Then
                        linkRow = _oSysLinks.CreateNewRecord(True, False)
                        isNewRecord = True
                    End If
                    If linkRow IsNot Nothing Then
                        linkRow.Item("Parent_Table") = parentTable
                        linkRow.Item("Link_Field_Name") = linkFieldName
                        linkRow.Item("Record1_KeyID") = tblKey1
                        linkRow.Item("Record2_KeyID") = tblKey2
                        ' IsDeleted is reset to 'No', so saving over a link that had been flagged
                        ' deleted makes it active again.
                        linkRow.Item("IsDeleted") = "No"
                    End If
                    Dim rv As Integer = _oSysLinks.SaveDataRow(linkRow, isNewRecord, False, True)
                    ' SaveDataRow results of 0 or more count as saved, and negative values count
                    ' as failure.
                    wasSaved = rv >= 0
                End If
            End If
        Catch ex As Exception
            wasSaved = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return wasSaved
    End Function

    Friend Shared Function ImportSystemLinksByTable(dataSourceConn As String, tableName As String) As Boolean
        Dim imported As Boolean = False
        Try
            If tableName.Length > 0 Then
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return imported
    End Function

    ''' <summary>
    ''' Cleans orphaned cross-links for every parent table in the links table, or only for
    ''' tableToClean. It reads the live (IsDeleted = 'No') keys of each parent table and marks a
    ''' link as an orphan when either key is blank or not live. After confirmation it deletes the
    ''' orphans, recounts the link field of each parent record still linked, and sets that field to
    ''' 0 for the rest. It returns True when a delete batch ran or rows were updated, and False
    ''' after a logged exception.
    ''' </summary>
    Friend Shared Function CleanupLinkOrphans(Optional ByVal tableToClean As String = "") As Boolean
        Dim hasBeenRun As Boolean = False
        Dim resultsTbl As DataTable = Nothing
        Dim listOfTables As ArrayList = Nothing
        Dim listOfKeyIDs As ArrayList
        Dim orphanKeys As ArrayList = Nothing
        Dim tablesForUpdate As ArrayList = Nothing
        Dim fldsForUpdate As ArrayList = Nothing
        Dim keysForUpdate As ArrayList = Nothing
        Dim sqlUpdates() As String = Nothing
        Dim linkFilter As String = ""
        Dim connString As String = CurrentConnectionString
        Dim updatedCount As Integer = 0
        Dim tableUpdatedCount As Integer = 0
        Dim linksRemoved As Integer = 0

        Try

            If IsObjectInitialized(False, _tblSysLinks) Then
                If tableToClean.Length > 0 Then
                    linkFilter = "Parent_Table = '" & Replace(tableToClean, "'", "''") & "'"
                End If

                'read all parent tables
                listOfTables = _oSysLinks.ReadFieldList("Parent_Table", linkFilter, "")
                If listOfTables IsNot Nothing Then
                    If listOfTables.Count > 0 Then
                        orphanKeys = New ArrayList
                        tablesForUpdate = New ArrayList
                        keysForUpdate = New ArrayList
                        fldsForUpdate = New ArrayList
                        For idx As Integer = 0 To listOfTables.Count - 1
                            Dim tblName As String = listOfTables.Item(idx).ToString
                            If tblName.Length > 0 Then
                                'update progress box
                                gWait.ShowProgressBar("Checking " & tblName & "...")

                                'read all keys from parent table. Exclude deleted records
                                listOfKeyIDs = ReadFieldList(tblName, _keyFld, "IsDeleted = 'No'", "", False, False)
                                ' A Nothing result is replaced by a list so the Contains checks
                                ' below can run. With only an empty string in the list, every link
                                ' in that table with non-empty keys counts as an orphan.
                                If listOfKeyIDs Is Nothing Then
                                    listOfKeyIDs = New ArrayList
                                    listOfKeyIDs.Add("")
                                ElseIf listOfKeyIDs.Count = 0 Then
                                    listOfKeyIDs.Add("")
                                End If

                                'for each table in systemLinks, check if any orphans
                                resultsTbl = _oSysLinks.ReadTableData(False, 0, "Parent_Table = '" & tblName & "'", "", False, False, False)
                                If resultsTbl IsNot Nothing Then
                                    For ctr As Integer = 0 To resultsTbl.Rows.Count - 1
                                        Dim linkKey As String = resultsTbl.Rows(ctr)(_keyFld).ToString
                                        Dim linkFld As String = resultsTbl.Rows(ctr).Item("Link_Field_Name").ToString
                                        Dim linkKey1 As String = resultsTbl.Rows(ctr).Item("Record1_KeyID").ToString
                                        Dim linkKey2 As String = resultsTbl.Rows(ctr).Item("Record2_KeyID").ToString
                                        If linkKey1.Length > 0 And linkKey2.Length > 0 Then
                                            ' A link is an orphan as soon as either end is missing
                                            ' from the live keys. For example, if A is live but B
                                            ' was deleted, link (A,B) is queued for deletion.
                                            If Not listOfKeyIDs.Contains(linkKey1) Or Not listOfKeyIDs.Contains(linkKey2) Then
                                                orphanKeys.Add(linkKey)
                                            Else
                                                'add parent table/fld..useful so we can update link=0 
                                                'if not 0 in all, different in first/second record
                                                If Not keysForUpdate.Contains(linkKey1) Then
                                                    keysForUpdate.Add(linkKey1)
                                                    fldsForUpdate.Add(linkFld)
                                                    tablesForUpdate.Add(tblName)
                                                End If
                                                If Not keysForUpdate.Contains(linkKey2) Then
                                                    keysForUpdate.Add(linkKey2)
                                                    fldsForUpdate.Add(linkFld)
                                                    tablesForUpdate.Add(tblName)
                                                End If
                                            End If
                                        Else
                                            'one of links is blank
                                            orphanKeys.Add(linkKey)
                                        End If
                                    Next
                                End If
                            End If
                        Next
                        'progress
                        updatedCount = 0
                        linksRemoved = 0
                        gWait.ShowProgressBar("")

                        'delete orphan records
                        If orphanKeys.Count > 0 Then
                            Dim msg As String = orphanKeys.Count.ToString
                            Dim yn As DialogResult = System.Windows.Forms.MessageBox.Show("There are " & msg & " CrossLink records with missing keys... either parent record may already been deleted. Do you want to delete these orphan records now?", "Delete Orphan Records?", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
                            If yn = System.Windows.Forms.DialogResult.Yes Then
                                'put into array and batch
                                ReDim sqlUpdates(orphanKeys.Count - 1)
                                For idx As Integer = 0 To orphanKeys.Count - 1
                                    ' Each orphan gets its own DELETE by KeyID, which removes the
                                    ' row instead of setting IsDeleted.
                                    sqlUpdates(idx) = "DELETE FROM " & _tblSysLinks & " WHERE KeyID = '" & orphanKeys(idx) & "'"
                                Next
                                gWait.ShowProgressBar("Deleting Orphan records...")
                                ' The value returned for the batch is used as the removed-link
                                ' count in the final message.
                                linksRemoved = gData.ExecuteUpdateQueryArray(connString, sqlUpdates, False, False)
                                sqlUpdates = Nothing
                                hasBeenRun = True
                            End If
                        End If
                        gWait.ShowProgressBar("")

                        'Update parent links for records that do have accurate link count
                        If keysForUpdate.Count > 0 Then
                            If orphanKeys.Count = 0 Then
                                'do not do multiple MBRVs..only show this one if did not do orphan check
                                Dim yn As DialogResult = System.Windows.Forms.MessageBox.Show("There are " & keysForUpdate.Count.ToString & " parent records that may or may not have accurate link counts.  Do you want to update them?", "Update Parent Records?", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question)
                                ' Answering No leaves through Exit Try, so the Finally block
                                ' clears the progress bar and no summary is shown. When a delete
                                ' batch has already run, this prompt is skipped and the recount
                                ' goes ahead without asking.
                                If yn = System.Windows.Forms.DialogResult.No Then
                                    Exit Try
                                End If
                            End If

                            'any parent fields with 0 needs to go as a group
                            'create arraylists that match each unique table/fld 
                            Dim parentFlds As ArrayList = New ArrayList
                            ' Each parent table gets one entry here. The field name comes from the
                            ' first queued key of that table, and the key list collects every
                            ' queued key as quoted, comma-separated text. For example, keys A and
                            ' B in the same table give "'A', 'B'".
                            Dim parentTables As ArrayList = New ArrayList
                            Dim parentKeyIDs As ArrayList = New ArrayList
                            ReDim sqlUpdates(keysForUpdate.Count - 1)
                            For idx As Integer = 0 To keysForUpdate.Count - 1
                                Dim keyID As String = keysForUpdate.Item(idx).ToString
                                Dim tblName As String = tablesForUpdate.Item(idx).ToString
                                Dim fldName As String = fldsForUpdate.Item(idx).ToString
                                If Not parentTables.Contains(tblName) Then
                                    parentTables.Add(tblName)
                                    parentFlds.Add(fldName)
                                    parentKeyIDs.Add("'" & keyID & "'")
                                Else
                                    'so each parenttable/fld has only one record in parent keys + add each new key in group
                                    'this will be usef for performance. Add non-keys to UPDATE SET TO =0
                                    For ctr As Integer = 0 To parentTables.Count - 1
                                        If parentTables.Item(ctr).ToString = tblName Then
                                            Dim keyStr As String = parentKeyIDs.Item(ctr).ToString
                                            ' A key already present in the table's key text is not
                                            ' appended again.
                                            If Not keyStr.Contains(keyID) Then
                                                keyStr &= ", '" & keyID & "'"
                                            End If
                                            parentKeyIDs.Item(ctr) = keyStr
                                            Exit For
                                        End If
                                    Next
                                End If

                                ' Each queued record's link field is set to the number of
                                ' non-deleted links where its key is on either side. These updates
                                ' run after the orphan deletes, so removed links are not counted.
                                ' For example, a key in three links, one flagged deleted, gets 2.
                                sqlUpdates(idx) = "UPDATE " & tblName & " SET " & fldName & " = (SELECT COUNT(KeyID) FROM " & _tblSysLinks &
                                " WHERE Parent_Table = '" & tblName & "' AND ( Record1_KeyID = '" & keyID & "' OR Record2_KeyID = '" & keyID & "' ) AND IsDeleted = 'No') " &
                                " WHERE KeyID = '" & keyID & "'"
                            Next
                            gWait.ShowProgressBar("Updating Parent records...")
                            updatedCount = gData.ExecuteUpdateQueryArray(connString, sqlUpdates, False, False)
                            sqlUpdates = Nothing
                            ' The result of this batch replaces any earlier True from the delete
                            ' pass.
                            hasBeenRun = updatedCount > 0

                            'update any parent fields that now need to be 0
                            If parentTables.Count > 0 Then
                                ReDim sqlUpdates(parentTables.Count - 1)
                                For idx As Integer = 0 To parentTables.Count - 1
                                    Dim tblName As String = parentTables.Item(idx).ToString
                                    Dim fldName As String = parentFlds.Item(idx).ToString
                                    Dim keyList As String = parentKeyIDs.Item(idx).ToString
                                    If keyList.Length > 0 Then
                                        ' Rows of the table whose KeyID is not in the collected
                                        ' key list have no remaining live link found above, so
                                        ' their link field is set to 0. This statement uses the
                                        ' single field name stored for the table.
                                        sqlUpdates(idx) = "UPDATE " & tblName & " SET " & fldName & " = 0 WHERE KeyID NOT IN (" & keyList & ")"
                                    End If
                                Next
                                gWait.ShowProgressBar("Updating Unlinked Parent records...")
                                ' Rows zeroed in this batch are added to updatedCount for the
                                ' summary.
                                tableUpdatedCount = gData.ExecuteUpdateQueryArray(connString, sqlUpdates, False, False)
                                If tableUpdatedCount > 0 Then
                                    updatedCount += tableUpdatedCount
                                    hasBeenRun = True
                                End If
                                sqlUpdates = Nothing
                            End If
                        End If
                        gWait.ShowProgressBar("")

                        Dim msgSuccess As String = ""
                        ' The summary joins the removed and updated counts. For example, 1 removed
                        ' link and 5 updated records read "One Link was removed; 5 parent records
                        ' were updated.", while larger counts use FormatNumber with no decimal
                        ' places.
                        Select Case linksRemoved
                            Case 0
                                msgSuccess = "No Links were removed"
                            Case 1
                                msgSuccess = "One Link was removed"
                            Case Else
                                msgSuccess = FormatNumber(linksRemoved, 0) & " Links were removed"
                        End Select

                        Select Case updatedCount
                            Case 0
                                'do nothing
                            Case 1
                                msgSuccess &= "; One parent record was updated."
                            Case Else
                                msgSuccess &= "; " & FormatNumber(updatedCount, 0) & " parent records were updated"
                        End Select
                        msgSuccess &= "."
                        System.Windows.Forms.MessageBox.Show(msgSuccess, "Orphans Cleared", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    Else
                        ' This message appears when ReadFieldList returns an empty list of parent
                        ' tables. A Nothing result shows no message and leaves the result False.
                        System.Windows.Forms.MessageBox.Show("There are no Cross Links in this database.", "No Data Found", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            hasBeenRun = False
        Finally
            ' The progress bar is cleared on every exit path, including Exit Try and exceptions.
            gWait.ShowProgressBar("")
            resultsTbl = Nothing
            listOfTables = Nothing
            listOfKeyIDs = Nothing
            orphanKeys = Nothing
            keysForUpdate = Nothing
            tablesForUpdate = Nothing
            fldsForUpdate = Nothing
            sqlUpdates = Nothing
        End Try
        Return hasBeenRun
    End Function
#End Region

#Region "System Notes"
    ''' <summary>
    ''' Returns the Note_Message of the note with the given key. It returns an empty string for an
    ''' empty key, a missing row, an unavailable notes object, or a logged exception.
    ''' </summary>
    Friend Shared Function SystemNoteByKey(ByVal keyID As String) As String
        Dim noteMsg As String = ""
        Try
            If IsObjectInitialized(False, _tblSysNotes) Then
                If keyID.Length > 0 Then
                    Dim noteRow As DataRow = _oSysNotes.ReadDataRow(keyID, "", "", False)
                    If noteRow IsNot Nothing Then
                        noteMsg = noteRow.Item("Note_Message").ToString
                    End If
                    noteRow = Nothing
                End If
            End If
        Catch ex As Exception
            noteMsg = ""
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return noteMsg
    End Function
#End Region

End Class
