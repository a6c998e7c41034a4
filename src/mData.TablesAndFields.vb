' Builds and reshapes ADO.NET DataTables and the short strings that describe them. Field names,
' field types, widths and formats travel as pipe-delimited lists that are matched by position.
' Type codes are translated to UI labels and to .NET column types, and new tables are made by
' splitting those lists and adding one typed column with a default value per field. Other routines
' build table-name filters for queries, stamp rows with key and audit values, trim or extend
' column sets, split one delimited field into extra rows, and merge duplicate rows into one kept
' row per key combination. Most routines catch their own exceptions, log them, and fall back to an
' empty string, Nothing or False.
Partial Module mData

    ''' <summary>
    ''' Returns a filter that matches any application table name wrapped in the given prefix and
    ''' suffix. For SQL the filter is an IN list. Otherwise it is a chain of LIKE prefix tests. For
    ''' example, tables A|B with prefix tbl and an empty suffix give fieldName IN ('tblA', 'tblB')
    ''' for SQL, or ( fieldName LIKE 'tblA%' OR fieldName LIKE 'tblB%' ) otherwise. Any failure is
    ''' logged and yields an empty string.
    ''' </summary>
    Friend Function CreateAllTablesFilter(ByVal fieldName As String, ByVal tableNamePrefix As String, ByVal tableNameSuffix As String, ByVal isSQL As Boolean) As String
        Dim retFilter As String = ""
        Dim allTables As String = gBase.AppAllTables(True) 'get the app tables with custom tables last
        Dim tblList() As String = allTables.Split("|"c)

        Try

            ' The table list is already split into tblList, so this variable is reused to collect
            ' the filter text.
            allTables = ""

            If isSQL Then
                For cnt As Integer = 0 To tblList.GetUpperBound(0)
                    allTables &= "'" & tableNamePrefix & tblList(cnt) & tableNameSuffix & "', "
                Next
                ' Trim removes the trailing space of the last ', ' separator, so that TrimEnd on
                ' the next line can strip the final comma.
                allTables = allTables.Trim
                allTables = allTables.TrimEnd(New Char() {","c})

                retFilter = fieldName & " IN (" & allTables & ")"
            Else
                For cnt As Integer = 0 To tblList.GetUpperBound(0)
                    allTables &= fieldName & " LIKE '" & tableNamePrefix & tblList(cnt) & tableNameSuffix & "%' OR "
                Next

                allTables = allTables.Trim
                ' The loop leaves a trailing ' OR '. After Trim the text ends in OR, which is cut
                ' off before the remainder is trimmed again.
                If allTables.EndsWith("OR") Then
                    allTables = allTables.Substring(0, allTables.Length - 2).Trim
                End If

                retFilter = " ( " & allTables & " ) "
            End If

        Catch ex As Exception
            retFilter = ""
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return retFilter

    End Function

    ''' <summary>
    ''' Maps a stored field type code to its UI label by position, taking the entry in FLDTYPES_UI
    ''' at the same index as the match in FLDTYPES_ALL. An unmatched code is returned unchanged. If
    ''' the UI list is too short for the matched index, the caught index error yields an empty
    ''' string.
    ''' </summary>
    Friend Function ConvertFieldTypeToUIName(ByVal fieldType As String) As String
        Dim uiTypeName As String = fieldType
        Dim TypeList() As String = FLDTYPES_ALL.Split("|"c)
        Dim UIList() As String = FLDTYPES_UI.Split("|"c)

        Try
            For cnt As Integer = 0 To TypeList.GetUpperBound(0)
                If TypeList(cnt) = fieldType Then
                    uiTypeName = UIList(cnt)
                    Exit For
                End If
            Next
        Catch ex As Exception
            uiTypeName = ""
        Finally
            TypeList = Nothing
            UIList = Nothing
        End Try

        Return uiTypeName
    End Function

    ''' <summary>
    ''' Does the reverse of ConvertFieldTypeToUIName: it finds the label in the UI list and returns
    ''' the code at the same position. An unknown label comes back unchanged. The loop is bounded by
    ''' the type list, so a shorter UI list raises an index error that yields an empty string.
    ''' </summary>
    Friend Function ConvertUINameToFieldType(ByVal uiTypeName As String) As String
        Dim fieldType As String = uiTypeName
        Dim TypeList() As String = FLDTYPES_ALL.Split("|"c)
        Dim UIList() As String = FLDTYPES_UI.Split("|"c)

        Try
            For cnt As Integer = 0 To TypeList.GetUpperBound(0)
                If UIList(cnt) = uiTypeName Then
                    fieldType = TypeList(cnt)
                    Exit For
                End If
            Next
        Catch ex As Exception
            fieldType = ""
        Finally
            TypeList = Nothing
            UIList = Nothing
        End Try

        Return fieldType
    End Function

    ''' <summary>
    ''' Returns True only when the column exists and holds a value that is neither Nothing nor
    ''' DBNull. A column name the row does not have throws inside the Try and is reported as False.
    ''' </summary>
    Friend Function FieldHasValue(ByRef dRow As DataRow, ByVal fieldName As String) As Boolean
        Dim retBool As Boolean = False

        Try
            If dRow(fieldName) IsNot Nothing Then
                If dRow(fieldName) IsNot DBNull.Value Then
                    retBool = True
                End If
            End If
        Catch ex As Exception
            retBool = False
        End Try

        Return retBool
    End Function

    ''' <summary>
    ''' Appends one width and one format per column, in column order, to the pipe lists passed in,
    ''' so callers normally pass empty strings. Widths come from the translated type: dates 90, text
    ''' and image 120, memo 200, anything else 100. For example, a date column followed by a memo
    ''' column adds 90|200. Returns False when the table is Nothing or after a logged error.
    ''' </summary>
    Friend Function CalculateDefaultWidthsFormats(ByRef thisTbl As DataTable, ByRef columnWidths As String, ByRef columnFormats As String, ByVal excludeSysFlds As Boolean) As Boolean
        Dim retBool As Boolean = False
        Dim ignoreTheseFields() As String = SystemFields.Split(CChar("|"))

        Try
            If thisTbl IsNot Nothing Then
                Dim fldName As String
                For fldCount As Integer = 0 To thisTbl.Columns.Count - 1
                    fldName = thisTbl.Columns(fldCount).ColumnName
                    ' When excludeSysFlds is set, system fields get no entry, so the two lists
                    ' line up with the remaining columns only.
                    If excludeSysFlds And ignoreTheseFields.Contains(fldName) Then Continue For

                    Dim fldType As String = thisTbl.Columns(fldCount).DataType.ToString
                    ' The same translator returns the custom type code when passed False and the
                    ' display format when passed True.
                    Dim custType As String = mData.TranslateSystemTypeToCustom(fldType, False)
                    Dim fldFormat As String = mData.TranslateSystemTypeToCustom(fldType, True)
                    Dim fldWidth As String = "100"
                    Select Case custType
                        Case FLDTYPE_DATE
                            fldWidth = "90"
                        Case FLDTYPE_VARCHAR, FLDTYPE_IMAGE
                            fldWidth = "120"
                        Case FLDTYPE_MEMO
                            fldWidth = "200"
                    End Select
                    columnWidths &= fldWidth & "|"
                    columnFormats &= fldFormat & "|"
                Next

                ' Drops the trailing pipe left by the loop from each list.
                columnWidths = columnWidths.Substring(0, columnWidths.Length - 1)
                columnFormats = columnFormats.Substring(0, columnFormats.Length - 1)
                retBool = True

            End If
        Catch ex As Exception
            gLogs.WriteErrorLog("CalculateDefaultWidthsFormats" & vbCrLf & ex.Message, ex.ToString, True)
            retBool = False
        Finally
            ignoreTheseFields = Nothing
        End Try

        Return retBool
    End Function

    ''' <summary>
    ''' Returns a SET-clause fragment that marks a row as edited by the current user. EditDate is
    ''' written as a UTC OLE Automation date number. It is formatted with the invariant culture, so
    ''' the decimal separator is a period whatever the machine's regional settings.
    ''' </summary>
    Friend Function SystemFieldUpdateQry() As String
        Dim retStr As String = "IsEdited = 'Yes', " &
                "Editor = '" & gBase.UserKeyID() & "', " &
                "EditDate = " & Date.Now.ToUniversalTime.ToOADate.ToString(System.Globalization.CultureInfo.InvariantCulture)
        Return retStr
    End Function

    ''' <summary>
    ''' Returns a new GUID in uppercase with the hyphens removed, which leaves 32 hexadecimal
    ''' characters.
    ''' </summary>
    Friend Function CreateUniqueID() As String
        Dim retStr As String = System.Guid.NewGuid.ToString.ToUpper
        Return retStr.Replace("-", "")
    End Function

    ''' <summary>
    ''' Returns True when the value falls outside the 32-bit signed range and so needs a 64-bit
    ''' column. For example, 3000000000 gives True and -5 gives False.
    ''' </summary>
    Friend Function IsBigInt(ByVal testValue As Long) As Boolean
        Dim retBool As Boolean = False

        Try
            If testValue < -2147483648 Or testValue > 2147483647 Then
                retBool = True
            End If
        Catch ex As Exception
            retBool = True
        End Try

        Return retBool
    End Function

    ''' <summary>
    ''' Recognises the OLE DB SQL Server providers with a case-insensitive substring test. The text
    ''' must read PROVIDER= followed directly by the provider name, so spaces around the equals sign
    ''' do not match.
    ''' </summary>
    Friend Function IsConnStrSQL(ByVal connString As String) As Boolean
        Return connString.ToUpper.Contains("PROVIDER=SQLOLEDB") Or connString.ToUpper.Contains("PROVIDER=MSOLEDBSQL")
    End Function

    Friend Function IsConnStrSQLIte(ByVal connString As String) As Boolean
        ' The connection string is lowercased before the search, so a match also depends on the
        ' SQLite extension constant being lowercase.
        Return connString.ToLower.Contains(gDataSQLite.SQLite_DB_EXT)
    End Function

    ''' <summary>
    ''' Splits the pipe-delimited name and type lists and passes them to the array overload, which
    ''' pairs them by position.
    ''' </summary>
    Friend Function CreateEmptyTable(ByRef fldNames As String, ByRef fldTypes As String, ByVal tableName As String, Optional ByVal isXMLTable As Boolean = False) As DataTable
        Dim retTable As DataTable = Nothing
        Dim fieldList() As String = fldNames.Split("|"c)
        Dim typeList() As String = fldTypes.Split("|"c)

        Try
            retTable = CreateEmptyTable(fieldList, typeList, tableName, isXMLTable)

        Catch ex As Exception
            mData.WriteToLog(ex, True, "")
        Finally
            fieldList = Nothing
            typeList = Nothing
        End Try

        Return retTable
    End Function

    ''' <summary>
    ''' Creates a table named tableName, or Table1 when the name is empty, and adds one typed column
    ''' per non-empty field name. Returns Nothing when the field array is Nothing or any step
    ''' throws.
    ''' </summary>
    Friend Function CreateEmptyTable(ByRef flds() As String, ByRef typs() As String, ByVal tableName As String, Optional ByVal isXMLTable As Boolean = False) As DataTable
        Dim retTable As DataTable = Nothing

        Try

            If tableName.Length = 0 Then tableName = "Table1"

            If flds IsNot Nothing Then
                retTable = New DataTable
                retTable.TableName = tableName

                AppendFieldsToTable(retTable, flds, typs, tableName, "", isXMLTable)

            End If

        Catch ex As Exception
            retTable = Nothing
        End Try

        Return retTable
    End Function

    ''' <summary>
    ''' Fills the standard system columns of a new row: a fresh unique key, active and not deleted,
    ''' not edited, a UTC OLE Automation edit date and the current user's key. The row must already
    ''' contain these columns. A Nothing row is ignored.
    ''' </summary>
    Friend Sub AddSystemDefaultsToDataRow(ByRef dRow As DataRow)
        'CALL before adding the data row to the table - can not be called "in-line"
        If dRow IsNot Nothing Then
            dRow(FLD_KEYID) = CreateUniqueID()
            dRow(FLD_ACTIVE) = "Yes"
            dRow(FLD_DELETE) = "No"

            dRow(FLD_EDITED) = "No"
            dRow(FLD_EDITDATE) = Date.Now.ToUniversalTime.ToOADate
            dRow(FLD_EDITOR) = gBase.UserKeyID
        End If
    End Sub

    ''' <summary>
    ''' Adds a column for each non-empty name in flds that the table does not already have, taking
    ''' its type from typs at the same index. Columns that already exist are left as they are. When
    ''' tableName is empty or either object is Nothing, nothing is added and True is returned. If a
    ''' step throws, for example when typs has fewer entries than flds, the error is logged, False
    ''' is returned and columns already added stay.
    ''' </summary>
    Friend Function AppendFieldsToTable(ByRef dtTable As DataTable, ByRef flds() As String, ByRef typs() As String, ByVal tableName As String, Optional ByVal dupTblName As String = "", Optional ByVal isXMLTable As Boolean = False) As Boolean
        Dim retBool As Boolean = True
        Dim fldList As String = ""
        Dim fldNum As Integer = 0

        Try
            If tableName.Length > 0 And flds IsNot Nothing And dtTable IsNot Nothing Then
                For fldNum = 0 To flds.GetUpperBound(0)
                    Dim fldName As String = flds(fldNum)
                    If fldName.Length > 0 Then
                        Dim newField As Boolean = (Not (dtTable.Columns.Contains(fldName)))
                        If Not newField Then
                            If dupTblName.Length > 0 Then fldName = dupTblName & "." & fldName
                        End If

                        If newField Then AppendNewFieldToTable(dtTable, fldName, typs(fldNum), isXMLTable)
                    End If
                Next

            End If
        Catch ex As Exception
            retBool = False
            mData.WriteToLog(ex, True, "")
        End Try

        Return retBool
    End Function

    ''' <summary>
    ''' Maps a field type code to a .NET column type, then sets a default value: 0 for the numeric
    ''' codes, an empty string for text and memo, and DBNull for everything else. Unknown codes
    ''' become string columns. Adding a name the table already has throws, which is logged and
    ''' returns False.
    ''' </summary>
    Friend Function AppendNewFieldToTable(ByRef dtTable As DataTable, ByVal fldName As String, ByVal fldType As String, Optional ByVal isXMLTable As Boolean = False) As Boolean
        Dim retBool As Boolean = False
        Dim fldNum As Integer = 0

        Try
            Dim strType As String = ""

            Select Case fldType
                Case FLDTYPE_INT
                    strType = "System.Int32"
                Case FLDTYPE_BIGINT
                    strType = "System.Int64"
                Case FLDTYPE_NUMERIC
                    strType = "System.Decimal"
                Case FLDTYPE_DATE
                    strType = "System.DateTime"
                Case FLDTYPE_IMAGE
                    ' XML tables hold image data as text rather than as a byte array.
                    If isXMLTable Then
                        strType = "System.String"
                    Else
                        strType = "System.Byte[]"
                    End If
                Case Else
                    strType = "System.String"
            End Select

            ' System.Type.GetType can resolve these short names without an assembly because they
            ' are all core library types.
            Dim myColumn As New System.Data.DataColumn(fldName, System.Type.GetType(strType))
            Select Case fldType
                Case FLDTYPE_INT, FLDTYPE_BIGINT, FLDTYPE_NUMERIC
                    myColumn.DefaultValue = 0
                Case FLDTYPE_VARCHAR, FLDTYPE_MEMO
                    myColumn.DefaultValue = ""
                Case Else
                    myColumn.DefaultValue = DBNull.Value
            End Select

            dtTable.Columns.Add(myColumn)

            retBool = True
        Catch ex As Exception
            retBool = False
            mData.WriteToLog(ex, True, "")
        End Try

        Return retBool
    End Function

    ''' <summary>
    ''' Builds the reduced field and type lists a navigator needs. It starts with the key, delete
    ''' flag, active flag and navigator field, all as text, then adds the duplicate-check and parent
    ''' key fields. After those come any colour, filter and sort fields that appear in the full
    ''' list. Results go back through lstFlds and lstTyps, which are set only when no exception
    ''' occurs.
    ''' </summary>
    Friend Function ConcatenateNavigatorFields(ByRef lstFlds As String, ByRef lstTyps As String, ByVal navigatorFld As String, ByVal parentKeyFld As String, ByVal dupCheckFld As String, ByVal colorFields As String, ByVal filterFlds As String, _
                                               ByVal defaultSort As String, ByVal fldNames As String, ByVal fldTypes As String) As String
        Dim retBool As Boolean = True
        Dim strFields As String = ""
        Dim strTypes As String = ""
        ' fldNames and fldTypes are the full parallel lists used to look up the type of each extra
        ' field.
        Dim strFieldList() As String = fldNames.Split("|"c)
        Dim strTypeLIST() As String = fldTypes.Split("|"c)
        Dim lstStyl() As String = Nothing
        Dim fldNum As Integer = 0

        Try

            'standard fields
            strFields = FLD_KEYID & "|" & FLD_DELETE & "|" & FLD_ACTIVE & "|" & navigatorFld
            strTypes = FLDTYPE_VARCHAR & "|" & FLDTYPE_VARCHAR & "|" & FLDTYPE_VARCHAR & "|" & _
                        FLDTYPE_VARCHAR

            ' The duplicate-check field is added only when it differs from the navigator field,
            ' which is already in the list.
            If dupCheckFld <> navigatorFld Then
                strFields &= "|" & dupCheckFld
                strTypes &= "|" & FLDTYPE_VARCHAR
            End If

            If parentKeyFld.Length > 0 Then
                strFields &= "|" & parentKeyFld
                strTypes &= "|" & FLDTYPE_VARCHAR
            End If

            If colorFields.Length > 0 Then
                lstStyl = colorFields.Split("|"c)
                For Each fldName As String In lstStyl
                    ' Looks for the pipe-prefixed name in the text built so far, so a field is not
                    ' added twice. A field missing from the full list is skipped, which keeps
                    ' names and types paired.
                    If Not strFields.Contains("|" & fldName) Then
                        For fldNum = 0 To strFieldList.GetUpperBound(0)
                            If strFieldList(fldNum) = fldName Then
                                strFields &= "|" & fldName
                                strTypes &= "|" & strTypeLIST(fldNum)
                                Exit For
                            End If
                        Next
                    End If
                Next
                lstStyl = Nothing
            End If

            ' Empty entries, from an empty filter string or doubled pipes, are skipped below.
            lstStyl = filterFlds.Split("|"c)
            For Each fldName As String In lstStyl
                If fldName.Length > 0 Then
                    If Not strFields.Contains("|" & fldName) Then
                        For fldNum = 0 To strFieldList.GetUpperBound(0)
                            If strFieldList(fldNum) = fldName Then
                                strFields &= "|" & fldName
                                strTypes &= "|" & strTypeLIST(fldNum)
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next
            lstStyl = Nothing

            ' Strips the sort direction words and splits the clause on commas. For example,
            ' 'LastName DESC, City' gives LastName and City, and each is trimmed before lookup.
            If defaultSort.Length > 0 Then
                defaultSort = defaultSort.Replace("ASC", "")
                defaultSort = defaultSort.Replace("DESC", "")
                lstStyl = defaultSort.Split(","c)
                For Each fldName As String In lstStyl
                    fldName = fldName.Trim
                    If fldName.Length > 0 Then
                        If Not strFields.Contains("|" & fldName) Then
                            For fldNum = 0 To strFieldList.GetUpperBound(0)
                                If strFieldList(fldNum) = fldName Then
                                    strFields &= "|" & fldName
                                    strTypes &= "|" & strTypeLIST(fldNum)
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                Next
                lstStyl = Nothing
            End If

            lstFlds = strFields
            lstTyps = strTypes

        Catch ex As Exception
            mData.WriteToLog(ex, True, "")

        Finally
            strFieldList = Nothing
            strTypeLIST = Nothing
        End Try

        Return CStr(retBool)
    End Function

    ''' <summary>
    ''' Merges rows that share the same values in the duplicate-check fields, keeping the first row
    ''' of each group in sortText order. Returns the keyFld values of the discarded rows and fills
    ''' keepList with the keyFld of each kept row. When duplicates are found, the caller's table
    ''' reference is replaced. Optionally the kept row receives the totals of the group's numeric
    ''' columns, or else the distinct non-empty keyFld values joined with '; '. On error the
    ''' returned list is emptied and the exception logged.
    ''' </summary>
    Friend Function DeDuplicateTable(ByRef dtTbl As DataTable, ByRef keepList As ArrayList, ByVal chkDupFlds As String, ByVal keyFld As String, ByVal sortText As String, Optional ByVal showMessages As Boolean = True, Optional ByVal sumNumberFields As Boolean = False, Optional ByVal concatenateTextFields As Boolean = False) As ArrayList
        'This is dynamic to allow for multiple fields vs just hard-coding the fields
        Dim retList As New ArrayList
        Dim sourceTable As DataTable = Nothing
        Dim destinTable As DataTable = Nothing
        Dim flagCnt As Integer = 0
        Dim lstDupFlds() As String = Nothing
        Dim lstDupTyps() As String = Nothing
        Dim lstSumFlds() As String = Nothing
        Dim sumFlds() As Object = Nothing
        Dim strNAV As String = keyFld
        Dim fldNames() As String = Nothing
        Dim sumCnt As Integer = 0

        Try
            ' keepList is replaced by a fresh list, discarding whatever the caller passed in.
            keepList = New ArrayList

            If dtTbl IsNot Nothing Then
                If dtTbl.Rows.Count > 0 Then
                    ' The check fields may be separated by semicolons, with or without a following
                    ' space, or by pipes. A single name is used as it is. Semicolons take
                    ' precedence when both separators appear.
                    If chkDupFlds.Contains(";") Then
                        chkDupFlds = chkDupFlds.Replace("; ", ";")
                        lstDupFlds = chkDupFlds.Split(";"c)
                    ElseIf chkDupFlds.Contains("|") Then
                        lstDupFlds = chkDupFlds.Split("|"c)
                    Else
                        ReDim lstDupFlds(0)
                        lstDupFlds(0) = chkDupFlds
                    End If

                    ' Each check field is treated as text until a matching column supplies its
                    ' real type below. That type decides how the field's value is quoted in the
                    ' row filter.
                    ReDim lstDupTyps(lstDupFlds.GetUpperBound(0))
                    For i As Integer = 0 To lstDupTyps.GetUpperBound(0)
                        lstDupTyps(i) = mData.FLDTYPE_VARCHAR
                    Next
                    ' Both sum arrays start with one empty entry. sumCnt starts at -1, so the
                    ' first numeric column found overwrites index 0.
                    ReDim sumFlds(0) : sumFlds(0) = ""
                    ReDim lstSumFlds(0) : lstSumFlds(0) = ""

                    'clone the table and clear the row data to be used for the merge
                    destinTable = dtTbl.Copy
                    destinTable.Rows.Clear()

                    sumCnt = -1
                    ' Column names are stored in order so that each kept row can be copied field
                    ' by field into the destination table.
                    ReDim fldNames(dtTbl.Columns.Count - 1)
                    For fldCnt As Integer = 0 To dtTbl.Columns.Count - 1
                        Dim fldName As String = dtTbl.Columns(fldCnt).ColumnName
                        fldNames(fldCnt) = fldName
                        Dim fldType As String = dtTbl.Columns(fldCnt).DataType.ToString
                        fldType = TranslateSystemTypeToCustom(fldType, False)

                        For duCnt As Integer = 0 To lstDupFlds.GetUpperBound(0)
                            If lstDupFlds(duCnt) = fldName Then
                                lstDupTyps(duCnt) = fldType
                                Exit For
                            End If
                        Next

                        ' Only numeric columns that are not duplicate-check fields are summed,
                        ' since the check fields are identical within a group.
                        If sumNumberFields And Not lstDupFlds.Contains(fldName) Then
                            Select Case fldType
                                Case FLDTYPE_BIGINT, FLDTYPE_INT, FLDTYPE_NUMERIC 'add these to the master sumFlds() list
                                    sumCnt += 1
                                    ReDim Preserve lstSumFlds(sumCnt)
                                    lstSumFlds(sumCnt) = fldName
                                    ReDim Preserve sumFlds(sumCnt)
                                    sumFlds(sumCnt) = 0
                                Case Else

                            End Select


                        End If
                    Next

                    ' ToTable with distinct set to True returns one row per unique combination of
                    ' the check fields. The difference from the full row count is therefore the
                    ' number of rows to drop. For example, 10 rows with 7 distinct combinations
                    ' give 3.
                    sourceTable = dtTbl.DefaultView.ToTable(True, lstDupFlds)
                    If sourceTable IsNot Nothing Then
                        flagCnt = dtTbl.Rows.Count - sourceTable.Rows.Count
                        If flagCnt > 0 Then
                            Dim keepGoing As Boolean = True
                            Dim tempTxt As String = ""
                            If showMessages Then
                                If sortText.Length > 0 Then
                                    'NOTE: the order of precedence is controlled by the SORT order (first one on the list to be kept)
                                    tempTxt = ". NOTE: the OLDEST record will be kept (first one created) "
                                    ' The message only looks for ' DESC' in the sort text. Any
                                    ' other sort is described as keeping the oldest record.
                                    If sortText.ToUpper.Contains(" DESC") Then
                                        tempTxt = ". NOTE: the LAST record will be kept (newest one) "
                                    End If

                                    ' Pipe lists and bare semicolon lists are rewritten with '; '
                                    ' so the message reads naturally. This happens only when a
                                    ' sort is given.
                                    If chkDupFlds.Contains("|") Then
                                        chkDupFlds = chkDupFlds.Replace("|", "; ")
                                    ElseIf chkDupFlds.Contains("; ") Then
                                        'do nothing
                                    ElseIf chkDupFlds.Contains(";") Then
                                        chkDupFlds = chkDupFlds.Replace(";", "; ")
                                    End If
                                End If


                                keepGoing = MessageBox.Show("We found " & FormatNumber(flagCnt, 0) &
                                            " duplicate records in the current data set based on " & chkDupFlds & "  field(s)" & tempTxt & "... do you want to delete the duplicates?", "Remove Duplicates?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes
                            End If

                            If keepGoing Then
                                ' Each distinct combination becomes a DataTable.Select filter that
                                ' ANDs one test per check field. For example: Name = 'O''Neil' AND
                                ' Qty = 5 AND [Start Date] = #...#.
                                For rowCnt As Integer = 0 To sourceTable.Rows.Count - 1
                                    'build the filter string which is the fields in the sourceTable
                                    Dim qryStr As String = ""
                                    For dupCnt As Integer = 0 To lstDupFlds.GetUpperBound(0)
                                        Dim fldName As String = lstDupFlds(dupCnt)
                                        Dim fldText As String = sourceTable.Rows(rowCnt).Item(fldName).ToString
                                        ' Apostrophes are doubled so a text value cannot end the
                                        ' quoted literal early.
                                        fldText = fldText.Replace("'", "''")

                                        'if the field name has a space, need to wrap it in brackets []
                                        If fldName.Contains(" ") Then fldName = "[" & fldName & "]"

                                        Dim tempStr As String
                                        ' Numbers are left bare, dates are wrapped in # as the
                                        ' DataTable expression syntax requires, and all other
                                        ' values are quoted.
                                        Select Case lstDupTyps(dupCnt)
                                            Case FLDTYPE_BIGINT, FLDTYPE_INT, FLDTYPE_NUMERIC
                                                'if the type is a number (int), remove any single quotes, dates
                                                'e.g. ProjNum = 12345
                                            Case FLDTYPE_DATE
                                                fldText = fldText.Replace("'", "''")
                                                fldText = "#" & fldText & "#"
                                            Case Else
                                                fldText = "'" & fldText & "'"
                                        End Select
                                        tempStr = fldName & " = " & fldText

                                        'need to handle null/blank date fields so we do not get a "type mismatch" error
                                        If lstDupTyps(dupCnt) = FLDTYPE_DATE Then
                                            ' An empty date becomes the text ##, so its test is
                                            ' replaced with an IS NULL test.
                                            If fldText = "##" Then tempStr = fldName & " IS NULL"
                                        End If

                                        'check the fields in THIS record for duplicates
                                        If qryStr.Length > 0 Then
                                            qryStr &= " AND " & tempStr
                                        Else
                                            qryStr = tempStr
                                        End If
                                    Next

                                    ' Rows come back in sortText order, which decides which row of
                                    ' the group survives. Index 0 is kept and the rest are
                                    ' discarded.
                                    Dim foundRows() As DataRow = dtTbl.Select(qryStr, sortText)
                                    If foundRows IsNot Nothing Then
                                        If foundRows.Length > 0 Then
                                            keepList.Add(foundRows(0)(keyFld).ToString)

                                            If foundRows.Length > 1 Then
                                                'add the NOT KEEP records to the not-keep list
                                                gWait.ShowProgressBar("Checking..." & rowCnt.ToString & "...")
                                                For i As Integer = 1 To foundRows.GetUpperBound(0)
                                                    retList.Add(foundRows(i)(keyFld).ToString)
                                                Next

                                                'if we are summing em up, do it now for the numeric fields
                                                If sumNumberFields Then
                                                    'clear the cumulative list of sum fields
                                                    For sCnt As Integer = 0 To lstSumFlds.GetUpperBound(0)
                                                        sumFlds(sCnt) = 0
                                                    Next

                                                    For sCnt As Integer = 0 To foundRows.GetUpperBound(0)
                                                        For sFld As Integer = 0 To lstSumFlds.GetUpperBound(0)
                                                            Dim rowValu As Object = foundRows(sCnt).Item(lstSumFlds(sFld))
                                                            If IsNumeric(rowValu) Then sumFlds(sFld) += rowValu
                                                        Next
                                                    Next

                                                    'put the grand totals from the sumFlds array in the first record
                                                    foundRows(0).BeginEdit()
                                                    ' The totals are written into the kept row of the
                                                    ' source table itself, before that row is copied
                                                    ' into the destination table.
                                                    For sFld As Integer = 0 To lstSumFlds.GetUpperBound(0)
                                                        foundRows(0).Item(lstSumFlds(sFld)) = sumFlds(sFld)
                                                    Next
                                                    foundRows(0).EndEdit()

                                                ElseIf concatenateTextFields Then
                                                    'this ONLY uses the keyFld, which is usually a 100% TEXT field (say the KeyID (AGUID), and NOT a text field in an external table that happens to have many dup values)
                                                    'instead, concatenate the field - weed out duplicates, weed out blanks, separate w/ semi colon
                                                    ' takes the keyID field's values and compiles them into one string
                                                    Dim newVals As String = ""
                                                    Dim ValCtr As Integer = 0
                                                    Dim ValList() As String = Nothing
                                                    'This loop goes through the records created with the filter and concatenates
                                                    'the keyFld into a single new string var
                                                    ValCtr = -1
                                                    ReDim ValList(0)
                                                    ' ValList starts with one empty slot and ValCtr at
                                                    ' -1, so the first value overwrites slot 0. For
                                                    ' example, values A, blank, A, B become 'A; B'. If
                                                    ' every value is blank, the kept row gets an empty
                                                    ' string.
                                                    For i As Integer = 0 To foundRows.GetUpperBound(0)
                                                        Dim nextVal As String = foundRows(i)(strNAV).ToString
                                                        If nextVal.Length > 0 Then
                                                            If Not ValList.Contains(nextVal) Then
                                                                ValCtr += 1
                                                                ReDim Preserve ValList(ValCtr)
                                                                ValList(ValCtr) = nextVal
                                                            End If
                                                        End If
                                                    Next
                                                    newVals = String.Join("; ", ValList) ' append the list items separating with a semi colon
                                                    ValList = Nothing
                                                    'put the new string in the first record and save it
                                                    foundRows(0).BeginEdit()
                                                    foundRows(0).Item(strNAV) = newVals
                                                    foundRows(0).EndEdit()

                                                End If

                                            End If
                                            'now put the first one into the COPY table for Later merge and the next (i) one into the removed list
                                            Dim newRow As DataRow = destinTable.NewRow
                                            'cycle thru' all the fields and copy to the NEW table (so any filtering will be in effect)
                                            For fldCnt As Integer = 0 To fldNames.GetUpperBound(0)
                                                ' Copying by column name is what carries any sum or
                                                ' concatenation, made on the kept source row, into
                                                ' the result table.
                                                newRow(fldNames(fldCnt)) = foundRows(0).Item(fldNames(fldCnt))
                                            Next
                                            destinTable.Rows.Add(newRow)
                                        End If
                                    End If
                                    foundRows = Nothing
                                Next
                            End If
                        End If
                    End If

                    ' With no duplicates, the caller's table is left untouched. Otherwise the
                    ' caller's reference is replaced by a copy of the destination table of kept
                    ' rows.
                    If flagCnt = 0 Then
                        If showMessages Then MessageBox.Show("There are NO duplicate records based on the " & chkDupFlds & " field(s).", "No Duplicates Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Else
                        'if we get this far, I'm pretty sure we are good to put the new, deduped table into the original to remove dups
                        dtTbl = destinTable.Copy
                    End If
                End If
            End If

        Catch ex As Exception
            retList.Clear()
            gLogs.WriteToLog(ex, showMessages, "")
        Finally
            ' The progress display is cleared in every case, including after an error.
            gWait.ShowProgressBar("")
            lstDupFlds = Nothing
            lstSumFlds = Nothing
            sumFlds = Nothing
            destinTable = Nothing
            sourceTable = Nothing
        End Try

        Return retList
    End Function

    ''' <summary>
    ''' Expands a delimited value into several rows. The original row keeps the first trimmed piece.
    ''' Each further piece gets a new row that copies the other columns, with a fresh key when a
    ''' KeyID column exists. For example, a row whose value is 'red; blue;green', with delimiter
    ''' ';', keeps 'red' and gains rows for 'blue' and 'green'. Rows with an empty value or no
    ''' delimiter stay as they are. New rows are collected in a separate table and merged in at the
    ''' end, so the loop never visits rows it added.
    ''' </summary>
    Friend Sub SplitFieldByDelimiter(ByRef thisTbl As DataTable, ByVal fieldName As String, ByVal fieldDelimiter As String)
        Dim splitTable As DataTable = Nothing
        Dim rowNum As Integer = 0
        Dim valCnt As Integer = 0
        Dim fldNum As Integer = 0

        Try
            If thisTbl IsNot Nothing Then
                'make sure the field is in the table
                If thisTbl.Columns.Contains(fieldName) Then

                    'create a copy of the table to be used for the merge
                    splitTable = thisTbl.Copy
                    splitTable.Rows.Clear()

                    For rowNum = 0 To thisTbl.Rows.Count - 1
                        Dim strVals As String = thisTbl.Rows(rowNum).Item(fieldName).ToString
                        'split the string by the delimiter

                        If strVals.Length > 0 Then
                            If strVals.Contains(fieldDelimiter) Then
                                ' CChar keeps only the first character of fieldDelimiter, so a
                                ' multi-character delimiter is detected as a whole but split on
                                ' its first character.
                                Dim valList() As String = strVals.Split(CChar(fieldDelimiter))
                                'make the first record have the first value AND add records as we progress through the list for the remaining values
                                For valCnt = 0 To valList.GetUpperBound(0)
                                    If valCnt = 0 Then
                                        'just update the current record to the first value
                                        thisTbl.Rows(rowNum).BeginEdit()
                                        thisTbl.Rows(rowNum).Item(fieldName) = valList(valCnt).Trim
                                        thisTbl.Rows(rowNum).EndEdit()
                                    Else
                                        'add a new record for this value (and any subsequent values)
                                        Dim newRow As DataRow = splitTable.NewRow
                                        For fldNum = 0 To splitTable.Columns.Count - 1
                                            Dim fldName1 As String = splitTable.Columns(fldNum).ColumnName
                                            ' The key column is matched by the literal name KeyID.
                                            ' Every other column except the split field copies the
                                            ' original row's value.
                                            If fldName1 = "KeyID" Then
                                                newRow(fldName1) = CreateUniqueID() 'create a NEW keyID for the NEW child record
                                            ElseIf fldName1 = fieldName Then
                                                newRow(fldName1) = valList(valCnt).Trim 'enter the value from the list
                                            Else
                                                'assign the current table's other column's values to the new record we are creating
                                                newRow(fldName1) = thisTbl.Rows(rowNum).Item(fldName1) 'keep the contents of the other fields
                                            End If
                                        Next
                                        splitTable.Rows.Add(newRow) 'add the NEW child record to the new table
                                        newRow = Nothing
                                    End If
                                Next
                            End If
                        End If
                    Next
                    If splitTable.Rows.Count > 0 Then
                        'if we get this far, I'm pretty sure we are good to merge the new table into the original
                        thisTbl.Merge(splitTable, True, MissingSchemaAction.Add)
                    End If
                End If
            End If

        Catch ex As Exception
            mData.WriteToLog(ex, True, "")
        Finally
            splitTable = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Keeps only the columns named in flds and removes every other column, matching names exactly.
    ''' The loop runs from the last column down, so removing one does not shift the columns still to
    ''' be visited. If a removal throws, for example for a column a constraint still uses, the error
    ''' is logged and False is returned.
    ''' </summary>
    Friend Function RemoveFieldsFromTable(ByRef dtTable As DataTable, ByRef flds() As String, Optional ByVal isXMLTable As Boolean = False) As Boolean
        Dim retBool As Boolean = True
        Dim fldNum As Integer = 0

        Try

            If flds IsNot Nothing And dtTable IsNot Nothing Then
                For fldNum = dtTable.Columns.Count - 1 To 0 Step -1
                    Dim fldName As String = dtTable.Columns(fldNum).ColumnName
                    If fldName.Length > 0 Then
                        If Not flds.Contains(fldName) Then
                            dtTable.Columns.Remove(fldName)
                        End If
                    End If
                Next
            End If

        Catch ex As Exception
            retBool = False
            mData.WriteToLog(ex, True, "")
        End Try

        Return retBool
    End Function

End Module
