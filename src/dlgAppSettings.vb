''' <summary>
''' A modal editor for a list of strings. One ShowAppSettingsList overload loads the list from a
''' custom setting keyed by table and field, and the other takes it from the caller's ArrayList.
''' Either one fills ListBox1 without blanks or repeats, shows the dialog, and on OK reads the box
''' back in display order. While the dialog is open, the button handlers add, delete, reorder, sort,
''' clear, copy, paste and merge in values read from the named table field. The _tableName and
''' _fieldName fields are set before ShowDialog so the lookup button can use them, and _lastEntry
''' carries the last added item back to the first overload.
''' </summary>
Friend Class dlgAppSettings
    Inherits baseDlg
    ''' <summary>
    ''' Set by whichever ShowAppSettingsList overload runs, before the dialog is shown; read by
    ''' btnLookup_Click and by the save in the first overload.
    ''' </summary>
    Dim _tableName As String = ""
    Dim _fieldName As String = ""
    ''' <summary>
    ''' Holds the most recent item accepted by btnAdd_Click. It is cleared only when saving fails,
    ''' so on a reused instance it keeps its value between calls.
    ''' </summary>
    Dim _lastEntry As String = ""

    ''' <summary>
    ''' Add and remove elements from a listbox and return the resulting list when dialog is closed
    ''' </summary>
    ''' <param name="selectedEntry">String parameter that is modified by entry selected from list (pass empty string if not needed)</param>
    ''' <param name="tableName">Name of the table in the database</param>
    ''' <param name="fieldName">Name of the field in the database</param>
    ''' <returns>The list of entries; Nothing on errors</returns>
    Friend Function ShowAppSettingsList(ByRef selectedEntry As String, ByVal tableName As String, ByVal fieldName As String) As ArrayList
        ' The code passed to SysSaveCustomSetting when the user presses OK.
        Dim settingCode As String = LKUP_FILLIST

        Dim returnList As New ArrayList
        Dim ndx As Integer = 0
        ' Both inherited flags are reset for each showing; btnOK_Click and btnCancel_Click set
        ' _isClosing to True.
        _allowEnterToCloseForm = False
        _isClosing = False
        Try
            _myName = "AppSettingsListBox."
            _tableName = tableName
            _fieldName = fieldName
            ' The stored list may come back as Nothing, which leaves the list box empty.
            returnList = SysLookupsCustomSetting(LKUP_FILLIST, _tableName, fieldName)
            With ListBox1
                .Visible = True
                .Sorted = False
                .Items.Clear()
                If returnList IsNot Nothing Then
                    For ndx = 0 To returnList.Count - 1
                        Dim newItem As String = returnList(ndx).ToString
                        ' Blank entries and repeats are dropped, and first-seen order is kept: a
                        ' stored list a, "", a, b shows as a, b. A Nothing element makes ToString
                        ' throw, so the Catch returns Nothing.
                        If newItem.Length > 0 And Not (.Items.Contains(newItem)) Then .Items.Add(newItem)
                    Next
                End If
            End With

            ' LocateMe runs before showing and LocateMeSave after closing; LocateMeSave runs
            ' whether the user pressed OK or cancelled.
            LocateMe(Me, False, "", False, False)
            Me.BringToFront()
            ' ShowDialog blocks until a button sets DialogResult. If the result is not OK, the
            ' caller gets the list loaded from storage and selectedEntry is left unchanged.
            If Me.ShowDialog = DialogResult.OK Then
                'load whatever changes were applied
                returnList = New ArrayList
                ' The box is read back in its current order, so moves and sorts made in the dialog
                ' are what gets saved.
                With ListBox1
                    For ndx = 0 To .Items.Count - 1
                        returnList.Add(.Items(ndx).ToString)
                    Next
                End With
                ' When the save reports failure, the caller gets the stored list re-read instead
                ' of the edited one. _lastEntry is cleared so no added item is reported as
                ' selected.
                If Not (SysSaveCustomSetting(settingCode, _tableName, _fieldName, "", returnList)) Then
                    returnList = SysLookupsCustomSetting(gBase.LKUP_FILLIST, _tableName, fieldName)
                    _lastEntry = ""
                End If
                ' selectedEntry becomes the last value added through Add while this instance has
                ' been in use, or "" if none was added or it is not in the returned list.
                If returnList IsNot Nothing AndAlso returnList.Contains(_lastEntry) Then selectedEntry = _lastEntry Else selectedEntry = ""
            End If
            LocateMeSave(Me, "")

        Catch ex As Exception
            ' Any exception gives Nothing, and selectedEntry keeps its incoming value.
            returnList = Nothing
            WriteErrorLog(_myName & "ShowAppSettingsList:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
        Return returnList
    End Function

    ''' <summary>
    ''' Edits the caller's list instead of stored settings and saves nothing. Returns True only when
    ''' the dialog closes with OK.
    ''' </summary>
    Friend Function ShowAppSettingsList(ByRef thisList As ArrayList, ByVal tableName As String, ByVal fieldName As String) As Boolean
        Dim returnThat As Boolean = False
        Dim ndx As Integer = 0
        _allowEnterToCloseForm = False
        _isClosing = False

        ' Set outside the Try so btnLookup_Click can use them even though nothing here reads
        ' storage.
        _tableName = tableName
        _fieldName = fieldName
        Try
            _myName = "AppSettingsListBox."
            With ListBox1
                .Visible = True
                .Sorted = False
                .Items.Clear()
                If thisList IsNot Nothing Then
                    For ndx = 0 To thisList.Count - 1
                        Dim newItem As String = thisList(ndx).ToString
                        If newItem.Length > 0 And Not (.Items.Contains(newItem)) Then
                            .Items.Add(newItem)
                        End If
                    Next
                End If
            End With

            LocateMe(Me, False, "", False, False)
            Me.BringToFront()
            If Me.ShowDialog = DialogResult.OK Then
                'load whatever changes were applied
                If thisList Is Nothing Then thisList = New ArrayList Else thisList.Clear()
                With ListBox1
                    For ndx = 0 To .Items.Count - 1
                        thisList.Add(.Items(ndx).ToString)
                    Next
                End With
                returnThat = True
            End If

            LocateMeSave(Me, "")
        Catch ex As Exception
            returnThat = False
            WriteErrorLog(_myName & "ShowAppSettingsList:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
        Return returnThat
    End Function

    ''' <summary>
    ''' This SQL reads the distinct values associated with this field; it adds anything in this field to the list
    ''' </summary>
    Private Sub btnLookup_Click(sender As System.Object, e As System.EventArgs) Handles btnLookup.Click
        Dim thisList As ArrayList = Nothing
        Try
            If MessageBox.Show("This will read existing values for this field (" & _fieldName & ") from the table " & _tableName & ", and add any values not already in this list." &
                               " Do you want to continue?", "Continue?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                ' Uses the table and field set by the show method. New values are appended after
                ' the existing items, so the current order is kept.
                thisList = ReadFieldList(_tableName, _fieldName, mData.FILTER_ACTIVE, "", False, False)
                If thisList IsNot Nothing Then
                    If thisList.Count > 0 Then
                        Dim ndx As Integer = 0
                        With ListBox1
                            For ndx = 0 To thisList.Count - 1
                                Dim newItem As String = thisList(ndx).ToString
                                If newItem.Length > 0 Then
                                    ' Items.Contains compares strings by value and case, so "Red"
                                    ' and "red" can both be present.
                                    If Not (.Items.Contains(newItem)) Then .Items.Add(newItem)
                                End If
                            Next
                        End With
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            thisList = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Moves the selected item upward in the list
    ''' </summary>
    Private Sub btnUp_Click(sender As System.Object, e As System.EventArgs) Handles btnUp.Click
        MoveItemUpOrDown(True)
    End Sub

    ''' <summary>
    ''' moves the selected item downward in the list
    ''' </summary>
    Private Sub btnDown_Click(sender As System.Object, e As System.EventArgs) Handles btnDown.Click
        MoveItemUpOrDown(False)
    End Sub
    ''' <summary>
    ''' Swaps the selected item with its neighbour and moves the selection with it, so repeated
    ''' clicks keep moving the same item. With a, b, c and b selected, moving up gives b, a, c with
    ''' index 0 selected.
    ''' </summary>
    Private Sub MoveItemUpOrDown(moveUp As Boolean)
        Try
            With ListBox1
                Dim ndx As Integer = .SelectedIndex
                If ndx > -1 Then
                    ' Sorted is turned off so the manual order set by the swap holds.
                    .Sorted = False
                    If moveUp Then
                        ' At either end of the list the click does nothing. With no selection
                        ' (-1), nothing happens either.
                        If ndx = 0 Then Exit Sub
                        ' CType to String holds because every path that fills the box adds
                        ' strings.
                        Dim current As String = CType(.Items(ndx), String)
                        Dim previous As String = CType(.Items(ndx - 1), String)
                        .Items(ndx) = previous
                        .Items(ndx - 1) = current
                        .SelectedIndex = ndx - 1
                    Else
                        If ndx = .Items.Count - 1 Then Exit Sub
                        Dim current As String = CType(.Items(ndx), String)
                        Dim following As String = CType(.Items(ndx + 1), String)
                        .Items(ndx) = following
                        .Items(ndx + 1) = current
                        .SelectedIndex = ndx + 1
                    End If
                End If
            End With
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds an item to the list if it is not already there
    ''' </summary>
    Private Sub btnAdd_Click(sender As System.Object, e As System.EventArgs) Handles btnAdd.Click
        ' InputBox returns an empty string when cancelled, so cancelling adds nothing. Text is not
        ' trimmed, so " a" and "a" are different items.
        Dim newItem As String = InputBox("Enter a New Item", "Add Item to List")
        Try
            If newItem.Length > 0 Then
                With ListBox1
                    If Not (.Items.Contains(newItem)) Then
                        .Items.Add(newItem)
                        ' Recorded only when the item is actually added. A duplicate entry leaves
                        ' the previous _lastEntry in place.
                        _lastEntry = newItem
                    End If
                End With
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected item from the listbox
    ''' </summary>
    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) Handles btnDelete.Click
        Try
            With ListBox1
                If .SelectedIndex > -1 Then
                    ' _lastEntry is not touched here. If the deleted item was the last one added,
                    ' it is no longer in the list, so the first overload reports an empty
                    ' selectedEntry.
                    .Items.RemoveAt(.SelectedIndex)
                End If
            End With
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' copy the listbox elements to a string, then copy that string to the clipboard
    ''' </summary>
    Private Sub btnCopy_Click(sender As System.Object, e As System.EventArgs) Handles btnCopy.Click
        Dim currentLine As Integer = 0
        Try
            With ListBox1
                Dim theLines As String = ""
                For currentLine = 0 To .Items.Count - 1
                    ' Items are joined with "|", the trailing "|" is trimmed, and the rest become
                    ' CRLF line breaks: a, b becomes "a|b|", then "a|b", then a and b on separate
                    ' lines.
                    theLines = theLines & .Items(currentLine).ToString & "|"
                Next
                theLines = theLines.TrimEnd("|")
                theLines = theLines.Replace("|", vbCrLf)
                ' With an empty list the text is empty and Clipboard.SetText raises an exception,
                ' which the Catch logs.
                Clipboard.SetText(theLines)
            End With
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' pastes contents of clipboard into listbox after existing contents, skipping duplicates
    ''' </summary>
    Private Sub btnPaste_Click(sender As System.Object, e As System.EventArgs) Handles btnPaste.Click
        Dim pastedLines As String
        Dim masterList As New List(Of String)

        Dim currentLine As Integer = 0
        Dim newLine As String = ""
        Try
            With ListBox1
                For currentLine = 0 To .Items.Count - 1
                    newLine = .Items(currentLine).ToString
                    masterList.Add(newLine)
                Next
                ' GetText returns an empty string when the clipboard holds no text, in which case
                ' the box is rebuilt unchanged.
                pastedLines = Clipboard.GetText()
                If pastedLines.Length > 0 Then
                    ' Lines are split at CR and at LF, so CRLF, CR-only and LF-only
                    ' line ends give one entry per line.
                    Dim theseLines() As String = pastedLines.Split(New Char() {ControlChars.Cr, ControlChars.Lf})
                    For currentLine = 0 To theseLines.GetUpperBound(0)
                        ' A CRLF ending splits into a piece ending at CR plus an empty piece. For
                        ' "a" CRLF "b" the pieces are a, "" and b, and the empty one is skipped by
                        ' the length check. Trim also drops surrounding spaces.
                        theseLines(currentLine) = theseLines(currentLine).Replace(ControlChars.Lf, "").Trim
                        If theseLines(currentLine).Length > 0 Then
                            ' masterList grows as lines are accepted, so repeats inside the pasted
                            ' text are skipped as well as ones already in the box.
                            If Not (masterList.Contains(theseLines(currentLine))) Then
                                masterList.Add(theseLines(currentLine))
                            End If
                        End If
                    Next
                End If
                ' Rebuilding the box keeps existing items first, followed by new pasted lines in
                ' clipboard order.
                .Items.Clear()
                For currentLine = 0 To masterList.Count - 1
                    .Items.Add(masterList(currentLine))
                Next
            End With
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            masterList = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' alphabetical sort
    ''' </summary>
    Private Sub btnSort_Click(sender As System.Object, e As System.EventArgs) Handles btnSort.Click
        Dim masterList As New List(Of String)
        Dim currentLine As Integer = 0
        Try
            With ListBox1
                For currentLine = 0 To .Items.Count - 1
                    masterList.Add(.Items(currentLine).ToString)
                Next
                ' Sorts with the default string comparer. ListBox1.Sorted stays False, so items
                ' added later are appended rather than placed in order.
                masterList.Sort()
                .Items.Clear()
                For currentLine = 0 To masterList.Count - 1
                    .Items.Add(masterList(currentLine))
                Next
            End With
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            masterList = Nothing
        End Try
    End Sub

    Private Sub btnClear_Click(sender As System.Object, e As System.EventArgs) Handles btnClear.Click
        On Error Resume Next
        ' After clearing, pressing OK in the first overload saves an empty list.
        If MessageBox.Show("Do you want to remove all the entries in this list?", "Clear List?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            ListBox1.Items.Clear()
        End If
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        'validate the form
        Try
            ' ValidateInput decides whether OK may close the dialog; when it returns False the
            ' dialog stays open.
            If ValidateInput() Then
                _isClosing = True
                ' Setting DialogResult on the modal form closes it, and ShowDialog then returns OK
                ' to the show method.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        On Error Resume Next
        _isClosing = True
        ' Closes the dialog with Cancel, so neither overload copies the box back.
        DialogResult = DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' This function returns true if the form passes validation (ie is OK to be closed), else false
    ''' </summary>
    ''' <returns>True if it's OK to close the form, false if not</returns>
    Private Function ValidateInput() As Boolean
        ' As written it returns True in every case, so OK always closes the dialog.
        Dim returnThat As Boolean = False
        Try
            returnThat = True
        Catch ex As Exception
            returnThat = False
            WriteToLog(ex, False, "")
        End Try
        Return returnThat
    End Function

End Class
