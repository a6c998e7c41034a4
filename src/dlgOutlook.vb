' Shows a resizable window that loads message fields into a DataTable, filters it through the
' table's DefaultView, and shows only the message-body and attachment columns in a read-only grid.
' ReviewOutlookMessages fills the combos, restores saved preferences and configures the grid
' before showing the form. Messages are fetched only when the select button is pressed, and a text
' search can replace the table instead. Every filter change funnels into LoadDataIntoGrid, which
' rebuilds a RowFilter from the combos and date box, then reapplies column widths and row heights.
' Window bounds, filters, selection color, column widths and a custom row height persist through
' VB registry settings under one section.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms

Friend Class dlgOutlook
    Inherits System.Windows.Forms.Form
    '
    Private _dtTbl As DataTable = Nothing

    '
    '----- Keep track of last referenced row and column
    Private _wordWrapOn As Boolean = False
    ''' <summary>
    ''' Row-height mode shared by the loading, sorting and menu code: a positive value forces that
    ''' pixel height on every row, while zero or less (ReadSettings starts it at -1) means rows
    ''' auto-size to their content.
    ''' </summary>
    Private _defaultRowHt As Integer = 0
    ''' <summary>
    ''' Index of the last row entered, or -1 before any row is entered; the clipboard, view and
    ''' row-height menu items act on this row rather than on the selection.
    ''' </summary>
    Private _currentRow As Integer = -1
    ''' <summary>
    ''' Column index of the last clicked cell, -1 until a cell is clicked.
    ''' </summary>
    Private _currentCol As Integer = -1
    ''' <summary>
    ''' Starting highlight color for selected rows; ReadSettings replaces it before SetupDataGrid
    ''' copies it into the grid style.
    ''' </summary>
    Private _selectionBackClr As Color = Color.LightGreen
    Private _selectionForeClr As Color = Color.Black
    '
    '----- Used to save form location and prefered sizing
    Private _sectionKey As String = "OutlookPrefs"
    ''' <summary>
    ''' Checked by the paint and resize handlers to skip repainting; ReviewOutlookMessages resets it
    ''' to False each time the form is shown.
    ''' </summary>
    Private _isClosing As Boolean = False 'for form.close operation
    ''' <summary>
    ''' False while LoadDataIntoGrid sets column widths in code, so DataGridView1_ColumnWidthChanged
    ''' saves only widths the user drags.
    ''' </summary>
    Private _isLoaded As Boolean = False 'grid completely loaded
    ''' <summary>
    ''' Mirrors chkFullMsg and is passed to both the folder load and the text search to choose
    ''' whether the full message chain is fetched.
    ''' </summary>
    Private _includeEmailChain As Boolean = False
    ''' <summary>
    ''' Application name used as the first key for every GetSetting and SaveSetting call, paired
    ''' with _sectionKey.
    ''' </summary>
    Private _myApp As String = My.Application.Info.AssemblyName
    ''' <summary>
    ''' When non-empty, LoadDataIntoGrid uses this as the whole row filter instead of building one
    ''' from the combos, then clears it so it applies to one load only.
    ''' </summary>
    Private _textSearchFilter As String = ""
    '
    '----- Used for the painted gradient background of the form
    Private _backcolorDark As Color = PrefFormBackColor  'background color
    ''' <summary>
    ''' End color of the horizontal gradient; the dark color is painted at the left edge and blends
    ''' to this one at the form's right edge.
    ''' </summary>
    Private _backcolorLight As Color = Color.White 'paint-to color
    '
    Friend Sub ReviewOutlookMessages()
        '
        '----- Primary entry point (SHOW the form)
        Try
            ' Cleared on each show so the gradient paint and resize handlers run again.
            _isClosing = False
            ShowMessage("")
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable

            ' Must run before ReadSettings, because the saved combo values are applied only if
            ' they match an item that SetupInterface has just added.
            SetupInterface()
            ReadSettings() 'first, get form defaults
            ' Runs after ReadSettings so the restored selection color is the one copied into the
            ' grid's default cell style.
            SetupDataGrid()
            ' Shows the form modelessly with an empty grid; data arrives only through the select
            ' button or the text search.
            Me.Show()

        Catch ex As Exception
            ' Errors are logged and not rethrown, so a failure part-way leaves a partly set-up
            ' form without telling the caller.
            WriteErrorLog(ex.Message, ex.ToString, False)
        End Try

    End Sub
    Private Sub SetupInterface()
        '
        '----- Fill in combo values
        Try
            ' Each combo starts with a blank item, and blank text means that filter is left out of
            ' the RowFilter built in LoadDataIntoGrid.
            With cboImportance
                .Items.Clear()
                .Sorted = False
                ' Sorted is turned off so the items keep the order they are added in.
                .Items.Add("")
                .Items.Add("Normal")
                .Items.Add("High")
                .Items.Add("Low")
            End With
            With cboStatus
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                .Items.Add("Yes")
                .Items.Add("No")
            End With
            ' These operators are pasted straight into the RowFilter expression between Full_Date
            ' and the quoted date.
            With cboOps
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                .Items.Add("=")
                .Items.Add(">")
                .Items.Add(">=")
                .Items.Add("<")
                .Items.Add("<=")
            End With
            ' Filled later from the distinct sender names of the loaded table.
            cboSender.Items.Clear()
        Catch ex As Exception
            WriteErrorLog(ex.Message, ex.ToString, False)
        End Try

    End Sub

#Region "Main Data Grid"
    Private Sub SetupDataGrid()
        '
        '----- Set display properties for the list
        Try
            '
            '----- Turn double-buffering on (Lie and total break of ENCAPS)
            Dim dgvType As Type = DataGridView1.GetType
            Dim dgvProp As System.Reflection.PropertyInfo
            ' DoubleBuffered is a protected property of Control, so it can be reached only by
            ' reflection with the NonPublic and Instance flags; turning it on reduces flicker
            ' while the grid repaints.
            dgvProp = dgvType.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
            dgvProp.SetValue(DataGridView1, True, Nothing)
            '
            '----- Setup appearance and show it
            With DataGridView1
                ' AnchorStyles.None is 0, so Not gives every flag bit set and anchors the grid to
                ' all four edges, letting it stretch with the form.
                .Anchor = Not AnchorStyles.None
                .Visible = True
                .ReadOnly = True
                .ShowCellToolTips = False
                .EnableHeadersVisualStyles = False
                .DataBindings.DefaultDataSourceUpdateMode = DataSourceUpdateMode.Never
                .VirtualMode = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = True
                ' Columns are produced from the DataView when LoadDataIntoGrid binds it, which is
                ' why the column list is cleared here and styled only after binding.
                .AutoGenerateColumns = True
                .CellBorderStyle = DataGridViewCellBorderStyle.Sunken
                .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
                .ScrollBars = ScrollBars.Both
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .EditMode = DataGridViewEditMode.EditProgrammatically
                .MultiSelect = True
                .Enabled = True
                .ColumnHeadersVisible = True
                .RowHeadersVisible = False
                '
                '----- Defined columns
                .Columns.Clear()
                .DefaultCellStyle.WrapMode = DataGridViewTriState.False
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize 'allows different fonts on same line
                .DefaultCellStyle.Font = New Font("Arial", 9, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Font("Arial", 9, FontStyle.Regular)
                .DefaultCellStyle.ForeColor = Color.Black
                .DefaultCellStyle.BackColor = Color.White
                ' Copies the selection colors read by ReadSettings; miSelColor_Click later changes
                ' the back color in the same way.
                .DefaultCellStyle.SelectionBackColor = _selectionBackClr
                .DefaultCellStyle.SelectionForeColor = _selectionForeClr
                '
                '----- Set event handlers to standard routines
                AddHandler .DoubleClick, AddressOf DataGridViewDoubleClick
                ' These handlers are wired here rather than with Handles, so each call to
                ' SetupDataGrid adds them to the grid.
                AddHandler .MouseUp, AddressOf DataGridViewMouseUp
                '
                .BackgroundColor = Color.Silver
                .Visible = True
            End With

        Catch ex As Exception
            WriteErrorLog(ex.Message, ex.ToString, False)
        End Try

    End Sub
#End Region

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Closing the form raises the Closing event, which saves settings.
        Me.Close()
    End Sub
    Private Sub dlgOutlook_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        '
        ' ----- Ending procedures (write settings, etc.)
        _dtTbl = Nothing
        ' Runs on every close, so the form layout and filters shown at that moment become the next
        ' startup defaults.
        SaveSettings()
    End Sub
    Private Sub ReadSettings()
        '
        '----- Read text searching defaults
        Dim tempSetting As String = ""
        Try
            '
            '----- Get location first
            tempSetting = GetSetting(_myApp, _sectionKey, "Location", "")
            ' The saved value has the form Top|Left|Height|Width as written by SaveSettings; any
            ' other number of parts is ignored, and each part is applied only if it is numeric.
            If tempSetting.Length > 0 Then
                Dim split() As String = tempSetting.Split("|")
                If split.Length = 4 Then
                    If IsNumeric(split(0)) Then Me.Top = CInt(split(0))
                    If IsNumeric(split(1)) Then Me.Left = CInt(split(1))
                    If IsNumeric(split(2)) Then Me.Height = CInt(split(2))
                    If IsNumeric(split(3)) Then Me.Width = CInt(split(3))
                End If
            End If
            '
            '----- Selected Cell background color
            _selectionBackClr = Color.LightBlue
            tempSetting = GetSetting(_myApp, _sectionKey, "SelectionBackColor", "")
            If tempSetting.Length > 0 Then
                ' The value is the integer from Color.ToArgb written by SaveSettings, so FromArgb
                ' restores the same color, alpha included.
                _selectionBackClr = Color.FromArgb(CInt(tempSetting))
            End If
            '
            '----- Complete message including email chain
            tempSetting = GetSetting(_myApp, _sectionKey, "IncludeEmailChain", "")
            ' Only the exact text "1" turns the option on; a missing or other value leaves it off.
            _includeEmailChain = (tempSetting = "1")
            chkFullMsg.Checked = _includeEmailChain
            '
            '----- Importance
            With cboImportance
                tempSetting = GetSetting(_myApp, _sectionKey, "Importance", "")
                If tempSetting.Length > 0 Then
                    ' A saved value that is no longer in the item list is skipped, which keeps
                    ' unknown text out of the RowFilter.
                    If .Items.Contains(tempSetting) Then .Text = tempSetting
                End If
            End With
            '
            '----- Status
            With cboStatus
                tempSetting = GetSetting(_myApp, _sectionKey, "Status", "")
                If tempSetting.Length > 0 Then
                    If .Items.Contains(tempSetting) Then .Text = tempSetting
                End If
            End With
            '
            '----- Date operator
            With cboOps
                tempSetting = GetSetting(_myApp, _sectionKey, "Operators", "")
                If tempSetting.Length > 0 Then
                    If .Items.Contains(tempSetting) Then .Text = tempSetting
                End If
            End With
            '
            '----- Set custom row height
            _defaultRowHt = -1
            ' Leaves -1 (auto-size rows) unless a numeric custom height was saved by the
            ' row-height menu item.
            tempSetting = GetSetting(_myApp, _sectionKey, "RowHeightCustom", "")
            If tempSetting.Length > 0 Then
                If IsNumeric(tempSetting) Then
                    _defaultRowHt = CInt(tempSetting)
                End If
            End If

        Catch ex As Exception
            WriteErrorLog(ex.Message, ex.ToString, False)
        End Try

    End Sub
    Private Sub chkFullMsg_CheckedChanged(sender As Object, e As EventArgs) Handles chkFullMsg.CheckedChanged
        _includeEmailChain = chkFullMsg.Checked
    End Sub
    Private Sub SaveSettings()
        '
        '----- Save location settings and form sizing
        Dim mySetting As String = ""
        Try
            ' Saved as a signed ARGB integer string so ReadSettings can rebuild the exact color.
            mySetting = _selectionBackClr.ToArgb().ToString
            Interaction.SaveSetting(_myApp, _sectionKey, "SelectionBackColor", mySetting)
            '
            '----- Save email chain
            mySetting = "0"
            ' Stored as "1" or "0" to match the test in ReadSettings.
            If chkFullMsg.Checked Then mySetting = "1"
            Interaction.SaveSetting(_myApp, _sectionKey, "IncludeEmailChain", mySetting)
            '
            mySetting = cboImportance.Text
            Interaction.SaveSetting(_myApp, _sectionKey, "Importance", mySetting)
            mySetting = cboStatus.Text
            Interaction.SaveSetting(_myApp, _sectionKey, "Status", mySetting)
            mySetting = cboOps.Text
            Interaction.SaveSetting(_myApp, _sectionKey, "Operators", mySetting)

            Dim saveBounds As Rectangle = Me.Bounds
            ' When the window is minimized or maximized, RestoreBounds gives its normal-size
            ' rectangle, so the next open restores a usable window size.
            If Me.WindowState <> FormWindowState.Normal Then saveBounds = Me.RestoreBounds
            ' Order Top, Left, Height, Width must match the split indexes read in ReadSettings.
            mySetting = saveBounds.Top.ToString & "|" & _
                saveBounds.Left.ToString & "|" & _
                saveBounds.Height.ToString & "|" & _
                saveBounds.Width.ToString
            Interaction.SaveSetting(_myApp, _sectionKey, "Location", mySetting)

        Catch ex As Exception
            WriteErrorLog(ex.Message, ex.ToString, False)
        End Try

    End Sub

#Region "Message handling"
    Private Sub LoadMessages()
        '
        '----- Load the outlook message collection
        Dim includeAttachments As Boolean = False
        Try
            '
            '----- Get the key outlook message fields
            ShowWaitCursor(True)
            ' The first argument carries the email-chain choice and attachments are never
            ' requested here; a Nothing result leaves the grid and sender list unchanged.
            _dtTbl = CreateDataTableFromOutlook(_includeEmailChain, includeAttachments, True, True)
            If _dtTbl IsNot Nothing Then
                '
                '----- Setup combos
                With cboSender
                    .Items.Clear()
                    ' Builds a sorted, de-duplicated list of Sender_Name values; the blank item
                    ' sorts first and means no sender filter.
                    .Sorted = True
                    .Items.Add("")
                    For Each row As DataRow In _dtTbl.Rows
                        Dim sender As String = row("Sender_Name").ToString
                        If .Items.Contains(sender) = False Then .Items.Add(sender)
                    Next
                End With
                '
                LoadDataIntoGrid()
            End If

        Catch ex As Exception
            WriteErrorLog(ex.Message, ex.ToString, False)
        Finally
            ' Restores the cursor whether or not loading failed.
            ShowWaitCursor(False)
        End Try

    End Sub
    Private Sub LoadDataIntoGrid()
        '
        '----- Set filters on messages
        Dim filterClause As String = ""
        Dim strValue As String = ""
        Dim cntr As Integer = 0
        Try
            '
            '----- Create the filtered recordset and attach to the datagrid
            ShowWaitCursor(True)
            ' Width changes made in code during the column loop below are not saved while this is
            ' False.
            _isLoaded = False
            ' Filter parts are joined with AND; for example Importance High and Status No give
            ' Importance_Tag = 'High' AND Read_Status = 'No'.
            If _textSearchFilter.Length = 0 Then
                '
                '----- Regular search filters
                strValue = cboImportance.Text
                If strValue.Length > 0 Then
                    filterClause = "Importance_Tag" & " = '" & strValue & "'"
                End If
                strValue = cboStatus.Text
                If strValue.Length > 0 Then
                    If filterClause.Length > 0 Then
                        filterClause += " AND " & "Read_Status" & " = '" & strValue & "'"
                    Else
                        filterClause = "Read_Status" & " = '" & strValue & "'"
                    End If
                End If
                strValue = txtDate.Text
                If strValue.Length > 0 Then
                    ' The date part is added only when the text parses as a date and an operator
                    ' is chosen; otherwise it is left out with no message.
                    If IsDate(strValue) Then
                        Dim oper As String = cboOps.Text
                        If oper.Length > 0 Then
                            ' The typed date is rewritten in the short date format before being
                            ' quoted into the filter expression.
                            strValue = CDate(strValue).ToShortDateString
                            If filterClause.Length > 0 Then
                                filterClause += " AND " & "Full_Date" & " " & _
                                    oper & " '" & strValue & "'"
                            Else
                                filterClause = "Full_Date" & " " & _
                                    oper & " '" & strValue & "'"
                            End If
                        End If
                    End If
                End If
                strValue = cboSender.Text
                If strValue.Length > 0 Then
                    ' Single quotes are doubled so a sender name containing a quote stays inside
                    ' the quoted filter literal, for example A'B becomes 'A''B'.
                    strValue = strValue.Replace("'", "''")
                    If filterClause.Length > 0 Then
                        filterClause += " AND " & "Sender_Name" & " = '" & strValue & "'"
                    Else
                        filterClause = "Sender_Name" & " = '" & strValue & "'"
                    End If
                End If
            Else
                '
                '----- Text-based search
                filterClause = _textSearchFilter
                ' Cleared after use so the next load falls back to the combo filters.
                _textSearchFilter = ""
            End If
            '
            '----- Assign data to the datagridview
            Dim dgv As DataGridView = DataGridView1
            ' When the table was released by the clear-results button, the grid keeps no data
            ' source and only the column styling below runs.
            If _dtTbl IsNot Nothing Then
                Dim dv As DataView = _dtTbl.DefaultView
                ' Filtering the table's DefaultView narrows what the grid shows without touching
                ' the rows of _dtTbl.
                dv.RowFilter = filterClause
                dgv.DataSource = dv
            End If
            '
            '----- Setup column properties
            dgv.DefaultCellStyle.WrapMode = DataGridViewTriState.False
            dgv.SuspendLayout()
            ' Scroll bars are hidden while columns are resized and restored after the loop.
            dgv.ScrollBars = ScrollBars.None
            For cntr = 0 To dgv.Columns.Count - 1
                Select Case dgv.Columns(cntr).Name
                    ' Only the message body and attachments columns stay visible; every other
                    ' column, including Outlook_KeyID, is hidden but still readable from the row
                    ' cells.
                    Case "Email_Message", "Attached_Files"

                        dgv.Columns(dgv.Columns(cntr).Name).Visible = True
                        Dim colWidth As Integer = dgv.Columns(dgv.Columns(cntr).Name).Width

                        ' A width the user dragged earlier wins; otherwise widths are shares of
                        ' the grid, for example a grid 1000 pixels wide gives 850 for the message
                        ' column and 120 for attachments.
                        strValue = GetSetting(_myApp, _sectionKey, "Width-" & dgv.Columns(cntr).Name, "")
                        If strValue.Length > 0 Then
                            If IsNumeric(strValue) Then colWidth = CInt(strValue)
                        Else

                            If dgv.Columns(cntr).Name = "Email_Message" Then
                                colWidth = CInt(dgv.Width * 0.85)
                            Else
                                colWidth = CInt(dgv.Width * 0.12)
                            End If
                        End If
                        ' The header shows the column name with underscores as spaces, so
                        ' Email_Message reads Email Message.
                        dgv.Columns(dgv.Columns(cntr).Name).HeaderText = dgv.Columns(cntr).Name.Replace("_", " ")
                        dgv.Columns(dgv.Columns(cntr).Name).SortMode = DataGridViewColumnSortMode.Automatic
                        dgv.Columns(dgv.Columns(cntr).Name).DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft
                        dgv.Columns(dgv.Columns(cntr).Name).CellTemplate.Style.ForeColor = Color.Black
                        dgv.Columns(dgv.Columns(cntr).Name).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        dgv.Columns(dgv.Columns(cntr).Name).Width = colWidth
                        dgv.Columns(dgv.Columns(cntr).Name).Visible = True
                    Case Else
                        dgv.Columns(cntr).Visible = False
                End Select

            Next
            ' Scroll bars return once the column widths are final.
            dgv.ScrollBars = ScrollBars.Both 'restore scroll bars
            dgv.CellBorderStyle = DataGridViewCellBorderStyle.RaisedHorizontal
            dgv.ResumeLayout()
            dgv.Refresh()
            ' Wrapping is switched on only after layout, so the row sizing below measures wrapped
            ' message text.
            dgv.DefaultCellStyle.WrapMode = DataGridViewTriState.True
            ' Applies the fixed height, or auto-sizes rows when _defaultRowHt is zero or less.
            ResetRowHeight(_defaultRowHt)

        Catch ex As Exception
            WriteErrorLog(ex.Message, ex.ToString, False)
        Finally
            ' Runs even after an error, so later user resizing of columns is saved and the count
            ' label is updated.
            _isLoaded = True
            ShowRowCount()
            ShowWaitCursor(False)
        End Try

    End Sub
    Private Sub DataGridView1_Sorted(sender As Object, e As EventArgs) Handles DataGridView1.Sorted
        Try
            ' Sorting re-creates the row order, so the chosen row height is applied again.
            ResetRowHeight(_defaultRowHt)

        Catch ex As Exception
            WriteErrorLog(ex.Message, ex.ToString, False)
        End Try

    End Sub
    Private Sub btnSelMsgs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSelMsgs.Click

        ' Fetches messages again, replacing any earlier table or text-search result.
        LoadMessages()

    End Sub
    Private Sub ShowMessage(messageText As String)
        '
        '----- Display status message above the filters
        On Error Resume Next
        If messageText.Length > 0 Then
            ' The text is padded with 20 spaces.
            lblSearchText.Text = messageText & Space(20)
            lblSearchText.Visible = True
        Else
            lblSearchText.Text = ""
            lblSearchText.Visible = False
        End If

    End Sub
    Private Sub ShowWaitCursor(showWait As Boolean)
        '
        '----- Set process cursor
        If showWait Then
            Me.Cursor = Cursors.WaitCursor
        Else
            Me.Cursor = Cursors.Default
        End If

    End Sub
    Private Sub ShowRowCount()
        '
        '----- Display the "row count" value in the toolbar
        On Error Resume Next
        Dim rowCount As String = DataGridView1.Rows.Count.ToString
        ' The count is the number of grid rows; no new-row placeholder is counted because adding
        ' rows is turned off. FormatNumber with no decimals adds group separators, so 1234 shows
        ' as 1,234 under a comma-grouping culture.
        lblCount.Text = "Count = " & FormatNumber(rowCount, 0)

    End Sub
    Private Sub txtDate_DoubleClick(sender As Object, e As EventArgs) Handles txtDate.DoubleClick
        '
        '----- Force the date values for sorting
        Dim myDate As String = ShowCalendar(txtDate.Text, "")
        ' An empty result from the calendar leaves the typed text as it is.
        If myDate.Length > 0 Then
            txtDate.Text = CDate(myDate).ToShortDateString
        End If
        ' Moving focus off the date box raises its LostFocus event, which reloads the grid with
        ' the new date through the shared filter handler.
        Me.SelectNextControl(txtDate, True, True, False, False)

    End Sub
    Private Sub txtDate_MouseUp(sender As Object, e As MouseEventArgs) Handles txtDate.MouseUp
        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' A right-click opens the date menu at the click point, whose item clears the date.
            mnuDate.Show(txtDate, e.X, e.Y)
        End If

    End Sub
    Private Sub miClearDate_Click(sender As Object, e As EventArgs) Handles miClearDate.Click
        mnuDate.Close()
        txtDate.Text = ""
        ' Reloaded directly, because clearing the text alone raises no filter event.
        LoadDataIntoGrid()

    End Sub
    Private Sub btnClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClear.Click
        '
        '----- Clear all filter values
        ClearFilters()
        LoadDataIntoGrid()

    End Sub
    Private Sub btnClearResults_Click(sender As Object, e As EventArgs) Handles btnClearResults.Click
        _dtTbl = Nothing
        ' Drops both the table and the binding; filter changes then reach LoadDataIntoGrid with no
        ' table to filter until messages are loaded again.
        DataGridView1.DataSource = Nothing
    End Sub
    Private Sub ClearFilters()
        ' The date operator is not reset, so it still applies once a new date is typed.
        cboImportance.Text = ""
        cboStatus.Text = ""
        txtDate.Text = ""
        cboSender.Text = ""
        ShowMessage("")

    End Sub
    ''' <summary>
    ''' Each of these events, including leaving the date box, re-runs the full filter build, so
    ''' changing any one filter reapplies all of them.
    ''' </summary>
    Private Sub cboStatus_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboStatus.DropDownClosed,
        cboImportance.DropDownClosed, txtDate.LostFocus, cboSender.DropDownClosed
        '
        '----- Text change on filter
        LoadDataIntoGrid()

    End Sub

#End Region

    Private Sub miSelColor_Click(sender As Object, e As EventArgs) Handles miSelColor.Click
        '
        '----- Pick the background color for selected grid cells
        Dim selColor As Color = _selectionBackClr
        ' The chosen color takes effect right away; it is saved only when the form closes.
        selColor = gDialogs.ShowColorDialog(selColor, True)
        _selectionBackClr = selColor
        DataGridView1.DefaultCellStyle.SelectionBackColor = _selectionBackClr
        DataGridView1.Refresh()

    End Sub
    Private Sub btnTextSearch_Click(sender As Object, e As EventArgs) Handles btnTextSearch.Click
        '
        '====== NOT WORKING FOR XML STRINGS OR NON-TEXT VALUES ====
        '
        '----- Text search (or any other filter)
        Dim searchText As String
        Try
            searchText = GetSetting(_myApp, _sectionKey, "LastSearchTextGrid", "")
            ' Offers the last search text as the default, and an empty entry or cancel leaves
            ' everything unchanged.
            searchText = InputBox("Enter the text to search for (NOT Case-Sensitive):",
                                  "Text Search", searchText)
            If searchText.Length > 0 Then
                ShowWaitCursor(True)
                '
                '----- Get filter values
                ShowMessage("Search Text = " & searchText)
                Dim impValue As String = cboImportance.Text
                Dim statVal As String = cboStatus.Text
                Dim senderVal As String = cboSender.Text
                Dim dateVal As String = txtDate.Text
                ' The date goes to the search as the operator and date joined by a bar, for
                ' example >=|<date text>, and without an operator the bare date text is passed.
                If dateVal.Length > 0 And cboOps.Text.Length > 0 Then
                    dateVal = cboOps.Text & "|" & dateVal
                End If
                '
                '----- Search the folders with the filter values
                _dtTbl = SearchFoldersByTextValue(searchText, senderVal, statVal, impValue, dateVal, True,
                                                  _includeEmailChain, "", False)
                ' The search result replaces the loaded table, and the sender list is rebuilt from
                ' it the same way LoadMessages does.
                If _dtTbl IsNot Nothing Then
                    '
                    '----- Setup combos
                    With cboSender
                        .Items.Clear()
                        .Sorted = True
                        .Items.Add("")
                        For Each row As DataRow In _dtTbl.Rows
                            Dim senderName As String = row("Sender_Name").ToString
                            If .Items.Contains(senderName) = False Then .Items.Add(senderName)
                        Next
                    End With

                End If

                'row-height of 100 when text searching (filtering)
                _defaultRowHt = 100 'note that this sets all up-coming search with custom rowheight
                ' Besides the filters given to the search, the current combo values are also
                ' applied as a RowFilter on the search result, and rows are forced to the
                ' 100-pixel height set just above.
                LoadDataIntoGrid()
                ' Saved only after the search and load have run, so it becomes the default text of
                ' the next search box.
                Interaction.SaveSetting(_myApp, _sectionKey, "LastSearchTextGrid", searchText)
            End If

        Catch ex As Exception
            WriteErrorLog(ex.Message, ex.ToString, False)
        Finally
            ShowWaitCursor(False)
        End Try

    End Sub
    Private Sub DataGridView1_DataError(sender As Object, e As DataGridViewDataErrorEventArgs) Handles DataGridView1.DataError
        On Error Resume Next
        ' Cancelling a cell data error and handling the event keeps the grid from raising its
        ' default error dialog.
        e.Cancel = True

    End Sub
    Private Sub DataGridView1_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.CellClick
        ' Recorded for the context-menu actions.
        _currentCol = e.ColumnIndex
    End Sub
    Private Sub DataGridView1_RowEnter(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView1.RowEnter
        ' RowEnter also fires during keyboard moves and data binding, so this tracks the row that
        ' last became current.
        _currentRow = e.RowIndex
    End Sub
    Private Sub miRowHt_Click(sender As Object, e As EventArgs) Handles miRowHt.Click
        '
        '----- Save current row-height as custom
        mnuCols.Close()
        ' Takes the current row's height, which the user may have dragged, as the new custom
        ' height, saves it, and applies it to every row.
        If _currentRow > -1 AndAlso _currentRow < DataGridView1.Rows.Count Then
            With DataGridView1
                _defaultRowHt = .Rows(_currentRow).Height
                Interaction.SaveSetting(_myApp, _sectionKey,
                            "RowHeightCustom", _defaultRowHt.ToString)
                ResetRowHeight(_defaultRowHt)
            End With
        End If

    End Sub
    Private Sub miRowHtAuto_Click(sender As Object, e As EventArgs) Handles miRowHtAuto.Click
        mnuCols.Close()
        ' Toggles row sizing: when rows are auto-sized (-1) the saved or default fixed height is
        ' restored; otherwise rows switch to auto-size.
        If _currentRow > -1 Then
            If _defaultRowHt = -1 Then
                DisableAutoRowHeight()
            Else
                _defaultRowHt = -1
                ResetRowHeight(_defaultRowHt)
            End If
        End If

    End Sub
    Private Sub DisableAutoRowHeight()
        '
        '----- Get custom row-height
        On Error Resume Next
        Dim tempSetting As String = GetSetting(_myApp, _sectionKey,
                                               "RowHeightCustom", "")
        ' Falls back to 100 pixels when no custom height has been saved.
        If tempSetting.Length = 0 Then
            'set default
            tempSetting = "100"
        End If
        ' Under On Error Resume Next, a saved value that is not numeric makes this assignment be
        ' skipped, and the previous height is applied.
        _defaultRowHt = CInt(tempSetting)
        ResetRowHeight(_defaultRowHt)

    End Sub
    ''' <summary>
    ''' Row heights are applied again when the form becomes visible, since ReviewOutlookMessages
    ''' shows the form only after the grid is set up.
    ''' </summary>
    Private Sub dlgOutlook_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        '
        '----- Reset row height when visibility changes
        If Me.Visible Then ResetRowHeight(_defaultRowHt)

    End Sub
    Private Sub ResetRowHeight(rowHeight As Integer)
        '
        '----- Size the row height
        Try
            With DataGridView1
                ' A height over the visible row area is halved, for example a grid 400 pixels high
                ' with a 40-pixel header allows 360, so a 500 request becomes 180.
                If rowHeight > 0 Then
                    '
                    '----- Reset row height for ALL rows
                    .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    If rowHeight > .Height - .ColumnHeadersHeight Then
                        rowHeight = CInt((.Height - .ColumnHeadersHeight) / 2)
                    End If
                    ' Row auto-sizing is turned off first so these heights are not overwritten.
                    For cntr As Integer = 0 To .Rows.Count - 1
                        Dim dgvRow As DataGridViewRow = .Rows(cntr)
                        dgvRow.Height = rowHeight
                    Next
                Else
                    ' A height of zero or less sizes every row to fit all of its cells, wrapped
                    ' text included.
                    DataGridView1.AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                    DataGridView1.AutoResizeRows()
                End If
                .Refresh()
            End With

        Catch ex As Exception
            WriteErrorLog(ex.Message, ex.ToString, False)
        End Try

    End Sub
    Private Sub DataGridView1_ColumnWidthChanged(sender As Object, e As DataGridViewColumnEventArgs) Handles DataGridView1.ColumnWidthChanged
        '
        '----- Save column settings
        If _isLoaded Then
            ' Stored under Width- plus the column name, the same key LoadDataIntoGrid reads before
            ' falling back to its share of the grid width.
            Dim colName As String = e.Column.Name
            Interaction.SaveSetting(_myApp, _sectionKey, "Width-" & colName, e.Column.Width.ToString)

        End If

    End Sub

#Region "Message context menu support"

    'new view the selected message...
    Friend Sub DataGridViewDoubleClick(sender As Object, e As EventArgs)

        Dim outKey As String = "'"
        Try
            With DataGridView1
                If .CurrentCell IsNot Nothing Then
                    '
                    '----- Get the row index
                    Dim rowIdx As Integer = .CurrentCell.RowIndex
                    If rowIdx > -1 Then
                        ' Reads the hidden key column of the current cell's row and hands it to
                        ' OpenMailItem in a one-item list.
                        outKey = .Rows(rowIdx).Cells("Outlook_KeyID").Value.ToString
                        If outKey.Length > 0 Then
                            '
                            '----- Open the message, if we can
                            Dim dataItems As New List(Of String)
                            dataItems.Add(outKey)
                            OpenMailItem(dataItems)
                            dataItems = Nothing
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            WriteErrorLog(ex.Message, ex.ToString, False)
        End Try

    End Sub
    Friend Sub DataGridViewMouseUp(sender As Object, e As MouseEventArgs)
        '
        '----- Display pop-up menu for columns
        Try
            If e.Button = Windows.Forms.MouseButtons.Right Then
                ' Shows the column menu at the click point; the menu items act on _currentRow
                ' rather than on the clicked row.
                mnuCols.Show(DataGridView1, e.X, e.Y)
            End If

        Catch ex As Exception
            WriteErrorLog(ex.Message, ex.ToString, False)
        End Try

    End Sub
    Private Function SelectedRowOutlookKey() As List(Of String)
        '
        '----- Get the key for the selected row
        Dim outlookKeys As New List(Of String)
        Dim keyValue As String = ""
        Dim rowIdx As Integer = 0
        With DataGridView1
            ' Collects the key of every selected row, skipping empty keys and keeping each key
            ' once.
            If .SelectedRows.Count > 0 Then
                '
                '----- Get all selected rows and then add them
                For rowIdx = 0 To .SelectedRows.Count - 1
                    keyValue = .SelectedRows(rowIdx).Cells("Outlook_KeyID").Value.ToString
                    If keyValue.Length > 0 Then
                        If outlookKeys.Contains(keyValue) = False Then
                            outlookKeys.Add(keyValue)
                        End If
                    End If
                Next
            End If
        End With

        Return outlookKeys

    End Function
    Private Function ColumnValueByKeyRead(fldToRead As String, outKeyID As String) As String
        '
        '----- Read a recordset value from the datatable (by key and fieldname)
        Dim cellValue As String = ""
        Try
            With _dtTbl
                ' Quotes in the key are doubled to keep the Select expression valid; only the
                ' first matching row is read, and the result is an empty string when nothing
                ' matches or an error is logged.
                Dim rows() As DataRow = _dtTbl.Select("Outlook_KeyID" & " = '" & Replace(outKeyID, "'", "''") & "'")
                If rows IsNot Nothing Then
                    If rows.Length > 0 Then cellValue = rows(0)(fldToRead).ToString
                End If
            End With

        Catch ex As Exception
            WriteErrorLog(ex.Message, ex.ToString, False)
        End Try

        Return cellValue

    End Function
    Private Function ColumnValueByKeyUpdate(fldToUpdate As String,
                                            fldValue As String,
                                            outKeyID As String) As Boolean
        '
        '----- Update a status value from the datatable (by key/fieldname)
        '      returns TRUE if the row was updated or deleted

        Dim updateOK As Boolean = False
        Try
            If _dtTbl IsNot Nothing Then
                Dim foundRows() As DataRow = _dtTbl.Select("Outlook_KeyID" & " = '" & Replace(outKeyID, "'", "''") & "'")
                If foundRows IsNot Nothing Then
                    If foundRows.Length > 0 Then
                        ' An empty field name means delete the row instead of updating a field.
                        If fldToUpdate.Length > 0 Then
                            foundRows(0).BeginEdit()
                            foundRows(0)(fldToUpdate) = fldValue
                            foundRows(0).EndEdit()

                        Else 'delete row
                            foundRows(0).Delete()
                            ' AcceptChanges commits the deletion so the row leaves the table and
                            ' any DataView on it.
                            _dtTbl.AcceptChanges()

                        End If
                        ' True only when a matching row was found and changed or removed; errors
                        ' are logged and return False.
                        updateOK = True
                    End If
                End If
            End If

        Catch ex As Exception
            WriteErrorLog(ex.Message, ex.ToString, False)
        End Try

        Return updateOK

    End Function
    Private Sub miClipboard_Click(sender As Object, e As EventArgs) Handles miClipboard.Click
        '
        '----- Copy the message to the cliboard
        Try
            With DataGridView1
                ' Copies the message column of the last entered row and beeps as confirmation.
                If _currentRow > -1 Then
                    Dim message As String = .Rows(_currentRow).Cells("Email_Message").Value.ToString
                    Clipboard.SetText(message)
                    Beep()
                End If
            End With

        Catch ex As Exception
            WriteErrorLog(ex.Message, ex.ToString, False)
        End Try

    End Sub
    Private Sub miViewMsg_Click(sender As Object, e As EventArgs) Handles miViewMsg.Click
        '
        '----- Another way to just view the message text
        Try
            With DataGridView1
                ' Empty messages are skipped, so the viewer opens only when there is text to show.
                If _currentRow > -1 Then
                    Dim message As String = .Rows(_currentRow).Cells("Email_Message").Value.ToString
                    If message.Length > 0 Then
                        ShowTextEditor(message, False, Nothing, 0, "View Email Message", False, True, True, 32767)
                    End If
                End If
            End With

        Catch ex As Exception
            WriteErrorLog(ex.Message, ex.ToString, False)
        End Try

    End Sub

#End Region

#Region "Paint form background with a gradient fill"
    Private Sub PaintBackground(sender As Object, e As PaintEventArgs) Handles Me.Paint
        '
        '----- Paint the form background with a gradient
        On Error Resume Next
        If Not _isClosing Then
            ' The gradient runs from the dark color at the left edge to the light color at the
            ' full form width, and fills the client area.
            Dim g As Graphics = e.Graphics()
            '
            '----- Create gradient brush
            Using lgBrush As New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0),
                                                                             New Point(Me.Width, 0),
                                                                             _backcolorDark, _backcolorLight)
            '
            '----- Draw to fill the entire clip rectangle
            g.FillRectangle(lgBrush, Me.ClientRectangle)
            End Using
        End If

    End Sub
    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        '
        '----- Repaints the form's background color if color setting changes
        On Error Resume Next
        ' The gradient depends on the form width, so a resize forces a full repaint.
        If Not _isClosing Then Me.Refresh()

    End Sub

#End Region

End Class
