' Packages chosen tables of the current database into a BDF resource file under a basicRes21
' folder, and later reads that data back into the live database. ExtractResourceFile copies the
' packaged file to the temp folder as a zip, unzips it under TempResDLL and returns a connection
' string to the Resource.bdf inside, reusing a copy that was already extracted. RestoreSystemData,
' RestoreTableData and the report and chart updaters pass that connection to RestoreResourceData,
' which inserts or updates each row through the table object, matching on the key field or on an
' alternate field. Record counts flow back up, with -1 from RestoreResourceData meaning a logged
' failure, and the UI wrappers turn counts into message boxes. ResourceFolderCleanup removes the
' temporary zip and extracted files, so the next extraction starts fresh.
Imports System.IO

Friend Class gResource
    'Purpose: Create and Read the Resource File basicRes21.dll.
    '   Resource file data is stored in BDF format in the basicRes21\Resource.bdf file.
    Private Shared _keyFld As String = FLD_KEYID
    ''' <summary>
    ''' Name of the packaged file in gFiles.ResourceFolder; ExtractResourceFile and
    ''' ResourceFolderCleanup swap ".dll" for ".zip" to get the temp zip name, basicRes21.zip.
    ''' </summary>
    Private Shared _resourceDB As String = "basicRes21.dll"   'Use .dll extension rather than .zip because of AntiVirus/SmartScreen scanning Apps...
    ''' <summary>
    ''' Database file expected inside the extracted folder, e.g. TempResDLL\basicRes21\Resource.bdf.
    ''' </summary>
    Private Shared _resourceDBName As String = "Resource.bdf"

    Public Sub New()
    End Sub
    ''' <summary>
    ''' Asks for a target path, creates an empty BDF database there, lets the user tick tables,
    ''' copies their live rows into it, and remembers the ticked tables in the ResourceList system
    ''' setting for next time.
    ''' </summary>
    Friend Shared Sub CreateResourceFile()
        Dim filePath As String = ""
        Dim fileConn As String = ""
        Dim allTables As String = ""
        Dim allList() As String = Nothing
        Dim dataConn As String = CurrentConnectionString
        ' Pipe-delimited table names from the last run; when present they replace the default of
        ' every table being ticked.
        Dim resourceList As String = gBase.ReadSystemSetting("ResourceList", False, False)
        Dim cnt As Integer = 0
        Dim tblCnt As Integer = 0
        Try
            If MessageBox.Show("This utility will copy the current database into the " &
                               "Resource File which should be included in the Installer. Do you want to continue?",
                               "Build basicRes21.dll?",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Dim resultFolder As String = gPrefs.UserPrefRead("ResourceCreator", "LastPath", False)
                ' A remembered folder that no longer exists is dropped so the save dialog opens
                ' with no initial folder.
                If resultFolder.Length > 0 Then
                    If Not Directory.Exists(resultFolder) Then resultFolder = ""
                End If
                filePath = gDialogs.ShowSaveDialog("Create Database As...", "*.*", resultFolder, "Resource", True, ".bdf")

                If filePath.Length > 0 Then
                    ' A path that already contains basicRes21 is used as chosen; any other path
                    ' gets a basicRes21 subfolder inserted, e.g. C:\Build\Resource.bdf becomes
                    ' C:\Build\basicRes21\Resource.bdf and C:\Build\ is remembered as LastPath.
                    If filePath.Contains("basicRes21") Then
                        'file path+name OK
                    Else
                        Dim fileName As String = IO.Path.GetFileName(filePath)   ' Resource.bdf
                        ' Removing the file name text leaves the folder with its trailing
                        ' backslash, so the subfolder name can be appended directly.
                        filePath = filePath.Replace(fileName, "")
                        gPrefs.UserPrefSave("ResourceCreator", "LastPath", filePath, False)

                        filePath = filePath & "basicRes21\"
                        If Not Directory.Exists(filePath) Then
                            Directory.CreateDirectory(filePath)
                        End If

                        filePath = filePath & fileName
                    End If

                    ' Nothing is exported unless the database is created; the connection string
                    ' built here is the destination for every table copied below.
                    If gDataBDF.BDFCreateDatabase(filePath, True, False) Then
                        fileConn = gDataBDF.BDFCreateConnectionString(filePath, True, False, True, False)

                        ' Both lists start with every application table, so with no saved
                        ' ResourceList all tables are pre-ticked in the dialog.
                        allTables = gBase.AppAllTables(True)
                        allList = allTables.Split("|")
                        Dim allTablesLst As New ArrayList
                        Dim checkedLst As New ArrayList
                        For Each tbl As String In allList
                            allTablesLst.Add(tbl)
                            checkedLst.Add(tbl)
                        Next

                        If resourceList.Length > 0 Then
                            allList = resourceList.Split("|")
                            checkedLst.Clear()
                            For Each tbl As String In allList
                                checkedLst.Add(tbl)
                            Next
                        End If

                        checkedLst = gDialogs.ShowCheckListBox(allTablesLst, checkedLst,
                                                               "Choose Which Tables To Include",
                                                               False, False, False)
                        allTablesLst.Clear() : allTablesLst = Nothing
                        ' A cancelled or empty selection skips the export loop, so no table data
                        ' is copied.
                        If Not checkedLst Is Nothing Then
                            If checkedLst.Count > 0 Then
                                allTables = ""
                                resourceList = ""
                                For Each tbl As String In checkedLst
                                    ' Ticked tables missing from the current database are skipped
                                    ' and are also left out of the ResourceList saved below.
                                    If gData.TableExists(dataConn, tbl) = False Then tbl = ""

                                    If tbl.Length > 0 Then
                                        resourceList = resourceList & tbl & "|"
                                        gWait.ShowProgressBar("Reading data from " & tbl & "...")
                                        ' Rows with an empty <table>_ID or flagged IsDeleted =
                                        ' 'No' are not kept out; only rows with a non-empty ID and
                                        ' IsDeleted = 'No' are copied, so each table must have
                                        ' both columns.
                                        Dim sqlQuery As String = "SELECT * FROM " & tbl & " WHERE " & tbl & "_ID <> ''" &
                                                                        " AND IsDeleted = 'No'"
                                        ' For the security table the current user's own login row
                                        ' is left out; single quotes in the login are doubled so
                                        ' it stays a valid SQL literal.
                                        If tbl = gBase._tblSysSecurity Then
                                            Dim userDomain As String = gUtils.CurrentUserDomainLoginName()
                                            sqlQuery = sqlQuery & " AND User_Domain_Login <> '" & userDomain.Replace("'", "''") & "'"
                                        End If

                                        Dim dt As DataTable = gData.ReadDataTable(dataConn, sqlQuery,
                                                                                  "", tbl, "", "", "", "", "", 0, False)   'Read all data from DataConn connection...
                                        If Not dt Is Nothing Then
                                            If dt.Rows.Count > 0 Then
                                                gWait.ShowProgressBar("Exporting " & tbl & " data...")
                                                ' tblCnt sums the records added across all tables,
                                                ' and it is that total the final message reports.
                                                Dim recsAdded As Integer = CInt(gDataBDF.BDFSaveDataTable(dt, fileConn, tbl, "", ""))
                                                If recsAdded > 0 Then tblCnt = tblCnt + recsAdded
                                            End If
                                            dt = Nothing
                                        End If
                                    End If
                                Next
                            End If
                        End If
                        checkedLst.Clear() : checkedLst = Nothing

                        ' The trailing separator is trimmed, e.g. "TableA|TableB|" becomes
                        ' "TableA|TableB"; the setting is only overwritten when at least one table
                        ' was exported.
                        resourceList = resourceList.TrimEnd("|")
                        If resourceList.Length > 0 Then
                            gBase.SaveSystemSetting("ResourceList", resourceList, False, "", False)
                        End If

                        gWait.ShowProgressBar("")
                        MessageBox.Show(FormatNumber(tblCnt, 0) & " records were exported.",
                                        "Resource File Populated",
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Runs on success and on error so the progress bar never stays visible.
            gWait.ShowProgressBar("")
            allList = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Restores every table from the resource file with prompting on and reports the count; a count
    ''' of 0 matches no case and keeps the default "No Updates were made." text.
    ''' </summary>
    Friend Shared Sub RestoreDefaultsFromResourceFile()
        Dim resultMsg As String = "No Updates were made."
        ' Called before the Try, so an exception escaping RestoreSystemData is not caught here.
        Dim recsUpdated As Integer = RestoreSystemData("", "", True)
        Try
            Select Case recsUpdated
                Case Is > 1
                    resultMsg = FormatNumber(recsUpdated, 0) & " records were added or updated in this database."
                Case 1
                    resultMsg = "One records was added or updated in this database."
                Case -1
                    resultMsg = "Check the Log File for a specific error message."

                ' An empty message suppresses the dialog entirely.
                Case -5 'Existing files may be locked...ignore this msg...
                    resultMsg = ""
            End Select
            If resultMsg.Length > 0 Then
                MessageBox.Show(resultMsg, "Restore Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Lets the user pick a zipped reports package and, after confirmation, merges its report rows
    ''' into the live reports table, matching existing reports by Report_Title.
    ''' </summary>
    Friend Shared Sub UpdateReportsFromResourceFile()
        Dim resultMsg As String = ""
        Dim exportBDF As String = ""
        Dim filePath As String = ""
        Dim resConn As String = ""
        Dim recsUpdated As Integer = 0

        Try
            filePath = gDialogs.ShowOpenDialog("Choose Zipped Reports File", "*.zip", "", False)
            If filePath.Length > 0 Then
                ' The zip is copied beside itself with a .dll extension because
                ' ExtractResourceFile works from that name, e.g. C:\x\Reports.zip becomes
                ' C:\x\Reports.dll.
                exportBDF = filePath.Replace(".zip", ".dll")
                ' File.Copy without overwrite throws if the .dll copy already exists; the Catch
                ' logs it and the update stops.
                IO.File.Copy(filePath, exportBDF)
                If IO.File.Exists(exportBDF) Then
                    ' Extraction looks for a folder named after the file, so Reports.dll must
                    ' unzip to TempResDLL\Reports\Resource.bdf.
                    resConn = ExtractResourceFile(exportBDF)
                End If
                ' The temporary .dll copy is deleted once a connection to the extracted database
                ' exists.
                If resConn.Length > 0 Then
                    If IO.File.Exists(exportBDF) Then
                        IO.File.Delete(exportBDF)
                    End If
                    If MessageBox.Show("Ready to update the reports... continue?", "Go?",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        ' Matching on Report_Title means a report with the same title is updated
                        ' in place and keeps its own ID, while new titles are inserted.
                        recsUpdated = RestoreResourceData(gBase._tblSysReports, resConn, "", False, "Report_Title")
                        Select Case recsUpdated
                            Case Is > 1
                                resultMsg = FormatNumber(recsUpdated, 0) & " records were added or updated in this database."
                            Case 1
                                resultMsg = "One records was added or updated in this database."
                            Case -1
                                resultMsg = "Check the Log File for a specific error message."

                            Case -5 'Existing files may be locked...ignore this msg...
                                resultMsg = ""
                        End Select
                        If resultMsg.Length > 0 Then
                            MessageBox.Show(resultMsg, "Update Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            ' The outcome is also written to the log so the utility run leaves a
                            ' record.
                            gLogs.WriteErrorLog(resultMsg, "UpdateReportsFromResourceFile() Utility Results", False)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Same flow as UpdateReportsFromResourceFile but for the chart table, matching existing charts
    ''' by Chart_Name.
    ''' </summary>
    Friend Shared Sub UpdateChartsFromResourceFile()
        Dim resultMsg As String = ""
        Dim exportBDF As String = ""
        Dim filePath As String = ""
        Dim resConn As String = ""
        Dim recsUpdated As Integer = 0

        Try
            filePath = gDialogs.ShowOpenDialog("Choose Zipped Charts File", "*.zip", "", False)
            If filePath.Length > 0 Then
                exportBDF = filePath.Replace(".zip", ".dll")
                IO.File.Copy(filePath, exportBDF)
                If IO.File.Exists(exportBDF) Then
                    resConn = ExtractResourceFile(exportBDF)
                End If
                If resConn.Length > 0 Then
                    If IO.File.Exists(exportBDF) Then
                        IO.File.Delete(exportBDF)
                    End If
                    If MessageBox.Show("Ready to update the Charts... continue?", "Go?",
                                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                        ' An existing chart with the same Chart_Name is updated and keeps its ID;
                        ' other names are inserted.
                        recsUpdated = RestoreResourceData(gBase._tblSysChartEx, resConn, "", False, "Chart_Name")
                        Select Case recsUpdated
                            Case Is > 1
                                resultMsg = FormatNumber(recsUpdated, 0) & " records were added or updated in this database."
                            Case 1
                                resultMsg = "One records was added or updated in this database."
                            Case -1
                                resultMsg = "Check the Log File for a specific error message."

                            Case -5 'Existing files may be locked...ignore this msg...
                                resultMsg = ""
                        End Select
                        If resultMsg.Length > 0 Then
                            MessageBox.Show(resultMsg, "Update Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            gLogs.WriteErrorLog(resultMsg, "UpdateChartsFromResourceFile() Utility Results", False)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Restores one table from the resource file without prompting; any exception is logged
    ''' silently and the count gathered so far, 0, is returned.
    ''' </summary>
    Friend Shared Function RestoreTableData(ByVal tableName As String,
                                            Optional ByVal tableFilter As String = "") As Integer
        Dim recsAdded As Integer = 0
        Try
            recsAdded = RestoreSystemData(tableName, tableFilter, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return recsAdded
    End Function
#Region " Restore Defaults from Resource file "
    ''' <summary>
    ''' Chooses the resource source, then restores either one named table or every table found in
    ''' the resource database, returning the total records saved.
    ''' </summary>
    Friend Shared Function RestoreSystemData(Optional tableName As String = "",
                                             Optional ByVal tableFilter As String = "",
                                             Optional promptUser As Boolean = True) As Integer
        Dim recsAdded As Integer = 0
        Dim filePath As String = ""
        Dim resConn As String = ""
        Dim tableList() As String = Nothing
        Dim allTables As New ArrayList
        Dim defaultTables As New ArrayList
        Dim designTables As String = gBase.TABLES_SYSTEM & "|" & gBase.TABLES_SYSTEM_DESIGNS
        Dim filesDeleted As Integer = 0
        Dim tblCnt As Integer = 0
        Try
            ' When IsThisMyComputer is true, a copy running from under Program Files uses the
            ' packaged file and any other location asks for a loose .bdf; on every other machine
            ' the packaged file is always used.
            If gUtils.IsThisMyComputer() Then
                Dim progFiles As String = My.Computer.FileSystem.SpecialDirectories.ProgramFiles.ToLower
                ' Both paths are lower-cased so the Program Files check ignores case.
                If My.Application.Info.DirectoryPath.ToLower.StartsWith(progFiles) Then
                    resConn = ExtractResourceFile("")
                Else
                    filePath = gDialogs.ShowOpenDialog("Choose Resource File", "*.bdf", "", False)
                    If filePath.Length > 0 Then
                        resConn = gDataBDF.BDFCreateConnectionString(filePath, False, False, False, False)
                    End If
                End If
            Else
                resConn = ExtractResourceFile("")
            End If

            If resConn.Length > 0 Then
                ' Naming a single table also turns prompting off for the restore.
                If tableName.Length > 0 Then
                    allTables.Add(tableName)
                    promptUser = False
                Else
                    ' Without a table name, every table present in the resource database is
                    ' restored in the order returned.
                    allTables = gData.ReadTableNames(resConn)
                End If

                If allTables.Count > 0 Then
                    For tblCnt = 0 To allTables.Count - 1
                        Dim lookupTable As String = allTables(tblCnt).ToString().Trim()
                        If lookupTable.Length > 0 Then
                            Dim currRecsAdded As Integer = RestoreResourceData(lookupTable, resConn, tableFilter, promptUser, "")
                            ' A table returning -1 is logged and left out of the total, so the
                            ' result counts only tables that restored without error and is never
                            ' negative.
                            If currRecsAdded > -1 Then
                                recsAdded = recsAdded + currRecsAdded
                            Else
                                gLogs.WriteErrorLog("RestoreResourceData Failed for " & lookupTable & ".", "", False)
                            End If
                        End If
                    Next
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, promptUser, "")
        Finally
            tableList = Nothing
            allTables = Nothing
            gWait.ShowProgressBar("")
        End Try
        Return recsAdded
    End Function
    ''' <summary>
    ''' Picks the resource source the same way as RestoreSystemData and returns the raw rows of one
    ''' table, optionally filtered, or Nothing when no source is found or an error occurs.
    ''' </summary>
    Friend Shared Function ReadResourceDataByTable(Optional tableName As String = "",
                             Optional ByVal tableFilter As String = "",
                             Optional promptUser As Boolean = True) As DataTable
        Dim dtResult As DataTable = Nothing
        Dim filePath As String = ""
        Dim resConn As String = ""
        Dim recsAdded As Integer = 0
        Try
            If gUtils.IsThisMyComputer() Then
                ' Here the installed check compares against the literal 32-bit Program Files path
                ' rather than the special-directory lookup.
                If My.Application.Info.DirectoryPath.ToLower.StartsWith("c:\program files (x86)") Then
                    resConn = ExtractResourceFile("")
                Else
                    filePath = gDialogs.ShowOpenDialog("Choose Resource File", "*.bdf", "", False)
                    If filePath.Length > 0 Then
                        resConn = gDataBDF.BDFCreateConnectionString(filePath, False, False, False, False)
                    End If
                End If
            Else
                resConn = ExtractResourceFile("")
            End If

            If resConn.Length > 0 Then
                ' tableFilter goes to ReadDataTable as its filter argument rather than into the
                ' SQL text.
                dtResult = gData.ReadDataTable(resConn, "SELECT * FROM " & tableName,
                                               "", tableName, "", "", "", tableFilter, "", 0, False)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, promptUser, "")
        Finally
            gWait.ShowProgressBar("")
        End Try
        Return dtResult
    End Function
    ''' <summary>
    ''' Inserts or updates each resource row into the live table via its table object; returns the
    ''' number of rows saved, 0 when the table or data is missing, or -1 after a logged exception.
    ''' </summary>
    Private Shared Function RestoreResourceData(ByVal tableName As String, ByVal resourceFileConn As String,
                                                Optional ByVal tableFilter As String = "",
                                                Optional promptUser As Boolean = True,
                                                Optional altMatchField As String = "") As Integer
        Dim recsAdded As Integer = 0
        Dim dtData As DataTable = Nothing   'Resource File Data to be inserted into CurrentConnectionString...
        Dim tableObj As objTbl = Nothing
        Dim wasInitialized As Boolean = False
        Dim fldList() As String = Nothing
        Dim row As Integer = 0
        Dim colPos As Integer = 0
        Try
            If resourceFileConn.Length > 0 Then
                ' wasInitialized reports whether the table object was already open; if it was not,
                ' it is closed again after the import.
                tableObj = baseTalvelia.gBase.ReferenceToTableObject(wasInitialized, tableName)
                If Not tableObj Is Nothing Then
                    dtData = gData.ReadDataTable(resourceFileConn, "SELECT * FROM " & tableName,
                                                 "", tableName, "", "", "", tableFilter, "", 0, False)
                    If Not dtData Is Nothing Then
                        If dtData.Rows.Count > 0 Then
                            If altMatchField.Length > 0 Then
                                ' An alternate match field absent from the resource data is
                                ' dropped, falling back to matching on the key field.
                                If dtData.Columns.Contains(altMatchField) = False Then altMatchField = ""
                            End If

                            fldList = tableObj._fldNames.Split("|")
                            With tableObj
                                ' Import mode is on and duplicate checking is off for the whole
                                ' loop; both are restored after the loop and again in Finally so
                                ' an exception cannot leave them changed.
                                ._isImporting = True
                                ._checkDuplicates = False
                            End With
                            Dim msg As String = dtData.Rows.Count.ToString()
                            For row = 0 To dtData.Rows.Count - 1
                                gWait.ShowProgressBar("Updating " & tableName & ": " & (row + 1).ToString() & " of " & msg & "...")
                                Dim matchID As String = ""
                                Dim whereClause As String = ""
                                ' Key matching looks the row up by ID; alternate matching builds a
                                ' WHERE clause instead, e.g. a title of Owner's Report gives
                                ' Report_Title = 'Owner''s Report'.
                                If altMatchField.Length = 0 Then
                                    matchID = dtData.Rows(row).Item(_keyFld).ToString()
                                Else
                                    Dim matchVal As String = dtData.Rows(row).Item(altMatchField).ToString()
                                    whereClause = altMatchField & " = '" & matchVal.Replace("'", "''") & "'"
                                End If
                                Dim isNewRow As Boolean = False
                                Dim currRow As DataRow = tableObj.ReadDataRow(matchID, "",
                                                                              whereClause, False) 'Table Definition Files affect by Resource Data: Read Resource Data first...
                                ' No matching live row means the resource row is inserted as a new
                                ' record.
                                If currRow Is Nothing Then
                                    isNewRow = True
                                    currRow = tableObj.CreateNewRecord(True, False)
                                Else
                                    currRow.BeginEdit()
                                End If

                                With tableObj
                                    Dim fldUpper As Integer = fldList.GetUpperBound(0)
                                    For colPos = 0 To fldUpper
                                        ' The key field is copied only into new rows, so an
                                        ' existing row keeps its own ID when matched by an
                                        ' alternate field.
                                        If fldList(colPos) <> _keyFld Or isNewRow Then  'Preserve the Default ID...
                                            ' Only fields listed in the table object's _fldNames
                                            ' are copied, and only when the resource data has that
                                            ' column; other live fields keep their values.
                                            If dtData.Columns.Contains(fldList(colPos)) Then
                                                currRow(fldList(colPos)) = dtData.Rows(row).Item(fldList(colPos))
                                            End If
                                        End If
                                    Next
                                End With

                                If isNewRow = False Then currRow.EndEdit()
                                ' A row counts only when SaveDataRow returns a positive record ID.
                                Dim recID As Integer = tableObj.SaveDataRow(currRow, isNewRow, False, True)
                                If recID > 0 Then
                                    recsAdded = recsAdded + 1
                                End If
                            Next
                            gWait.ShowProgressBar("")
                        End If  'dtData.Rows.Count > 0
                    End If  'dtData Is Nothing = False
                    With tableObj
                        ._isImporting = False
                        ._checkDuplicates = True
                    End With

                    If Not wasInitialized Then gBase.CloseAppObject(tableName)
                End If  'tableObj Is Nothing = False
            End If  'resourceFileConn.Length > 0 = True

        Catch ex As Exception
            gLogs.WriteToLog(ex, promptUser, "")
            ' Any exception discards the partial count and reports -1 so callers can log the
            ' failed table.
            recsAdded = -1
        Finally
            If Not tableObj Is Nothing Then
                tableObj._isImporting = False
                tableObj._checkDuplicates = True
            End If
            gWait.ShowProgressBar("")
            dtData = Nothing
            fldList = Nothing
        End Try
        Return recsAdded
    End Function
#End Region
#Region " Extract/Cleanup "
    ''' <summary>
    ''' Returns a connection string to the Resource.bdf extracted from the packaged file, or from
    ''' altResourceFile when given, or an empty string when the file or extracted database cannot be
    ''' found.
    ''' </summary>
    Friend Shared Function ExtractResourceFile(Optional ByVal altResourceFile As String = "") As String
        Dim resConn As String = ""
        Dim resFile As String = gFiles.ResourceFolder & _resourceDB
        Dim resZip As String = _resourceDB.Replace(".dll", ".zip")
        Dim tempFolder As String = gFiles.GetTempDirectory()
        Dim tempFile As String = tempFolder & "TempResDLL\"
        Dim resFolder As String = ""
        Dim resFilePath As String = ""
        Dim isUnzipped As Boolean = True
        Try
            If altResourceFile.Length > 0 Then resFile = altResourceFile

            If IO.File.Exists(resFile) Then
                If Not IO.Directory.Exists(tempFile) Then
                    IO.Directory.CreateDirectory(tempFile)
                End If

                ' The extracted folder is named after the source file without extension, e.g.
                ' basicRes21.dll gives TempResDLL\basicRes21\.
                resFolder = IO.Path.GetFileNameWithoutExtension(resFile)
                resFolder = tempFile & resFolder & "\"
                If IO.Directory.Exists(resFolder) Then
                    resFilePath = resFolder & _resourceDBName
                    ' An already-extracted Resource.bdf is reused and unzipping is skipped until
                    ' ResourceFolderCleanup clears the temp folder.
                    If IO.File.Exists(resFilePath) Then isUnzipped = False
                End If

                If isUnzipped Then
                    '   Copy the zip file and extract its contents...
                    resZip = tempFolder & resZip
                    ' The source is copied under the fixed name basicRes21.zip even for an
                    ' alternate file, overwriting any earlier copy.
                    IO.File.Copy(resFile, resZip, True)
                    If IO.File.Exists(resZip) Then
                        ' Contents are unzipped into TempResDLL, so the archive must hold a
                        ' top-level folder named after the source file.
                        If gFileZip.UncompressFolder(resZip, tempFile) Then
                            resFolder = IO.Path.GetFileNameWithoutExtension(resFile)
                            resFolder = tempFile & resFolder & "\"
                            'UnZipped path: TempResDLL\basicRes21\Resource.bdf
                            If IO.Directory.Exists(resFolder) Then
                                resFilePath = resFolder & _resourceDBName
                            End If
                        End If
                    End If
                End If
                ' If Resource.bdf is still missing the empty result tells callers there is no
                ' resource source.
                If IO.File.Exists(resFilePath) Then
                    resConn = CreateConnectionString(resFilePath, "", "", False, True, False, True, False)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            resConn = ""
        End Try
        Return resConn
    End Function
    ''' <summary>
    ''' Deletes the temporary zip copy and empties the TempResDLL folder, so the next
    ''' ExtractResourceFile unzips again.
    ''' </summary>
    Friend Shared Sub ResourceFolderCleanup()
        ' Any failure, such as a locked file, is skipped and the remaining cleanup continues.
        On Error Resume Next
        Dim resFilePath As String = gFiles.ResourceFolder & _resourceDB
        Dim tempFolder As String = gFiles.GetTempDirectory()
        Dim resZip As String = tempFolder & _resourceDB.Replace(".dll", ".zip")
        Dim tempFile As String = tempFolder & "TempResDLL\"
        If resZip.Length > 0 Then
            If IO.File.Exists(resZip) Then
                IO.File.Delete(resZip)
            End If
        End If
        If tempFile.Length > 0 Then
            If IO.Directory.Exists(tempFile) Then
                gWait.ShowProgressBar("Clearing Temp Files...")
                ' Only the contents are deleted; the TempResDLL folder itself is left for reuse.
                gFiles.DeleteDirectoryContents(tempFile)
            End If
        End If
    End Sub
#End Region
End Class
