' Shows one table's records as a form: a navigator on the left side of split1, and on the right
' the record's fields plus child worksheets, held either as pages of a TabControl or as stacked
' ctrlSection controls. The form does little data work itself. Toolbar and menu clicks raise
' events carrying the current record key, navigator filter or option flags, and Friend methods
' such as SetPageMode, UpdateRecordCountOnTab and ShowEditInfo let the caller drive the page
' state. OpenPage must run first, because it sets the table, the preference key _sectionKey, the
' user's rights and the default menu state. Only after that do LoadParentControlOnTab and
' InitChildWorksheet add content. Splitter position and window placement are read when the form
' becomes visible and written back under _sectionKey by CloseFormAndControls.
Imports System.Drawing.Drawing2D

Friend Class fPage
    Inherits Form

    ''' <summary>
    ''' Table shown by this page, set in OpenPage; it feeds the colour preferences, the
    ''' editor-rights check, link cleanup, attachments and the email templates.
    ''' </summary>
    Private _tableName As String = ""
    ''' <summary>
    ''' Preference key for splitter and window placement, built in OpenPage as "fPg" plus the table
    ''' name, then "-TAB" in portrait and "_1" for single-record pages. For example, table Orders
    ''' opened single-record in portrait gives "fPgOrders-TAB_1", so each layout keeps its own saved
    ''' settings.
    ''' </summary>
    Private _sectionKey As String = ""
    ''' <summary>
    ''' Set only by the close button; once True the Paint handlers and the ResizeEnd refit stop
    ''' doing work.
    ''' </summary>
    Private _isClosing As Boolean = False
    Private _caption As String = ""
    Private _tabsOnTop As Boolean = False
    ''' <summary>
    ''' Becomes True near the end of OpenPage after Show; until then the gradient painting and the
    ''' ResizeEnd refit are skipped.
    ''' </summary>
    Private _isLoaded As Boolean = False
    Private _floatDlg As Boolean = False
    ''' <summary>
    ''' Splitter distance used when no saved setting exists, and saved at close if no splitter
    ''' position was ever recorded.
    ''' </summary>
    Private _defaultSplitter As Integer = 225
    ''' <summary>
    ''' Last splitter distance seen above 10. It is read from preferences when the form becomes
    ''' visible, updated on SplitterMoved and written back by CloseFormAndControls; 0 means nothing
    ''' recorded yet.
    ''' </summary>
    Private _lastSplitter As Integer = 0
    ''' <summary>
    ''' True after New is clicked, and cleared by Edit or by any SetPageMode call that leaves edit
    ''' mode; the save buttons pass it on in their events.
    ''' </summary>
    Friend _isNewRecord As Boolean = False
    ''' <summary>
    ''' Both rights default to True until OpenPage asks; an admin is always treated as an editor
    ''' there.
    ''' </summary>
    Private _userIsAdmin As Boolean = True
    Private _userIsEditor As Boolean = True
    ''' <summary>
    ''' Window state captured at the end of OpenPage, so that RestoreLocation can reapply it later.
    ''' </summary>
    Private _myWindowState As FormWindowState = FormWindowState.Normal
    ''' <summary>
    ''' Flipped by the field-names menu item and by double-clicking lblEditInfo. While True, the
    ''' New, Edit, Copy and Delete buttons return without raising any event.
    ''' </summary>
    Friend _isShowingFieldNames As Boolean = False
    Friend _openAsSingleRecord As Boolean = False
    ''' <summary>
    ''' Width of the tab control when InitChildWorksheet first created it; 0 means not yet captured.
    ''' After that it is the lower bound for the tab control width when the splitter moves.
    ''' </summary>
    Friend TabControlMinWidth As Integer = 0
    ''' <summary>
    ''' Evaluated once when the form is constructed: a working area taller than it is wide (for
    ''' example 1080 x 1920) counts as tablet mode and gives the page its own "-TAB" preference key.
    ''' </summary>
    Private _isTabletMode As Boolean = (My.Computer.Screen.WorkingArea.Height > My.Computer.Screen.WorkingArea.Width)

    ''' <summary>
    ''' The page asks for data operations through these events rather than doing them itself. Each
    ''' handler below passes the state the request needs, such as the record key, navigator filter
    ''' or new-record flag.
    ''' </summary>
    Friend Event _RequestPageModeNone()
    Friend Event _RequestLoadNavigator()
    Friend Event _RequestPageIsLoaded()
    ''' <summary>
    ''' The click handlers use four flag patterns: new ("", True, False, False), edit (key, False,
    ''' False, False), copy (key, False, True, False) and delete (key, False, False, True).
    ''' </summary>
    Friend Event _RequestEditRecord(selectedKey As String, isNewRecord As Boolean, copyRecord As Boolean, deleteRecord As Boolean)
    Friend Event _RequestPrintReports(selectedKey As String)
    Friend Event _RequestOptionClicked(selectedKey As String, optionText As String)
    Friend Event _RequestSaveRecord(isNewRecord As Boolean)
    Friend Event _RequestSaveAddNewRecord(isNewRecord As Boolean)
    Friend Event _RequestResaveRecord(selectedKey As String)
    Friend Event _FormIsClosing()
    Friend Event _RequestTextSearchByTable()
    Friend Event _RequestDeduplicateTable(filterText As String)
    Friend Event _RequestResaveTable(filterText As String, useValidation As Boolean)
    Friend Event _RequestImportData()
    ''' <summary>
    ''' Export menu items pick one mode each: all records (no filter, no key), displayed records
    ''' (current navigator filter) or the single current record (current key).
    ''' </summary>
    Friend Event _RequestExportData(filterText As String, recordKeyID As String, exportAll As Boolean, exportDisplayed As Boolean, exportRecord As Boolean)
    Friend Event _RequestShowWorksheet(filterText As String, recordKeyID As String)
    Friend Event _RequestRebuildNavigatorStoredProc(promptUser As Boolean)
    Friend Event _RequestUpdateFieldFromLookup()
    Friend Event _RequestToggleFieldNames()
    Friend Event _RequestSetStorageFolder()
    Friend Event _RequestCustomColorFields()
    Friend Event _RequestPageFormatTabs(tabLocation As String)
    Friend Event _RequestUpdateListColors()
    Friend Event _RequestUpdateMoreOptionsToolbar(enableToolbar As Boolean)
    Friend Event _RequestCustomButtonClick(itemText As String)

    Private _currentRecordKey As String = ""
    Private _currentNavFilter As String = ""
    Private _minimumWidth As Integer = 0
    Private _hasChildWorksheets As Boolean = False

    ''' <summary>
    ''' Key of the record on display, kept by the caller. An empty key makes the attachment and
    ''' email handlers do nothing; edit, copy, delete, print, record export and the worksheet
    ''' request all pass it as it stands.
    ''' </summary>
    Friend Property CurrentRecordKey As String
        Get
            Return _currentRecordKey
        End Get
        Set(value As String)
            _currentRecordKey = value
        End Set
    End Property

    ''' <summary>
    ''' Navigator filter kept by the caller. Deduplicate, resave, export-displayed and the worksheet
    ''' button pass it on.
    ''' </summary>
    Friend Property CurrentNavigatorFilter As String
        Get
            Return _currentNavFilter
        End Get
        Set(value As String)
            _currentNavFilter = value
        End Set
    End Property

    ''' <summary>
    ''' Gives text to up to three extra Format menu items and shows them, together with their shared
    ''' separator, when any text is non-empty. An empty argument leaves that item as it is, which is
    ''' hidden after OpenPage, so this must be called after OpenPage or OpenPage hides the items
    ''' again.
    ''' </summary>
    Friend Sub SetCustomFormatButtons(button1Text As String, button2Text As String, button3Text As String)
        On Error Resume Next

        If button1Text.Length > 0 Then
            miFormatAdd1.Text = button1Text
            miFormatAdd1.Visible = True
            sepAdd1.Visible = True
        End If
        If button2Text.Length > 0 Then
            miFormatAdd2.Text = button2Text
            miFormatAdd2.Visible = True
            sepAdd1.Visible = True
        End If
        If button3Text.Length > 0 Then
            miFormatAdd3.Text = button3Text
            miFormatAdd3.Visible = True
            sepAdd1.Visible = True
        End If


    End Sub

    ''' <summary>
    ''' Keeps only close, format, search and print visible. Any ToolStripButton or
    ''' ToolStripSeparator whose Name is not in the list below is hidden, while other item kinds
    ''' such as drop-downs are left alone.
    ''' </summary>
    Friend Sub ShowReadonlyToolbar()

        Dim includeToolbarItems() As String
        includeToolbarItems = "btnClose|sepFormat|btnFormat|sepSearch|btnSearch|sepPrint|btnPrint".Split("|"c)

        Try

            With ToolStrip1
                ' Items are handled as Object, so Name and Visible are reached through late
                ' binding.
                For Each toolItem As Object In .Items
                    If TypeOf toolItem Is ToolStripButton Or TypeOf toolItem Is ToolStripSeparator Then
                        ' The match is an exact, case-sensitive comparison of the item's Name with
                        ' the entries of the split list.
                        If Not includeToolbarItems.Contains(CStr(toolItem.Name)) Then
                            toolItem.Visible = False
                        End If
                    End If
                Next
            End With
        Catch ex As Exception
            WriteToLog(ex, False, "")
        Finally
            includeToolbarItems = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Turns the page into a one-record view: it collapses the navigator and hides every button and
    ''' menu item that works on the whole table or on other records.
    ''' </summary>
    Friend Sub OpenAsSingleRecord()
        Try
            _openAsSingleRecord = True
            ' Appending "_1" gives single-record pages their own saved size and splitter. OpenPage
            ' calls this after building _sectionKey and before LocateMe, so the suffix applies to
            ' both loading and saving.
            _sectionKey &= "_1"
            ' PerformClick runs btnNavHide_Click, which collapses split1.Panel1 and swaps the
            ' visibility of the show and hide buttons.
            btnNavHide.PerformClick()

            btnNew.Visible = False
            sepNew.Visible = False
            btnNavShow.Visible = False
            sepNav.Visible = False
            btnSaveNew.Visible = False
            sepSaveNew.Visible = False
            btnCopy.Visible = False
            sepCopy.Visible = False
            btnSearch.Visible = False
            sepSearch.Visible = False
            btnSheet.Visible = False
            sepSheet.Visible = False
            miNavColors.Visible = False
            miRefresh.Visible = False
            miResave.Visible = False
            miResaveValidate.Visible = False
            miDeduplicate.Visible = False
            miImport.Visible = False
            miExport.Visible = False
            miExportDisplayed.Visible = False
            miUpdateFieldByLkup.Visible = False
            sepDeDup.Visible = False
            sepImport.Visible = False
            sepExport.Visible = False
            sepTemplates.Visible = False
            sepEmail.Visible = False

        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Sets up the page for a table and shows it, returning False only if an exception was logged.
    ''' The order matters: the rights must be known before SetPageMode, the key must be final before
    ''' LocateMe, and _isLoaded is set only after Show so that painting starts once the layout is in
    ''' place.
    ''' </summary>
    Friend Function OpenPage(dialogCaption As String, tableName As String, navigatorField As String,
                    filterFields As String, isDBSQL As Boolean, hasMoreOptions As Boolean,
                    isParentForm As Boolean, Optional openForSingleRecord As Boolean = False) As Boolean

        Dim isOK As Boolean = False

        Try
            _tableName = tableName
            _caption = dialogCaption
            lblEditInfo.Text = ""
            lblConnection.Text = CurrentDatabase

            'default menu items
            sepAdd1.Visible = False
            miFormatAdd1.Visible = False
            miFormatAdd2.Visible = False
            miFormatAdd3.Visible = False

            miOptions.Visible = hasMoreOptions
            miPageOptions.Visible = isParentForm
            sepOpts.Visible = (hasMoreOptions Or isParentForm)
            ' This first assignment follows the support-admin login, but the property is assigned
            ' again below from _userIsAdmin, and that later value is the one that holds.
            miUpdateFieldByLkup.Visible = SupportAdminIsLoggedIn

            ' Per-table back colour, used as the dark end of the gradient painted by
            ' PaintBackground.
            _backcolorDark = gPrefs.PrefFormBackColorByTable(_tableName)

            _sectionKey = "fPg" & _tableName
            If _isTabletMode Then _sectionKey &= "-TAB"

            ' Editor rights are looked up per table only for non-admins; an admin gets editor
            ' rights without a lookup.
            _userIsAdmin = UserIsAdmin()
            If Not _userIsAdmin Then
                _userIsEditor = UserIsEditor(_tableName)
            Else
                _userIsEditor = True
            End If

            ' The rebuild item needs both a SQL database and an admin, while its separator shows
            ' when either one is true.
            miSQLRebuildSP.Visible = (isDBSQL And _userIsAdmin)
            sepStProc.Visible = (isDBSQL Or _userIsAdmin)
            miUpdateFieldByLkup.Visible = _userIsAdmin

            ' The form stays hidden while it is reconfigured and positioned, and is shown again
            ' only after LocateMe has applied the saved placement.
            Me.Hide()
            Me.DoubleBuffered = True
            Me.AutoScaleMode = AutoScaleMode.Dpi
            Me.AutoScroll = True
            Me.FormBorderStyle = FormBorderStyle.Sizable
            Me.Text = _caption
            ' Attachments are offered only when an attachment table name is set and the page is
            ' not itself showing that table.
            btnAttach.Visible = ((_tableName <> _tblSysAttach) And _tblSysAttach.Length > 0)
            mnuAttach.ShowImageMargin = False
            mnuUtils.ShowImageMargin = False

            'set default size and enable navigator
            split1.Panel1.BackColor = _backcolorLight
            ' This default is temporary: when Show makes the form visible, fPage_VisibleChanged
            ' replaces it with the saved splitter setting.
            split1.SplitterDistance = _defaultSplitter
            btnNavHide.Visible = True
            btnNavShow.Visible = False

            ' SetPageMode starts the page in browse mode, using the _userIsEditor value computed
            ' above.
            SetPageMode(False)
            If openForSingleRecord Then OpenAsSingleRecord()

            LocateMe(Me, True, _sectionKey, False, False)

            ' Raised before Show, so whatever handles it can fill the page while it is still
            ' hidden.
            RaiseEvent _RequestPageIsLoaded()

            Me.Show()

            ' A non-maximized window is fitted to its screen: it is widened to MinimumSize, capped
            ' in height, and moved so its top-left corner is inside the working area.
            If Not Me.WindowState = FormWindowState.Maximized Then
                If Me.MinimumSize.Width > 0 Then
                    If Me.Width < Me.MinimumSize.Width Then Me.Width = Me.MinimumSize.Width
                End If
                Dim ws As Screen = Screen.FromControl(Me)
                ' The cap allows 12 pixels beyond the working area; for example, a 1040-pixel
                ' working area gives a maximum height of 1052. After shrinking, the scroll
                ' position returns to the top.
                Dim maxHeight As Integer = ws.WorkingArea.Height + 12
                If Me.Height > maxHeight Then
                    Me.Height = maxHeight
                    Me.AutoScrollPosition = New Point(0, 0)
                End If

                If Me.Top < ws.WorkingArea.Top Then
                    Me.Top = ws.WorkingArea.Top
                End If
                If Me.Left < ws.WorkingArea.Left Then
                    Me.Left = ws.WorkingArea.Left
                End If

            End If

            Me.BringToFront()
            ' From here on the gradient painting is active, and the Refresh paints it once.
            _isLoaded = True
            Me.Refresh()

            _myWindowState = Me.WindowState

            isOK = True

        Catch ex As Exception
            WriteToLog(ex, True, "")
            isOK = False
        End Try

        Return isOK

    End Function

    ''' <summary>
    ''' Reapplies the window state captured at the end of OpenPage; errors are ignored.
    ''' </summary>
    Friend Sub RestoreLocation()
        On Error Resume Next
        Me.WindowState = _myWindowState
    End Sub

    ''' <summary>
    ''' _isClosing is set first, so painting stops before the close event is raised and the form
    ''' closes.
    ''' </summary>
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        On Error Resume Next
        _isClosing = True
        RaiseEvent _FormIsClosing()
        Me.Close()
    End Sub

    ''' <summary>
    ''' Clears child worksheets and sections and then saves the splitter and window placement under
    ''' _sectionKey. Errors are passed over by On Error Resume Next so that saving still runs.
    ''' </summary>
    Friend Sub CloseFormAndControls()
        On Error Resume Next

        Dim pgNum As Integer = 0

        If _hasChildWorksheets Then

            If _tabCtrl IsNot Nothing Then

                ' Each page's controls are removed from the last index down, because RemoveAt
                ' shifts the later controls down one index.
                For pgNum = 0 To _tabCtrl.TabPages.Count - 1
                    For ctrlNum As Integer = _tabCtrl.TabPages(pgNum).Controls.Count - 1 To 0 Step -1
                        _tabCtrl.TabPages(pgNum).Controls.RemoveAt(ctrlNum)
                    Next
                Next

                _tabCtrl.Dispose()
                _tabCtrl = Nothing

            End If

            ' Sections sit directly in Panel2. Each is asked to CloseControl before it is removed,
            ' again walking backwards so that the indexes stay valid.
            If _enableChildSections Then
                For pgNum = split1.Panel2.Controls.Count - 1 To 0 Step -1
                    Dim ctrl As Control = split1.Panel2.Controls(pgNum)
                    If TypeOf (ctrl) Is ctrlSection Then
                        Dim section As ctrlSection = CType(ctrl, ctrlSection)
                        section.CloseControl()
                        split1.Panel2.Controls.Remove(section)
                    End If
                Next
            End If

        End If

        ' Resetting the tab counter and flag means a later InitChildWorksheet starts from page 0
        ' again.
        _nextTabPage = 0
        _hasChildWorksheets = False

        ' If no splitter position was ever recorded, 225 is saved rather than 0.
        If _lastSplitter = 0 Then _lastSplitter = _defaultSplitter
        gPrefs.UserPrefSave(_sectionKey, "SplitterSetting", CStr(_lastSplitter), False)

        LocateMeSave(Me, _sectionKey)

    End Sub

    ''' <summary>
    ''' TopMost follows _floatDlg every time the form is activated.
    ''' </summary>
    Private Sub Me_Activated(sender As Object, e As EventArgs) Handles Me.Activated
        Me.TopMost = _floatDlg
    End Sub

    ''' <summary>
    ''' Switches between browse mode (isEditMode False) and edit mode. Only Cancel, Save and
    ''' Save-New are enabled during editing. In browse mode the record buttons also need editor
    ''' rights and, where a record is required, hasData. For example, an editor with hasData False
    ''' gets New enabled but Edit, Copy, Delete, Search, Print and Attach disabled.
    ''' </summary>
    Friend Sub SetPageMode(isEditMode As Boolean, Optional hasData As Boolean = True)

        Dim normFont As System.Drawing.Font
        Dim normColor As System.Drawing.Color

        Try

            btnClose.Enabled = Not isEditMode
            btnNew.Enabled = Not isEditMode And _userIsEditor
            btnEdit.Enabled = Not isEditMode And _userIsEditor And hasData
            btnCopy.Enabled = Not isEditMode And _userIsEditor And hasData
            btnDelete.Enabled = Not isEditMode And _userIsEditor And hasData
            btnUtilities.Enabled = Not isEditMode
            btnFormat.Enabled = Not isEditMode
            btnSearch.Enabled = Not isEditMode And hasData
            btnPrint.Enabled = Not isEditMode And hasData
            btnAttach.Enabled = Not isEditMode And hasData
            btnSheet.Enabled = Not isEditMode

            btnCancel.Enabled = isEditMode
            btnSave.Enabled = isEditMode
            btnSaveNew.Enabled = isEditMode

            ' Close's font and colour are the baseline, and every restyled button gets a new Font
            ' built from it in Bold or Regular.
            normFont = btnClose.Font
            normColor = btnClose.ForeColor

            ' In edit mode, Cancel is shown in red and the two save buttons in green, all bold,
            ' while the record buttons go back to normal style.
            If isEditMode Then
                btnCancel.ForeColor = System.Drawing.Color.Red
                btnCancel.Font = New System.Drawing.Font(normFont, System.Drawing.FontStyle.Bold)
                btnSave.ForeColor = System.Drawing.Color.Green
                btnSave.Font = New System.Drawing.Font(normFont, System.Drawing.FontStyle.Bold)
                btnSaveNew.ForeColor = System.Drawing.Color.Green
                btnSaveNew.Font = New System.Drawing.Font(normFont, System.Drawing.FontStyle.Bold)

                btnDelete.ForeColor = normColor
                btnDelete.Font = New System.Drawing.Font(normFont, System.Drawing.FontStyle.Regular)
                btnEdit.ForeColor = normColor
                btnEdit.Font = New System.Drawing.Font(normFont, System.Drawing.FontStyle.Regular)
                btnNew.ForeColor = normColor
                btnNew.Font = New System.Drawing.Font(normFont, System.Drawing.FontStyle.Regular)
            Else

                btnCancel.ForeColor = normColor
                btnCancel.Font = New System.Drawing.Font(normFont, System.Drawing.FontStyle.Regular)
                btnSave.ForeColor = normColor
                btnSave.Font = New System.Drawing.Font(normFont, System.Drawing.FontStyle.Regular)
                btnSaveNew.ForeColor = normColor
                btnSaveNew.Font = New System.Drawing.Font(normFont, System.Drawing.FontStyle.Regular)

                ' In browse mode, New, Edit and Delete are emphasized in blue, green and red only
                ' when enabled; disabled buttons keep the regular style set during editing.
                With btnNew
                    If .Enabled Then
                        .ForeColor = System.Drawing.Color.Blue
                        .Font = New System.Drawing.Font(normFont, System.Drawing.FontStyle.Bold)
                    End If
                End With
                With btnEdit
                    If .Enabled Then
                        .ForeColor = System.Drawing.Color.Green
                        .Font = New System.Drawing.Font(normFont, System.Drawing.FontStyle.Bold)
                    End If
                End With
                With btnDelete
                    If .Enabled Then
                        .ForeColor = System.Drawing.Color.Red
                        .Font = New System.Drawing.Font(normFont, System.Drawing.FontStyle.Bold)
                    End If
                End With

            End If

            ' These three table-wide utilities depend only on editor rights, not on the mode.
            miImport.Enabled = _userIsEditor
            miResave.Enabled = _userIsEditor
            miDeduplicate.Enabled = _userIsEditor

            ' Leaving edit mode always drops the new-record flag, so a later Save is not treated
            ' as an insert.
            If Not isEditMode Then _isNewRecord = False

            ' Child sheets on tabs are disabled while the parent record is edited, and sections
            ' receive the mode through their own SetPageMode.
            If _hasChildWorksheets Then

                If _tabCtrl IsNot Nothing Then

                    For pgNum As Integer = 0 To _tabCtrl.TabPages.Count - 1

                        For Each sheetCtrl As Control In _tabCtrl.TabPages(pgNum).Controls
                            If TypeOf sheetCtrl Is ctrlSheet Then
                                sheetCtrl.Enabled = Not isEditMode
                            End If
                        Next

                    Next

                End If

                If _enableChildSections Then

                    For Each panelCtrl As Control In split1.Panel2.Controls
                        If TypeOf panelCtrl Is ctrlSection Then
                            Dim section As ctrlSection = CType(panelCtrl, ctrlSection)
                            section.SetPageMode(isEditMode)
                        End If
                    Next

                End If

            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Both save buttons pass along whether the edit started from New.
    ''' </summary>
    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        RaiseEvent _RequestSaveRecord(_isNewRecord)
    End Sub

    Private Sub btnSaveNew_Click(sender As Object, e As EventArgs) Handles btnSaveNew.Click
        RaiseEvent _RequestSaveAddNewRecord(_isNewRecord)
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        RaiseEvent _RequestPageModeNone()
    End Sub

    ''' <summary>
    ''' New sets the flag before raising, so that the save events see True.
    ''' </summary>
    Private Sub btnNew_Click(sender As Object, e As EventArgs) Handles btnNew.Click
        If _isShowingFieldNames Then Return
        _isNewRecord = True
        RaiseEvent _RequestEditRecord("", True, False, False)
    End Sub

    Private Sub btnEdit_Click(sender As Object, e As EventArgs) Handles btnEdit.Click
        If _isShowingFieldNames Then Return
        _isNewRecord = False
        RaiseEvent _RequestEditRecord(_currentRecordKey, False, False, False)
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        If _isShowingFieldNames Then Return
        RaiseEvent _RequestEditRecord(_currentRecordKey, False, True, False)
    End Sub

    Private Sub btnDelete_Click(sender As Object, e As EventArgs) Handles btnDelete.Click
        If _isShowingFieldNames Then Return
        RaiseEvent _RequestEditRecord(_currentRecordKey, False, False, True)
    End Sub

    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        RaiseEvent _RequestPrintReports(_currentRecordKey)
    End Sub

    Private Sub btnSearch_Click(sender As Object, e As EventArgs) Handles btnSearch.Click
        RaiseEvent _RequestTextSearchByTable()
    End Sub

    ''' <summary>
    ''' The filter "IsDeleted = 'No'" counts as no filter for the worksheet. Only that exact text
    ''' matches; any other filter is passed on unchanged.
    ''' </summary>
    Private Sub btnSheet_Click(sender As Object, e As EventArgs) Handles btnSheet.Click
        Dim screenfilter As String = _currentNavFilter
        If screenfilter = "IsDeleted = 'No'" Then screenfilter = ""
        RaiseEvent _RequestShowWorksheet(screenfilter, _currentRecordKey)
    End Sub

    Private Sub btnNavHide_Click(sender As Object, e As EventArgs) Handles btnNavHide.Click
        ShowHideNavigator(False)
    End Sub

    Private Sub btnNavShow_Click(sender As Object, e As EventArgs) Handles btnNavShow.Click
        ShowHideNavigator(True)
    End Sub

    ''' <summary>
    ''' Gradient painting is switched off while Panel1 collapses or expands, then switched back on,
    ''' and a single Refresh repaints the form.
    ''' </summary>
    Private Sub ShowHideNavigator(showNavigator As Boolean)
        On Error Resume Next
        _enableGradiant = False
        split1.Panel1Collapsed = Not showNavigator
        btnNavHide.Visible = showNavigator
        btnNavShow.Visible = Not showNavigator
        _enableGradiant = True
        Me.Refresh()
    End Sub

    Friend Sub ShowEditInfo(editorInfo As String)
        lblEditInfo.Text = editorInfo
    End Sub

    ''' <summary>
    ''' In SendKeys "%" means Alt, so this sends Alt+Print Screen, the Windows shortcut that copies
    ''' the active window to the clipboard, and then beeps.
    ''' </summary>
    Private Sub btnClip_Click(sender As Object, e As EventArgs) Handles btnClip.Click
        On Error Resume Next
        My.Computer.Keyboard.SendKeys("%({PrtSc})")
        Beep()
    End Sub

    ''' <summary>
    ''' The utilities menu opens just under its toolbar button, placed from the button's bounds
    ''' within ToolStrip1.
    ''' </summary>
    Private Sub btnUtils_Click(sender As Object, e As EventArgs) Handles btnUtilities.Click
        mnuUtils.Show(ToolStrip1, btnUtilities.Bounds.Left, btnUtilities.Bounds.Bottom)
    End Sub

    Private Sub miDeduplicate_Click(sender As Object, e As EventArgs) Handles miDeduplicate.Click
        RaiseEvent _RequestDeduplicateTable(_currentNavFilter)
    End Sub

    ''' <summary>
    ''' Link-orphan cleanup runs directly for this table, and only after the user answers Yes.
    ''' </summary>
    Private Sub miLinkOrphans_Click(sender As Object, e As EventArgs) Handles miLinkOrphans.Click

        If MessageBox.Show("This utility will cleanup and/or remove Cross Links that " & _
                           "no longer are associated with records in this table. Do " & _
                           "you want to continue?", "Cleanup Link Orphans?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then CleanupLinkOrphans(_tableName)

    End Sub

    Private Sub miExport_Click(sender As Object, e As EventArgs) Handles miExport.Click
        RaiseEvent _RequestExportData("", "", True, False, False)
    End Sub

    Private Sub miExportDisplayed_Click(sender As Object, e As EventArgs) Handles miExportDisplayed.Click
        RaiseEvent _RequestExportData(_currentNavFilter, "", False, True, False)
    End Sub

    Private Sub miExportRecord_Click(sender As Object, e As EventArgs) Handles miExportRecord.Click
        RaiseEvent _RequestExportData("", _currentRecordKey, False, False, True)
    End Sub

    Private Sub miImport_Click(sender As Object, e As EventArgs) Handles miImport.Click
        RaiseEvent _RequestImportData()
    End Sub

    Private Sub miRefresh_Click(sender As Object, e As EventArgs) Handles miRefresh.Click
        RaiseEvent _RequestLoadNavigator()
    End Sub

    Private Sub miResave_Click(sender As Object, e As EventArgs) Handles miResave.Click
        RaiseEvent _RequestResaveTable(_currentNavFilter, False)    'used to pass filter
    End Sub

    Private Sub miResaveValidate_Click(sender As Object, e As EventArgs) Handles miResaveValidate.Click
        RaiseEvent _RequestResaveTable(_currentNavFilter, True)     'used to pass filter
    End Sub

    Private Sub miSQLRebuildSP_Click(sender As Object, e As EventArgs) Handles miSQLRebuildSP.Click
        RaiseEvent _RequestRebuildNavigatorStoredProc(True)
    End Sub

    Private Sub miStorageFolder_Click(sender As Object, e As EventArgs) Handles miStorageFolder.Click
        RaiseEvent _RequestSetStorageFolder()
    End Sub

    Private Sub miUpdateFieldByLkup_Click(sender As Object, e As EventArgs) Handles miUpdateFieldByLkup.Click
        RaiseEvent _RequestUpdateFieldFromLookup()
    End Sub

    ''' <summary>
    ''' Both the menu item and the label double-click raise the request first and then flip
    ''' _isShowingFieldNames, so the flag always tracks how many times it was toggled.
    ''' </summary>
    Private Sub miToggleFieldNames_Click(sender As Object, e As EventArgs) Handles miToggleFieldNames.Click
        RaiseEvent _RequestToggleFieldNames()
        _isShowingFieldNames = Not _isShowingFieldNames
    End Sub

    Private Sub lblEditInfo_DoubleClick(sender As Object, e As EventArgs) Handles lblEditInfo.DoubleClick
        RaiseEvent _RequestToggleFieldNames()
        _isShowingFieldNames = Not _isShowingFieldNames
    End Sub

    ''' <summary>
    ''' Runs only when a record key is set, the row can be read and the table object is found; in
    ''' any other case nothing happens. The two email template items differ only in the editor they
    ''' open.
    ''' </summary>
    Private Sub miEmailSubject_Click(sender As Object, e As EventArgs) Handles miEmailSubject.Click
        Try
            If _currentRecordKey.Length > 0 Then
                Dim oRow As DataRow = ReadDataRow(_tableName, _currentRecordKey, "", "")
                If oRow IsNot Nothing Then
                    Dim pTable As objTbl = gBase.ReferenceToTableObject(False, _tableName)
                    If pTable IsNot Nothing Then
                        ReportsEditEmailSubjectTemplate(oRow, _tableName, pTable._fldNames, pTable._fldTypes)
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miEmailDocName_Click(sender As Object, e As EventArgs) Handles miEmailDocName.Click
        Try
            If _currentRecordKey.Length > 0 Then
                Dim oRow As DataRow = ReadDataRow(_tableName, _currentRecordKey, "", "")
                If oRow IsNot Nothing Then
                    Dim pTable As objTbl = gBase.ReferenceToTableObject(False, _tableName)
                    If pTable IsNot Nothing Then
                        ReportsEditEmailFileNameTemplate(oRow, _tableName, pTable._fldNames, pTable._fldTypes)
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnFormat_Click(sender As Object, e As EventArgs) Handles btnFormat.Click
        mnuFormat.Show(ToolStrip1, btnFormat.Bounds.Left, btnFormat.Bounds.Bottom)
    End Sub

    Private Sub miNavColors_Click(sender As Object, e As EventArgs) Handles miNavColors.Click
        ' The Format menu is closed before acting, so it does not stay open over any dialog or
        ' repaint that follows.
        mnuFormat.Close()
        RaiseEvent _RequestUpdateListColors()
    End Sub

    ''' <summary>
    ''' Goes back to the global form colour: the per-table entry is saved as empty, and the empty
    ''' value passed on to the children makes UpdateChildBackcolor fall back to DefaultFormBackColor
    ''' for the fields toolbar.
    ''' </summary>
    Private Sub miDefaultColor_Click(sender As Object, e As EventArgs) Handles miDefaultColor.Click
        mnuFormat.Close()

        _backcolorDark = gPrefs.PrefFormBackColor
        gPrefs.PrefFormBackColorByTableSave(_tableName, "")
        Me.Refresh()
        UpdateChildBackcolor("")

    End Sub

    Private Sub miColorFields_Click(sender As Object, e As EventArgs) Handles miColorFields.Click
        mnuFormat.Close()
        RaiseEvent _RequestCustomColorFields()
    End Sub

    ''' <summary>
    ''' The chosen colour is stored as its ARGB integer in text form; for example, Color.Silver is
    ''' saved as "-4144960". Both this table and the child tables on tabs are updated.
    ''' </summary>
    Private Sub miCustomColor_Click(sender As Object, e As EventArgs) Handles miCustomColor.Click

        mnuFormat.Close()
        Dim oldColor As Color = _backcolorDark

        Try
            _backcolorDark = gDialogs.ShowColorDialog(oldColor, True)

            gPrefs.PrefFormBackColorByTableSave(_tableName, _backcolorDark.ToArgb.ToString)

            Me.Refresh()
            UpdateChildBackcolor(_backcolorDark.ToArgb.ToString)

        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Saves newColor as the preference for each child table that has a tab, and recolours that
    ''' tab's ctrlSheet and the first ctrlFlds found directly in Panel2. It does nothing when no tab
    ''' control exists, so pages laid out as sections are not updated here.
    ''' </summary>
    Private Sub UpdateChildBackcolor(newColor As String)

        Try

            If _tabCtrl IsNot Nothing Then

                With _tabCtrl
                    For Each pg As TabPage In .TabPages

                        ' Only pages whose Tag holds a child table name are processed;
                        ' InitChildWorksheet sets that Tag, and page 0 holding the parent fields
                        ' has none.
                        If pg.Tag IsNot Nothing Then

                            Dim tableToFind As String = pg.Tag.ToString

                            gPrefs.PrefFormBackColorByTableSave(tableToFind, newColor)

                            For Each ctrl As Control In pg.Controls
                                If ctrl.Tag IsNot Nothing Then
                                    If ctrl.Tag.ToString = tableToFind Then
                                        ' The control whose Tag equals the page's table is cast to
                                        ' ctrlSheet; InitChildWorksheet tags the sheet with the
                                        ' same name as its page.
                                        Dim sheetCtrl As ctrlSheet = CType(ctrl, ctrlSheet)
                                        sheetCtrl.UpdateBackColor(newColor)
                                        Exit For
                                    End If
                                End If
                            Next

                        End If

                    Next

                    ' An empty colour is replaced by the default colour before the fields toolbar
                    ' gets it, but only after the child preferences have been saved as empty.
                    If newColor.Length = 0 Then newColor = gPrefs.DefaultFormBackColor.ToArgb.ToString

                    'update fields toolbar color
                    For Each panelCtrl As Control In split1.Panel2.Controls
                        ' Only the first ctrlFlds in Panel2 is updated, because the loop exits
                        ' after it.
                        If TypeOf (panelCtrl) Is ctrlFlds Then
                            Dim cFlds As ctrlFlds = CType(panelCtrl, ctrlFlds)
                            If cFlds IsNot Nothing Then
                                cFlds.UpdateToolbarButtonColor(newColor)
                                Exit For
                            End If
                        End If
                    Next

                End With
            End If

        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Tab placement is passed as one of the words "top", "bottom" or "none".
    ''' </summary>
    Private Sub miTabsOnTop_Click(sender As Object, e As EventArgs) Handles miTabsOnTop.Click
        RaiseEvent _RequestPageFormatTabs("top")
    End Sub

    Private Sub miTabsOnBottom_Click(sender As Object, e As EventArgs) Handles miTabsOnBottom.Click
        RaiseEvent _RequestPageFormatTabs("bottom")
    End Sub

    Private Sub miTabsNone_Click(sender As Object, e As EventArgs) Handles miTabsNone.Click
        RaiseEvent _RequestPageFormatTabs("none")
    End Sub

    ''' <summary>
    ''' False and True choose between the two forms of the more-options control offered by these
    ''' menu items.
    ''' </summary>
    Private Sub miMoreOptsBtn_Click(sender As Object, e As EventArgs) Handles miMoreOptsBtn.Click
        RaiseEvent _RequestUpdateMoreOptionsToolbar(False)
    End Sub

    Private Sub miMoreOptsToolbar_Click(sender As Object, e As EventArgs) Handles miMoreOptsToolbar.Click
        RaiseEvent _RequestUpdateMoreOptionsToolbar(True)
    End Sub

    ''' <summary>
    ''' Custom items send their current caption, so the handler identifies them by the text given in
    ''' SetCustomFormatButtons.
    ''' </summary>
    Private Sub miFormatAdd1_Click(sender As Object, e As EventArgs) Handles miFormatAdd1.Click
        RaiseEvent _RequestCustomButtonClick(miFormatAdd1.Text)
    End Sub

    Private Sub miFormatAdd2_Click(sender As Object, e As EventArgs) Handles miFormatAdd2.Click
        RaiseEvent _RequestCustomButtonClick(miFormatAdd2.Text)
    End Sub

    Private Sub miFormatAdd3_Click(sender As Object, e As EventArgs) Handles miFormatAdd3.Click
        RaiseEvent _RequestCustomButtonClick(miFormatAdd3.Text)
    End Sub

    Private Sub btnAttach_Click(sender As Object, e As EventArgs) Handles btnAttach.Click
        mnuAttach.Show(ToolStrip1, btnAttach.Bounds.Left, btnAttach.Bounds.Bottom)
    End Sub

    Private Sub miAttachOpen_Click(sender As Object, e As EventArgs) Handles miAttachOpen.Click
        ButtonClickAttach()
    End Sub

    ''' <summary>
    ''' Opens the attachment list for the current record; nothing happens when no record key is set.
    ''' </summary>
    Private Sub ButtonClickAttach()
        Try
            If _currentRecordKey.Length > 0 Then
                AttachmentsShowByParentKey(_currentRecordKey, _tableName)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each attach item closes the attach menu first and acts only when a record key is set.
    ''' </summary>
    Private Sub miAttachOutlookMsgs_Click(sender As Object, e As EventArgs) Handles miAttachOutlookMsgs.Click
        Try
            mnuAttach.Close()
            If _currentRecordKey.Length > 0 Then
                AddAttachmentsFromOutlook(_currentRecordKey, _tableName, "", False)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miAttachText_Click(sender As Object, e As EventArgs) Handles miAttachText.Click
        Try
            mnuAttach.Close()
            If _currentRecordKey.Length > 0 Then
                ' The three clipboard items all call PasteFromClipboard and differ only in the
                ' boolean flags they pass.
                PasteFromClipboard(True, False, _currentRecordKey, _tableName, False)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miAttachFiles_Click(sender As Object, e As EventArgs) Handles miAttachFiles.Click
        Try
            mnuAttach.Close()
            If _currentRecordKey.Length > 0 Then
                PasteFromClipboard(False, False, _currentRecordKey, _tableName, False)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miAttachImage_Click(sender As Object, e As EventArgs) Handles miAttachImage.Click
        Try
            mnuAttach.Close()
            If _currentRecordKey.Length > 0 Then
                PasteFromClipboard(False, False, _currentRecordKey, _tableName, True)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' WithEvents ties TabPaintBackground to whichever TabControl is assigned here, including ones
    ''' created later.
    ''' </summary>
    WithEvents _tabCtrl As TabControl = Nothing
    ''' <summary>
    ''' Index of the next tab page to fill. LoadParentControlOnTab sets it to 1, each child sheet
    ''' moves it on by one, and it is reset to 0 when InitChildWorksheet creates the tab control or
    ''' CloseFormAndControls clears children.
    ''' </summary>
    Private _nextTabPage As Integer = 0
    ''' <summary>
    ''' Chooses the child layout: True stacks ctrlSection controls in Panel2, False puts each child
    ''' sheet on its own tab.
    ''' </summary>
    Private _enableChildSections As Boolean = False
    Friend WriteOnly Property EnableChildSections() As Boolean
        Set(ByVal value As Boolean)
            _enableChildSections = value
        End Set
    End Property

    ''' <summary>
    ''' Places the parent fields control on tab page 0 and marks the layout as tabs-on-top, which
    ''' makes ResizeEnd keep the tab control fitted to Panel2. It uses an existing tab control as it
    ''' is, so a tab control with no pages raises an error that is logged and returns False.
    ''' </summary>
    Friend Function LoadParentControlOnTab(ByRef cFlds As ctrlFlds, tableName As String, displayText As String) As Boolean
        Dim isOK = True
        Dim tabPageNum As Integer = 0
        Try
            ' A missing caption is made from the table name, with underscores turned into spaces.
            If displayText.Length = 0 Then displayText = tableName.Replace("_", " ")

            If _tabCtrl Is Nothing Then

                _tabCtrl = New TabControl
                Me.split1.Panel2.Controls.Add(_tabCtrl)

                Dim prop As System.Reflection.PropertyInfo
                Dim t As Type = _tabCtrl.GetType()
                ' DoubleBuffered is a protected member of Control, so it is set through
                ' reflection.
                prop = t.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
                prop.SetValue(_tabCtrl, True, Nothing)

                With _tabCtrl
                    .Top = 2
                    .Left = 2
                    .Width = Me.split1.Panel2.Width - 10
                    .Height = Me.split1.Panel2.Height - 10
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Bottom
                    .TabPages.Add(displayText)
                    .Visible = True
                End With

            End If

            With _tabCtrl

                ' The fields control always goes on page 0, whether this call created the tab
                ' control or not.
                .TabPages(0).Controls.Add(cFlds)
                .TabPages(0).BackColor = Color.Transparent
                .TabPages(0).AutoScroll = True
                .TabPages(0).AutoScrollMargin = New Size(10, 10)

                Dim prop As System.Reflection.PropertyInfo
                Dim t As Type = .TabPages(0).GetType()
                prop = t.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
                prop.SetValue(.TabPages(0), True, Nothing)

            End With

            ' An empty Tag keeps the fields control from matching any child table name in
            ' UpdateChildBackcolor.
            With cFlds
                .Tag = ""
                .Top = 2
                .Left = 2
                .Width = _tabCtrl.TabPages(0).Width - 6
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                .Visible = True
            End With

            ' Child sheets added afterwards start at page 1, after the page holding the fields.
            _nextTabPage = 1
            _tabsOnTop = True

        Catch ex As Exception
            WriteToLog(ex, True, "")
            isOK = False
        End Try
        Return isOK
    End Function

    ''' <summary>
    ''' Adds a child worksheet either as a new section stacked below everything already in Panel2,
    ''' or as the next tab page. Either way _hasChildWorksheets becomes True, which turns on the
    ''' child handling in SetPageMode and CloseFormAndControls.
    ''' </summary>
    Friend Function InitChildWorksheet(ByRef childSheet As ctrlSheet, childTblName As String, displayText As String, Optional enableSectionAddButton As Boolean = False) As Boolean
        Dim isOK = True
        Dim intTop As Integer = 0
        Dim intWidth As Integer = 0
        Dim tabWidth As Integer = 0
        Dim tabPageNum As Integer = 0
        Try

            If displayText.Length = 0 Then displayText = childTblName.Replace("_", " ")

            ' intTop becomes the lowest bottom edge among the controls already in Panel2; for
            ' example, controls ending at 300 and 420 give 420.
            For Each panelCtrl As Control In split1.Panel2.Controls
                Dim nextTop As Integer = panelCtrl.Top + panelCtrl.Height
                If nextTop > intTop Then intTop = nextTop
            Next

            If _enableChildSections Then

                intTop += 12

                Dim sectionCtrl As New ctrlSection
                split1.Panel2.Controls.Add(sectionCtrl)

                With sectionCtrl
                    ' Docking to Fill and then undocking reads Panel2's width into intWidth
                    ' without keeping Fill, so Top and Left can then be set freely.
                    .Dock = DockStyle.Fill
                    intWidth = .Width
                    .Dock = DockStyle.None
                    .Left = 6
                    .Top = intTop
                    .Width = intWidth
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right


                    ' The section is initialised before the sheet is added to its Panel1, and is
                    ' then tagged with the table name and caption that UpdateRecordCountOnTab
                    ' looks for.
                    .InitializeControl(childTblName, 0, displayText, enableSectionAddButton)
                    .Panel1.Controls.Add(childSheet)
                    .Tag = childTblName
                    .AccessibleDescription = displayText
                    .Visible = True

                End With

                ' Resizing a section restacks the sections below it, and a reload request from a
                ' section becomes a resave of the current record.
                AddHandler sectionCtrl._ControlResized, AddressOf Me.SectionControlResized
                AddHandler sectionCtrl._RequestReloadSheet, AddressOf Me.SectionControlReloadData

                With childSheet
                    .Tag = childTblName
                    .Top = 1
                    .Left = 1
                    .Width = sectionCtrl.Panel1.Width - 6
                    .Height = sectionCtrl.Panel1.Height - 12
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
                    .Visible = True
                End With

            Else

                ' A tab control created here starts filling at page 0, because no parent fields
                ' page was placed first.
                If _tabCtrl Is Nothing Then

                    _tabCtrl = New TabControl
                    Me.split1.Panel2.Controls.Add(_tabCtrl)
                    _nextTabPage = 0

                    Dim prop As System.Reflection.PropertyInfo
                    Dim t As Type = _tabCtrl.GetType()
                    prop = t.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
                    prop.SetValue(_tabCtrl, True, Nothing)

                    With _tabCtrl
                        .Top = intTop
                        .Left = 2
                        ' The same Fill and undock step takes Panel2's width. The first width read
                        ' this way becomes TabControlMinWidth.
                        .Dock = DockStyle.Fill
                        tabWidth = .Width
                        .Dock = DockStyle.None
                        .Width = tabWidth
                        If Me.TabControlMinWidth = 0 Then Me.TabControlMinWidth = tabWidth

                        ' Height comes from the primary screen's working area less 80; for
                        ' example, 1040 gives 960.
                        .Height = My.Computer.Screen.WorkingArea.Height - 80

                        .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Right
                        .Visible = True
                    End With

                End If

                ' A page is added only when the index is past the last page, with its index as
                ' key; an existing page at that index is relabelled and reused. For example, after
                ' the parent fields are placed there is 1 page and the index is 1, so page "1" is
                ' added.
                If _nextTabPage > _tabCtrl.TabPages.Count - 1 Then
                    _tabCtrl.TabPages.Add(_nextTabPage.ToString, displayText)
                Else
                    _tabCtrl.TabPages(_nextTabPage).Text = displayText
                End If

                With _tabCtrl.TabPages(_nextTabPage)
                    .Controls.Add(childSheet)
                    .Tag = childTblName
                    .AccessibleDescription = displayText
                End With

                With childSheet
                    .Tag = childTblName
                    .Top = 1
                    .Left = 1
                    .Width = _tabCtrl.TabPages(_nextTabPage).Width - 6
                    .Height = _tabCtrl.TabPages(_nextTabPage).Height - 6
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left Or AnchorStyles.Bottom Or AnchorStyles.Right
                    .Visible = True
                End With

                With _tabCtrl
                    Dim prop As System.Reflection.PropertyInfo
                    Dim t As Type = .TabPages(_nextTabPage).GetType()
                    prop = t.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.NonPublic Or System.Reflection.BindingFlags.Instance)
                    prop.SetValue(.TabPages(_nextTabPage), True, Nothing)
                End With

                ' The counter advances only in the tab layout; sections are placed by position
                ' instead.
                _nextTabPage = _nextTabPage + 1

            End If

            _hasChildWorksheets = True

        Catch ex As Exception
            WriteToLog(ex, True, "")
            isOK = False
        End Try
        Return isOK
    End Function

    ''' <summary>
    ''' Restacks the sections after the one tagged tableName has resized. Starting 12 pixels below
    ''' it, each other section whose top is below the resized one's top is moved to nextTop, and
    ''' nextTop moves on past it. The stacking follows the order of Panel2.Controls.
    ''' </summary>
    Private Sub SectionControlResized(tableName As String, sectionTop As Integer, sectionHeight As Integer)

        ' For example, a section at top 100 with height 200 gives nextTop 312, so a section that
        ' was at 400 with height 150 moves to 312, and the next one goes to 474.
        Dim nextTop As Integer = sectionTop + sectionHeight + 12

        Try

            For Each sectionCtrl As Control In split1.Panel2.Controls

                If TypeOf (sectionCtrl) Is ctrlSection Then

                    If sectionCtrl.Tag IsNot Nothing Then

                        If sectionCtrl.Tag.ToString <> tableName Then

                            Dim currSectionTop As Integer = sectionCtrl.Top

                            ' Sections above the resized one are left where they are. Any section
                            ' below it is placed at nextTop, whether it was higher or lower.
                            If currSectionTop > sectionTop Then

                                If currSectionTop < nextTop Then
                                    sectionCtrl.Top = nextTop
                                ElseIf currSectionTop > nextTop Then
                                    sectionCtrl.Top = nextTop
                                End If

                                nextTop = sectionCtrl.Top + sectionCtrl.Height + 12

                            End If

                        End If

                    End If

                End If

            Next

            nextTop = nextTop + 12

        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Finds the first control named "KeyID" anywhere in the form, searching nested controls too,
    ''' and asks for that record to be resaved when its text is non-empty.
    ''' </summary>
    Private Sub SectionControlReloadData(tableName As String)
        Dim keyCtrls As Control() = Me.Controls.Find("KeyID", True)
        Try
            If keyCtrls IsNot Nothing Then
                If keyCtrls.Length > 0 Then
                    Dim recordKey As String = keyCtrls(0).Text
                    If recordKey.Length > 0 Then RaiseEvent _RequestResaveRecord(recordKey)
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        Finally
            keyCtrls = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' Puts the count after the child's caption, for example "Order Lines (5)", on the section
    ''' title or on the tab whose Tag matches childTableName. Only the first match is changed.
    ''' </summary>
    Friend Sub UpdateRecordCountOnTab(childTableName As String, recordCount As String)

        Dim pgLabel As String = ""
        Dim pgNum As Integer = 0

        Try

            If _enableChildSections Then

                For Each sectionCtrl As Control In split1.Panel2.Controls

                    If TypeOf (sectionCtrl) Is ctrlSection Then

                        If sectionCtrl.Tag IsNot Nothing Then

                            If sectionCtrl.Tag.ToString = childTableName Then

                                ' In sections, the caption comes from AccessibleDescription, which
                                ' InitChildWorksheet sets; if that is missing or empty, the table
                                ' name with spaces for underscores is used.
                                If sectionCtrl.AccessibleDescription IsNot Nothing Then
                                    pgLabel = sectionCtrl.AccessibleDescription
                                End If

                                If pgLabel.Length = 0 Then pgLabel = childTableName.Replace("_", " ")
                                Dim section As ctrlSection = CType(sectionCtrl, ctrlSection)
                                section.lblTitle.Text = pgLabel & " (" & recordCount & ")"

                                Exit For

                            End If

                        End If

                    End If

                Next

            Else

                If _tabCtrl IsNot Nothing Then

                    With _tabCtrl

                        For pgNum = 0 To .TabPages.Count - 1
                            If .TabPages(pgNum).Tag IsNot Nothing Then
                                If .TabPages(pgNum).Tag.ToString = childTableName Then
                                    If .TabPages(pgNum).AccessibleDescription IsNot Nothing Then
                                        pgLabel = .TabPages(pgNum).AccessibleDescription
                                    Else
                                        ' Without a stored caption, the old count is cut off the
                                        ' tab text: for "Notes (3)" the last "(" is at index 6, so
                                        ' Substring(0, 5) gives "Notes".
                                        pgLabel = .TabPages(pgNum).Text
                                        If pgLabel.Length > 0 Then
                                            If pgLabel.Contains("(") Then pgLabel = pgLabel.Substring(0, pgLabel.LastIndexOf("(") - 1).Trim
                                        End If
                                    End If
                                    If pgLabel.Length = 0 Then pgLabel = childTableName.Replace("_", " ")
                                    .TabPages(pgNum).Text = pgLabel & " (" & recordCount & ")"
                                    Exit For
                                End If
                            End If
                        Next

                    End With

                End If

            End If

        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' The gradient flag is switched off by ShowHideNavigator during layout changes. The two
    ''' colours are the left and right ends of the background gradient.
    ''' </summary>
    Friend _enableGradiant As Boolean = True
    Friend _backcolorDark As Color = Color.Silver
    Friend _backcolorLight As Color = Color.White


    Friend Property BackColorDark() As Color
        Set(ByVal value As Color)
            _backcolorDark = value
        End Set
        Get
            Return _backcolorDark
        End Get
    End Property

    ''' <summary>
    ''' Paints the form background as a horizontal gradient from _backcolorDark at the left edge to
    ''' _backcolorLight at the right, only when the page is loaded, not closing and the gradient is
    ''' enabled.
    ''' </summary>
    Private Sub PaintBackground(ByVal sender As Object, ByVal e As PaintEventArgs) Handles Me.Paint
        On Error Resume Next
        If Not _isClosing And _enableGradiant And _isLoaded Then
            Dim myBrush As LinearGradientBrush
            Dim loGraphic As Graphics
            loGraphic = e.Graphics
            myBrush = New LinearGradientBrush(New Point(0, 0), New Point(Me.Width, 0), _backcolorDark, _backcolorLight)
            loGraphic.FillRectangle(myBrush, Me.ClientRectangle)
            myBrush.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' The same gradient is drawn across the tab control's own width, so it starts again at the tab
    ''' control's left edge.
    ''' </summary>
    Private Sub TabPaintBackground(ByVal sender As Object, ByVal e As PaintEventArgs) Handles _tabCtrl.Paint
        On Error Resume Next
        If Not _isClosing And _enableGradiant And _isLoaded Then
            Dim myBrush As LinearGradientBrush
            Dim loGraphic As Graphics
            loGraphic = e.Graphics
            myBrush = New LinearGradientBrush(New Point(0, 0), New Point(_tabCtrl.Width, 0), _backcolorDark, _backcolorLight)
            loGraphic.FillRectangle(myBrush, _tabCtrl.ClientRectangle)
            myBrush.Dispose()
        End If
    End Sub

    ''' <summary>
    ''' After the user finishes resizing, a tabs-on-top layout is refitted to Panel2 with a 2-pixel
    ''' offset and a 10-pixel margin, and the form is then repainted.
    ''' </summary>
    Private Sub Me_ResizeEnd(sender As Object, e As EventArgs) Handles Me.ResizeEnd
        On Error Resume Next
        If Not _isClosing And _enableGradiant And _isLoaded Then
            If _tabsOnTop Then
                With _tabCtrl
                    .Top = 2
                    .Left = 2
                    .Width = split1.Panel2.Width - 10
                    .Height = split1.Panel2.Height - 10
                End With
            End If
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Applies the saved splitter setting each time the form becomes visible, falling back to 225.
    ''' A non-numeric setting raises an error that On Error Resume Next skips, which leaves both the
    ''' splitter and _lastSplitter as they were.
    ''' </summary>
    Private Sub fPage_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        On Error Resume Next
        If Me.Visible Then
            Dim splitterSetting As String = gPrefs.UserPrefRead(_sectionKey, "SplitterSetting", False)
            If splitterSetting.Length = 0 Then splitterSetting = CStr(_defaultSplitter)
            ' The splitter is placed one pixel past the stored value, while _lastSplitter keeps
            ' the stored value itself; for example, "300" gives a distance of 301 and a remembered
            ' 300.
            split1.SplitterDistance = CInt(splitterSetting) + 1
            _lastSplitter = CInt(splitterSetting)
        End If
    End Sub

    ''' <summary>
    ''' Moves made while the form is hidden are ignored. Otherwise the position is remembered and
    ''' the tab control is resized to Panel2's width.
    ''' </summary>
    Private Sub split1_SplitterMoved(sender As Object, e As SplitterEventArgs) Handles split1.SplitterMoved
        On Error Resume Next
        If Not Me.Visible Then Exit Sub

        Dim split1Pos As Integer = split1.SplitterDistance
        ' Positions of 10 or less are not remembered, so dragging the splitter almost shut does
        ' not replace the width saved at close.
        If split1Pos > 10 Then _lastSplitter = split1Pos

        If _tabCtrl Is Nothing Then Exit Sub
        Dim controlWidth As Integer = split1.Panel2.Width

        ' The tab control never becomes narrower than the width captured when it was created; for
        ' example, a 500-pixel panel with a 700 minimum still gives 700.
        If controlWidth < TabControlMinWidth Then controlWidth = TabControlMinWidth

        _tabCtrl.Width = controlWidth

    End Sub

End Class
