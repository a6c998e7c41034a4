' Shows a modal grid from which the user picks one row and returns that row as a string. Two
' overloads take a pipe-delimited string or an ArrayList, trim each entry, drop blank entries, and
' load the rest into a one-column table. They then pass that table to the DataTable overload,
' which sets up the grid, shows the dialog and returns the pick. A double-click or OK runs
' ValidateListSelection, which stores the row in _selectedItem and closes the dialog with OK.
' Cancel, a closed window or any caught error gives an empty string.
Imports System.ComponentModel
Friend Class dlgListGrid
    Inherits baseDlg

    Private _selectedItem As String = ""
    Private _selectedList As New ArrayList

    ''' <summary>
    ''' Entries are split on "|" and trimmed, and empty ones are skipped, so "a| b ||c" becomes the
    ''' three rows "a", "b" and "c" in column Item1.
    ''' </summary>
    Friend Function ShowListGrid(ByVal listItems As String, ByVal selectedItem As String, ByVal prompt As String, Optional ByVal sortList As Boolean = False) As String
        Dim result As String = ""
        Dim listItemArr As String() = listItems.Split("|")
        Dim listTbl As DataTable = Nothing

        Try
            listTbl = mData.CreateEmptyTable("Item1", mData.FLDTYPE_VARCHAR, "GridTable", False)
            ' If no table could be created, the Try is left and the empty result is returned
            ' without showing the dialog.
            If listTbl Is Nothing Then Exit Try

            For i = 0 To listItemArr.GetUpperBound(0)
                Dim item As String = listItemArr(i).Trim
                If item.Length > 0 Then
                    Dim row As DataRow = listTbl.NewRow
                    row("Item1") = item
                    listTbl.Rows.Add(row)
                End If
            Next

            ' Column 0 is passed because the table built here has only the Item1 column.
            result = ShowListGrid(listTbl, selectedItem, prompt, sortList, 0)

        Catch ex As Exception
            ' Any failure is logged and the method returns "", the same value as a cancel.
            gLogs.WriteErrorLog(_myName & "ShowListGrid:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            listTbl = Nothing
            listItemArr = Nothing
        End Try
        Return result
    End Function

    Friend Function ShowListGrid(ByVal thisList As ArrayList, ByVal selectedItem As String, ByVal prompt As String, Optional ByVal sortList As Boolean = False) As String
        Dim result As String = ""
        Dim listTbl As DataTable = Nothing

        Try
            listTbl = mData.CreateEmptyTable("Item1", mData.FLDTYPE_VARCHAR, "GridTable", False)
            If listTbl Is Nothing Then Exit Try

            ' Each element is converted with ToString before trimming, so non-string items show as
            ' their text, and blank ones are skipped.
            For i = 0 To thisList.Count - 1
                Dim item As String = thisList(i).ToString.Trim
                If item.Length > 0 Then
                    Dim row As DataRow = listTbl.NewRow
                    row("Item1") = item
                    listTbl.Rows.Add(row)
                End If
            Next

            result = ShowListGrid(listTbl, selectedItem, prompt, sortList, 0)

        Catch ex As Exception
            gLogs.WriteErrorLog(_myName & "ShowListGrid:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            listTbl = Nothing
        End Try
        Return result
    End Function

    ''' <summary>
    ''' The caller's selectedItem becomes _selectedItem, but the result is only read after an OK,
    ''' and every OK path overwrites it in ValidateListSelection.
    ''' </summary>
    Friend Function ShowListGrid(ByRef listTbl As DataTable, ByVal selectedItem As String, ByVal prompt As String, Optional ByVal sortList As Boolean = False, Optional ByVal columnIdx As Integer = 0) As String
        Dim result As String = ""
        Dim j As Integer = 0

        _selectedItem = selectedItem     ' default return value
        _allowEnterToCloseForm = False
        _isClosing = False

        Try
            _myName = "ListGrid"

            ' SetupDataGrid runs first, and the settings below override some of it, such as
            ' MultiSelect, so only one row can be selected.
            SetupDataGrid()

            With DataGridView1
                .MultiSelect = False
                .Columns.Clear()
                .DefaultCellStyle.WrapMode = DataGridViewTriState.False
                .SuspendLayout()

                ' When listTbl is Nothing, no columns are generated, so Columns(columnIdx) below
                ' throws. The Catch then logs the error and the method returns "".
                If listTbl IsNot Nothing Then
                    Dim view As DataView = listTbl.DefaultView
                    .AutoGenerateColumns = True
                    If sortList = True Then
                        Dim columnName As String = listTbl.Columns(columnIdx).ColumnName
                        ' Sorting is applied to the table's DefaultView, so the sort order stays
                        ' on that view after the dialog closes.
                        view.Sort = columnName & " ASC"
                    End If
                    .DataSource = view
                    .AutoGenerateColumns = False
                End If

                ' Only the column at columnIdx gets the prompt as its header and fills the width;
                ' other columns keep the generated header and size.
                .Columns(columnIdx).HeaderText = prompt
                .Columns(columnIdx).HeaderCell.Style.Font = New Drawing.Font(Me.Font.Name, 9, FontStyle.Bold)
                .Columns(columnIdx).AutoSizeMode = DataGridViewAutoSizeColumnMode.Fill
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.AllCells
                ' Wrapping is turned on after the data is bound, and rows auto-size to fit all
                ' cells, so long items grow taller instead of being cut off.
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .AutoSize = True

                .ResumeLayout()
                .Refresh()
            End With

            gForms.LocateMe(Me, False, "", False, False)
            Me.BringToFront()

            ' ShowDialog blocks until a handler sets DialogResult; only OK copies the chosen row
            ' into the result.
            If ShowDialog() = DialogResult.OK Then result = _selectedItem

            ' The form position is saved after the dialog closes, paired with LocateMe above.
            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            result = ""
            gLogs.WriteErrorLog(_myName & "ShowListGrid:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
        Return result
    End Function

    Private Sub SetupDataGrid()
        Dim j = 0

        Try
            'reflection magic allows us to set DoubleBuffered property of the DataGridView to true  
            'https://social.msdn.microsoft.com/Forums/en-US/05c74b08-113b-427d-9c6f-21c9fc847dbb/flicker-when-vertically-scrolling-net-40-datagridview?forum=winformsdatacontrols
            Dim dataGridViewType As Type = DataGridView1.GetType()
            ' DoubleBuffered is a protected property of the grid, so it is reached through
            ' reflection with NonPublic binding to reduce flicker while scrolling.
            Dim pi As System.Reflection.PropertyInfo = dataGridViewType.GetProperty("DoubleBuffered", Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic)
            pi.SetValue(DataGridView1, True, Nothing)

            With DataGridView1
                .Visible = True
                .ReadOnly = True
                .EnableHeadersVisualStyles = False
                .DataBindings.DefaultDataSourceUpdateMode = DataSourceUpdateMode.Never
                .VirtualMode = True
                .AllowUserToAddRows = False
                .AllowUserToDeleteRows = False
                .AllowUserToOrderColumns = False
                .AllowUserToResizeColumns = True
                .AllowUserToResizeRows = True
                .AutoGenerateColumns = True
                .CellBorderStyle = DataGridViewCellBorderStyle.RaisedHorizontal
                .ClipboardCopyMode = DataGridViewClipboardCopyMode.EnableAlwaysIncludeHeaderText
                .ScrollBars = ScrollBars.Both
                .SelectionMode = DataGridViewSelectionMode.FullRowSelect
                .EditMode = DataGridViewEditMode.EditProgrammatically
                ' ShowListGrid sets MultiSelect back to False after this method runs.
                .MultiSelect = True
                .Enabled = True
                .ColumnHeadersVisible = True
                .RowHeadersVisible = False
                .Columns.Clear()
                .DefaultCellStyle.WrapMode = DataGridViewTriState.False
                .ColumnHeadersDefaultCellStyle.WrapMode = DataGridViewTriState.True
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.None
                .AutoSizeRowsMode = DataGridViewAutoSizeRowsMode.None
                .ColumnHeadersHeightSizeMode = DataGridViewColumnHeadersHeightSizeMode.AutoSize
                .DefaultCellStyle.Font = New Drawing.Font("Arial", 9, FontStyle.Regular)
                .ColumnHeadersDefaultCellStyle.Font = New Drawing.Font("Arial", 9, FontStyle.Regular)
                .DefaultCellStyle.ForeColor = Color.Black
                .DefaultCellStyle.BackColor = Color.White
                .DefaultCellStyle.SelectionBackColor = gPrefs.PrefGridSelectionColor
                .DefaultCellStyle.SelectionForeColor = Color.Black
                ' The handler is added on each call, so this method is called once per dialog
                ' showing.
                AddHandler .DoubleClick, AddressOf DataGridViewDoubleClick

                .BackgroundColor = gPrefs.PrefFormBackColor
                .Visible = True
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' A double-click makes the same selection as OK and closes the dialog if a row is selected.
    ''' </summary>
    Private Sub DataGridViewDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)
        ValidateListSelection()
    End Sub

    Private Sub ValidateListSelection()
        Dim j As Integer = 0

        Try
            With DataGridView1
                ' FullRowSelect makes a selected cell count as a selected row, and only
                ' SelectedRows(0) is read.
                Dim count As Integer = .SelectedRows.Count

                If count > 0 Then
                    If .Columns.Count = 1 Then
                        ' With one column, the cell text is returned as it stands.
                        _selectedItem = .SelectedRows(0).Cells(0).Value.ToString
                    Else
                        _selectedItem = ""
                        For j = 0 To .Columns.Count - 1
                            ' With several columns, the cell values are joined with "|". For
                            ' example, "x" and "y" give "x|y|", and the trim gives "x|y". A
                            ' trailing empty cell gives "x||", which also trims to "x".
                            _selectedItem &= .SelectedRows(0).Cells(j).Value.ToString & "|"
                        Next
                        _selectedItem = _selectedItem.TrimEnd("|")
                    End If
                    ' Setting DialogResult on the modal form closes it, and ShowDialog in
                    ' ShowListGrid then returns OK.
                    DialogResult = Windows.Forms.DialogResult.OK
                Else
                    ' With no row selected, a message is shown and the dialog stays open.
                    MessageBox.Show("Select an item from the list.", "More Info Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' ValidateInput calls ValidateListSelection, which closes the dialog with OK itself
            ' when a row is selected.
            If ValidateInput() Then
                _isClosing = True
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' Errors are ignored so that Cancel always sets DialogResult, which makes ShowListGrid
        ' return "".
        On Error Resume Next

        _isClosing = True
        DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Function ValidateInput() As Boolean
        Dim result As Boolean = False

        Try
            ' Exceptions inside ValidateListSelection are caught and logged there, so this Catch
            ' only sees errors raised outside that handler.
            ValidateListSelection()
        Catch e As Exception
            result = False
            gLogs.WriteToLog(e, False, "")
        End Try
        Return result
    End Function
End Class
