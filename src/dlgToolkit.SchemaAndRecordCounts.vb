' Builds three database diagnostic reports and fills the General Utilities list. Schema analysis
' reads each table of _conn1 and derives per-column display metadata into a DataTable that the
' caller supplies. Schema comparison and record counting run only after ValidateSourceConnection1
' and ValidateSourceConnection2 are called. They read table lists from _conn1 and _conn2, line
' tables up by name in one result table, export it to a temporary spreadsheet and open it. Each
' report method shows status on gWait's progress bar, sends exceptions to gLogs instead of letting
' them escape, and clears the progress bar and restores the cursor in its Finally block.
Partial Class dlgToolkit
    Inherits baseTalvelia.baseDlg

    ''' <summary>
    ''' Fills resultsTbl, assigned through ByRef, with one row per column of every table in _conn1.
    ''' Type, length, format and control hints come from the column's .NET type, from fixed system
    ''' field names, and for text columns from the longest stored value. Errors are logged, and any
    ''' rows added before a failure stay in resultsTbl.
    ''' </summary>
    Private Sub AnalyzeTableSchemaNonSQL(ByRef resultsTbl As DataTable, ByVal dbName As String, ByVal dbType As String)
        Dim fldNames() As String = Nothing
        Dim fldTypes() As String = Nothing
        Dim fldNames2 As String = _fldNamesSA
        Dim fldTypes2 As String = _fldTypesSA
        Dim tblIndex As DataTable = Nothing
        Dim idxExists As Boolean = False
        Dim idxIsPK As Boolean = False

        Dim pctDone As Long = 0
        Dim i As Integer = 0
        Dim x As Integer = 0

        Try
            ' Access and SQLite results get four index columns appended to the base list. Names
            ' and types are extended together so the two split arrays keep matching counts.
            Select Case dbType
                Case mData.FileTypeAccess, mData.FileTypeSQLite
                    fldNames2 &= "|IndexName|IsPrimaryKey|IsUnique|AllowNulls"
                    fldTypes2 &= "|VARCHAR|VARCHAR|VARCHAR|VARCHAR"
                Case mData.FileTypeCSV, mData.FileTypeExcel, mData.FileTypeTXT
                    idxExists = False
                Case Else
                    idxExists = False
            End Select
            fldNames = fldNames2.Split("|")
            fldTypes = fldTypes2.Split("|")
            ' The table is created before any source table is read, so the caller gets an empty
            ' table with the full column set even when no tables are found.
            resultsTbl = mData.CreateEmptyTable(fldNames, fldTypes, "SchemaAnalysis", False)

            gWait.ShowProgressBar("Please wait... reading tables...")
            ' When no names can be read, tables is Nothing and the report stays empty.
            Dim tables As ArrayList = gData.ReadTableNames(_conn1)
            If tables IsNot Nothing Then
                For Each tblName As String In tables
                    ' _xlnm#Database is an Excel built-in defined name rather than a sheet;
                    ' blanking it makes the length test below skip it.
                    If tblName = "_xlnm#Database" Then tblName = ""

                    If tblName.Length > 0 Then
                        If resultsTbl IsNot Nothing Then
                            gWait.ShowProgressBar("Analyzing " & tblName & "...")

                            '+++++ READ THE PROPERTIES FOR EACH FIELD IN A TABLE +++++
                            'NOTE: CANNOT READ SCHEMA FOR INDIVIDUAL FIELDS SELECTED IN AN SQL QUERY
                            Dim tblInfo As DataTable = Nothing
                            Dim strTbl As String = tblName
                            Dim fldItemNo As Integer = 0
                            Dim fldIndex As Integer = 0
                            Dim fldSQLCmd As String

                            ' CSV, Excel and text sources are addressed with a trailing $, the
                            ' Excel sheet naming form; other sources use the table name as read.
                            Select Case dbType
                                Case mData.FileTypeCSV, mData.FileTypeExcel, mData.FileTypeTXT
                                    strTbl = tblName & "$"
                                Case Else
                            End Select
                            fldSQLCmd = "SELECT * FROM [" & strTbl & "]"
                            ' Only the column collection of this result is used, so its rows do
                            ' not matter; the schema comes from each DataColumn's DataType and
                            ' AllowDBNull.
                            tblInfo = gData.ReadDataTable(_conn1, fldSQLCmd, "", strTbl, "", "", "", "", "", 1, False)

                            If tblInfo IsNot Nothing Then
                                gWait.ShowProgressBar("Reading Column Information in " & tblName & "...")
                                ' Each source column yields exactly one output row, in source
                                ' column order.
                                For i = 0 To tblInfo.Columns.Count - 1
                                    'Get Column Information
                                    Dim newRow As DataRow = resultsTbl.NewRow

                                    Dim fldName As String = tblInfo.Columns(i).ColumnName
                                    Dim fldTypeSys As String = tblInfo.Columns(i).DataType.ToString()
                                    Dim fldType As String = mData.TranslateSystemTypeToCustom(fldTypeSys, False)

                                    Dim fldLength As Integer = 0
                                    Dim fldFormat As String = ""
                                    Dim fldRequired As String = ""
                                    Dim fldVisible As String = "x"
                                    Dim fldEditable As String = "x"
                                    Dim fldCalc As String = ""
                                    Dim fldHasLookup As String = "x"
                                    Dim fldControl As String = "txt"

                                    ' Known system fields get fixed item numbers and are hidden,
                                    ' read-only and marked sys, so they sort ahead of user fields:
                                    ' KeyID/GuidID 1, IsDeleted 2, IsActive 3, IsEdited 4,
                                    ' IsArchived 5, Editor 6, EditDate 7.
                                    Select Case fldName
                                        Case "KeyID", "GuidID"
                                            fldLength = 50
                                            fldFormat = "sys"
                                            fldRequired = ""
                                            fldVisible = ""
                                            fldEditable = ""
                                            fldHasLookup = ""
                                            If fldName = "Editor" Then fldCalc = "@EDITOR"
                                            fldItemNo = 1
                                            ' idxIsPK is declared at method scope, so once a KeyID
                                            ' or GuidID column is seen it stays True for all later
                                            ' columns and tables.
                                            idxIsPK = True
                                        Case "Editor"
                                            fldLength = 50
                                            fldFormat = "sys"
                                            fldRequired = ""
                                            fldVisible = ""
                                            fldEditable = ""
                                            fldHasLookup = ""
                                            fldCalc = "@EDITOR"
                                            fldItemNo = 6
                                        Case "IsActive", "IsEdited", "IsDeleted", "IsArchived"
                                            fldLength = 4
                                            ' Flag columns are recorded as four-character text
                                            ' with a Yes or No default, even when the source
                                            ' stores them as integers.
                                            If fldType = "INT" Then fldType = "VARCHAR"
                                            fldFormat = "sys"
                                            fldRequired = ""
                                            fldVisible = ""
                                            fldEditable = ""
                                            fldHasLookup = ""
                                            fldCalc = "@DEFAULT(Yes)"
                                            If fldName = "IsDeleted" Or fldName = "IsArchived" Then fldCalc = "@DEFAULT(No)"
                                            If fldName = "IsDeleted" Then fldItemNo = 2
                                            If fldName = "IsActive" Then fldItemNo = 3
                                            If fldName = "IsEdited" Then fldItemNo = 4
                                            If fldName = "IsArchived" Then fldItemNo = 5
                                        Case "EditDate"
                                            fldLength = 0
                                            fldFormat = "sys"
                                            fldRequired = ""
                                            fldVisible = ""
                                            fldEditable = ""
                                            fldHasLookup = ""
                                            fldCalc = "@EDITDATENUM"
                                            fldItemNo = 7
                                        Case Else
                                            ' Ordinary columns are marked required exactly when
                                            ' the source column disallows nulls.
                                            If tblInfo.Columns(i).AllowDBNull = False Then fldRequired = "x"

                                            ' Numbering continues from the previous column's
                                            ' number, except right after EditDate (7), where it
                                            ' jumps past the column count so user fields land
                                            ' after the system block. Example: in a 12-column
                                            ' table, a user column following EditDate gets 22 and
                                            ' the next one gets 23.
                                            If fldItemNo = 7 Then
                                                fldItemNo = tblInfo.Columns.Count + 10
                                            Else
                                                fldItemNo = fldItemNo + 1
                                            End If

                                            Select Case fldType
                                                Case mData.FLDTYPE_VARCHAR
                                                    ' Length is the longest stored value. A NULL
                                                    ' maximum, as from an empty table or an all-null
                                                    ' column, is treated as 255, and a failed or empty
                                                    ' read leaves the length at 0.
                                                    fldSQLCmd = "SELECT MAX(LEN(" & fldName & ")) As Cnt FROM [" & strTbl & "]"
                                                    Dim tblInfoLength As DataTable = gData.ReadDataTable(_conn1, fldSQLCmd, "", strTbl, "", "", "", "", "", 0, False)
                                                    If tblInfoLength IsNot Nothing Then
                                                        If tblInfoLength.Rows.Count > 0 Then
                                                            If tblInfoLength.Rows(0)("Cnt") IsNot DBNull.Value Then
                                                                fldLength = CInt(tblInfoLength.Rows(0)("Cnt"))
                                                            Else
                                                                fldLength = 255
                                                            End If
                                                        End If
                                                    End If
                                                    tblInfoLength = Nothing
                                                    ' Text longer than 255 is reclassified as memo with
                                                    ' length 0 and a multiline control.
                                                    If fldLength > 255 Then
                                                        fldType = mData.FLDTYPE_MEMO
                                                        fldLength = 0
                                                        fldControl = "txt-m"
                                                    End If
                                                    ' A length of exactly 4 is treated as a flag-style
                                                    ' field and gets the checkbox-text control.
                                                    If fldLength = 4 Then
                                                        fldControl = "chktxt"
                                                    ElseIf fldLength <= 30 Then
                                                        fldHasLookup = "x"
                                                    End If
                                                    ' Lengths from 5 to 254 are rounded up to the next
                                                    ' multiple of ten; 0, 4 and 255 are left alone.
                                                    ' Example: a maximum of 23 gives numZ 3 and a stored
                                                    ' length of 30, while 40 stays 40.
                                                    If fldLength > 4 And fldLength < 255 Then
                                                        Dim numZ As Integer = fldLength Mod 10
                                                        If numZ > 0 Then
                                                            fldLength = fldLength + (10 - numZ)
                                                        End If
                                                    End If

                                                Case mData.FLDTYPE_INT
                                                    fldFormat = "n0"

                                                Case mData.FLDTYPE_NUMERIC
                                                    fldFormat = "n2"

                                                Case mData.FLDTYPE_MEMO
                                                    fldControl = "txt-m"

                                                Case mData.FLDTYPE_IMAGE
                                                    fldControl = "IMAGE"

                                                Case Else
                                                    fldFormat = ""
                                            End Select

                                    End Select

                                    newRow("TableName") = tblName
                                    newRow("Item_No") = fldItemNo
                                    newRow("FieldName") = fldName
                                    ' Display names are field names with underscores shown as
                                    ' spaces.
                                    newRow("FieldDisplay") = fldName.Replace("_", " ")
                                    newRow("FieldType") = fldType
                                    newRow("FieldLength") = fldLength.ToString
                                    newRow("FieldFormat") = fldFormat
                                    newRow("FieldRequired") = fldRequired
                                    newRow("FieldVisible") = fldVisible
                                    newRow("FieldCalc") = fldCalc
                                    newRow("FieldControl") = fldControl
                                    newRow("FieldButtons") = ""
                                    newRow("FieldColWidth") = "1.0"

                                    ' Index details are copied from tblIndex rows in sequence,
                                    ' using fldIndex as a running cursor bounded by the index row
                                    ' count. When a primary key has been seen, only columns
                                    ' numbered 7 or lower take an index row.
                                    If idxExists Then
                                        If (idxIsPK And fldItemNo <= 7) Or Not idxIsPK Then
                                            If fldIndex <= (tblIndex.Rows.Count - 1) Then
                                                newRow("IndexName") = tblIndex.Rows(fldIndex)("IndexName")
                                                newRow("IsPrimaryKey") = tblIndex.Rows(fldIndex)("IsPrimaryKey")
                                                newRow("IsUnique") = tblIndex.Rows(fldIndex)("IsUnique")
                                                newRow("AllowNulls") = tblIndex.Rows(fldIndex)("AllowNulls")
                                                fldIndex = fldIndex + 1
                                            End If
                                        End If
                                    End If

                                    resultsTbl.Rows.Add(newRow)
                                Next
                            End If
                            tblInfo = Nothing
                        End If
                    End If
                Next
            End If

            gWait.ShowProgressBar("")

        Catch ex As Exception
            gWait.ShowProgressBar("")
            Me.Cursor = Cursors.Default
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Runs after both the normal path and the Catch, so the progress bar is cleared and
            ' the cursor restored on success and failure alike.
            fldNames = Nothing
            fldTypes = Nothing
            tblIndex = Nothing
            gWait.ShowProgressBar("")
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Produces a field-by-field comparison of all tables in the two connected databases. The first
    ''' pass adds one row per _conn1 field with empty side-2 columns. The second pass fills side 2
    ''' on matching rows or adds side-2-only rows, and the combined table is exported to a temporary
    ''' spreadsheet and opened.
    ''' </summary>
    Private Sub CompareTableSchema()
        Dim tables1 As New ArrayList
        Dim fldInfo1(,) As Object = Nothing
        Dim resultsTbl As DataTable = Nothing

        Dim dbPath1 As String = txtPath1.Text
        Dim dbPath2 As String = txtPath2.Text
        Dim pathFolder As String = "\\"
        Dim fldNames() As String = _fldNamesTC.Split("|")
        Dim fldTypes() As String = _fldTypesTC.Split("|")

        Dim exportPath As String = ""
        Dim tblName As String = ""
        Dim pctDone As Long = 0

        Dim x As Integer = 0

        Try
            ' VB's And evaluates both validation calls even when the first returns False, so both
            ' connections are checked on every run.
            If ValidateSourceConnection1() And ValidateSourceConnection2() Then

                exportPath = txtPath1.Text
                tblName = ""
                tables1 = gData.ReadTableNames(_conn1)
                If tables1 IsNot Nothing Then

                    resultsTbl = mData.CreateEmptyTable(fldNames, fldTypes, "TablesCompare", False)
                    If resultsTbl IsNot Nothing Then

                        '++++++++++++++++++++++++++++++
                        '+++++ CLEANUP FILE PATHS +++++
                        '++++++++++++++++++++++++++++++
                        ' Spaces become underscores in the stored table name, and the second
                        ' database gets the same treatment, so table names line up when matched
                        ' below. ReadFieldNames receives the original name.
                        tables1.Sort()

                        'Replace the Database Path with just the file name
                        If dbPath1.ToLower.EndsWith(".mdb") Or _
                                dbPath1.ToLower.EndsWith(".xls") Or _
                                dbPath1.ToLower.EndsWith(".xlsx") Or _
                                dbPath1.ToLower.EndsWith(".xlsm") Or _
                                dbPath1.ToLower.EndsWith(".csv") Then
                            ' Only the bare file name is kept for the report's database columns,
                            ' so folder paths do not appear; paths containing mData.SQL_DELIM are
                            ' passed to SplitDBServerAndDatabaseName with an empty svrName
                            ' instead.
                            dbPath1 = System.IO.Path.GetFileName(dbPath1)
                        ElseIf dbPath1.ToLower.EndsWith(".bdf") Then
                            dbPath1 = System.IO.Path.GetFileName(dbPath1)
                        ElseIf dbPath1.Contains(mData.SQL_DELIM) Then
                            Dim svrName As String = ""
                            mData.SplitDBServerAndDatabaseName(dbPath1, svrName)
                        End If

                        'Replace the Database Path with just the file name
                        If dbPath2.ToLower.EndsWith(".mdb") Or _
                                dbPath2.ToLower.EndsWith(".xls") Or _
                                dbPath2.ToLower.EndsWith(".xlsx") Or _
                                dbPath2.ToLower.EndsWith(".xlsm") Or _
                                dbPath2.ToLower.EndsWith(".csv") Then
                            ' The same reduction for the second path, which fills Database_2 on
                            ' every row.
                            dbPath2 = System.IO.Path.GetFileName(dbPath2)
                        ElseIf dbPath2.ToLower.EndsWith(".bdf") Then
                            dbPath2 = System.IO.Path.GetFileName(dbPath2)
                        ElseIf dbPath2.Contains(mData.SQL_DELIM) Then
                            Dim svrName As String = ""
                            mData.SplitDBServerAndDatabaseName(dbPath2, svrName)
                        End If

                        For Each t As String In tables1
                            fldInfo1 = Nothing
                            gWait.ShowProgressBar("Reading information for table called '" & t & "'... please wait")
                            ' Each entry of the returned two-dimensional array is one field, and
                            ' its columns 1, 2 and 3 are read as name, type and length.
                            fldInfo1 = gData.ReadFieldNames(_conn1, t, True, True)
                            If fldInfo1 IsNot Nothing Then
                                For x = 0 To fldInfo1.GetUpperBound(0)
                                    ' Item_No follows the row count, so numbers run 1, 2, 3 across
                                    ' all tables and continue into rows added by the second pass.
                                    Dim z As Integer = resultsTbl.Rows.Count + 1
                                    Dim newRow As DataRow = resultsTbl.NewRow

                                    newRow("Item_No") = z
                                    newRow("TableName") = t.Replace(" ", "_")
                                    newRow("Database_1") = dbPath1
                                    newRow("FieldName1") = fldInfo1(x, 1).ToString
                                    newRow("FieldType1") = fldInfo1(x, 2).ToString
                                    newRow("FieldLength1") = fldInfo1(x, 3).ToString
                                    newRow("Database_2") = dbPath2
                                    newRow("FieldName2") = ""
                                    newRow("FieldType2") = ""
                                    ' Side-2 columns start blank with length 0 and are filled
                                    ' later only if the second database has the same table and
                                    ' field.
                                    newRow("FieldLength2") = "0"

                                    resultsTbl.Rows.Add(newRow)
                                Next
                            End If
                        Next
                    End If
                End If
                ' The same list variable is reused for the second database's table names, so it is
                ' emptied first.
                If tables1 IsNot Nothing Then tables1.Clear()

                exportPath = txtPath2.Text
                tblName = ""
                tables1 = gData.ReadTableNames(_conn2)
                If tables1 IsNot Nothing Then
                    Dim useOldTbl As Boolean = True

                    ' If the first database produced no result table, a fresh one is created so
                    ' side-2-only fields can still be reported.
                    If resultsTbl Is Nothing Then
                        useOldTbl = False
                        resultsTbl = mData.CreateEmptyTable(fldNames, fldTypes, "TablesCompare", False)
                    End If

                    If resultsTbl IsNot Nothing Then
                        tables1.Sort()

                        'Get Fields from Remote DB
                        For Each t As String In tables1
                            fldInfo1 = Nothing
                            fldInfo1 = gData.ReadFieldNames(_conn2, t, True, True)
                            If fldInfo1 IsNot Nothing Then
                                For x = 0 To fldInfo1.GetUpperBound(0)
                                    Dim inResultsTbl As Boolean = False
                                    ' Matches on the underscored table name and the side-1 field
                                    ' name. Single quotes are doubled so names containing
                                    ' apostrophes do not break the Select filter, and only the
                                    ' first match is updated.
                                    Dim foundRows() As DataRow = resultsTbl.Select("TableName = '" & t.Replace(" ", "_").Replace("'", "''") & "' AND FieldName1 = '" & fldInfo1(x, 1).ToString.Replace("'", "''") & "'")
                                    If foundRows IsNot Nothing Then
                                        If foundRows.Length > 0 Then
                                            inResultsTbl = True
                                            foundRows(0).BeginEdit()
                                            foundRows(0)("FieldName2") = fldInfo1(x, 1).ToString
                                            foundRows(0)("FieldType2") = fldInfo1(x, 2).ToString
                                            foundRows(0)("FieldLength2") = fldInfo1(x, 3).ToString
                                            foundRows(0).EndEdit()
                                        End If
                                    End If

                                    ' Fields with no side-1 counterpart become new rows with blank
                                    ' side-1 columns, so the report lists fields that exist only
                                    ' in the second database.
                                    If inResultsTbl = False Then
                                        Dim z As Integer = resultsTbl.Rows.Count + 1
                                        Dim newRow As DataRow = resultsTbl.NewRow

                                        newRow("Item_No") = z
                                        newRow("TableName") = t.Replace(" ", "_")
                                        newRow("Database_1") = dbPath1
                                        newRow("Database_2") = dbPath2
                                        newRow("FieldName1") = ""
                                        newRow("FieldType1") = ""
                                        newRow("FieldLength1") = "0"
                                        newRow("FieldName2") = fldInfo1(x, 1).ToString
                                        newRow("FieldType2") = fldInfo1(x, 2).ToString
                                        newRow("FieldLength2") = fldInfo1(x, 3).ToString

                                        resultsTbl.Rows.Add(newRow)
                                    End If
                                Next
                            End If
                        Next
                    End If
                End If

                ' An empty result is logged and reported in a message box instead of producing an
                ' empty file.
                If resultsTbl.Rows.Count = 0 Then
                    gWait.ShowProgressBar("")
                    Me.Cursor = Cursors.Default
                    gLogs.WriteErrorLog("No results found for selected search criteria", "", False)
                    MessageBox.Show("No matching items were found.", "Results", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    ' The report goes to a temporary file whose extension comes from
                    ' gMSExcel.GetExcelExtensionByVersion. It is opened only when a path was
                    ' created and the export returned a positive count.
                    Dim fileExt As String = gMSExcel.GetExcelExtensionByVersion()
                    Dim filePath As String = gFiles.CreateTempDirTempFile(fileExt, "", "")
                    If filePath.Length > 0 Then
                        Dim n As Integer = gMSExcel.ExportDataToSpreadsheet(resultsTbl, filePath, "TableCompare", False, False, False)
                        If n > 0 Then
                            gLogs.WriteErrorLog(n.ToString & " items exported for selected search criteria", "", False)
                            gFiles.LaunchFile(filePath, 0, False)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            gWait.ShowProgressBar("")
            Me.Cursor = Cursors.Default
            gLogs.WriteToLog(ex, True, "")
        Finally
            fldInfo1 = Nothing
            If tables1 IsNot Nothing Then tables1.Clear()
            fldNames = Nothing
            fldTypes = Nothing
            gWait.ShowProgressBar("")
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Counts the rows of each table in both databases and writes one report line per table with
    ''' both counts and their difference. Tables in _conn1 are listed first, followed by tables
    ''' found only in _conn2.
    ''' </summary>
    Private Sub CountTableRecords()
        Dim tables1 As New ArrayList
        Dim tables2 As New ArrayList
        Dim fldInfo As Object(,) = Nothing
        Dim resultsTbl As DataTable = Nothing

        Dim dbPath1 As String = txtPath1.Text
        Dim dbPath2 As String = txtPath2.Text
        Dim pathFolder As String = "\\"
        Dim fldNames() As String = _fldNamesTblCt.Split("|")
        Dim fldTypes() As String = _fldTypesTblCt.Split("|")

        Dim itemNum As Integer = 0
        Dim pctDone As Long = 0

        Dim x As Integer = 0

        Try
            If ValidateSourceConnection1() And ValidateSourceConnection2() Then

                tables1 = gData.ReadTableNames(_conn1)
                tables2 = gData.ReadTableNames(_conn2)
                If tables1 IsNot Nothing Then

                    resultsTbl = mData.CreateEmptyTable(fldNames, fldTypes, "CountRecords", False)
                    If resultsTbl IsNot Nothing Then

                        '++++++++++++++++++++++++++++++
                        '+++++ CLEANUP FILE PATHS +++++
                        '++++++++++++++++++++++++++++++
                        tables1.Sort()

                        ' When the second database returns no table names, it is replaced by a
                        ' list holding one empty string, so the Contains and Remove calls and the
                        ' final loop have a list to work on.
                        If tables2 IsNot Nothing Then
                            tables2.Sort()
                        Else
                            tables2 = New ArrayList
                            tables2.Add("")
                        End If

                        'Replace the Database Path with just the file name
                        If dbPath1.ToLower.EndsWith(".mdb") Or _
                                dbPath1.ToLower.EndsWith(".xls") Or _
                                dbPath1.ToLower.EndsWith(".xlsx") Or _
                                dbPath1.ToLower.EndsWith(".xlsm") Or _
                                dbPath1.ToLower.EndsWith(".csv") Then
                            dbPath1 = System.IO.Path.GetFileName(dbPath1)
                        ElseIf dbPath1.ToLower.EndsWith(".bdf") Then
                            dbPath1 = System.IO.Path.GetFileName(dbPath1)
                        ElseIf dbPath1.Contains(mData.SQL_DELIM) Then
                            Dim svrName As String = ""
                            mData.SplitDBServerAndDatabaseName(dbPath1, svrName)
                        End If

                        'Replace the Database Path with just the file name
                        If dbPath2.ToLower.EndsWith(".mdb") Or _
                                dbPath2.ToLower.EndsWith(".xls") Or _
                                dbPath2.ToLower.EndsWith(".xlsx") Or _
                                dbPath2.ToLower.EndsWith(".xlsm") Or _
                                dbPath2.ToLower.EndsWith(".csv") Then
                            dbPath2 = System.IO.Path.GetFileName(dbPath2)
                        ElseIf dbPath2.ToLower.EndsWith(".bdf") Then
                            dbPath2 = System.IO.Path.GetFileName(dbPath2)
                        ElseIf dbPath2.Contains(mData.SQL_DELIM) Then
                            Dim svrName As String = ""
                            mData.SplitDBServerAndDatabaseName(dbPath2, svrName)
                        End If

                        For Each t As String In tables1
                            ' One COUNT(*) statement serves both connections, since the table name
                            ' is the same on both sides.
                            Dim fldSQLCmd As String = "SELECT COUNT(*) FROM [" & t & "]"
                            Dim tblInfo2 As DataTable = Nothing
                            ' ArrayList.Contains and Remove use exact string equality, so only
                            ' identically spelled tables are paired. Removing the name leaves
                            ' tables2 holding only the tables absent from _conn1, for the loop
                            ' below.
                            If tables2.Contains(t) Then
                                tblInfo2 = gData.ReadDataTable(_conn2, fldSQLCmd, "", t, "", "", "", "", "", 0, False)
                                tables2.Remove(t)
                            End If

                            Dim tblInfo As DataTable = gData.ReadDataTable(_conn1, fldSQLCmd, "", t, "", "", "", "", "", 0, False)
                            gWait.ShowProgressBar("Reading information for table called '" & t & "'... please wait")
                            If tblInfo IsNot Nothing Then
                                If tblInfo.Rows.Count > 0 Then
                                    ' CInt raises an exception for counts beyond the Integer
                                    ' range, which ends the run in the Catch block.
                                    Dim nCnt As Integer = CInt(tblInfo.Rows(0)(0))

                                    '+++++ ADD THE RESULTS TO THE TABLE +++++
                                    Dim newRow As DataRow = resultsTbl.NewRow
                                    itemNum = itemNum + 1
                                    newRow("Item_No") = itemNum
                                    newRow("Database_1") = dbPath1
                                    newRow("Database_2") = ""
                                    newRow("Table_Name") = t.Replace(" ", "_")
                                    newRow("Num_Records_1") = nCnt
                                    newRow("Num_Records_2") = 0
                                    ' Variance starts as the full side-1 count and becomes count1
                                    ' minus count2 once a second count is read. Example: 120 rows
                                    ' against 100 gives 20; with no matching table it stays 120.
                                    newRow("Variance") = nCnt
                                    If tblInfo2 IsNot Nothing Then
                                        If tblInfo2.Rows.Count > 0 Then
                                            Dim nCnt2 As Integer = CInt(tblInfo2.Rows(0)(0))
                                            newRow("Database_2") = dbPath2
                                            newRow("Num_Records_2") = nCnt2
                                            newRow("Variance") = nCnt - nCnt2
                                        End If
                                    End If
                                    resultsTbl.Rows.Add(newRow)
                                End If
                            End If
                            tblInfo = Nothing
                            tblInfo2 = Nothing
                        Next
                    End If
                End If

                'Now Read Tables Not in _conn1
                If resultsTbl Is Nothing Then resultsTbl = mData.CreateEmptyTable(fldNames, fldTypes, "CountRecords", False)
                ' Tables left in tables2 exist only in the second database. Each is counted and
                ' listed with a side-1 count of 0 and a negative variance; for example, 40 rows
                ' gives -40.
                For Each t2 As String In tables2
                    Dim fldSQLCmd2 As String = "SELECT COUNT(*) FROM [" & t2 & "]"
                    Dim tblInfo3 As DataTable = gData.ReadDataTable(_conn2, fldSQLCmd2, "", t2, "", "", "", "", "", 0, False)
                    gWait.ShowProgressBar("Reading information for table called '" & t2 & "'... please wait")
                    If tblInfo3 IsNot Nothing Then
                        If tblInfo3.Rows.Count > 0 Then
                            Dim nCnt3 As Integer = CInt(tblInfo3.Rows(0)(0))

                            '+++++ ADD THE RESULTS TO THE TABLE +++++
                            Dim newRow As DataRow = resultsTbl.NewRow
                            itemNum = itemNum + 1
                            newRow("Item_No") = itemNum
                            newRow("Database_1") = ""
                            newRow("Database_2") = dbPath2
                            ' Unlike the first pass, this stores the table name as read, without
                            ' replacing spaces.
                            newRow("Table_Name") = t2
                            newRow("Num_Records_1") = 0
                            newRow("Num_Records_2") = nCnt3
                            newRow("Variance") = 0 - nCnt3

                            resultsTbl.Rows.Add(newRow)
                        End If
                    End If
                    tblInfo3 = Nothing
                Next

                If resultsTbl.Rows.Count = 0 Then
                    gWait.ShowProgressBar("")
                    Me.Cursor = Cursors.Default
                    gLogs.WriteErrorLog("No results found for selected search criteria", "", False)
                    MessageBox.Show("No matching items were found.", "Results", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    ' The same export-and-open step as the schema comparison, under the sheet name
                    ' CountRecords.
                    Dim fileExt As String = gMSExcel.GetExcelExtensionByVersion()
                    Dim filePath As String = gFiles.CreateTempDirTempFile(fileExt, "", "")
                    If filePath.Length > 0 Then
                        Dim n As Integer = gMSExcel.ExportDataToSpreadsheet(resultsTbl, filePath, "CountRecords", False, False, False)
                        If n > 0 Then
                            gLogs.WriteErrorLog(n.ToString & " items exported for selected search criteria", "", False)
                            gFiles.LaunchFile(filePath, 0, False)
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            gWait.ShowProgressBar("")
            Me.Cursor = Cursors.Default
            gLogs.WriteToLog(ex, True, "")
        Finally
            fldInfo = Nothing
            If tables1 IsNot Nothing Then tables1.Clear()
            fldNames = Nothing
            fldTypes = Nothing
            gWait.ShowProgressBar("")
            Me.Cursor = Cursors.Default
        End Try
    End Sub

    '=====
    'UI
    '=====
#Region "UI"

    ''' <summary>
    ''' Fills the General Utilities list. Clearing first keeps repeated calls from duplicating
    ''' entries, and Sorted shows the list alphabetically whatever the Add order.
    ''' </summary>
    Private Sub InitializeGeneralUtilities()
        Try
            With lstGenUtils
                .Items.Clear()
                .Sorted = True
                .Items.Add("Create KeyIDs")
                .Items.Add("Script Manager")
                .Items.Add("Create Key Codes")
                .Items.Add("Count Code Lines")
                .Items.Add("Text Scrambler")
                .Items.Add("Read System Info")
                .Items.Add("Convert HTML To Variable Text")
                .Items.Add("Create Backdoor Password")
                .Items.Add("Read File Info")
                .Items.Add("Read File Create Date & Size")
                .Items.Add("Validate Key Code")
                .Items.Add("Zip Folder")
                .Items.Add("Zip (Unzip) Folder")
                .Items.Add("Cleanup Prefs File for Release")
                .Items.Add("Create Framework Code")
                .Items.Add(DBUTIL_COPYSQLDB)
                .Items.Add("Export BDF Table to Excel")
                .Items.Add("Read Data Through Query Builder")
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub CloseGeneralUtilities()
    End Sub

#End Region

End Class
