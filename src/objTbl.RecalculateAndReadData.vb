' Runs batch updates, formula recalculation and data reads for one table object. Reads build SQL
' SELECT text from the pipe-delimited field lists plus user, additional and security filters, then
' pass it with a stored-procedure name to gData.ReadDataTable. The batch methods read a filtered
' DataTable through ReadTableData, change or validate each row, and write it back through
' SaveDataRow, counting rows whose save result is positive. The recalculation methods split
' _fldNames, _fldTypes, _fldFormats and _fldCalcs into parallel arrays for
' gCalcs.CalculateFormulas, so these strings must keep the same number of entries in the same
' order. ResaveTable sets _isImporting and _isBatchEditing and clears _checkDuplicates for its
' loop, and restores them in its Finally block.
Partial Friend Class objTbl
    'CONSTANTS AND PROPERTIES

    '=====================================================================
    '===== FIELD LISTS
    '=====================================================================


    '=====================================================================
    '===== CHILD CLASSES
    '=====================================================================

    '=====================================================================
    '===== BATCH UPDATES
    '=====================================================================
    Private Function UpdateTextFormat(filterText As String, columnList As ArrayList, formatText As String) As Boolean
        ' isUpdated becomes True once any row save returns a positive count; updatedCount keeps
        ' the running total for the log message.
        Dim isUpdated As Boolean = False
        Dim findText As String = ""
        Dim replaceText As String = ""
        Dim updatedCount As Integer = 0
        Dim x As Integer = 0
        Dim y As Integer = 0

        Try
            ' An empty column list skips the read entirely, so nothing is saved and False is
            ' returned.
            If columnList.Count > 0 Then
                ' Reads full rows (all _fldNames columns, so any column in columnList can be
                ' indexed), with the user filter ANDed in because includeUserFilter is left True,
                ' and with showMessage False.
                Dim dt As DataTable = ReadTableData(False, 0, filterText, "", True, False, False)
                If dt IsNot Nothing Then
                    ' The find and replace pair is asked for once, before the loop, so the same
                    ' pair applies to every row and column. InputBox returns an empty string on
                    ' Cancel, which exits the Try with no changes. An empty replacement deletes
                    ' each match.
                    If formatText = "findreplace" Then
                        findText = InputBox("What value do you want to replace?", "Enter Value To Replace")
                        If findText.Length > 0 Then
                            replaceText = InputBox("What text do you want to replace '" & findText & "' with?", "Enter Replacement Text")
                        Else
                            Exit Try
                        End If
                    End If

                    ' Kept as text only for the progress message, e.g. "Updating 3 of 120...".
                    Dim rowCount As String = dt.Rows.Count.ToString()
                    For x = 0 To dt.Rows.Count - 1
                        dt.Rows(x).BeginEdit()
                        gWait.ShowProgressBar("Updating " & (x + 1).ToString() & " of " & rowCount & "...")
                        Dim saveResult As Integer
                        ' Every listed column of a row is transformed before that row is saved
                        ' once. Blank column names are skipped. An unrecognised formatText leaves
                        ' the text unchanged, but it is still written back and saved.
                        For y = 0 To columnList.Count - 1
                            Dim colName As String = columnList(y).ToString()
                            If colName.Length > 0 Then
                                ' ToString turns DBNull into an empty string, so a null cell is
                                ' written back as "" after formatting.
                                Dim cellText As String = dt.Rows(x)(colName).ToString()
                                Select Case formatText
                                    Case "upper"
                                        cellText = cellText.ToUpper()
                                    Case "lower"
                                        cellText = cellText.ToLower()
                                    Case "proper"
                                        ' ProperCase capitalises the first letter of each word and
                                        ' lowercases the rest, e.g. "JOHN SMITH" becomes "John
                                        ' Smith".
                                        cellText = StrConv(cellText, VbStrConv.ProperCase)
                                    Case "phone-"
                                        ' "phone-" and "phone(" differ only in the Boolean passed
                                        ' to gText.FormatPhoneNumber.
                                        cellText = gText.FormatPhoneNumber(cellText, False)
                                    Case "phone("
                                        cellText = gText.FormatPhoneNumber(cellText, True)
                                    Case "zip"
                                        cellText = gText.FormatZipCode(cellText)
                                    Case "ssn"
                                        ' "ssn" and "ein" differ only in the Boolean passed to
                                        ' gText.FormatTaxID.
                                        cellText = gText.FormatTaxID(cellText, False)
                                    Case "ein"
                                        cellText = gText.FormatTaxID(cellText, True)
                                    Case "findreplace"
                                        ' String.Replace is case-sensitive and replaces every
                                        ' occurrence, e.g. find "St" with "Street" turns "Main St"
                                        ' into "Main Street", and leaves "main st" unchanged.
                                        cellText = cellText.Replace(findText, replaceText)
                                End Select
                                dt.Rows(x)(colName) = cellText
                            End If
                        Next
                        dt.Rows(x).EndEdit()
                        ' Rows are saved one at a time, and only a positive result is counted.
                        saveResult = SaveDataRow(dt.Rows(x), False, False, True)
                        If saveResult > 0 Then updatedCount += 1
                    Next
                End If
                dt = Nothing
            End If

            If updatedCount > 0 Then
                isUpdated = True
                ' The completion count goes through WriteErrorLog, e.g. "UpdateTextFormat
                ' Complete" followed by "5 records updated.".
                gLogs.WriteErrorLog("UpdateTextFormat Complete" & vbCrLf & updatedCount.ToString() & " records updated.", "", False)
            End If
        Catch ex As Exception
            isUpdated = True
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Clears the progress bar whether the loop finished, exited early or threw.
            gWait.ShowProgressBar("")
        End Try

        Return isUpdated
    End Function

    ''' <summary>
    ''' Builds a fresh row with CreateNewRecord and fills it from the form controls in _cFlds. It
    ''' then recalculates formulas, optionally saves the row, and shows it back on the controls so
    ''' calculated fields display their new values. Nothing happens when _cFlds is Nothing or
    ''' ReadRowFromForm returns False.
    ''' </summary>
    Friend Sub RecalculateRecord(Optional saveRecord As Boolean = True)
        Dim dRow As DataRow = Nothing

        Try
            If _cFlds IsNot Nothing Then
                dRow = CreateNewRecord(False, False)
                If ReadRowFromForm(_cFlds, dRow) Then
                    RecalculateDataRow(dRow)
                    If saveRecord Then
                        Dim saveResult As Integer = SaveDataRow(dRow, False, False, True)
                        ' Only a negative result is reported; zero is silent. The row is shown on
                        ' the controls below even when the save fails, so the form shows the
                        ' recalculated values either way.
                        If saveResult < 0 Then gLogs.WriteErrorLog("Saving this record failed.", "Unknown Error", True)
                    End If
                    gBase.ShowDataRowOnFldCtrl(_cFlds, dRow, _fldNames, _fldTypes, _fldFormats, _fldControls, _tableName, _connString, "")
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        Finally
            dRow = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The names, types, formats and calcs arrays are indexed in parallel by CalculateFormulas. The
    ''' record key is read from the _keyFld column of the same row, so that column must be present
    ''' in dRow.
    ''' </summary>
    Friend Sub RecalculateDataRow(ByRef dRow As DataRow)
        Dim names As String() = _fldNames.Split("|"c)
        Dim types As String() = _fldTypes.Split("|"c)
        Dim formats As String() = _fldFormats.Split("|"c)
        Dim calcs As String() = _fldCalcs.Split("|"c)

        Try
            gCalcs.CalculateFormulas(dRow, names, types, formats, calcs, dRow(_keyFld).ToString())
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        Finally
            names = Nothing
            types = Nothing
            calcs = Nothing
            formats = Nothing
        End Try
    End Sub

    Friend Sub RecalculateDataTable(ByRef dtTbl As DataTable)
        Dim names As String() = _fldNames.Split("|"c)
        Dim types As String() = _fldTypes.Split("|"c)
        Dim formats As String() = _fldFormats.Split("|"c)
        Dim calcs As String() = _fldCalcs.Split("|"c)
        Dim lengths As String() = _fldLengths.Split("|"c)
        Dim autoNum As String = ""
        Dim autoNumValue As Integer = 0
        Dim autoFilter As String = ""
        Dim setAutoNum As Boolean = False
        Dim parentFld As String = ""
        Dim rowNum As Integer = 0
        Dim i As Integer = 0

        Try
            ' Auto numbering is applied only while importing, when an auto-number field is
            ' configured and that column is present in the table. For a child table, numbering is
            ' scoped to a parent only when the parent key column is also present.
            If _isImporting Then
                If _autoNumField.Length > 0 Then
                    If dtTbl.Columns.Contains(_autoNumField) Then
                        setAutoNum = True
                        If _isChildTable Then
                            If dtTbl.Columns.Contains(_parentKeyFld) Then parentFld = _parentKeyFld
                        End If
                    End If
                End If
            End If

            For Each dRow As DataRow In dtTbl.Rows
                rowNum += 1
                ' FormatNumber with 0 decimals adds the regional group separator, e.g. row 1234
                ' shows as "1,234".
                gWait.ShowProgressBar("Updating Formulas... " & FormatNumber(rowNum, 0) & "...")

                If setAutoNum Then
                    ' The base filter counts only rows not marked deleted. With a parent column,
                    ' it narrows to that parent's key, with single quotes doubled, e.g. O'Neil
                    ' becomes 'O''Neil'.
                    autoFilter = "IsDeleted = 'No'"
                    If parentFld.Length > 0 Then
                        Dim parentID As String = dRow(_parentKeyFld).ToString()
                        If parentID.Length > 0 Then autoFilter = _parentKeyFld & " = '" & parentID.Replace("'", "''") & "' AND IsDeleted = 'No'"
                    End If
                    ' Only the first row queries NextAutoNumber, using that row's filter; each
                    ' later row adds one locally. Example: "7" gives 7, 8, 9. If the first value
                    ' is not numeric, autoNumValue stays 0 and the next row gets "1".
                    If autoNum.Length = 0 Then
                        autoNum = NextAutoNumber(autoFilter, "", -1)
                        If IsNumeric(autoNum) Then autoNumValue = CInt(autoNum)
                    Else
                        autoNumValue += 1
                        autoNum = autoNumValue.ToString()
                    End If
                    dRow.BeginEdit()
                    ' The stored type follows _autoNumFieldType: BIGINT is stored as Long and INT
                    ' as Integer, and both skip a non-numeric value. Other types store text,
                    ' padded to three digits when _autoNumIsItem, e.g. "7" becomes "007"; "1234"
                    ' is unchanged.
                    Select Case _autoNumFieldType
                        Case mData.FLDTYPE_BIGINT
                            If IsNumeric(autoNum) Then dRow(_autoNumField) = CLng(autoNum)
                        Case mData.FLDTYPE_INT
                            If IsNumeric(autoNum) Then dRow(_autoNumField) = CInt(autoNum)
                        Case Else
                            If _autoNumIsItem Then autoNum = autoNum.PadLeft(3, "0"c)
                            dRow(_autoNumField) = autoNum
                    End Select
                    dRow.EndEdit()
                End If

                ' Formulas run after the auto number is written, so they see the new value.
                gCalcs.CalculateFormulas(dRow, names, types, formats, calcs, dRow(_keyFld).ToString())

                ' One index walks names, types and lengths together, so _fldLengths must have an
                ' entry for every field. A VARCHAR length entry must parse with CInt.
                For i = 0 To names.GetUpperBound(0)
                    If types(i) = mData.FLDTYPE_VARCHAR Then
                        Dim maxLen As Integer = CInt(lengths(i))
                        ' Text is cut to the declared length. Example: length 50
                        ' keeps the first 50 characters.
                        Dim cellText As String = dRow(names(i)).ToString()
                        ' Only over-long values are rewritten, so rows within their limits are not
                        ' put into edit mode here.
                        If cellText.Length > maxLen Then
                            cellText = cellText.Substring(0, maxLen)
                            dRow.BeginEdit()
                            dRow(names(i)) = cellText
                            dRow.EndEdit()
                        End If
                    End If
                Next
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        Finally
            names = Nothing
            types = Nothing
            calcs = Nothing
            formats = Nothing
            lengths = Nothing
            gWait.ShowProgressBar("")
        End Try
    End Sub

    ''' <summary>
    ''' Returns a status text: the updated-count message, "No records were updated.", the exception
    ''' message, or an empty string when the user answers No.
    ''' </summary>
    Friend Function ResaveTable(filterText As String, Optional promptUser As Boolean = True, Optional useValidation As Boolean = False, Optional reloadFilter As String = "") As String
        Dim result As String = ""
        Dim dt As DataTable = Nothing
        Dim msg As String = "in this table"
        Dim doResave As Boolean = True
        Dim updatedCount As Integer = 0
        Dim i As Integer = 0

        Try
            If promptUser Then
                ' Builds the prompt phrase, e.g. with a filter and validation: "currently
                ' displayed in the Navigator using all object validation rules".
                If filterText.Length > 0 Then msg = "currently displayed in the Navigator"
                If useValidation Then msg &= " using all object validation rules"
                If MessageBox.Show("Do you want to resave all records " & msg & "?  Note, this will recalculate all formulas in any calculated fields...", "Re-save Data?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then doResave = False
            End If

            If doResave Then
                ' These flags stay set for the whole loop; _isImporting is the same flag
                ' RecalculateDataTable checks before auto numbering. The Finally block resets all
                ' three even after an exception.
                _checkDuplicates = False
                _isImporting = True
                gWait.ShowProgressBar("Reading Rows to Update...")
                ' The user filter is excluded here, so exactly the rows matching filterText are
                ' resaved.
                dt = ReadTableData(False, 0, filterText, "", False, False, False)
                _isBatchEditing = True
                If dt IsNot Nothing Then
                    If dt.Rows.Count > 0 Then
                        For i = 0 To dt.Rows.Count - 1
                            Dim saveResult As Integer
                            If useValidation Then
                                ' The row goes on to SaveDataRow next, whatever ValidateDataRow
                                ' returns.
                                ValidateDataRow(dt.Rows(i), False, False)
                            End If
                            saveResult = SaveDataRow(dt.Rows(i), False, False, True)
                            If saveResult > 0 Then
                                updatedCount += 1
                                ' The progress text refreshes every 50 successful saves, e.g. at
                                ' 50, 100 and 150.
                                If updatedCount Mod 50 = 0 Then gWait.ShowProgressBar(FormatNumber(updatedCount, 0) & " Records Updated...")
                            End If
                        Next
                    End If
                    gWait.ShowProgressBar("")

                    If updatedCount > 0 Then
                        msg = FormatNumber(updatedCount, 0) & " records were updated."
                        ' With the form open, more than one update reloads the Navigator, using
                        ' reloadFilter when given and otherwise the original filter; exactly one
                        ' update just reselects _lastRecordKey. With the form closed, the
                        ' worksheets are reloaded instead.
                        If _frmIsOpen Then
                            If updatedCount > 1 Then
                                If reloadFilter.Length > 0 Then filterText = reloadFilter
                                LoadNavigator(True, True, 0, filterText, _defSort, True, False)
                            Else
                                _cNav.SelectNavigatorItem(_lastRecordKey, True)
                            End If
                        Else
                            ' The filter is left out for _sheet without clearing it, so a child
                            ' _altSheet still gets it.
                            Dim parentFilter As String = _parentKeyFld & " = '" & _parentRecordKeyID.Replace("'", "''") & "'"
                            If _sheet IsNot Nothing Then
                                _sheet.LoadDataByParent(If(_sheet._isChildWorksheet, parentFilter, ""))
                            End If
                            If _altSheet IsNot Nothing Then
                                ' This clears the parent filter only after _sheet has used its own
                                ' copy, so _altSheet gets the parent filter only when it is a
                                ' child worksheet.
                                If Not _altSheet._isChildWorksheet Then parentFilter = ""
                                _altSheet.LoadDataByParent(parentFilter)
                            End If
                        End If
                    Else
                        msg = "No records were updated."
                    End If
                    If promptUser Then MessageBox.Show(msg, "Update Finished", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                result = msg
            End If
        Catch ex As Exception
            ' On failure the caller receives the exception text as the result instead of a count
            ' message.
            gLogs.WriteToLog(ex, promptUser, "")
            result = ex.Message
        Finally
            dt = Nothing
            gWait.ShowProgressBar("")
            _checkDuplicates = True
            _isImporting = False
            _isBatchEditing = False
        End Try

        Return result
    End Function

    Friend Sub PrintReports(selectedKey As String, currentFilter As String, currentSortOrder As String)
        Dim dRow As DataRow = Nothing

        Try
            ' An empty key leaves dRow as Nothing, so the reports get only the table, filter and
            ' sort. A missing key also yields Nothing, and showMessage False suppresses a message.
            If selectedKey.Length > 0 Then dRow = ReadDataRow(selectedKey, "", "", False)
            gBase.PrintReports(dRow, _tableName, _fldNames, _fldTypes, _fldFormats, "", currentFilter, currentSortOrder)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dRow = Nothing
        End Try
    End Sub

    '=====================================================================
    '===== USER FILTERS
    '=====================================================================
    Private Sub UserFilterClear(Optional clearUserPref As Boolean = True)
        ' Clearing _userFilter widens every later ReadTableData call that keeps includeUserFilter
        ' True. The Navigator is then reloaded with an empty filter and sort.
        If clearUserPref Then gPrefs.UserFilterClearByTable(_tableName)
        _userFilter = ""
        If _cNav IsNot Nothing Then LoadNavigator(True, True, 0, "", "", False, True)
    End Sub

    Private Sub UserFilterUpdate()
        Try
            ' Only when SetUserFilter reports True is the stored filter read back for this table
            ' and the Navigator reloaded with the default sort; otherwise _userFilter is left as
            ' it was.
            If gPrefs.SetUserFilter(_tableName, _fldNames, _fldTypes, _fldVisible, _filterFields) Then
                _userFilter = gPrefs.UserFilterByTable(_tableName)
                If _cNav IsNot Nothing Then LoadNavigator(True, True, 0, "", _defSort, True, True)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub ReBuildStoredProcs(Optional promptUser As Boolean = True)
        Try
            If promptUser Then
                If MessageBox.Show("Do you want to rebuild the Navigator Stored Procedure for " & _formTitle & "?", "Rebuild?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then Exit Sub
            End If

            Dim msg As String = ""
            ' The rebuild is given _navFlds, the same list ReadTableData selects for Navigator
            ' reads, which call the per-table procedure named SP_READNAVIGATOR_NAME plus "_" plus
            ' _tableName.
            If gData.ValidateTableStoredProcs(_connString, _navFlds, _tableName, True) Then
                msg = "The Navigator script has been sucessfully updated.  Please close and reopen the Navigator to refresh the data."
            Else
                msg = "The update failed; unknown error."
            End If
            If promptUser Then MessageBox.Show(msg, "Update Finished", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            gLogs.WriteToLog(ex, promptUser, "")
        End Try
    End Sub

    '=====================================================================
    '===== LIST BOXES
    '=====================================================================
    Friend Sub FillListBoxes(ByRef cFlds As ctrlFlds, ByRef filledList As ArrayList)
        Dim fillList As New ArrayList
        Dim activeFilter As String = mData.FILTER_ACTIVE
        Dim ctrlType As String = ""
        Dim fldName As String = ""
        Dim sortList As Boolean = True
        Dim allowBlank As Boolean = True
        Dim names As String() = _fldNames.Split("|"c)
        Dim controls As String() = _fldControls.Split("|"c)
        Dim i As Integer = 0

        Try
            For i = 0 To names.GetUpperBound(0)
                fldName = names(i)
                ' Fields already named in filledList are skipped, so a caller can fill some lists
                ' itself first. This method does not add to filledList.
                If Not filledList.Contains(fldName) Then
                    ' The "-hlp", "-cmt" and "-clr" suffixes are stripped so decorated variants
                    ' share one case, e.g. "cbo-yn-hlp" becomes "cbo-yn".
                    ctrlType = controls(i).Replace("-hlp", "")
                    ctrlType = ctrlType.Replace("-cmt", "")
                    ctrlType = ctrlType.Replace("-clr", "")
                    sortList = True
                    allowBlank = True
                    fillList.Clear()

                    Select Case ctrlType
                        ' The cached custom setting is tried first. When it is empty, active
                        ' values are read from the field and saved back as the setting, so later
                        ' calls reuse them. The list keeps its stored order because sortList is
                        ' False.
                        Case "cbo-as"
                            sortList = False
                            fillList = gBase.SysLookupsCustomSetting(gBase.LKUP_FILLIST, _tableName, fldName)
                            If fillList.Count = 0 Then
                                fillList = ReadFieldList(fldName, mData.FILTER_ACTIVE, "")
                                If fillList.Count > 0 Then gBase.SysSaveCustomSetting(gBase.LKUP_FILLIST, _tableName, fldName, "", fillList)
                            End If
                            FillListUpdated(fillList, fldName)
                        ' "cbo-yn+" allows a blank entry and "cbo-yn" does not; both list Yes
                        ' before No, unsorted.
                        Case "cbo-yn+"
                            fillList.Add("Yes")
                            fillList.Add("No")
                            sortList = False
                            allowBlank = True
                        Case "cbo-yn"
                            fillList.Add("Yes")
                            fillList.Add("No")
                            sortList = False
                            allowBlank = False
                        Case "cbo", "cbo-add", "cbo-add-clr", "cbo-btn"
                            ' Item_No gets a generated list from gText.GenerateItemNoList instead
                            ' of the values stored in the table.
                            If fldName = "Item_No" Then
                                fillList = gText.GenerateItemNoList(1, 100)
                            Else
                                fillList = ReadFieldList(fldName, activeFilter, "")
                                ' sortList is still True here after the reset above, so lists read
                                ' from the field are sorted with ArrayList's default comparer.
                                If sortList Then fillList.Sort()
                            End If
                        Case "chklst", "chklst-x", "chklst-x+", "chklst+"
                            fillList = ReadFieldList(fldName, activeFilter, "")
                            If sortList Then fillList.Sort()
                    End Select

                    ' Only non-empty lists reach the control, so fields whose control type matches
                    ' no case are left untouched.
                    If fillList IsNot Nothing Then
                        If fillList.Count > 0 Then cFlds.FillComboListBox(fillList, fldName, sortList, allowBlank, False)
                    End If
                    fillList.Clear()
                End If
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            fillList.Clear()
            names = Nothing
            controls = Nothing
        End Try
    End Sub

    '=====================================================================
    '===== READ DATA
    '=====================================================================
    Friend Function ReadTableData(Optional requestNavigatorList As Boolean = True, Optional recordsToReturn As Integer = 0, Optional additionalFilter As String = "", Optional additionalSort As String = "", Optional includeUserFilter As Boolean = True, Optional showMessage As Boolean = True, Optional readLinkInfo As Boolean = False) As DataTable
        Dim dt As DataTable = Nothing
        Dim sqlText As String = ""
        Dim filterText As String = ""
        Dim spName As String = ""
        Dim fldList As String = _fldNames
        Dim typList As String = _fldTypes
        Dim tblName As String = _tableName
        Dim isBDF As Boolean = False

        Try
            ' An empty connection string is filled from ActiveConnection and stored in the field,
            ' so later reads reuse it.
            If _connString.Length = 0 Then _connString = ActiveConnection()
            isBDF = gDataBDF.IsBDFType(_connString)

            ' A Navigator read selects _navFlds with _listTyps and uses the per-table procedure,
            ' e.g. table "Customers" gives SP_READNAVIGATOR_NAME plus "_Customers". The table name
            ' is passed only for BDF-type connections.
            If requestNavigatorList Then
                fldList = _navFlds
                typList = _listTyps
                spName = gData.SP_READNAVIGATOR_NAME & "_" & _tableName
                sqlText = "SELECT " & fldList.Replace("|", ", ") & " FROM " & _tableName
                If Not isBDF Then tblName = ""
            Else
                spName = gData.SP_READBYTBL_Ex
                ' readLinkInfo limits the SELECT to the key and Navigator columns, while fldList
                ' and typList still carry the full field lists.
                If readLinkInfo Then
                    sqlText = "SELECT " & _keyFld & ", " & _navigatorFld & " FROM " & _tableName
                Else
                    sqlText = "SELECT " & _fldNames.Replace("|", ", ") & " FROM " & _tableName
                End If
            End If

            ' Filters are joined with AND, e.g. a user filter "State = 'OH'" and an additional
            ' "IsDeleted = 'No'" give WHERE State = 'OH' AND IsDeleted = 'No'.
            If includeUserFilter And _userFilter.Length > 0 Then filterText = _userFilter
            If additionalFilter.Length > 0 Then
                If filterText.Length > 0 Then
                    filterText = filterText & " AND " & additionalFilter
                Else
                    filterText = additionalFilter
                End If
            End If
            If filterText.Length > 0 Then sqlText = sqlText & " WHERE " & filterText
            ' The security filter is merged by mData.InsertAdditionalQry before ORDER BY is
            ' appended.
            If _securityFilter.Length > 0 Then sqlText = mData.InsertAdditionalQry(sqlText, _securityFilter)
            If additionalSort.Length > 0 Then sqlText = sqlText & " ORDER BY " & additionalSort

            ' Both the assembled SQL and the separate spName, filter, sort and row limit are
            ' handed over. Any exception is logged and Nothing is returned.
            dt = gData.ReadDataTable(_connString, sqlText, spName, tblName, "", fldList, typList, filterText, additionalSort, recordsToReturn, showMessage)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            dt = Nothing
        End Try

        Return dt
    End Function

    ''' <summary>
    ''' Returns "" when no row matches or the read fails. When several rows match, ReadDataRow's
    ''' EditDate DESC order picks the most recently edited one.
    ''' </summary>
    Friend Function KeyIDByNavigator(navigatorValue As String) As String
        Dim keyID As String = ""

        Try
            Dim dRow As DataRow = ReadDataRow("", navigatorValue, "", False)
            If dRow IsNot Nothing Then
                keyID = dRow(_keyFld).ToString()
                dRow = Nothing
            End If
        Catch ex As Exception
            keyID = ""
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return keyID
    End Function

    ''' <summary>
    ''' An empty filter reaches ReadDataRow as no WHERE clause, so the key of the most recently
    ''' edited row in the whole table is returned.
    ''' </summary>
    Friend Function KeyIDByFilter(filterText As String) As String
        Dim keyID As String = ""

        Try
            Dim dRow As DataRow = ReadDataRow("", "", filterText, False)
            If dRow IsNot Nothing Then
                keyID = dRow(_keyFld).ToString()
                dRow = Nothing
            End If
        Catch ex As Exception
            keyID = ""
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return keyID
    End Function

    ''' <summary>
    ''' Lookup precedence is key, then Navigator value, then custom filter. The Navigator value
    ''' matches as given or fully uppercase, e.g. "Smith" finds "Smith" or "SMITH" but not "smith".
    ''' Results are ordered by EditDate DESC, so row 0 is the most recently edited; the user filter
    ''' is not applied.
    ''' </summary>
    Friend Function ReadDataRow(recordKeyID As String, Optional navigatorValue As String = "", Optional customFilter As String = "", Optional showMessage As Boolean = True) As DataRow
        Dim dRow As DataRow = Nothing
        Dim filterText As String = ""
        Dim dt As DataTable = Nothing

        Try
            If recordKeyID.Length > 0 Then
                filterText = _keyFld & " = '" & recordKeyID.Replace("'", "''") & "'"
            ElseIf navigatorValue.Length > 0 Then
                navigatorValue = navigatorValue.Replace("'", "''")
                filterText = _navigatorFld & " = '" & navigatorValue & "' OR " & _navigatorFld & " = '" & navigatorValue.ToUpper() & "'"
            Else
                filterText = customFilter
            End If

            dt = ReadTableData(False, 0, filterText, "EditDate DESC", False, showMessage, False)
            If dt IsNot Nothing Then
                If Not dt.Rows.Count < 1 Then dRow = dt.Rows(0)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            dRow = Nothing
        End Try

        Return dRow
    End Function

    ''' <summary>
    ''' An empty filter returns Nothing without querying, unlike ReadDataRow. With mostRecentRecord,
    ''' the sort happens client side: DataView.ToTable builds a new table in EditDate DESC order,
    ''' and its first row is returned.
    ''' </summary>
    Friend Function ReadDataRowByFilter(filterText As String, Optional showMessage As Boolean = True, Optional mostRecentRecord As Boolean = False) As DataRow
        Dim dRow As DataRow = Nothing
        Dim dt As DataTable = Nothing

        Try
            If filterText.Length > 0 Then
                dt = ReadTableData(False, 0, filterText, "", False, showMessage, False)
                If dt IsNot Nothing Then
                    If mostRecentRecord Then
                        Dim dv As DataView = dt.DefaultView
                        dv.Sort = "EditDate DESC"
                        dt = dv.ToTable()
                    End If
                    If Not dt.Rows.Count < 1 Then dRow = dt.Rows(0)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            dRow = Nothing
        End Try

        Return dRow
    End Function

    ''' <summary>
    ''' Selects only fieldName, uses _connString as it stands, and applies neither the user nor the
    ''' security filter. Returns "" when no row matches, when the value is DBNull, or on error.
    ''' </summary>
    Friend Function ReadFieldValueByFilter(fieldName As String, filterText As String, Optional returnLastEditedValue As Boolean = False) As String
        Dim fieldValue As String = ""
        Dim dt As DataTable = Nothing
        Dim sqlText As String = ""
        Dim spName As String = gData.SP_READBYTBL_Ex
        Dim fldList As String = _fldNames
        Dim typList As String = _fldTypes
        Dim sortText As String = ""

        Try
            sqlText = "SELECT " & fieldName & " FROM " & _tableName
            If filterText.Length > 0 Then sqlText = sqlText & " WHERE " & filterText
            If returnLastEditedValue Then sortText = mData.FLD_EDITDATE & " DESC"

            dt = gData.ReadDataTable(_connString, sqlText, spName, _tableName, "", fldList, typList, filterText, sortText, 0, False)
            If dt IsNot Nothing Then
                If dt.Rows.Count > 0 Then
                    ' The client-side sort runs only when there is more than one row and
                    ' returnLastEditedValue asked for it; a single row is returned directly.
                    If dt.Rows.Count > 1 And sortText.Length > 0 Then
                        Dim dv As DataView = dt.DefaultView
                        dv.Sort = sortText
                        dt = dv.ToTable()
                    End If
                    fieldValue = dt.Rows(0)(fieldName).ToString()
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            fieldValue = ""
        Finally
            dt = Nothing
        End Try

        Return fieldValue
    End Function

End Class
