' Holds the worksheet grid control's configurable state and its one-time setup routine. Most
' properties only store values in fields for the class's loading and filtering code to read later.
' The CurrentFilter setter refilters at once, and the key-ID getters read their values from the
' grid's rows. InitializeControl splits pipe-delimited column metadata into parallel arrays and
' configures the toolbar buttons. It then calls SetupInterface and, unless split-record mode is
' on, LoadData, and passes any exception to gLogs so the caller gets False instead of an
' exception.
Partial Friend Class ctrlSheet
    Inherits UserControl

#Region "Private Declarations"

#End Region

#Region "Events not using default EventArgs"
    Friend Event _RequestNewItemClicked As _RequestNewItemClickedEventHandler
    Friend Event _RequestNewCustomButtonClick As _RequestNewCustomButtonClickEventHandler
    Friend Event _RequestToggleYesNo As _RequestToggleYesNoEventHandler
    Friend Event _RequestViewReadOnlyForm As _RequestViewReadOnlyFormEventHandler
    Friend Event _RequestUpdateFieldFromLookup As _RequestUpdateFieldFromLookupEventHandler
    Friend Event _RequestSplitEntryDelete As _RequestSplitEntryDeleteEventHandler
    Friend Event _RequestSplitEntryEdit As _RequestSplitEntryEditEventHandler
    Friend Event _RequestCustomEdit As _RequestCustomEditEventHandler
    Friend Event _RequestUserFilterClearTemp As _RequestUserFilterClearTempEventHandler
    Friend Event _RequestUserFilterUpdate As _RequestUserFilterUpdateEventHandler

#End Region

#Region "Public Properties"

    ''' <summary>
    ''' Only stores the flag; nothing here refreshes the grid, so the value takes effect only when
    ''' later loading or filtering code reads it.
    ''' </summary>
    Friend WriteOnly Property ShowAllRows() As Boolean
        Set(ByVal value As Boolean)
            _showAllRows = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the stored _lastKeyIndex field, not a live read of the grid's current selection.
    ''' </summary>
    Friend ReadOnly Property SelectedRowIndex() As Integer
        Get
            SelectedRowIndex = _lastKeyIndex
        End Get
    End Property

    Friend Property CurrentFilter() As String
        Get
            CurrentFilter = _currentFilter
        End Get
        Set(ByVal value As String)
            _currentFilter = value
            ' Assigning the filter re-runs FilterDataGrid immediately, even if the new value
            ' equals the old one.
            FilterDataGrid(False, True)
        End Set
    End Property

    Friend WriteOnly Property StayOnTopEnabled() As Boolean
        Set(ByVal value As Boolean)
            _stayOnTopEnabled = value
        End Set
    End Property

    Friend ReadOnly Property CurrentSortOrder() As String
        Get
            Dim sortcol As String = ""
            ' Builds a sort clause from the grid's sorted column, e.g. column "LastName" sorted
            ' descending gives "LastName DESC"; an unsorted grid yields an empty string, and any
            ' order other than Descending is written as ASC.
            Dim sortheader As DataGridViewColumn = Me.DataGridView1.SortedColumn
            If Not sortheader Is Nothing Then
                sortcol = sortheader.Name
                If Me.DataGridView1.SortOrder = SortOrder.Descending Then
                    sortcol &= " DESC"
                Else
                    sortcol &= " ASC"
                End If
            End If
            CurrentSortOrder = sortcol
        End Get
    End Property

    Friend Property CurrentRecordKeyID() As String
        Get
            ' The getter resets the backing field on every read, so a value assigned through the
            ' setter survives only until the next Get, and an empty grid returns "".
            _currentRecordKeyID = ""
            If HasData() Then
                With DataGridView1
                    If .SelectedRows.Count > 0 Then
                        ' If the first selected row has no value in its first cell, the key falls
                        ' back to the grid's first row.
                        If Not .SelectedRows(0).Cells(0).Value Is Nothing Then
                            _currentRecordKeyID = .SelectedRows(0).Cells(0).Value.ToString
                        Else
                            _currentRecordKeyID = .Rows(0).Cells(0).Value.ToString
                        End If
                    Else
                        ' With no selection, the first row's key is used.
                        _currentRecordKeyID = .Rows(0).Cells(0).Value.ToString
                    End If
                End With
            End If
            CurrentRecordKeyID = _currentRecordKeyID
        End Get
        Set(ByVal KeyID As String)
            _currentRecordKeyID = KeyID
        End Set
    End Property

    Friend Property CurrentParentKeyID() As String
        Get
            ' The parent key is derived only for child worksheets and only while it is still
            ' empty; once found it is cached in the field and later reads skip the lookup.
            If _isChildWorksheet Then
                If _currentParentKeyID.Length = 0 Then
                    If _parentFieldName.Length > 0 Then
                        ' Maps the parent field name to its key column, e.g. "Customer_ID" becomes
                        ' "Customer_KeyID"; every "_ID" occurrence in the name is replaced.
                        Dim parentKeyName As String = _parentFieldName.Replace("_ID", "_KeyID")
                        If DataGridView1.Columns.Contains(parentKeyName) Then
                            If DataGridView1.Rows.Count > 0 Then
                                ' Takes the value from the first row only, on the basis that a
                                ' child worksheet's rows share one parent.
                                _currentParentKeyID = DataGridView1.Rows(0).Cells(parentKeyName).Value.ToString
                            End If
                        End If
                    End If
                End If
            End If
            CurrentParentKeyID = _currentParentKeyID
        End Get
        Set(ByVal value As String)
            _currentParentKeyID = value
        End Set
    End Property

    Friend WriteOnly Property IsViewOnlyWorksheet() As Boolean
        Set(ByVal value As Boolean)
            _isViewOnlyWorksheet = value
        End Set
    End Property

    Friend Property IsChildWorksheet() As Boolean
        Get
            IsChildWorksheet = _isChildWorksheet
        End Get
        Set(ByVal value As Boolean)
            _isChildWorksheet = value
        End Set
    End Property

    Friend WriteOnly Property ParentFieldName() As String
        Set(ByVal value As String)
            _parentFieldName = value
        End Set
    End Property

    Friend WriteOnly Property IsOnTabControl() As Boolean
        Set(ByVal value As Boolean)
            _isOnTabControl = value
        End Set
    End Property

    Friend WriteOnly Property UseSplitRecord() As Boolean
        Set(ByVal value As Boolean)
            _useSplitRecord = value
        End Set
    End Property
#End Region

#Region "Initialize Control"
    'get default sort fields from Data_Worksheets table
    '  - Table_Name, Key_Field, Field_Names, Field_Visibles, Field_Labels, Field_Types, Field_Formats, Field_Controls, Default_Sort
    Friend Function InitializeControl(ByVal navigatorFilter As String, ByVal recordKeyID As String, _
                                       ByVal tableName As String, ByVal keyField As String, ByVal navField As String, _
                                       ByVal fldNames As String, ByVal fldLabels As String, ByVal fldTypes As String, _
                                       ByVal fldFmts As String, ByVal fldVisible As String, _
                                       ByVal fldControls As String, ByVal defaultSortOrder As String, _
                                       Optional ByVal autoNumFld As String = "", Optional ByVal autoNumStart As Integer = 0, _
                                       Optional ByVal useSplitRecord As Boolean = False, _
                                       Optional ByVal optionButtons As String = "", _
                                       Optional ByVal newButtonOpts As String = "", Optional ByVal customEditOption As String = "") As Boolean
        Dim bRet As Boolean = True
        Dim fldCnt As Integer = 0

        Try
            _tableName = tableName
            _navKeyFld = navField
            _keyField = keyField
            _autoNumFld = autoNumFld
            _autoNumStart = autoNumStart
            _useSplitRecord = useSplitRecord
            _currentRecordKeyID = recordKeyID
            ' TrimStart removes every leading '>' character, so ">>Print|Mail" is stored as
            ' "Print|Mail".
            _optionButtons = optionButtons.TrimStart(">")
            _customEditOption = customEditOption
            ' Per-table preference key, e.g. table "Orders" gives "Orders-Grid".
            _userPrefsKey = _tableName & "-Grid"
            ' A filter equal to _filterDELNo is ignored and the previous _navigatorFilter is kept.
            If Not navigatorFilter = _filterDELNo Then
                _navigatorFilter = navigatorFilter
            End If
            'DO NOT SET _CURRENT_FILTER till Column is selected from Header
            _defSortOrder = defaultSortOrder

            'FORCE _showAllColumns to False
            _showAllColumns = False

            'SPLIT strings into ARRAYS
            _flds = fldNames.Split("|")
            ' These arrays are parallel: index n in each one describes the same column, so each
            ' delimited string should list its entries in the same order.
            _lbls = fldLabels.Split("|")
            _typs = fldTypes.Split("|")
            _fmts = fldFmts.Split("|")
            _visF = fldVisible.Split("|")
            _ctrls = fldControls.Split("|")
            _PWDColumn = ""
            _WebColumn = ""
            ' The loop bound comes from the formats array but also indexes _flds, so fldNames
            ' needs at least as many entries as fldFmts; if several columns match, the last one
            ' wins.
            fldCnt = _fmts.GetUpperBound(0)
            ' The bound is evaluated once, before fldCnt is reused as the counter, so the loop
            ' still covers every format entry.
            For fldCnt = 0 To fldCnt
                If _fmts(fldCnt) = "pwd" Or _fmts(fldCnt) = "password" Then
                    _PWDColumn = _flds(fldCnt)
                ElseIf _fmts(fldCnt) = "url" Or _fmts(fldCnt) = "web" Then
                    _WebColumn = _flds(fldCnt)
                End If
            Next fldCnt

            AddToggleFields()

            btnEmails.Visible = False
            sepEmails.Visible = False
            Dim lastField As Integer = _flds.GetUpperBound(0)
            For fldCnt = 0 To lastField
                ' Shows the email button if any field name contains "email" in any case and, once
                ' trimmed, neither starts nor ends with "@"; e.g. "Email" qualifies but "@email"
                ' does not.
                If _flds(fldCnt).ToLower.Contains("email") Then
                    Dim sEmail As String = _flds(fldCnt).Trim
                    If Not sEmail.StartsWith("@") And Not sEmail.EndsWith("@") Then
                        btnEmails.Visible = True
                        sepEmails.Visible = True
                        Exit For
                    End If
                End If
            Next fldCnt

            ' Resets to the default of a plain New button before the options string is applied.
            btnNew.Visible = True
            btnNewOpts.Visible = False
            btnNewCustom.Visible = False
            sepNewCustom.Visible = False

            'get NEW opts for current worksheet
            If newButtonOpts.Length > 0 Then
                ' "NO NEW" must match exactly and hides creation and copying entirely.
                If newButtonOpts = "NO NEW" Then
                    btnNew.Visible = False
                    btnNewOpts.Visible = False
                    sepCustom.Visible = False
                    btnCopy.Visible = False
                    sepCopy.Visible = False
                ElseIf newButtonOpts.StartsWith("X-") Then
                    ' Every "X-" in the string is removed, e.g. "X-Add Batch" becomes the button
                    ' text "Add Batch".
                    Dim newCustomBtnText As String = newButtonOpts.Replace("X-", "")
                    btnNewCustom.Text = newCustomBtnText
                    btnNewCustom.Visible = True
                    sepNewCustom.Visible = True
                    btnNew.Visible = False
                Else
                    'clear out existing opts
                    For Each miButton As ToolStripItem In btnNewOpts.DropDownItems.Cast(Of ToolStripItem)().ToList()
                        Dim sname As String = miButton.Name
                        If sname = "miNewItem" Or sname = "sepNewItem" Then
                            Continue For
                        End If
                        btnNewOpts.DropDownItems.Remove(miButton)
                    Next

                    ' E.g. "Invoice|-|Credit Note" adds "Invoice", a separator, then "Credit
                    ' Note"; blank entries are skipped and each text item is wired to
                    ' NewMenuItemClick.
                    Dim txtArray() As String = newButtonOpts.Split("|")
                    For Each txt As String In txtArray
                        txt = txt.Trim
                        If txt.Length > 0 Then
                            If txt = "-" Then
                                Dim mySep As New System.Windows.Forms.ToolStripSeparator
                                btnNewOpts.DropDownItems.Add(mySep)
                            Else
                                btnNewOpts.DropDownItems.Add(txt, Nothing, AddressOf NewMenuItemClick)
                            End If
                        End If
                    Next
                    btnNew.Visible = False
                    btnNewOpts.Visible = True
                    txtArray = Nothing
                End If
            End If

            ' Data loads only when SetupInterface succeeds; in split-record mode neither the load
            ' nor the menu update happens here, but the record count is still shown.
            If SetupInterface() Then
                If Not _useSplitRecord Then
                    LoadData(True)
                    ShowHideMenuOptions()
                End If
                ShowRecordCount()
            End If
            ' Set after any completed setup, even when SetupInterface returned False; only an
            ' exception skips it.
            _isLoaded = True
        Catch ex As Exception
            ' The function returns False only when an exception is caught; a False from
            ' SetupInterface still returns True.
            bRet = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return bRet

    End Function


#End Region


End Class
