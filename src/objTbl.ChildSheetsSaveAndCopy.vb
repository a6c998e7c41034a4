' Loads and opens child-table worksheets for a selected parent record, and carries out the save
' and copy pipelines for this table's rows. Child loading builds a parent-key filter and joins any
' per-table custom filter. It then hands each child table to gBase under one batch database
' connection, which is closed in Finally. SaveDataRow is the central path: it fills the parent key
' and auto-number, refreshes the storage field, validates, skips unchanged or duplicate rows,
' saves through gData, then refreshes the form, worksheets, child parent-nav text and navigator
' table. The copy routines fill the shared scratch table _newTbl through gBase.CopyRecord, save
' each row through SaveDataRow, copy child rows and links, and always clear _newTbl afterwards;
' _parentRecordKeyID, _origRow, _lastRecordKey, _lastRecordID and _reloadGrid carry state between
' these steps.
Imports System.Data.SQLite
Imports DataReports
Imports System.Windows.Forms
Imports System.Drawing.Image
Imports System.Drawing

Partial Friend Class objTbl
#Region " Dataset & DataTable Objects "

#End Region

#Region " Table Settings "


#End Region

#Region " Parent/Child Tables "

#End Region

#Region " Forms and Controls "

#End Region

#Region " Buttons & Menus Items "

#End Region

#Region " Misc Declarations "

#End Region

#Region " Child Worksheets Tab Page "

    ''' <summary>
    ''' Opens child table worksheet
    ''' </summary>
    ''' <param name="parentKeyID">KeyID of the parent record</param>
    ''' <param name="isDeletedRecord">If record selected is deleted record, then open child table with deleted records</param>
    ''' <remarks></remarks>
    Friend Sub LoadChildSheetData(ByVal parentKeyID As String, ByVal isDeletedRecord As Boolean)
        ' tFilter selects rows of any child table by the parent key; cFilter is rebuilt for each
        ' table by appending that table's custom filter.
        Dim tFilter As String = ""
        Dim cFilter As String = ""
        Dim x As Integer = 0

        Try
            ' An empty key means reload the last parent: with _lastParentKey = "A1" the key
            ' becomes "A1" and _lastParentKey is cleared, so the check below passes and the
            ' worksheets load again.
            If parentKeyID.Length = 0 Then
                parentKeyID = _lastParentKey
                _lastParentKey = ""
            End If
            'set default filter (for parent record)
            'child records will be selected be the parent record key (id-field)
            tFilter = _parentKeyFld & " = '" & parentKeyID & "'"

            ' Calling again with the key loaded last does nothing, so reselecting the same parent
            ' record does not reread its child rows; _lastParentKey is only updated after the loop
            ' completes.
            If parentKeyID <> _lastParentKey Then
                'Open specific child table worksheet:
                If _fPage IsNot Nothing Then
                    'Open any child worksheets in tab control
                    'Initialize batch db connection
                    mData.CreateBatchDBConnection(_connString)
                    ' Each child table listed in _childTbls is processed in order; the batch
                    ' connection opened above serves all their loads and is released in Finally
                    ' even if one load throws.
                    For x = 0 To _childTbls.GetUpperBound(0)
                        Dim tblName As String = _childTbls(x)
                        'check if there is a filter for this child table
                        Dim cFltr As String = ""
                        AddCustomFilter(cFltr, tFilter, tblName)

                        'check if there is new tblName; ie; tblName/filter updated above
                        If tblName.Length = 0 Then tblName = _childTbls(x)
                        ' A child's rows are loaded only when its worksheet tab could be added to
                        ' the page.
                        If AddChildTableOnTab(tblName) Then 'Add child worksheet tab page
                            cFilter = tFilter
                            ' With tFilter "ParentID = 'A1'" and custom filter "Status = 'Open'",
                            ' cFilter becomes "ParentID = 'A1' AND Status = 'Open'"; with no
                            ' custom filter it stays the parent-key filter alone.
                            If cFltr.Length > 0 Then
                                If cFilter.Length > 0 Then
                                    cFilter &= " AND " & cFltr
                                Else
                                    cFilter = cFltr
                                End If
                            End If
                            ' The load is given the entry from _childTbls rather than tblName,
                            ' together with the parent key and the deleted-record flag.
                            If tblName.Length > 0 Then gBase.ChildLoadWorksheet(_childTbls(x), cFilter, parentKeyID, isDeletedRecord)
                        End If
                    Next
                End If
                ' Remembering the loaded key makes the next call for the same parent a no-op; on
                ' an exception this line is not reached, so the next call retries.
                _lastParentKey = parentKeyID
            End If
        Catch ex As Exception
            ' The error is logged, and the Finally block still closes the batch connection by
            ' passing an empty connection string.
            gLogs.WriteToLog(ex, True, "")
        Finally
            'close batch db connection
            mData.CreateBatchDBConnection("")
        End Try
    End Sub

    ''' <summary>
    ''' Builds a fresh ctrlSheet for this table as a child worksheet on a tab page and registers it
    ''' with frmPg. It returns True only when the object is initialized, the sheet control
    ''' initializes with this table's field definitions, and the page accepts the sheet; any
    ''' exception is logged and yields False. Each call replaces _sheet.
    ''' </summary>
    Friend Function InitializeChildSheet(ByRef frmPg As fPage, ByVal parentFilter As String, ByVal parentName As String, ByVal parentKeyID As String, ByVal recordKeyID As String) As Boolean
        Dim retVal As Boolean = False

        Try
            If IsInitialized() Then
                'Set Parent Record Key objects
                _sheet = New ctrlSheet
                'Disable attachment buttons for now
                If _fldFormats.Contains("attach") Then
                    _sheet.btnAttach.Visible = False
                End If

                ' _parentRecordKeyID is set before the sheet is configured; SaveDataRow,
                ' VerifyAutoNumField and CopyRecord read it to fill and scope child rows.
                _parentRecordKeyID = parentKeyID
                With _sheet
                    .CurrentParentKeyID = _parentRecordKeyID
                    .ParentFieldName = _parentNavFld
                    .IsChildWorksheet = True
                    .IsOnTabControl = True
                End With

                ' Formatting rules are applied and the sheet handed to the page only after
                ' InitializeControl succeeds; a failed initialization leaves retVal False.
                If _sheet.InitializeControl(parentFilter, recordKeyID, _tableName, _keyFld, _navigatorFld, _fldNames, _fldLabels, _fldTypes, _fldFormats, _fldVisible, _fldControls, _defSort, _autoNumField, _autoNumStart, False, _optionSheetBtns, _newItemOptions, _customEditOptions) Then
                    'set conditional formatting specs
                    SetConditionalFormatting(_sheet)
                    retVal = frmPg.InitChildWorksheet(_sheet, _tableName, _formTitle, _enableSectionAddButton)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            retVal = False
        End Try

        Return retVal
    End Function

    ''' <summary>
    ''' Menu handler that derives the child table name from the clicked item's text and opens that
    ''' table's worksheet for the navigator's current record. Trace: "View Order Items Worksheet"
    ''' becomes "Order Items Worksheet" once the first word is removed, "Order Items" once the
    ''' trailing word is removed, and "Order_Items" once spaces turn into underscores.
    ''' </summary>
    Private Sub ViewChildWorksheet(ByVal sender As Object, ByVal e As EventArgs)
        Dim cItem As ToolStripMenuItem = sender
        ' The key is read from the navigator at click time, so the worksheet opens for whichever
        ' record is current then.
        Dim keyID As String = _cNav.CurrentRecordKey

        'Table name/menu-item text format: [View] -SPACE- [tbl_name/menu-item text] -SPACE- ["Worksheet"]
        Dim tblName As String = cItem.Text
        tblName = tblName.Substring(tblName.IndexOf(" ")).Trim 'trim [View] word
        tblName = tblName.Substring(0, tblName.Length - "Worksheet".Length).Trim 'trim [Worksheet] word
        tblName = tblName.Replace(" ", "_") 'replace space chars with underlines
        OpenChildWorksheet(tblName, keyID)
    End Sub

    Friend Sub OpenChildWorksheet(ByVal childTbl As String, ByVal parentKeyID As String)
        Dim cFilter As String = ""

        Try
            ' An empty table name does nothing; an empty parent key opens the child worksheet with
            ' no filter, so all its rows are shown.
            If childTbl.Length > 0 Then
                If parentKeyID.Length > 0 Then
                    cFilter = _parentKeyFld & " = '" & parentKeyID & "'"
                End If
                'Open specific child table worksheet
                gBase.OpenNextPage(childTbl, "", True, cFilter)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Refreshes the embedded worksheet and, when its dialog is open, the alternate worksheet for a
    ''' new parent filter. For each sheet the deleted or undeleted view mode is set before loading
    ''' so the load reads the matching rows.
    ''' </summary>
    Friend Sub ReloadWorksheetByFilter(ByVal newNavigatorFilter As String, ByVal parentKeyID As String, ByVal isDeletedView As Boolean, Optional ByVal previousFilter As String = "")
        'isDeletedView indicates that we want to display only deleted records
        Try
            ' The parent key is stored even when no sheet exists, so later saves of child rows
            ' still use it.
            _parentRecordKeyID = parentKeyID

            If _sheet IsNot Nothing Then
                If Not _sheet.IsDisposed Then
                    If isDeletedView Then
                        _sheet.ShowDeletedView()
                    Else
                        _sheet.ShowUndeletedView()
                    End If

                    _sheet.LoadDataByParent(newNavigatorFilter)
                    ' Reapplying previousFilter after LoadDataByParent keeps the user's grid
                    ' filter across a parent change; an empty value leaves the freshly loaded rows
                    ' unfiltered.
                    If previousFilter.Length > 0 Then
                        _sheet.UpdateCurrentFilter(True, previousFilter)
                        _sheet.FilterDataGrid(False, False)
                    End If
                End If
            End If

            If _altDlg IsNot Nothing Then
                If Not _altDlg.IsDisposed Then
                    'alternative worksheet view:
                    If _altSheet IsNot Nothing Then
                        If isDeletedView Then
                            _altSheet.ShowDeletedView()
                        Else
                            _altSheet.ShowUndeletedView()
                        End If

                        ' Only the alternate sheet load shows a progress message; Finally clears
                        ' it on every path, including when nothing was loaded.
                        gWait.ShowProgressBar("Reading " & _formTitle & " data...")
                        _altSheet.LoadDataByParent(newNavigatorFilter)
                        If previousFilter.Length > 0 Then
                            _altSheet.UpdateCurrentFilter(True, previousFilter)
                            _altSheet.FilterDataGrid(False, False)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            gWait.ShowProgressBar("")
        End Try
    End Sub

    ''' <summary>
    ''' Returns through its ByRef arguments the key and navigator text of the last saved or copied
    ''' record; SaveDataRow sets _lastRecordKey when a page is present, and CopyRecord sets both.
    ''' </summary>
    Friend Sub ParentKeyAndName(ByRef parentKeyID As String, ByRef parentName As String)
        Try
            parentKeyID = _lastRecordKey
            parentName = _lastRecordID
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

#End Region

#Region " Table Record Functions "

    ''' <summary>
    ''' Create new blank record
    ''' </summary>
    ''' <returns>DataRow</returns>
    ''' <remarks></remarks>
    Friend Function CreateNewRecord(ByVal addDefaultValues As Boolean, Optional isBatchEditing As Boolean = False) As DataRow
        Dim retNewRow As DataRow = Nothing
        Try
            ' _newTbl is built once from this table's field names and types and then reused; the
            ' copy routines fill and clear the same table.
            If _newTbl Is Nothing Then
                _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)
            End If
            ' NewRow creates a detached row, so the returned record is not added to _newTbl's
            ' rows.
            retNewRow = _newTbl.NewRow
            If addDefaultValues Then gBase.DefaultValuesApplyToRow(retNewRow, _defaultValues, _fldNames, _fldTypes, _fldCalcs, _tableName) 'Set default values (_defaultValues is set in this object's InitializeControl call)
            'Set default auto-number (if applicable)
            VerifyAutoNumField(retNewRow, isBatchEditing)
        Catch ex As Exception
            ' Any failure is logged and Nothing is returned, so callers must check for a null row.
            gLogs.WriteToLog(ex, False, "")
            retNewRow = Nothing
        End Try
        Return retNewRow
    End Function

    ''' <summary>
    ''' Fills the auto-number field of a row that has no number yet, using NextAutoNumber. Batch
    ''' editing skips it entirely, as does a table without an auto-number field.
    ''' </summary>
    Private Sub VerifyAutoNumField(ByRef dRow As DataRow, Optional ByVal isBatchEditing As Boolean = False)
        Dim nextNum As String = ""
        Dim childFilter As String = ""
        Try
            'verify auto-number
            If Not isBatchEditing Then
                If _autoNumField.Length > 0 Then
                    ' Only values whose text is shorter than two characters are candidates: DBNull
                    ' and empty give "", and "0" is one character. A one-character non-zero value
                    ' such as "7" passes this test but is kept by the checks below.
                    If dRow.Item(_autoNumField).ToString.Length < 2 Then
                        ' For a child table the next number is counted among non-deleted rows of
                        ' the same parent, so numbering is per parent; otherwise the filter is
                        ' empty.
                        If _isChildTable Then
                            childFilter = _parentKeyFld & " = '" & _parentRecordKeyID & "' AND IsDeleted = 'No'"
                        End If
                        nextNum = NextAutoNumber(childFilter, "", -1)
                        ' Text fields take nextNum as is; numeric fields convert it, so nextNum
                        ' "12" stores 12 as Integer or Long. If nextNum is not numeric the
                        ' conversion throws, the error is logged and the row keeps its value.
                        If _autoNumFieldType = mData.FLDTYPE_VARCHAR Then
                            Dim str As String = dRow.Item(_autoNumField).ToString
                            If str.Length = 0 Or str = "0" Then
                                dRow.Item(_autoNumField) = nextNum
                            End If
                        Else
                            ' OrElse keeps CLng from running on a DBNull value.
                            If dRow.IsNull(_autoNumField) OrElse CLng(dRow.Item(_autoNumField)) = 0 Then
                                If _autoNumFieldType = mData.FLDTYPE_INT Then
                                    dRow.Item(_autoNumField) = CInt(nextNum)
                                Else
                                    dRow.Item(_autoNumField) = CLng(nextNum)
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Reports whether the named field holds something other than Nothing or DBNull; any exception,
    ''' such as an unknown column name, counts as no value.
    ''' </summary>
    Friend Function FieldHasValue(ByRef dRow As DataRow, fieldName As String) As String
        Dim goodValue As Boolean = False
        Try
            If dRow.Item(fieldName) IsNot Nothing Then
                If dRow.Item(fieldName) IsNot System.DBNull.Value Then
                    goodValue = True
                End If
            End If
        Catch ex As Exception
            goodValue = False
        End Try
        Return goodValue
    End Function

    ''' <summary>
    ''' Saves one row through the full pipeline and returns a status code; besides the codes listed
    ''' below, -9 means an exception was caught and logged. The stages run in order, and each can
    ''' stop the save: parent-key fill, auto-number, storage field, validation, change check,
    ''' duplicate check. Only then come the database save and the refresh of form, worksheets, child
    ''' rows and navigator table.
    ''' </summary>
    Friend Function SaveDataRow(ByRef dRow As DataRow, ByVal isNewRecord As Boolean, ByVal promptUser As Boolean, Optional ByVal validateRow As Boolean = True) As Integer
        'return values:
        '   zero(0)= record not saved
        '   one(1)= record saved, values changes
        '   two(2)= record saved, no change in data values
        '   minus-one (-1)= invalid data
        '   minus-two (-2)= record not saved, duplicate values, prompttoenter a unique record
        '   minus-three (-3)= record not saved due to cancelled sql insert-query() -- filter with alerName() function in sql properties table
        Dim retVal As Integer = 0
        Dim dataOK As Boolean = True
        Dim parentKeyID As String = ""
        Dim navTxt As String = ""
        Try
            ' For a child row, parentKeyID captures its parent navigator text. A known current
            ' parent key fills a blank parent-key field; with no current key, the row's own parent
            ' key becomes current for later child saves.
            If _isChildTable Then
                parentKeyID = dRow.Item(_parentNavFld).ToString
                If _parentRecordKeyID.Length > 0 Then
                    If dRow.Item(_parentKeyFld).ToString.Length = 0 Then dRow.Item(_parentKeyFld) = _parentRecordKeyID
                Else
                    _parentRecordKeyID = dRow.Item(_parentKeyFld).ToString
                End If
            End If

            ' Passing False runs the auto-number check even during batch editing, so every saved
            ' row gets a number when its field is blank or zero.
            VerifyAutoNumField(dRow, False)

            'Check if storage field is populated:
            If _storageField.Length > 0 Then
                ' When form controls exist, the storage folder for this record key is refreshed
                ' and the storage field value shown on the form is copied into the row before
                ' validation.
                If _cFlds IsNot Nothing Then
                    Dim keyID As String = dRow.Item(_keyFld).ToString

                    StorageFolderInitiate(_cFlds, keyID, "refresh", False)
                    dRow.BeginEdit()
                    dRow.Item(_storageField) = _cFlds.GetFieldValue(_storageField)
                    dRow.EndEdit()
                End If
            End If

            ' Callers can pass validateRow False to skip validation, as CopyRecordByFilter does;
            ' an invalid row returns -1.
            If validateRow Then
                dataOK = ValidateDataRow(dRow, isNewRecord, promptUser)
            End If

            If dataOK Then
                'compare data row with original copy; record with no changes will not be saved, or will be saved with zero(0) returned
                Dim saveRow As Boolean = True
                ' Change detection runs only for edits whose key matches the remembered original
                ' row. If nothing changed, saveRow turns False and 0 is returned without touching
                ' the database. navTxt is passed to DataRowIsChanged and later to UpdateListener.
                If Not isNewRecord And _origRow IsNot Nothing Then
                    If _origRow.Item(mData.FLD_KEYID).ToString = dRow.Item(mData.FLD_KEYID).ToString Then
                        saveRow = gBase.DataRowIsChanged(dRow, _origRow, navTxt, _fldNames, _fldTypes, _fldFormats, True)
                    End If
                End If
                'Override check-duplicates value if aplhanav is being archived
                Dim checkDuplicates As Boolean = _checkDuplicates
                ' While archiving, duplicates are not checked, the listener is not updated and the
                ' navigator table is left unchanged.
                If gBase.IsArchivingData Then checkDuplicates = False
                ' The override applies to this save only; _checkDuplicates keeps its value.
                If saveRow And checkDuplicates Then
                    Dim fld As String = ""
                    'validate uniques fields; check for duplicate record
                    If _isChildTable Then fld = _parentKeyFld 'Check duplicates record for child table only - same parent key
                    ' A duplicate found against _navTbl stops the save with -2, skipping the
                    ' listener and database steps.
                    If gBase.DataRowIsDuplicate(_navTbl, dRow, _dupCheckFld, fld, promptUser) Then
                        saveRow = False
                        retVal = -2
                    End If
                End If

                If saveRow Then
                    'Update Listener:
                    If Not gBase.IsArchivingData Then
                        ' The listener is updated before the database save, with both the original
                        ' and the new row; rows of the listener table itself are never fed back
                        ' into it.
                        If gApp.AppEnableListener And _
                           _tableName <> gBase._tblSysListener Then
                            'Add listener
                            gBase.UpdateListener(_origRow, dRow, navTxt, _tableName, _navigatorFld, isNewRecord)
                        End If
                    End If

                    'Save new record:
                    Dim savedValue As Integer = gData.SaveDataRow(dRow, _connString, _tableName, _fldNames, _fldTypes, isNewRecord, promptUser)
                    'savedValue: 0=no save confirmation/no save; 1=row save, new record data; 2=no data change
                    If savedValue > 0 Then
                        'if importing or batch edit in progress, record will not be reloaded on form
                        retVal = 1
                        ' Save results 1 and 2 both map to 1. Importing or batch editing skips all
                        ' form and worksheet refresh below, but the navigator table is still
                        ' updated afterwards unless batch editing or archiving.
                        If Not _isImporting And Not _isBatchEditing Then
                            'Display current record on form:
                            If _cFlds IsNot Nothing Then ShowRowOnForm(_cFlds, dRow)

                            'Show Edit info on window page frame:
                            If _fPage IsNot Nothing Then
                                ' The editor info shows "new" or "edit", and the saved key becomes
                                ' the page's current record, which ParentKeyAndName later reports.
                                Dim saveMode As String = "edit"
                                If isNewRecord Then saveMode = "new"
                                Dim editTxt As String = FormatEditorInfo(dRow, saveMode)
                                _fPage.ShowEditInfo(editTxt)
                                _lastRecordKey = dRow.Item(_keyFld).ToString
                                _fPage.CurrentRecordKey = _lastRecordKey
                            End If

                            ' parentKey stays empty unless this is a child table with a parent key
                            ' field; the sheet reload checks below compare it with
                            ' _parentRecordKeyID.
                            Dim parentKey As String = ""
                            If _isChildTable Then
                                If _parentKeyFld.Length > 0 Then
                                    parentKey = dRow.Item(_parentKeyFld).ToString
                                    'update parent table record update date:
                                    gBase.ParentChildRecordSaved(_tableName, _parentTable, parentKey)
                                End If
                            End If

                            If _sheet IsNot Nothing Then
                                ' When the sheet cannot apply the row in place, a child sheet is
                                ' reloaded only if the row belongs to the parent currently shown,
                                ' so a row saved under another parent does not appear; a top-level
                                ' sheet instead flags _reloadGrid for a full reload.
                                If Not _sheet.UpdateDataSource(dRow, isNewRecord) Then
                                    If _isChildTable Then
                                        'check to see if child was saved with the parent-key; if new record was saved with a parent-key not loaded in the worksheet,
                                        'new record shouldn't show up in current worksheet
                                        If parentKey = _parentRecordKeyID Then
                                            _sheet.LoadDataByParent(_parentKeyFld & " = '" & _parentRecordKeyID & "'")
                                        End If
                                    Else
                                        'worksheet filter not saved (for unknown reasons yet); reload entire parent worksheet grid
                                        _reloadGrid = True
                                    End If
                                End If
                            End If
                            ' The alternate sheet follows the same rule as the main sheet.
                            If _altSheet IsNot Nothing Then
                                If Not _altSheet.UpdateDataSource(dRow, isNewRecord) Then
                                    If _isChildTable Then
                                        'check to see if child was saved with the parent-key; if new record was saved with a parent-key not loaded in the worksheet,
                                        'new record shouldn't show up in current worksheet
                                        If parentKey = _parentRecordKeyID Then
                                            _altSheet.LoadDataByParent(_parentKeyFld & " = '" & _parentRecordKeyID & "'")
                                        End If
                                    Else
                                        'worksheet filter not saved (for unknown reasons yet); reload entire parent worksheet grid
                                        _reloadGrid = True
                                    End If
                                End If
                            End If
                            ' For a parent table, a change in the navigator text is copied into
                            ' the parent-nav field of every child table's rows that point at this
                            ' record. When this table is not itself a child, parentKeyID is empty,
                            ' so any non-empty navigator text triggers the update.
                            If _isParentTable Then
                                'Update all parent-nav values in child records
                                Dim parentNavValue As String = dRow.Item(_parentNavFld).ToString
                                Dim deletedValue As String = dRow.Item(_deleteFld).ToString
                                If parentNavValue <> parentKeyID Then
                                    ' Single quotes are doubled for the SQL literal, so "A'B"
                                    ' becomes "A''B".
                                    parentNavValue = parentNavValue.Replace("'", "''")
                                    Dim keyID As String = dRow.Item(mData.FLD_KEYID).ToString
                                    Dim sqlUpdate() As String = Nothing
                                    Dim x As Integer = 0
                                    Dim sysUpdate As String = mData.SystemFieldUpdateQry()
                                    ' One UPDATE per child table is collected, each also setting
                                    ' the system fields from SystemFieldUpdateQry, and all run in
                                    ' a single ExecuteUpdateQueryArray call.
                                    ReDim sqlUpdate(_childTbls.GetUpperBound(0))
                                    For x = 0 To _childTbls.GetUpperBound(0)
                                        Dim tblName As String = _childTbls(x)
                                        Dim additionalFilter As String = ""
                                        AddCustomFilter(additionalFilter, "", tblName)
                                        If tblName.Length = 0 Then tblName = _childTbls(x)
                                        'save update query into array
                                        Dim sqlQry As String = "UPDATE " & tblName & " SET " & sysUpdate & ", " & _parentNavFld & " = '" & parentNavValue & _
                                            "' WHERE " & _parentKeyFld & " = '" & keyID & "'"
                                        sqlUpdate(x) = sqlQry
                                    Next
                                    'remember x value could be -1 if failed
                                    x = gData.ExecuteUpdateQueryArray(_connString, sqlUpdate, False, False)
                                    'release sqlUpdate Array:
                                    sqlUpdate = Nothing
                                End If
                            End If
                            ' RecordSaved runs after every refresh step, and only when import or
                            ' batch mode has not suppressed the UI refresh.
                            RecordSaved(dRow, isNewRecord)
                        End If

                        ' Keeps the in-memory navigator list in step with the saved row.
                        If Not _isBatchEditing And Not gBase.IsArchivingData Then
                            UpdateNavTable(dRow, isNewRecord)
                        End If
                    End If
                End If
            Else
                retVal = -1
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            retVal = -9
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Saves the row with no auto-number, storage, validation, change or duplicate checks, no
    ''' listener update and no prompt, then runs RecordSaved and the navigator update. True means
    ''' gData reported 1 or 2; any exception yields False.
    ''' </summary>
    Friend Function SaveDataRowNoChecks(ByRef dRow As DataRow, ByVal isNewRecord As Boolean) As Boolean
        Dim retVal As Boolean = False
        Try
            Dim savedValue As Integer = gData.SaveDataRow(dRow, _connString, _tableName, _fldNames, _fldTypes, isNewRecord, False)
            'savedValue: 0=no save confirmation/no save; 1=row save, new record data; 2=no data change
            If savedValue > 0 Then
                retVal = True
                RecordSaved(dRow, isNewRecord)
                UpdateNavTable(dRow, isNewRecord)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            retVal = False
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Mirrors a saved row into _navTbl: a new record adds a nav row that copies every nav column
    ''' from dRow, while an edit finds the row by key and copies the columns that dRow's table also
    ''' has.
    ''' </summary>
    Private Sub UpdateNavTable(ByRef dRow As DataRow, ByVal isNewRecord As Boolean)
        'update list of records: _navTbl
        Dim c As Integer = 0
        Try
            If _navTbl IsNot Nothing Then
                If isNewRecord Then
                    'add record
                    Dim nwRow As DataRow = _navTbl.NewRow
                    For c = 0 To _navTbl.Columns.Count - 1
                        Dim fldName As String = _navTbl.Columns(c).ColumnName
                        If nwRow.Table.Columns.Contains(fldName) Then nwRow.Item(fldName) = dRow.Item(fldName)
                    Next
                    _navTbl.Rows.Add(nwRow)
                Else
                    'update record
                    Dim keyID As String = dRow.Item(_keyFld).ToString
                    Dim nRow() As DataRow = _navTbl.Select(_keyFld & " = '" & keyID & "'")
                    If nRow IsNot Nothing Then
                        ' Updates only when exactly one nav row has this key; no match or several
                        ' matches leave _navTbl unchanged.
                        If nRow.Length = 1 Then
                            nRow(0).BeginEdit()
                            For c = 0 To _navTbl.Columns.Count - 1
                                Dim fldName As String = _navTbl.Columns(c).ColumnName
                                If dRow.Table.Columns.Contains(fldName) Then nRow(0).Item(fldName) = dRow.Item(fldName)
                            Next
                            nRow(0).EndEdit()
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches a template-driven action and returns the resulting record's navigator text, or
    ''' empty on failure. A new record with a template filter copies the record whose key
    ''' KeyIDByFilter returns, including its child rows without prompting, and returns the
    ''' _lastRecordID set by CopyRecord. A filter that finds no key returns empty. For existing
    ''' records, isDeletedRecord is checked before isCopyRecord.
    ''' </summary>
    Friend Function AddEditRecordByTemplate(ByVal recordKeyID As String, ByVal recordName As String, ByVal parentKeyID As String, ByVal parentName As String, copyTemplateFilter As String, ByVal isNewRecord As Boolean, ByVal isCopyRecord As Boolean, ByVal isDeletedRecord As Boolean) As String
        Dim retItemName As String = ""
        Dim selRow As DataRow = Nothing
        Try
            'Add new record (by-template)
            If isNewRecord Then
                If copyTemplateFilter.Length > 0 Then
                    Dim copyKeyID As String = KeyIDByFilter(copyTemplateFilter)
                    If copyKeyID.Length > 0 Then
                        CopyRecord(copyKeyID, False)
                        retItemName = _lastRecordID
                        selRow = Nothing
                    End If
                Else
                    retItemName = AddEditRecord(recordKeyID, isNewRecord, isCopyRecord, isDeletedRecord, parentKeyID, parentName, False, True)
                End If
            Else
                If isDeletedRecord Then
                    retItemName = DeleteRecord(recordKeyID, True, False, False, recordName, False)
                ElseIf isCopyRecord Then
                    CopyRecord(recordKeyID, False)
                    retItemName = _lastRecordID
                Else
                    'Edit record (by template)
                    retItemName = AddEditRecord(recordKeyID, isNewRecord, isCopyRecord, isDeletedRecord, parentKeyID, parentName, False, True)
                End If
            End If
        Catch ex As Exception
            retItemName = ""
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retItemName
    End Function

    ''' <summary>
    ''' Copies the single record matched by filterText, overwrites chosen fields, saves it
    ''' unvalidated, then copies its child rows; it returns the new record's navigator text or
    ''' empty. fieldList and valueList are paired by index, so valueList needs an entry for each
    ''' field name; a null fieldList means no overrides.
    ''' </summary>
    Friend Function CopyRecordByFilter(ByVal filterText As String, ByVal fieldList As ArrayList, ByVal valueList As ArrayList) As String
        Dim retVal As String = ""
        Dim targRow As DataRow = Nothing
        Dim sqlTxt As String = ""
        Dim addedRows As Integer = 0
        Dim savedValue As Integer = 0
        Dim c As Integer = 0
        Dim x As Integer = 0
        Try
            _reloadGrid = False
            If filterText.Length > 0 Then
                targRow = ReadDataRowByFilter(filterText, False, False)
                If targRow IsNot Nothing Then
                    ' _origRow becomes a blank row of the source table, so the save and listener
                    ' do not compare against a previously loaded record.
                    _origRow = targRow.Table.NewRow
                    Dim autoNum As String = ""
                    If _autoNumField.Length > 0 Then
                        ' The next auto-number here is counted over all non-deleted rows, not per
                        ' parent.
                        autoNum = NextAutoNumber("IsDeleted = 'No'", "", -1)
                    End If
                    addedRows = gBase.CopyRecord(targRow, _newTbl, _copyField, _autoNumField, _autoNumIsItem, autoNum, 0)
                    ' -9 signals an error inside gBase.CopyRecord; Exit Try still runs Finally,
                    ' which clears _newTbl.
                    If addedRows = -9 Then Exit Try 'error caught in Copy() sub

                    ' Only the case of exactly one copied row is handled; any other count returns
                    ' empty.
                    If addedRows = 1 Then
                        'Set fields value here:
                        If fieldList Is Nothing Then
                            fieldList = New ArrayList
                            valueList = New ArrayList
                        End If
                        _newTbl.Rows(0).BeginEdit()
                        For c = 0 To fieldList.Count - 1
                            Dim fldName As String = fieldList.Item(c).ToString
                            _newTbl.Rows(0).Item(fldName) = valueList.Item(c)
                        Next
                        _newTbl.Rows(0).EndEdit()

                        ' The copy is saved as new, without prompting or validation; any positive
                        ' result continues.
                        savedValue = SaveDataRow(_newTbl.Rows(0), True, False, False)
                        If savedValue > 0 Then
                            'continue; newTbl was saved into db, and record confirmed saved.
                            Dim keyID As String = _newTbl.Rows(0).Item(_keyFld).ToString
                            retVal = _newTbl.Rows(0).Item(_navigatorFld).ToString
                            Dim newParentKeyList As New ArrayList
                            newParentKeyList.Add(keyID)

                            'now copy child records, if applicable
                            If _isParentTable Then
                                'recursively iterate through child tables; copy child tables records
                                For Each tblName As String In _childTbls
                                    gWait.ShowProgressBar("Copying " & tblName & " records...")
                                    ' Child rows of the source record are copied under the new
                                    ' key; a negative result from one table is ignored and later
                                    ' tables still run.
                                    savedValue = gBase.ChildCopyRecords(tblName, targRow.Item(_keyFld).ToString, newParentKeyList)
                                    If savedValue > -1 Then x += savedValue
                                Next
                                gWait.ShowProgressBar("")
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' _newTbl is emptied on every path, so the next create or copy starts with no leftover
            ' rows.
            _newTbl.Rows.Clear()
            targRow = Nothing
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Copies the record with key selectedKey. It reads the record from the database, lets
    ''' gBase.CopyRecord produce one or more rows in _newTbl, and saves each as new. It then updates
    ''' the navigator and worksheets, copies cross-links and child rows (optionally after a prompt),
    ''' and logs a summary. On success, _lastRecordKey and _lastRecordID point at the first saved
    ''' copy.
    ''' </summary>
    Private Sub CopyRecord(ByVal selectedKey As String, Optional ByVal prompToCopyChildRecords As Boolean = True)
        Dim targRow As DataRow = Nothing
        Dim nextRecKeyID As String = ""
        Dim navTxt As String = ""
        Dim noRowCheck As Boolean = False
        Dim autoNumNext As String = ""
        Dim newParentKeys As New ArrayList
        Dim addedRows As Integer = 0
        Dim childRows As Integer = 0
        Dim c As Integer = 0

        Try
            'copy selected record:
            _reloadGrid = False

            If selectedKey.Length > 0 Then
                'retrieve selected row from database:
                targRow = ReadDataRow(selectedKey, "", "", False)
                ' noRowCheck starts True when the record is missing and is also set when the
                ' navigator rejects a saved copy; either way the user sees the not-found message
                ' instead of the log entry.
                noRowCheck = targRow Is Nothing
                If targRow IsNot Nothing Then
                    _origRow = targRow.Table.NewRow
                    Dim nextAutoNum As String = ""
                    'set auto-number, if applicable:
                    If _autoNumField.Length > 0 Then
                        ' With increment-on-copy, the copy gets a fresh number, counted per parent
                        ' for child tables and over all non-deleted rows otherwise; without it,
                        ' the source's number is carried over.
                        If _autoNumIncrementOnCopy Then
                            If _isChildTable Then
                                autoNumNext = _parentKeyFld & " = '" & _parentRecordKeyID & "' AND IsDeleted = 'No'"
                            Else
                                autoNumNext = "IsDeleted = 'No'"
                            End If
                            nextAutoNum = NextAutoNumber(autoNumNext, "", -1)
                        Else
                            nextAutoNum = targRow.Item(_autoNumField).ToString
                        End If
                    End If

                    addedRows = gBase.CopyRecord(targRow, _newTbl, _copyField, _autoNumField, _autoNumIsItem, nextAutoNum, 0)
                    If addedRows = -9 Then Exit Try 'error caught in Copy() sub

                    If addedRows > 0 Then
                        'Save each copied record:
                        For c = 0 To _newTbl.Rows.Count - 1
                            ' Each copied row gets per-row handling with a progress text such as
                            ' "2 of 3" before its own validated save; rows that fail to save are
                            ' skipped and not added as new keys.
                            BeforeSavingCopiedRecord(_newTbl.Rows(c), targRow, selectedKey, (c + 1).ToString & " of " & addedRows.ToString) 'special handling of record and _lastSelectRow object (maintained in baseObject, not dataObjects)
                            Dim saveSuccess As Integer = SaveDataRow(_newTbl.Rows(c), True, False)
                            If saveSuccess > 0 Then
                                If _cNav IsNot Nothing Then
                                    If _cNav.UpdateNavigatorWithChange(_newTbl.Rows(c), True, False) = False Then
                                        noRowCheck = True
                                    End If
                                End If
                                If _isChildTable Then 'causes for all child records to be reloaded in worksheet; just set the filter as the parent-key
                                    Dim chngFilter As String = _parentKeyFld & " = '" & _parentRecordKeyID & "'"
                                    'For each child table the check if sheet & alt-sheet and their inUse property
                                    'if sheet.inUse, then reload sheet; if altSheet.inUse, then reload altSheet
                                    'If not inUse when user selects other item record in nav, the sheets will refresh by default.
                                    If _sheet IsNot Nothing Then
                                        ' A child worksheet is reloaded by the current parent key,
                                        ' any other sheet with no filter.
                                        _sheet.LoadDataByParent(If(_sheet._isChildWorksheet, chngFilter, ""))
                                    End If
                                    If _altSheet IsNot Nothing Then
                                        If Not _altSheet._isChildWorksheet Then chngFilter = ""
                                        _altSheet.LoadDataByParent(chngFilter)
                                    End If
                                End If
                                ' Only the first successfully saved copy is remembered for
                                ' selection in the navigator.
                                If nextRecKeyID.Length = 0 Then
                                    nextRecKeyID = _newTbl.Rows(c).Item(_keyFld).ToString
                                    navTxt = _newTbl.Rows(c).Item(_navigatorFld).ToString
                                End If
                                newParentKeys.Add(_newTbl.Rows(c).Item(_keyFld).ToString)
                            End If
                        Next
                        'copy table links
                        If _crossLinkFld.Length > 0 Then
                            If newParentKeys IsNot Nothing Then
                                If newParentKeys.Count > 0 Then
                                    ' Cross-table links of the source record are copied to every
                                    ' new key; c only holds the result here.
                                    c = gBase.CopyLinksByTable(selectedKey, newParentKeys, _tableName, _crossLinkFld)
                                End If
                            End If
                        End If

                        If _isParentTable And newParentKeys.Count > 0 Then
                            ' Interactive copies ask before copying child rows, while callers
                            ' passing False copy them without asking. Either way, the record is
                            ' recalculated only when at least one child row was copied.
                            If prompToCopyChildRecords Then
                                'Prompt user if want to copy child records also?
                                Dim copyChildRecord As Boolean = MessageBox.Show("Do you want to copy the Items associated to this record?", "Copy Child Records?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
                                If copyChildRecord Then  'copy child records:
                                    'recursively iterate through child tables; copy child tables records
                                    For Each tblName As String In _childTbls
                                        gWait.ShowProgressBar("Copying " & tblName & " records...")
                                        Dim copiedRows As Integer = gBase.ChildCopyRecords(tblName, selectedKey, newParentKeys)
                                        If copiedRows > -1 Then
                                            childRows += copiedRows
                                        End If
                                    Next
                                    gWait.ShowProgressBar("")
                                    If childRows > 0 Then RecalculateRecord(True)
                                End If

                            Else
                                'copy child records
                                'recursively iterate through child tables; copy child tables records where parent-key = selected original record
                                For Each tblName As String In _childTbls
                                    gWait.ShowProgressBar("Copying " & tblName & " records...")
                                    Dim copiedRows As Integer = gBase.ChildCopyRecords(tblName, selectedKey, newParentKeys)
                                    If copiedRows > -1 Then
                                        childRows += copiedRows
                                    End If
                                Next
                                gWait.ShowProgressBar("")
                                If childRows > 0 Then RecalculateRecord(True)
                            End If
                        End If

                        _lastRecordKey = nextRecKeyID 'Use for selecting new record key in nav-table
                        _lastRecordID = navTxt
                        ' _reloadGrid is set after any copy that produced rows, even if some of
                        ' their saves failed.
                        _reloadGrid = True
                    End If
                End If

                If Not noRowCheck Then
                    ' With 1 copied row, 3 child rows and _childTables "Items|Notes", the log
                    ' reads "1 record(s) copied from" the source's navigator text, followed by ";
                    ' 3 child records copied (child tables = Items, Notes)".
                    Dim logTxt As String = FormatNumber(addedRows, 0) & " record(s) copied from " & targRow.Item(_navigatorFld).ToString & "; " & _
                        FormatNumber(childRows, 0) & " child records copied (child tables = " & _childTables.Replace("|", ", ") & ")"
                    gLogs.WriteErrorLog(logTxt, "", False)
                Else
                    MessageBox.Show("Unable to find this record in the database; has another user made changes to this record?.", "Record Not Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' As in CopyRecordByFilter, the scratch table is emptied on every path.
            _newTbl.Rows.Clear()
            targRow = Nothing
        End Try
    End Sub

    '''<summary>Copy child records and save with new parent records</summary>
    Friend Function ChildCopyRecords(ByVal originalParentKeyID As String, ByVal newParentKeyList As ArrayList) As Integer
        ' Copies every row of this child table that belongs to originalParentKeyID once under each
        ' new parent key. It returns the number of rows saved, -1 on an exception, or 0 for an
        ' empty original key or key list. The rows read are edited in place, so each pass over a
        ' new parent rewrites the same DataRows with a fresh key and that parent's key before
        ' saving them as new. Example: 3 child rows and 2 new parents give up to 6 saves and a
        ' result of 6.
        Dim retVal As Integer = 0
        Dim x As Integer = 0
        Dim sFilter As String 'select current child records filter
        Dim dTbl As DataTable 'table to copy items into
        Try
            If originalParentKeyID.Length > 0 And newParentKeyList.Count > 0 Then
                sFilter = _parentKeyFld & " = '" & originalParentKeyID & "'"
                dTbl = ReadTableData(False, 0, sFilter, "", False, False, False)
                If dTbl IsNot Nothing Then
                    Dim tblCount As Integer = newParentKeyList.Count
                    For x = 0 To newParentKeyList.Count - 1
                        Dim newParentFilter As String = newParentKeyList(x).ToString
                        If newParentFilter.Length > 0 Then
                            For Each dRow As DataRow In dTbl.Rows
                                'for each row in childtable, change parent key to new parentkey in this 'for' loop
                                dRow.BeginEdit()
                                ' BeforeSavingCopiedRecord sees the row's old key, since the new
                                ' unique key is assigned only afterwards; it receives no source
                                ' row here.
                                BeforeSavingCopiedRecord(dRow, Nothing, dRow.Item(mData.FLD_KEYID).ToString, (x + 1).ToString & " of " & tblCount.ToString)
                                dRow.Item(mData.FLD_KEYID) = mData.CreateUniqueID
                                dRow.Item(_parentKeyFld) = newParentFilter
                                dRow.EndEdit()
                                ' Each row goes through the full SaveDataRow pipeline, so
                                ' validation and, when enabled, duplicate checks apply to the
                                ' copies; only positive results are counted.
                                Dim saved As Integer = SaveDataRow(dRow, True, False)
                                If saved > 0 Then retVal += 1
                            Next
                        End If
                    Next
                    dTbl = Nothing
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            retVal = -1
        End Try
        Return retVal
    End Function

#End Region

End Class
