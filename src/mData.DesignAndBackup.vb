Imports System.IO

Partial Module mData

#Region "Data Table Field Definitions"
#End Region

#Region "Database Type Definitions"
#End Region

    ''' <summary>
    ''' Runs an interactive update of one table from an outside source. It asks for a table, a
    ''' source type and file, a source table and the field mappings. It reads the chosen source rows
    ''' and, for each one, finds the table records that match the mapped key fields and overwrites
    ''' the mapped fields. Each changed record is saved through the table object. The result is the
    ''' sum of the positive counts that SaveDataRow returns. It is 0 when the user cancels at any
    ''' prompt and also 0 after any exception, even if some rows were already saved.
    ''' </summary>
    Friend Function UpdateTableFromLookupSource(ByVal tblToUpdate As String) As Integer

        Dim recsUpdated As Integer = 0
        Dim wasInitialized As Boolean = False
        Dim tObj As objTbl = Nothing
        Dim dt As DataTable = Nothing
        Dim srcTbl As String = ""
        ' srcNames starts as every source column name, and tblNames holds every table field name.
        ' The dialog call below reads both lists, and the code after it reads the other three.
        Dim srcNames As New List(Of String)
        Dim tblNames As New List(Of String)
        ' After the dialog, each filtNames entry has the form "tableField=sourceColumn",
        ' optionally with brackets around the source column. Each srcFldFilters entry has the form
        ' "tableColumn=[sourceColumn]". The text before the first "=" is always taken as the table
        ' side.
        Dim filtNames As New List(Of String)
        Dim srcFldFilters As New List(Of String)
        Dim tblFldTypes As New List(Of String)
        ' The dialog object is created before the Try so that the Finally block can release it on
        ' every path.
        Dim f As New dlgUpdateFields
        Dim srcColumn As String = ""
        Dim tblColumn As String = ""
        Dim srcFilter As String = ""
        Dim conditionText As String = ""

        Dim dataSrcType As String = ""
        Dim dataSrcName As String = ""
        Dim dataSrcServer As String = ""
        Dim dataSrcLogin As String = ""
        Dim dataSrcPwd As String = ""
        Dim dataSrcWinAuth As String = ""

        Dim dataSrcConnString As String = ""

        Dim uaIdx As Integer = 0

        Try

            ' An empty table name makes the user pick one from a pipe-delimited list of all
            ' application tables. Cancelling that list ends the method with 0.
            If tblToUpdate.Length = 0 Then
                Dim allTbls() As String = gApp.AppAllTables(True).Split("|")
                tblToUpdate = gDialogs.ShowListBox(allTbls, "", "Choose which table to update", True, False, False, False)
                allTbls = Nothing
                If tblToUpdate.Length = 0 Then Exit Try
            End If

            If MessageBox.Show("This utility will update one or more fields in this table from this database or another source... do you want to continue?", "Run Updater?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                ' ImportTypesAll is a pipe-delimited list of the source types that
                ' BrowseForDataSource knows how to open.
                Dim importTypes() As String = ImportTypesAll.Split("|")
                dataSrcType = gDialogs.ShowListBox(importTypes, "", "Choose Source Type", False, False, False, False)

                If dataSrcType.Length > 0 Then
                    ' BrowseForDataSource fills dataSrcName by reference. The connection string is
                    ' then built from that name, and Windows authentication is used only when
                    ' dataSrcWinAuth is exactly "Yes".
                    If Not BrowseForDataSource(dataSrcType, dataSrcServer, dataSrcName, dataSrcLogin, dataSrcPwd, dataSrcWinAuth) Then Exit Try
                    dataSrcConnString = CreateConnectionString(dataSrcName, dataSrcLogin, dataSrcPwd, (dataSrcWinAuth = "Yes"), False, False, True, False)
                Else
                    Exit Try
                End If

                If dataSrcConnString.Length > 0 Then

                    'This is a special case where the user could select a Spreadsheets file where the user
                    'doesn't know which worksheet is associated with the table they want to export (the table could have a different name)...
                    Dim sheetNames As ArrayList = gData.ReadTableNames(dataSrcConnString)

                    ' With several tables or sheets the user chooses one. A single one is taken
                    ' without asking. A source with none ends the method with 0.
                    If sheetNames.Count > 1 Then
                        srcTbl = gDialogs.ShowListBox(sheetNames, "", "Choose the Source Table", True, False, False, False)
                    ElseIf sheetNames.Count = 1 Then
                        srcTbl = sheetNames(0).ToString
                    Else
                        Exit Try
                    End If

                    If srcTbl.Length > 0 Then

                        ' Row p of the returned array describes one source field, and column 1 of
                        ' that row holds its name.
                        Dim iFields As Object(,) = gData.ReadFieldNames(dataSrcConnString, srcTbl, False, True)

                        If iFields IsNot Nothing Then

                            Dim uBnd As Integer = iFields.GetUpperBound(0)

                            For p = 0 To uBnd
                                srcNames.Add(iFields(p, 1).ToString)
                            Next

                            ' wasInitialized is set by the call. The Finally block closes the
                            ' table object only when this call caused it to be opened.
                            tObj = gBase.ReferenceToTableObject(wasInitialized, tblToUpdate)
                            If tObj IsNot Nothing Then

                                'set the DataObject as depicted...
                                tObj._isImporting = True
                                tObj._isBatchEditing = True
                                tObj._checkDuplicates = False
                                If tObj IsNot Nothing Then

                                    Dim allFlds() As String = tObj._fldNames.Split("|")
                                    For f1 = 0 To allFlds.GetUpperBound(0)
                                        tblNames.Add(allFlds(f1).ToString)
                                    Next
                                    allFlds = Nothing

                                    Dim chkDup As Boolean = False 'user will choose this on the dialog
                                    ' The update rules below depend on chkDup after this call.
                                    ' When it is True, only empty or zero table values are filled.
                                    ' When it is False, mapped fields are overwritten.
                                    If f.ShowUpdateFieldOptions(tblNames, srcNames, filtNames, srcFldFilters, conditionText, srcFilter, chkDup, tblToUpdate, srcTbl) Then

                                        'Okay, now we have what we need to build our source table dataset...
                                        'NOTE: We are allowing the user to import multiple field names from the same source field in case they want
                                        'to parse the field...

                                        Dim dbFields As String = String.Join(", ", srcNames)

                                        Dim sqlSelect As String
                                        Dim updateMsg As String
                                        ' Excel sheet names must be bracketed and end with "$".
                                        ' For example, "Sheet1" and "Sheet1$" both become
                                        ' "[Sheet1$]", and "[Sheet1$]" is left as it is.
                                        If dataSrcType = FileTypeExcel Then
                                            'make sure the worksheet name is wrapped...
                                            If Not srcTbl.EndsWith("$]") Then
                                                If srcTbl.EndsWith("$") Then
                                                    srcTbl = "[" & srcTbl & "]"
                                                Else
                                                    srcTbl = "[" & srcTbl & "$]"
                                                End If
                                            End If
                                        ElseIf dataSrcType = FileTypeTXT Or dataSrcType = FileTypeCSV Then

                                            'we need to convert this txt, csv file into an
                                            'excel file and bind to that... since we will not know anything
                                            'else about the data in this file...

                                            Dim sExt As String = gMSExcel.GetExcelExtensionByVersion
                                            ' A text or CSV source is converted into a temporary
                                            ' spreadsheet so that it can be queried like Excel. If
                                            ' the conversion fails, the original connection string
                                            ' and source type are kept.
                                            Dim tmpFile As String = gFiles.CreateTempDirTempFile(sExt, "", "")

                                            If gMSExcel.ConvertFileToSpreadsheet(dataSrcConnString, tmpFile, "", False, "", True) Then
                                                'we can now use this file to import the data via OLE DB Provider...
                                                dataSrcConnString = tmpFile
                                                ' The source type is switched to Excel only when the
                                                ' name still needed brackets. A name that already
                                                ' ends in "]" is kept, and so is its type.
                                                If Not srcTbl.EndsWith("]") Then
                                                    srcTbl = "[" & srcTbl & "]"
                                                    dataSrcType = FileTypeExcel
                                                End If
                                            End If
                                        End If

                                        sqlSelect = "SELECT " & dbFields & " FROM " & srcTbl

                                        'If we have a filter...
                                        If conditionText.Length > 0 Then sqlSelect &= " WHERE " & conditionText

                                        ' dt holds every source row that can be used as an update
                                        ' source. Each of its rows is handled on its own below.
                                        dt = gData.ReadDataTable(dataSrcConnString, sqlSelect, "", "", "", "", "", "", "", 0, False)
                                        If dt IsNot Nothing Then
                                            If dt.Rows.Count > 0 Then
                                                If MessageBox.Show("There are " & dt.Rows.Count.ToString & " records in the Source available to update this table. Do you want to continue?", "Run Update?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                                                    'collect the field type information from the table object for each field to update...
                                                    For dCol = 0 To srcFldFilters.Count - 1
                                                        ' tblFldTypes is index-aligned with srcFldFilters,
                                                        ' so position i holds the type of the table column
                                                        ' named by mapping i. An entry without "=" makes
                                                        ' Substring throw, and the Catch block then returns
                                                        ' 0.
                                                        tblColumn = srcFldFilters(dCol).Substring(0, srcFldFilters(dCol).IndexOf("="))
                                                        Dim newCol As String = tObj.TypeByFieldName(tblColumn)
                                                        tblFldTypes.Add(newCol)
                                                    Next

                                                    For r = 0 To dt.Rows.Count - 1

                                                        'do a progress bar here...
                                                        gWait.ShowProgressBar("Checking row " & (r + 1).ToString & "...")

                                                        ' sqlSelect is reused here as the filter that
                                                        ' matches table records to the current source row.
                                                        ' It is rebuilt from empty for every source row.
                                                        sqlSelect = ""

                                                        ' Every match field is joined with AND. A numeric
                                                        ' value is written bare and any other value is
                                                        ' quoted with its single quotes doubled. For
                                                        ' example, "CustID=[ID]" with ID 42 gives "CustID =
                                                        ' 42", and a Name value of O'Neil gives "Name =
                                                        ' 'O''Neil'".
                                                        For sFld = 0 To filtNames.Count - 1

                                                            'build the filter which matches this source row to the table records...
                                                            Dim srcFieldName As String = filtNames(sFld).Substring(0, filtNames(sFld).IndexOf("="))
                                                            Dim srcFieldValue As String = filtNames(sFld).Substring(filtNames(sFld).IndexOf("=") + 1)
                                                            ' Both brackets are trimmed even when only one of
                                                            ' them is present, so "[ID]", "ID]" and "[ID" all
                                                            ' become "ID".
                                                            If srcFieldValue.StartsWith("[") Or srcFieldValue.EndsWith("]") Then
                                                                srcFieldValue = srcFieldValue.TrimStart("[")
                                                                srcFieldValue = srcFieldValue.TrimEnd("]")
                                                            End If

                                                            Dim sVal As String = dt.Rows(r)(srcFieldValue).ToString
                                                            Dim sType As String = dt.Columns(srcFieldValue).DataType.ToString
                                                            sType = TranslateCustomTypeToSystem(sType, False)

                                                            ' A value that is not numeric is quoted even when
                                                            ' the column type is numeric. An empty numeric value
                                                            ' therefore gives "= ''" in the filter.
                                                            If (sType = FLDTYPE_BIGINT Or sType = FLDTYPE_INT Or sType = FLDTYPE_NUMERIC) AndAlso IsNumeric(sVal) Then
                                                                If sqlSelect.Length > 0 Then
                                                                    sqlSelect &= " AND " & srcFieldName & " = " & sVal
                                                                Else
                                                                    sqlSelect = srcFieldName & " = " & sVal
                                                                End If
                                                            Else
                                                                'double any single quotes within the value...
                                                                sVal = sVal.Replace("'", "''")
                                                                If sqlSelect.Length > 0 Then
                                                                    sqlSelect &= " AND " & srcFieldName & " = '" & sVal & "'"
                                                                Else
                                                                    sqlSelect = srcFieldName & " = '" & sVal & "'"
                                                                End If
                                                            End If
                                                        Next

                                                        'read the matching table records and update them from this source row...
                                                        If sqlSelect.Length > 0 Then

                                                            ' Only records not flagged as deleted are matched
                                                            ' unless the filter already tests that. The dialog's
                                                            ' srcFilter is then ANDed on as well.
                                                            If Not sqlSelect.Contains("IsDeleted = 'No'") Then sqlSelect &= " AND IsDeleted = 'No'" ' make sure we grab viable records only...
                                                            If srcFilter.Length > 0 Then sqlSelect &= " AND " & srcFilter

                                                            ' Every matching table record is updated from the
                                                            ' same source row, so a filter that matches many
                                                            ' records changes all of them.
                                                            Dim rdr As DataTable = tObj.ReadTableData(False, 0, sqlSelect, "", False, False, False)
                                                            If rdr IsNot Nothing Then
                                                                If rdr.Rows.Count > 0 Then

                                                                    For dr = 0 To rdr.Rows.Count - 1
                                                                        rdr.Rows(dr).BeginEdit()

                                                                        ' Each mapping is applied in srcFldFilters order.
                                                                        ' Its source column is named inside the brackets
                                                                        ' after the "=".
                                                                        For dFld = 0 To srcFldFilters.Count - 1

                                                                            tblColumn = srcFldFilters(dFld).Substring(0, srcFldFilters(dFld).IndexOf("="))
                                                                            srcColumn = srcFldFilters(dFld).Substring(srcFldFilters(dFld).IndexOf("=") + 1)

                                                                            'strip out the wrap on the source column name...
                                                                            srcColumn = srcColumn.TrimStart("[")
                                                                            srcColumn = srcColumn.TrimEnd("]")

                                                                            Dim ctrValue As Object = dt.Rows(r)(srcColumn)
                                                                            Dim tblValue As Object = rdr.Rows(dr)(tblColumn)

                                                                            Dim canUpdate As Boolean = False

                                                                            Dim thisType As String = tblFldTypes(dFld)

                                                                            ' For numeric targets, a missing, null or
                                                                            ' non-numeric source value becomes 0. In check mode
                                                                            ' the write happens only when the table value is
                                                                            ' null or numerically zero, so a table value that is
                                                                            ' non-numeric text is left alone. Outside check mode
                                                                            ' the converted source value is always written.
                                                                            If thisType = FLDTYPE_BIGINT OrElse thisType = FLDTYPE_INT OrElse thisType = FLDTYPE_NUMERIC Then
                                                                                If ctrValue Is Nothing Then
                                                                                    ctrValue = 0
                                                                                ElseIf ctrValue Is DBNull.Value Then
                                                                                    ctrValue = 0
                                                                                ElseIf Not IsNumeric(ctrValue) Then
                                                                                    ctrValue = 0
                                                                                End If

                                                                                'when checking, only empty or zero values are updated
                                                                                If chkDup Then
                                                                                    If tblValue Is Nothing Then
                                                                                        canUpdate = True
                                                                                    ElseIf tblValue Is DBNull.Value Then
                                                                                        canUpdate = True
                                                                                    Else
                                                                                        If IsNumeric(tblValue) Then
                                                                                            If CDbl(tblValue) = 0 Then canUpdate = True
                                                                                        End If
                                                                                    End If
                                                                                Else
                                                                                    canUpdate = True 'always update to the source value...
                                                                                End If

                                                                                If canUpdate Then
                                                                                    ' The conversion follows the table type. CInt and
                                                                                    ' CLng round to the nearest even number at .5, for
                                                                                    ' example 2.5 becomes 2. Values too large for the
                                                                                    ' type throw, and the Catch block then returns 0.
                                                                                    If tblFldTypes(dFld) = FLDTYPE_BIGINT Then
                                                                                        rdr.Rows(dr)(tblColumn) = CLng(ctrValue)
                                                                                    ElseIf tblFldTypes(dFld) = FLDTYPE_INT Then
                                                                                        rdr.Rows(dr)(tblColumn) = CInt(ctrValue)
                                                                                    Else
                                                                                        rdr.Rows(dr)(tblColumn) = CDbl(ctrValue)
                                                                                    End If
                                                                                End If
                                                                            ElseIf thisType = FLDTYPE_DATE Then
                                                                                ' A source value that is not a date is written
                                                                                ' unchanged, including DBNull. In check mode only a
                                                                                ' null table value is replaced.
                                                                                If IsDate(ctrValue) Then ctrValue = CDate(ctrValue)
                                                                                If chkDup Then
                                                                                    If tblValue Is Nothing Then
                                                                                        canUpdate = True
                                                                                    ElseIf tblValue Is DBNull.Value Then
                                                                                        canUpdate = True
                                                                                    End If
                                                                                Else
                                                                                    canUpdate = True
                                                                                End If
                                                                                If canUpdate Then rdr.Rows(dr)(tblColumn) = ctrValue
                                                                            Else
                                                                                ' For text targets a null source becomes "". In
                                                                                ' check mode a null or empty table value is replaced
                                                                                ' even by an empty source. Outside check mode only a
                                                                                ' non-empty source value is written, so existing
                                                                                ' text is never blanked.
                                                                                If ctrValue Is Nothing Then
                                                                                    ctrValue = ""
                                                                                ElseIf ctrValue Is DBNull.Value Then
                                                                                    ctrValue = ""
                                                                                End If
                                                                                If chkDup Then
                                                                                    If tblValue Is Nothing Then
                                                                                        canUpdate = True
                                                                                    ElseIf tblValue Is DBNull.Value Then
                                                                                        canUpdate = True
                                                                                    ElseIf tblValue.ToString = "" Then
                                                                                        canUpdate = True
                                                                                    End If
                                                                                Else
                                                                                    'update it when the source has a value...
                                                                                    canUpdate = (ctrValue.ToString.Length > 0)
                                                                                End If
                                                                                If canUpdate Then
                                                                                    'pass the string value to the table field...
                                                                                    rdr.Rows(dr)(tblColumn) = ctrValue.ToString
                                                                                End If
                                                                            End If
                                                                        Next

                                                                        rdr.Rows(dr).EndEdit()

                                                                        ' Each record is saved on its own as soon as its
                                                                        ' mappings are applied. A failure on a later row
                                                                        ' does not undo the records saved earlier.
                                                                        uaIdx = tObj.SaveDataRow(rdr.Rows(dr), False, False, True)
                                                                        If uaIdx > 0 Then recsUpdated += uaIdx

                                                                    Next
                                                                End If
                                                                rdr = Nothing
                                                            End If
                                                        End If
                                                    Next

                                                End If
                                            Else
                                                ' This message appears only when the source query
                                                ' returned zero rows. Exit Try then skips the
                                                ' summary message. If the read returned no table at
                                                ' all, no message is shown here and the summary
                                                ' still runs.
                                                MessageBox.Show("There are no records in this Source.", "No Data Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                                Exit Try
                                            End If
                                        End If

                                        gWait.ShowProgressBar("")
                                        updateMsg = ""
                                        ' The summary reports the running total built from the
                                        ' SaveDataRow results.
                                        Select Case recsUpdated
                                            Case -1
                                                updateMsg = "An unknown error occurred... no records updated.  Please check the logs for details."
                                            Case 0
                                                updateMsg = "No records were updated in this database."
                                            Case Else
                                                updateMsg = FormatNumber(recsUpdated, 0) & " records were updated in this database."
                                        End Select
                                        MessageBox.Show(updateMsg, "Update Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)

                                    End If

                                End If

                            End If
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            ' Any exception is logged with the user shown the error, and the count is reset to 0
            ' whatever was saved before.
            gLogs.WriteToLog(ex, True, "")
            recsUpdated = 0
        Finally
            ' The progress bar is cleared and the table object's flags are restored on every path.
            ' The object is closed only if this method opened it.
            gWait.ShowProgressBar("")
            srcNames = Nothing
            tblNames = Nothing
            dt = Nothing
            srcFldFilters = Nothing
            tblFldTypes = Nothing
            filtNames = Nothing
            f = Nothing
            If tObj IsNot Nothing Then
                tObj._isImporting = False
                tObj._isBatchEditing = False
                tObj._checkDuplicates = True
                If Not wasInitialized Then gBase.CloseAppObject(tblToUpdate)
            End If
        End Try

        Return recsUpdated

    End Function

#Region "Database Connection Info"
    ''' <summary>
    ''' Sets dbName by reference from a file dialog or from the database chooser, depending on
    ''' dbType. It returns True when a name results. The other reference arguments are not written
    ''' here. An unknown type clears dbName and returns False. An empty type shows a message and
    ''' leaves dbName as passed in, so the result then depends on the caller's value.
    ''' </summary>
    Friend Function BrowseForDataSource(ByRef dbType As String, ByRef srvName As String, ByRef dbName As String, ByRef dbLogin As String, ByRef dbPwd As String, ByRef winAuth As String) As Boolean

        BrowseForDataSource = False

        Dim isWinAuth As Boolean = (winAuth = "Yes")
        Dim needServer As Boolean = True

        Try
            If dbType.Length > 0 Then

                Select Case dbType
                    Case FileTypeExcel
                        dbName = gDialogs.ShowOpenDialog("Choose the Excel Spreadsheet", ".xlsx/.xlsm/.xls", dbName, False)
                    Case FileTypeAccess
                        dbName = gDialogs.ShowOpenDialog("Choose the Access Database", ".mdb/.accdb", dbName, False)
                    Case FileTypeXML
                        needServer = False
                        dbName = gDialogs.ShowOpenDialog("Choose the XML File", ".xml", dbName, False)
                    Case FileTypeCSV
                        needServer = False
                        dbName = gDialogs.ShowOpenDialog("Choose the Comma-Separated Values File", ".csv", dbName, False)
                    Case FileTypeTXT
                        needServer = False
                        dbName = gDialogs.ShowOpenDialog("Choose the Text Delimited File", ".txt", dbName, False)
                    ' Both SQL types go through the database chooser instead of a file dialog.
                    Case FileTypeSQL, FileTypeSQLEXP
                        dbName = CreateOrOpenDatabaseByUser(dbName, False, False)
                    Case FileTypeSQLite
                        dbName = gDialogs.ShowOpenDialog("Choose the SQLLite Database", gDataSQLite.SQLite_DB_EXT, dbName, False)
                    Case Else
                        dbName = ""
                End Select

            Else
                MessageBox.Show("Please choose the Database Type.", "No Type", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            BrowseForDataSource = (dbName.Length > 0)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            BrowseForDataSource = False
        End Try

    End Function

#End Region

    ''' <summary>
    ''' Fills pipe-delimited lists of field names, types, lengths and formats for one table, along
    ''' with its current filter and sort order. With printInfoOnly False, the table object's full
    ''' lists are copied as they are. With True, only visible fields are kept, plus the "_Text"
    ''' companion of an rtf field, and image fields are dropped unless includeImgFld is set. The
    ''' table object is then closed unless it was already open or is one of the two system tables.
    ''' </summary>
    Friend Sub DesignInfoByTable(ByRef fldNames As String,
                                 ByRef fldTypes As String,
                                 ByRef fldLengths As String,
                                 ByRef fldFormats As String,
                                 ByRef currentFilter As String,
                                 ByRef sortOrder As String,
                                 ByRef includeImgFld As Boolean,
                                 ByVal tableName As String,
                                Optional ByVal printInfoOnly As Boolean = True)

        Dim retainObject As Boolean = False

        Try

            If tableName.Length > 0 Then
                Dim tObj As objTbl = gBase.ReferenceToTableObject(retainObject, tableName)
                If tObj IsNot Nothing Then
                    If printInfoOnly Then

                        ' The five lists are read as index-aligned, so position x of each one
                        ' describes the same field.
                        Dim allFldNames() As String = tObj._fldNames.Split("|")
                        Dim allFldTypes() As String = tObj._fldTypes.Split("|")
                        Dim allFldVisible() As String = tObj._fldVisible.Split("|")
                        Dim allFldFormats() As String = tObj._fldFormats.Split("|")
                        Dim allFldLengths() As String = tObj._fldLengths.Split("|")

                        Dim x As Integer = 0
                        fldNames = ""
                        fldTypes = ""
                        fldFormats = ""
                        fldLengths = ""
                        Dim rtfFld As String = ""

                        For x = 0 To allFldNames.GetUpperBound(0)
                            ' An rtf field such as "Notes" with a "Notes_Text" field in the table
                            ' sets rtfFld to "Notes_Text". That later field is then kept even
                            ' though it is not visible. rtfFld holds only the most recent such
                            ' name.
                            If allFldFormats(x) = "rtf" Then
                                If allFldNames.Contains(allFldNames(x) & "_Text") Then
                                    rtfFld = allFldNames(x) & "_Text"
                                End If
                            End If
                            ' And binds tighter than Or, so a field is kept when it has a visible
                            ' setting, or when it is the pending rtf companion.
                            If allFldVisible(x).Length > 0 Or rtfFld.Length > 0 And allFldNames(x) = rtfFld Then
                                Dim writeField As Boolean = True
                                If Not includeImgFld And allFldTypes(x) = FLDTYPE_IMAGE Then writeField = False
                                If writeField Then
                                    fldNames &= allFldNames(x) & "|"
                                    fldTypes &= allFldTypes(x) & "|"
                                    fldFormats &= allFldFormats(x) & "|"
                                    fldLengths &= allFldLengths(x) & "|"
                                End If
                            End If
                        Next

                        ' Each Substring drops the trailing pipe added after the last kept field.
                        fldNames = fldNames.Substring(0, fldNames.Length - 1)
                        fldTypes = fldTypes.Substring(0, fldTypes.Length - 1)
                        fldFormats = fldFormats.Substring(0, fldFormats.Length - 1)
                        fldLengths = fldLengths.Substring(0, fldLengths.Length - 1)

                        allFldNames = Nothing
                        allFldTypes = Nothing
                        allFldFormats = Nothing
                        allFldLengths = Nothing
                        allFldVisible = Nothing

                    Else
                        fldNames = tObj._fldNames
                        fldTypes = tObj._fldTypes
                        fldLengths = tObj._fldLengths
                        fldFormats = tObj._fldFormats
                    End If

                    'the caller is going to need the filter info if we want a reporter class
                    'using the data set for this section...
                    tObj.CurrentFilterSort(currentFilter, sortOrder)

                    ' The two system table objects are never closed here, and neither is any other
                    ' table that was already open before this call.
                    If tableName <> gBase._tblSysSettings And tableName <> gBase._tblSysSecurity Then
                        'as long as this isn't the system table object, it's time to free up this table
                        'which has been created to retrieve the dbstructure information...
                        If Not retainObject Then gBase.CloseAppObject(tableName)
                    End If

                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the table object's full pipe-delimited name and type lists. Nothing is filtered out.
    ''' The closing rules are the same as in DesignInfoByTable, and the close is attempted even when
    ''' no object was obtained.
    ''' </summary>
    Friend Sub DesignFieldsTypesByTable(ByRef fldNames As String,
                                 ByRef fldTypes As String,
                                 ByVal tableName As String)

        Dim retainObject As Boolean = False

        Try

            If tableName.Length > 0 Then
                Dim tObj As objTbl = gBase.ReferenceToTableObject(retainObject, tableName)
                If tObj IsNot Nothing Then
                    fldNames = tObj._fldNames
                    fldTypes = tObj._fldTypes
                End If
                If tableName <> gBase._tblSysSettings And tableName <> gBase._tblSysSecurity Then
                    If Not retainObject Then gBase.CloseAppObject(tableName)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

#Region "Database Menu Options"
    ''' <summary>
    ''' Backs up the current database. The user picks or creates a database to receive the copy, all
    ''' tables are copied into it, and each table folder of that copy is zipped. A text description
    ''' file and the zip files are then written to saveToFolder. The result is the number of records
    ''' copied. When it is 0, no zips and no description file are produced.
    ''' </summary>
    Friend Function BackupDatabase(ByVal saveToFolder As String) As Long

        Dim saveToDatabase As String = ""
        Dim tmpOldDb As String = CurrentDatabase
        Dim criteria As String = ""

        Dim recsCopied As Long = 0
        Dim utIdx As Integer = 0

        Try

            'Let the user open or create the database which receives the backed up content...
            saveToDatabase = gDataBDF.BDFCreateOrOpenDatabase(True, True)

            If saveToDatabase.Length = 0 Then Exit Try

            ' Answering Yes copies only rows with IsDeleted = 'No'. Answering No copies every row.
            If MessageBox.Show("Do you want to exclude all Deleted records (IsDeleted = 'Yes')?", "Exclude Deleted Records?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                criteria = "IsDeleted = 'No'"
            End If

            If saveToDatabase.Length > 0 Then
                'copy the data into this database...
                recsCopied = ReplicateDatabases(tmpOldDb, saveToDatabase, True, criteria, True, Nothing, "", "", False, False)

                ' Packaging starts only when at least one record was copied.
                If recsCopied > 0 Then

                    'we now have a complete set of record content for each of the tables in the old database
                    'let's create zip packages from the table folders of the new database...

                    Dim dbName As String = Path.GetFileNameWithoutExtension(saveToDatabase)
                    Dim newDatabasePath As String = gDataBDF.BDFCreateConnectionString(saveToDatabase, False, False, False, False)
                    ' The path built for the new database is treated as a folder, and each of its
                    ' subfolders holds one table.
                    Dim zipStringArray() As String = Directory.GetDirectories(newDatabasePath) 'these are the folders containing the tables...
                    Dim zipArray As New ArrayList

                    If zipStringArray IsNot Nothing Then

                        For utIdx = 0 To zipStringArray.GetUpperBound(0)
                            'read this folder path... we will convert it to a zipped table package...
                            Dim zPackage As String = Path.GetDirectoryName(zipStringArray(utIdx) & "\") & ".zip"
                            If gFileZip.CompressFolder(zipStringArray(utIdx), zPackage) Then
                                zipArray.Add(zPackage)
                            End If
                        Next

                        ' A trailing backslash is ensured because every file path below is built
                        ' by plain concatenation.
                        If Not saveToFolder.EndsWith("\") Then saveToFolder &= "\"

                        If Not Directory.Exists(saveToFolder) Then
                            Directory.CreateDirectory(saveToFolder)
                        End If

                        'write a backup description file along with the packages...
                        Dim backupFile As String = saveToFolder & "Backup_" & Date.Today.Year.ToString & "_" & Date.Today.Month.ToString.PadLeft(2, "0") & Date.Today.Day.ToString.PadLeft(2, "0") & ".txt"
                        Dim backupLine As String = ""
                        ' The Files line lists every table folder, including any whose compression
                        ' failed and was not added to zipArray.
                        For Each tZip As String In zipStringArray
                            backupLine &= Path.GetFileName(tZip) & ".zip; "
                        Next
                        backupLine = backupLine.Trim
                        backupLine = backupLine.TrimEnd(";")

                        Dim firstLine As String = "Package Date = " & Date.Today.ToShortDateString
                        Dim pOwner As String = ""
                        If pOwner.Length = 0 Then pOwner = gUtils.CurrentUserDomainLoginName
                        firstLine &= vbNewLine & "Database Owner = " & pOwner
                        firstLine &= vbNewLine & "Original Database = " & CurrentDatabase & " (" & CurrentDatabaseType & ")"
                        firstLine &= vbNewLine & "Files = " & backupLine
                        File.WriteAllText(backupFile, firstLine)

                        'copy the zipped table packages into the backup folder...
                        For utIdx = 0 To zipArray.Count - 1
                            Dim saveTo As String = saveToFolder & Path.GetFileName(zipArray(utIdx))
                            ' Existing zip files of the same name in the backup folder are
                            ' overwritten.
                            File.Copy(zipArray(utIdx), saveTo, True)
                        Next

                    End If

                    zipArray.Clear()
                    zipStringArray = Nothing

                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return recsCopied

    End Function


    ''' <summary>
    ''' Restores tables from the .zip files in restoreFolder. Each zip is unzipped into a folder
    ''' named after it inside a temporary database, and those tables are then replicated into either
    ''' a new database chosen by the user or the current one. For a new database, newDatabase
    ''' receives its name. The result is the number of records restored.
    ''' </summary>
    Friend Function RestoreDatabase(ByRef newDatabase As String, ByVal restoreFolder As String, ByVal isNewDatabase As Boolean, Optional ByVal showMessages As Boolean = True) As Long

        ' The folder is read before the Try, so a missing folder raises an error to the caller
        ' instead of being logged here.
        Dim dbFiles() As String = Directory.GetFiles(restoreFolder)
        Dim tmpPath As String = ""
        Dim zipPath As String = ""
        Dim successResults As String = ""
        Dim tableList As String = "|"

        Dim filesOpened As Long = 0
        Dim recsCopied As Long = 0

        Dim fIDx As Integer = 0

        Try

            If dbFiles IsNot Nothing Then

                ' The count in this message includes every file in the folder, not only the zip
                ' files.
                If MessageBox.Show("There are " & dbFiles.Length.ToString & " 'Zipped' tables which are available to restore... do you want to continue?", "Restore Database?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                    tmpPath = gFiles.CreateTempDirTempFile(".bdf", "RestoreDB", "")

                    If gDataBDF.BDFCreateDatabase(tmpPath, True, False) Then

                        zipPath = gDataBDF.BDFCreateConnectionString(tmpPath, False, False, True, False)

                        fIDx = 0
                        For Each dbFile As String In dbFiles
                            fIDx += 1
                            If dbFile.ToLower.EndsWith(".zip") Then
                                gWait.ShowProgressBar("Unzipping file # " & fIDx.ToString & "...")
                                Dim tmpTable As String = Path.GetFileNameWithoutExtension(dbFile)
                                ' Each table's folder is the temporary database path plus the
                                ' zip's file name without its extension.
                                Dim unzipPath As String = zipPath & tmpTable & "\"
                                If gFileZip.UncompressFolder(dbFile, unzipPath) Then
                                    filesOpened += 1
                                    'only add each table name once... there may be 2-3 backup copies...
                                    If Not tableList.Contains("|" & tmpTable & "|") Then
                                        tableList &= tmpTable & "|"
                                    End If
                                Else
                                    'errors in the log...
                                    WriteErrorLog(unzipPath & " - Unzipping failed!", "", False)
                                End If
                            End If
                        Next
                        gWait.ShowProgressBar("")

                        If filesOpened > 0 Then

                            Dim restoredDb As String = ""

                            ' Cancelling the choice of a new database ends the method with 0. The
                            ' unzipped temporary files stay where they are.
                            If isNewDatabase Then
                                restoredDb = CreateOrOpenDatabaseByUser(True, showMessages, False)
                                If restoredDb.Length = 0 Then Exit Try
                                newDatabase = restoredDb
                            Else
                                'or choose our existing database...
                                restoredDb = CurrentDatabase
                            End If

                            'note that the first char is always a pipe char...
                            tableList = tableList.Trim("|")
                            Dim tArray() As String = tableList.Split("|")

                            'Let's allow the import routine to create the table if it doesn't exist
                            'during the restoration process...
                            Dim restoredRecs As Long = ReplicateDatabases(tmpPath, restoredDb, True, "", isNewDatabase, tArray, "", "", False, False)
                            tArray = Nothing

                            ' The error text is the default, and it is replaced only when at least
                            ' one record was restored.
                            successResults = "One or more errors occurred during this restore. Please check the logs for more information."
                            If restoredRecs > 0 Then
                                recsCopied += restoredRecs
                                successResults = recsCopied.ToString & " records were successfully restored."
                            End If
                        End If

                        gWait.ShowProgressBar("")
                        If showMessages Then MessageBox.Show(successResults, "Restore Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        'we couldn't create the temp folder...
                        If showMessages Then MessageBox.Show("Unable to create a temporary folder for unzipping the backup files.", "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
                dbFiles = Nothing
            End If

        Catch ex As Exception
            ' Errors are shown to the user only when showMessages is set, and they are always
            ' logged.
            gLogs.WriteToLog(ex, showMessages, "")
        Finally
            dbFiles = Nothing
            gWait.ShowProgressBar("")
        End Try

        Return recsCopied

    End Function

#End Region

#Region "MS Excel Helper Functions"
    ''' <summary>
    ''' Returns the length that SQL Server's COL_LENGTH reports for the column, which is measured in
    ''' bytes. For example, an nvarchar(50) column gives 100. A missing table or column gives null,
    ''' which leaves the result at 0. Null names are treated as empty, and single quotes in the
    ''' names are doubled before they are placed in the SQL.
    ''' </summary>
    Friend Function MeasureColumnSize(ByVal connString As String, ByVal tableName As String, ByVal columnName As String) As Integer

        MeasureColumnSize = 0

        Try
            Dim sql As String = "SELECT COL_LENGTH('" & If(tableName, "").Replace("'", "''") & "', '" & If(columnName, "").Replace("'", "''") & "') AS ColSize"
            Dim dt As DataTable = gData.ReadDataTable(connString, sql, "", "", "", "", "", "", "", 0, False)
            If dt IsNot Nothing Then
                If dt.Rows.Count > 0 Then
                    If FieldHasValue(dt.Rows(0), "ColSize") Then
                        If IsNumeric(dt.Rows(0)("ColSize")) Then
                            MeasureColumnSize = CInt(dt.Rows(0)("ColSize"))
                        End If
                    End If
                End If
                dt = Nothing
            End If

        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Function

#End Region

End Module
