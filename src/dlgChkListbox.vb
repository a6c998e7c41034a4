' Shows a modal checked-list dialog where the user ticks items taken from a DataTable column, a
' list or a string array, and returns the ticked texts as an ArrayList. Each ShowCheckListBox
' overload fills CheckedListBox1, pre-checks the items found in the caller's selection, sets the
' title and shows the dialog. The string-array overload copies its array into a list and hands off
' to the ArrayList overload. OK runs through ValidateInput into ValidateCheckListSelection, which
' copies the checked texts into the shared _selectedList and sets DialogResult; the overload then
' returns that field. When the color button is shown, the first entry going in and coming out is a
' color as an ARGB integer string, held in _customColor.
Imports System.Collections
Imports System.Windows.Forms

Partial Friend Class dlgChkListbox

    Inherits baseDlg

    Private Const _delimPipe As String = "|"
    ''' <summary>
    ''' Holds the result of an OK close. It is filled only by ValidateCheckListSelection and
    ''' returned from each ShowCheckListBox overload on OK.
    ''' </summary>
    Private _selectedList As New ArrayList
    ''' <summary>
    ''' Back color of the list. It is seeded from a numeric first selected item, changed by
    ''' btnColor_Click, and added to the result as its ARGB string when the color button is visible.
    ''' </summary>
    Private _customColor As System.Drawing.Color = Drawing.Color.White

    ''' <summary>
    ''' Fills the list from column colIdx of dtTbl, or from "primary + delimiter + secondary" pairs
    ''' when colIdx2 is 0 or more. It returns the checked texts on OK, an empty list on cancel, or
    ''' selectedItems on error. Entries of selectedItems are rewritten in place, so the caller's
    ''' list holds the paired forms afterwards.
    ''' </summary>
    Friend Function ShowCheckListBox(ByRef dtTbl As DataTable, _
                                    selectedItems As ArrayList, _
                                    ByVal prompt As String, _
                                    ByVal colIdx As Integer, _
                                    Optional ByVal colIdx2 As Integer = -1, _
                                    Optional sortListBox As Boolean = False, _
                                    Optional multiColumnDelimiter As String = " ") _
                                    As ArrayList


        Dim retList As New ArrayList
        Dim colName As String = ""
        Dim idx As Integer = 0
        Dim idx2 As Integer = 0
        Dim tmpVal As String
        Dim tmpVal2 As String

        'ensure the selected all/none UI elements are visible
        btnAll.Visible = True
        btnNone.Visible = True
        sepCheck.Visible = True


        ' A null selection becomes a one-entry list whose blank entry is skipped by the length
        ' checks below, so the later loops need no null tests.
        If selectedItems Is Nothing Then
            selectedItems = New ArrayList
            selectedItems.Add("")
        End If

        Try
            _myName = "CheckedListBox"

            With Me.CheckedListBox1
                .Visible = True
                .CheckOnClick = True
                ' Sorted is set before items are added, so the check loop below, which walks
                ' .Items by index, follows the sorted order.
                .Sorted = sortListBox
                .Items.Clear()

                If (Not (dtTbl Is Nothing)) Then

                    ' Example: column "Site_Code" gives colName "Site Code", which is used to
                    ' label pairs whose primary value is blank.
                    colName = dtTbl.Columns.Item(colIdx).ColumnName.Replace("_", " ")

                    'build item list for ListBox
                    For idx = 0 To (dtTbl.Rows.Count - 1)
                        ' A row is skipped only when its primary value is blank and there is no
                        ' non-blank secondary value. Duplicate texts are dropped further down.
                        If (dtTbl.Rows(idx).Item(colIdx).ToString.Length > 0) OrElse _
                           ((colIdx2 > -1) AndAlso (dtTbl.Rows(idx).Item(colIdx2).ToString.Length > 0)) Then

                            tmpVal = dtTbl.Rows(idx).Item(colIdx).ToString
                            If (colIdx2 > -1) Then

                                'if the value is blank (None, no value, etc.) then put colname in there...
                                If (tmpVal.Length = 0) Then
                                    ' Example: a blank primary, secondary "A1" and delimiter " "
                                    ' give "No Site Code A1".
                                    tmpVal = "No " + colName
                                End If

                                tmpVal2 = dtTbl.Rows(idx).Item(colIdx2).ToString
                                tmpVal = tmpVal + multiColumnDelimiter + tmpVal2

                                'if not in selectedItems, and the code is, then replace it with the name/code pair
                                If (Not selectedItems.Contains(tmpVal)) Then

                                    'if the selection contains just the code, then replace it 
                                    If (selectedItems.Contains(tmpVal2)) Then

                                        'replace the coded value with the name/code pair so it will be selected
                                        For idx2 = 0 To (selectedItems.Count - 1)
                                            ' Only the first entry equal to the bare code is
                                            ' replaced. Later duplicates stay as plain codes and
                                            ' get prefixed in the next loop.
                                            If (selectedItems(idx2).ToString = tmpVal2) Then
                                                selectedItems(idx2) = tmpVal
                                                Exit For
                                            End If
                                        Next

                                    End If

                                End If

                            End If

                            'add the value into the list if not already there
                            If (Not .Items.Contains(tmpVal)) Then
                                .Items.Add(tmpVal)
                            End If

                        End If
                    Next

                    'now verify that all selectedItems are in the list... can have them from above if they were an "other", etc.
                    For idx = 0 To (selectedItems.Count - 1)
                        ' Selected values absent from the table are still listed and checked, so
                        ' confirming the dialog does not drop them.
                        tmpVal = selectedItems(idx).ToString
                        If (tmpVal.Length > 0) Then
                            If (colIdx2 > -1) Then
                                'if we were passed in a list with column names but we only have values,
                                'then add the column name to the front
                                If (Not tmpVal.Contains(multiColumnDelimiter)) Then
                                    ' Example: "B2" becomes "No Site Code B2" and is stored back
                                    ' into selectedItems so the check loop below finds it.
                                    tmpVal = "No " + colName + multiColumnDelimiter + tmpVal
                                    selectedItems(idx) = tmpVal
                                End If
                            End If
                            'and add it to the listbox
                            If (Not .Items.Contains(tmpVal)) Then
                                .Items.Add(tmpVal)
                            End If

                        End If
                    Next


                    'do the selections
                    For idx = 0 To (.Items.Count - 1)

                        tmpVal = .Items(idx).ToString

                        If (selectedItems.Contains(tmpVal)) Then
                            .SetItemChecked(idx, True)
                        End If
                    Next


                End If
            End With

            If (prompt.Length > 0) Then
                Me.Text = prompt
            Else
                Me.Text = "Click to select an item"
            End If

            LocateMe(Me, False, "", False, False)
            Me.BringToFront()

            ' On cancel, retList stays the empty list created at the top.
            If (Me.ShowDialog() = DialogResult.OK) Then
                retList = _selectedList
            Else
                If (_selectedList Is Nothing) Then
                    _selectedList = New ArrayList
                    _selectedList.Clear()
                End If
            End If

            LocateMeSave(Me, "")

        Catch ex As Exception
            ' On error the caller gets its own selection back, including any entries rewritten
            ' above.
            retList = selectedItems
            WriteErrorLog(_myName + "ShowCheckListBox:" + ControlChars.CrLf _
                          + ex.Message, ex.ToString(), True)
        End Try


        Return retList


    End Function

    ''' <summary>
    ''' Fills the list from the non-blank texts of listItems, checks those found in selectedItems,
    ''' and returns the checked texts on OK. On cancel it returns an empty list unless
    ''' returnOrigListOnCancel asks for selectedItems.
    ''' </summary>
    Friend Function ShowCheckListBox(ByVal listItems As ArrayList, _
                                    ByVal selectedItems As ArrayList, _
                                    ByVal prompt As String, _
                                    Optional ByVal returnOrigListOnCancel As Boolean = False, _
                                    Optional useScriptFont As Boolean = False, 
                                    Optional ByVal showColorBtn As Boolean = False) _
                                    As ArrayList

        Dim retList As New ArrayList
        Dim idx As Integer = 0
        ' retList is the caller's own list, so clearing it on error below empties the
        ' caller's selectedItems too.
        retList = selectedItems

        Try
            _myName = "CheckedListBox"

            'ensure the selected all/none UI elements are visible
            btnAll.Visible = True
            btnNone.Visible = True
            sepCheck.Visible = True

            btnColor.Visible = showColorBtn
            sepColor.Visible = showColorBtn


            With Me.CheckedListBox1

                If ( useScriptFont ) Then
                    .Font = New System.Drawing.Font("Courier New", 9, FontStyle.Regular )
                    .ForeColor = System.Drawing.Color.MediumBlue
                End If

                .Visible = True
                .CheckOnClick = True
                .Items.Clear()

                ' A null listItems throws here and ends in the catch below.
                For idx = 0 To (listItems.Count - 1)
                    If (listItems(idx).ToString.Length > 0) Then
                        .Items.Add(listItems(idx).ToString)
                    End If
                Next

                If (Not (selectedItems Is Nothing)) Then
                    If (selectedItems.Count > 0) Then

                        If (showColorBtn) Then
                            ' With the color button shown, a numeric first selected entry is read
                            ' as an ARGB value. The items are still matched against the whole
                            ' selection afterwards.
                            If (IsNumeric(selectedItems(0).ToString)) Then
                                _customColor = Drawing.Color.FromArgb(CType(selectedItems(0), Integer))
                                .BackColor = _customColor
                            End If
                        End If

                        For idx = 0 To (.Items.Count - 1)
                            If (selectedItems.Contains(.Items(idx).ToString)) Then
                                .SetItemChecked(idx, True)
                            End If
                        Next
                    End If
                End If

            End With

            If (prompt.Length > 0) Then
                Me.Text = prompt
            Else
                Me.Text = "Click to select an item"
            End If

            LocateMe(Me, False, "", False, False)
            Me.BringToFront()

            If (Me.ShowDialog() = DialogResult.OK) Then
                retList = _selectedList
            Else
                If (retList Is Nothing) Then
                    retList = New ArrayList
                End If

                ' Example: cancel with returnOrigListOnCancel False returns a new empty list. With
                ' True it returns selectedItems, or an empty list when that was null.
                If (Not returnOrigListOnCancel) Then
                    retList = New ArrayList
                End If
            End If

            LocateMeSave(Me, "")

        Catch ex As Exception
            If (retList Is Nothing) Then
                retList = New ArrayList
            End If
            retList.Clear()
            WriteErrorLog(_myName + "ShowCheckListBox:" + ControlChars.CrLf _
                          + ex.Message, ex.ToString(), True)
        End Try

        Return retList

    End Function

    ''' <summary>
    ''' Copies the array into a temporary ArrayList and passes everything on to the ArrayList
    ''' overload. A null array shows an empty list.
    ''' </summary>
    Friend Function ShowCheckListBox(ByVal listAry As String(), ByVal selectedItems As ArrayList, ByVal prompt As String, _
    Optional ByVal returnOrigListOnCancel As Boolean = False, Optional useScriptFont As Boolean = False, _
    Optional ByVal showColorBtn As Boolean = False) As ArrayList

        Dim retList As New ArrayList
        Dim listItems As New ArrayList
        Dim idx As Integer = 0


        Try

            If (Not listAry Is Nothing) Then
                For idx = 0 To listAry.GetUpperBound(0)
                    listItems.Add(listAry(idx))
                Next
            End If

            ' The called overload copies each text into the list box, so clearing listItems in
            ' Finally touches neither the shown items nor the result.
            retList = ShowCheckListBox(listItems, selectedItems, prompt, returnOrigListOnCancel, useScriptFont, showColorBtn)


        Catch ex As Exception
            WriteToLog(ex, False, "")
        Finally
            listItems.Clear()
            listItems = Nothing
        End Try

        ' If anything throws, the empty list from the declaration is returned.
        Return retList

    End Function

    ''' <summary>
    ''' Builds the OK result. With at least one item checked, it appends the color (when shown) and
    ''' then each checked text in list order, and sets DialogResult to OK, which closes the modal
    ''' dialog. With none checked it asks first, and answering No exits with DialogResult unset, so
    ''' the dialog stays open.
    ''' </summary>
    Private Sub ValidateCheckListSelection()

        Dim idx As Integer = 0

        Try

            With Me.CheckedListBox1
                If (.CheckedItems.Count > 0) Then

                    If (btnColor.Visible) Then
                        ' The color goes first so callers can read it at index 0, the same place
                        ' the ArrayList overload reads it from selectedItems.
                        _selectedList.Add(_customColor.ToArgb.ToString)
                    End If

                    For idx = 0 To (.CheckedItems.Count - 1)
                        _selectedList.Add(.CheckedItems(idx).ToString)
                    Next

                    Me.DialogResult = Windows.Forms.DialogResult.OK

                Else
                    'if there are no items checked let's make sure they want none
                    If (MessageBox.Show("There are NO items checked... are you sure this is what you want?", _
                                        "No Items?", _
                                        MessageBoxButtons.YesNo, _
                                        MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes) Then

                        ' For a confirmed empty selection, the result is cleared and the dialog
                        ' closes with OK, so the caller gets an empty list rather than the cancel
                        ' result.
                        _selectedList.Clear()
                        Me.DialogResult = Windows.Forms.DialogResult.OK
                    Else
                        'do nothing
                        Exit Sub

                    End If

                End If

            End With

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try


    End Sub

    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        On Error Resume Next
        SelectItemsInCheckedListBox(True)

    End Sub

    Private Sub btnNone_Click(sender As Object, e As EventArgs) Handles btnNone.Click
        On Error Resume Next
        SelectItemsInCheckedListBox(False)

    End Sub

    ''' <summary>
    ''' Sets every item to the given checked state. It is shared by the All and None buttons.
    ''' </summary>
    Private Sub SelectItemsInCheckedListBox(ByVal selectAll As Boolean)

        Dim idx As Integer = 0
        Try
            With Me.CheckedListBox1
                For idx = 0 To (.Items.Count - 1)
                    .SetItemChecked(idx, selectAll)
                Next
            End With

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnColor_Click(sender As Object, e As EventArgs) Handles btnColor.Click
        ' The chosen color is kept and shown at once. It reaches the result only if the user then
        ' closes with OK.
        _customColor = gDialogs.ShowColorDialog(_customColor, True)
        Me.CheckedListBox1.BackColor = _customColor
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click

        Try
            If (ValidateInput()) Then
                _isClosing = True
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        On Error Resume Next
        _isClosing = True
        ' Cancel leaves _selectedList untouched, and each overload returns its own cancel result
        ' instead of that list.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel

    End Sub

    ''' <summary>
    ''' The OK close happens inside ValidateCheckListSelection, which sets DialogResult itself. This
    ''' function returns retVal, which stays False on both paths.
    ''' </summary>
    Private Function ValidateInput() As Boolean

        Dim retVal As Boolean = False

        Try
            ValidateCheckListSelection()

        Catch ex As Exception
            retVal = False
            WriteToLog(ex, False, "")
        End Try


        Return retVal
    End Function

End Class
