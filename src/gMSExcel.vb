' Drives Excel through late-bound COM. It reads a sheet into a DataTable, exports a DataTable or
' mapped cell values into a workbook, converts delimited, XML and DBF files to workbooks, prints
' named ranges to PDF, renames sheets and runs macros. The automating methods typically start
' their own instance with CreateObject and switch off alerts, screen updating and link prompts.
' Afterwards they restore those flags and free references with Marshal.ReleaseComObject and
' GC.Collect. Many first call InitializeExcelTalker, and ExcelIsEnabled caches its answer for the
' process. Most of the COM methods run under On Error Resume Next, so a failing call is skipped
' rather than thrown.
Option Explicit On

Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Runtime.InteropServices
Friend NotInheritable Class gMSExcel

    Friend Const USE_EXCEL As Boolean = True

    ''' <summary>
    ''' These three fields are Shared, so every caller in the process sees the same values.
    ''' _excelVerified and _excelExists are written by ExcelExists. _excelActive holds the cached
    ''' answer of ExcelIsEnabled: empty until the first read, then "1" when Excel was found and "0"
    ''' otherwise.
    ''' </summary>
    Private Shared _excelVerified As Boolean = False
    Private Shared _excelExists As Boolean = False
    Private Shared _excelActive As String = ""

    ''' <summary>
    ''' Probes once per process and reuses the cached answer afterwards. Example: the first read
    ''' finds _excelActive empty, sets it to "0", calls InitializeExcelTalker(False) and upgrades it
    ''' to "1" on success. Every later read only compares the string.
    ''' </summary>
    Friend Shared ReadOnly Property ExcelIsEnabled() As Boolean
        Get
            Dim _enabled As Boolean = True
            If _excelActive.Length = 0 Then
                ' Written before the probe, so a failed probe is remembered as "0" and never
                ' retried. Passing False below means no message box appears during this silent
                ' check.
                _excelActive = "0"
                If InitializeExcelTalker(False) Then _excelActive = "1"
            End If
            Return _excelActive = "1"
        End Get
    End Property

    ''' <summary>
    ''' Reports whether Excel can be used and optionally tells the user when it cannot. Any
    ''' exception from the check is logged through gLogs.WriteErrorLog and turned into False rather
    ''' than propagated. Several methods below call it with showErrorMsg False, so their failure
    ''' path stays silent.
    ''' </summary>
    Friend Shared Function InitializeExcelTalker(Optional ByVal showErrorMsg As Boolean = True) As Boolean
        'Me is now just a place-holder function (determine if Excel is on this system)
        Dim _success As Boolean = True
        Try
            If Not ExcelExists() Then
                _success = False
                If showErrorMsg Then
                    MessageBox.Show("Excel is required, but not found, on this system; creating Charts in Excel will be disabled.", "Excel Not Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            _success = False
            gLogs.WriteErrorLog("InitializeExcelTalker:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
        Return _success
    End Function

    Private Shared Function ExcelExists() As Boolean
        On Error Resume Next
        _excelExists = True
        _excelVerified = True
        If Not _excelVerified Then
            Dim xlsObj As Object = Nothing
            xlsObj = GetObject(, "excel.Application")
            If xlsObj Is Nothing Then xlsObj = CreateObject("excel.application", "")
            If Not xlsObj Is Nothing Then _excelExists = True
            If Not xlsObj Is Nothing Then
                Marshal.ReleaseComObject(xlsObj)
                GC.Collect()
            End If
            _excelVerified = True
        End If
        Return _excelExists
    End Function

    ''' <summary>
    ''' Starts a separate instance just to read its Version and returns that as an Integer. Any
    ''' failure, including Excel being absent, leaves the result at 0.
    ''' </summary>
    Friend Shared Function GetExcelVersion() As Integer
        'employs experimental technique for identifying the version of Excel
        Dim xlsObj As Object = Nothing
        Dim version As Integer = 0
        Try
            xlsObj = CreateObject("Excel.Application", "")
            version = xlsObj.Version
        Catch ex As Exception
            'do nothing
        Finally
            ' The release has its own Try because xlsObj is still Nothing if CreateObject failed.
            Try
                Marshal.ReleaseComObject(xlsObj)
            Catch
                'do nothing
            End Try
            GC.Collect()
        End Try
        Return version
    End Function

    ''' <summary>
    ''' Chooses the file extension used by the save dialog in CreateSpreadsheet, and each call
    ''' starts an Excel instance through GetExcelVersion. Example: version 16 passes both tests and
    ''' gives ".xlsx". Version 11, or 0 when the version could not be read, keeps ".xls".
    ''' </summary>
    Friend Shared Function GetExcelExtensionByVersion() As String
        On Error Resume Next
        Dim ext As String = ".xls"
        Dim excelVersion As Integer = GetExcelVersion()
        If excelVersion > 0 Then
            If excelVersion >= 12 Then ext = ".xlsx"
        End If
        Return ext
    End Function

    ''' <summary>
    ''' Normalises a sheet name to the bracketed "[name$]" form that OLE DB uses for worksheet
    ''' tables. Example: "[Sheet1$]" loses "[", then "]", then "$" to give "Sheet1", and is rebuilt
    ''' as "[Sheet1$]"; plain "Sheet1" gives the same result. The "]" trim must come before the "$"
    ''' trim because the dollar sign sits inside the closing bracket.
    ''' </summary>
    Friend Shared Function ValidateTableName(ByVal tableName As String) As String
        Dim newTableName As String = tableName
        Try
            ' An empty name is returned unchanged. Nothing makes .Length throw, and the Catch then
            ' returns the original Nothing.
            If tableName.Length > 0 Then
                newTableName = newTableName.TrimStart("["c)
                newTableName = newTableName.TrimEnd("]"c)
                newTableName = newTableName.TrimEnd("$"c)
                newTableName = "[" & newTableName & "$]"
            End If
        Catch ex As Exception
            newTableName = tableName
        End Try
        Return newTableName
    End Function

    ''' <summary>
    ''' Wraps a field name in square brackets whether or not it already has them. Example: "Amount"
    ''' and "[Amount]" both give "[Amount]". Repeated brackets collapse, so "[[Amount]]" also gives
    ''' "[Amount]", and an empty name gives "[]". Nothing makes TrimStart throw and is returned as
    ''' is by the Catch.
    ''' </summary>
    Friend Shared Function ValidateFieldName(ByVal fldName As String) As String
        'expects field name to be enclosed in brackets []
        Dim newFldName As String = fldName
        Try
            newFldName = newFldName.TrimStart("["c)
            newFldName = newFldName.TrimEnd("]"c)
            newFldName = "[" & newFldName & "]"
        Catch ex As Exception
            newFldName = fldName
        End Try
        Return newFldName
    End Function

    'Import / Export:

    Friend Shared Function CreateSpreadsheet(ByRef dtTable As DataTable, ByVal spreadsheetPath As String, ByVal tableName As String) As Integer
        ' The result is the row count from ExportDataToSpreadsheet, -1 when the saved file is not
        ' found afterwards, or 0 when nothing was exported.
        Dim numRowsCreated As String = "0"
        Try
            ' With no path, the user picks one. The dialog's default extension comes from
            ' GetExcelExtensionByVersion, so an Excel instance is started just to read its
            ' version. An empty result from the dialog skips the export and returns 0.
            If spreadsheetPath.Length = 0 Then
                spreadsheetPath = gDialogs.ShowSaveDialog("Choose where to save this spreadsheet", GetExcelExtensionByVersion, "", "", True, "")
            End If
            If spreadsheetPath.Length > 0 Then
                ' The three False flags keep column names as they are and skip number and date
                ' formatting. They also make ExportDataToSpreadsheet always build a new workbook,
                ' which is saved to the chosen path and closed.
                numRowsCreated = ExportDataToSpreadsheet(dtTable, spreadsheetPath, tableName, False, False, False)
            End If
        Catch ex As Exception
            ' Failures are logged without interrupting the caller and reported as 0 rows.
            gLogs.WriteToLog(ex, False, "")
            numRowsCreated = "0"
        End Try
        Return numRowsCreated
    End Function

    ''' <summary>
    ''' Builds a one-row template workbook whose columns match a table definition, so a user can see
    ''' the expected layout. fieldNames, fieldTypes, fieldLengths and fieldCalcs are parallel arrays
    ''' indexed alike. fieldTypes and fieldLengths must be at least as long as fieldNames, and so
    ''' must fieldCalcs when given. The sample row describes each column or holds a typical value,
    ''' and the workbook is saved through CreateSpreadsheet. Errors are logged via
    ''' gLogs.WriteErrorLog.
    ''' </summary>
    Friend Shared Sub CreateMatchingSpreadsheet(ByRef fieldNames() As String, ByRef fieldTypes() As String, ByRef fieldLengths() As String, ByRef fieldCalcs() As String, ByVal tableName As String)
        Dim spreadsheetPath As String = ""
        Dim dtTable As DataTable = Nothing
        Dim fldNames() As String = Nothing
        Dim fldTypes() As String = Nothing
        Dim fldLengths() As String = Nothing
        Dim n As Integer = 0
        Try
            ' With fieldCalcs supplied, only fields whose calc entry is empty are kept, so
            ' calculated fields get no column. Example: names {A, B, C} with calcs {"", "x", ""}
            ' yield {A, C}.
            If Not fieldCalcs Is Nothing Then
                ReDim fldNames(0)
                ReDim fldTypes(0)
                ReDim fldLengths(0)
                ' j starts at -1, so the first kept field lands in slot 0 and each ReDim Preserve
                ' grows the arrays by one. If every field is calculated, the arrays keep the
                ' single unset slot from the ReDim above.
                Dim j As Integer = -1
                For n = 0 To fieldNames.GetUpperBound(0)
                    If fieldCalcs(n).Length = 0 Then
                        j += 1
                        ReDim Preserve fldNames(j)
                        ReDim Preserve fldTypes(j)
                        ReDim Preserve fldLengths(j)
                        fldNames(j) = fieldNames(n)
                        fldTypes(j) = fieldTypes(n)
                        fldLengths(j) = fieldLengths(n)
                    End If
                Next
            Else
                ' Without fieldCalcs every field is copied. The loop runs to fieldNames' bound, so
                ' the other two arrays need at least that many entries.
                ReDim fldNames(fieldNames.GetUpperBound(0))
                ReDim fldTypes(fieldTypes.GetUpperBound(0))
                ReDim fldLengths(fieldLengths.GetUpperBound(0))
                For n = 0 To fieldNames.GetUpperBound(0)
                    fldNames(n) = fieldNames(n)
                    fldTypes(n) = fieldTypes(n)
                    fldLengths(n) = fieldLengths(n)
                Next
            End If
            dtTable = mData.CreateEmptyTable(fldNames, fldTypes, tableName, False)
            If Not dtTable Is Nothing Then
                ' A single sample row. Only columns that the created table really contains are
                ' filled; anything else is skipped by the Contains test.
                Dim drow As DataRow = dtTable.NewRow
                For n = 0 To fldNames.GetUpperBound(0)
                    If dtTable.Columns.Contains(fldNames(n)) Then
                        Dim fName As String = fldNames(n)
                        Dim fType As String = fldTypes(n)
                        Dim fSize As String = fldLengths(n).ToString
                        Select Case fType
                            Case mData.FLDTYPE_VARCHAR
                                If fName = mData.FLD_KEYID Then
                                    drow.Item(fName) = "Unique Record Key - 32 char. (Auto-Generated)"
                                ElseIf fName.EndsWith("KeyID") Then 'This is a link key for a parent table
                                    ' Example: "CustomerKeyID" becomes "CustomerID", giving "Link
                                    ' Key for CustomerID - 32 char.". Replace strips every "KeyID"
                                    ' in the name, not only the trailing one.
                                    Dim tmpParentTable As String = fName.Replace("KeyID", "") & "ID"
                                    drow.Item(fName) = "Link Key for " & tmpParentTable & " - 32 char."
                                Else
                                    ' fSize is the length text from fieldLengths, so a length of
                                    ' "50" reads "Text - 50 Max characters".
                                    drow.Item(fName) = "Text - " & fSize & " Max characters"
                                End If
                            Case mData.FLDTYPE_MEMO
                                drow.Item(fName) = "Text - no size limit"
                            Case mData.FLDTYPE_NUMERIC
                                drow.Item(fName) = 1064.95
                            Case mData.FLDTYPE_INT, mData.FLDTYPE_BIGINT
                                drow.Item(fName) = 123
                            Case mData.FLDTYPE_DATE
                                ' Round-trips today's date through its short string form in the
                                ' current culture, giving today at midnight as a Date.
                                drow.Item(fName) = CDate(Date.Today.ToShortDateString)
                            Case mData.FLDTYPE_IMAGE
                                drow.Item(fName) = Nothing
                            Case Else
                                'nothing
                        End Select
                    End If
                Next
                dtTable.Rows.Add(drow)
            End If
            ' spreadsheetPath is still empty here, so CreateSpreadsheet always shows the save
            ' dialog. With one sample row, a successful save returns 1 and shows the confirmation.
            ' 0 (no path chosen) and -1 (file missing after save) show nothing.
            Dim rowsCreated As Integer = CreateSpreadsheet(dtTable, spreadsheetPath, tableName)
            If rowsCreated > 0 Then 'successfully saved the spreadsheet
                MessageBox.Show("The spreadsheet has been successfully saved.", "Spreadsheet Created", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            gLogs.WriteErrorLog("CreateMatchingSpreadsheet:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            fldNames = Nothing
            fldTypes = Nothing
            fldLengths = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Reads one worksheet into a DataTable through Excel automation. The sheet is the named one,
    ''' with brackets and "$" stripped, or the first sheet when tableName is empty. The header row
    ''' is the first row in which every used column has text, and each column's type comes from its
    ''' header cell's NumberFormat. The values are read in one call and passed, with names, types
    ''' and showMessage, to mData.ConvertDataArrayToTable. Returns Nothing when Excel cannot be
    ''' started.
    ''' </summary>
    Friend Shared Function ReadSpreadsheet(ByVal spreadsheetPath As String, ByVal tableName As String, _
            Optional ByVal numRowsToReturn As Integer = 0, Optional ByVal showMessage As Boolean = True) As System.Data.DataTable
        On Error Resume Next
        Dim dtTable As DataTable = Nothing
        Dim arrData As Object(,) = Nothing
        Dim colNames() As String = Nothing
        Dim colTypes() As String = Nothing
        Dim strColNames As String = ""
        Dim strColTypes As String = ""
        Dim xlsObj As Object = Nothing
        xlsObj = CreateObject("excel.application", "")
        If xlsObj Is Nothing Then Return dtTable
        xlsObj.DisplayAlerts = False
        xlsObj.ScreenUpdating = False
        xlsObj.Visible = False
        xlsObj.AskToUpdateLinks = False
        Dim xlsBook As Object
        Dim xlsSheet As Object
        Dim xlsRange As Object
        Dim i As Integer = 1
        Dim alColNames As New ArrayList
        Dim numCols As Integer = 0
        Dim numRows As Integer = 0
        Dim j As Integer = 0
        ' Accepts an OLE DB connection string as well as a plain path; the workbook path is pulled
        ' out with mData.DatabaseNameFromConnStr.
        If spreadsheetPath.ToUpper.StartsWith("PROVIDER=") Then
            spreadsheetPath = mData.DatabaseNameFromConnStr(spreadsheetPath)
        End If
        xlsBook = xlsObj.Workbooks.Open(spreadsheetPath)
        If tableName.Length = 0 Then
            tableName = xlsBook.Worksheets(1).Name
        Else
            ' Undoes the ValidateTableName form, e.g. "[Orders$]" becomes "Orders", because
            ' Worksheets() needs the bare sheet name.
            tableName = tableName.TrimStart("["c)
            tableName = tableName.TrimEnd("]"c)
            tableName = tableName.TrimEnd("$"c)
        End If
        xlsSheet = xlsBook.Worksheets(tableName)
        If Not xlsSheet Is Nothing Then
            ' Unmerging makes each cell of the used range addressable on its own. The workbook is
            ' later closed without saving, so the file keeps its merges.
            xlsSheet.UsedRange.Cells.UnMerge()
            xlsRange = xlsSheet.UsedRange
            ' Header search: row i counts its non-empty cells across the used range and stops at
            ' the first row where that count equals the column count. Example: in a 3-column range
            ' whose row 1 holds only a title in A, row 1 counts 1 and the search moves on. Row 2
            ' with "Id", "Name" and "Date" counts 3 and ends the loop with i = 2. alColNames only
            ' filters duplicates for the non-empty test, while numCols counts duplicates too.
            Do
                'find the first row with data in it
                For j = 1 To xlsRange.Columns.Count
                    Dim cellVal As String = xlsRange.Cells(i, j).Value.ToString
                    If cellVal.Length > 0 Then
                        numCols += 1
                        If Not alColNames.Contains(cellVal) Then alColNames.Add(cellVal)
                    End If
                Next
                If numCols = xlsRange.Columns.Count And alColNames.Count > 0 Then
                    Exit Do
                Else
                    alColNames.Clear()
                    i += 1
                    numCols = 0
                End If
            Loop
            ' Names come from header row i as they stand, duplicates included. Types are read from
            ' each header cell's NumberFormat, not from the data cells below it.
            ReDim colNames(xlsRange.Columns.Count - 1)
            ReDim colTypes(colNames.GetUpperBound(0))
            For j = 1 To xlsRange.Columns.Count
                Dim colName As String = xlsRange.Cells(i, j).Value.ToString
                Dim colType As String = xlsRange.Cells(i, j).NumberFormat.ToString
                If colType = "General" Then
                    colType = mData.FLDTYPE_VARCHAR
                Else
                    ' "#0.0" is tested before "#0" because any format containing the first also
                    ' contains the second. Examples: "#,##0.00" gives numeric, "#,##0" gives int,
                    ' "m/d/yyyy" gives date through "/yy", and anything unmatched falls back to
                    ' varchar.
                    If colType.Contains("#0.0") Then
                        colType = mData.FLDTYPE_NUMERIC
                    ElseIf colType.Contains("#0") Then
                        colType = mData.FLDTYPE_INT
                    ElseIf colType.Contains("/yy") Then
                        colType = mData.FLDTYPE_DATE
                    Else
                        colType = mData.FLDTYPE_VARCHAR
                    End If
                End If
                colNames(j - 1) = colName
                colTypes(j - 1) = colType
            Next
            strColNames = Join(colNames, "|")
            strColTypes = Join(colTypes, "|")

            ' Resize keeps the range's top-left corner and sets it to numRowsToReturn + 1 rows.
            ' With the header in the first used row, that is the header plus the requested data
            ' rows. Example: asking for 10 rows from a 500-row range gives 11 rows. Zero, a
            ' negative number, or a value not below the row count reads everything.
            If numRowsToReturn > 0 And numRowsToReturn < xlsRange.Rows.Count Then
                xlsRange = xlsRange.Resize((numRowsToReturn + 1), xlsRange.Columns.Count)
            End If
            xlsRange.Select()
            numRows = xlsRange.Rows.Count
            numCols = xlsRange.Columns.Count
            ReDim arrData(numRows, numCols)
            ' For a multi-cell range, one COM call returns the whole range, header rows included,
            ' as a 1-based 2-D array.
            arrData = xlsRange.Value(10)
            Marshal.ReleaseComObject(xlsRange)
            GC.Collect()
            dtTable = mData.ConvertDataArrayToTable(arrData, colNames, colTypes, tableName, showMessage)
        End If
        ' Teardown order: release the sheet, close the book unsaved, release it, then restore the
        ' application flags before Quit and release the application last. Each release is followed
        ' by GC.Collect to drop the runtime wrappers.
        Marshal.ReleaseComObject(xlsSheet)
        GC.Collect()
        xlsBook.Close(SaveChanges:=False)
        If Not xlsBook Is Nothing Then
            Marshal.ReleaseComObject(xlsBook)
            GC.Collect()
        End If
        If Not xlsObj Is Nothing Then
            xlsObj.DisplayAlerts = True
            xlsObj.ScreenUpdating = True
            xlsObj.AskToUpdateLinks = True
            xlsObj.Quit()
            Marshal.ReleaseComObject(xlsObj)
            xlsObj = Nothing
            GC.Collect()
        End If
        arrData = Nothing
        arrData = Nothing
        colNames = Nothing
        colNames = Nothing
        colTypes = Nothing
        colTypes = Nothing
        Return dtTable
    End Function

    ''' <summary>
    ''' Exports a named range from every worksheet of a workbook to PDF and produces one file at
    ''' pdfFilePath. Each sheet's range, looked up by rangeToPrint in that sheet's Names, is written
    ''' to its own temporary PDF. The files that exist afterwards are copied when there is one, or
    ''' passed to gPDFUtils.CombineFiles when there are several. success is whether pdfFilePath
    ''' exists at the end, and only then is the file launched when openAfterPublishing is True.
    ''' </summary>
    Friend Shared Function PrintRangeToPDF(ByVal spreadsheetPath As String, ByVal pdfFilePath As String, _
                Optional ByVal rangeToPrint As String = "Print_Area", Optional openAfterPublishing As Boolean = True) As Boolean
        On Error Resume Next
        Dim success As Boolean = False
        Dim xlsObj As Object = Nothing
        xlsObj = CreateObject("excel.application", "")
        If xlsObj Is Nothing Then Return success
        xlsObj.DisplayAlerts = False
        xlsObj.ScreenUpdating = False
        xlsObj.Application.Visible = False
        xlsObj.AskToUpdateLinks = False
        Dim xlsBook As Object = Nothing
        Dim xlsSheet As Object = Nothing
        Dim pageObj As Object = Nothing
        Dim rngObj As Object = Nothing
        Dim alFiles As New ArrayList
        Dim randFileName As String = mData.CreateUniqueID()
        Dim randFilePath As String = ""
        Dim i As Integer = 0
        Dim n As Integer = 0

        ' The temporary base name is the first eight characters of a new unique ID, handed to
        ' gFiles.CreateTempDirTempFile with the ".pdf" extension.
        randFileName = randFileName.Substring(0, 8)
        randFilePath = gFiles.CreateTempDirTempFile(".pdf", "", randFileName)
        Dim _pdfFileName As String = ""

        ' The optional default only applies when the argument is omitted, so an explicitly empty
        ' name also falls back to "Print_Area".
        If rangeToPrint.Length = 0 Then rangeToPrint = "Print_Area"

        xlsBook = xlsObj.Workbooks.Open(spreadsheetPath)
        xlsSheet = xlsBook.Worksheets
        For i = 1 To xlsSheet.Count 'loop thru every page in the spreadsheet so they can each be printed
            'pdf name:
            _pdfFileName = randFilePath.Replace(".pdf", "_" & i.ToString & ".pdf")
            '_________________________________
            pageObj = xlsSheet(i)
            ' Each sheet's file name replaces ".pdf" in the temp path with "_<sheet index>.pdf";
            ' for sheet 3, a path ending "x.pdf" becomes "x_3.pdf". Replace acts on every ".pdf"
            ' occurrence in the path.
            rngObj = pageObj.Names(rangeToPrint).RefersToRange
            If Not rngObj Is Nothing Then
                rngObj.Select()
                ' Each range is written straight to its own file without opening it and without
                ' overriding the sheet's print areas.
                rngObj.ExportAsFixedFormat(Type:=0, _
                Filename:=_pdfFileName, Quality:=0, _
                IncludeDocProperties:=False, IgnorePrintAreas:=False, OpenAfterPublish:=False)
                ' Only files that were actually written are collected, in sheet order, so a sheet
                ' whose export failed drops out of the final document.
                If IO.File.Exists(_pdfFileName) Then
                    alFiles.Add(_pdfFileName)
                End If
                If Not rngObj Is Nothing Then
                    Marshal.ReleaseComObject(rngObj)
                    GC.Collect()
                End If
            End If
        Next
        If alFiles.Count > 0 Then
            ' An existing target is deleted first because File.Copy without the overwrite flag
            ' fails when the destination exists.
            If IO.File.Exists(pdfFilePath) Then IO.File.Delete(pdfFilePath)
            If alFiles.Count = 1 Then 'just rename the one file
                ' File.Copy leaves the temporary page file in place.
                IO.File.Copy(alFiles.Item(0).ToString, pdfFilePath)
            Else 'concatenate the tmp files
                ' The return value is not used; the File.Exists check below decides success.
                Dim retStr As Boolean = gPDFUtils.CombineFiles(alFiles, pdfFilePath)
            End If
        End If
        success = IO.File.Exists(pdfFilePath)
        If success And openAfterPublishing Then gFiles.LaunchFile(pdfFilePath, 0, False)
        xlsBook.Close(SaveChanges:=False)
        alFiles = Nothing
        ' Only the last sheet visited is still held in pageObj, so it is the one released here.
        If Not pageObj Is Nothing Then
            Marshal.ReleaseComObject(pageObj)
            GC.Collect()
        End If
        If Not xlsSheet Is Nothing Then
            Marshal.ReleaseComObject(xlsSheet)
            GC.Collect()
        End If
        If Not xlsBook Is Nothing Then
            Marshal.ReleaseComObject(xlsBook)
            GC.Collect()
        End If
        If Not xlsObj Is Nothing Then
            xlsObj.DisplayAlerts = True
            xlsObj.ScreenUpdating = True
            xlsObj.AskToUpdateLinks = True
            xlsObj.Quit()
            Marshal.ReleaseComObject(xlsObj)
            xlsObj = Nothing
            GC.Collect()
        End If
        Return success
    End Function

    ''' <summary>
    ''' Lists the worksheet names of a workbook in tab order, without duplicates. Returns an empty
    ''' list when InitializeExcelTalker reports no Excel.
    ''' </summary>
    Friend Shared Function ReadWorksheetNames(ByVal spreadsheetPath As String) As ArrayList
        On Error Resume Next
        Dim arr As New ArrayList
        If Not InitializeExcelTalker(False) Then Return arr
        Dim xlsObj As Object = Nothing
        xlsObj = CreateObject("excel.application", "")
        xlsObj.DisplayAlerts = False
        xlsObj.ScreenUpdating = False
        xlsObj.AskToUpdateLinks = False
        xlsObj.Visible = False
        Dim xlsBook As Object
        Dim xlsSheets As Object
        Dim xlsSheet As Object = Nothing
        Dim sheetName As String = ""
        Dim i As Integer = 0
        xlsBook = xlsObj.Workbooks.Open(spreadsheetPath)
        xlsSheets = xlsBook.Worksheets
        Dim n As Integer = xlsSheets.Count
        For i = 1 To n
            xlsSheet = xlsSheets(i)
            sheetName = xlsSheet.Name
            ' ArrayList.Contains compares strings exactly, so only identical names are filtered.
            If Not arr.Contains(sheetName) Then arr.Add(sheetName)
        Next
        ' The book is closed unsaved before the references are released. Only the last sheet
        ' object is still held, so it is the one freed.
        xlsBook.Close(SaveChanges:=False)
        If Not xlsSheet Is Nothing Then
            Marshal.ReleaseComObject(xlsSheet)
            GC.Collect()
        End If
        If Not xlsSheets Is Nothing Then
            Marshal.ReleaseComObject(xlsSheets)
            GC.Collect()
        End If
        If Not xlsBook Is Nothing Then
            Marshal.ReleaseComObject(xlsBook)
            GC.Collect()
        End If
        If Not xlsObj Is Nothing Then
            xlsObj.DisplayAlerts = True
            xlsObj.ScreenUpdating = True
            xlsObj.AskToUpdateLinks = True
            xlsObj.Quit()
            Marshal.ReleaseComObject(xlsObj)
            xlsObj = Nothing
            GC.Collect()
        End If
        Return arr
    End Function

    ''' <summary>
    ''' Returns the column count of the used range on the named sheet, or on the first sheet when no
    ''' name is given. The used range starts at the first used column, so this is a width, not the
    ''' last column's index: data in C:F gives 4. Returns 0 when Excel is unavailable. An unknown
    ''' sheet name also gives 0, because the failing lookup is skipped and xlsSheet stays Nothing.
    ''' </summary>
    Friend Shared Function SpreadsheetColumnCount(ByVal spreadsheetPath As String, Optional ByVal tableName As String = "") As Integer
        On Error Resume Next
        Dim numCols As Integer = 0
        If Not InitializeExcelTalker(False) Then Return numCols
        Dim xlsObj As Object = Nothing
        xlsObj = CreateObject("excel.application", "")
        xlsObj.DisplayAlerts = False
        xlsObj.ScreenUpdating = False
        xlsObj.AskToUpdateLinks = False
        xlsObj.Visible = False
        Dim xlsBook As Object
        Dim xlsSheet As Object = Nothing
        ' Strips the OLE DB form, e.g. "[Orders$]" to "Orders", since Worksheets() takes the bare
        ' name.
        If tableName.Length > 0 Then
            tableName = tableName.TrimStart("["c)
            tableName = tableName.TrimEnd("]"c)
            tableName = tableName.TrimEnd("$"c)
        End If
        xlsBook = xlsObj.Workbooks.Open(spreadsheetPath)
        If tableName.Length > 0 Then
            xlsSheet = xlsBook.Worksheets(tableName)
        Else
            xlsSheet = xlsBook.Worksheets(1)
        End If
        If Not xlsSheet Is Nothing Then
            numCols = xlsSheet.UsedRange.Columns.Count
        End If
        If Not xlsSheet Is Nothing Then
            Marshal.ReleaseComObject(xlsSheet)
            GC.Collect()
        End If
        xlsBook.Close(SaveChanges:=False)
        If Not xlsBook Is Nothing Then
            Marshal.ReleaseComObject(xlsBook)
            GC.Collect()
        End If
        If Not xlsObj Is Nothing Then
            xlsObj.DisplayAlerts = True
            xlsObj.ScreenUpdating = True
            xlsObj.AskToUpdateLinks = True
            xlsObj.Quit()
            Marshal.ReleaseComObject(xlsObj)
            GC.Collect()
        End If
        xlsObj = Nothing
        Return numCols
    End Function

    ''' <summary>
    ''' Returns, as text, the value of a range name or address from the first worksheet on which it
    ''' resolves. A lookup that fails on a sheet is skipped by On Error Resume Next and leaves
    ''' xlsRange Nothing, so the search moves to the next sheet. A plain address such as "B2"
    ''' resolves on the first sheet. If no sheet resolves it, the result stays an empty string.
    ''' </summary>
    Friend Shared Function ReadRangeValue(ByVal spreadsheetPath As String, ByVal rangeName As String) As String
        Dim retVal As String = ""
        On Error Resume Next
        If Not InitializeExcelTalker(False) Then Exit Function
        Dim xlsObj As Object = Nothing
        xlsObj = CreateObject("excel.application", "")
        xlsObj.DisplayAlerts = False
        xlsObj.ScreenUpdating = False
        xlsObj.AskToUpdateLinks = False
        xlsObj.Visible = False
        Dim xlsBook As Object = Nothing
        Dim xlsSheets As Object = Nothing
        Dim xlsSheet As Object = Nothing
        Dim xlsRange As Object = Nothing
        Dim i As Integer = 0
        xlsBook = xlsObj.Workbooks.Open(spreadsheetPath)
        xlsSheets = xlsBook.Worksheets
        Dim n As Integer = xlsSheets.Count
        For i = 1 To n
            xlsSheet = xlsSheets(i)
            xlsRange = xlsSheet.range(rangeName)
            If Not xlsRange Is Nothing Then
                ' Exit For keeps the first match, so later sheets are not read.
                retVal = xlsRange.Value.ToString
                Exit For
            End If
        Next
        xlsBook.Close(SaveChanges:=False)
        If Not xlsSheets Is Nothing Then
            Marshal.ReleaseComObject(xlsSheets)
            GC.Collect()
        End If
        If Not xlsSheet Is Nothing Then
            Marshal.ReleaseComObject(xlsSheet)
            GC.Collect()
        End If
        If Not xlsObj Is Nothing Then
            xlsObj.DisplayAlerts = True
            xlsObj.ScreenUpdating = True
            xlsObj.AskToUpdateLinks = True
            xlsObj.Quit()
            Marshal.ReleaseComObject(xlsObj)
            GC.Collect()
        End If
        xlsObj = Nothing
        Return retVal
    End Function

    ''' <summary>
    ''' Writes a DataTable to a worksheet and either saves it or leaves it open in a visible Excel.
    ''' If replaceSpreadsheetData is set and the existing file holds that sheet, the sheet's
    ''' contents are cleared and reused; otherwise a new workbook is built. Headers go in row 1, and
    ''' all data rows are written in one block from A2. Returns the number of data rows, -1 if the
    ''' saved file is missing afterwards, or 0 when Excel cannot be started.
    ''' </summary>
    Friend Shared Function ExportDataToSpreadsheet(ByRef dtTable As DataTable, _
            Optional ByVal saveAsSpreadsheetPath As String = "", Optional ByVal tableName As String = "", _
            Optional ByVal cleanupColumnNames As Boolean = False, Optional ByVal formatColumns As Boolean = False, Optional ByVal replaceSpreadsheetData As Boolean = False) As Integer
        On Error Resume Next
        'If cleanupColumnNames is TRUE it will replace underscores with SPACES and ProperCase all words
        'this will be useful when we auto-create the template
        'If formatColumns is TRUE it will set all $ fields to Currency format and Numerics/Ints to #,##0 format
        'enumerate
        Dim numRowsCreated As Integer = 0
        Dim xlsObj As Object = Nothing
        xlsObj = CreateObject("excel.application", "")
        xlsObj.DisplayAlerts = False
        xlsObj.ScreenUpdating = False
        xlsObj.AskToUpdateLinks = False
        xlsObj.Visible = False
        If xlsObj Is Nothing Then Return numRowsCreated
        Dim createNewSheet As Boolean = True
        Dim numRows As Integer = 0
        Dim numCols As Integer = 0
        Dim firstCellAddress As String = ""
        Dim xlsRange As Object = Nothing
        Dim rowCount As Integer = 0
        Dim colCount As Integer = 0
        Dim lastCol As Integer = 0
        Dim lastRow As Integer = 0
        Dim colLetter As String = ""
        Dim newTableName As String = dtTable.TableName
        Dim xlsBooks As Object
        Dim xlsBook As Object
        Dim xlsSheets As Object
        Dim xlsSheet As Object = Nothing
        Dim rowObj As DataRow
        Dim colType() As String = Nothing
        ' Example: tableName "Orders" overrides a DataTable named "Query". With both empty, the
        ' sheet is called "Table1".
        If tableName.Length > 0 Then newTableName = tableName
        If newTableName.Length = 0 Then newTableName = "Table1"
        xlsBooks = Nothing
        xlsBook = Nothing
        xlsSheets = Nothing
        xlsSheet = Nothing
        ' Reuse path: the sheet must match newTableName through "=", and only its used-range
        ' contents are cleared, so cell formatting stays. With no matching sheet, createNewSheet
        ' stays True and the opened file is closed unsaved below. A new workbook then replaces it,
        ' and SaveAs later writes it over the same path.
        If replaceSpreadsheetData Then
            If IO.File.Exists(saveAsSpreadsheetPath) Then
                xlsBooks = xlsObj.Workbooks
                xlsBook = xlsBooks.Open(saveAsSpreadsheetPath)
                If Not xlsBook Is Nothing Then
                    xlsSheets = xlsBook.Worksheets
                    Dim sheetCount As Integer = xlsSheets.Count
                    For j As Integer = 1 To sheetCount
                        If xlsSheets(j).Name = newTableName Then
                            xlsSheet = xlsSheets(j)
                            xlsSheet.UsedRange.ClearContents()
                            createNewSheet = False
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        If createNewSheet Then
            If Not xlsBook Is Nothing Then xlsBook.Close(SaveChanges:=False)
            xlsBooks = xlsObj.Workbooks
            ' Workbooks.Add gives the default sheets; the first one is renamed. A name Excel
            ' rejects is skipped by On Error Resume Next, and the default name stays.
            xlsBook = xlsBooks.Add
            xlsSheets = xlsBook.Worksheets
            xlsSheet = xlsSheets(1)
            xlsSheet.Name = newTableName
        End If
        ' Progress text is shown through gWait.ShowProgressBar at each stage, including once per
        ' exported row, and cleared with an empty string at the end.
        gWait.ShowProgressBar("Please wait... formatting spreadsheet...")
        xlsObj.Visible = False
        'add column headings:
        Dim n As Integer = 0
        For n = 0 To dtTable.Columns.Count - 1
            Dim colName As String = dtTable.Columns(n).ColumnName
            ' Example: "order_date" becomes "order date" and then "Order Date".
            If cleanupColumnNames Then
                colName = colName.Replace("_", " ")
                colName = StrConv(colName, VbStrConv.ProperCase)
            End If
            numCols += 1
            xlsSheet.cells(1, numCols) = colName
            If formatColumns Then
                xlsSheet.cells(1, numCols).Font.Bold = True  'make it stick out in boldface
            End If
        Next
        ' Per-column format codes, all empty unless formatColumns is True. A code comes from the
        ' lower-cased DataType name, or from a "COLFMT" extended property when present, which is
        ' matched as given without lower-casing. Examples: System.DateTime gives "d",
        ' System.Decimal or System.Double gives "n2", and System.Int32 gives "n0". A COLFMT of
        ' "money" gives "c2", and System.String gives "". The "money" test precedes "int", so it
        ' wins when both words occur.
        ReDim colType(dtTable.Columns.Count - 1)
        Dim i As Integer = 0
        For n = 0 To dtTable.Columns.Count - 1
            colType(n) = ""
            If formatColumns Then
                i = n 'just derives type from the column type on the table
                Dim dtt As String = dtTable.Columns(i).DataType.ToString.ToLower
                'see if there is a different column type specified in ExtendedProperties:
                If dtTable.Columns(i).ExtendedProperties.Contains("COLFMT") Then
                    dtt = dtTable.Columns(i).ExtendedProperties.Item("COLFMT").ToString
                End If '________________________________________________________
                If dtt.Contains("date") Then
                    colType(n) = "d"
                ElseIf dtt.Contains("decimal") Or dtt.Contains("float") Or dtt.Contains("double") Then
                    colType(n) = "n2"
                ElseIf dtt.Contains("money") Then
                    colType(n) = "c2"
                ElseIf dtt.Contains("int") Then
                    colType(n) = "n0"
                End If
            End If
        Next

        gWait.ShowProgressBar("Exporting " & dtTable.Rows.Count.ToString & " records...")
        ' One slot per cell, 0-based, filled row by row and written to the sheet in a single
        ' assignment below.
        Dim arrData(dtTable.Rows.Count - 1, dtTable.Columns.Count - 1) As Object
        Dim rowAdd As Integer = 0
        For rowCount = 0 To dtTable.Rows.Count - 1
            gWait.ShowProgressBar("Exporting Row " & rowCount.ToString & "...")
            rowObj = dtTable.Rows(rowCount)
            For colCount = 0 To dtTable.Columns.Count - 1
                Dim dbColValue As Object = rowObj(colCount)
                'dbColValue: this is the value that will be exported
                Select Case colType(colCount)
                    ' Date codes turn values into short date or short time strings in the current
                    ' culture, so the cells receive text. Values that are not dates pass through
                    ' untouched.
                    Case "d", "dt", "t"
                        If IsDate(dbColValue) Then
                            'For whatever reason I cannot get the USER CONTROL property to TRUE inside this function.
                            If colType(colCount) = "d" Then
                                dbColValue = CDate(dbColValue).ToShortDateString
                            ElseIf colType(colCount) = "dt" Then
                                dbColValue = CDate(dbColValue).ToShortDateString & " " & dbColValue = CDate(dbColValue).ToShortTimeString
                            Else
                                dbColValue = CDate(dbColValue).ToShortTimeString
                            End If
                        End If
                    Case "p0", "p1", "p2", "p3", "p4" _
                            , "c0", "c2" _
                            , "n0", "n1", "n2", "n3", "n4", "n5", "n6"
                        ' Numeric codes are a letter plus a decimal count. Example: "n2" splits
                        ' into "n" and "2", so 1234.5 becomes FormatNumber(1234.5, 2), "1,234.50"
                        ' in a US-style culture. "c" uses FormatCurrency and "p" uses
                        ' FormatPercent. Non-numeric values pass through.
                        If IsNumeric(dbColValue) Then
                            Dim formatLetter As String = colType(colCount).Substring(0, 1)
                            Dim decimalCount As String = colType(colCount).Replace(formatLetter, "").Trim
                            Select Case formatLetter
                                Case "p"
                                    dbColValue = FormatPercent(dbColValue, CInt(decimalCount))
                                Case "n"
                                    dbColValue = FormatNumber(dbColValue, CInt(decimalCount))
                                Case "c"
                                    dbColValue = FormatCurrency(dbColValue, CInt(decimalCount))
                                Case Else
                                    'nothing
                            End Select
                        End If
                    ' CLng rounds a fractional value to a whole number, with halves going to the
                    ' even neighbour, before it becomes text.
                    Case "nt"
                        If IsNumeric(dbColValue) Then
                            dbColValue = CLng(dbColValue).ToString
                        End If
                    ' Every other column, including all columns when formatColumns is False, only
                    ' has its line breaks flattened to spaces. vbCrLf is replaced first, so a
                    ' Windows line break becomes one space rather than two; lone vbCr and vbLf
                    ' follow.
                    Case Else
                        'if it has carriage returns then remove them
                        If dbColValue.ToString.Contains(vbCrLf) Then
                            dbColValue = dbColValue.replace(vbCrLf, " ")
                        End If
                        If dbColValue.ToString.Contains(vbCr) Then
                            dbColValue = dbColValue.replace(vbCr, " ")
                        End If
                        If dbColValue.ToString.Contains(vbLf) Then
                            dbColValue = dbColValue.replace(vbLf, " ")
                        End If
                        'nothing
                End Select
                arrData(rowCount, colCount) = dbColValue

            Next
        Next
        '4. Add the data:
        gWait.ShowProgressBar("Adding data to Worksheet...")
        ' Data starts under the header in row 2, so the block ends at the row count + 1. Example:
        ' 100 rows by 5 columns gives ColumnLetter(5) = "E" and the range "A2:E101", matching
        ' arrData's 100 x 5 shape.
        rowAdd = dtTable.Rows.Count + 1
        numCols = dtTable.Columns.Count
        colLetter = ColumnLetter(numCols)
        Dim cellRange As String = "A2:" & colLetter & rowAdd.ToString
        xlsRange = xlsSheet.Range(cellRange)
        If Not xlsRange Is Nothing Then
            xlsRange.value = arrData
        End If
        ' Set from the table's row count, not from what reached the sheet; only the save check
        ' below can change it.
        numRowsCreated = dtTable.Rows.Count
        ' Wrapping is switched off before AutoFit, so column widths follow single-line text.
        xlsSheet.Cells.WrapText = False
        xlsSheet.Columns.AutoFit()
        ' Extra default sheets are deleted from the last index down to 2, so the remaining indexes
        ' stay valid while deleting. This step is skipped whenever replaceSpreadsheetData is True,
        ' even when a new workbook had to be created.
        If Not replaceSpreadsheetData Then
            If xlsSheets.Count > 1 Then 'remove extra sheets
                Dim sheetCount As Integer = xlsSheets.Count
                For n = sheetCount To 2 Step -1
                    xlsBook.Worksheets(n).Delete()
                Next
            End If
        End If
        If saveAsSpreadsheetPath.Length > 0 Then
            gWait.ShowProgressBar("Saving Worksheet...")
            ' A workbook with a reused sheet is saved in place; a new workbook is saved to the path as .xlsx (format 51).
            If Not createNewSheet Then
                xlsBook.Save()
            Else
                xlsBook.SaveAs(saveAsSpreadsheetPath, 51)
            End If
            ' Workbooks.Close closes every workbook in this instance. The existence check then
            ' turns a failed save into -1.
            xlsBooks.Close()
            If Not IO.File.Exists(saveAsSpreadsheetPath) Then
                numRowsCreated = -1
            End If
            Marshal.ReleaseComObject(xlsRange)
            Marshal.ReleaseComObject(xlsSheet)
            Marshal.ReleaseComObject(xlsSheets)
            Marshal.ReleaseComObject(xlsBook)
            Marshal.ReleaseComObject(xlsBooks)
            xlsSheet = Nothing
            xlsSheets = Nothing
            xlsBooks = Nothing
            xlsBook = Nothing
        Else
            ' Without a path, the workbook is left unsaved for the user. Excel is shown and
            ' UserControl is set, so the instance stays open after our reference is released. Quit
            ' is only called below when a path was given.
            xlsObj.Visible = True
            xlsObj.UserControl = True
        End If
        If Not xlsObj Is Nothing Then
            xlsObj.DisplayAlerts = True
            xlsObj.ScreenUpdating = True
            xlsObj.AskToUpdateLinks = True
            If saveAsSpreadsheetPath.Length > 0 Then xlsObj.Quit()
            Marshal.ReleaseComObject(xlsObj)
            GC.Collect()
            xlsObj = Nothing
        End If
        gWait.ShowProgressBar("")
        Return numRowsCreated
    End Function

    ''' <summary>
    ''' Writes DataTable values into fixed cells of an existing workbook and saves it in place.
    ''' fieldMapList entries take the form "Column=CellRef", and worksheetList names the target
    ''' sheets. With useRowOption, every row goes to the first listed sheet and each cell reference
    ''' moves down after each row, with optional jumps from rowNumbers. Otherwise, row n goes to the
    ''' nth listed sheet and surplus rows are ignored. Returns False when InitializeExcelTalker
    ''' reports no Excel.
    ''' </summary>
    Friend Shared Function ExportMappedDataToSpreadsheet(ByRef dtTable As DataTable, ByVal spreadsheetToUpdate As String, _
                ByVal worksheetList As ArrayList, ByVal fieldMapList As ArrayList, ByVal useRowOption As Boolean, ByVal rowNumbers As ArrayList) As Boolean
        On Error Resume Next
        'variables:
        Dim success As Boolean = False
        If Not InitializeExcelTalker(False) Then Return success
        Dim xlsObj As Object = Nothing
        xlsObj = CreateObject("excel.application", "")
        xlsObj.DisplayAlerts = False
        xlsObj.ScreenUpdating = False
        xlsObj.AskToUpdateLinks = False
        xlsObj.Visible = False
        Dim alDataCols As New ArrayList
        Dim alDataVals As New ArrayList
        Dim xlsBook As Object
        Dim xlsSheets As Object
        Dim xlsSheet As Object
        Dim j As Integer = 0
        Dim i As Integer = 0
        Dim n As Integer = 0
        Dim rowPosit As Integer = 0
        'open the workbook to update
        xlsBook = xlsObj.Workbooks.Open(spreadsheetToUpdate)
        'enumerate the sheets and make sure each one exists:
        xlsSheets = xlsBook.Worksheets
        ' Example: "Amount = B5" splits at the first "=" into column "Amount" and cell "B5", both
        ' trimmed. Entries without "=", with an empty side, or naming a column the table lacks are
        ' dropped, so alDataCols and alDataVals stay parallel.
        For n = 0 To fieldMapList.Count - 1
            Dim itm As String = fieldMapList.Item(n).ToString
            If itm.Contains("=") Then
                Dim colName As String = itm.Substring(0, itm.IndexOf("=")).Trim
                Dim cellRef As String = itm.Substring(itm.IndexOf("=") + 1).Trim
                If colName.Length > 0 And cellRef.Length > 0 Then
                    If dtTable.Columns.Contains(colName) Then
                        alDataCols.Add(colName)
                        alDataVals.Add(cellRef)
                    End If
                End If
            End If
        Next
        ' Runs backwards so RemoveAt does not shift entries still to be checked. A missing sheet
        ' makes the lookup fail; On Error Resume Next skips it and leaves tmpSheet Nothing, so the
        ' name is removed. worksheetList is the caller's ArrayList, so the caller sees the
        ' removals.
        For i = worksheetList.Count - 1 To 0 Step -1
            Dim tmpSheet As Object = Nothing
            tmpSheet = xlsSheets(worksheetList.Item(i).ToString)
            If tmpSheet Is Nothing Then
                worksheetList.RemoveAt(i)
            End If
        Next
        Dim dtData As DataTable = dtTable
        If useRowOption Then
            Dim sheetName As String = worksheetList.Item(0).ToString
            xlsSheet = xlsSheets(sheetName)
            xlsSheet.Select()
            gWait.ShowProgressBar("Updating " & sheetName & "...")
            For n = 0 To dtData.Rows.Count - 1
                For i = 0 To alDataCols.Count - 1
                    ' Cells that are not editable on a protected sheet are left alone. Values are
                    ' written as their ToString text.
                    If xlsSheet.Range(alDataVals(i).ToString).AllowEdit Then
                        xlsSheet.Range(alDataVals(i).ToString) = dtData.Rows(n).Item(alDataCols(i).ToString).ToString
                    End If
                Next
                ' Moves each cell reference to the next row after a data row. The reference is
                ' split into letters and digits: "B5" gives column "B" and row "5".
                For i = 0 To alDataVals.Count - 1
                    'we must increment the number in the cellRef
                    Dim cellCol As String = ""
                    Dim cellRow As String = ""
                    For Each chr As Char In alDataVals.Item(i)
                        If IsNumeric(chr) Then
                            cellRow &= chr
                        Else
                            cellCol &= chr
                        End If
                    Next
                    rowPosit = CInt(cellRow)
                    ' rowNumbers lets the next row jump. Each entry is tested for ending in
                    ' "-<current row>". A match at index 0, 1 or 2 takes the leading number of the
                    ' following entry as the new row. Example: {"5-7", "10-12"} with ref "B7"
                    ' matches entry 0, so the reference moves to B10. A match at index 3 or later
                    ' sets -1, which ends the whole export.
                    If rowNumbers.Count > 0 Then
                        For j = 0 To rowNumbers.Count - 1
                            If rowNumbers.Item(j).ToString.EndsWith("-" & cellRow) Then
                                Select Case j
                                    Case 0
                                        If rowNumbers.Count > 1 Then
                                            Dim tmpNum As String = rowNumbers.Item(j + 1)
                                            If tmpNum.Contains("-") Then tmpNum = tmpNum.Substring(0, tmpNum.IndexOf("-"))
                                            If IsNumeric(tmpNum) Then
                                                rowPosit = CInt(tmpNum)
                                                Exit For
                                            End If
                                        End If
                                    Case 1
                                        If rowNumbers.Count > 2 Then
                                            Dim tmpNum As String = rowNumbers.Item(j + 1)
                                            If tmpNum.Contains("-") Then tmpNum = tmpNum.Substring(0, tmpNum.IndexOf("-"))
                                            If IsNumeric(tmpNum) Then
                                                rowPosit = CInt(tmpNum)
                                                Exit For
                                            End If
                                        End If
                                    Case 2
                                        If rowNumbers.Count > 3 Then
                                            Dim tmpNum As String = rowNumbers.Item(j + 1)
                                            If tmpNum.Contains("-") Then tmpNum = tmpNum.Substring(0, tmpNum.IndexOf("-"))
                                            If IsNumeric(tmpNum) Then
                                                rowPosit = CInt(tmpNum)
                                                Exit For
                                            End If
                                        End If
                                    Case Else
                                        rowPosit = -1
                                        Exit For
                                End Select
                            End If
                        Next
                        ' No jump was applied, so the reference moves one row down, as in the
                        ' empty-rowNumbers case.
                        If rowPosit = CInt(cellRow) Then
                            rowPosit += 1
                        End If
                    Else
                        rowPosit += 1
                    End If
                    ' -1 leaves this loop and, through the check after it, the row loop, so later
                    ' rows are not written.
                    If rowPosit > -1 Then
                        alDataVals.Item(i) = cellCol & rowPosit.ToString
                    Else
                        Exit For
                    End If
                Next
                If rowPosit = -1 Then Exit For
            Next
        Else
            ' One sheet per row: row 0 goes to worksheetList(0), row 1 to worksheetList(1), and
            ' rows beyond the list are skipped.
            For n = 0 To dtData.Rows.Count - 1
                If n < worksheetList.Count Then
                    Dim tabName As String = worksheetList.Item(n).ToString
                    xlsSheet = xlsSheets(tabName)
                    xlsSheet.Select()
                    gWait.ShowProgressBar("Updating " & tabName & "...")
                    For i = 0 To alDataCols.Count - 1
                        If xlsSheet.Range(alDataVals(i).ToString).AllowEdit Then
                            xlsSheet.Range(alDataVals(i).ToString) = dtData.Rows(n).Item(alDataCols(i).ToString).ToString
                        End If
                    Next
                End If
            Next
        End If

        'now save the file as the specified saveAsfilePath
        dtData = Nothing
        ' The first listed sheet is selected before saving, so it is the active sheet stored in
        ' the file.
        xlsSheet = xlsSheets(worksheetList.Item(0).ToString)
        xlsSheet.Select()
        ' Saves in place, keeping the workbook's own file format.
        xlsBook.Save()
        xlsBook.Close()
        xlsSheet = Nothing
        xlsSheets = Nothing
        xlsBook = Nothing
        If Not xlsObj Is Nothing Then
            xlsObj.DisplayAlerts = True
            xlsObj.ScreenUpdating = True
            xlsObj.AskToUpdateLinks = True
            Marshal.ReleaseComObject(xlsObj)
            GC.Collect()
        End If
        alDataCols.Clear()
        alDataVals.Clear()
        gWait.ShowProgressBar("")
        success = True
        Return success
    End Function

    ''' <summary>
    ''' Opens a file Excel can read and saves it as a workbook at fileToSaveAs. XML files go through
    ''' OpenXML and anything else through Open. The first sheet can be renamed, and its first list
    ''' object has its AutoFilter and table style removed, so the result holds plain cells. Returns
    ''' whether fileToSaveAs exists afterwards.
    ''' </summary>
    Friend Shared Function ConvertExcelCompatFileToWorkbook(ByVal fileToConvert As String, ByVal fileToSaveAs As String, _
            Optional ByVal sheet1Name As String = "") As Boolean
        On Error Resume Next
        Dim success As Boolean = False
        If Not InitializeExcelTalker(False) Then Return success
        Dim xlsObj As Object = Nothing
        xlsObj = CreateObject("excel.application", "")
        xlsObj.DisplayAlerts = False
        xlsObj.ScreenUpdating = False
        xlsObj.AskToUpdateLinks = False
        xlsObj.Visible = False
        ' Despite its name, xlsBook holds the Workbooks collection. The opened workbook is reached
        ' through ActiveWorkbook because opening a workbook makes it active.
        Dim xlsBook As Object = xlsObj.Workbooks
        If fileToConvert.ToLower.EndsWith(".xml") Then
            xlsBook.OpenXML(Filename:=fileToConvert, LoadOption:=2)
        Else
            xlsBook.Open(Filename:=fileToConvert)
        End If
        If sheet1Name.Length > 0 Then
            xlsObj.ActiveWorkbook.Worksheets(1).Name = sheet1Name
        End If
        xlsObj.ActiveWorkbook.Worksheets(1).Cells("A1").Select()
        ' If the sheet has no list object, these steps fail and are skipped under On Error Resume
        ' Next, and the file is still saved.
        If xlsObj.ActiveWorkbook.Worksheets(1).ListObjects(1).ShowAutoFilter Then
            xlsObj.ActiveWorkbook.Worksheets(1).ListObjects(1).ShowAutoFilter = False
        End If
        xlsObj.ActiveWorkbook.Worksheets(1).ListObjects(1).TableStyle = ""
        xlsObj.ActiveWorkbook.SaveAs(Filename:=fileToSaveAs, FileFormat:=51, CreateBackup:=False)
        xlsObj.ActiveWorkbook.Close()
        xlsBook.Close()
        If Not xlsObj Is Nothing Then
            xlsObj.DisplayAlerts = True
            xlsObj.ScreenUpdating = True
            xlsObj.AskToUpdateLinks = True
            Marshal.ReleaseComObject(xlsObj)
            GC.Collect()
        End If
        success = IO.File.Exists(fileToSaveAs)
        Return success
    End Function

    ''' <summary>
    ''' Turns a delimited text file into a workbook at fileToSaveAs. DBF files go through
    ''' ConvertExcelCompatFileToWorkbook. Other files are opened with Workbooks.OpenText, using
    ''' nonStdDelimiter or a delimiter detected from the lines, and saved the same way. Returns
    ''' whether fileToSaveAs exists afterwards.
    ''' </summary>
    Friend Shared Function ConvertFileToSpreadsheet(ByVal fileToConvert As String, ByVal fileToSaveAs As String _
            , Optional ByVal nonStdDelimiter As String = "", Optional ByVal limitToSampleRows As Boolean = False _
            , Optional ByVal sheetName As String = "", Optional ByVal sourceHasColumnHeaders As Boolean = True) As Boolean
        On Error Resume Next
        Dim success As Boolean = False
        Dim extension As String = IO.Path.GetExtension(fileToConvert).ToLower
        Dim tmpFilePath As String = gFiles.CreateTempDirTempFile(".txt", "", "")
        Dim i As Integer = 0
        Dim j As Integer = 0
        If extension = ".dbf" Then 'cannot use OPENXML method; can only open these thru BOOK.OPEN method (?)
            success = ConvertExcelCompatFileToWorkbook(fileToConvert, fileToSaveAs, "")
        Else
            If Not InitializeExcelTalker(False) Then Return success
            Dim xlsObj As Object = Nothing
            xlsObj = CreateObject("excel.application", "")
            xlsObj.DisplayAlerts = False
            xlsObj.ScreenUpdating = False
            xlsObj.AskToUpdateLinks = False
            xlsObj.Visible = False
            Dim xlsBook As Object = xlsObj.Workbooks
            ' With no delimiter given, the whole file is read with File.ReadAllLines and scanned
            ' line by line until one is found.
            If nonStdDelimiter.Length = 0 Then
                Dim lines() As String = IO.File.ReadAllLines(fileToConvert)
                If Not lines Is Nothing Then
                    'determine NONSTD delimiter:
                    If nonStdDelimiter.Length = 0 Then
                        ' Candidate separators come from mData.FileTypeTextSeps split on spaces
                        ' and are tried in that order on each line. The first one found past
                        ' position 0 wins, so a separator at the very start of a line is ignored.
                        ' A line that lacks the separator being tested but holds a tab selects ">"
                        ' instead. Example: "Id;Name" picks ";" when ";" is in the list.
                        Dim seps() As String = mData.FileTypeTextSeps.Split(CChar(" "))
                        For i = 0 To lines.GetUpperBound(0)
                            For j = 0 To seps.GetUpperBound(0)
                                If lines(i).Contains(seps(j)) Then
                                    Dim ndx As Integer = lines(i).IndexOf(seps(j))
                                    If ndx > 0 Then
                                        nonStdDelimiter = seps(j)
                                        Exit For
                                    End If
                                Else
                                    If lines(i).Contains(vbTab) Then
                                        nonStdDelimiter = ">"
                                        Exit For
                                    End If
                                End If
                            Next
                            If nonStdDelimiter.Length > 0 Then Exit For
                        Next
                        seps = Nothing
                    End If
                End If
            Else
                If nonStdDelimiter = vbTab Then 'do this because otherwise when we call it directly it will see "    " and convert it to 4 spaces.
                    nonStdDelimiter = ">" 'this code is the code for TAB in the Workbook.OpenText method
                End If
            End If
            Dim Tab As Boolean = False
            Dim Semicolon As Boolean = False
            Dim Comma As Boolean = False
            Dim Other As Boolean = False
            ' OpenText takes tab, semicolon and comma as flags, so their marker is cleared from
            ' OtherChar. Any other character is passed with Other set and as OtherChar: "|" gives
            ' Other = True and OtherChar "|".
            Select Case nonStdDelimiter
                Case ">"
                    Tab = True
                    nonStdDelimiter = ""
                Case ";"
                    Semicolon = True
                    nonStdDelimiter = ""
                Case ","
                    Comma = True
                    nonStdDelimiter = ""
                Case Else
                    Other = True
            End Select

            '2. Create the workbook (if it exists, open it)
            If IO.File.Exists(fileToConvert) Then
                ' Space is always off and ConsecutiveDelimiter is False, so empty fields keep
                ' their columns instead of collapsing. A missing source file skips the conversion
                ' entirely.
                xlsBook = xlsObj.Workbooks.OpenText(Filename:=fileToConvert, DataType:=1, TextQualifier:=-4142 _
                    , ConsecutiveDelimiter:=False, Tab:=Tab, Semicolon:=Semicolon, Comma:=Comma, Space:=False, Other:=Other, OtherChar:=nonStdDelimiter)
                If sheetName.Length > 0 Then
                    ' Example: "Orders$" becomes "Orders"; every "$" in the name is removed.
                    If sheetName.EndsWith("$") Then
                        sheetName = sheetName.Replace("$", "")
                    End If
                    xlsObj.ActiveWorkbook.Worksheets(1).Name = sheetName
                End If
                xlsObj.ActiveWorkbook.SaveAs(Filename:=fileToSaveAs, FileFormat:=51, CreateBackup:=False)
                xlsObj.ActiveWorkbook.Close()
                xlsBook.Close()
            End If
            If Not xlsObj Is Nothing Then
                xlsObj.DisplayAlerts = True
                xlsObj.ScreenUpdating = True
                xlsObj.AskToUpdateLinks = True
                Marshal.ReleaseComObject(xlsObj)
                GC.Collect()
            End If
            success = IO.File.Exists(fileToSaveAs)
            Return success
        End If
        Return success
    End Function

    ''' <summary>
    ''' Converts a 1-based column number to its letters. Example: 28 gives Int(27 / 26) = 1 → "A"
    ''' and 27 Mod 26 = 1 → "B", so "AB". 702 gives Int(701 / 26) = 26 → "Z" and 701 Mod 26 = 25 →
    ''' "Z", so "ZZ". Only 1 to 702 give column letters, since two letters is the longest form
    ''' built. Any exception is logged and gives "".
    ''' </summary>
    Friend Shared Function ColumnLetter(ByVal colNumber As Integer) As String
        Dim letter As String = ""
        Try
            If colNumber > 26 Then
                letter = Chr(Int((colNumber - 1) / 26) + 64) & Chr(((colNumber - 1) Mod 26) + 65)
            Else
                letter = Chr(colNumber + 64)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return UCase(letter)
    End Function

    ''' <summary>
    ''' Inverse of ColumnLetter: each letter's value (A = 1) is added to the running total times 26.
    ''' Example: "ab" is upper-cased; A gives 1, then B gives 2 + 1 * 26 = 28. An empty string gives
    ''' 0.
    ''' </summary>
    Friend Shared Function ColumnNumber(ByVal colLetter As String) As Integer
        Dim colNum As Integer = 0
        Dim charCount As Integer = 0
        Dim n As Integer = 0
        Try
            charCount = colLetter.Length
            colNum = 0
            For n = 1 To charCount
                colNum = Asc(UCase(Mid(colLetter, n, 1))) - 64 + colNum * 26
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return colNum
    End Function

    ''' <summary>
    ''' Pastes the clipboard into A1 of a new workbook's "Sheet1", autofits the columns, removes the
    ''' other default sheets and leaves Excel visible for the user. The instance is not closed or
    ''' released. Errors jump to ErrorHandler, are logged with Err.Description and the error number,
    ''' and give False.
    ''' </summary>
    Friend Shared Function PasteIntoNewWorkbook() As Boolean
        'will copy and paste clipboard contents into a new Workbook object and make Excel Visible
        'use this if we ever want to be able to dump the window's contents into Excel
        'we would need to transfer the data from a listview or grid to the clipboard and then call this
        On Error GoTo ErrorHandler
        Dim success As Boolean = False
        Dim i As Integer = 0
        ' Exit Function returns the Boolean default, False, when Excel is unavailable.
        If Not InitializeExcelTalker(False) Then Exit Function
        Dim xlsObj As Object = Nothing
        xlsObj = CreateObject("excel.application", "")
        xlsObj.DisplayAlerts = False
        xlsObj.ScreenUpdating = False
        xlsObj.AskToUpdateLinks = False
        xlsObj.Visible = False
        Dim xlsBook As Object = Nothing
        Dim xlsSheet As Object = Nothing
        Dim newTableName As String = ""
        xlsBook = xlsObj.Workbooks.Add()
        If Not xlsBook Is Nothing Then
            ' Looked up by the default name of a new workbook's first sheet; a failed lookup jumps
            ' to ErrorHandler.
            xlsSheet = xlsBook.Sheets("Sheet1")
            If Not xlsSheet Is Nothing Then
                xlsSheet.Range("A1").PasteSpecial(Paste:=-4104, Operation:=-4142)
                xlsSheet.Cells.WrapText = False
                xlsSheet.Columns.AutoFit()
                xlsObj.Visible = True
                If xlsBook.Sheets.Count > 1 Then 'remove extra sheets
                    ' Sheets are deleted from the highest index down so indexes stay valid.
                    ' DisplayAlerts is still False, so no confirmation is asked.
                    For i = xlsBook.Sheets.Count To 2 Step -1
                        xlsBook.Sheets(i).Delete()
                    Next
                End If
            Else
                MessageBox.Show("Unable to create a new worksheet.", "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Else
            MessageBox.Show("Unable to create a new Excel workbook.", "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
        xlsObj.Visible = True
        xlsObj.DisplayAlerts = True
        xlsObj.ScreenUpdating = True
        xlsObj.AskToUpdateLinks = True
        success = True
' Both paths leave through this label: the success path falls into it, and ErrorHandler jumps back
' after logging.
exitFunction:
        Return success
ErrorHandler:
        gLogs.WriteErrorLog("PasteIntoNewWorkbook:" & vbCrLf & Err.Description & " (" & Err.Number & ")", "", False)
        success = False
        GoTo exitFunction
    End Function

    ''' <summary>
    ''' Renames the first sheet whose name matches oldSheetName ignoring case, then saves; for
    ''' example, "sheet1" matches "Sheet1". Close passes success as SaveChanges, so the file is left
    ''' unchanged when no sheet matches. Returns whether a rename happened.
    ''' </summary>
    Friend Shared Function RenameSheetTab(ByVal spreadsheetPath As String, ByVal oldSheetName As String, ByVal newSheetName As String) As Boolean
        On Error Resume Next
        Dim success As Boolean = False
        If Not InitializeExcelTalker(False) Then Return success
        Dim xlsObj As Object = Nothing
        xlsObj = CreateObject("excel.application", "")
        xlsObj.DisplayAlerts = False
        xlsObj.ScreenUpdating = False
        xlsObj.AskToUpdateLinks = False
        xlsObj.Visible = False
        Dim xlsBook As Object
        Dim xlsSheets As Object
        Dim xlsSheet As Object = Nothing
        Dim sheetName As String = ""
        Dim i As Integer = 0
        xlsBook = xlsObj.Workbooks.Open(Filename:=spreadsheetPath, ReadOnly:=False)
        xlsSheets = xlsBook.Worksheets
        Dim n As Integer = xlsSheets.Count
        For i = 1 To n
            xlsSheet = xlsSheets(i)
            sheetName = xlsSheet.Name
            If sheetName.ToUpper = oldSheetName.ToUpper Then
                xlsSheet.name = newSheetName
                xlsBook.Save()
                success = True
                Exit For
            End If
        Next
        xlsBook.Close(SaveChanges:=success)
        If Not xlsSheet Is Nothing Then
            Marshal.ReleaseComObject(xlsSheet)
            GC.Collect()
        End If
        If Not xlsSheets Is Nothing Then
            Marshal.ReleaseComObject(xlsSheets)
            GC.Collect()
        End If
        If Not xlsBook Is Nothing Then
            Marshal.ReleaseComObject(xlsBook)
            GC.Collect()
        End If
        If Not xlsObj Is Nothing Then
            xlsObj.DisplayAlerts = True
            xlsObj.ScreenUpdating = True
            xlsObj.AskToUpdateLinks = True
            xlsObj.Quit()
            Marshal.ReleaseComObject(xlsObj)
            GC.Collect()
        End If
        xlsObj = Nothing
        Return success
    End Function

    ''' <summary>
    ''' Rewrites a worksheet's header cells into cleaned names and returns how many changed. Each
    ''' header is passed through gText.CleanupTableName(colName, True), and any that differ are
    ''' written back. The file is saved only when doCleanup is True and something changed. With
    ''' doCleanup False, it only counts the changes and discards them.
    ''' </summary>
    Friend Shared Function CleanupColumnHeaders(ByVal spreadsheetPath As String, ByVal tableName As String, Optional ByVal doCleanup As Boolean = True) As Integer
        On Error Resume Next
        Dim numChanges As Integer = 0
        Dim xlsObj As Object = Nothing
        xlsObj = CreateObject("excel.application", "")
        If xlsObj Is Nothing Then Return numChanges
        xlsObj.DisplayAlerts = False
        xlsObj.ScreenUpdating = False
        xlsObj.Visible = False
        xlsObj.AskToUpdateLinks = False

        Dim xlsBook As Object
        Dim xlsSheet As Object
        Dim xlsRange As Object
        Dim i As Integer = 1
        Dim alColNames As New ArrayList
        Dim numCols As Integer = 0
        Dim numRows As Integer = 0
        Dim j As Integer = 0
        ' Accepts the OLE DB "[name$]" form as well as a bare name, and a connection string in
        ' place of a path.
        If tableName.Length > 0 Then
            tableName = tableName.TrimStart("["c)
            tableName = tableName.TrimEnd("]"c)
            tableName = tableName.TrimEnd("$"c)
        End If
        If spreadsheetPath.ToUpper.StartsWith("PROVIDER=") Then
            spreadsheetPath = mData.DatabaseNameFromConnStr(spreadsheetPath)
        End If

        xlsBook = xlsObj.Workbooks.Open(spreadsheetPath)
        If tableName.Length = 0 Then
            tableName = xlsBook.Worksheets(1).Name
        End If
        xlsSheet = xlsBook.Worksheets(tableName)
        If Not xlsSheet Is Nothing Then
            xlsSheet.UsedRange.Cells.UnMerge()
            xlsRange = xlsSheet.UsedRange
            ' Same header search as ReadSpreadsheet: the first row whose non-empty cells span
            ' every used column.
            Do
                'find the first row with data in it
                For j = 1 To xlsRange.Columns.Count
                    Dim cellVal As String = xlsRange.Cells(i, j).Value.ToString
                    If cellVal.Length > 0 Then
                        numCols += 1
                        If Not alColNames.Contains(cellVal) Then alColNames.Add(cellVal)
                    End If
                Next
                If numCols = xlsRange.Columns.Count And alColNames.Count > 0 Then
                    Exit Do
                Else
                    alColNames.Clear()
                    i += 1
                    numCols = 0
                End If
            Loop
            For j = 1 To xlsRange.Columns.Count
                Dim colName As String = xlsRange.Cells(i, j).Value.ToString
                Dim colNew As String = gText.CleanupTableName(colName, True)
                If colNew <> colName Then 'must update
                    numChanges += 1
                    xlsRange.Cells(i, j).Value = colNew
                End If
            Next
            Marshal.ReleaseComObject(xlsRange)
            GC.Collect()
        End If
        Marshal.ReleaseComObject(xlsSheet)
        GC.Collect()
        If doCleanup And numChanges > 0 Then
            xlsBook.Close(SaveChanges:=True)
        Else
            xlsBook.Close(SaveChanges:=False)
        End If
        If Not xlsBook Is Nothing Then
            Marshal.ReleaseComObject(xlsBook)
            GC.Collect()
        End If
        If Not xlsObj Is Nothing Then
            xlsObj.DisplayAlerts = True
            xlsObj.ScreenUpdating = True
            xlsObj.AskToUpdateLinks = True
            xlsObj.Quit()
            Marshal.ReleaseComObject(xlsObj)
            xlsObj = Nothing
            GC.Collect()
        End If
        Return numChanges
    End Function

    ''' <summary>
    ''' Opens a workbook, runs macroName through Application.Run, then saves and closes the active
    ''' workbook, which is the one just opened unless the macro activated another. Any error jumps
    ''' to ErrorHandler, which logs it and closes Excel without saving through CloseExcelAfterError.
    ''' Returns False when Excel is unavailable or an error occurred.
    ''' </summary>
    Friend Shared Function RunExcelMacros(ByVal spreadsheetPath As String, ByVal macroName As String) As Boolean
        On Error GoTo ErrorHandler
        Dim success As Boolean = False
        If Not InitializeExcelTalker(False) Then Exit Function
        Dim xlsObj As Object = Nothing
        xlsObj = CreateObject("excel.application", "")
        xlsObj.DisplayAlerts = False
        xlsObj.ScreenUpdating = False
        xlsObj.AskToUpdateLinks = False
        xlsObj.Visible = False
        Dim xlsBook As Object = Nothing
        xlsBook = xlsObj.Workbooks.Open(spreadsheetPath)
        xlsObj.Run(macroName)
        xlsObj.ActiveWorkbook.Save()
        xlsObj.ActiveWorkbook.Close()
        If Not xlsBook Is Nothing Then
            Marshal.ReleaseComObject(xlsBook)
            GC.Collect()
        End If
        If Not xlsObj Is Nothing Then
            xlsObj.DisplayAlerts = True
            xlsObj.ScreenUpdating = True
            xlsObj.AskToUpdateLinks = True
            Marshal.ReleaseComObject(xlsObj)
            GC.Collect()
        End If
        xlsObj = Nothing
        success = True
exitFunction:
        Return success
ErrorHandler:
        gLogs.WriteErrorLog("RunExcelMacros:" & vbCrLf & Err.Description & " (" & Err.Number & ")", "", False)
        CloseExcelAfterError(xlsObj, xlsBook)
        success = False
        GoTo exitFunction
    End Function

    ''' <summary>
    ''' Best-effort teardown after an error. Each step has its own Try, so a step that fails, such
    ''' as closing a book that never opened, does not stop the later ones. The book is closed
    ''' unsaved, then both references are released and the instance is quit.
    ''' </summary>
    Private Shared Sub CloseExcelAfterError(ByVal xlsObj As Object, ByVal xlsBook As Object)
        Try
            If Not xlsBook Is Nothing Then xlsBook.Close(SaveChanges:=False)
        Catch
        End Try
        Try
            If Not xlsBook Is Nothing Then Marshal.ReleaseComObject(xlsBook)
        Catch
        End Try
        Try
            If Not xlsObj Is Nothing Then xlsObj.Quit()
        Catch
        End Try
        Try
            If Not xlsObj Is Nothing Then Marshal.ReleaseComObject(xlsObj)
        Catch
        End Try
        GC.Collect()
    End Sub

    'EXPERIMENTATIONAL:
    Friend Shared Function ExportTableRelationships(ByRef sysList As List(Of String), ByRef singleList As List(Of String), ByRef parentList As List(Of String), _
                    ByVal tabName As String, ByVal appName As String, _
                    Optional ByVal systemClr As Integer = &HFF800080, Optional ByVal singleClr As Integer = &HFFE6E6FA, _
                    Optional ByVal parentClr As Integer = &HFF008B8B, Optional ByVal childClr As Integer = &HFFE0FFFF) As Boolean
        ' Lays out table relationships on a new, visible, unsaved workbook. Column A lists system
        ' tables, then single tables under a "Single Tables" heading. Column C lists each parent,
        ' with its children in column E below it. Each parentList entry has the form
        ' "Parent#child1|child2": the text before the first "#" is the parent, and the rest is
        ' split on "|" and sorted.
        On Error Resume Next
        Dim success As Boolean = False
        Dim xlsObj As Object = Nothing
        xlsObj = CreateObject("excel.application", "")
        xlsObj.DisplayAlerts = False
        xlsObj.ScreenUpdating = False
        xlsObj.AskToUpdateLinks = False
        xlsObj.Visible = False
        If xlsObj Is Nothing Then Return success
        Dim rowCount As Integer = 0
        Dim colCount As Integer = 0
        Dim i As Integer = 0
        Dim cellRange As String

        ' Color.FromArgb unpacks the alpha, red, green and blue bytes from each Integer argument.
        ' ColorTranslator.ToOle later turns them into the colour values assigned to Excel.
        Dim systemColor As System.Drawing.Color = System.Drawing.Color.FromArgb(systemClr)
        Dim singleColor As System.Drawing.Color = System.Drawing.Color.FromArgb(singleClr)
        Dim parentColor As System.Drawing.Color = System.Drawing.Color.FromArgb(parentClr)
        Dim childColor As System.Drawing.Color = System.Drawing.Color.FromArgb(childClr)

        Dim xlsBooks As Object = xlsObj.Workbooks
        Dim xlsBook As Object = xlsBooks.Add
        Dim xlsSheet As Object = xlsBook.Worksheets(1)
        xlsSheet.Name = tabName

        gWait.ShowProgressBar("Please wait... formatting spreadsheet...")
        xlsObj.Visible = False
        'add entries:
        gWait.ShowProgressBar("Adding data to Worksheet...")
        ' Columns B to E get fixed widths; column A is auto-fitted after its entries are written.
        With xlsSheet
            .Cells.WrapText = False
            .Columns("A:A").ColumnWidth = 20
            .Columns("B:B").ColumnWidth = 6
            .Columns("C:C").ColumnWidth = 6
            .Columns("D:D").ColumnWidth = 16
            .Columns("E:E").ColumnWidth = 34
            .Range("A1") = appName
            .Range("A1").Font.Bold = True
            .Range("A1").Font.Size = 14
            .Range("C1") = "Last Updated"
            .Range("C1").Font.Italic = True
            .Range("C1").Font.Size = 9
            .Range("C1").HorizontalAlignment = -4152
            .Range("D1") = Date.Today.ToShortDateString
            .Range("D1").Font.Color = System.Drawing.ColorTranslator.ToOle(Color.Red)
            .Range("D1").HorizontalAlignment = -4108
            .Range("E1") = "*Related Object (Not Child)"
            .Range("E1").Font.Italic = True
            .Range("E1").Font.Size = 9
            .Range("E1").HorizontalAlignment = -4152

            .Range("A3") = "System Tables"
            .Range("A3").Font.Bold = True
            .Range("A3").HorizontalAlignment = -4108

            ' System tables start at row 5 and take every other row: three entries fill rows 5, 7
            ' and 9, leaving rowCount at 11. The single-table heading then goes on row 12, with
            ' its entries from row 14.
            rowCount = 5
            For colCount = 0 To sysList.Count - 1
                cellRange = "A" & rowCount.ToString
                ' Cells that are not editable are skipped, but their rows are still consumed.
                If .Range(cellRange).AllowEdit Then
                    .Range(cellRange) = sysList.Item(colCount)

                    .Range(cellRange).HorizontalAlignment = -4108

                    .range(cellRange).Interior.Color = System.Drawing.ColorTranslator.ToOle(systemColor)
                    .Range(cellRange).Font.Color = System.Drawing.ColorTranslator.ToOle(Color.White)
                End If
                rowCount += 2
            Next
            If singleList.Count > 0 Then
                rowCount += 1
                cellRange = "A" & rowCount.ToString
                .Range(cellRange) = "Single Tables"
                .Range(cellRange).Font.Bold = True
                .Range(cellRange).HorizontalAlignment = -4108
                rowCount += 2
                For colCount = 0 To singleList.Count - 1
                    cellRange = "A" & rowCount.ToString
                    If .Range(cellRange).AllowEdit Then
                        .Range(cellRange) = singleList.Item(colCount)

                        .Range(cellRange).HorizontalAlignment = -4108

                        .range(cellRange).Interior.Color = System.Drawing.ColorTranslator.ToOle(singleColor)
                        .Range(cellRange).Font.Color = System.Drawing.ColorTranslator.ToOle(Color.Black)
                    End If
                    rowCount += 2
                Next
            End If

            .Columns("A:A").AutoFit()

            .Range("C3") = "Parent / Child Tables"
            .Range("C3").Font.Bold = True
            ' The parent column restarts at row 5 and runs independently of column A.
            rowCount = 5
            For colCount = 0 To parentList.Count - 1
                cellRange = "C" & rowCount.ToString
                If .Range(cellRange).AllowEdit Then
                    Dim itm As String = parentList.Item(colCount)
                    ' Example: "Customer#Orders|Notes*|Invoices" gives parent "Customer" and,
                    ' after sorting, "Invoices", "Notes*", "Orders". Starting at row 5, Customer
                    ' goes on 5, Invoices on 6, Orders on 7 and Notes* on 8. The next parent then
                    ' starts two rows later, at row 10.
                    Dim children As String = itm.Substring(itm.IndexOf("#") + 1)
                    itm = itm.Substring(0, itm.IndexOf("#"))
                    Dim ary() As String = children.Split(CChar("|"))
                    Array.Sort(ary)
                    .Range(cellRange) = itm
                    .Range(cellRange).Font.Color = System.Drawing.ColorTranslator.ToOle(Color.White)

                    ' The parent's fill spans C:D. Column E of the same row shows the key column
                    ' name, e.g. "KeyID ---> Customer_KeyID".
                    cellRange = "C" & rowCount.ToString & ":D" & rowCount.ToString
                    .range(cellRange).Interior.Color = System.Drawing.ColorTranslator.ToOle(parentColor)
                    .Range(cellRange).Font.Color = System.Drawing.ColorTranslator.ToOle(Color.White)

                    cellRange = "E" & rowCount.ToString
                    .Range(cellRange) = "KeyID ---> " & itm & "_KeyID"
                    .Range(cellRange).Font.Italic = True
                    .Range(cellRange).Font.Size = 9
                    For i = 0 To ary.GetUpperBound(0) 'add the children only under the parent row ------------
                        ' Entries with a trailing "*" are the related objects named in the legend
                        ' at E1. They are listed after the real children, in the single-table
                        ' colour, with each D:E row outlined.
                        If Not ary(i).EndsWith("*") Then
                            rowCount += 1
                            cellRange = "E" & rowCount.ToString
                            .Range(cellRange) = ary(i)
                            .range(cellRange).Interior.Color = System.Drawing.ColorTranslator.ToOle(childColor)
                            .Range(cellRange).Font.Color = System.Drawing.ColorTranslator.ToOle(Color.Black)
                            cellRange = "D" & rowCount.ToString & ":E" & rowCount.ToString
                            .Range(cellRange).BorderAround(1, 2)
                        End If
                    Next
                    For i = 0 To ary.GetUpperBound(0) 'add the links second -------------
                        If ary(i).EndsWith("*") Then
                            rowCount += 1
                            cellRange = "E" & rowCount.ToString
                            .Range(cellRange) = ary(i)
                            .range(cellRange).Interior.Color = System.Drawing.ColorTranslator.ToOle(singleColor)
                            .Range(cellRange).Font.Color = System.Drawing.ColorTranslator.ToOle(Color.Black)
                            cellRange = "D" & rowCount.ToString & ":E" & rowCount.ToString
                            .Range(cellRange).BorderAround(1, 2)
                        End If
                    Next
                    ary = Nothing
                End If
                rowCount += 2
            Next

        End With
        ' Excel is left visible with its flags restored and the workbook unsaved, so the user
        ' decides whether to keep it.
        If Not xlsObj Is Nothing Then
            xlsObj.Visible = True
            xlsObj.DisplayAlerts = True
            xlsObj.ScreenUpdating = True
            xlsObj.AskToUpdateLinks = True
            success = True
        End If
        gWait.ShowProgressBar("")
        success = True
        Return success
    End Function

End Class
