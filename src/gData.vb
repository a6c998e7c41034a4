Imports System.IO

''' <summary>
''' Each routine finds the source type from the connection string and hands the work to the class
''' for that source type. Any type without a branch gets a fixed fallback value.
''' </summary>
Friend NotInheritable Class gData

  ' Dependency: mData, gDataSQL, gDataSQLite, gDataAccess, gDataOLEDB, gDataBDF, gMSExcel...

  Private Shared _sectionKey As String = "DataSettings"
  ''' <summary>
  ''' This is the key field used to build the update where clause in SaveDataRow.
  ''' </summary>
  Private Shared _keyFld As String = FLD_KEYID
  ''' <summary>
  ''' Tables already indexed in this process, each kept with its connection string. Entries are
  ''' added only after a successful index and are never removed here.
  ''' </summary>
  Private Shared _indexedTables As New List(Of String)

#Region " Database Connection Variables "


  ' local code to manage database and table initialization

  ' NOTE: App can store password info in the config file in encrypted form, then read and set it using these variables
  Friend Shared ACCESS_DBPWD As String = ""

  ' default sp names – used if overrides from config arent specified
    ' the following ReadTable routine is only used by old archives (prior to version 3.05/007)
    ' *** no longer used in version 4 ****
    Friend Shared SP_READBYTBL_Ex As String = "usp_ReadAllByTable"
    ''' <summary>
    ''' These defaults are taken from the gDataSQL names when the class is first used.
    ''' </summary>
    Friend Shared SP_SUMFIELDVALUE_Ex As String = gDataSQL.SP_SUMFIELDVALUE
    Friend Shared SP_AVGFIELDVALUE_Ex As String = gDataSQL.SP_AVGFIELDVALUE
    Friend Shared SP_CNTFIELDVALUE_Ex As String = gDataSQL.SP_CNTFIELDVALUE
    Friend Shared SP_MINFIELDVALUE_Ex As String = gDataSQL.SP_MINFIELDVALUE
    Friend Shared SP_MAXFIELDVALUE_Ex As String = gDataSQL.SP_MAXFIELDVALUE
    Friend Shared SP_DISTINCTFIELD_Ex As String = gDataSQL.SP_DISTINCTFIELD
    Friend Shared SP_READNAVIGATOR_Ex As String = gDataSQL.SP_READNAVIGATOR
    Friend Shared SP_READNAVIGATOR_NAME As String = "tbl_ReadNavigator"

#End Region

#Region " General Data Retrieval Routines "


  ''' <summary> This routine retrieves a data table using a custom query (meant for OLEDB or SQL in a file).
  ''' </summary>
  ''' <param name="databaseConn">The connection string for reading the data.</param>
  ''' <param name="selectQry">The query being read for these records.</param>
  ''' <param name="procedureName">The storedprocedure name provided if SQL source is verified AND to be used for reads.</param>
  ''' <param name="tableName">The table name is related to the data being read (meant for access, SQLite and FILES where query OLEDB).</param>
  ''' <param name="sqlField">If procedure provided in a SQL database, the field name to use as a "filter" (meant for SQL reads).</param>
  ''' <param name="fieldNames">A pipe delimited list of field names to use for reading data ("BDF" programming only).</param>
  ''' <param name="fieldTypes">A pipe delimited list of field types in the BDF if programmatic-based (or all VARCHAR if none specified).</param>
  Friend Shared Function ReadDataTable(ByVal databaseConn As String, ByVal selectQry As String, ByVal procedureName As String, Optional ByVal tableName As String = "", _
                                       Optional ByVal sqlField As String = "", Optional ByVal fieldNames As String = "", Optional ByVal fieldTypes As String = "", _
                                       Optional ByVal BDFFilter As String = "", Optional ByVal BDFSortText As String = "", Optional ByVal numberOfRowsToReturn As Integer = 0, _
                                       Optional ByVal showMessage As Boolean = True) As DataTable

    ' PURPOSE: Call subordinate routines to read the data according to the source type
    Dim sourceData As DataTable = Nothing

    ' Step 1: Determine what kind of source we have (so we know how to read it)
    Dim sourceType As String = DatabaseTypeFromConnectionString(databaseConn, showMessage)
    ' qry is the working copy that gets the TOP clause. selectQry keeps the caller's text for
    ' filter extraction and alias handling on file sources.
    Dim qry As String = selectQry
    Dim rowsToReturn As Integer = numberOfRowsToReturn

    Try

      ' STEP 2: Adjust query if necessary
      Select Case sourceType
        Case FileTypeSQL, FileTypeSQLEXP, FileTypeAccess
          ' sql-based databases handle row returns 
          If qry.Length > 0 And (qry.ToUpper.StartsWith("SELECT TOP") = False) Then
            ' see if we should include a TOP x clause to restrict the number of rows returned
            If numberOfRowsToReturn > 0 Then
              ' either add a TOP record statement or reset the current TOP count
              qry = AddTOPNumberToQuery(qry, numberOfRowsToReturn)
            Else
              ' read the row numbers to return BUT leave qry alone (fix to recent change 8/2016)
              If selectQry.ToUpper.StartsWith("SELECT TOP ") Then
                selectQry = selectQry.Trim


                Dim rowText As String = selectQry.Substring(11).Trim
                rowText = rowText.Substring(0, rowText.IndexOf(" ")).Trim
                ' reset query by eliminating row text
                selectQry = "SELECT " & selectQry.Substring(12 + rowText.Length).Trim
                If IsNumeric(rowText) Then rowsToReturn = CInt(rowText)
              End If
            End If
          End If
        Case Else
          ' other file sources cant do anything with the incoming query
      End Select

      ' ask user to confirm unknown source query for data return
      If showMessage And (qry.Contains("@") And procedureName.Length = 0) Then
        ' A query with "@" parameters and no stored procedure is run past the user first. If they
        ' decline, no read happens and Nothing is returned, while the Finally block still clears
        ' the progress bar.
        If Not ShowQueryPrompt(qry, databaseConn, "", "Verify Query", "") Then
          MessageBox.Show("Unable to verify (run) this query; please check for correct script formation.", "Error In Query", MessageBoxButtons.OK, MessageBoxIcon.Information)
          GoTo GetOut
        End If
      End If

      If showMessage Then gWait.ShowProgressBar("Reading Data...please wait")

      ' STEP 3: Read data based on source type
      Select Case sourceType
        Case FileTypeSQL, FileTypeSQLEXP
          ' SOURCE: SQL SERVER database
          sourceData = gDataSQL.ReadDataTable(databaseConn, procedureName, tableName, qry, sqlField, showMessage)

        Case FileTypeAccess
          ' SOURCE: ACCESS database
          sourceData = gDataAccess.ReadDataTable(databaseConn, tableName, qry, showMessage)

        Case FileTypeSQLite
          ' SOURCE: SQLite
          sourceData = gDataSQLite.ReadDataTable(databaseConn, tableName, qry, showMessage)

        Case FileTypeExcel
          ' SOURCE: EXCEL Workbook
          ' NOTE: Sorting, filtering and distincting individually

          If databaseConn.ToUpper.StartsWith("PROVIDER=") Then
            ' strip out only database name from complex connection string
            databaseConn = DatabaseNameFromConnStr(databaseConn)
          End If

          ' reset tablename to the (first) sheet name in the query (e.g., "Sheet1$")
          tableName = ReadTableNameFromQuery(selectQry, False)
          ' The "$" is trimmed so the sheet name can be used as the DataTable name and passed to
          ' ReadSpreadsheet.
          tableName = tableName.TrimEnd("$")

          ' cleanup query of any sort, filter or distinct references before reading spreadsheet
          Dim filterText As String = ""
          Dim sortText As String = ""
          Dim distinctField As String = ""

          ' The filters come from selectQry, not qry, so an added TOP clause never reaches the
          ' sheet filter.
          QueryExtractFilters(filterText, sortText, distinctField, selectQry, tableName)

          ' read data into table
          sourceData = gMSExcel.ReadSpreadsheet(databaseConn, tableName, rowsToReturn, showMessage)

          If sourceData IsNot Nothing Then
            ' check for and apply any filter or sort customizations in the original (selectQry) query
            QueryApplyFilters(sourceData, filterText, sortText, distinctField, selectQry)
          End If

        Case FileTypeCSV
          ' SOURCE: COMMA DELIMITED text file (full format, with optional header row)
          sourceData = Nothing
          Dim excelExt As String = gMSExcel.GetExcelExtensionByVersion
          Dim tempxlFile As String = gFiles.CreateTempDirTempFile(excelExt, "", "")

          ' Comma-delimited text is converted into a temporary workbook and read again through
          ' this routine. The empty query means no filter, sort, distinct or alias applies to text
          ' sources.
          If gMSExcel.ConvertExcelCompatFileToWorkbook(databaseConn, tempxlFile, "") Then
            sourceData = ReadDataTable(tempxlFile, "", "", "", "", "", "", "", "", rowsToReturn, showMessage)
          End If
        Case FileTypeTXT
          ' SOURCE: FILE source, but NOT (strictly) comma delimited
          sourceData = Nothing
          Dim excelExt As String = gMSExcel.GetExcelExtensionByVersion
          Dim tempxlFile As String = gFiles.CreateTempDirTempFile(excelExt, "", "")

          ' Other delimited text is converted the same way, through ConvertFileToSpreadsheet
          ' instead of the CSV converter.
          If gMSExcel.ConvertFileToSpreadsheet(databaseConn, tempxlFile, "", False, "", True) Then
            sourceData = ReadDataTable(tempxlFile, "", "", "", "", "", "", "", "", rowsToReturn, showMessage)
          End If

        Case FileTypeXML
          ' SOURCE: XML file saved in text format (SERVER ONLY)
          Dim filterText As String = ""
          Dim sortText As String = ""
          Dim distinctField As String = ""

          ' cleanup query of any sort, filter or distinct references before reading XML file
          QueryExtractFilters(filterText, sortText, distinctField, selectQry, tableName)

          ' A False result discards any table that was read.
          If gDataXML.ReadDataSetFromXML(sourceData, databaseConn, tableName) = False Then
            sourceData = Nothing
          End If
          If sourceData IsNot Nothing Then
            ' check for and apply any filter or sort customizations in the original (selectQry) query
            QueryApplyFilters(sourceData, filterText, sortText, distinctField, selectQry)
          End If

        Case FileTypeBDF
          ' SOURCE: table in Source-Code BDF

          If tableName.Length = 0 Then tableName = ReadTableNameFromQuery(qry, False)

          ' cleanup query of any sort, filter or distinct references before reading data
          Dim filterText As String = BDFFilter
          Dim sortText As String = ""
          Dim distinctField As String = ""

          QueryExtractFilters(filterText, sortText, distinctField, qry, tableName)

          sourceData = gDataBDF.BDFReadData(databaseConn, tableName, fieldNames, fieldTypes, showMessage, BDFFilter, BDFSortText)

          If sourceData IsNot Nothing Then
            ' check for and apply any filter or sort customizations in the original (selectQry) query
            QueryApplyFilters(sourceData, filterText, sortText, distinctField, selectQry)
          End If

      End Select

      ' The returned table is renamed to tableName, which for Excel is the sheet name without its
      ' "$".
      If sourceData IsNot Nothing And tableName.Length > 0 Then
        sourceData.TableName = tableName
      End If

    Catch ex As Exception
      ' Any failure is logged and returns Nothing, so callers cannot tell an error from an empty
      ' source.
      sourceData = Nothing
      WriteToLog(ex, showMessage, "")
    Finally
      If showMessage Then gWait.ShowProgressBar("")
    End Try

GetOut:
    Return sourceData

  End Function

  Private Shared Sub QueryExtractFilters(ByRef filterText As String, ByRef sortOrder As String, ByRef distinctField As String, ByVal selectQry As String, ByVal tableName As String)
    ' PURPOSE: Eliminate filter, sort or distinct record clauses from a query AFTER extracting these criteria into respective vars
    Dim ndx As Integer = 0

    Try

      ' confirm extraction of all sort, filter and/or distinct options in case ReadTableNameFromQuery type actions must be performed in the future
      If selectQry.ToUpper.Contains(" DISTINCT(") Then
        ' The keyword only matches with a space in front and the parenthesis joined to it, as in
        ' "SELECT DISTINCT([T].[Cat]) FROM [T]", which yields "Cat".
        ndx = selectQry.ToUpper.IndexOf(" DISTINCT(")
        distinctField = selectQry.Substring(ndx).Trim
        distinctField = distinctField.Substring(distinctField.IndexOf("(") + 1)
        distinctField = distinctField.Substring(0, distinctField.IndexOf(")")).Trim

        ' The "[table]." prefix is removed so the names match the plain column names of the
        ' DataTable that was read.
        If distinctField.Contains("[" & tableName & "].") Then
          distinctField = distinctField.Replace("[" & tableName & "].", "")
        End If

        ' Brackets are trimmed only at the ends of the text, so any inner brackets stay.
        distinctField = distinctField.TrimStart("[")
        distinctField = distinctField.TrimEnd("]")
      End If

      If selectQry.ToUpper.Contains(" WHERE ") Then
        ' The +6 skips " WHERE" and the leading space is trimmed. "SELECT * FROM [T] WHERE [T].Qty
        ' > 5 ORDER BY Name" gives the filter "Qty > 5" and the sort "Name".
        ndx = selectQry.ToUpper.IndexOf(" WHERE ") + 6
        filterText = selectQry.Substring(ndx).Trim

        If filterText.Contains("].") Then
          If filterText.Contains("[" & tableName & "].") Then
            filterText = filterText.Replace("[" & tableName & "].", "")
          End If
        End If

        ' if order or sort appear in the where clause, eliminate them here and note in sort variable
        If filterText.ToUpper.Contains(" ORDER BY ") Then
          ' The +1 keeps the text up to the space before ORDER BY, so the sort clause never ends
          ' up in the DataView row filter.
          ndx = filterText.ToUpper.IndexOf(" ORDER BY ") + 1
          filterText = filterText.Substring(0, ndx).Trim
        End If
      End If

      If selectQry.ToUpper.Contains(" ORDER BY ") Then
        ' 10 is the length of " ORDER BY ", so the sort text starts just after the keyword.
        ndx = selectQry.ToUpper.IndexOf(" ORDER BY ") + 10
        sortOrder = selectQry.Substring(ndx).Trim

        If sortOrder.Contains("[" & tableName & "].") Then
          sortOrder = sortOrder.Replace("[" & tableName & "].", "")
        End If
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub

  Private Shared Sub QueryApplyFilters(ByRef dataTbl As DataTable, ByVal filterText As String, ByVal sortOrder As String, ByVal distinctField As String, ByVal selectQry As String)
    ' PURPOSE: Apply filters AFTER data is categorized and read
    Dim distinctTbl As New List(Of String)
    Dim ndx As Integer = 0

    Try
      Dim dv As DataView = dataTbl.DefaultView

      ' Step 2: Apply sort, filter, or distinct actions if necessary
      ' NOTE: Sort, filter or DISTINCT options must be applied AFTER data is read for Excel databases

      ' filter action
      If filterText.Length > 0 Then
        ' The filter is applied as a DataView RowFilter expression, so the extracted WHERE text
        ' has to be valid DataColumn expression syntax. An invalid expression throws, is logged,
        ' and leaves the caller's table unchanged.
        dv.RowFilter = filterText
      End If

      ' sort action
      If sortOrder.Length > 0 Then
        dv.Sort = sortOrder
      End If

      ' distinct action
      If distinctField.Length > 0 Then
        ' look for any fields in the resulting data that are not the distinct field and eliminate them

        For ndx = dataTbl.Columns.Count - 1 To 0 Step -1
          ' Columns are walked from last to first so RemoveAt does not shift indexes that have not
          ' been visited yet. Only the distinct field is kept.
          If dataTbl.Columns(ndx).ColumnName <> distinctField Then
            dataTbl.Columns.RemoveAt(ndx)
          End If
        Next

        ' next, assign view to table and remove any duplicate records remaining in the filtered view
        For ndx = dv.Count - 1 To 0 Step -1
          ' Values are compared through ToString, so a null and an empty string count as the same
          ' value.
          Dim distinctValue As String = dv(ndx)(distinctField).ToString
          If distinctTbl.Contains(distinctValue) Then
            dv.Delete(ndx)
          Else
            distinctTbl.Add(distinctValue)
          End If
        Next
      End If

      ' The caller's reference is replaced by a new table built from the view, with the filter,
      ' the sort and the distinct row removals applied.
      dataTbl = dv.ToTable

      ' now see if we have any alias columns to consider, e.g., "[something] as test"
      If dataTbl.Columns.Count > 0 Then
        If selectQry.ToUpper.Contains(" AS ") Then
          ' The whole query is split on commas, so a comma inside a literal or a function call
          ' also splits that piece.
          Dim selAry() As String = selectQry.Split(",")
          Dim selNdx As Integer = 0

          For ndx = 0 To selAry.GetUpperBound(0)
            If selAry(ndx).ToUpper.Contains(" AS ") Then

              If selAry(ndx).ToUpper.Contains(" FROM ") Then
                ' trim everything after " from "
                selNdx = selAry(ndx).ToUpper.IndexOf(" FROM ")
                selAry(ndx) = selAry(ndx).Substring(0, selNdx).Trim
              End If

              ' this part of the split contains an alias field, 
              ' so copy data from the original column into this alias column 
              selNdx = selAry(ndx).ToUpper.IndexOf(" AS ") + 4
              Dim aliasField As String = selAry(ndx).Substring(selNdx).Trim
              Dim oldField As String = selAry(ndx).Substring(0, selNdx - 4).Trim
              If oldField.ToUpper.StartsWith("SELECT ") Then oldField = oldField.Substring(7).Trim
              If oldField.EndsWith(",") Then oldField = oldField.TrimEnd(",").Trim
              oldField = oldField.TrimStart("[").TrimEnd("]")

              ' ensure data type matches type of incoming string 
              Dim usingLiteral As Boolean = False
              Dim literalValue As String = ""
              Dim dataTypeStr As String = ""

              ' A name that is not an existing column is treated as a literal. Its quotes are
              ' stripped and it is typed from its value, so "'5' AS Qty" fills a numeric Qty
              ' column with 5 on every row.
              If dataTbl.Columns.Contains(oldField) Then
                dataTypeStr = dataTbl.Columns(oldField).DataType.ToString
                dataTypeStr = TranslateSystemTypeToCustom(dataTypeStr, False)
              Else
                ' create new column, with new name
                ' either default to character string type or parse literal into correct type
                usingLiteral = True
                dataTypeStr = FLDTYPE_VARCHAR
                literalValue = oldField

                ' strip quotes from front and back
                If literalValue.StartsWith("'") And literalValue.EndsWith("'") Then
                  literalValue = literalValue.Trim(New Char() {"'"})
                End If

                ' IsDate is tested before IsNumeric, so text that passes both becomes a date
                ' column.
                If IsDate(literalValue) Then
                  dataTypeStr = FLDTYPE_DATE
                ElseIf IsNumeric(literalValue) Then
                  dataTypeStr = FLDTYPE_NUMERIC
                End If
              End If


              ' The alias is skipped when its column cannot be added. Otherwise every row is
              ' filled from the source column or from the literal.
              If AppendNewFieldToTable(dataTbl, aliasField, dataTypeStr, False) Then
                For Each dRow As DataRow In dataTbl.Rows
                  dRow.BeginEdit()

                  If usingLiteral Then
                    dRow(aliasField) = literalValue
                  Else
                    dRow(aliasField) = dRow(oldField)
                  End If

                  dRow.EndEdit()
                Next
              End If
            End If
          Next
          selAry = Nothing
        End If
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    Finally
      distinctTbl = Nothing
    End Try

  End Sub

  Friend Shared Function VerifyQuery(ByVal dataQry As String, ByVal customAction As String, ByVal connStr As String, ByVal rowsToRead As Integer, _
                                     Optional ByVal showMessages As Boolean = True, Optional ByVal showData As Boolean = True) As DataTable
    ' PURPOSE: Use this code to verify (RUN) the query in the calling code (so that it can then be saved to an archive)
    Dim retTbl As DataTable = Nothing

    Dim dbType As String = DatabaseTypeFromConnectionString(connStr, showMessages)
    Dim msg As String = ""
    Dim title As String = ""
    Dim fldNdx As Integer = 0

    Try
      ' Step 1: Confirm table name in calling code is spelled correctly
      ' NOTE: Table name is not in the Integration (Source) program; developer for that MUST add table name verification logic in CONVERT TO...FUNCTION

      ' Step 2: Prompt developer to test the query
      If dataQry.Length > 0 Then
        ' have user test (run) new query
        If ShowQueryPrompt(dataQry, connStr, "", "Verify Query", "") Then

          ' STEP 3: Read the data using the verified query
          If connStr.Length > 0 Then
            retTbl = ReadDataTable(connStr, dataQry, "", "", "", "", "", "", "", rowsToRead, showMessages)
          End If

          ' STEP 4: Validate incoming data here to ensure the query returns data in a format the developer expected
          If retTbl IsNot Nothing Then

            ' STEP A: Adjust data per custom info (if necessary), and then show opt message below
            If customAction.Length > 0 And customAction <> "No Custom Action" Then
              ' update table based on custom info provided by developer
              If ConvertTablePerCustomInfo(retTbl, customAction) = False Then
                msg = "The Custom Action failed."
                showData = False
              End If
            End If

            ' STEP B: Remove fields not named in the query for file-based sources
            Dim realDBType As String = DatabaseTypeFromConnectionString(connStr, False)

            ' Database sources return only the columns the query names, while file sources return
            ' every column, so the extra columns are removed here. The name match is
            ' case-sensitive.
            Select Case realDBType
              Case FileTypeSQL, FileTypeSQLEXP, FileTypeSQLite, FileTypeAccess
                ' database sources return only the queried fields

              Case Else
                ' removing unnecessary fields
                Dim viewFields() As String = ReadFieldNamesFromQuery(dataQry, False, False)
                ' An empty field list keeps every column.
                If viewFields.Length > 0 Then
                  For fldNdx = retTbl.Columns.Count - 1 To 0 Step -1
                    Dim fldName As String = retTbl.Columns(fldNdx).ColumnName
                    If viewFields.Contains(fldName) = False Then
                      ' remove field
                      retTbl.Columns.Remove(fldName)
                    End If
                  Next
                End If
                viewFields = Nothing
            End Select

            If showData Then
              ' A query that returns no rows gives a message instead of a worksheet.
              If retTbl.Rows.Count > 0 Then
                ' display incoming data in a new spreadsheet and prompt developer to confirm data is as expected
                ShowWorksheet(retTbl, retTbl.TableName, True, "", "")
              Else
                msg = "The query ran without errors, but found no data."
              End If
            ElseIf msg.Length = 0 Then
              msg = "This query has been successfully verified."
              title = "Query Is Valid"
            End If
          End If
        End If
      End If

      If showMessages And msg.Length > 0 Then MessageBox.Show(msg, title)

    Catch ex As Exception
      retTbl = Nothing
      gLogs.WriteToLog(ex, True, "")
    End Try

    Return retTbl

  End Function

#End Region

#Region " General Data Manipulation Routines "

  ''' <summary>
  ''' This returns the rows affected as reported by the provider class, -2 for a source type that
  ''' cannot be written, or -1 after a logged exception.
  ''' </summary>
  Friend Shared Function SaveDataRow(ByRef dRow As DataRow, ByVal databaseConn As String, ByVal tableName As String, ByVal fldNames As String, ByVal fldTypes As String, _
                                     ByVal isNewRecord As Boolean, Optional ByVal showMessage As Boolean = True) As Integer
    ' NOTE: isNewRecord decides whether the row is inserted or updated by its key. 

    ' STEP 1: Based on the database connstr, write data appropriately
    Dim iRecsAffected As Integer = 0
    Dim incomingType As String = DatabaseTypeFromConnectionString(databaseConn, showMessage)
    Dim isSQL As Boolean = False

    Try
      Select Case incomingType
        Case FileTypeSQL, FileTypeSQLEXP, FileTypeAccess
          ' DESTINATION: SQL SERVER
          isSQL = (incomingType <> FileTypeAccess)
          Dim wr As String = ""
          ' A new record gets an empty where clause. An update matches on the key field, with
          ' single quotes in the key value doubled.
          If isNewRecord = False Then wr = _keyFld & " = '" & dRow(_keyFld).ToString.Replace("'", "''") & "'"

          Dim updateQry As String = gDataOLEDB.CreateUpdateQuery(wr, tableName, fldNames, isNewRecord)

          If updateQry.Length > 0 Then
            iRecsAffected = gDataOLEDB.SaveDataRow(dRow, databaseConn, updateQry, fldNames, fldTypes, isSQL, isNewRecord, showMessage)
          End If

        Case FileTypeSQLite
          ' DESTINATION: SQLite
          Dim wr As String = ""
          If isNewRecord = False Then wr = _keyFld & " = '" & dRow(_keyFld).ToString.Replace("'", "''") & "'"

          Dim updateQry As String = gDataSQLite.CreateUpdateQuery(wr, tableName, fldNames, isNewRecord)

          If updateQry.Length > 0 Then
            iRecsAffected = gDataSQLite.SaveDataRow(dRow, databaseConn, updateQry, fldNames, fldTypes, isNewRecord, showMessage)
          End If

        Case FileTypeBDF
          ' DESTINATION: File is not stored in SQL or Access databases as a table, but resides in programming
          iRecsAffected = gDataBDF.BDFSaveDataRow(dRow, databaseConn, tableName, fldNames, fldTypes)
        Case Else
          ' -2 means the source type cannot be written. -1 (below) means an exception was logged.
          iRecsAffected = -2

      End Select

    Catch ex As Exception
      iRecsAffected = -1
      WriteToLog(ex, showMessage, "")
    End Try

    Return iRecsAffected

  End Function

  Friend Shared Function SaveDataTable(ByRef thisTbl As DataTable, ByVal databaseConn As String, ByVal tableName As String, ByVal fldNames As String, ByVal fldTypes As String, _
                                       ByVal isNewRecord As Boolean, Optional ByVal showMessage As Boolean = True, _
                                       Optional ByVal keyFldName As String = "", Optional ByVal navFldName As String = "") As Integer

    ' Purpose: Use this to save ALL records (each row) of a datatable; typically meant for use during an import or conversion (using new tables)

    ' STEP 1: Based on the database connstr, write data appropriately
    Dim iRecsAffected As Integer = 0
    Dim incomingType As String = DatabaseTypeFromConnectionString(databaseConn, showMessage)
    Dim isSQL As Boolean = False

    Try
      Select Case incomingType
        Case FileTypeSQL, FileTypeSQLEXP, FileTypeAccess
          ' DESTINATION: SQL SERVER
          isSQL = (incomingType <> FileTypeAccess)
          ' The where clause is empty here. Each row's key is handled by the provider's
          ' SaveDataTable, which also receives keyFldName and navFldName.
          Dim dataQry As String = gDataOLEDB.CreateUpdateQuery("", tableName, fldNames, isNewRecord)

          If dataQry.Length > 0 Then
            iRecsAffected = gDataOLEDB.SaveDataTable(thisTbl, databaseConn, dataQry, tableName, fldNames, fldTypes, isSQL, isNewRecord, showMessage, keyFldName, navFldName)
          End If

        Case FileTypeSQLite
          ' destination is SQLite
          Dim dataQry As String = gDataSQLite.CreateUpdateQuery("", tableName, fldNames, isNewRecord)

          If dataQry.Length > 0 Then
            iRecsAffected = gDataSQLite.SaveDataTable(thisTbl, databaseConn, dataQry, tableName, fldNames, fldTypes, isNewRecord, showMessage, keyFldName, navFldName)
          End If

        Case FileTypeBDF
          ' DESTINATION: File is not stored in SQL or Access databases as a table, but resides in programming
          iRecsAffected = gDataBDF.BDFSaveDataTable(thisTbl, databaseConn, tableName, fldNames, fldTypes)

        Case Else
          iRecsAffected = -2

      End Select

    Catch ex As Exception
      iRecsAffected = -1
      WriteToLog(ex, showMessage, "")
    End Try

    Return iRecsAffected

  End Function

  Friend Shared Function DeleteByQueryOrKey(ByVal databaseConn As String, ByVal tableName As String, _
                                                   ByVal whereClause As String, Optional ByVal keyValue As String = "", _
                                                   Optional ByVal testQueryOnly As Boolean = True, _
                                                   Optional ByVal showMessage As Boolean = True) As Integer
    Dim iRecsAffected As Integer = 0
    Dim incomingType As String = DatabaseTypeFromConnectionString(databaseConn, showMessage)

    Try
      Select Case incomingType
        Case FileTypeSQL, FileTypeSQLEXP, FileTypeAccess
          ' DESTINATION: SQL SERVER
          Dim isSQL As Boolean = (incomingType <> FileTypeAccess)
          ' The table name is added as given, so a name that needs brackets must be passed already
          ' bracketed.
          Dim updateQry As String = "DELETE FROM " & tableName

          ' With an empty whereClause the statement is "DELETE FROM table" and removes every row.
          If whereClause.Length > 0 Then
            ' make sure this clause gets appended properly to the select where statement
            whereClause = whereClause.Trim
            ' A clause may be passed with or without its WHERE keyword, so "Qty = 0" becomes
            ' "DELETE FROM T WHERE Qty = 0".
            If whereClause.ToUpper.StartsWith("WHERE ") Then
              updateQry &= " " & whereClause
            Else
              updateQry &= " WHERE " & whereClause
            End If
          End If

          iRecsAffected = gDataOLEDB.ExecuteUpdateQuery(databaseConn, updateQry, isSQL, testQueryOnly, showMessage)

        Case FileTypeSQLite
          Dim updateQry As String = "DELETE FROM " & tableName

          If whereClause.Length > 0 Then
            ' make sure this clause gets appended properly to the select where statement
            whereClause = whereClause.Trim
            If whereClause.ToUpper.StartsWith("WHERE ") Then
              updateQry &= " " & whereClause
            Else
              updateQry &= " WHERE " & whereClause
            End If
          End If

          iRecsAffected = gDataSQLite.ExecuteUpdateQuery(databaseConn, updateQry, testQueryOnly, showMessage)

        Case FileTypeBDF
          ' use code in BDF instead of SQL delete queries
          iRecsAffected = gDataBDF.BDFDeleteByQueryOrKey(databaseConn, tableName, whereClause, keyValue, True)

        Case Else
          iRecsAffected = -2
      End Select

    Catch ex As Exception
      iRecsAffected = -1
      WriteToLog(ex, showMessage, "")
    End Try

    Return iRecsAffected

  End Function

#End Region

#Region " Table Validation Routines "

  Friend Shared Function ValidateTable(ByRef fldsUpdated As Boolean, ByVal databaseConnStr As String, ByVal tableName As String, ByVal fieldNames As String, ByVal fieldTypes As String, _
                                         ByVal fieldLengths As String, Optional ByVal shouldAddTable As Boolean = True, Optional ByVal removeUnusedFields As Boolean = False) As Boolean
    ' PURPOSE: Validate that a table exists and add any fields that do not exist (when this is first called).

    ' NOTE: Do NOT process this routine UNLESS a valid destination path and file name is provided
    Dim tableExists As Boolean = False
    ' The caller's removeUnusedFields value is always replaced by the shared
    ' TableRemoveUnusedFields setting.
    removeUnusedFields = TableRemoveUnusedFields

    Try
      If databaseConnStr.Length > 0 Then
        Dim incomingType As String = DatabaseTypeFromConnectionString(databaseConnStr, False)
        ' fldsUpdated is reset only when a connection string is given. The Access and BDF branches
        ' never set it, so it stays False for them.
        fldsUpdated = False

        Select Case incomingType
          Case FileTypeAccess
            ' DESTINATION: ACCESS database is being updated
            tableExists = gDataAccess.ValidateTable(databaseConnStr, tableName, fieldNames, fieldTypes, fieldLengths, shouldAddTable, removeUnusedFields)

          Case FileTypeSQL, FileTypeSQLEXP
            ' DESTINATION: Table is in SQL SERVER
            tableExists = gDataSQL.ValidateTable(fldsUpdated, databaseConnStr, tableName, fieldNames, fieldTypes, fieldLengths, shouldAddTable, removeUnusedFields)


          Case FileTypeSQLite
            ' DESTINATION: Table is in SQLite
            tableExists = gDataSQLite.ValidateTable(fldsUpdated, databaseConnStr, tableName, fieldNames, fieldTypes, fieldLengths, shouldAddTable, removeUnusedFields)


          Case FileTypeBDF
            ' DESTINATION: Table is stored in Source-Code
            tableExists = gDataBDF.BDFValidateTable(databaseConnStr, tableName, fieldNames, fieldTypes, shouldAddTable)

          Case Else
            tableExists = False
        End Select
      End If
    Catch ex As Exception
      tableExists = False

      WriteErrorLog("ValidateTable Failed: " & vbNewLine & ex.Message, ex.ToString, True)
    End Try

    Return tableExists

  End Function

  Friend Shared Function CreateTableIndex(ByVal databaseConnStr As String, ByVal tableName As String, ByVal fieldName As String) As Boolean
    ' PURPOSE: CREATE INDEX for AN EXISTING table (old table validations were insanely slow and therefore abbreviated)

    Dim tableExists As Boolean = False

    Try
      ' Step 1: Ignore code if table was already validated and indexed
      If _indexedTables.Contains(databaseConnStr & "|" & tableName) Then
        tableExists = True
        GoTo GetOut
      End If

      If databaseConnStr.Length > 0 Then
        Dim incomingType As String = DatabaseTypeFromConnectionString(databaseConnStr, False)

        Select Case incomingType
          ' Only SQL Server and SQLite tables are indexed. Every other source returns False and is
          ' not cached.
          Case FileTypeSQL, FileTypeSQLEXP
            ' DESTINATION: Table is in SQL SERVER
            tableExists = gDataSQL.CreateTableIndex(databaseConnStr, tableName, fieldName)

          Case FileTypeSQLite
            ' DESTINATION: Table is in SQLite
            tableExists = gDataSQLite.CreateTableIndex(databaseConnStr, tableName, fieldName)

          Case Else
            tableExists = False
        End Select

        ' Step 2: keep track in master list
        If tableExists Then
          If _indexedTables.Contains(databaseConnStr & "|" & tableName) = False Then
            _indexedTables.Add(databaseConnStr & "|" & tableName)
          End If
        End If
      End If
    Catch ex As Exception
      ' Errors are not logged and simply return False.
      tableExists = False
    End Try

GetOut:
    Return tableExists

  End Function

  Friend Shared Function TableExists(ByVal databaseConnStr As String, ByVal tableName As String) As Boolean
    ' PURPOSE: Determine if passed table exists in the database provided
    Dim exists As Boolean = False

    Try
      If databaseConnStr.Length > 0 Then
        Dim incomingType As String = DatabaseTypeFromConnectionString(databaseConnStr, False)

        Select Case incomingType
          Case FileTypeAccess, FileTypeSQL, FileTypeSQLEXP
            ' DESTINATION: ACCESS and SQL server
            exists = gDataOLEDB.TableExists(databaseConnStr, tableName)

          Case FileTypeSQLite
            ' DESTINATION: SQLite
            exists = gDataSQLite.TableExists(databaseConnStr, tableName)

          Case FileTypeBDF
            ' DESTINATION: File is not stored in SQL or Access databases as a table, but resides in programming
            exists = gDataBDF.BDFTableExists(databaseConnStr, tableName)

          Case Else
            exists = False
        End Select
      End If

    Catch ex As Exception
      ' An error returns False, the same as a missing table.
      exists = False
    End Try

    Return exists

  End Function

  Friend Shared Function ReadTableNames(ByVal databaseConnStr As String) As ArrayList
    ' PURPOSE: Read a table name or spreadsheet name from the incoming database
    Dim tableList As ArrayList = Nothing

    Try

      If databaseConnStr.Length > 0 Then

        Dim incomingType As String = DatabaseTypeFromConnectionString(databaseConnStr, False)

        Select Case incomingType
          Case FileTypeAccess, FileTypeSQL, FileTypeSQLEXP
            ' DESTINATION: ACCESS and SQL server
            tableList = gDataOLEDB.TablesReadNames(databaseConnStr, False)

          Case FileTypeSQLite
            ' DESTINATION: SQLite
            tableList = gDataSQLite.TablesReadNames(databaseConnStr, False)

          Case FileTypeExcel
            ' DESTINATION: Excel Spreadsheet
            ' handle when the full connection string is passed in
            If databaseConnStr.ToUpper.StartsWith("PROVIDER=") Then
              ' strip out only database name from complex connection string
              databaseConnStr = DatabaseNameFromConnStr(databaseConnStr)
            End If

            tableList = gMSExcel.ReadWorksheetNames(databaseConnStr)

          Case FileTypeCSV, FileTypeTXT
            ' DESTINATION: Text File
            tableList = New ArrayList

            ' build cleansed version of file name for use as table name
            If File.Exists(databaseConnStr) Then
              ' The table name of a text file is its file name without the extension, cleaned up
              ' by CleanupTableName.
              Dim tName As String = Path.GetFileNameWithoutExtension(databaseConnStr)
              If tName.Length > 0 Then
                tName = gText.CleanupTableName(tName, False)
                tableList.Add(tName)
              End If
            End If

          Case FileTypeBDF
            ' DESTINATION: File is not stored in SQL or Access databases as a table, but resides in programming
            tableList = gDataBDF.BDFReadTableNames(databaseConnStr)

          Case FileTypeXML
            ' XML coming in starts with a <DocumentElement> tag just as a single (first) record is inputted. That is when the table gets created and named
            ' therefore, read the first table name using text read
            Dim fileText() As String = File.ReadAllLines(databaseConnStr)
            Dim fldName As String = ""
            Dim ndx As Integer = 0

            tableList = New ArrayList

            If fileText IsNot Nothing Then
              For ndx = 0 To fileText.GetUpperBound(0)
                ' use first instance of top element tag
                fileText(ndx) = fileText(ndx).Trim
                ' In this layout the line after <DocumentElement> holds the first record's
                ' element, and that element name is the table name.
                If fileText(ndx) = "<DocumentElement>" And ndx < fileText.GetUpperBound(0) Then
                  ' next line should contain the field name
                  fldName = fileText(ndx + 1).Trim
                  fldName = fldName.TrimStart(New Char() {"<"c})
                  fldName = fldName.TrimEnd(New Char() {">"c})

                  tableList.Add(fldName)
                  Exit For
                End If


                If ndx > 0 Then


                  ' In a DataSet-style file the element right after <NewDataSet> is taken as the
                  ' table name.
                  If fileText(ndx - 1).Trim = "<NewDataSet>" Then
                    fldName = fileText(ndx).Trim
                    fldName = fldName.TrimStart(New Char() {"<"c})
                    fldName = fldName.TrimEnd(New Char() {">"c})

                    tableList.Add(fldName)
                    Exit For
                  End If
                Else
                  ' This branch runs only for the first line. Each distinct opening tag indented
                  ' by a tab is added, and closing tags are skipped.
                  If fileText(ndx).StartsWith(vbTab) Then
                    fldName = fileText(ndx).TrimStart(vbTab)
                    fldName = fldName.Trim
                    fldName = fldName.TrimStart(New Char() {"<"c})
                    fldName = fldName.TrimStart(New Char() {"/"c})

                    If fldName.Contains(" ") Then
                      fldName = fldName.Substring(0, fldName.IndexOf(" ")).Trim
                    End If

                    fldName = fldName.TrimEnd(New Char() {">"c})

                    If fileText(ndx).Contains("</") = False Then
                      If tableList.Contains(fldName) = False Then
                        tableList.Add(fldName)
                      End If
                    End If
                  End If
                End If
              Next
            End If

            fileText = Nothing

          ' Unsupported source types and errors return Nothing, while a text file that does not
          ' exist returns an empty list.
          Case Else
            tableList = Nothing

        End Select

      End If

    Catch ex As Exception
      tableList = Nothing
    End Try

    Return tableList

  End Function

  Friend Shared Function ReadFieldNames(ByVal databaseConnStr As String, ByVal tableName As String, _
                                        Optional ByVal includeFieldLengths As Boolean = True, Optional ByVal showMessage As Boolean = True) As Object
    ' PURPOSE: Read all column names into a multi-dimensional array (first column (0) = table name, second (1) = field name, 3rd (2) = field type, etc.)
    ' supports Access and SQL TABLES; XML or Spreadsheet DataSets; SQLLite, and BDF packages.

    Dim retObj(,) As Object = Nothing
    Dim fldNdx As Integer = 0
    Try

      If databaseConnStr.Length > 0 Then
        Dim incomingType As String = DatabaseTypeFromConnectionString(databaseConnStr, False)
        If showMessage Then gWait.ShowProgressBar("Reading Fields...please wait")

        Select Case incomingType
          Case FileTypeAccess
            If gDataAccess.ReadFieldNames(retObj, tableName, databaseConnStr, False, includeFieldLengths) = False Then
              retObj = Nothing
            End If

          Case FileTypeSQLite
            If gDataSQLite.ReadSchema(retObj, databaseConnStr, tableName, False, False) = False Then
              retObj = Nothing
            End If

          Case FileTypeBDF
            retObj = gDataBDF.BDFReadFieldNames(databaseConnStr, tableName)

          Case FileTypeCSV, FileTypeTXT
            ' convert to Excel and then read for fields
            Dim excelExt As String = gMSExcel.GetExcelExtensionByVersion
            Dim tempxlFile As String = gFiles.CreateTempDirTempFile(excelExt, "", "")

            If gMSExcel.ConvertFileToSpreadsheet(databaseConnStr, tempxlFile, "", False, "", True) Then
              ' The converted workbook is read with includeFieldLengths and showMessage both True,
              ' whatever the caller passed.
              retObj = ReadFieldNames(tempxlFile, tableName, True, True)
            End If

          Case FileTypeXML, FileTypeExcel
            If incomingType = FileTypeExcel Then
              ' handle when the full connection string is passed in
              If databaseConnStr.ToUpper.StartsWith("PROVIDER=") Then
                ' strip out only database name from complex connection string
                databaseConnStr = DatabaseNameFromConnStr(databaseConnStr)
              End If
            End If

            ' For spreadsheets at most 10 rows are read, so types are inferred from those rows
            ' only.
            Dim xmlQuery As String = "SELECT * FROM " & tableName
            ' read first table in the XML; next read schema and rebuild it with proper data
            Dim xmlTbl As DataTable = ReadDataTable(databaseConnStr, xmlQuery, "", tableName, "", "", "", "", "", 10, False)

            If xmlTbl IsNot Nothing Then
              Dim readNames As String = ""
              Dim readTypes As String = ""

              If ReadSchemaFromTable(xmlTbl, readNames, readTypes, "", False) Then
                Dim fldNames() As String = readNames.Split("|")
                Dim fldTypes() As String = readTypes.Split("|")

                ' There is one row per field and six columns: table, field, type, length, and two
                ' empty strings. Three fields give retObj(2, 5).
                ReDim retObj(fldNames.GetUpperBound(0), 5)

                For fldNdx = 0 To fldNames.GetUpperBound(0)
                  ' table name
                  retObj(fldNdx, 0) = tableName
                  ' field info
                  retObj(fldNdx, 1) = fldNames(fldNdx)
                  retObj(fldNdx, 2) = fldTypes(fldNdx)
                  If fldTypes(fldNdx) = FLDTYPE_VARCHAR Then
                    ' VARCHAR fields report a length of 255 and all other types report 0, because
                    ' the file holds no lengths.
                    retObj(fldNdx, 3) = 255
                  Else
                    retObj(fldNdx, 3) = 0
                  End If
                  retObj(fldNdx, 4) = ""
                  retObj(fldNdx, 5) = ""
                Next
                fldNames = Nothing
                fldTypes = Nothing
              End If
            End If
            xmlTbl = Nothing

          Case FileTypeSQL, FileTypeSQLEXP
            If gDataSQL.ReadSchema(retObj, databaseConnStr, tableName, False) = False Then
              retObj = Nothing
            End If

          Case Else
            retObj = Nothing
        End Select
      End If


    Catch ex As Exception
      retObj = Nothing
    Finally
      If showMessage Then gWait.ShowProgressBar("")
    End Try

    Return retObj

  End Function

#End Region

#Region " Action Query Routines "

  Friend Shared Function ExecuteUpdateQuery(ByVal connString As String, ByVal updateQry As String, Optional ByVal testQueryOnly As Boolean = False, Optional ByVal showMessage As Boolean = True) As Integer
    ' PURPOSE: Execute the incoming update query in the database (determined by connection string provided)

    Dim recsAffected As Integer = 0
    Dim databaseType As String = DatabaseTypeFromConnectionString(connString, showMessage)

    Try

      Select Case databaseType
        Case FileTypeAccess, FileTypeSQL, FileTypeSQLEXP
          ' DESTINATION: ACCESS and SQL server
          Dim isSQL As Boolean = (databaseType <> FileTypeAccess)
          recsAffected = gDataOLEDB.ExecuteUpdateQuery(connString, updateQry, isSQL, testQueryOnly, showMessage)

        Case FileTypeSQLite
          recsAffected = gDataSQLite.ExecuteUpdateQuery(connString, updateQry, testQueryOnly, showMessage)


        Case FileTypeBDF
          ' extract syntax carefully to ensure it's table and keyid
          If updateQry.StartsWith("DELETE FROM ") Then
            Dim tbl As String = updateQry.Substring("DELETE FROM ".Length).Trim
            ' The table name ends at the first space after "DELETE FROM ".
            If tbl.Contains(" ") Then tbl = tbl.Substring(0, tbl.IndexOf(" ")).Trim

            ' With no WHERE the whole BDF table is deleted, and success is reported as 1, not as a
            ' row count. A test run deletes nothing and reports the statement as it would run.
            If updateQry.ToUpper.Contains(" WHERE ") = False Then
              If testQueryOnly OrElse gDataBDF.BDFDeleteTable(connString, tbl) Then
                recsAffected = 1
              End If
            Else
              ' there is a where clause  so delete all records with that (simple) format
              ' parse the incoming update query for a where clause and keyid value

              ' ' DELETE FROM tblname WHERE KeyID = 'xxxxxxxxxxxxxx'
              Dim whereNdx As Integer = updateQry.IndexOf(" WHERE ")
              Dim whereText As String = updateQry.Substring(whereNdx)
              whereText = whereText.Replace("WHERE", "").Trim

              'KeyID = 'xxxxxxxxxxxxxx''
              Dim keyValue As String = ""
              ' This match is exact and case-sensitive. "KeyID", single spaces around "=" and a
              ' single quote are required, or the text is handled as a general where clause.
              If whereText.StartsWith("KeyID = '") Then
                keyValue = whereText.Replace("KeyID = '", "")
                keyValue = keyValue.Replace("'", "").Trim

                ' Only a quoted 32-character value is treated as a key delete, and then the where
                ' text is cleared. Any other value clears the key and passes the where text
                ' through unchanged. For example, "KeyID = '" plus 32 characters plus "'" deletes
                ' by key.
                If (keyValue.Length = 32) Then
                  whereText = ""
                Else
                  keyValue = ""
                End If
              End If

              If testQueryOnly OrElse gDataBDF.BDFDeleteByQueryOrKey(connString, tbl, whereText, keyValue, False) Then
                recsAffected = 1
              End If
            End If
          Else
            ' command not supported 
            recsAffected = -5
          End If
      End Select

    Catch ex As Exception
      ' An exception leaves the count at 0, not -1 as in the save and delete routines.
      WriteToLog(ex, showMessage, "")
    End Try

    Return recsAffected

  End Function

  Friend Shared Function ExecuteUpdateQueryArray(ByVal connString As String, ByRef queryAry As String(), Optional ByVal testQueryOnly As Boolean = False, Optional ByVal showMessage As Boolean = True) As Integer
    ' PURPOSE: Execute the incoming update queries in the database (determined by connection string provided)

    Dim recsAffected As Integer = 0
    Dim databaseType As String = DatabaseTypeFromConnectionString(connString, showMessage)

    Try

      Select Case databaseType
        Case FileTypeAccess, FileTypeSQL, FileTypeSQLEXP
          ' DESTINATION: ACCESS and SQL server
          Dim isSQL As Boolean = (databaseType <> FileTypeAccess)
          recsAffected = gDataOLEDB.ExecuteUpdateQueryArray(connString, queryAry, isSQL, testQueryOnly, showMessage)

        Case FileTypeSQLite
          recsAffected = gDataSQLite.ExecuteUpdateQueryArray(connString, queryAry, testQueryOnly, showMessage)


        Case FileTypeBDF
          Dim iRecs As Integer = 0

          For Each Query As String In queryAry
            ' apply BDF delete method to row
            If Query.Length > 0 Then

              ' Each BDF statement goes back through ExecuteUpdateQuery with the caller's
              ' testQueryOnly. Only positive results are added, so the total is the count of
              ' statements that succeeded.
              Dim stmtRecs As Integer = ExecuteUpdateQuery(connString, Query, testQueryOnly, showMessage)
              If stmtRecs > 0 Then
                iRecs += stmtRecs
              End If
            End If
          Next

          ' The BDF branch returns here directly. A source type not listed above returns 0.
          Return iRecs


      End Select

    Catch ex As Exception
      WriteToLog(ex, showMessage, "")
    End Try

    Return recsAffected

  End Function

#End Region

#Region " Wrapper Routines to Other gData classes "

#Region " Data Export and Import Routines "

  Friend Shared Function DataExportFromTable(ByRef thisTbl As DataTable, ByVal filterText As String, ByVal tableName As String, _
                                             ByVal fieldNames As String, ByVal fieldTypes As String, ByVal fieldLens As String, _
                                             Optional ByVal exportType As String = "", Optional ByVal exportPath As String = "", _
                                             Optional ByVal excludeSysFields As Boolean = False, Optional ByVal hideExportOptions As Boolean = False, _
                                             Optional ByVal showMessages As Boolean = True, Optional ByVal formatColumns As Boolean = False, _
                                             Optional ByVal replaceSpreadsheetData As Boolean = False, _
                                             Optional ByVal overrideReplaceOption As String = "") As Integer


    ' RETURNS: Number of records exported OR error number if returned = -1

    ' NOTE: Required field info: table dataset, table name, field names, types and lengths for field names passed in, filter text and export options
    Dim iRecs As Integer = 0
    Try
      iRecs = gExport.DataExportFromTable(thisTbl, filterText, tableName, fieldNames, fieldTypes, fieldLens, exportType, exportPath, excludeSysFields, _
                                          hideExportOptions, showMessages, formatColumns, replaceSpreadsheetData, overrideReplaceOption)

    Catch ex As Exception
      WriteToLog(ex, showMessages, "")
      ' -1 marks an exception. Otherwise this is the count returned by gExport.
      iRecs = -1
    End Try

    ' RETURN NUMBER OF RECORDS COPIED INTO TABLE

    Return iRecs

  End Function

  Friend Shared Function ImportRecords(ByRef sourceConn As String, ByRef targTbl As DataTable, ByRef fieldMatchText As String, ByRef recalculateTbl As Boolean, _
                                       ByVal tableName As String, ByVal targFldNames As String, ByVal keyIDFld As String, _
                                       ByVal accessPassword As String, Optional ByVal parentKeyField As String = "", _
                                       Optional ByVal parentKeyID As String = "", Optional ByVal includeFieldLengths As Boolean = False) As Integer

    ' PURPOSE: This code allows for import of an individual table and its two key columns (currently defined to be sourceID and targetID)
    Dim iRecs As Integer = 0
    Try
      ' PURPOSE: The BDFTable (targTbl) is returned with DataSource info and Datatable target records
      iRecs = gImport.ImportRecords(sourceConn, targTbl, fieldMatchText, recalculateTbl, tableName, targFldNames, keyIDFld, accessPassword, _
                                    parentKeyField, parentKeyID, includeFieldLengths)

    Catch ex As Exception
      WriteToLog(ex, False, "")
      ' The failure is logged without a message to the user and returns -1.
      iRecs = -1
    End Try

    ' RETURN NUMBER OF RECORDS IMPORTED
    Return iRecs

  End Function

  Friend Shared Function ExportDataToAccess(ByRef thisTbl As DataTable, ByVal accessDBPath As String, ByVal tableName As String, _
                                      ByVal fieldNames As String, ByVal fieldTypes As String, ByVal fieldLengths As String, _
                                      Optional ByVal showPrompts As Boolean = True, Optional ByVal overrideReplaceOption As String = "") As Integer
    ' PURPOSE: Send incoming table and data (prepped as needed) to Access database using incoming path and table name

    ' NOTE: This loads a new database if not present at default target path; otherwise, it loads a new table and data into existing database
    Dim dbConn As String = ""
    Dim iRecs As Integer = 0
    ' checkExistingKeys True means existing KeyIDs are read and matching rows updated. appendRecs True
    ' means each row gets a new KeyID before it is inserted.
    Dim checkExistingKeys As Boolean = True
    Dim appendRecs As Boolean = False
    Dim replaceOpt As String = ""

    Dim iRet As Integer = 0
    Dim iTrack As Integer = 0

    Try

      ' Step 1: Confirm whether this new datatable is to be appended to an existing table or added as a new table to the database
      If File.Exists(accessDBPath) Then
        dbConn = gDataAccess.CreateConnectionString(accessDBPath, "", False, False, True, False)

        ' NOTE: Several options are possible here:
        '   Replace table and data in the database target file
        '   Append new data to the destination table
        '   Update matching records based on the unique key
        '   CANCEL

        If dbConn.Length > 0 AndAlso gDataOLEDB.TableExists(dbConn, tableName) Then
          ' NOTE: When called from custom code, this will be set, e.g., updating scenario data will have "update" set as the override variable
          If overrideReplaceOption.Length > 0 Then
            replaceOpt = overrideReplaceOption
            ' "update" keeps the key check on and "add" turns on new keys. Any other value turns
            ' both off, and only "replace" drops the table below.
            checkExistingKeys = (replaceOpt = "update")
            appendRecs = (replaceOpt = "add")

          Else
            If showPrompts Then
              MessageBox.Show("The table '" & tableName & "' is already in the database called '" & accessDBPath & "'; please select one of the options in the next message box that describes how to add data to this table.", _
                              "Table Exists", MessageBoxButtons.OK, MessageBoxIcon.Information)

              Dim useroptions As New ArrayList
              useroptions.Add("Replace all records with the current data")
              useroptions.Add("Add all records even if they create duplicates (with new Key)")
              useroptions.Add("Update matching records based on the unique key")

              Dim userOption As String = gDialogs.ShowListBox(useroptions, "", "Choose How To Add These Records To The Database", False, False, False, False)

              If userOption.Length = 0 Then
                ' -5 is returned when the user picks no option or when no schema can be read.
                iRecs = -5
                GoTo GetOut
              End If

              ' The option text's first word, lower-cased, becomes the mode, so "Update matching
              ' records based on the unique key" gives "update", "Add all records..." gives "add"
              ' and "Replace all records..." gives "replace".
              replaceOpt = userOption.Substring(0, userOption.IndexOf(" ")).Trim.ToLower
              checkExistingKeys = (replaceOpt = "update")
              appendRecs = (replaceOpt = "add")

            Else
              ' just replace the table (meant for import programming and control objects/other programming calls)
              replaceOpt = "replace"
            End If
          End If

        End If
      Else
        ' create new Access database for backup data and reset conn string
        checkExistingKeys = False

        ' A new database has no rows to match, so the key check is turned off and every row is
        ' inserted.
        If gDataAccess.CreateDatabase(accessDBPath, "", "", False) Then
          dbConn = gDataAccess.CreateConnectionString(accessDBPath, "", True, False, False, False)
        End If

      End If

      If dbConn.Length > 0 Then
        ' Step 2: Create new table (or update existing one as changes occur)
        ShowProgressBar("Exporting data...")

        ' Without prompts an existing table is always replaced.
        If replaceOpt = "replace" Then
          ' remove the current table's contents from the database
          iRet = gDataOLEDB.ExecuteSchemaUpdateQuery(dbConn, "DROP TABLE " & tableName, False)
          ' Once the drop succeeds the table is empty, so the key check is turned off and every
          ' row is inserted into the table ValidateTable builds again.
          If iRet >= 0 Then
            ' automatically assumed empty
            checkExistingKeys = False
          End If
        End If

        ' NOTE: Field names types and lengths are provided so an updated schema can be input into the table
        If fieldNames.Length = 0 Then
          ' read elements if not provided; otherwise, do not alter schema
          If ReadSchemaFromTable(thisTbl, fieldNames, fieldTypes, fieldLengths, "", False) = False Then
            iRecs = -5
            GoTo GetOut
          End If
        End If

        ' ValidateTable is called with shouldAddTable True before any row is saved.
        If gDataAccess.ValidateTable(dbConn, tableName, fieldNames, fieldTypes, fieldLengths, True, False) Then
          ' Step 3: Add records
          Dim existingKeyTbl As DataTable = Nothing

          ' read the keys already present in the table
          If checkExistingKeys Then
            ' Existing keys are read only when the incoming table has a KeyID column. Otherwise
            ' every row is inserted.
            If thisTbl.Columns.Contains("KeyID") Then
              existingKeyTbl = gDataAccess.ReadDataTable(dbConn, tableName, "SELECT KeyID FROM " & tableName, False)
            End If
          Else
            ' don't care what's in the table; add it with a new keyID
            If appendRecs Then
              ' Append mode stays on only if the incoming table has a KeyID column to overwrite.
              appendRecs = thisTbl.Columns.Contains("KeyID")
            End If
          End If

          Dim isNewRow As Boolean = True
          Dim iRowCnt As String = thisTbl.Rows.Count.ToString

          For iRow As Integer = 0 To thisTbl.Rows.Count - 1
            ' increment progress bar
            ShowProgressBar("Exporting " & (iRow + 1).ToString & "... of " & iRowCnt & "...")

            ' if existingKeyTbl is present then confirm records don't exist by querying it
            isNewRow = True

            ' Step 4: Request code to add records until last one completed
            If checkExistingKeys Then
              ' if existingKeyTbl contains record KeyID then don't process this record
              If existingKeyTbl IsNot Nothing Then
                ' Rows whose KeyID is already in the destination get isNewRow False, and
                ' SaveDataRow then updates them by key instead of inserting them. Single quotes in
                ' the key are doubled so the Select expression stays valid.
                Dim drAry() As DataRow = existingKeyTbl.Select("KeyID = '" & thisTbl.Rows(iRow)("KeyID").ToString.Replace("'", "''") & "'")
                If drAry IsNot Nothing Then
                  If drAry.Length > 0 Then
                    ' record is already in the destination table, based on the key field, so DO NOT ADD to the destination table
                    isNewRow = False
                  End If
                End If
                ' clear object
                drAry = Nothing
              End If
            Else
              If appendRecs Then
                ' In append mode each row gets a fresh key before the insert. This changes the
                ' rows of the caller's table in place.
                thisTbl.Rows(iRow)("KeyID") = CreateUniqueID()
              End If
            End If

            ' Step 5:  Save this row (insert when new, otherwise update by key)
            iTrack = SaveDataRow(thisTbl.Rows(iRow), dbConn, tableName, fieldNames, fieldTypes, isNewRow, False)
            ' Only positive results are counted, so failures (-1, -2) never lower the total.
            If iTrack > 0 Then iRecs += 1
          Next

          ' clear object
          existingKeyTbl = Nothing

        End If
      End If


    Catch ex As Exception
      WriteToLog(ex, showPrompts, "")
      iRecs = -1

    Finally
      ' renormalize screen
      ShowProgressBar("")
    End Try

GetOut:
    Return iRecs

  End Function

#End Region

#Region " Global CONNECTION Routines "

  Friend Shared Function DeleteTable(ByVal connStr As String, ByVal databaseType As String, ByVal tableName As String) As Boolean
    ' NOTE: This code handles the connection string and passes processing OFF to a subordinate class in this Globals collection
    Dim tableDeleted As Boolean = False
    Try
      If databaseType.Length = 0 Then
        databaseType = DatabaseTypeFromConnectionString(connStr, False)
      End If

      Select Case databaseType
        Case FileTypeSQL, FileTypeSQLEXP, FileTypeAccess
          ' NOTE: Parameter override for keyfield type occurs within this subordinate call
          Dim iRet As Integer = ExecuteUpdateQuery(connStr, "DROP TABLE " & tableName, False, False)
          ' DROP TABLE reports no rows, so 0 counts as success. SQLite is not listed and falls to
          ' Case Else.
          tableDeleted = (iRet > -1)

        Case FileTypeBDF
          tableDeleted = gDataBDF.BDFDeleteTable(connStr, tableName)

        Case Else
          tableDeleted = False
      End Select

    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
      tableDeleted = False
    End Try

    Return tableDeleted

  End Function

#End Region

#Region " Global STORED PROCEDURE Routines "

  Friend Shared Function ValidateGlobalStoredProcs(ByVal connStr As String, Optional ByVal recreateIfExists As Boolean = True) As Boolean
    ' PURPOSE: Test connection and add any stored procedures that are pre-defined - global procedures that will apply to all tables (records by table and key, for example.)
    Dim isValid As Boolean = True

    Try
      ' A connection that is not SQL Server has nothing to validate and returns True.
      If IsConnStrSQL(connStr) Then
        isValid = gDataSQL.ValidateGlobalStoredProcs(connStr, recreateIfExists)
      End If

    Catch ex As Exception
      isValid = False
    End Try

    Return isValid
  End Function

  Friend Shared Function ValidateTableStoredProcs(ByVal connStr As String, ByVal navigatorFields As String, ByVal tableName As String, ByVal recreateIfExists As Boolean) As Boolean
    ' PURPOSE: Validate the table-specific procedures that are added to the SQL Server or retrieved for use on a session
    Dim isValid As Boolean = True

    Try
      ' A connection that is not SQL Server returns True without any check.
      If IsConnStrSQL(connStr) Then
        isValid = gDataSQL.ValidateTableStoredProcs(connStr, navigatorFields, tableName, recreateIfExists)
      End If

    Catch ex As Exception
      isValid = False
    End Try

    Return isValid
  End Function

#End Region

#End Region


End Class
