Imports System.IO

Partial Friend Class objTbl


    ''' <summary>
    ''' Builds a single aggregate query such as SUM(field) over this table, optionally restricted by
    ''' filterText, and returns the first column of the one row it yields as text. It returns an
    ''' empty string when the read yields no table, yields a row count other than one, or throws.
    ''' </summary>
    Friend Function ReadAggregateValue(ByVal fieldName As String, ByVal filterText As String, ByVal calculationType As String) As String

        ReadAggregateValue = ""

        Dim tmpTbl As DataTable = Nothing
        Dim qryText As String = ""
        ' The default procedure key is passed to ReadDataTable together with the raw SQL. It is
        ' replaced below by a key for the specific aggregate, or cleared when the connection is
        ' not SQLite.
        Dim qryFilter As String = gData.SP_READBYTBL_Ex
        Dim isSQLite As Boolean = IsConnStrSQL(_connString)
        Dim fldsList As String = _fldNames
        Dim typesList As String = _fldTypes

        Try

            ' The function name is upper-cased unless the connection string names a .sqlite file,
            ' in which case it is lower-cased. The Select Case below compares against the
            ' upper-case names.
            If _connString.ToLower.Contains(".sqlite") Then
                calculationType = calculationType.ToLower
            Else
                calculationType = calculationType.ToUpper
            End If

            ' For example, fieldName "Qty", calculationType "sum" on a non-SQLite connection and
            ' filterText "Status='Open'" give "SELECT SUM(Qty) FROM <table> WHERE Status='Open'".
            qryText = "SELECT " & calculationType & "(" & fieldName & ") FROM " & _tableName
            If filterText.Length > 0 Then qryText = qryText & " WHERE " & filterText

            If isSQLite Then
                Select Case calculationType
                    Case "SUM"
                        qryFilter = gData.SP_SUMFIELDVALUE_Ex
                    Case "AVG"
                        qryFilter = gData.SP_AVGFIELDVALUE_Ex
                    Case "COUNT"
                        qryFilter = gData.SP_CNTFIELDVALUE_Ex
                    Case "MAX"
                        qryFilter = gData.SP_MAXFIELDVALUE_Ex
                    Case "MIN"
                        qryFilter = gData.SP_MINFIELDVALUE_Ex
                    Case "DISTINCT"
                        qryFilter = gData.SP_DISTINCTFIELD_Ex
                    ' Any other function name keeps the default read key set above.
                    Case Else
                End Select
            Else
                qryFilter = ""
            End If

            ' The field and type lists, the field name and the filter are passed along with the
            ' SQL so that ReadDataTable can use whichever form the procedure key calls for.
            tmpTbl = gData.ReadDataTable(_connString, qryText, qryFilter, _tableName, fieldName, fldsList, typesList, filterText, "", 0, False)
            If tmpTbl IsNot Nothing Then
                If tmpTbl.Rows.Count = 1 Then ReadAggregateValue = tmpTbl.Rows(0).Item(0).ToString
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            ReadAggregateValue = ""
        Finally
            tmpTbl = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns the distinct non-empty values of one field as strings, for pick lists and colour
    ''' dialogs. Memo and image fields are split on a separator, date values are normalised to
    ''' short-date text, and duplicates are skipped. On any exception the list is emptied rather
    ''' than left partly filled.
    ''' </summary>
    Friend Function ReadFieldList(ByVal fieldName As String, ByVal filterText As String, Optional ByVal sortText As String = "") As ArrayList

        ReadFieldList = New ArrayList

        Dim tmpTbl As DataTable = Nothing
        Dim qryText As String = ""
        Dim qryFilter As String = gData.SP_DISTINCTFIELD_Ex
        Dim multiDel As Boolean = True
        ' _fldNames and _fldTypes are parallel pipe-separated lists, so index sX in one matches
        ' index sX in the other.
        Dim fldArray As String() = _fldNames.Split("|")
        Dim typeArray As String() = _fldTypes.Split("|")
        Dim isDateFld As Boolean = False

        Try

            Dim sX As Integer = 0
            For sX = 0 To fldArray.GetUpperBound(0)
                If fldArray(sX) = fieldName Then
                    Select Case typeArray(sX)
                        ' Memo and image contents cannot be de-duplicated in SQL. The query
                        ' therefore drops DISTINCT and the procedure key, and the rows are split
                        ' and de-duplicated in code further down.
                        Case mData.FLDTYPE_MEMO, mData.FLDTYPE_IMAGE
                            multiDel = False
                            qryFilter = ""
                        Case mData.FLDTYPE_DATE
                            isDateFld = True
                        Case Else
                            'leave alone
                    End Select
                    ' Only the first matching field name is examined. A name absent from the list
                    ' keeps the DISTINCT, non-date defaults.
                    Exit For
                End If
            Next

            If multiDel Then
                qryText = "SELECT DISTINCT(" & fieldName & ") FROM " & _tableName
            Else
                qryText = "SELECT " & fieldName & " FROM " & _tableName
            End If

            ' When a sort is requested, the query is rebuilt without DISTINCT so that every sort
            ' column can be selected. This lets DataView.Sort refer to those columns after the
            ' read.
            If sortText.Length > 0 Then

                qryFilter = ""

                'if not in the field list, add it if in the sort list
                qryText = "SELECT " & fieldName
                For Each tmps As String In sortText.Split(",")
                    tmps = tmps.Replace("ASC", "").Trim
                    tmps = tmps.Replace("DESC", "").Trim
                    ' Substring(7) skips "SELECT " so that only the column list is compared,
                    ' case-insensitively. For example, fieldName "City" and sortText "State ASC,
                    ' City" give "SELECT City, State": "State" is added, and "City" is already
                    ' present.
                    If Not Array.Exists(qryText.Substring(7).Split(","), Function(f) String.Equals(f.Trim, tmps, StringComparison.OrdinalIgnoreCase)) Then
                        qryText = qryText & ", " & tmps
                    End If
                Next
                qryText = qryText & " FROM " & _tableName

            End If

            If filterText.Length > 0 Then qryText = qryText & " WHERE " & filterText
            ' The security filter is merged into the finished query by InsertAdditionalQry, after
            ' any WHERE clause has been appended.
            If _securityFilter.Length > 0 Then qryText = InsertAdditionalQry(qryText, _securityFilter)

            tmpTbl = gData.ReadDataTable(_connString, qryText, qryFilter, _tableName, fieldName, _fldNames, _fldTypes, filterText, "", 0, False)

            If tmpTbl IsNot Nothing Then

                If sortText.Length > 0 Then

                    Dim dv As DataView = tmpTbl.DefaultView
                    dv.Sort = sortText
                    ' ToTable copies the rows in the sorted order, so the loop below adds values
                    ' in sort order.
                    tmpTbl = dv.ToTable

                End If

                For Each r As DataRow In tmpTbl.Rows

                    Dim tmps As String = ""
                    ' When the column cannot be found by name, for example when it comes back as a
                    ' DISTINCT(...) expression, the first column is used instead.
                    If tmpTbl.Columns.Contains(fieldName) Then
                        tmps = r.Item(fieldName).ToString
                    Else
                        tmps = r.Item(0).ToString
                    End If

                    If tmps.Length > 0 Then

                        If Not multiDel Then

                            ' The separator is ";" unless the text has no ";". In that case it is
                            ' "|" if present, otherwise "," if present. For example, "a|b; c"
                            ' splits on ";" into "a|b" and "c", while "a|b" splits into "a" and
                            ' "b".
                            Dim sepChr As String = ";"
                            If Not tmps.Contains(sepChr) And tmps.Contains("|") Then
                                sepChr = "|"
                            ElseIf Not tmps.Contains(sepChr) And tmps.Contains(",") Then
                                sepChr = ","
                            End If

                            If tmps.Contains(sepChr) Then

                                For Each tmpssplt As String In tmps.Split(sepChr)
                                    tmpssplt = tmpssplt.Trim
                                    If isDateFld And tmpssplt.Length > 0 Then
                                        If IsDate(tmpssplt) Then tmpssplt = CDate(tmpssplt).ToShortDateString
                                    End If
                                    ' ArrayList.Contains uses case-sensitive string equality, so
                                    ' "Red" and "red" are both kept.
                                    If Not ReadFieldList.Contains(tmpssplt) Then ReadFieldList.Add(tmpssplt)
                                Next

                            Else

                                If isDateFld And tmps.Length > 0 Then
                                    If IsDate(tmps) Then tmps = CDate(tmps).ToShortDateString
                                End If
                                If Not ReadFieldList.Contains(tmps) Then ReadFieldList.Add(tmps)

                            End If

                        Else

                            If isDateFld And tmps.Length > 0 Then
                                If IsDate(tmps) Then tmps = CDate(tmps).ToShortDateString
                            End If
                            If Not ReadFieldList.Contains(tmps) Then ReadFieldList.Add(tmps)

                        End If

                    End If
                Next

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            ReadFieldList.Clear()
        Finally
            tmpTbl = Nothing
            fldArray = Nothing
            typeArray = Nothing
        End Try

    End Function

    ''' <summary>
    ''' Returns, through ByRef strings, the field metadata used for printing or reporting, followed
    ''' by the current filter and sort. When printInfoOnly is set, only visible fields are returned,
    ''' and image fields are left out unless includeImages is set. Otherwise the full stored lists
    ''' are returned unchanged.
    ''' </summary>
    Friend Sub DesignInfo(ByRef fldNames As String, ByRef fldTypes As String, ByRef fldLengths As String, ByRef fldFormts As String,
                      ByRef currentFilter As String, ByRef sortOrder As String, Optional ByVal includeImages As Boolean = True,
                      Optional ByVal printInfoOnly As Boolean = True)

        Try
            If printInfoOnly Then

                Dim fld() As String = _fldNames.Split("|")
                Dim typ() As String = _fldTypes.Split("|")
                ' All five lists are pipe-separated and parallel, so they are indexed together by
                ' X. A non-empty visibility entry marks the field as visible.
                Dim vis() As String = _fldVisible.Split("|")
                Dim frmt() As String = _fldFormats.Split("|")
                Dim lngth() As String = _fldLengths.Split("|")
                Dim X As Integer = 0
                fldNames = ""
                fldTypes = ""
                fldFormts = ""
                fldLengths = ""

                For X = 0 To fld.GetUpperBound(0)
                    If vis(X).Length > 0 Then
                        Dim tOK As Boolean = True
                        If Not includeImages And typ(X) = mData.FLDTYPE_IMAGE Then tOK = False
                        If tOK Then
                            fldNames = fldNames & fld(X) & "|"
                            fldTypes = fldTypes & typ(X) & "|"
                            fldFormts = fldFormts & frmt(X) & "|"
                            fldLengths = fldLengths & lngth(X) & "|"
                        End If
                    End If
                Next

                ' These lines remove the trailing "|" left by the loop. If no field was kept,
                ' Substring is given a length of -1 and throws. The catch then logs the error, and
                ' CurrentFilterSort is not reached.
                fldNames = fldNames.Substring(0, fldNames.Length - 1)
                fldTypes = fldTypes.Substring(0, fldTypes.Length - 1)
                fldFormts = fldFormts.Substring(0, fldFormts.Length - 1)
                fldLengths = fldLengths.Substring(0, fldLengths.Length - 1)

                fld = Nothing
                typ = Nothing
                frmt = Nothing
                lngth = Nothing
                vis = Nothing

            Else

                fldNames = _fldNames
                fldTypes = _fldTypes
                fldFormts = _fldFormats
                fldLengths = _fldLengths

            End If

            ' The filter and sort are filled in the same way for both branches.
            CurrentFilterSort(currentFilter, sortOrder)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally

        End Try

    End Sub

    ''' <summary>
    ''' Produces pipe-separated names and types of the visible fields, with image fields omitted by
    ''' default, for use in print field choices. The same trailing-separator trimming as in
    ''' DesignInfo applies, and failures are logged.
    ''' </summary>
    Friend Sub PrintFields(ByRef fldNames As String, ByRef fldTypes As String, Optional ByVal includeImages As Boolean = False)

        Dim fld() As String = _fldNames.Split("|")
        Dim typ() As String = _fldTypes.Split("|")
        Dim vis() As String = _fldVisible.Split("|")
        Dim X As Integer = 0

        Try

            fldNames = ""
            fldTypes = ""

            For X = 0 To fld.GetUpperBound(0)
                If vis(X).Length > 0 Then
                    Dim tOK As Boolean = True
                    If Not includeImages And typ(X) = mData.FLDTYPE_IMAGE Then tOK = False
                    If tOK Then
                        fldNames = fldNames & fld(X) & "|"
                        fldTypes = fldTypes & typ(X) & "|"
                    End If
                End If
            Next

            fldNames = fldNames.Substring(0, fldNames.Length - 1)
            fldTypes = fldTypes.Substring(0, fldTypes.Length - 1)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            fld = Nothing
            typ = Nothing
            vis = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Works out the filter in effect for whichever view is showing. The form page's navigator
    ''' filter comes first, then the sheet's filter, then the stored user filter. The sort is always
    ''' the table's default sort.
    ''' </summary>
    Friend Sub CurrentFilterSort(ByRef filterText As String, ByRef sortText As String)

        'return current filters and sorts in this routine to simplify calling reports
        On Error Resume Next

        If _fPage IsNot Nothing Then
            filterText = _fPage.CurrentNavigatorFilter
        ElseIf _sheet IsNot Nothing Then
            filterText = _sheet.CurrentFilter
        Else
            filterText = _userFilter
        End If

        ' On a form page, the navigator control's own filter is joined with AND unless its text
        ' already appears in the filter. This keeps the clause from being added twice on repeated
        ' calls.
        If _fPage IsNot Nothing Then
            If _cNav IsNot Nothing Then
                Dim navFilter As String = _cNav.CurrentFilterText()
                If navFilter.Length > 0 Then
                    'if not already included, add it
                    If filterText.Length > 0 Then
                        If Not filterText.Contains(navFilter) Then filterText = filterText & " AND " & navFilter
                    Else
                        filterText = navFilter
                    End If

                End If
            End If
        End If

        sortText = _defSort

    End Sub

    ''' <summary>
    ''' Resolves the navigator colour settings. Stored user preferences are read first, and the
    ''' table's system settings are used when the user has no colour values and colouring is not
    ''' disabled. colorField falls back in this order: user preference, system setting, the caller's
    ''' value on entry, then _colorFld.
    ''' </summary>
    Private Sub ReadNavListColors(ByRef colorField As String, ByRef colorValues As String, ByRef colorLabels As String,
                                  ByRef colorsDisabled As Boolean)

        ' The incoming field is kept before the user preference can overwrite colorField, so it
        ' can still serve as a fallback.
        Dim currentField As String = colorField
        colorsDisabled = False
        colorValues = ""
        colorLabels = ""

        Dim tmps As String = gPrefs.UserPrefRead(_tableName, "ColorFieldDisabled", False)
        colorsDisabled = (tmps = "1")

        tmps = gPrefs.UserPrefRead(_tableName, "ColorFieldSelected", False)
        If tmps.Length > 0 Then colorField = tmps

        colorValues = gPrefs.UserPrefRead(_tableName, "ColorFieldValues", False)
        colorLabels = gPrefs.UserPrefRead(_tableName, "ColorDisplayValues", False)

        ' When colouring is disabled, the user's values are returned as read and no system
        ' defaults are consulted.
        If colorsDisabled Then
        ElseIf colorValues.Length = 0 Then

            'try system defaults
            If colorField.Length = 0 Then
                colorField = gBase.ReadSystemSetting(_tableName & "-ColorFieldSelected", False, False)
                If colorField.Length = 0 Then colorField = currentField
            End If

            If colorField.Length = 0 Then colorField = _colorFld

            colorValues = gBase.ReadSystemSetting(_tableName & "-ColorFieldValues", False, False)
            colorLabels = gBase.ReadSystemSetting(_tableName & "-ColorDisplayValues", False, False)

        End If
    End Sub

    ''' <summary>
    ''' Lets the user pick colours for the values of the colour field, then stores the choice. The
    ''' choice is saved as user preferences, also as system defaults when IsThisMyComputer returns
    ''' True, and is pushed to the navigator control. The field, values, labels and disabled flag
    ''' are passed ByRef, so ReadNavListColors and the dialog update the object's own fields
    ''' directly.
    ''' </summary>
    Friend Sub ShowNavColorDialog()

        Dim dlg As dlgNavColors = Nothing
        Dim clrFilterVals As New ArrayList

        Try

            If _colorFld.Length > 0 Then

                ReadNavListColors(_colorFld, _clrValues, _clrLabels, _clrsDisabled)
                ' Only values from rows with IsDeleted = 'No' are offered as colour choices.
                If _colorFld.Length > 0 Then clrFilterVals = ReadFieldList(_colorFld, "IsDeleted = 'No'", "")

                If clrFilterVals.Count > 0 Then

                    dlg = New dlgNavColors
                    If dlg.PromptForNavColors(clrFilterVals, _clrValues, _clrLabels, _clrsDisabled, _colorFld, _colorFields, _tableName, True, False) Then

                        Dim tmps As String = "0"
                        ' The disabled flag is stored as "1" and enabled as "0", matching the "1"
                        ' test in ReadNavListColors.
                        If _clrsDisabled Then tmps = "1"

                        gPrefs.UserPrefSave(_tableName, "ColorFieldDisabled", tmps, False)
                        gPrefs.UserPrefSave(_tableName, "ColorFieldSelected", _colorFld, False)
                        gPrefs.UserPrefSave(_tableName, "ColorFieldValues", _clrValues, False)
                        gPrefs.UserPrefSave(_tableName, "ColorDisplayValues", _clrLabels, False)

                        ' The system defaults hold only the field, values and labels. The disabled
                        ' flag stays a per-user preference.
                        If IsThisMyComputer() Then
                            gBase.SaveSystemSetting(_tableName & "-ColorFieldSelected", _colorFld, False, "", False)
                            gBase.SaveSystemSetting(_tableName & "-ColorFieldValues", _clrValues, False, "", False)
                            gBase.SaveSystemSetting(_tableName & "-ColorDisplayValues", _clrLabels, False, "", False)
                        End If

                        _cNav.SetColorParameters(_colorFld, _clrValues, _clrLabels, _tableName)


                    End If
                Else
                    MessageBox.Show("There are no values entered in the field '" & _colorFld & "'.",
                                    "No Data To Color", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If

            End If

        Catch ex As Exception
            mData.WriteToLog(ex, True, "")
        Finally
            dlg = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Sends the conditional formatting lists to a sheet control. When formatting is disabled,
    ''' empty strings are sent in place of the stored lists.
    ''' </summary>
    Private Sub SetConditionalFormatting(ByRef sheetControl As ctrlSheet)

        Dim valFields As String = _condFmtFieldNames
        Dim valValues As String = _condFmtFieldValues
        Dim valColors As String = _condFmtFieldColors

        Try

            If Not _condFormattingEnabled Then
                valFields = ""
                valValues = ""
                valColors = ""
            End If

            If sheetControl IsNot Nothing Then sheetControl.SetConditionalFormatting(valFields, valValues, valColors, _condFmtApplyColorsToBackground)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try


    End Sub

    ''' <summary>
    ''' Loads the per-user conditional formatting state for the table's value field. A missing
    ''' disabled flag counts as enabled. A values or colours list containing only pipes counts as
    ''' empty. The names list is then rebuilt so that it lines up with the values.
    ''' </summary>
    Private Sub ReadConditionalFormattingInfo()

        Dim tmps As String = ""

        Try

            If _condFmtValueField.Length > 0 Then

                tmps = gPrefs.UserPrefRead(_tableName, "FieldworkColorFieldDisabled", False)

                If tmps.Length = 0 Then tmps = "0"
                ' The preference stores "disabled", so enabled is true only when the stored value
                ' is "0" or missing.
                _condFormattingEnabled = (tmps = "0")

                tmps = gPrefs.UserPrefRead(_tableName, "FieldworkColorFieldValues", False)
                If tmps.Replace("|", "").Length = 0 Then tmps = ""
                _condFmtFieldValues = tmps

                tmps = gPrefs.UserPrefRead(_tableName, "FieldworkColorFieldColors", False)
                If tmps.Replace("|", "").Length = 0 Then tmps = ""
                _condFmtFieldColors = tmps

                'populate the fields array
                Dim vArray As String() = _condFmtFieldValues.Split("|")
                Dim cc As Integer = 0
                For cc = 0 To vArray.GetUpperBound(0)
                    vArray(cc) = _condFmtValueField
                Next
                _condFmtFieldNames = String.Join("|", vArray)
                vArray = Nothing

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the colour dialog for conditional formatting. It offers the stored values if there are
    ''' any, otherwise the active values read from the value field. If the user confirms, it saves
    ''' the preferences, reports the change, updates the in-memory lists and reapplies them to both
    ''' sheets.
    ''' </summary>
    Friend Sub ShowConditionalColorCodes()

        Dim dlg As dlgNavColors = Nothing

        Dim tmpFldVal As String = _condFmtFieldColors
        Dim tmpValVal As String = _condFmtFieldValues
        Dim filtVals As ArrayList = Nothing
        ' The dialog works in terms of "disabled", so the enabled flag is inverted here and again
        ' after the dialog returns.
        Dim clrsDis As Boolean = Not _condFormattingEnabled
        Dim tmps As String = ""

        Try

            ' The refresh is called before _condFmtFieldValues is read, so the choice between
            ' stored values and a field read uses whatever state it leaves.
            RefreshConditionalFormattingFields()

            If _condFmtFieldValues.Length > 0 Then
                filtVals = New ArrayList
                Dim fvArray As String() = _condFmtFieldValues.Split("|")
                For Each v As String In fvArray
                    filtVals.Add(v)
                Next
                fvArray = Nothing
            Else
                filtVals = ReadFieldList(_condFmtValueField, FILTER_ACTIVE, "")
            End If

            If filtVals IsNot Nothing Then
                If filtVals.Count > 0 Then

                    dlg = New dlgNavColors
                    ' The working copies are passed ByRef so that a cancelled dialog leaves the
                    ' object's lists untouched. The value field is passed for both field
                    ' arguments, and _condFmtLockFieldValues is passed through to the dialog.
                    If dlg.PromptForNavColors(filtVals, tmpValVal, tmpFldVal, clrsDis, _condFmtValueField, _condFmtValueField, _tableName, True, _condFmtLockFieldValues) Then

                        tmps = "0"
                        If clrsDis Then tmps = "1"

                        gPrefs.UserPrefSave(_tableName, "FieldworkColorFieldDisabled", tmps, False)
                        gPrefs.UserPrefSave(_tableName, "FieldworkColorFieldValues", tmpValVal, False)
                        gPrefs.UserPrefSave(_tableName, "FieldworkColorFieldColors", tmpFldVal, False)

                        ' This receives the previous _condFmtFieldValues, because that field is
                        ' overwritten only a few lines below.
                        ConditionalFormattingUpdated(tmps, tmpValVal, tmpFldVal, _condFmtFieldValues)
                        _condFormattingEnabled = Not clrsDis

                        Dim fArray As String() = tmpValVal.Split("|")
                        Dim cc As Integer = 0
                        ' The names list is rebuilt to match the new values, as in
                        ' ReadConditionalFormattingInfo.
                        For cc = 0 To fArray.GetUpperBound(0)
                            fArray(cc) = _condFmtValueField
                        Next

                        _condFmtFieldNames = String.Join("|", fArray)
                        fArray = Nothing

                        _condFmtFieldValues = tmpValVal
                        _condFmtFieldColors = tmpFldVal
                        If _sheet IsNot Nothing Then SetConditionalFormatting(_sheet)
                        If _altSheet IsNot Nothing Then SetConditionalFormatting(_altSheet)

                    End If
                Else
                    MessageBox.Show("There are no existing values in the field called " & _condFmtValueField & ".",
                                    "No Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dlg = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Carries out a storage-folder action for one record. The record's folder is &lt;storage
    ''' folder&gt;\&lt;table&gt;\&lt;recordKeyID&gt;\, and it is created when missing. "add" copies
    ''' chosen files in, "open" launches the folder, "openfile" launches the first listed file,
    ''' "refresh" relists the folder, "outlook" copies messages in, and any other name runs a custom
    ''' tool action. StorageFolderButtonClicked can veto actions by clearing runOK. The field's file
    ''' list is refreshed after actions that change the folder.
    ''' </summary>
    Friend Sub StorageFolderInitiate(ByRef cFlds As ctrlFlds, ByVal recordKeyID As String, ByVal actionName As String,
                                     Optional ByVal showMessage As Boolean = True)

        ' The last folder files were added from seeds the open dialog. It falls back to the
        ' storage folder itself.
        Dim defPath As String = gPrefs.UserPrefRead(_tableName, "LastStorageFolder", False)
        Dim fi() As String = Nothing
        Dim attList As New ArrayList
        Dim doRef As Boolean = False
        Dim runOK As Boolean = True

        Try

            If StorageFolderVerify(showMessage) Then

                ' The trailing "\" lets file names be appended directly. For example, storage
                ' "D:\Store", table "Jobs" and key "42" give "D:\Store\Jobs\42\".
                Dim gPath As String = Path.Combine(_storageFolder, _tableName) & "\"
                If Not Directory.Exists(gPath) Then Directory.CreateDirectory(gPath)

                If Directory.Exists(gPath) Then
                    gPath = gPath & recordKeyID & "\"
                    If Not Directory.Exists(gPath) Then Directory.CreateDirectory(gPath)
                Else
                    If showMessage Then MessageBox.Show("Unable to create a Storage folder for this table: " & gPath & ".",
                                                    "Unable To Create Folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                End If

                If defPath.Length = 0 Then defPath = _storageFolder

                Select Case actionName.ToLower

                    Case "add"

                        StorageFolderButtonClicked(runOK, "add", "")

                        If runOK Then
                            ' With multi-select on, the dialog result is treated as a pipe-joined
                            ' list of full paths, and an empty string means cancelled.
                            Dim selFiles As String =
                                gDialogs.ShowOpenDialog("Choose one or more files to copy", "*.*", defPath, True)
                            If selFiles.Length > 0 Then

                                fi = selFiles.Split("|")
                                Dim fX As Integer = 0
                                For fX = 0 To fi.GetUpperBound(0)
                                    If fi(fX).Length > 0 Then
                                        Dim fName As String = Path.GetFileName(fi(fX))
                                        Dim destPath As String = gPath & fName
                                        gWait.ShowProgressBar("Copying " & fName & "...")
                                        ' Files of the same name already in the record folder are
                                        ' overwritten.
                                        File.Copy(fi(fX), destPath, True)
                                    End If
                                Next

                                gWait.ShowProgressBar("")
                                ' The folder of the first selected file is remembered as the
                                ' starting point for the next "add".
                                defPath = Path.GetDirectoryName(fi(0)) & "\"
                                gPrefs.UserPrefSave(_tableName, "LastStorageFolder", defPath, False)
                                fi = Nothing
                                doRef = True

                            End If

                        End If

                    Case "open"
                        gFiles.LaunchFile(gPath, 0, False)

                    Case "openfile"

                        If cFlds IsNot Nothing Then
                            Dim fList As String = cFlds.GetFieldValue(_storageField)
                            If fList.Length > 0 Then

                                ' The storage field holds a semicolon list of file names, and "; "
                                ' is normalised first. Only the first name is opened.
                                fList = fList.Replace("; ", ";")
                                fi = fList.Split(";")

                                Dim fPath As String = gPath & fi(0)

                                If File.Exists(fPath) Then

                                    StorageFolderButtonClicked(runOK, "openfile", fi(0))

                                    If runOK Then
                                        gWait.ShowProgressBar("Opening " & fPath & "...")
                                        gFiles.LaunchFile(fPath, 0, False)
                                        gWait.ShowProgressBar("")
                                    End If
                                Else
                                    If showMessage Then MessageBox.Show("The file, " & fPath &
                                        " does not exist; click 'Refresh' to remove it from the list.",
                                                                    "File Not Found", MessageBoxButtons.OK,
                                                                    MessageBoxIcon.Information)
                                End If

                            End If
                        End If

                    Case "refresh"
                        doRef = True

                    Case "outlook"
                        If gMSOutlook.CopyMessagesToFolder(True, gPath, True) Then doRef = True

                    ' For a custom action, the veto hook runs only when the first listed file
                    ' exists. With no file, runOK stays True and the tool action still runs.
                    Case Else       'attachment

                        If cFlds IsNot Nothing Then
                            Dim tmps As String = cFlds.GetFieldValue(_storageField)
                            If tmps.Length > 0 Then

                                tmps = tmps.Replace("; ", ";")
                                fi = tmps.Split(";")

                                Dim fPath As String = gPath & fi(0)
                                If File.Exists(fPath) Then
                                    StorageFolderButtonClicked(runOK, actionName.ToLower, fi(0))
                                End If

                            End If
                        End If

                        If runOK Then RunToolsOption(_storageField, actionName, "", gBase.ACTION_BTNCUSTOM, recordKeyID)

                End Select

                ' The list is rebuilt from the folder contents, but RefreshStorageFieldList fills
                ' _cFlds rather than the cFlds argument.
                If doRef And cFlds IsNot Nothing Then RefreshStorageFieldList(gPath)

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, "")
        Finally
            ' The progress bar is cleared on every exit, including after a failed copy.
            gWait.ShowProgressBar("")
            If fi IsNot Nothing Then
                fi = Nothing
                fi = Nothing
            End If

        End Try

    End Sub

    ''' <summary>
    ''' Replaces the storage field's drop-down list with the names, without paths, of the files
    ''' directly in filePath. Subfolders are not listed. An empty folder yields an empty list, and a
    ''' missing folder makes GetFiles throw, which is logged.
    ''' </summary>
    Friend Sub RefreshStorageFieldList(ByVal filePath As String)

        Dim attList As New ArrayList
        Dim FX As Integer = 0

        Try

            If _cFlds IsNot Nothing Then
                Dim tmpList As String() = Directory.GetFiles(filePath)
                If tmpList IsNot Nothing Then
                    If tmpList.Length > 0 Then
                        For FX = 0 To tmpList.GetUpperBound(0)
                            If tmpList(FX).Length > 0 Then
                                gWait.ShowProgressBar("Adding " & tmpList(FX) & "...")
                                attList.Add(System.IO.Path.GetFileName(tmpList(FX)))
                            End If
                        Next
                    End If
                End If
                _cFlds.FillComboListBox(attList, _storageField, True, False, False)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            attList = Nothing
            gWait.ShowProgressBar("")
        End Try

    End Sub

    ''' <summary>
    ''' Resolves the storage root on first use from the custom setting named by
    ''' _storageFolderSetting and caches it in _storageFolder. It creates the folder if needed and
    ''' returns whether a root is set. A root that is already cached is not checked again.
    ''' </summary>
    Friend Function StorageFolderVerify(Optional ByVal showMessage As Boolean = True) As Boolean

        StorageFolderVerify = False

        Try

            If _storageFolder.Length = 0 Then
                _storageFolder = SysLookupsCustomSetting(_storageFolderSetting)
                If _storageFolder.Length > 0 Then
                    If Not Directory.Exists(_storageFolder) Then Directory.CreateDirectory(_storageFolder)
                    If Not Directory.Exists(_storageFolder) Then
                        If showMessage Then MessageBox.Show("A folder designated as a storage directory for " & _formTitle &
                            " called '" & _storageFolderSetting & "' does not exist and cannot be created.  Be sure you " &
                            "have 'Write' access to that folder, or update the Custom Setting to a different editable " &
                            "directory.", "Directory Doesn't Exist", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        ' Clearing the cache means the next call resolves and tries to create the
                        ' folder again.
                        _storageFolder = ""
                        Exit Function
                    End If
                Else
                    If showMessage Then MessageBox.Show("A folder designated as a storage directory for " & _formTitle &
                        " has not been defined.  Open 'Features, Custom Settings' on the Main Menu and enter a path to " &
                        "the folder for the setting called '" & _storageFolderSetting & "' in the 'Setting Value' field.",
                        "No Storage Folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

            StorageFolderVerify = _storageFolder.Length > 0

        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessage, "")
        End Try

    End Function

    ''' <summary>
    ''' Pairs a field name with the list of items held for that field.
    ''' </summary>
    Public Structure TypeAheadLists
        Dim fieldName As String
        Dim listItems As ArrayList
    End Structure

End Class
