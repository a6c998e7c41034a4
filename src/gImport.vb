Friend NotInheritable Class gImport

#Region "Module Variables"
    Const _lookupKey As String = " <<<"
    Private Shared _myName As String = "gImport."
    Friend Shared ImportProjectSystemKey As String = "IMPPRJ"

    Private Shared _lastTableName As String = ""
    Private Shared _keyIDFld As String = ""
    Private Shared _accessPassword As String = ""
    Private Shared _importFileTypes As String = mData.ImportTypesAll
#End Region

#Region "Table Record Updates"
    Friend Shared Function ImportRecords(ByRef dataSourceConn As String,
                                     ByRef targTbl As DataTable,
                                     ByRef fieldMatchText As String,
                                     ByRef recalculateTbl As Boolean,
                                     ByVal tableName As String,
                                     ByVal targFldNames As String,
                                     ByVal keyIDFld As String,
                                     ByVal accessPassword As String,
                                     Optional parentKeyField As String = "",
                                     Optional parentKeyID As String = "",
                                     Optional includeFieldLengths As Boolean = False) As Integer
        'PARAMs:    targTbl - the table whose DATA we want to APPEND to; this is referenced to get
        '               the TYPE of DATA being imported
        '           fieldMatchText - [INPUT, AND OUTPUT] data containing fields to be imported from similar named 
        '               table in the source database file; will show user dialog to create field 
        '               maps if no field data is present in this variable (and THEN fill it with the
        '               selected field info so subsequent imports that contain similar fields can
        '               use the same default values)
        '           dataSourceConn - [OUTPUT] the database connection string to the selected data source
        '           [CALLED FROM] that will use a similarly named table from the data source for the 
        '               given table to populate projects and subitem data
        '           RETURNS:    
        '               >0 - success - number of records imported
        '               0 - success, but no records imported
        '              -1 - unknown error
        '              -3 - missing file information
        '              -5 - cancelled
        '              -7 - missing reference table information from the selected input file
        '              -9 - one or more records were not successfully saved
        'NOTES:     MODIFIED 3/16/13 - to share field info between two different sized dbs
        '               
        Dim rVal As Integer = 0
        Dim useExcel As Boolean = False
        Dim fType As String = ""
        Dim fExt As String = ""
        Dim sourceFile As String = ""
        Dim dbServer As String = ""
        Dim fNameOrConn As String = ""
        Dim dataSrc As String = ""
        Dim useWinAuth As Boolean = False
        Dim userName As String = ""
        Dim pword As String = ""
        Dim failMsg As String = ""
        Dim failTitle As String = ""

        ' These must be set before ImportFromSource runs, because CopyDataByFieldMaps reads
        ' the key field from _keyIDFld. An empty password falls back to gData.ACCESS_DBPWD.
        _keyIDFld = keyIDFld
        _accessPassword = accessPassword
        If _accessPassword.Length = 0 Then _accessPassword = gData.ACCESS_DBPWD

        Try
            'prompt user for file type
            Dim lastImp As String = gPrefs.UserPrefRead(tableName, "LastImport", False)
            fType = gDialogs.ShowListBox(_importFileTypes, lastImp, "Choose Import Data Source", True, False, False, False)
            If fType.Length = 0 Then
                rVal = -5
                Exit Try
            Else
                gPrefs.UserPrefSave(tableName, "LastImport", fType, False)
                'if we find the previously selected import type, there's no need to prompt for the filename
                '   again - just pass the previous string - if the re-selected type is Access, the
                '   password can be appended to the file path for the subsequent open db call, if needed
                Select Case fType
                    Case mData.FileTypeSQLite
                        fExt = gDataSQLite.SQLite_DB_EXT
                    Case mData.FileTypeAccess
                        fExt = ".mdb|.accdb"
                    Case mData.FileTypeExcel
                        ' In this method useExcel means the chosen type needs Excel and Excel
                        ' is not enabled, so the import stops below. ImportFromSource gives
                        ' the same name a different meaning.
                        useExcel = Not gMSExcel.ExcelIsEnabled
                        fExt = ".xls*"
                    Case mData.FileTypeCSV
                        useExcel = Not gMSExcel.ExcelIsEnabled
                        fExt = ".csv"
                    Case mData.FileTypeTXT
                        useExcel = Not gMSExcel.ExcelIsEnabled
                        fExt = ".txt"
                    Case mData.FileTypeXML
                        fExt = ".xml"
                    Case mData.FileTypeBDF
                        fExt = ".bdf"
                    Case mData.FileTypeSQL, mData.FileTypeSQLEXP
                        'prompt for data as username/password may be needed
                        If mData.PromptUserForServerInfo(dbServer, fNameOrConn, userName, pword, useWinAuth, False, True, False) Then
                            'use dialog response to prompt for DB to open
                            fType = mData.FileTypeSQL
                            sourceFile = fNameOrConn
                            If dbServer.ToUpper.Contains("EXPRESS") Then fType = mData.FileTypeSQLEXP
                            'need to get the database from the user's SQL server
                            dataSrc = mData.CreateConnectionString(dbServer & mData.SQL_DELIM & fNameOrConn, userName, pword, useWinAuth, False, False, True, True)

                            ' An empty connection string leaves rVal at 0. Exit Try also skips
                            ' saving the last table name.
                            If dataSrc.Length = 0 Then Exit Try
                        Else
                            rVal = -5
                            Exit Try
                        End If
                    Case Else
                        rVal = -5
                        Exit Try
                End Select
                If useExcel Then
                    MessageBox.Show("Unable to import from " & fType & ", as this system does not have an active version of Microsoft Excel installed, which is required for this type of import.", "No Excel Installed", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    rVal = -5
                    Exit Try
                Else
                    ' Read before ImportFromSource, which preselects this table and replaces
                    ' it with the chosen one. It is saved again after the import.
                    _lastTableName = gPrefs.UserPrefRead("Imports", "LastImportTable", False)

                    If dataSrc.Length = 0 Then
                        'prompt user for filename
                        Dim selFile As String = gDialogs.ShowOpenDialog("Import Data From...", fExt, "", False)
                        If selFile.Length > 0 Then
                            'if Excel file, we don't need to verify - just get the path and proceed
                            sourceFile = System.IO.Path.GetFileName(selFile)
                            Select Case fType
                                Case mData.FileTypeSQLite
                                    'if a SQLite database, we can pass the connection string
                                    dataSrc = mData.CreateConnectionString(selFile, "", gDataSQLite.SQLite_DBPassword, False, False, False, False, True)
                                Case mData.FileTypeAccess
                                    'if an Access database, may need to specify password
                                    dataSrc = mData.CreateConnectionString(selFile, "", _accessPassword, False, False, False, False, True)
                                    If dataSrc.Length = 0 Then
                                        'try to open the file with no password before proceeding
                                        Dim dataSrcWOPW As String = mData.CreateConnectionString(selFile, "", "", False, False, False, False, True)
                                        If dataSrcWOPW.Length = 0 Then
                                            If MessageBox.Show("Unable to read the data from " & selFile & ". If this database has a password, click 'Yes', then enter the password in the next dialog. Do you want to enter a password for this database?", "Requires Password?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                                Dim pw As String = InputBox("Enter the Database Password:", "Enter Password", "", -1, -1)
                                                ' An empty or failing password leaves dataSrc empty,
                                                ' so nothing is imported and 0 is returned without a
                                                ' message.
                                                If pw.Length > 0 Then
                                                    dataSrcWOPW = mData.CreateConnectionString(selFile, "", pw, False, False, False, False, True)
                                                    If dataSrcWOPW.Length > 0 Then dataSrc = dataSrcWOPW
                                                End If
                                            Else
                                                rVal = -5
                                                Exit Try
                                            End If
                                        Else
                                            dataSrc = dataSrcWOPW
                                        End If
                                    End If
                                Case mData.FileTypeExcel
                                    'if an Excel database, we can pass the connection string
                                    dataSrc = mData.CreateConnectionString(selFile, "", "", False, False, False, False, False)
                                Case mData.FileTypeBDF
                                    dataSrc = mData.CreateConnectionString(selFile, "", "", False, False, False, False, False)
                                Case mData.FileTypeXML
                                    dataSrc = mData.CreateConnectionString(selFile, "", "", False, False, False, False, False)
                                ' CSV and TXT fall through here as raw paths, and
                                ' ImportFromSource converts them to a spreadsheet.
                                Case Else
                                    'any other file type - use the file path as is
                                    dataSrc = selFile
                            End Select
                        End If
                    End If
                End If
            End If
            If dataSrc.Length > 0 Then
                'valid filename - launch the import routine
                ' if fieldMatchText <> "" we are passing the selected field data from the previously selected
                '   file information to this import
                rVal = ImportFromSource(targTbl, fieldMatchText, recalculateTbl, dataSrc, fType, sourceFile, tableName, targFldNames, parentKeyField, parentKeyID, includeFieldLengths)
                ' -5 shows no message. Only a positive count stores the connection for reuse.
                Select Case rVal
                    Case -1
                        failMsg = failMsg & "An unknown error has occurred importing from " & dataSrc & "." & vbCrLf
                        failTitle = "Unknown Error"
                    Case -5
                        'user cancelled or table name doesn't match - this and all subsequent files will not
                        'be imported
                        failMsg = ""
                    Case -7
                        failMsg = "There are no tables in this data source."
                        failTitle = "No Tables Found"
                    Case -9
                        failMsg = failMsg & "One or more records may not have been successfully saved when importing from " & dataSrc & "." & vbCrLf
                        failTitle = "Unknown Error"
                    Case 0
                        failMsg = "No records were imported."
                        failTitle = "No Data"
                    Case Else
                        failMsg = ""

                        'save connection string in case user wants to import again, w/o needing to re-enter filename
                        dataSourceConn = dataSrc
                End Select

                'an error, warning etc. might have been found during the import - display it
                'here
                If failMsg.Length > 0 Then
                    'got a failure of some degree - let the user have the option to view
                    'the results for this import before we move on to the next
                    failMsg = gText.CleanupKeyWords(failMsg)
                    MessageBox.Show(failMsg, failTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
            ' This is skipped on every Exit Try path, so the last table name is kept only when
            ' the flow reaches here.
            gPrefs.UserPrefSave("Imports", "LastImportTable", _lastTableName, False)
        Catch ex As Exception
            ' The log entry includes any failure message built before the exception.
            rVal = -1
            mData.WriteErrorLog(_myName & "ImportRecords:" & vbCrLf & "(TBL: " & tableName & "; MSG: " & failMsg & vbCrLf _
                          & ex.Message & vbCrLf & ex.ToString, "", False)
        End Try
        Return rVal
    End Function

    Friend Shared Function ImportFromSource(ByRef targTbl As DataTable,
                                        ByRef fieldMatchText As String,
                                        ByRef recalculateTbl As Boolean,
                                        ByVal sourceConn As String,
                                        ByVal sourceType As String,
                                        ByVal sourceName As String,
                                        ByVal tableName As String,
                                        ByVal targFldNames As String,
                                        Optional parentKeyField As String = "",
                                        Optional parentKeyID As String = "",
                                        Optional includeFieldLengths As Boolean = True) As Integer
        'PARAMs:    targTbl - the table whose DATA we want to APPEND to; this is referenced to get
        '               the TYPE of DATA being imported
        '           fieldMatchText - [INPUT, AND OUTPUT] data containing fields to be imported from similar named 
        '               table in the source database file; will show user dialog to create field 
        '               maps if no field data is present in this variable (and THEN fill it with the
        '               selected field info so subsequent imports that contain similar fields can
        '               use the same default values)
        '           sourceConn - the database connection string to the selected data source
        '           [CALLED FROM] that will use a similarly named table from the data source for the 
        '               given table to populate projects and subitem data
        '           RETURNS:    
        '               >0 - success - number of records imported
        '               0 - success, but no records imported
        '              -1 - unknown error
        '              -3 - missing file information
        '              -5 - cancelled
        '              -7 - missing reference table information from the selected input file
        '              -9 - one or more records were not successfully saved
        'NOTES:     MODIFIED 3/16/13 - to share field info between two different sized dbs
        '               
        Dim dataSrcTbl As DataTable = Nothing
        Dim rVal As Integer = 0
        Dim fieldInfo(,) As Object = Nothing
        Dim srcTypeList() As String = Nothing
        Dim targList() As String = Nothing
        Dim fldList() As String = targFldNames.Split(Chr(124))
        ' Here useExcel means the source is read as a spreadsheet. Field names are then
        ' bracketed, and ReadFieldNames is called with its flag inverted.
        Dim useExcel As Boolean = sourceType = mData.FileTypeExcel
        Dim familyTable As String = ""
        Dim srcFldList As String = ""
        Dim srcFldDataList As String = ""
        Dim whereClause As String = ""
        Dim importCaption As String = ""
        Dim dupCtr As Integer = 0
        Dim srcList As New ArrayList
        Dim qryStr As String = ""
        Dim recCount As Integer = 0
        Dim fldCtr As Integer = 0

        Try
            If sourceConn.Length > 0 Then
                'make sure we aren't trying to import using the same file as the source that's already
                'open or task will crash
                Select Case sourceType
                    Case mData.FileTypeSQL, mData.FileTypeSQLEXP, mData.FileTypeAccess
                        'SQL/Access dbs - use the database name for the source database, not the server itself
                        srcList = gData.ReadTableNames(sourceConn)
                    Case mData.FileTypeSQLite
                        'sqlite dbs - use the database name for the source database
                        srcList = gData.ReadTableNames(sourceConn)
                    Case mData.FileTypeExcel
                        'Excel spreadsheet - show a choice of worksheets before proceeding
                        Dim sCn As String = sourceConn
                        ' A provider connection string is reduced to its file path, and that
                        ' path is used for both worksheet reading and the later queries.
                        If sCn.ToLower.StartsWith("provider=") Then
                            sCn = mData.DatabaseNameFromConnStr(sourceConn)
                            sourceConn = sCn
                            useExcel = True
                        End If
                        srcList = gMSExcel.ReadWorksheetNames(sCn)
                    Case mData.FileTypeCSV, mData.FileTypeTXT
                        'CSV comma-delimited or TXT tab-delimited text file
                        Dim excelExt As String = gMSExcel.GetExcelExtensionByVersion()
                        ' CSV and TXT sources are converted to a temporary spreadsheet, and
                        ' from here on they are handled as Excel. If the conversion fails,
                        ' srcList stays the empty list from its declaration, which ends with
                        ' -5 and no message.
                        Dim targExcel As String = gFiles.CreateTempDirTempFile(excelExt, "", "")

                        'TXT/CSV files are converted to XLS before (re)opening
                        '  (then read from the temp file - this is a bit slower, but gives us a way
                        '   to deal with the currupt table names and values that are present in previous
                        '   version MS files saved with comma or tab delimiters)
                        If gMSExcel.ConvertFileToSpreadsheet(sourceConn, targExcel, "", False, "", True) Then srcList = gMSExcel.ReadWorksheetNames(targExcel)
                        sourceConn = targExcel
                        ' Switching the type makes the record count below take the spreadsheet
                        ' path with recCount = 1.
                        sourceType = mData.FileTypeExcel
                        useExcel = True
                    Case mData.FileTypeXML
                        srcList = gData.ReadTableNames(sourceConn)
                    Case mData.FileTypeBDF
                        srcList = gData.ReadTableNames(sourceConn)
                End Select
                ' Nothing from a reader gives -7, while an empty list gives -5 below.
                If srcList Is Nothing Then
                    rVal = -7
                    Exit Try
                ElseIf Not srcList Is Nothing Then
                    'if importing from a previous version of this program, the SS version might
                    'return more than 1 table in the file as previous versions only allowed writing
                    'to one file per table
                    If srcList.Count > 1 Then
                        familyTable = ""
                        ' A remembered table that is missing from this source is cleared so
                        ' the list does not preselect it.
                        If Not _lastTableName.Length = 0 Then If Not srcList.Contains(_lastTableName) Then _lastTableName = ""
                        familyTable = gDialogs.ShowListBox(srcList, _lastTableName, "Choose Import Table", True, False, False, False)
                        If familyTable.Length = 0 Then
                            rVal = -5
                            Exit Try
                        End If
                    ElseIf srcList.Count = 1 Then
                        'some previous versions could have more than the 'main' worksheet, but
                        'we will process all as if they were the same table - this is fine, as
                        'we will give the user the option to name the worksheets whatever they
                        'want as long as they don't change the column names, and presumably each
                        'worksheet relates to the main worksheet as a 'sub' in some way, and was
                        'added using specialized CONTENT rather than a Subitem parent type
                        familyTable = srcList(0).ToString
                    Else
                        ' A source with no tables returns -5, which ImportRecords treats as a
                        ' cancel and shows no message.
                        rVal = -5
                        Exit Try
                    End If
                    'pass the table name to the last table name variable
                    _lastTableName = familyTable
                    gWait.ShowProgressBar("Reading Field Names...")
                    'RESTRICT any field NOT in current version of the table from being imported
                    '   (WHILE ALSO READING THE FIELD LENGTH INFO)
                    fieldInfo = CType(gData.ReadFieldNames(sourceConn, familyTable, Not useExcel, True), Object(,))
                    If Not fieldInfo Is Nothing Then
                        ' The COUNT query key starts as the first field name. Any VARCHAR
                        ' field then replaces it, so the last VARCHAR field in the list wins.
                        Dim keyFldSrc As String = fieldInfo(0, 1).ToString
                        For fldCtr = 0 To fieldInfo.GetUpperBound(0)
                            Dim srcFld As String = fieldInfo(fldCtr, 1).ToString.Trim
                            ' Spreadsheet columns and names with spaces are bracketed for the
                            ' SQL text unless they already start with "[". The bracketed form
                            ' is written back into fieldInfo.
                            If useExcel Or srcFld.Contains(" ") Then If Not srcFld.StartsWith("[") Then srcFld = "[" & srcFld & "]"
                            fieldInfo(fldCtr, 1) = srcFld
                            ' Empty names are skipped for both lists together, so srcFldList
                            ' and srcFldDataList stay aligned by position.
                            If srcFld.Length > 0 Then
                                srcFldList &= srcFld & Chr(124)
                                srcFldDataList &= fieldInfo(fldCtr, 2).ToString & Chr(124)
                                'set the key field name IF it exists in the list of fields
                                '   being used for reading records (assumes the unique field is a
                                '   VARCHAR field, which is a safe assumption for data loaded from
                                '   outside-the-system files)
                                If fieldInfo(fldCtr, 2).ToString = mData.FLDTYPE_VARCHAR Then keyFldSrc = srcFld
                            End If
                        Next
                        srcFldList = srcFldList.TrimEnd(Chr(124))
                        srcFldDataList = srcFldDataList.TrimEnd(Chr(124))
                        gWait.ShowProgressBar("Counting Records to Import...")
                        ' For example, the fields "[Part No]|Qty" and the table Sheet1 give
                        ' "SELECT [Part No], Qty FROM Sheet1". The table name is used as
                        ' given, without brackets.
                        qryStr = "SELECT " & srcFldList.Replace(Chr(124), ", ") & " FROM " & familyTable

                        'excel sheets - get the REAL number of rows in the worksheet
                        'EXCEPT MS SS 2007+ programs save the worksheets with only ONE DataRow
                        'instead of a record for EACH detail row - when we save FROM this program
                        'the sheets will only have ONE row in the worksheet
                        If sourceType = mData.FileTypeExcel Then
                            'can't test multiple values saved to one cell in a worksheet
                            recCount = 1
                        Else
                            'any other type of file that this program could have saved the records to as
                            '   detailed records, such as access, so we can use SQL queries to determine the
                            '   number of data records we are going to import
                            Dim qryCT As String = "SELECT COUNT(" & keyFldSrc & ") FROM " & familyTable
                            dataSrcTbl = gData.ReadDataTable(sourceConn, qryCT, "", familyTable, "", srcFldList, srcFldDataList, "", "", 0, False)
                            If Not dataSrcTbl Is Nothing Then
                                ' A single row is taken as the COUNT result. A non-numeric
                                ' value leaves recCount at 0, and the method returns 0.
                                If dataSrcTbl.Rows.Count = 1 Then
                                    If IsNumeric(dataSrcTbl.Rows(0).Item(0)) Then
                                        recCount = CInt(dataSrcTbl.Rows(0).Item(0))
                                    End If
                                Else
                                    recCount = dataSrcTbl.Rows.Count
                                End If
                                dataSrcTbl = Nothing
                            End If
                        End If
                    End If
                    gWait.ShowProgressBar("")
                    If recCount > 0 Then
                        ' Reusing earlier mappings skips the dialog. whereClause then stays
                        ' empty, so no source filter is applied on this path, and
                        ' recalculateTbl is left as the caller passed it.
                        If fieldMatchText.Length > 0 Then
                            importCaption = fieldMatchText
                        Else
                            ' By position these are the source field names, the source field
                            ' types and the target field names, matching ShowImportDialog's
                            ' srcList, srcTypeList and targList.
                            srcTypeList = srcFldList.Split(Chr(124))
                            targList = srcFldDataList.Split(Chr(124))
                            ' An empty result means the dialog was cancelled. Callers treat it
                            ' as cancelling all files.
                            importCaption = ShowImportDialog(srcTypeList, targList, fldList, whereClause, recalculateTbl, sourceName, mData.CurrentDatabase, familyTable, tableName, True, "", "")
                            'pass the selected mappings to the CONTROL's text memory var
                            'so its text can be added to the next file IF it also
                            'contains this SAME table name as defaults for the field names and
                            'exclusion value
                            fieldMatchText = importCaption
                        End If

                        If importCaption.Length > 0 Then
                            ' The filter from the dialog is appended to the query as raw SQL
                            ' text.
                            If whereClause.Length > 0 Then qryStr &= " WHERE " & whereClause
                            gWait.ShowProgressBar("Reading Data to Import...")
                            dataSrcTbl = gData.ReadDataTable(sourceConn, qryStr, "", familyTable, "", srcFldList, srcFldDataList, "", "", 0, False)
                            If Not dataSrcTbl Is Nothing Then
                                'append the recs, updating records whose key already exists
                                rVal = CopyDataByFieldMaps(dataSrcTbl, targTbl, dupCtr, importCaption, _keyIDFld, parentKeyField, parentKeyID)
                            Else
                                rVal = 0
                            End If
                        Else
                            '5/29/12 - cancelled - need to CANCEL ALL FILES FROM BEING IMPORTED
                            rVal = -5
                        End If
                    Else
                        rVal = 0
                    End If
                End If
            End If
            gWait.ShowProgressBar("")
            ' Written on every completed run, not only on failures. The count includes updated
            ' rows as well as appended ones.
            gLogs.WriteErrorLog(_myName & "ImportFromSource Results" & vbCrLf &
                          "Source: " & sourceName & vbCrLf &
                          "Target Table: " & tableName & vbCrLf &
                          "Records Imported: " & rVal.ToString & vbCrLf &
                          "Duplicates Updated: " & dupCtr.ToString, "", False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            ' An exception returns -1, so ImportRecords reports an unknown error.
            rVal = -1
        Finally
            fldList = Nothing
            srcTypeList = Nothing
            targList = Nothing
            fieldInfo = Nothing
            dataSrcTbl = Nothing
            gWait.ShowProgressBar("")
        End Try
        Return rVal
    End Function

    Friend Shared Function ShowImportDialog(ByRef srcList() As String,
                                            ByRef srcTypeList() As String,
                                            ByRef targList() As String,
                                            ByRef sourceFilterText As String,
                                            ByRef recalculateTbl As Boolean,
                                            ByVal srcDatabase As String,
                                            ByVal targDatabase As String,
                                            ByVal sourceTable As String,
                                            ByVal targetTable As String,
                                            Optional showProjectFields As Boolean = True,
                                            Optional currentMappings As String = "",
                                            Optional dialogCaption As String = "") As String
        Dim rVal As String = ""
        Dim d As dlgImport = New dlgImport
        Try
            rVal = d.ShowImportDialog(srcList, srcTypeList, targList, sourceFilterText, recalculateTbl,
                                      srcDatabase, targDatabase, sourceTable, targetTable, showProjectFields,
                                      currentMappings, dialogCaption)
        Catch ex As Exception
            ' On an exception an empty string is returned, which callers read as a cancel.
            rVal = ""
            gLogs.WriteToLog(ex, True, "")
        Finally
            d = Nothing
        End Try
        Return rVal
    End Function

    Friend Shared Function CopyDataByFieldMaps(ByRef srcTbl As DataTable,
                                           ByRef targTbl As DataTable,
                                           ByRef dupCtr As Integer,
                                           ByVal mapInfo As String,
                                           Optional keyFldName As String = "",
                                           Optional parentKeyField As String = "",
                                           Optional parentKeyID As String = "") As Integer
        'PARAMs:    targTbl - the table whose DATA we want to APPEND to; this is referenced to get
        '               the TYPE of DATA being imported
        '           mapInfo - data containing fields to be imported from similar named table in the
        '               source database file, formatted as TARG_FIELD = SOURCE_FIELD pairs
        '           keyFldName [OPTIONAL] - is the NAME of the default key fld name for the TARG table - 
        '               when this is filled AND the field exists in the list, the program uses the 
        '               existing record's TARG key field value for the record updated instead of appending
        'RETURNS:   >0 - number of recs updated
        '           -1 - error 
        Dim rVal As Integer = 0
        Dim doingParent As Boolean = False
        Dim tableFlds() As String = Nothing
        Dim targFldList As New ArrayList
        Dim dbTypeList As New ArrayList
        Dim srcFldList As New ArrayList
        Dim fldInfo() As String = Nothing
        Dim fldVal As Object = Nothing
        Dim fld As String = ""
        Dim recCtr As Long = 0
        Dim x As Integer = 0
        Dim y As Integer = 0
        Dim z As Integer = 0

        Try
            If mapInfo.Length > 0 Then
                'update any fields that exist in each
                'try the column denoted by the key field name/value as a priority for updates, otherwise
                'use the field passed to the sub
                If parentKeyField.Length > 0 And parentKeyID.Length > 0 Then doingParent = True

                gWait.ShowProgressBar("Matching field data...")
                ' Mappings are "|"-separated "TARGET = SOURCE" pairs split at the first " = ".
                ' For example, "Qty = [Count]*2" gives target Qty and source "[Count]*2".
                ' Entries without " = " or with an empty side are skipped.
                Dim mapFlds() As String = mapInfo.Split(Chr(124))
                For x = 0 To mapFlds.GetUpperBound(0)
                    If mapFlds(x).Contains(" = ") Then
                        'see if the target field name has a vald source field mapped to it
                        Dim targFld As String = mapFlds(x).Substring(0, mapFlds(x).IndexOf(" = ")).Trim
                        Dim srcFld As String = mapFlds(x).Replace(targFld & " = ", "").Trim
                        If targFld.Length > 0 And srcFld.Length > 0 Then
                            targFldList.Add(targFld)
                            srcFldList.Add(srcFld)
                        End If
                    End If
                Next
                mapFlds = Nothing

                ' These are the parallel name and type arrays that ReplaceFieldNamesWithValues
                ' uses to substitute row values into formulas.
                ReDim tableFlds(srcTbl.Columns.Count - 1)
                ReDim fldInfo(srcTbl.Columns.Count - 1)
                For z = 0 To srcTbl.Columns.Count - 1
                    tableFlds(z) = srcTbl.Columns(z).ColumnName
                    fldInfo(z) = mData.TranslateSystemTypeToCustom(srcTbl.Columns(z).DataType.ToString, True)
                Next

                For z = 0 To targFldList.Count - 1
                    ' A mapped target field missing from targTbl throws here, before any row
                    ' is touched, and the call returns -1.
                    Dim fldType As String = targTbl.Columns(targFldList(z).ToString).DataType.ToString
                    fldType = mData.TranslateSystemTypeToCustom(fldType, False)
                    dbTypeList.Add(fldType)
                Next

                Dim recCount As String = srcTbl.Rows.Count.ToString
                'update the progress only every 100 rows if bulk records being imported
                Dim bulkImport As Boolean = srcTbl.Rows.Count >= 1000
                recCtr = 0
                For x = 0 To srcTbl.Rows.Count - 1
                    If bulkImport Then
                        If x Mod 100 = 0 Then
                            gWait.ShowProgressBar("Copying data, " & x.ToString & " of " & recCount & "...")
                        End If
                    Else
                        gWait.ShowProgressBar("Copying data, " & x.ToString & " of " & recCount & "...")
                    End If
                    ' The new row stays detached from targTbl until it is added below. If its
                    ' key matches an existing row, it is only used as the source of values.
                    Dim dtRow As DataRow = targTbl.NewRow
                    Dim addNew As Boolean
                    Dim drRows() As DataRow
                    Dim selText As String
                    For y = 0 To targFldList.Count - 1
                        Dim targFld As String = targFldList(y).ToString
                        Dim srcFld As String = srcFldList(y).ToString
                        Dim fldDType As String = dbTypeList(y).ToString

                        'test if the source field info requires a formula 
                        Dim testFormula As Boolean = srcFld.StartsWith("@") Or srcFld.Contains("[") And
                            "[" & targFld & "]" <> srcFld
                        Dim useSrcValue As Boolean
                        If testFormula Then
                            'remove the brackets enclosing individual field names
                            Dim bareFld As String = srcFld.Replace("[", "")
                            bareFld = bareFld.Replace("]", "")
                            'a formula is only evaluated when the text isn't itself the name of
                            '   a column in the source table
                            testFormula = Not srcTbl.Columns.Contains(bareFld)
                        End If

                        useSrcValue = False
                        ' Text wrapped in braces is written to the target field as a literal
                        ' value with all braces removed. This is checked before the formula
                        ' test, so "{[Qty]*2}" stores the text "[Qty]*2".
                        If srcFld.StartsWith("{") And srcFld.EndsWith("}") Then
                            'remove the brackets by default - these are put in by the
                            'control when dealing with subitems in the STARTING program
                            Dim fldRef As String = srcFld
                            fldRef = fldRef.Replace("{", "")
                            fldRef = fldRef.Replace("}", "")
                            'updating the values of an inserted
                            'lookup reference field
                            fldVal = fldRef
                            fld = targFld
                        ElseIf testFormula Then
                            'replace all FieldNames with their current values
                            Dim formulaVal As String = gCalcs.ReplaceFieldNamesWithValues(srcTbl.Rows(x), tableFlds, fldInfo, srcFld, True, False)
                            ' An empty substitution result falls back to reading the mapping
                            ' as a plain field.
                            If formulaVal.Length > 0 Then
                                fldVal = gCalcs.EvaluateFieldFormula(formulaVal, "", "", "")
                                'sets the fld var for the insert below
                                fld = targFld
                            Else
                                'formula could not be evaluated - use the source field value
                                useSrcValue = True
                            End If
                        Else
                            useSrcValue = True
                        End If

                        If useSrcValue Then
                            'setting up the FIELD value to be inserted
                            fld = targFld
                            ' If the name is not a column as written, the bracketed form is
                            ' toggled: "[Qty]" retries as "Qty" and "Qty" retries as "[Qty]".
                            ' If neither exists, the indexer below throws and the call returns
                            ' -1.
                            If Not srcTbl.Columns.Contains(srcFld) Then
                                If srcFld.StartsWith("[") Then
                                    srcFld = srcFld.TrimStart("["c)
                                    srcFld = srcFld.TrimEnd("]"c)
                                Else
                                    srcFld = "[" & srcFld & "]"
                                End If
                            End If
                            fldVal = srcTbl.Rows(x)(srcFld)
                        End If
                        If fld.Length > 0 Then
                            'transfer the value for the field name found in the IMPORT table
                            '   to the equivalent field in the main database (TARG) table
                            mData.UpdateFieldByColumnDataType(dtRow, fld, fldVal, 0, fldDType)
                        End If
                        'reset for subsequent fields
                        fld = ""
                        fldVal = Nothing
                    Next
                    addNew = True

                    'force using the key fld name for the table
                    If keyFldName.Length > 0 Then
                        Dim keyFldVal As String = dtRow(keyFldName).ToString
                        'records coming from incomplete source dbs may not have a key value,
                        '   so we will need to add a new key val here if it
                        '   doesn't exist in the source db
                        If keyFldVal.Length = 0 Then keyFldVal = mData.CreateUniqueID()
                        dtRow(keyFldName) = keyFldVal
                    End If
                    'use the key val, if defined
                    If doingParent And parentKeyField.Length > 0 And parentKeyID.Length > 0 Then
                        If dtRow.Table.Columns.Contains(parentKeyField) Then
                            Dim parentKeyValue As String = ""
                            ' A DBNull value converts to an empty string, so it also counts as
                            ' empty and gets parentKeyID.
                            If Not dtRow(parentKeyField) Is Nothing Then parentKeyValue = dtRow(parentKeyField).ToString.Trim
                            'if there's no value present, put the ID in there
                            If parentKeyValue.Length = 0 Then dtRow(parentKeyField) = parentKeyID
                        End If
                    End If

                    'update the found row and save its data
                    drRows = Nothing
                    selText = ""
                    If keyFldName.Length > 0 Then
                        If targTbl.Columns.Contains(keyFldName) Then
                            Dim keyVal As String = dtRow.Item(keyFldName).ToString
                            ' Single quotes are doubled for the DataTable.Select filter. For
                            ' example, O'Brien becomes 'O''Brien'.
                            keyVal = keyVal.Replace("'", "''")
                            selText = keyFldName & " = '" & keyVal & "'"
                        End If
                    End If
                    ' targTbl.Select also sees rows appended earlier in this same loop. A key
                    ' that repeats in the source therefore updates the row added for its first
                    ' occurrence instead of appending a second one.
                    If selText.Length > 0 Then drRows = targTbl.Select(selText)
                    If Not drRows Is Nothing Then
                        If drRows.Length > 0 Then
                            'the record already exists - not appended to the db
                            addNew = False
                            'now MERGE and WRITE new data to the targ db from the src
                            Dim rowIdx As Integer = 0
                            Dim fldIdx As Integer = 0
                            For rowIdx = 0 To drRows.GetUpperBound(0)
                                ' BeginEdit and EndEdit apply each merged row's changes as one
                                ' edit.
                                drRows(rowIdx).BeginEdit()
                                ' Each matched row takes dtRow's values only for mapped
                                ' target columns, so columns with no mapping keep their
                                ' stored values.
                                For fldIdx = 0 To targTbl.Columns.Count - 1
                                    Dim colName As String = targTbl.Columns(fldIdx).ColumnName
                                    If targFldList.Contains(colName) Then
                                        drRows(rowIdx).Item(colName) = dtRow(colName)
                                    End If
                                Next
                                ' The parent ID is filled only where the merged row's parent
                                ' field is still empty.
                                If doingParent Then
                                    If drRows(rowIdx).Table.Columns.Contains(parentKeyField) Then
                                        Dim parentKeyValue As String = ""
                                        If Not drRows(rowIdx).Item(parentKeyField) Is Nothing Then parentKeyValue = drRows(rowIdx).Item(parentKeyField).ToString.Trim
                                        'if there's no value present, put the ID in there
                                        If parentKeyValue.Length = 0 Then drRows(rowIdx).Item(parentKeyField) = parentKeyID
                                    End If
                                End If
                                drRows(rowIdx).EndEdit()
                                ' rVal counts every target row changed, so one source row
                                ' whose key matches three rows adds 3. dupCtr counts source
                                ' rows that matched at least one row.
                                rVal += 1
                            Next
                            dupCtr += 1
                        End If
                    End If
                    drRows = Nothing

                    If addNew Then
                        ' Rows are added only to the in-memory targTbl. Nothing is written to
                        ' a database here.
                        targTbl.Rows.Add(dtRow)
                        rVal += 1
                    End If
                Next
            Else
                'no fields to update indicates that one or more tables
                'in the src db might be missing or have been moved as
                'previous installations only used 1 table
                rVal = -5
            End If
        Catch ex As Exception
            ' An exception partway through the row loop returns -1, but rows already appended
            ' to or updated in targTbl stay changed.
            rVal = -1
            mData.WriteToLog(ex, False, "")
        Finally
            targFldList.Clear()
            srcFldList.Clear()
            tableFlds = Nothing
            fldInfo = Nothing
            gWait.ShowProgressBar("")
        End Try
        Return rVal
    End Function

#End Region

#Region "Create Filter Template For Imports"
    ''' <summary>
    ''' Builds a filter with each field name in brackets inside the comparison value. For
    ''' example, a VARCHAR field Name gives "Name = '[Name]'", and several fields are joined
    ''' with AND.
    ''' </summary>
    Private Shared Function CreateFilterTemplateByDataType(ByRef lkupSrc As ArrayList,
                                               ByRef dRow As DataRow) As String
        'PARAMs: lkupSrc - the field names to be incorporated into the filter
        '           dRow - the datarow containing the data
        'RETURN: filter text joining each field comparison with AND
        Dim filterText As String = ""

        Try
            For Each fld As String In lkupSrc
                If fld.Length > 0 Then
                    Dim fldName As String = ""
                    Dim fldSep As String = "="
                    'ok, see if the current val can be converted to a string,
                    '   an integer value, or a date value and then use the
                    '   proper format to compare it to the lkup col
                    Dim fldType As String = mData.TranslateSystemTypeToCustom(dRow(fld).GetType.ToString, False)
                    Select Case fldType
                        Case mData.FLDTYPE_INT, mData.FLDTYPE_BIGINT, mData.FLDTYPE_NUMERIC
                        Case mData.FLDTYPE_DATE
                            'enclose the entire name in date delimiters
                            If fld.Length > 0 Then
                                fldName = "#[" & fld & "]#"
                            End If
                        ' Fields left with an empty fldName add nothing to the filter.
                        Case mData.FLDTYPE_IMAGE
                            fldName = ""
                        Case mData.FLDTYPE_MEMO
                            'MS Access can't do this type of comparison directly
                            'using memo field types, so we need to use the LIKE
                            'keyword for this to work in MS Access
                            fldSep = "LIKE"
                            ' The leading space makes the memo term read "Notes LIKE
                            ' '%[Notes]%'" with two spaces.
                            fldName = " '%[" & fld & "]%'"
                        Case mData.FLDTYPE_VARCHAR
                            'enclose the entire name in quotes
                            fldName = "'[" & fld & "]'"
                    End Select
                    If fldName.Length > 0 Then
                        If filterText.Length > 0 Then
                            filterText &= " AND " & fld & " " & fldSep & " " & fldName
                        Else
                            filterText = fld & " " & fldSep & " " & fldName
                        End If
                    End If
                End If
            Next
        Catch ex As Exception
            mData.WriteToLog(ex, False, "")
            ' Any exception returns an empty filter.
            filterText = ""
        End Try
        Return filterText
    End Function
#End Region

End Class
