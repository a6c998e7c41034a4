Imports System.Data.SQLite
Imports DataReports
Imports System.ComponentModel

Partial Friend Class objTbl

#Region " Public Class Functions - Update / Add / Delete "

    ''' <summary>
    ''' Applies the values entered once on an edit form to every record in keyList. When batchCopy
    ''' is True, each record is saved as a new record under a new key instead. Returns True if at
    ''' least one row saved with a result above zero. A failure on any other row is not reported.
    ''' </summary>
    Friend Function BatchEditRecord(keyList As ArrayList, batchCopy As Boolean) As Boolean
        Dim saved As Boolean = False

        Dim newRow As DataRow = Nothing
        Dim isCopy As Boolean = False
        Dim svKey As String = ""
        Dim logCaption As String = "Batch Edit"
        ' Captured before the form is built, so the Finally block knows whether this call owns
        ' _fEdit and must close it.
        Dim pagePresent As Boolean = (_fPage IsNot Nothing)

        Dim fldNms() As String = _fldNames.Split("|")
        Dim fldTps() As String = _fldTypes.Split("|")
        Dim fldLbls() As String = _fldLabels.Split("|")
        Dim fldCtrls() As String = _fldControls.Split("|")
        Dim fldGrps() As String = _fldGroups.Split("|")
        Dim fldVis() As String = _fldVisible.Split("|")
        Dim fldWds() As String = _fldWidths.Split("|")

        Dim batchIgnoreFlds As String = "|" & SystemFields & "|"
        Dim promptOnBatchEdit As Boolean = gPrefs.PrefPromptOnBatchEdit
        Dim copyMode As Boolean = False
        Dim i As Integer = 0 ' Only necessary because Can't use "i as integer" in For..Loops when called from another Loop in VB.Net w/recompile option

        Try

            ' SystemFields is wrapped in pipes so each name can be matched as "|name|". This
            ' Replace only works if IsActive and IsDeleted sit next to each other, in that order,
            ' inside SystemFields.
            batchIgnoreFlds = batchIgnoreFlds.Replace("IsActive|IsDeleted|", "") ' Ensure these two key fields are editable when batch editing.

            ' Make sure the Navigator is NOT reloaded... or the Key List will get lost...
            _reloadGrid = True

            _isBatchEditing = True

            ' Create a new DataRow & review the values for the selected fields: If All Values are same, then load the values into the edit form.
            ' IF values are different, leave blank...
            newRow = CreateNewRecord(False, True)
            If newRow IsNot Nothing Then

                ' Changes the appropriate fields to HIDDEN=YES prior to loading them into the Edit Form (For Binary Data Like Records).
                ' Changes KeyID back to Hidden so that it doesn't appear in the form.
                ChangeUIFormat(newRow, True)

                _fEdit = New fEdit

                ' If this class was instantiated on a TabPage Within another Data Form then don't close it at the end of this function.

                ' Build Edit Form...
                _cFlds = New ctrlFlds

                ' Reset Option Buttons to Editor Buttons
                _optionBtns = ""

                Dim cmps As String = ""

                ' Adjust some flag settings (if needed)
                For i = 0 To fldNms.GetUpperBound(0)

                    ' May need to remove image fields from control...
                    If fldTps(i) = FLDTYPE_IMAGE Then fldVis(i) = ""

                    cmps = fldCtrls(i)
                    ' Image and linked-list controls cannot be batch edited, so they are hidden
                    ' from the form.
                    If cmps = "image" OrElse cmps = "image-m" OrElse cmps = "lst-link" OrElse cmps = "lst-link-lg" OrElse cmps = "ctrlImage" Then
                        fldVis(i) = ""
                    End If

                    ' REMOVE any totally HIDDEN FIELDS from the List of Fields to be edited.
                    If fldVis(i) = "" Then
                        ' IF the field is a second column left-hand field, then read the next field (the right hand field) and check it's visibility.
                        If _column2Field.Length > 0 And fldNms(i) = _column2Field Then
                            ' When the field that starts column 2 is hidden, the next field marked
                            ' "x" takes over as the column-2 field, so the second column still has
                            ' an anchor.
                            For j As Integer = i + 1 To fldNms.GetUpperBound(0)
                                If fldVis(j) = "x" Then
                                    _column2Field = fldNms(j)
                                    Exit For
                                End If
                            Next
                        End If
                    End If

                    Select Case fldNms(i)
                        Case "IsActive"
                            fldLbls(i) = "Active / Marked to Delete"
                            fldCtrls(i) = "cbo-yn"
                        Case "IsDeleted"
                            fldLbls(i) = ""
                            fldCtrls(i) = "cbo-yn"
                    End Select

                    ' The i > 5 guard keeps i - 1, i - 2 and i - 3 inside the array when labels
                    ' are merged backwards.
                    If i > 5 AndAlso fldCtrls(i) = "chktxt" Then
                        fldCtrls(i) = "cbo-yn"
                        ' A "chktxt" label is appended to the nearest earlier grouped field and
                        ' then blanked. The field two back must have a group starting with "2",
                        ' and the field three back one starting with "3". For example, "Color"
                        ' followed by "Sold" gives the label "Color / Sold".
                        If fldGrps(i - 1).Length > 0 Then
                            fldLbls(i - 1) &= " / " & fldLbls(i)
                            fldLbls(i) = ""
                        ElseIf fldGrps(i - 2).Length > 0 And fldGrps(i - 2).StartsWith("2") Then
                            fldLbls(i - 2) &= " / " & fldLbls(i)
                            fldLbls(i) = ""
                        ElseIf fldGrps(i - 3).Length > 0 And fldGrps(i - 3).StartsWith("3") Then
                            fldLbls(i - 3) &= " / " & fldLbls(i)
                            fldLbls(i) = ""
                        End If
                        If fldLbls(i).Length > 0 Then
                            ' if have a field name & a check box name, set width to the smaller value & BLANK out the other....
                            Dim w1 As Double = CDbl(fldWds(i))
                            Dim w2 As Double = CDbl(fldWds(i - 1))
                            Dim w3 As Double = w1
                            If i < fldWds.GetUpperBound(0) Then w3 = CDbl(fldWds(i + 1))
                            If w2 < w1 Then w1 = w2
                            If w3 < w1 Then w1 = w3
                            fldWds(i) = CStr(w1)
                        End If

                    End If

                Next

                ' Reset the Field Attributes Back to Data Forms...
                _fldWidths = String.Join("|", fldWds)
                _fldLabels = String.Join("|", fldLbls)
                _fldControls = String.Join("|", fldCtrls)
                _fldVisible = String.Join("|", fldVis)

                If Not BuildForm(_fEdit.pnlFlds, _cFlds, False, False) Then Exit Try

                ' Write the Current Record into the Form values...
                ShowRowOnForm(_cFlds, newRow)
                FillLists(_cFlds)
                If _fldControls.Contains("|chklst") Or _fldControls.Contains("refresh") Then
                    gBase.ShowDataRowOnFldCtrl(_cFlds, newRow, _fldNames, _fldTypes, _fldFormats, _fldControls, _tableName, _connString, "")
                End If
                ShowEditorInfo(_fEdit, newRow, "batch")

                ' Need to hide the Save and New button on this form...
                _fEdit.btnSaveNew.Visible = False

                ' Edit the New record in the table...
                _cFlds.PageModeCurrent = gBase.PGModeEdit
                ' The first key in the list is used as the record key for the form. An empty
                ' keyList makes Item(0) throw, which the Catch logs, and the function returns
                ' False.
                If Not _fEdit.AddEditRecord(keyList.Item(0).ToString, _formTitle, _tableName, True, True, _altSectionKey, True, True) Then Exit Try

                ' The prompt comes after the form is closed and before any values are read.
                ' Answering No leaves every record unchanged.
                If promptOnBatchEdit Then
                    Dim msg As String = "You are about to BATCH EDIT " & keyList.Count.ToString & " records... Do you want to continue?"
                    If MessageBox.Show(msg, "Batch Edit Selected Rows?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then Exit Try
                End If

                ' Read values off the Edit Form back into the new row....
                If Not ReadRowFromForm(_cFlds, newRow) Then Exit Try

                ' Copy the Data Row to the selected rows....
                For i = 0 To keyList.Count - 1
                    Dim keyID As String = keyList.Item(i).ToString
                    If keyID.Length > 0 Then
                        Dim useRow As DataRow = ReadDataRow(keyID, "", "", False)
                        If useRow IsNot Nothing Then

                            ' Populate Row with the Fields Value...
                            useRow.BeginEdit()
                            Dim j As Integer
                            For j = 0 To fldNms.GetUpperBound(0)

                                ' See if the field can be edited / updated in batchmode...
                                If Not batchIgnoreFlds.Contains("|" & fldNms(j) & "|") Then

                                    Select Case fldTps(j)
                                        ' A blank or zero numeric value means "leave unchanged".
                                        ' Because of this, a batch edit can never set a numeric
                                        ' field to 0.
                                        Case FLDTYPE_INT, FLDTYPE_BIGINT, FLDTYPE_NUMERIC
                                            ' See if a value was entered for this field & value is not equal to 0...
                                            If FieldHasValue(newRow, fldNms(j)) AndAlso IsNumeric(newRow.Item(fldNms(j))) AndAlso CDbl(newRow.Item(fldNms(j))) <> 0 Then
                                                ' Add the fields value to the row...
                                                useRow.Item(fldNms(j)) = newRow.Item(fldNms(j))
                                            End If

                                        Case FLDTYPE_DATE
                                            ' See if a value was entered for this field...
                                            If FieldHasValue(newRow, fldNms(j)) AndAlso IsDate(newRow.Item(fldNms(j))) Then
                                                ' Add the fields value to the row...
                                                useRow.Item(fldNms(j)) = newRow.Item(fldNms(j))
                                            End If

                                        Case FLDTYPE_IMAGE
                                            ' See if a value was entered for this field...
                                            If FieldHasValue(newRow, fldNms(j)) AndAlso IsArray(newRow.Item(fldNms(j))) Then
                                                ' Add the fields value to the row...
                                                useRow.Item(fldNms(j)) = newRow.Item(fldNms(j))
                                            End If

                                        Case Else
                                            ' An empty value means "leave unchanged", so a batch
                                            ' edit cannot clear a text field.
                                            If newRow.Item(fldNms(j)).ToString.Length > 0 Then
                                                If fldCtrls(j).Contains("rtf-") Then
                                                    ' An empty rich text box still produces RTF markup.
                                                    ' The value is applied only when it has visible
                                                    ' text.
                                                    Dim textCheck As New RichTextBox
                                                    textCheck.Rtf = newRow.Item(fldNms(j)).ToString
                                                    If textCheck.Text.Length > 0 Then
                                                        useRow.Item(fldNms(j)) = newRow.Item(fldNms(j))
                                                    End If
                                                    textCheck = Nothing
                                                ElseIf fldCtrls(j) = "chklst" Or fldCtrls(j).StartsWith("chklst") Or fldCtrls(j) = "lst" Or fldCtrls(j).StartsWith("lst") Then
                                                    ' Add the checklist values (to what's already in the child record)...
                                                    If useRow.Item(fldNms(j)).ToString.Length > 0 Then

                                                        Dim allDateFields As Boolean = True
                                                        Dim sqlVal As String = newRow.Item(fldNms(j)).ToString.Trim
                                                        sqlVal = sqlVal.Replace("; ", ";")
                                                        Dim blValues() As String = sqlVal.Split(";")
                                                        sqlVal = useRow.Item(fldNms(j)).ToString.Trim
                                                        sqlVal = sqlVal.Replace("; ", ";")
                                                        Dim crValues() As String = sqlVal.Split(";")

                                                        For k = 0 To blValues.GetUpperBound(0)
                                                            ' Values already in the record are skipped, so
                                                            ' merging never adds duplicates.
                                                            If Not crValues.Contains(blValues(k)) Then
                                                                Dim pos As Integer = crValues.Length
                                                                ReDim Preserve crValues(pos)
                                                                crValues(pos) = blValues(k)
                                                            End If
                                                        Next

                                                        For k = 0 To crValues.GetUpperBound(0)
                                                            If Not IsDate(crValues(k)) Then
                                                                allDateFields = False
                                                                Exit For
                                                            End If
                                                        Next

                                                        ' Lists made only of dates get the date sort.
                                                        ' Controls whose name contains "-ns" keep their
                                                        ' merged order unsorted.
                                                        If allDateFields Then
                                                            ' Use special sort when list contains all DATE values so that undefined dates appear first....
                                                            SortDateListByYearDESC(crValues, False)
                                                        Else
                                                            If Not fldCtrls(j).Contains("-ns") Then
                                                                ' Will have to sort these text values as they are simply glued together in the Data Row...
                                                                Array.Sort(crValues)
                                                            End If
                                                        End If

                                                        useRow.Item(fldNms(j)) = String.Join("; ", crValues)

                                                        crValues = Nothing
                                                        blValues = Nothing
                                                    Else
                                                        useRow.Item(fldNms(j)) = newRow.Item(fldNms(j))
                                                    End If
                                                Else
                                                    useRow.Item(fldNms(j)) = newRow.Item(fldNms(j))
                                                End If
                                            End If
                                    End Select
                                End If
                            Next
                            useRow.EndEdit()

                            ' Need to compare child fields with the parent, and set record back to changed for save...
                            copyMode = False
                            ' In copy mode the row gets a new unique key and is saved as a new
                            ' record, which leaves the source record untouched.
                            If batchCopy Then
                                copyMode = True
                                useRow.Item(FLD_KEYID) = CreateUniqueID()
                            End If

                            ' Save the row...
                            Dim result As Integer = SaveDataRow(useRow, copyMode, False, True)
                            If result > 0 Then
                                saved = True
                            End If

                            useRow = Nothing

                        End If
                    End If

                Next

                ' Runs once after all rows, whether or not any row saved.
                If keyList.Count > 0 Then
                    BatchEditingComplete(keyList)
                End If

                ' A child table notifies its parent once for the whole batch, not once per row.
                If _isChildTable Then gBase.ParentChildRecordSaved(_tableName, _parentTable, _parentRecordKeyID)

            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")

            saved = False

        Finally
            ' Always cleared, even on error, so later saves are not treated as batch saves.
            _isBatchEditing = False
            InitializeDesign()

            ' The edit form is closed only when this call created it without a host page.
            If Not pagePresent Then
                If _fEdit IsNot Nothing Then
                    If _cFlds IsNot Nothing Then
                        _cFlds.CloseControl()
                        _fEdit.pnlFlds.Controls.Remove(_cFlds)
                        _cFlds = Nothing
                    End If
                    _fEdit.Close()
                    _fEdit = Nothing
                End If
            End If

            fldNms = Nothing
            fldTps = Nothing
            fldGrps = Nothing
            fldLbls = Nothing
            fldCtrls = Nothing
            fldVis = Nothing
            fldWds = Nothing

        End Try

        Return saved

    End Function

    ''' <summary>
    ''' Reads the edit form into a new row and saves it. A result from SaveDataRow above zero means
    ''' saved, zero means nothing changed, and a negative result leaves the form as it is.
    ''' </summary>
    Friend Sub SaveFormChanges(isNewRecord As Boolean, Optional showValidationPrompt As Boolean = False, Optional addNewRecordAfterSave As Boolean = False)
        Dim newRow As DataRow = CreateNewRecord(False, False)
        Dim showWarning As Boolean = False
        Dim pName As String = ""
        Dim pKey As String = ""

        Try

            ' Cleared first so that any failure path leaves the record marked as not validated.
            _recordIsValidated = False

            If ReadRowFromForm(_cFlds, newRow) Then
                ' Save the Record...
                Dim saved As Integer = SaveDataRow(newRow, isNewRecord, showValidationPrompt, True)

                ' The parent key and name are read whatever the save result, so a new record added
                ' after the save can be linked to the same parent.
                If _isChildTable Then
                    pKey = newRow.Item(_parentKeyFld).ToString
                    pName = newRow.Item(_parentNavFld).ToString
                End If

                If saved > 0 Then

                    _lastRecordKey = newRow.Item(_keyFld).ToString
                    _lastRecordID = newRow.Item(_navigatorFld).ToString
                    _reloadGrid = True
                    _recordIsValidated = True

                    ' Check if the Delete Status of the parent record changed.
                    ' If so... propagate the change to the child data records...
                    If _origRow IsNot Nothing Then
                        ' A changed delete flag is pushed to the child records. The navigator is
                        ' then fully reloaded instead of having a single row updated.
                        If _origRow.Item(_deleteFld).ToString <> newRow.Item(_deleteFld).ToString Then
                            showWarning = True
                            ChildDeleteUndeleteRecords(_lastRecordKey, newRow.Item(_deleteFld).ToString, False)
                        End If
                    End If

                    If showWarning Then LoadNavigator(True, True, 0, "", "", True, False) Else _cNav.UpdateNavigatorWithChange(newRow, isNewRecord, False)

                    If addNewRecordAfterSave Then
                        AddEditRecord("", True, False, False, pKey, pName, False, True)
                    Else
                        SetPageMode(False, False)
                    End If

                ElseIf saved = 0 Then
                    ' Form Saved... no data was changed...
                    If addNewRecordAfterSave Then
                        AddEditRecord("", True, False, False, pKey, pName, False, True)
                    Else
                        SetPageMode(False, False)
                    End If
                Else
                    ' A failed save does not change the page mode, so the user stays on the form
                    ' to correct it.
                    Exit Try
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")

        Finally
            newRow = Nothing
        End Try

    End Sub

#End Region

    Friend Sub LoadNavigator(reloadData As Boolean, requestNavigatorList As Boolean, recordsToReturn As Integer, additionalFilter As String, additionalSort As String, includeUserFilter As Boolean, showMessage As Boolean)

        Dim loadFilter As String = additionalFilter

        Try
            ' Does nothing while the form is closed.
            If _frmIsOpen Then

                _cNav.NavSortOrder = _defSort

                ' The loaded filter is ANDed onto any extra filter; for example "A=1" and "B=2"
                ' give "A=1 And B=2".
                If _loadedFilter.Length > 0 Then
                    If loadFilter.Length > 0 Then
                        loadFilter &= " And " & _loadedFilter
                    Else
                        loadFilter = _loadedFilter
                    End If
                End If

                If reloadData Then
                    _navTbl = ReadTableData(requestNavigatorList, recordsToReturn, loadFilter, additionalSort, includeUserFilter, showMessage, False)

                    ' Need to pull any expanded Memo values from, to avoid having them show up in the initial Navigator Load...
                    UpdateNavTableMemoFields()

                End If

                If _colorFld.Length > 0 Then
                    ' Colors are read only while _clrValues is empty, so later loads reuse them.
                    If _clrValues.Length = 0 Then ReadNavListColors(_colorFld, _clrValues, _clrLabels, _clrsDisabled)
                End If
                If Not _clrsDisabled Then _cNav.SetColorParameters(_colorFld, _clrValues, _clrLabels, _tableName)

                ' Check that the table has the navigator field before loading the data...
                If _navTbl IsNot Nothing Then
                    ' Without the navigator field the list cannot be filled, so the user is told
                    ' and the list is not loaded.
                    If _navTbl.Columns.Contains(_navigatorFld) Then
                        ' ... If the Current Filter Fld Is in the Init Table then the filter value is loaded on _navTbl.
                        ' Need to sort & Fill the ListBox with the data from the _navTbl
                        _cNav._displayFld = _navigatorFld
                        _cNav.LoadDataIntoList(_navTbl, "", "", _userFilter)

                        If _fPage IsNot Nothing Then
                            _isEditor = UserIsEditor(_tableName)
                            Dim filterLabel As String = "No User Filter"
                            If _userFilter.Length > 0 Then
                                filterLabel = "User Filter = " & _userFilter.Replace("_", " ")
                            End If
                            _cNav.ShowUserFilter(filterLabel)

                            _fPage.CurrentNavigatorFilter = _cNav.CurrentFilterText

                            _fPage.SetPageMode(False, (_navTbl.Rows.Count > 0))
                        End If
                    Else
                        MessageBox.Show("The specified Navigator field (" & _navigatorFld & ") Is Not included In the data table.", "Field Not Found", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                    End If
                Else
                    ' With no table loaded, the form is shown blank.
                    ShowRowOnForm(_cFlds, Nothing)
                End If

                SetPageMode(False, False)

            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")

        End Try

    End Sub

    ''' <summary>
    ''' Searches this table, then each child table. For every child match, the parent record is
    ''' added to the results if it is not already there.
    ''' </summary>
    Private Sub TextSearchStart(returnAllFields As Boolean)

        ' A. RUN TEXTSEARCH FOR THIS TABLE.
        ' B. IF Table has child table to include records, then run textsearch FOR the child table and then add the
        '     records from the parent to the list of records, below the parent record...

        Dim textSearch As DataTable = Nothing
        Dim filterSQL As String = ""
        Dim tblCount As Integer = 0
        Dim childTable As String = ""
        Dim childOpen As Boolean = False
        Dim appChild As objTbl = Nothing


        Try

            ' Just search the parent table...
            textSearch = gTextSearch.RunTextSearchByTable(filterSQL, _connString, _tableName, _fldNames, _fldTypes, _fldLengths, _navFlds, returnAllFields, "")

            ' Need to research all child tables with the same search term and add the parent keys to the list from the child tables

            If _isParentTable Then
                ' Now Need to Read List of Child Tables After the First...
                ' With Each Table, Look for the First Field in the Field Name
                ' Create an SQL Statement to Search for Any Possible Matches & Add them into the GridFilter SQL...
                ' Read Each Entry and Add them to the Field...
                Dim tMax As Integer = _childTbls.GetUpperBound(0)
                For tblCount = 0 To tMax
                    ' Load the Child Table...
                    childTable = _childTbls(tblCount)
                    If childTable.Length > 0 Then
                        childOpen = False
                        ' childOpen reports whether the child object was already open. Only
                        ' objects opened here are closed afterwards.
                        appChild = gBase.ReferenceToTableObject(childOpen, childTable)
                        If appChild IsNot Nothing Then
                            ' Get a textSearch as if the user searched for the child table.
                            Dim childSearch As DataTable = gTextSearch.RunTextSearchByTable(filterSQL, _connString, childTable, appChild._fldNames, appChild._fldTypes, appChild._fldLengths, appChild._navFlds, True, filterSQL)
                            If childSearch IsNot Nothing Then
                                ' Now build a list of Parent Keys for the records found that matched the textsearch on the child table...
                                Dim parentList As New List(Of String)
                                For Each cRow As DataRow In childSearch.Rows
                                    ' Every child search row must contain the parent key field.
                                    ' Each parent key is kept once.
                                    Dim tmpKey As String = cRow.Item(_parentKeyFld).ToString
                                    If Not parentList.Contains(tmpKey) Then parentList.Add(tmpKey)
                                Next
                                childSearch = Nothing
                                ' Add child search results to the list of records if they don't already exist in the TextSearch table...
                                If parentList.Count > 0 Then
                                    For Each pKey As String In parentList
                                        Dim foundRow() As DataRow = Nothing
                                        Dim foundMatch As Boolean = False
                                        ' Checks whether the parent record is already among the
                                        ' results before adding it.
                                        foundRow = textSearch.Select(FLD_KEYID & " = '" & pKey & "'", "")
                                        If foundRow IsNot Nothing Then
                                            If foundRow.Length > 0 Then
                                                foundMatch = True
                                            End If
                                        End If
                                        foundRow = Nothing
                                        If Not foundMatch Then
                                            ' Workaround to avoid just copying only the reference to the DataRow instead of the values which occurs when using textSearch.Rows.Add(datarow)...
                                            Dim aRow = ReadDataRow(pKey, "", "", False)
                                            If aRow IsNot Nothing Then
                                                ' Values are copied column by column into a row
                                                ' owned by textSearch. The source row must have
                                                ' every column of textSearch.
                                                Dim newRow As DataRow = textSearch.NewRow
                                                For Each dc As DataColumn In textSearch.Columns
                                                    newRow.Item(dc.ColumnName) = aRow.Item(dc.ColumnName)
                                                Next
                                                textSearch.Rows.Add(newRow)
                                                newRow = Nothing
                                                aRow = Nothing
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                            If Not childOpen Then gBase.CloseAppObject(childTable)
                            appChild = Nothing
                        End If
                    End If
                Next
            End If

            ' Update the Grid with the Filtered List of Values...
            ' If the grid had been reset, we may have to reload it here....
            If textSearch IsNot Nothing Then
                ' A full-field search feeds the grids that are running a text search. Otherwise
                ' the results go to the navigator list, and the user filter is shown as suspended.
                If returnAllFields Then
                    If _sheet.IsRunningTextSearch Then _sheet.LoadDataTable(textSearch, True, filterSQL, True)
                    If _altDlg IsNot Nothing Then
                        If Not _altDlg.IsDisposed Then
                            If _altSheet IsNot Nothing Then
                                If _altSheet.IsRunningTextSearch Then _altSheet.LoadDataTable(textSearch, True, filterSQL, True)
                            End If
                        End If
                    End If
                Else
                    _cNav.LoadDataIntoList(textSearch, "", filterSQL, "")
                    If _fPage IsNot Nothing Then
                        _cNav.ShowUserFilter("User Filter Suspended")
                        _fPage.CurrentNavigatorFilter = filterSQL
                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")

        Finally
            textSearch = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Shows one record read-only. The record is read from selectedKey, copied from testRow, or
    ''' created blank in add mode when neither is given.
    ''' </summary>
    Friend Sub ViewRecord(selectedKey As String, Optional testRow As DataRow = Nothing)
        Dim newRow As DataRow = Nothing
        Dim viewForm As New fEdit

        Dim useForm As New ctrlFlds

        Dim buttonMode As String = _optionBtns
        Dim fMode As String = gBase.PGModeEdit ' disable all buttons except EXIT if the row does not exist, as we are in 'ADD' mode..

        Try

            If selectedKey.Length > 0 Then
                ' Use the current row and Build the Form...
                newRow = ReadDataRow(selectedKey, "", "", False)
            Else
                If testRow IsNot Nothing Then
                    newRow = CreateNewRecord(True, False)
                    ' Copying ItemArray needs testRow to have the same column count and order as
                    ' this table.
                    newRow.ItemArray = testRow.ItemArray
                Else
                    ' IF we are just checking the 'ADD' mode, then run BuildForm with a blank or New ROW & disable the rest of the toolbar buttons.
                    ' Always just load BLANK fields, because we're adding a new record.
                    newRow = CreateNewRecord(True, False)
                    ' Only the blank new-record case switches to add mode.
                    fMode = gBase.PGModeAdd
                End If
            End If

            If newRow IsNot Nothing Then
                ' False here, while batch editing passes True, so the view uses the normal field
                ' layout.
                ChangeUIFormat(newRow, False)
            End If

            ' Create a Toolbar which only includes a Record CLOSE button.

            ' Force the just the single Close Button and enable it...
            _optionBtns = ""

            ' Set Read Only or Leave it set as editor allowed to edit in the Grid...
            viewForm.IsViewOnly = True ' Originally set to FALSE to disable saving without a transaction.

            ' _optionBtns was cleared just above, so the view form gets only the Close button.
            If Not BuildForm(viewForm.pnlFlds, useForm, False, False) Then Exit Try

            ' Populate FORM ROW with new / existing values....
            ShowRowOnForm(useForm, newRow)

            ' Set the Current Values As The Original Values...
            If newRow IsNot Nothing Then
                ' _origRow gets its own copy of the values, so later changes to newRow do not
                ' alter it.
                _origRow = newRow.Table.NewRow
                _origRow.ItemArray = newRow.ItemArray
            End If

            gBase.SetPageMode(useForm, fMode, True, _fldNames, _fldTypes, _fldFormats, _fldControls, _fldVisible, _fldRequired, _fldButtons, _tableName, _connString)
            PageModeUpdated(useForm, fMode)
            BeforeFormShow(useForm, False)

            ' Make sure the Form is set to View only mode! - No editor options allowed for this form...
            useForm.IsEditor = False

            ' Make sure we can't edit an images in the form...
            If _fldFormats.ToLower.Contains("image-m") Then
                ' Only the first field formatted "image-m" is locked against editing.
                Dim formImageFld As String = ""
                Dim fldNms() As String = _fldNames.Split("|")
                Dim fldFmts() As String = _fldFormats.Split("|")
                Dim fmax As Integer = fldFmts.GetUpperBound(0)

                For i As Integer = 0 To fmax
                    If fldFmts(i).ToLower = "image-m" Then
                        formImageFld = fldNms(i)
                        Exit For
                    End If
                Next
                fldNms = Nothing
                fldFmts = Nothing

                If formImageFld.Length > 0 Then
                    Dim viewCtrl As Control = useForm.FindMyControl(formImageFld)
                    If viewCtrl IsNot Nothing Then
                        Dim imgCtrl As ctrlImage = CType(viewCtrl, ctrlImage)
                        If imgCtrl IsNot Nothing Then imgCtrl._isInEditMode = False
                    End If
                End If
            End If

            ShowEditorInfo(viewForm, newRow, "edit")

            ' Show the Form...
            viewForm.ViewRecord(_formTitle, _tableName)

        Catch ex As Exception
            WriteToLog(ex, True, "")

        Finally
            ' Restored even on failure, because the view cleared the buttons of the shared form.
            _optionBtns = buttonMode

        End Try

    End Sub

    ''' <summary>
    ''' Closes any control passed in and assigns the new one back through cFlds. The caller's
    ''' variable, such as _cFlds, ends up holding the built control. Returns False if the field
    ''' control fails to initialise or an error is logged.
    ''' </summary>
    Friend Function BuildForm(ByRef fldPanel As Panel, ByRef cFlds As ctrlFlds, Optional loadOnTab As Boolean = False, Optional loadSections As Boolean = False) As Boolean
        Dim build As Boolean = False

        Try

            If cFlds IsNot Nothing Then
                cFlds.CloseControl()
                cFlds = Nothing
            End If

            cFlds = New ctrlFlds

            If loadOnTab Then
                ' loadOnTab needs _fPage to be set; otherwise the call throws and is logged.
                _fPage.LoadParentControlOnTab(cFlds, _tableName, _formTitle)
                _fPage.EnableChildSections = False
            Else
                ' Add the New Control to the PgControl Panel
                fldPanel.Controls.Add(cFlds)
                With cFlds
                    .Top = 2
                    .Left = 2
                    .Width = fldPanel.Width - 10
                    .Height = fldPanel.Height - 10
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                End With
                If _fPage IsNot Nothing Then _fPage.EnableChildSections = loadSections
            End If

            With cFlds
                .TableName = _tableName
                .RequiredBackColor = gPrefs.PrefRequiredFieldBackColor
                .RequiredFieldsBold = gPrefs.PrefRequiredFieldsBold
                .CustomColoredFields = _coloredFields
                .CustomFieldColor = _customFieldColor
                .RestartColumn1Field = _restartColumn1Field
                .MoreOptionsEnableToolbar = _moreOptionsEnableToolbar
                ReadNavListColors(_colorFld, _clrValues, _clrLabels, _clrsDisabled)
                ' A second column with no width of its own uses the first column's width.
                If _defaultColumnWidth2 = 0 And _column2Field.Length > 0 Then _defaultColumnWidth2 = _defaultColumnWidth
                .EnterToTabDown = _allowEnterToTabDown
                ChangeFieldLabels(_fldLabels, _tableName)
                CheckCustomLabels()
                ' The listen button is added once, after a "|-|" separator when other buttons
                ' exist. For example, "" becomes the button text plus "+", and "A" becomes "A|-|"
                ' plus the button text plus "+".
                If gApp.AppEnableListener And _tableName <> _tblSysListener Then
                    Dim tmpBtns As String = _optionBtns
                    If Not tmpBtns.Contains(_listenButtonText) Then
                        If tmpBtns.Length = 0 Then
                            tmpBtns = _listenButtonText & "+"
                        Else
                            tmpBtns &= "|-|" & _listenButtonText & "+"
                        End If
                    End If
                    _optionBtns = tmpBtns
                End If
                If .InitializeFieldControl(_fldNames, _fldLabels, _fldTypes, _fldLengths, _fldFormats, _fldRequired, _fldVisible, _fldControls, _fldButtons, _fldWidths, _fldGroups, _fldSections, _optionBtns, _defaultColumnWidth, _defaultColumnWidth2, _column2Field) Then
                    ' With the toolbar enabled, the control is widened again and also anchored to
                    ' the right so it stretches with the panel.
                    If _moreOptionsEnableToolbar Then
                        cFlds.Width = fldPanel.Width - 10
                        cFlds.Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                    End If
                    .PageModeCurrent = PGModeNone
                    .Visible = True
                    .Refresh()
                    build = True ' success
                Else
                    MessageBox.Show("Unable to create this form; unknown Error.", "Error Loading Form", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                End If
            End With

        Catch ex As Exception
            WriteToLog(ex, True, "")

            build = False
        End Try

        Return build

    End Function

    ''' <summary>
    ''' A simpler BuildForm that always places the control on the dialog's panel. It does not set
    ''' TableName, add the listen button, or apply the toolbar anchoring.
    ''' </summary>
    Friend Function BuildFormTemp(ByRef dlgPg As fEdit, ByRef cFlds As ctrlFlds) As Boolean
        Dim build As Boolean = False

        Try

            If cFlds IsNot Nothing Then
                cFlds.CloseControl()
                cFlds = Nothing
            End If

            cFlds = New ctrlFlds

            ' Add the New Control to the PgControl Panel
            dlgPg.pnlFlds.Controls.Add(cFlds)
            With cFlds
                .Top = 2
                .Left = 2
                .Width = dlgPg.pnlFlds.Width - 10
                .Height = dlgPg.pnlFlds.Height - 10
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
            End With

            ' Colors are read before InitializeFieldControl, as BuildForm also does.
            ReadNavListColors(_colorFld, _clrValues, _clrLabels, _clrsDisabled)

            With cFlds
                .RequiredBackColor = gPrefs.PrefRequiredFieldBackColor
                .RequiredFieldsBold = gPrefs.PrefRequiredFieldsBold
                .CustomColoredFields = _coloredFields
                .CustomFieldColor = _customFieldColor

                If _defaultColumnWidth2 = 0 And _column2Field.Length > 0 Then _defaultColumnWidth2 = _defaultColumnWidth
                .EnterToTabDown = _allowEnterToTabDown

                ChangeFieldLabels(_fldLabels, _tableName)
                CheckCustomLabels()

                If .InitializeFieldControl(_fldNames, _fldLabels, _fldTypes, _fldLengths, _fldFormats, _fldRequired, _fldVisible, _fldControls, _fldButtons, _fldWidths, _fldGroups, _fldSections, _optionBtns, _defaultColumnWidth, _defaultColumnWidth2, _column2Field) Then

                    .PageModeCurrent = PGModeNone
                    .Visible = True
                    .Refresh()

                    build = True ' success

                Else
                    MessageBox.Show("Unable To create this form; unknown Error.", "Error Loading Form", MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                End If
            End With
        Catch ex As Exception
            WriteToLog(ex, True, "")

            build = False
        End Try


        Return build

    End Function

End Class
