' A user control that builds its own read-only DataGridView in code and shows a copy of a
' DataTable in it. InitializeControl shows the refresh, clipboard and Excel buttons and raises
' _ReloadGrid so the host can call LoadDataTable. InitializeControlOnForm hides those buttons and
' shows a one-row placeholder. LoadDataFromFieldControl and ReadDataFromFieldControl convert
' between the grid's table and text in which "#" separates records, "|" separates fields, and the
' first record holds the column names. SetupDataGrid must create the grid before LoadDataTable
' runs, and double-clicking a row raises _OpenDataRow with the stored row that has the same KeyID.
Imports System.ComponentModel

Friend Class ctrlSimpleGrid
    ''' <summary>
    ''' Created in SetupDataGrid rather than by the designer, so it is Nothing until an Initialize
    ''' call runs and again after CloseControl.
    ''' </summary>
    Friend WithEvents DataGridView1 As DataGridView = Nothing

    ''' <summary>
    ''' The copy made by the last LoadDataTable. The grid binds to its DefaultView, and
    ''' ReadDataFromFieldControl and EditSelectedRow read rows from it.
    ''' </summary>
    Friend _dtTbl As DataTable = Nothing
    ''' <summary>
    ''' Cleared at the start of LoadDataTable and in CloseControl, and set True only after a load
    ''' finishes without an exception.
    ''' </summary>
    Dim _isLoaded As Boolean = False
    ''' <summary>
    ''' Chooses the grid layout in SetupDataGrid, so it must be set before that call.
    ''' </summary>
    Dim _isLoadedFromFieldControl As Boolean = False


    ''' <summary>
    ''' Read from preferences once, when the instance is constructed, so later preference changes do
    ''' not reach an existing grid.
    ''' </summary>
    Dim _selectionBackClrDefault As Color = gPrefs.PrefGridSelectionColor
    Dim _selectionBackClr As Color = _selectionBackClrDefault
    Dim _selectionForeClr As Color = Color.Black

    ''' <summary>
    ''' Taken from the loaded table and used as the sheet or table name when exporting to Excel.
    ''' </summary>
    Dim _tableName As String = ""

    Public Sub New()
        InitializeComponent()
    End Sub
    Friend Event _OpenDataRow(ByRef dRow As DataRow)
    Friend Event _ReloadGrid()
    ''' <summary>
    ''' defaultRecord lists button names separated by semicolons. For example, "Add;Edit" becomes
    ''' "Click one of the buttons (Add; Edit) to update this data.", and an empty string becomes "No
    ''' Current Data". A Nothing value throws on .Length, and the exception is logged.
    ''' </summary>
    Friend Sub InitializeControlOnForm(defaultRecord As String)
        Dim ctrlName As String = Me.Name
        Dim dt1 As DataTable = Nothing

        Try
            btnExcel.Visible = False
            btnRefresh.Visible = False
            btnClipboard.Visible = False

            ' Must be set before SetupDataGrid, because the layout is chosen only when the grid is
            ' first created.
            _isLoadedFromFieldControl = True
            SetupDataGrid()

            ' Creates one VARCHAR column named after the control, which holds the single message
            ' row.
            dt1 = mData.CreateEmptyTable(ctrlName, "VARCHAR", "Table1", False)

            If defaultRecord.Length = 0 Then
                defaultRecord = "No Current Data"
            Else
                If defaultRecord.Contains(";") = True Then
                    defaultRecord = defaultRecord.Replace(";", "; ")
                    defaultRecord = "Click one of the buttons (" & defaultRecord & ") to update this data."
                Else
                    defaultRecord = "Click the '" & defaultRecord & "' button to update this data."
                End If
            End If

            Dim dr1 As DataRow = dt1.NewRow
            dr1.Item(ctrlName) = defaultRecord
            dt1.Rows.Add(dr1)
            ' LoadDataTable stores a copy, so dt1 can be released in Finally. The header shows the
            ' control name with underscores turned into spaces.
            LoadDataTable(dt1, ctrlName.Replace("_", " "))

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dt1 = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Parses AccessibleDescription. For example, "Name|Phone#Ann|555#Bob|556" gives columns Name
    ''' and Phone with two rows. Text without "#" loads nothing. A record with fewer fields than
    ''' there are headers throws IndexOutOfRange, which is logged, and the grid keeps its previous
    ''' data.
    ''' </summary>
    Friend Sub LoadDataFromFieldControl()
        Dim dStr As String = ""
        Dim dt1 As DataTable = Nothing
        Dim tblName As String = Me.Name
        Dim recArray() As String = Nothing
        Dim fieldArray() As String = Nothing

        Dim hdrs As String = ""
        Dim fmts As String = ""
        Dim cArr() As String = Nothing

        Dim r As Integer = 0
        Dim i As Integer = 0

        Try
            If Me.AccessibleDescription IsNot Nothing Then
                dStr = Me.AccessibleDescription

                If dStr.Contains("#") = True Then
                    recArray = dStr.Split("#")

                    For r = 0 To recArray.GetUpperBound(0)
                        If r = 0 Then
                            hdrs = recArray(0)
                            cArr = hdrs.Split("|")
                            ' The header record is split a second time so the copy can be
                            ' overwritten with VARCHAR. Two headers give the format string
                            ' "VARCHAR|VARCHAR".
                            fieldArray = recArray(0).Split("|")
                            For i = 0 To fieldArray.GetUpperBound(0)
                                fieldArray(i) = "VARCHAR"
                            Next

                            fmts = Join(fieldArray, "|")
                            dt1 = mData.CreateEmptyTable(hdrs, fmts, tblName, False)
                        Else
                            fieldArray = recArray(r).Split("|")
                            Dim dr1 As DataRow = dt1.NewRow

                            ' The loop counts headers, not fields, so extra fields in a record are
                            ' ignored.
                            For i = 0 To cArr.GetUpperBound(0)
                                dr1.Item(cArr(i)) = fieldArray(i)
                            Next

                            dt1.Rows.Add(dr1)
                        End If

                        fieldArray = Nothing
                    Next
                    LoadDataTable(dt1)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dt1 = Nothing
            recArray = Nothing
            fieldArray = Nothing
            cArr = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Builds the inverse of LoadDataFromFieldControl's text. A table with columns Name and Phone
    ''' and one row gives "Name|Phone#Ann|555". With no rows only the header line is returned, and
    ''' with no table an empty string is returned.
    ''' </summary>
    Friend Function ReadDataFromFieldControl() As String
        Dim dStr As String = ""
        Dim r As Integer = 0
        Dim c As Integer = 0

        Try
            If _dtTbl IsNot Nothing Then
                For c = 0 To _dtTbl.Columns.Count - 1
                    dStr = dStr & _dtTbl.Columns(c).ColumnName & "|"
                Next

                ' Drops the trailing "|" left by the column loop.
                dStr = dStr.Substring(0, dStr.Length - 1)
                dStr = dStr & "#"

                For r = 0 To _dtTbl.Rows.Count - 1
                    For c = 0 To _dtTbl.Columns.Count - 1
                        Dim colName As String = _dtTbl.Columns(c).ColumnName
                        dStr = dStr & _dtTbl.Rows(r).Item(colName).ToString & "|"
                    Next

                    dStr = dStr.Substring(0, dStr.Length - 1)
                    dStr = dStr & "#"
                Next

                ' Removes the last "#", so the final record has no trailing separator. With zero
                ' rows, this is the "#" that follows the header.
                dStr = dStr.Substring(0, dStr.Length - 1)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return dStr
    End Function
    ''' <summary>
    ''' Normal mode. The Excel button appears only when Excel export is enabled, and the _ReloadGrid
    ''' handler is expected to supply data through LoadDataTable.
    ''' </summary>
    Friend Sub InitializeControl()
        Try
            _isLoadedFromFieldControl = False
            SetupDataGrid()

            btnExcel.Visible = gMSExcel.ExcelIsEnabled
            btnRefresh.Visible = True
            btnClipboard.Visible = True

            RaiseEvent _ReloadGrid()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Friend Sub CloseControl()
        ' Resume Next lets the remaining steps run even if an earlier one fails. The grid is set
        ' to Nothing so the next SetupDataGrid builds a fresh one.
        On Error Resume Next
        _isLoaded = False
        _dtTbl = Nothing

        If DataGridView1 IsNot Nothing Then
            Me.Controls.Remove(DataGridView1)
            DataGridView1.Dispose()
            DataGridView1 = Nothing
        End If
    End Sub
    ''' <summary>
    ''' columnHdrs and columnFmts are "|" lists matched to the table's columns by position. When
    ''' either is empty, it is built from the column names (underscores to spaces) or from the
    ''' column types through TranslateSystemTypeToCustom. A Nothing table throws at TableName, the
    ''' exception is logged, and the old binding stays.
    ''' </summary>
    Friend Sub LoadDataTable(ByRef dtTbl As DataTable, Optional columnHdrs As String = "", Optional columnFmts As String = "")
        Dim hdrArray() As String = Nothing
        Dim fmtArray() As String = Nothing
        Dim c As Integer = 0

        Try
            Me.Cursor = Cursors.WaitCursor
            _isLoaded = False
            _dtTbl = Nothing
            ' Copying keeps the grid and its DataView separate from the caller's table.
            If dtTbl IsNot Nothing Then _dtTbl = dtTbl.Copy

            _tableName = _dtTbl.TableName

            If columnHdrs.Length > 0 Then
                hdrArray = columnHdrs.Split("|")
            Else
                ReDim hdrArray(_dtTbl.Columns.Count - 1)
                For c = 0 To _dtTbl.Columns.Count - 1
                    hdrArray(c) = _dtTbl.Columns(c).ColumnName.Replace("_", " ")
                Next
            End If

            If columnFmts.Length > 0 Then
                fmtArray = columnFmts.Split("|")
            Else
                ReDim fmtArray(_dtTbl.Columns.Count - 1)
                For c = 0 To _dtTbl.Columns.Count - 1
                    fmtArray(c) = _dtTbl.Columns(c).DataType.ToString
                    fmtArray(c) = mData.TranslateSystemTypeToCustom(fmtArray(c), True)
                Next
            End If

            With Me.DataGridView1
                .DefaultCellStyle.WrapMode = DataGridViewTriState.False
                .SuspendLayout()

                If _dtTbl IsNot Nothing Then
                    Dim dView As DataView = _dtTbl.DefaultView
                    ' Columns are generated once from the view in table order. That is what lets
                    ' index c in hdrArray and fmtArray address .Columns(c).
                    .AutoGenerateColumns = True
                    .DataSource = dView
                    .AutoGenerateColumns = False

                    If .Columns.Count > 0 Then
                        ' Iterates over the header list. More headers than grid columns, or fewer
                        ' formats than headers, throws, and the exception is logged.
                        For c = 0 To hdrArray.GetUpperBound(0)
                            Dim hdr As String = hdrArray(c)
                            ' A hidden KeyID column stays bound, so EditSelectedRow can still read
                            ' its value.
                            If hdr.Length = 0 Or hdr = "KeyID" Then    'hide KeyID field
                                .Columns(c).Visible = False
                            Else
                                .Columns(c).HeaderText = hdr.Replace("_", " ")

                                .Columns(c).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells

                                If fmtArray(c).Length > 0 Then
                                    Dim fmt As String = fmtArray(c)

                                    If fmt.Length > 0 Then
                                        Select Case fmt
                                            Case "email", "website", "url"
                                                .Columns(c).CellTemplate.Style.ForeColor = Color.Blue
                                                .Columns(c).CellTemplate.Style.Font = New Font("Arial", 9, FontStyle.Underline)
                                            Case "pwd", "*"
                                                ' Columns with a pwd or "*" format are always
                                                ' hidden. The "pwd" tag is added only when the
                                                ' header mentions password or pwd.
                                                If hdr.ToLower.Contains("password") Or hdr.ToLower.Contains("pwd") Then .Columns(c).Tag = "pwd"
                                                .Columns(c).Visible = False
                                            Case "nogrid", "rtf"
                                                .Columns(c).Visible = False
                                        End Select

                                        ' The format name is also assigned as the cell format
                                        ' string, so "n2" shows 1234.5 as 1,234.50.
                                        .Columns(c).DefaultCellStyle.Format = fmt

                                        ' A format beginning with n, p or c, such as "n2", "p0" or
                                        ' "c", right-aligns both cells and header. Every other
                                        ' format left-aligns them.
                                        If fmt.StartsWith("n") Or fmt.StartsWith("p") Or fmt.StartsWith("c") Then
                                            .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
                                            .Columns(c).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleRight
                                        Else
                                            .Columns(c).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
                                            .Columns(c).HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleLeft
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        ' A single column, such as the placeholder message, stretches to the full
                        ' grid width.
                        If .Columns.Count = 1 Then
                            .Columns(0).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                        End If
                    Else
                        DataGridView1.DataSource = Nothing
                    End If
                End If

                .ResumeLayout()
                .Refresh()
            End With

            _isLoaded = True

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Restored in Finally so a failed load does not leave the wait cursor showing.
            Me.Cursor = Cursors.Default
            hdrArray = Nothing
        End Try
    End Sub
    Private Sub btnRefresh_Click(sender As Object, e As EventArgs) Handles btnRefresh.Click
        RaiseEvent _ReloadGrid()
    End Sub
    Private Sub btnExcel_Click(sender As Object, e As EventArgs) Handles btnExcel.Click
        CopyDataGridToExcel()
    End Sub
    ''' <summary>
    ''' Builds a table from the bound view, so the view's current sort and filter apply. It reorders
    ''' the table to the grid's display order, drops hidden columns and exports the result under
    ''' _tableName. A DataSource that is not a DataView fails the cast, and the exception is logged.
    ''' </summary>
    Private Sub CopyDataGridToExcel()
        Dim exDT As DataTable = Nothing
        Dim dv As DataView = Nothing
        Dim c As Integer = 0

        Try
            With DataGridView1
                dv = .DataSource
                exDT = dv.ToTable
                Dim colName As String = ""

                'ensure that the display order of the columns are set in the datatable
                For c = 0 To .Columns.Count - 1     'this is required to preserve the column arrangement
                    colName = .Columns(c).Name
                    exDT.Columns(colName).SetOrdinal(.Columns(c).DisplayIndex)
                Next

                'remove invisible columns
                For c = 0 To .Columns.Count - 1
                    If .Columns(c).Visible = False Then
                        colName = .Columns(c).Name
                        ' Removed by name after reordering, so hidden KeyID, password, rtf and
                        ' nogrid columns are not exported.
                        exDT.Columns.Remove(colName)
                    End If
                Next

                c = gMSExcel.ExportDataToSpreadsheet(exDT, "", _tableName, True, True, False)
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnClipboard_Click(sender As Object, e As EventArgs) Handles btnClipboard.Click
        ' Renders the grid to a temporary .bmp file and opens that file, but only when bitmap
        ' creation reports success.
        Dim picName As String = gFiles.CreateTempDirTempFile(".bmp", "", "")

        If gPrintGrid.CreateDGridViewBitmap(DataGridView1, picName, True) = True Then
            gFiles.LaunchFile(picName, 0, False)
        End If
    End Sub
    ''' <summary>
    ''' Builds and styles the grid only when none exists, so later calls change nothing. For that
    ''' reason, switching modes after the first call keeps the first layout.
    ''' </summary>
    Private Sub SetupDataGrid()
        Try
            If DataGridView1 Is Nothing Then
                DataGridView1 = New DataGridView
                Me.Controls.Add(DataGridView1)

                Dim dGridViewType As Type = DataGridView1.GetType()
                ' DoubleBuffered is a non-public property, so it is set through reflection. Double
                ' buffering reduces redraw flicker.
                Dim pi As System.Reflection.PropertyInfo = dGridViewType.GetProperty("DoubleBuffered", System.Reflection.BindingFlags.Instance Or System.Reflection.BindingFlags.NonPublic)
                pi.SetValue(DataGridView1, True, Nothing)

                With DataGridView1
                    ' The field layout fills the control and adds a border. The normal layout
                    ' starts 36 pixels down and is 48 pixels shorter than the control.
                    If _isLoadedFromFieldControl = True Then
                        .Location = New Point(3, 3)
                        .Width = Me.Width - 10
                        .Height = Me.Height - 18
                        Me.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
                    Else
                        .Location = New Point(3, 36)
                        .Width = Me.Width - 10
                        .Height = Me.Height - 48
                    End If

                    ' Negating None sets every anchor flag, so the grid resizes with the control
                    ' on all four edges.
                    .Anchor = Not AnchorStyles.None
                    .Visible = True
                    .ReadOnly = True
                    .EnableHeadersVisualStyles = False
                    .DataBindings.DefaultDataSourceUpdateMode = DataSourceUpdateMode.Never
                    .VirtualMode = True
                    .BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
                    .AllowUserToAddRows = False
                    .AllowUserToDeleteRows = False
                    .AllowUserToOrderColumns = False
                    .AllowUserToResizeColumns = True
                    .AllowUserToResizeRows = False
                    .AutoGenerateColumns = True
                    .CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.Sunken
                    .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
                    .ScrollBars = System.Windows.Forms.ScrollBars.Both
                    .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                    .EditMode = DataGridViewEditMode.EditProgrammatically
                    .MultiSelect = True
                    .Enabled = True
                    .ColumnHeadersVisible = True
                    .RowHeadersVisible = False
                    .Columns.Clear()
                    .DefaultCellStyle.WrapMode = DataGridViewTriState.False
                    .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
                    ' Header cells keep their normal back colour when selected instead of taking a
                    ' highlight.
                    .ColumnHeadersDefaultCellStyle.SelectionBackColor = .ColumnHeadersDefaultCellStyle.BackColor
                    .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                    .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                    .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
                    .DefaultCellStyle.Font = New Font("Arial", 9, FontStyle.Regular)
                    .ColumnHeadersDefaultCellStyle.Font = New Font("Arial", 9, FontStyle.Regular)
                    .DefaultCellStyle.ForeColor = Color.Black

                    .DefaultCellStyle.BackColor = Color.White


                    .DefaultCellStyle.SelectionBackColor = _selectionBackClr
                    .DefaultCellStyle.SelectionForeColor = _selectionForeClr

                    .AlternatingRowsDefaultCellStyle.BackColor = Color.White
                    .AlternatingRowsDefaultCellStyle.ForeColor = Color.Black

                    .BackgroundColor = gPrefs.PrefFormBackColor
                    .Visible = True
                End With
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub DataGridView1_DoubleClick(sender As Object, e As EventArgs) Handles DataGridView1.DoubleClick
        EditSelectedRow()
    End Sub
    ''' <summary>
    ''' Works only when the grid has a KeyID column. It reads the current row's KeyID as text, scans
    ''' _dtTbl for the first row with the same text and raises _OpenDataRow with that row. The row
    ''' comes from the stored copy, not from the table the caller passed to LoadDataTable.
    ''' </summary>
    Private Sub EditSelectedRow()
        Try
            With DataGridView1
                If .Rows.Count = 0 Then Exit Sub

                If .CurrentCell IsNot Nothing Then
                    If .Columns.Contains("KeyID") Then
                        Dim keyCol As Integer = .Columns("KeyID").Index
                        Dim keyStr As String = .CurrentRow.Cells(keyCol).Value.ToString

                        If keyStr.Length > 0 Then
                            Dim selectRow As DataRow = Nothing
                            ' A linear scan. If KeyID values repeat, only the first match is
                            ' raised.
                            For Each dRow As DataRow In _dtTbl.Rows
                                If dRow("KeyID").ToString = keyStr Then
                                    selectRow = dRow
                                    RaiseEvent _OpenDataRow(dRow)
                                    Exit For
                                End If
                            Next
                        End If
                    End If
                End If

            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
End Class
