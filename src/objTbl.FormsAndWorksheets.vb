' Connects a table object to its on-screen views. It copies values between a DataRow and a field
' control, and it builds and edits the list of cross-linked records. It also opens and tears down
' the worksheet dialogs, and passes requests raised by the worksheet controls back to this table's
' own record operations. The three worksheet fields _sheet, _altSheet and _splitSheet share most
' event handlers, so one handler serves whichever sheet raised the event. Several handlers clear
' the shared _reloadGrid flag, call an operation, and then read the flag back as their result, so
' the operation they call is expected to set it. For child tables, _parentRecordKeyID carries the
' parent key from opening a worksheet through loading, importing and closing it.
Partial Friend Class objTbl


    ''' <summary>
    ''' Copies the field control's values into dRow, using this table's field metadata and image
    ''' directory, and returns whatever ReadDataRowFromFldCtrl reports.
    ''' </summary>
    Friend Function ReadRowFromForm(ByRef fldCtrl As ctrlFlds, ByRef dRow As DataRow) As Boolean

        ' dRow is ByRef, so a row created here replaces the caller's Nothing and the caller
        ' receives the row that was filled.
        If dRow Is Nothing Then dRow = CreateNewRecord(False, False)

        Return ReadDataRowFromFldCtrl(fldCtrl, dRow, _fldNames, _fldTypes, _fldFormats, _fldControls, _imageDirectory)

    End Function

    ''' <summary>
    ''' Runs in a fixed order: capture key and deleted flag, verify the design, fill the field
    ''' control, load child sheets, list links, show the sticky note. A Nothing row still runs
    ''' through with an empty key and a not-deleted flag, so ShowLinks falls back to the key held by
    ''' the field control. Any exception is logged and the remaining steps are skipped.
    ''' </summary>
    Friend Sub ShowRowOnForm(ByRef fldCtrl As ctrlFlds, ByRef dRow As DataRow)
        ' show the contents of a data row on a form

        Dim pKeyID As String = ""
        Dim itemIsDeleted As Boolean = False

        Try

            If Not (dRow Is Nothing) Then
                pKeyID = dRow(_keyFld).ToString
                ' Only the exact text "Yes" marks the row as deleted; "yes", "No" or an empty
                ' value all count as not deleted.
                itemIsDeleted = (dRow(_deleteFld).ToString = "Yes")
            End If

            ' When the design check fails the method returns before anything is refreshed, so
            ' fields, child sheets, links and notes keep whatever they showed before.
            Dim rowIsOK As Boolean = VerifyDesignBeforeLoadingRow(fldCtrl, dRow, False)
            If rowIsOK = False Then Exit Sub

            If Not (fldCtrl Is Nothing) Then
                ShowDataRowOnFldCtrl(fldCtrl, dRow, _fldNames, _fldTypes, _fldFormats,
                                _fldControls, _tableName,
                                _connString, _imageDirectory)
                ' FieldControlDataLoaded is only called after the controls have been filled, and
                ' only when a field control was supplied.
                FieldControlDataLoaded(fldCtrl)
            End If

            ' ============================================================
            If _isParentTable = True Then LoadChildSheetData(pKeyID, itemIsDeleted)

            'CHECK FOR LINKED RECORDS
            ShowLinks(pKeyID)

            ' SHOW STICKY NOTE RECORD SUMMARY
            If Not fldCtrl Is Nothing Then
                ' The sticky note is shown on the form that hosts the field control, so a control
                ' not placed on a form shows no note.
                If Not fldCtrl.ParentForm Is Nothing Then

                    ShowStickyNoteText(dRow, fldCtrl.ParentForm)

                End If
            End If


        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Looks up the note key and shows the system note for it. The key normally comes from the
    ''' row's gApp.StickyNoteKeyFld column. When this table is itself the sticky-note table, its own
    ''' key field is read instead. Under On Error Resume Next, a missing column leaves noteKeyID
    ''' empty and ShowSystemNote is still called with that empty key.
    ''' </summary>
    Private Sub ShowStickyNoteText(ByRef dRow As DataRow, ByRef thisForm As Form)
        On Error Resume Next

        If _useStickyNotes = False Then Exit Sub
        If dRow Is Nothing Then Exit Sub

        Dim noteKeyID As String = ""
        Dim keyFldName As String = gApp.StickyNoteKeyFld
        If _tableName = gApp.StickyNoteTable Then keyFldName = _keyFld
        noteKeyID = dRow(keyFldName).ToString

        ShowSystemNote(thisForm, noteKeyID, gApp.StickyNoteTable, _isEditor, False)

    End Sub

    ''' <summary>
    ''' buttonText chooses the action: "add", "delete", "refresh" or "jump"; any other text does
    ''' nothing. selectedItem and the items picked in the check list are navigator-field display
    ''' values, not keys, and are mapped back to keys through _linkTbl. Keys whose links changed are
    ''' collected in newItemList, and their stored link counts are recomputed in the database at the
    ''' end.
    ''' </summary>
    Friend Sub UpdateLinks(buttonText As String, fieldName As String, selectedItem As String)
        ' create a list of other records linked to this one

        Dim dR() As DataRow
        Dim otherList As ArrayList = Nothing
        ' The current record is the one on the field control; if its key is empty, the link-count
        ' update at the end is skipped.
        Dim pKey As String = _cFlds.GetFieldValue(_keyFld)
        Dim newItemList As New List(Of String)
        Dim otherKey As String = ""
        Dim foundKey As String = "" ' temp variable
        Dim updateCounts As Boolean = False
        Dim newCount As Integer
        Dim thisCount As Integer = 0

        Try

            Select Case buttonText
                Case "add", "delete"
                    updateCounts = True
                    If _linkTbl Is Nothing Then
                        Dim linkFilter As String = "IsDeleted = 'No'"
                        ' Only undeleted records are offered for linking. The table is read only
                        ' while _linkTbl is Nothing and is reused on later add or delete clicks
                        ' while it stays set.
                        _linkTbl = ReadTableData(True, 0, linkFilter, "", False, False, True)
                    End If
            End Select

            Select Case buttonText
                Case "add"
                    If Not _linkTbl Is Nothing Then
                        If _linkTbl.Rows.Count > 0 Then
                            Dim navColumn As Integer = _linkTbl.Columns(_navigatorFld).Ordinal
                            ' Each item returned by the check list is treated as a navigator value
                            ' and looked up in _linkTbl below to find its key.
                            otherList = ShowCheckListBox(_linkTbl, Nothing, "Choose Record(s) to Link To", navColumn, -1, True, "")
                            If Not otherList Is Nothing Then
                                If otherList.Count > 0 Then
                                    For thisCount = 0 To otherList.Count - 1
                                        foundKey = otherList(thisCount).ToString
                                        If foundKey.Length > 0 Then
                                            ' Single quotes are doubled so the filter stays valid:
                                            ' a display value such as Sales' Q1 becomes Sales'' Q1
                                            ' inside the quoted literal.
                                            dR = _linkTbl.Select(_navigatorFld & " = '" & foundKey.Replace("'", "''") & "'")
                                            If Not dR Is Nothing Then
                                                ' Only an exact single match is linked. A navigator
                                                ' value shared by several rows, or matching none, is
                                                ' skipped without notice.
                                                If dR.Length = 1 Then
                                                    otherKey = dR(0)(_keyFld).ToString
                                                    If otherKey.Length > 0 Then
                                                        ' The control's link list gains the display value,
                                                        ' and the key is queued for a count refresh, only
                                                        ' when AddEditCrossLink reports success.
                                                        If AddEditCrossLink(pKey, otherKey, _tableName, _crossLinkFld, True, False) Then
                                                            _cFlds.LinkListAddValue(_crossLinkFld, foundKey)
                                                            newItemList.Add(otherKey)
                                                        End If
                                                    End If
                                                End If
                                                dR = Nothing
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                        End If
                    End If

                Case "delete"
                    If selectedItem.Length > 0 Then
                        ' The key is queued for a count refresh before removal is attempted, so
                        ' its count is recomputed even when AddEditCrossLink reports failure; the
                        ' list entry is removed only on success.
                        dR = _linkTbl.Select(_navigatorFld & " = '" & selectedItem.Replace("'", "''") & "'")
                        If Not dR Is Nothing Then
                            If dR.Length = 1 Then
                                otherKey = dR(0)(_keyFld).ToString
                                If otherKey.Length > 0 Then
                                    newItemList.Add(otherKey)
                                    If AddEditCrossLink(pKey, otherKey, _tableName, _crossLinkFld, False, True) Then _cFlds.LinkListDeleteValue(_crossLinkFld, selectedItem)
                                End If
                            End If
                            dR = Nothing
                        End If
                    End If

                Case "refresh"
                    ' Refresh only rebuilds the displayed list; updateCounts stays False, so no
                    ' counts are rewritten.
                    ShowLinks(pKey)

                Case "jump"
                    If selectedItem.Length > 0 Then
                        ' The navigator is asked to select the record by its display value, the
                        ' same value shown in the link list.
                        If Not _cNav Is Nothing Then _cNav.SelectItem(selectedItem, True)
                    End If

            End Select

            ' UPDATE THE LINK COUNT OF EACH CHANGED RECORD
            If updateCounts And pKey.Length > 0 And newItemList.Count > 0 Then
                ' The current record's own key is added so its count is refreshed too. For
                ' example, linking A to B and C gives the list [B, C, A] and three UPDATE
                ' statements.
                newItemList.Add(pKey)
                Dim sqlList(newItemList.Count - 1) As String
                For thisCount = 0 To newItemList.Count - 1
                    foundKey = newItemList(thisCount).Replace("'", "''")
                    ' Each statement sets the cross-link field to the number of undeleted rows in
                    ' the system link table for this table where the key appears as either
                    ' Record1_KeyID or Record2_KeyID.
                    sqlList(thisCount) = "UPDATE " & _tableName & " SET " & _crossLinkFld & " = (SELECT COUNT(KeyID) FROM " & _tblSysLinks & " WHERE Parent_Table = '" & _tableName & "' AND ( Record1_KeyID = '" & foundKey & "' OR Record2_KeyID = '" & foundKey & "' ) AND IsDeleted = 'No')  WHERE KeyID = '" & foundKey & "'"
                Next
                newCount = ExecuteUpdateQueryArray(_connString, sqlList, False, False)
                sqlList = Nothing
                newItemList.Clear()
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            newItemList = Nothing
            otherList = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Does nothing when the table has no cross-link field or there is no field control. An empty
    ''' key falls back to the key on the field control. The collected display values are passed to
    ''' FillCtrlLinkList even when none were found or no key was available. The local list is
    ''' cleared in Finally.
    ''' </summary>
    Friend Sub ShowLinks(ByVal currentKeyID As String)

        Dim linkedRecords As New ArrayList
        Dim linkTbl As DataTable
        Dim foundKey As String
        Dim foundVal As String

        Try
            'CHECK FOR LINKED RECORDS
            If _crossLinkFld.Length > 0 Then

                If Not _cFlds Is Nothing Then

                    If currentKeyID.Length = 0 Then
                        ' USE PARENT KEY INSTEAD
                        currentKeyID = _cFlds.GetFieldValue(_keyFld)
                    End If

                    If currentKeyID.Length > 0 Then
                        ' lookup currentKeyID in CrossLinkID field
                        linkTbl = CrossLinksByKey(_tableName, currentKeyID)
                        If Not linkTbl Is Nothing Then
                            If linkTbl.Rows.Count > 0 Then
                                For Each dR As DataRow In linkTbl.Rows
                                    ' A link row holds two record keys, and whichever one is not
                                    ' the current record is the other end. For example, a row with
                                    ' Record1 A and Record2 B, viewed from A, skips A and looks up
                                    ' B; viewed from B, it skips B and looks up A.
                                    foundKey = dR("Record1_KeyID").ToString
                                    If foundKey.Length > 0 And Not foundKey = currentKeyID Then
                                        ' Each linked key costs its own lookup of the navigator
                                        ' value; keys whose lookup comes back empty are not
                                        ' listed.
                                        foundVal = ReadFieldValueByFilter(_navigatorFld, _keyFld & " = '" & foundKey & "'", False)
                                        If foundVal.Length > 0 Then
                                            ' Duplicates are removed by display text, so two
                                            ' different records with the same navigator value
                                            ' appear once.
                                            If linkedRecords.Contains(foundVal) = False Then
                                                linkedRecords.Add(foundVal)
                                            End If
                                        End If
                                    End If

                                    foundKey = dR("Record2_KeyID").ToString
                                    If foundKey.Length > 0 And Not foundKey = currentKeyID Then
                                        foundVal = ReadFieldValueByFilter(_navigatorFld, _keyFld & " = '" & foundKey & "'", False)
                                        If foundVal.Length > 0 Then
                                            If linkedRecords.Contains(foundVal) = False Then
                                                linkedRecords.Add(foundVal)
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            linkTbl = Nothing
                        End If
                    End If

                    ' POPULATE THE LINKED RECORD CONTROL
                    _cFlds.FillCtrlLinkList(linkedRecords, _crossLinkFld)

                End If

            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            linkedRecords.Clear()
        End Try

    End Sub

    ''' <summary>
    ''' Hides and tears down the page form and the edit form. For each, the navigator and field
    ''' controls are closed, removed from their container, disposed and set to Nothing. Afterwards
    ''' the user filter is reloaded, the form is flagged as closed, initialization is cleared so the
    ''' next open re-initializes, and FormIsClosing is called. With On Error Resume Next, a failing
    ''' step does not stop the flags from being reset.
    ''' </summary>
    Private Sub CloseFormPage()
        On Error Resume Next

        ' ==========================================================
        ' CLOSE PAGE
        ' ==========================================================
        If Not (_fPage Is Nothing) Then
            If Not _fPage.IsDisposed Then
                _fPage.Visible = False

                ' CLOSE FORM AND CONTROLS ON FORM
                _fPage.CloseFormAndControls()

                ' CLOSE NAVIGATOR
                If Not (_cNav Is Nothing) Then
                    If Not (_cNav.IsDisposed) Then
                        _cNav.CloseControl()
                        ' The control is removed from the panel before it is disposed, and the
                        ' field is set to Nothing so later Nothing checks treat it as gone.
                        _fPage.split1.Panel2.Controls.Remove(_cNav)
                        _cNav.Dispose()
                        _cNav = Nothing
                    End If
                End If

                ' CLOSE FLDS
                If Not (_cFlds Is Nothing) Then
                    If Not (_cFlds.IsDisposed) Then
                        _cFlds.CloseControl()
                        _fPage.split1.Panel2.Controls.Remove(_cFlds)
                        _cFlds.Dispose()
                        _cFlds = Nothing
                    End If
                End If

            End If
            ' _fPage is cleared even when the page was already disposed, so the Nothing check
            ' above acts as the single marker of an open page.
            _fPage = Nothing
        End If

        ' ==========================================================
        ' CLOSE EDIT FORM
        ' ==========================================================
        If Not (fEdit Is Nothing) Then
            If Not fEdit.IsDisposed Then
                fEdit.Visible = False

                ' CLOSE FLDS
                If Not (_nFlds Is Nothing) Then
                    If Not (_nFlds.IsDisposed) Then
                        _nFlds.CloseControl()
                        fEdit.Controls.Remove(_nFlds)
                        _nFlds.Dispose()
                        _nFlds = Nothing
                    End If
                End If
            End If
            fEdit = Nothing
        End If

        ' ==========================================================
        'REFRESH AND FLAG AS CLOSED
        ' ==========================================================
        _userFilter = UserFilterByTable(_tableName)
        _frmIsOpen = False

        ' ==========================================================
        ' ENABLE RE-INITIALIZATION IN CASE USER OPENS FORM AGAIN
        ' ==========================================================
        _isInitialized = False

        ' SEND MESSAGE TO OWNER TABLE
        FormIsClosing()

    End Sub

    ''' <summary>
    ''' Does nothing until the table is initialized. Any existing worksheet dialog has its position
    ''' saved and its sheet removed and closed, then the dialog itself is closed. A new dialog and
    ''' sheet are then built, so this object holds at most one main worksheet. The dialog is shown
    ''' only when the sheet initializes; in that case an open form page is closed, so the worksheet
    ''' takes its place.
    ''' </summary>
    Friend Sub OpenWorksheet(Optional ByVal filterText As String = "",
                             Optional ByVal recordKeyID As String = "")

        Try

            'LOAD PARENT AND CHILD TABLE
            If IsInitialized() = True Then

                If _isChildTable = True And filterText.Length > 0 Then
                    ' program optionally passes the parent key to this procedure in filter text
                    ' if provided, then save it for later use in child tables.
                    If filterText.StartsWith(_parentKeyFld) = True Then
                        ' Example: a filter of ParentID = 'key' loses the "ParentID = '" prefix,
                        ' then the closing quote, then spaces. If more clauses follow, such as AND
                        ' Status = 'Open', the remaining text is longer than 32 characters and the
                        ' key is cleared by the length check.
                        _parentRecordKeyID = filterText.Replace(_parentKeyFld & " = '", "")
                        _parentRecordKeyID = _parentRecordKeyID.Replace("'", "").Trim
                        ' verify that lookup value is record key - must be a 32-digit length
                        If _parentRecordKeyID.Length <> 32 Then _parentRecordKeyID = ""
                    End If
                Else
                    ' A child table opened with no filter keeps the parent key it already held;
                    ' only non-child tables clear it.
                    If _isChildTable = False Then _parentRecordKeyID = ""
                    ' if parent table, key field has already been defined at initialization
                End If

                If Not _dlg Is Nothing Then
                    LocateMeSave(_dlg, _tableName & "-grid")
                    If Not _sheet Is Nothing Then
                        _dlg.Controls.Remove(_sheet)
                        _sheet.CloseControl()
                        _sheet = Nothing
                    End If
                    _dlg._OKToClose = True
                    _dlg.Close()
                    _dlg = Nothing
                End If

                _dlg = New baseDlg
                _sheet = New ctrlSheet

                _dlg.Controls.Add(_sheet)
                With _sheet
                    .Top = 1
                    .Left = 1
                    ' The sheet is sized from the dialog's current size. Because it is anchored on
                    ' all four sides, it grows with the dialog when the dialog is enlarged below.
                    .Width = _dlg.Width - 16
                    .Height = _dlg.Height - 40
                    .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top

                    .Visible = True
                    If _fldFormats.Contains("attach") Then .btnAttach.Visible = False
                    .CurrentParentKeyID = _parentRecordKeyID
                End With

                With _dlg
                    .Tag = _tableName
                    .Text = _formTitle & " Worksheet"
                    ' The dialog is sized to the screen's working area less 20 pixels. Manual
                    ' start position lets the later LocateMe call decide where it appears.
                    .Width = My.Computer.Screen.WorkingArea.Width - 20
                    .Height = My.Computer.Screen.WorkingArea.Height - 20
                    .Icon = fMain.Icon
                    .FormBorderStyle = FormBorderStyle.Sizable
                    .StartPosition = FormStartPosition.Manual
                    .ControlBox = True
                End With

                ' WorksheetIsOpening runs after the dialog and sheet exist but before
                ' InitializeControl is called.
                WorksheetIsOpening()

                'DOES THE USER HAVE A PREFERRED SORT ORDER SELECTED?
                'GET USER FILTER AND SORT ORDER
                If _sheet.InitializeControl(filterText, recordKeyID, _tableName, _keyFld, _navigatorFld, _fldNames, _fldLabels, _fldTypes, _fldFormats,
                                     _fldVisible, _fldControls, _defSort, _autoNumField, _autoNumStart, False,
                                _optionSheetBtns, _newItemOptions, "") Then

                    ' Formatting, saved position and Show happen only when initialization
                    ' succeeds; otherwise the new dialog stays hidden but is still held in _dlg.
                    SetConditionalFormatting(_sheet)
                    LocateMe(_dlg, False, _tableName & "-grid", False, False)
                    _dlg.Show()
                    'FORM LIST NEEDS A WORKSHEET ENTRY
                    If _frmIsOpen Then
                        ' The form page is closed only after the worksheet is shown, and
                        ' _frmIsOpen is cleared here as well.
                        _fPage.Close()
                        _frmIsOpen = False
                    End If

                End If

            End If 'IsInitialized

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' _fldNames, _fldVisible and _fldRequired are pipe-delimited lists aligned by position, and
    ''' the visible and required lists need at least as many entries as the names; otherwise the
    ''' index error is logged and both lists stay unchanged. Example: names A|B|C, visible x||x,
    ''' required x||x, additions "B". With useTheseFieldsOnly True the result is |x| and ||; with
    ''' False it is x|x|x and x||x.
    ''' </summary>
    Friend Sub UpdateVisibleFields(ByVal additionalFieldsToShow As String,
                                   Optional ByVal useTheseFieldsOnly As Boolean = False)

        Dim fldNames() As String = _fldNames.Split("|"c)
        Dim fldVis() As String = _fldVisible.Split("|"c)
        Dim fldMust() As String = _fldRequired.Split("|"c)
        Dim i As Integer = 0
        Try

            ' surround with delimiters for search
            additionalFieldsToShow = "|" & additionalFieldsToShow & "|"

            For i = 0 To fldNames.GetUpperBound(0)
                If useTheseFieldsOnly = True Then
                    ' set all field to not visible except the ones in the additionalFields list
                    fldVis(i) = ""
                End If
                ' Wrapping both sides in pipes matches whole names only, so a field named Date is
                ' not matched inside StartDate.
                If additionalFieldsToShow.Contains("|" & fldNames(i) & "|") Then fldVis(i) = "x"
                ' fields not visible cannot be required
                If fldVis(i) = "" Then fldMust(i) = ""
            Next
            _fldVisible = String.Join("|", fldVis)
            _fldRequired = String.Join("|", fldMust)

        Catch ex As Exception
            WriteToLog(ex, False, "")
        Finally
            fldNames = Nothing
            fldVis = Nothing
            fldMust = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Builds a second worksheet in _altDlg, separate from the main one. Compared with
    ''' OpenWorksheet, it stays on top and does not save the old dialog's position before closing
    ''' it. It always clears the parent key before parsing, passes no record key, passes the custom
    ''' edit options, and leaves any form page open.
    ''' </summary>
    Friend Sub OpenAlternateWorksheet(Optional ByVal filterText As String = "")

        Try

            'LOAD PARENT AND CHILD TABLE
            If IsInitialized() = True Then

                If Not _altDlg Is Nothing Then
                    If Not _altSheet Is Nothing Then
                        _altSheet.CloseControl()
                        _altDlg.Controls.Remove(_altSheet)
                        _altSheet = Nothing
                    End If
                    _altDlg._OKToClose = True
                    _altDlg.Close()
                    _altDlg = Nothing
                End If

                _altDlg = New baseDlg
                _altSheet = New ctrlSheet

                _altDlg.Controls.Add(_altSheet)
                With _altSheet
                    .IsChildWorksheet = True
                    .StayOnTopEnabled = True
                    .Top = 1
                    .Left = 1
                    .Width = _altDlg.Width - 16
                    .Height = _altDlg.Height - 40
                    .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                    .Visible = True
                    If _fldFormats.Contains("attach") Then .btnAttach.Visible = False
                End With

                With _altDlg
                    .Tag = _tableName
                    .Text = _formTitle & " Worksheet"
                    .Width = My.Computer.Screen.WorkingArea.Width - 20
                    .Height = My.Computer.Screen.WorkingArea.Height - 20
                    .Icon = fMain.Icon
                    .FormBorderStyle = FormBorderStyle.Sizable
                    .ControlBox = True
                End With
                ' for child sheets =============================
                _parentRecordKeyID = ""
                If _isChildTable = True And filterText.Length > 0 Then
                    If filterText.Contains(_parentKeyFld) Then
                        ' search for a line like: parentKey = 'JAB

                        Dim newPRK As String = filterText.Substring(filterText.IndexOf(_parentKeyFld) + _parentKeyFld.Length)
                        newPRK = newPRK.Trim
                        newPRK = newPRK.Replace("=", "")
                        newPRK = newPRK.Replace("'", "").Trim
                        ' shorten if more text follows (though typically parentKey = 'string' will be last clause in filter text)
                        If newPRK.Length > 32 And newPRK.Contains(" ") Then
                            newPRK = newPRK.Substring(0, newPRK.IndexOf(" ")).Trim
                        End If
                        If newPRK.Length = 32 Then _parentRecordKeyID = newPRK
                    End If
                End If
                _altSheet.CurrentParentKeyID = _parentRecordKeyID
                ' The child flag set earlier is overwritten here: the sheet counts as a child
                ' worksheet only when a 32-character parent key was found.
                _altSheet.IsChildWorksheet = _parentRecordKeyID.Length > 0
                _altSheet.IsOnTabControl = False

                'GET USER FILTER AND SORT ORDER
                If _altSheet.InitializeControl(filterText, "", _tableName, _keyFld, _navigatorFld, _fldNames, _fldLabels, _fldTypes, _fldFormats,
                                     _fldVisible, _fldControls, _defSort, _autoNumField, _autoNumStart, False,
                                _optionSheetBtns, _newItemOptions, _customEditOptions) Then

                    SetConditionalFormatting(_altSheet)

                    LocateMe(_altDlg, False, _tableName & "-grid", False, False)
                    _altDlg.Show()

                End If

            End If 'IsInitialized

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

#Region "   SHEET DELEGATES"

    ''' <summary>
    ''' dtTbl is reset to Nothing first, so the Is Nothing test below reflects only whether
    ''' WorksheetLoadAlternateData supplied a table, not whatever the sheet passed in. Without
    ''' alternate data, the table is read with the navigator filter. For child tables, the main
    ''' dialog's title then shows the parent's navigator value.
    ''' </summary>
    Private Sub _sheet__RequestLoadData(ByRef dtTbl As DataTable, navigatorFilter As String, tableName As String) Handles _sheet._RequestLoadData, _altSheet._RequestLoadData, _splitSheet._RequestLoadData
        ' a control sheet truns this process to its parent object
        Try
            dtTbl = Nothing

            ' first, ask if there is an alternate para set the program needs to read to populate worksheet
            WorksheetLoadAlternateData(dtTbl, navigatorFilter, tableName)

            ' if the program does not set an alternate filter for retreiving table data, then read data from data table
            If dtTbl Is Nothing Then
                dtTbl = ReadTableData(False, 0, navigatorFilter, "", True, False, False)

                'MODIFY DISPLAY NAME OF THE DLG TO SHOW PARENT KEY VALUE
                If _isChildTable And Not _dlg Is Nothing Then
                    ' The parent's navigator value is looked up by the stored parent key; when
                    ' that lookup returns nothing, the title falls back to the plain form title.
                    Dim pKey As String = ReadFieldValueByKey(_parentTable, _parentNavFld, _parentRecordKeyID, False)
                    If pKey.Length > 0 Then
                        _dlg.Text = _formTitle & " - " & pKey
                    Else
                        _dlg.Text = _formTitle
                    End If
                End If

            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub _sheet__ClosePage() Handles _sheet._ClosePage
        ' The user clicked the X or the ribbon-close button to close the worksheet
        WorksheetClose()
    End Sub

    ''' <summary>
    ''' Does nothing when no main dialog exists. Position is saved under the table name plus
    ''' "-grid", the same key the alternate worksheet uses, so both share one saved location.
    ''' </summary>
    Private Sub WorksheetClose()
        On Error Resume Next

        If Not _dlg Is Nothing Then

            LocateMeSave(_dlg, _tableName & "-grid")

            If Not _sheet Is Nothing Then
                _sheet.CloseControl()
                _dlg.Controls.Remove(_sheet)
                _sheet = Nothing
            End If
            _dlg.Close()
            _dlg = Nothing
        End If

    End Sub

    ''' <summary>
    ''' After tearing down the alternate dialog, a child table reloads its worksheet on the parent
    ''' page. Clearing _lastParentKey forces that reload. Example: the parent filter ParentID = 'K'
    ''' with a custom filter of Status = 'Open' becomes ParentID = 'K' AND Status = 'Open'.
    ''' </summary>
    Private Sub _altSheet__ClosePage() Handles _altSheet._ClosePage
        ' alternate worksheet was closed
        On Error Resume Next

        If Not _altDlg Is Nothing Then
            If _altDlg.IsDisposed = False Then
                LocateMeSave(_altDlg, _tableName & "-grid")
                If Not _altSheet Is Nothing Then
                    _altSheet.CloseControl()
                    _altDlg.Controls.Remove(_altSheet)
                    _altSheet = Nothing
                End If
                _altDlg.Close()
                _altDlg = Nothing
            End If
        End If

        If _isChildTable = True Then
            ' child table worksheet was closed, here is the parent key
            ' RELOAD CHILD DATA ON PARENT TABLE PAGE
            Dim pFilter As String = _parentKeyFld & " = '" & _parentRecordKeyID & "'"

            ' CAUSE PARENT KEY TO RELOAD IN PARENT SHEET
            _lastParentKey = ""

            Dim customFilter As String = ""
            ' The combined filter uses customFilter only if AddCustomFilter leaves it non-empty;
            ' otherwise the plain parent-key filter is used.
            AddCustomFilter(customFilter, pFilter, _tableName)
            If customFilter.Length > 0 Then
                ' a custom filter can be used to create a narrow view of the child table
                ' in this case, we add the custom filter string to the custom filter
                If pFilter.Length > 0 Then
                    pFilter = pFilter & " AND " & customFilter
                Else
                    pFilter = customFilter
                End If
            End If

            ChildLoadWorksheet(_tableName, pFilter, _parentRecordKeyID, False)

        End If

    End Sub

    ''' <summary>
    ''' The split sheet has no dialog of its own here, so closing it only closes the control and
    ''' clears the field.
    ''' </summary>
    Private Sub _splitSheet__ClosePage() Handles _splitSheet._ClosePage
        On Error Resume Next

        If Not _splitSheet Is Nothing Then
            _splitSheet.CloseControl()
            _splitSheet = Nothing
        End If
    End Sub

    ''' <summary>
    ''' Of the sheet's arguments, only the button text is passed on to RunToolsOption.
    ''' </summary>
    Private Sub _sheet__RequestOptionClicked(tableName As String, buttonText As String) Handles _sheet._RequestOptionClicked, _altSheet._RequestOptionClicked, _splitSheet._RequestOptionClicked
        RunToolsOption("", buttonText, "", gBase.ACTION_BTNCUSTOM, "")
    End Sub

    Private Sub _sheet__RequestNewItemClicked(tableName As String, buttonText As String) Handles _sheet._RequestNewItemClicked, _altSheet._RequestNewItemClicked, _splitSheet._RequestNewItemClicked
        ' mark that the last user choice in the button dropdown was buttonText. This sets the value of the default option.
        _newItemSelection = buttonText
        ' When several sheets exist, the key is taken from the split sheet first, then the
        ' alternate, then the main, whichever sheet raised the click.
        Dim currentPKey As String = ""
        If Not (_splitSheet Is Nothing) Then
            currentPKey = _splitSheet.CurrentRecordKeyID
        ElseIf Not (_altSheet Is Nothing) Then
            currentPKey = _altSheet.CurrentRecordKeyID
        ElseIf Not (_sheet Is Nothing) Then
            currentPKey = _sheet.CurrentRecordKeyID
        End If

        RunToolsOption("", buttonText, "", gBase.ACTION_BTNNEWITEM, currentPKey)
    End Sub

    ''' <summary>
    ''' Only the main sheet's event is handled here, and no record key is passed, unlike the
    ''' new-item handler.
    ''' </summary>
    Private Sub _sheet__RequestNewCustomButtonClick(tableName As String, buttonText As String) Handles _sheet._RequestNewCustomButtonClick
        ' called by worksheet tools

        ' the only option type currently implemented are tool options
        ' tool options are an optional function set in table design and attached to worksheets.
        RunToolsOption("", buttonText, "", gBase.ACTION_BTNCUSTOMNEWITEM, "")

    End Sub

    Private Sub _sheet__RequestBatchEdit(ByRef reloadData As Boolean, ByVal keyList As ArrayList, ByVal isCopyFunction As Boolean, tableName As String) Handles _sheet._RequestBatchEdit, _altSheet._RequestBatchEdit, _splitSheet._RequestBatchEdit
        ' reloadData IS ALWAYS TRUE!
        ' batchEditRecord returns a value, but we always reload because there is no user-data validation
        ' if change is successful, the data table is already altered in memory

        reloadData = BatchEditRecord(keyList, isCopyFunction)

    End Sub

    ''' <summary>
    ''' Any alternate worksheet already open is replaced, because OpenAlternateWorksheet closes the
    ''' old one first.
    ''' </summary>
    Private Sub _sheet__RequestShowWorksheet(tableName As String, filterText As String) Handles _sheet._RequestShowWorksheet
        OpenAlternateWorksheet(filterText)
    End Sub

    ''' <summary>
    ''' The worksheet is closed, and its position saved, before the form page opens on the chosen
    ''' record.
    ''' </summary>
    Private Sub _sheet__RequestShowPageView(tableName As String, recordKeyID As String) Handles _sheet._RequestShowPageView
        WorksheetClose()
        OpenFormPage("", recordKeyID, False)
    End Sub

    ''' <summary>
    ''' _reloadGrid is cleared first so copySuccessful reflects only what CopyRecord sets during
    ''' this call; if it sets nothing, the copy reports False.
    ''' </summary>
    Private Sub _sheet__RequestCopyRecord(ByRef copySuccessful As Boolean, recordKeyID As String, tableName As String) Handles _sheet._RequestCopyRecord, _altSheet._RequestCopyRecord, _splitSheet._RequestCopyRecord

        _reloadGrid = False

        CopyRecord(recordKeyID, True)

        copySuccessful = _reloadGrid

    End Sub

    ''' <summary>
    ''' Each sheet has its own print handler so the report uses the filter and sort order of the
    ''' sheet that raised the request.
    ''' </summary>
    Private Sub _sheet__RequestPrintReports(recordKeyID As String, tableName As String) Handles _sheet._RequestPrintReports

        ' this uses report designs
        ' pfilter, porder
        PrintReports(recordKeyID, _sheet.CurrentFilter, _sheet.CurrentSortOrder)

    End Sub

    Private Sub _altSheet__RequestPrintReports(recordKeyID As String, tableName As String) Handles _altSheet._RequestPrintReports
        PrintReports(recordKeyID, _altSheet.CurrentFilter, _altSheet.CurrentSortOrder)
    End Sub

    Private Sub _splitSheet__RequestPrintReports(recordKeyID As String, tableName As String) Handles _splitSheet._RequestPrintReports
        PrintReports(recordKeyID, _splitSheet.CurrentFilter, _splitSheet.CurrentSortOrder)
    End Sub

    Private Sub _sheet__RequestTextSearch() Handles _sheet._RequestTextSearch, _altSheet._RequestTextSearch, _splitSheet._RequestTextSearch
        ' PROC PASSES TRUE TO USE KEYID VALUES IN RETURN DATATABLE
        TextSearchStart(True)

    End Sub

    Private Sub _sheet__RequestDeduplicateTable(ByRef reloadData As Boolean, filterText As String) Handles _sheet._RequestDeduplicateTable, _altSheet._RequestDeduplicateTable, _splitSheet._RequestDeduplicateTable

        reloadData = DeduplicateTable(filterText)

    End Sub

    Private Sub _sheet__RequestCustomEdit(currentRecordKeyID As String) Handles _sheet._RequestCustomEdit, _altSheet._RequestCustomEdit, _splitSheet._RequestCustomEdit
        CustomEditRecord(currentRecordKeyID)
    End Sub

    ''' <summary>
    ''' Users who are not editors get a read-only view of the first id. Editors adding or editing
    ''' work on the first id through AddEditRecord. Otherwise every non-empty id is passed to
    ''' DeleteRecord, which also handles undelete and purge. Example: ids k1, k2, k3 give (isFirst,
    ''' isLast) of (True, False), (False, False), (False, True), with _isImporting True, True,
    ''' False, and the progress text goes "Deleting 2...", then "Deleting 3...".
    ''' </summary>
    Private Sub _sheet__RequestEdit(ByRef reloadGrid As Boolean, ByRef idList As ArrayList, isNewRecord As Boolean, editRecord As Boolean, doDelete As Boolean, unDeleteRecord As Boolean, purgeRecord As Boolean, tableName As String) Handles _sheet._RequestEdit, _altSheet._RequestEdit, _splitSheet._RequestEdit
        ' a control sheet truns this process to its parent object

        Dim iCnt As Integer = 0
        Dim idCnt As Integer = 0

        Try
            _reloadGrid = False
            If _isEditor = True Then

                If isNewRecord Then
                    ' Only the first id is used here; an empty or Nothing list raises an exception
                    ' that is logged.
                    AddEditRecord(idList(0).ToString, True, False, False, "", "", False, True)
                    reloadGrid = _reloadGrid

                ElseIf editRecord Then
                    AddEditRecord(idList(0).ToString, False, False, False, "", "", False, True)
                    reloadGrid = _reloadGrid

                Else

                    If Not (idList Is Nothing) Then
                        ' first, check to see if list contains any values
                        Dim isFirst As Boolean = True
                        Dim isLast As Boolean = False
                        idCnt = 0

                        For iCnt = 0 To idList.Count - 1
                            Dim thisID As String = idList(iCnt).ToString

                            If thisID.Length > 0 Then
                                ' if there are more than one selected records, then we will reload the data table for performance reasons
                                If idCnt = 0 Then
                                ElseIf idCnt >= 1 Then
                                    isFirst = False
                                End If
                                If iCnt = idList.Count - 1 Then
                                    isLast = True
                                End If

                                _isImporting = Not isLast
                                idCnt += 1
                                ' show user deleting nnn with progress bar
                                If idCnt > 1 Then
                                    ShowProgressBar("Deleting " & idCnt.ToString & "...")
                                End If

                                If DeleteRecord(thisID, isFirst, purgeRecord, unDeleteRecord, "", isLast) Then
                                    reloadGrid = True
                                End If

                                ' If thisID equals "CANCEL" after the delete call, the handler
                                ' exits at once; Finally still clears the progress bar.
                                If thisID = "CANCEL" Then Exit Sub

                            End If ' thisID.Length > 0
                        Next

                    End If ' idList Is Nothing

                End If

            Else
                ViewRecord(idList(0).ToString, Nothing)
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            ShowProgressBar("")
        End Try

    End Sub
    Private Sub _sheet__RequestExportData(filterText As String, recordKeyID As String, exportAll As Boolean, exportDisplayed As Boolean, exportRecord As Boolean) Handles _sheet._RequestExportData, _altSheet._RequestExportData, _splitSheet._RequestExportData

        ExportData(filterText, recordKeyID, exportAll, exportDisplayed, exportRecord, True)

    End Sub

    ''' <summary>
    ''' The parent key comes from the split sheet, then the alternate sheet, then, for child tables,
    ''' the stored parent key; the result of the import is read back from _reloadGrid.
    ''' </summary>
    Private Sub _sheet__RequestImportData(ByRef reloadData As Boolean) Handles _sheet._RequestImportData, _altSheet._RequestImportData, _splitSheet._RequestImportData
        _reloadGrid = False

        Dim pKeyID As String = ""
        If Not (_splitSheet Is Nothing) Then
            pKeyID = _splitSheet.CurrentParentKeyID
        ElseIf Not (_altSheet Is Nothing) Then
            pKeyID = _altSheet.CurrentParentKeyID
        Else
            If _isChildTable = True Then pKeyID = _parentRecordKeyID
        End If
        ImportData(True, pKeyID)

        reloadData = _reloadGrid
    End Sub

    Private Sub _sheet__RequestRenumberAutoNumberField(ByRef reloadData As Boolean, filterText As String, sortOrder As String, keyList As ArrayList, gapNo As Integer, tableName As String) Handles _sheet._RequestRenumberAutoNumberField, _altSheet._RequestRenumberAutoNumberField, _splitSheet._RequestRenumberAutoNumberField

        reloadData = RenumberAutoNumField(filterText, sortOrder, keyList, gapNo, 1)

    End Sub

    Private Sub _sheet__RequestSwapAutoNumberValues(ByRef reloadData As Boolean, rowOneKey As String, rowTwoKey As String, moveDown As Boolean, tableName As String) Handles _sheet._RequestSwapAutoNumberValues, _altSheet._RequestSwapAutoNumberValues, _splitSheet._RequestSwapAutoNumberValues

        reloadData = SwapAutoNumberValues(rowOneKey, rowTwoKey, moveDown)

    End Sub

    Private Sub _sheet__RequestViewReadOnlyForm(currentRecordKeyID As String) Handles _sheet._RequestViewReadOnlyForm, _altSheet._RequestViewReadOnlyForm, _splitSheet._RequestViewReadOnlyForm

        ' An empty key does nothing; otherwise the record is shown read-only, as for users who are
        ' not editors in the edit handler.
        If currentRecordKeyID.Length > 0 Then ViewRecord(currentRecordKeyID, Nothing)

    End Sub

    ''' <summary>
    ''' Split entries are handled only for the alternate and split sheets; the main sheet's event is
    ''' not wired here.
    ''' </summary>
    Private Sub _sheet__RequestSplitEntryDelete(currentRecordKeyID As String) Handles _altSheet._RequestSplitEntryDelete, _splitSheet._RequestSplitEntryDelete
        ' a CONTROL SHEET TURNS THIS PROCESS OVER TO ITS PARENT

        SplitEntryDelete(currentRecordKeyID)

    End Sub

    Private Sub _sheet__RequestSplitEntryEdit(currentRecordKeyID As String) Handles _altSheet._RequestSplitEntryEdit, _splitSheet._RequestSplitEntryEdit

        ' a CONTROL SHEET TURNS THIS PROCESS OVER TO ITS PARENT
        SplitEntryEdit(currentRecordKeyID)

    End Sub

    Private Sub _sheet__RequestResaveTable(ByRef reloadData As Boolean, filterText As String, useValidation As Boolean) Handles _sheet._RequestResaveTable, _altSheet._RequestResaveTable, _splitSheet._RequestResaveTable

        ' Same pattern as the copy and import handlers: clear _reloadGrid, run the operation, and
        ' return whatever it set.
        _reloadGrid = False
        ResaveTable(filterText, True, useValidation, "")
        reloadData = _reloadGrid

    End Sub

    Private Sub _sheet__RequestTextFormatting(ByRef reloadData As Boolean, thisFilter As String, columnList As ArrayList, formatText As String, tableName As String) Handles _sheet._RequestTextFormatting, _altSheet._RequestTextFormatting, _splitSheet._RequestTextFormatting
        ' reloadData IS ALWAYS TRUE!
        _reloadGrid = UpdateTextFormat(thisFilter, columnList, formatText)
        reloadData = _reloadGrid
    End Sub

    Private Sub _sheet__RequestToggleYesNo(ByRef reloadData As Boolean, keyList As ArrayList, tableName As String, fieldName As String) Handles _sheet._RequestToggleYesNo, _altSheet._RequestToggleYesNo, _splitSheet._RequestToggleYesNo
        ' reloadData IS ALWAYS TRUE!
        reloadData = CBool(ToggleYesNoValue(keyList, fieldName))

    End Sub

#End Region

    ''' <summary>
    ''' Needs both the field control and the page; without them only the progress bar is cleared.
    ''' The method stores the parent key, clears _lastParentKey, and reads the parent's navigator
    ''' value as the display filter. Each non-empty child table then gets a tab and a worksheet
    ''' filtered on the parent key. Tables whose worksheet fails to initialize are reported
    ''' together; a table whose tab could not be added is skipped without a report.
    ''' </summary>
    Private Sub InitChildSheets(parentKeyID As String)
        Dim sMsg As String = ""
        Dim parentFilter As String = ""
        Dim pFilter As String = _parentKeyFld & " = '" & parentKeyID & "'"
        Dim i As Integer = 0

        Try
            If Not (_cFlds Is Nothing) Then
                If Not (_fPage Is Nothing) Then
                    parentFilter = ReadFieldValueByFilter(_navigatorFld, FLD_KEYID & " = '" & parentKeyID & "'", False)
                    _parentRecordKeyID = parentKeyID
                    _lastParentKey = ""
                    ' _childTbls(i) =  list of tables has few rows. we can expect less than ten iterations
                    For i = 0 To _childTbls.GetUpperBound(0)
                        Dim newChildTbl As String = _childTbls(i)
                        If newChildTbl.Length > 0 Then
                            ' Underscores in the table name are shown as spaces in the progress
                            ' text.
                            ShowProgressBar("Loading " & newChildTbl.Replace("_", " ") & "...")
                            If AddChildTableOnTab(newChildTbl) Then
                                If ChildInitializeWorksheet(_fPage, newChildTbl, pFilter, parentFilter, parentKeyID, "") = False Then
                                    sMsg = sMsg & newChildTbl & "; "
                                End If
                            End If
                        End If ' newCHildTbl.length > 0
                    Next
                End If ' fpage not nothing
            End If ' ctrlFlds not nothing
            ShowProgressBar("")

            ' Example: "Orders; Items; " trims to "Orders; Items;" and then loses the final
            ' semicolon, giving "Orders; Items". The first Trim removes the trailing space, which
            ' lets TrimEnd find the semicolon.
            sMsg = sMsg.Trim
            If sMsg.Length > 0 Then
                sMsg = sMsg.TrimEnd(";"c)
                MessageBox.Show(sMsg & " Child Tables were not successfully loaded.", "Unknown Errors", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            ShowProgressBar("")
        End Try

    End Sub

End Class
