''' <summary>
''' Lets the user set up a field update between two tables. Key pairs in lstMatch decide which
''' records match, and "target=source" items in lstTarget decide which fields are copied.
''' ShowUpdateFieldOptions fills the combos and lists from the caller's field lists and from user
''' preferences saved under the target table name, then shows the dialog modally. On OK it calls
''' SaveSettings, which rebuilds _keyValues and _updateList from the lists, stores them with the
''' filters, and copies them back into the caller's ByRef arguments. The button handlers switch
''' lstTarget items between the "field" and "field=source" forms, the same settings can go to or
''' come from a "Label: value" text file, and ShowMatchedCount recounts connections after each
''' change.
''' </summary>
Friend Class dlgUpdateFields
    Inherits baseDlg

    ''' <summary>
    ''' Scopes every preference read and write, and must equal the TableName line of a settings file
    ''' for LoadSettings to apply lines after it.
    ''' </summary>
    Dim _targetTable As String = ""
    Dim _sourceTable As String = ""
    Dim _sourceFilter As String = ""
    Dim _targetFilter As String = ""
    ''' <summary>
    ''' Working copy of key pairs in "target=source" form; seeded from the caller, rebuilt from
    ''' lstMatch by SaveSettings and replaced by LoadSettings.
    ''' </summary>
    Private _keyValues As List(Of String)
    ''' <summary>
    ''' Working copy of connected update fields, rebuilt from the "=" items of lstTarget by
    ''' SaveSettings and replaced by LoadSettings.
    ''' </summary>
    Private _updateList As List(Of String)

    'NOTE: keys can be duplicated but target flds can NOT be duplicated

    '*************************************************
    Friend Function ShowUpdateFieldOptions(ByRef targetFlds As List(Of String), ByRef sourceFlds As List(Of String), ByRef keyValues As List(Of String), ByRef updateList As List(Of String), _
    ByRef sourceFilter As String, ByRef targetFilter As String, ByRef updateEmptyFieldsOnly As Boolean, targetTable As String, sourceTable As String) As Boolean
        '*************************************************
        Dim okayPressed As Boolean = False
        Dim sDat As String = ""
        Dim i As Integer = 0

        ' Returns True whenever the dialog closes with OK, even if SaveSettings then fails; in
        ' that case the caller's lists, filters and flag are left unchanged. Cancel or any
        ' exception returns False.
        Try
            _myName = "UpdateFields."
            _allowEnterToCloseForm = False

            _targetTable = targetTable
            _sourceTable = sourceTable

            ' The caller's lists are copied rather than shared, so edits made in the dialog reach
            ' keyValues and updateList only after a successful OK.
            _keyValues = New List(Of String)
            For i = 0 To keyValues.Count - 1
                _keyValues.Add(keyValues(i))
            Next

            _updateList = New List(Of String)
            For i = 0 To updateList.Count - 1
                _updateList.Add(updateList(i))
            Next

            _backcolorDark = gPrefs.PrefFormBackColor
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable

            ' Both combos are sorted and feed btnMatchAdd; LoadSettings also checks saved key
            ' pairs against their items.
            With Me.cboTarget
                .Items.Clear()
                .Sorted = True
                For Each s As String In targetFlds
                    .Items.Add(s)
                Next
            End With
            gText.ComboboxSetDropDownWidth(Me.cboTarget)

            With Me.cboSource
                .Items.Clear()
                .Sorted = True
                For Each s As String In sourceFlds
                    .Items.Add(s)
                Next
            End With

            gText.ComboboxSetDropDownWidth(Me.cboSource)

            Dim updatefieldList As String() = Nothing

            ' Saved update mappings are one pipe-joined string such as "City=Town|Zip=PostCode",
            ' read per target table.
            sDat = gPrefs.UserPrefRead(_targetTable, "UpdateFieldOpt-FieldsToUpdate", False)

            'LOAD TARGET FIELDS
            If sDat.Length > 0 Then
                updatefieldList = sDat.Split("|")
            End If

            With Me.lstTarget
                .Items.Clear()
                .Sorted = True

                ' For each target field, the first saved entry starting with the field name plus
                ' "=" replaces the bare name. With targetFlds {"City","Zip"} and saved
                ' "City=Town", the list shows "City=Town" and "Zip". Saved entries for fields no
                ' longer in targetFlds are dropped, and the source side is not checked against
                ' sourceFlds here.
                For Each s As String In targetFlds
                    Dim isConnected As Boolean = False
                    If updatefieldList IsNot Nothing Then
                        For i = 0 To updatefieldList.GetUpperBound(0)
                            If updatefieldList(i).StartsWith(s & "=") Then
                                .Items.Add(updatefieldList(i))
                                isConnected = True
                                Exit For
                            End If
                        Next
                    End If
                    If isConnected = False Then
                        .Items.Add(s)
                    End If
                Next
            End With
            updatefieldList = Nothing

            'LOAD SOURCE FIELDS
            With Me.lstSource
                .Items.Clear()
                .Sorted = True

                For Each s As String In sourceFlds
                    .Items.Add(s)
                Next
            End With

            'LOAD MATCHING (KEY) FIELDS
            sDat = gPrefs.UserPrefRead(_targetTable, "UpdateFieldOpt-KeyValues", False)
            With Me.lstMatch
                .Items.Clear()
                ' Unsorted so key pairs keep the order in which they were saved or added.
                .Sorted = False

                If sDat.Length > 0 Then
                    Dim lst As String() = sDat.Split("|")
                    For i = 0 To lst.GetUpperBound(0)
                        .Items.Add(lst(i))
                    Next
                End If
            End With

            ' A filter passed in by the caller wins; an empty one falls back to the saved value,
            ' which is also written back into the ByRef parameter even if the user later cancels.
            If sourceFilter.Length = 0 Then
                sourceFilter = gPrefs.UserPrefRead(_targetTable, "UpdateFieldOpt-SourceFilter", False)
            End If

            Me.txtFilterSource.Text = sourceFilter

            If targetFilter.Length = 0 Then
                targetFilter = gPrefs.UserPrefRead(_targetTable, "UpdateFieldOpt-TargetFilter", False)
            End If
            Me.txtFilterTarget.Text = targetFilter

            ' The box starts checked if either the caller asked for it or the saved preference is
            ' exactly "Yes".
            Me.chkUpdateEmptyOnly.Checked = updateEmptyFieldsOnly OrElse gPrefs.UserPrefRead(_targetTable, "UpdateFieldOpt-UpdateEmpty", False) = "Yes"

            gForms.LocateMe(Me, False, "", False, False)
            ' Keeps the title bar reachable if the stored position is above the screen.
            If Me.Top < 0 Then Me.Top = 0

            _isLoaded = True
            If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then
                ' An empty file name makes SaveSettings write to preferences. It also rebuilds
                ' _keyValues and _updateList from the lists, which is why they are copied out only
                ' after it succeeds.
                If SaveSettings("") Then

                    'save the keys and update fields to the calling routine's
                    'variables in case they want them
                    keyValues.Clear()
                    For i = 0 To _keyValues.Count - 1
                        keyValues.Add(_keyValues(i))
                    Next

                    updateList.Clear()
                    For i = 0 To _updateList.Count - 1
                        updateList.Add(_updateList(i))
                    Next
                    sourceFilter = _sourceFilter
                    targetFilter = _targetFilter
                    updateEmptyFieldsOnly = Me.chkUpdateEmptyOnly.Checked
                End If
                okayPressed = True
            Else
                'not ok pressed
            End If
            gForms.LocateMeSave(Me, "")  'this sub will only save if form hasn't been moved

        Catch ex As Exception
            gLogs.WriteErrorLog("ShowUpdateFieldOptions" & vbCrLf &
               ex.Message & vbCrLf & ex.ToString, True, False)
            okayPressed = False
        End Try

        Return okayPressed
    End Function

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        gForms.LocateMeSave(Me, "")
    End Sub


    '***************************************************
    Private Function SaveSettings(Optional saveAsFileName As String = "") As Boolean
        '***************************************************
        Dim success As Boolean = True
        ' With an empty name the settings go to user preferences for the target table. Otherwise
        ' they go to a text file, one "Label: value" line each, in the form LoadSettings reads.
        ' Any exception is logged and returns False.
        Dim pipedItems As String = ""
        Dim updateEmpty As String = "No"
        Dim i As Integer = 0

        Try
            'fields to match the records to be updated on (together these fields must be a unique key)
            'fieldname = the field in this database
            'sourcefieldname = the field in another database to use to find the fieldname value
            pipedItems = ""
            _keyValues.Clear()
            With Me.lstMatch
                For i = 0 To .Items.Count - 1
                    _keyValues.Add(.Items(i).ToString)
                    pipedItems &= .Items(i).ToString & "|"
                Next
            End With
            ' Drops the trailing separator, e.g. "Id=Id|Code=Ref|" becomes "Id=Id|Code=Ref"; an
            ' empty lstMatch saves an empty string.
            pipedItems = pipedItems.TrimEnd("|")
            _sourceFilter = Me.txtFilterSource.Text
            _targetFilter = Me.txtFilterTarget.Text
            If Me.chkUpdateEmptyOnly.Checked = True Then
                updateEmpty = "Yes"
            End If

            If saveAsFileName.Length = 0 Then
                'write entries to database
                gPrefs.UserPrefSave(_targetTable, "UpdateFieldOpt-KeyValues", pipedItems, False)
                gPrefs.UserPrefSave(_targetTable, "UpdateFieldOpt-SourceFilter", _sourceFilter, False)
                gPrefs.UserPrefSave(_targetTable, "UpdateFieldOpt-TargetFilter", _targetFilter, False)
                gPrefs.UserPrefSave(_targetTable, "UpdateFieldOpt-UpdateEmpty", updateEmpty, False)
            Else
                'save as an external file
                If IO.File.Exists(saveAsFileName) Then
                    ' Deleting first makes the AppendAllText calls below build a fresh file rather
                    ' than add to an old one.
                    IO.File.Delete(saveAsFileName)
                End If
                IO.File.AppendAllText(saveAsFileName, "TableName: " & _targetTable & vbCrLf)
                IO.File.AppendAllText(saveAsFileName, "UpdateEmpty: " & updateEmpty & vbCrLf)
                IO.File.AppendAllText(saveAsFileName, "KeyValues: " & pipedItems & vbCrLf)
                IO.File.AppendAllText(saveAsFileName, "SourceFilter: " & _sourceFilter & vbCrLf)
                IO.File.AppendAllText(saveAsFileName, "TargetFilter: " & _targetFilter & vbCrLf)
            End If

            'write the fields to update
            pipedItems = ""
            _updateList.Clear()
            With Me.lstTarget
                For i = 0 To .Items.Count - 1
                    ' Only connected items, those holding "=", are update fields; bare names are
                    ' skipped.
                    If .Items(i).ToString.Contains("=") Then
                        _updateList.Add(.Items(i).ToString)
                        pipedItems &= .Items(i).ToString & "|"
                    End If
                Next
            End With
            ' Only the preference branch trims the final pipe. When the file is read back, the
            ' split yields a trailing empty entry, which matches no "field=" prefix and so changes
            ' nothing.
            If saveAsFileName.Length = 0 Then
                pipedItems = pipedItems.TrimEnd("|")
                gPrefs.UserPrefSave(_targetTable, "UpdateFieldOpt-FieldsToUpdate", pipedItems, False)
            Else
                IO.File.AppendAllText(saveAsFileName, "FieldsToUpdate: " & pipedItems & vbCrLf)
            End If

            success = True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            success = False
        End Try

        Return success
    End Function

    Private Sub btnSaveSettings_Click(sender As Object, e As EventArgs) Handles btnSaveSettings.Click
        ' An empty result means the save dialog was cancelled; the beep is the only sign that the
        ' file was written.
        Dim result As String = gDialogs.ShowSaveDialog("Save Settings As...", "*.txt", "", "", True, "")
        If result.Length = 0 Then
            Exit Sub
        End If
        If SaveSettings(result) = True Then
            Beep()
        End If
    End Sub

    Private Sub btnLoadSettings_Click(sender As Object, e As EventArgs) Handles btnLoadSettings.Click
        LoadSettings()
    End Sub

    Private Sub LoadSettings()
        ' Reads a file in the SaveSettings layout line by line. Lines are matched by prefix, so
        ' their order does not matter, and blank or unknown lines are ignored. A TableName line
        ' for another table stops reading there, but lines before it stay applied.
        Dim sFileName As String = gDialogs.ShowOpenDialog("Read Settings From...", "*.txt", "", False)
        Try
            If sFileName.Length > 0 Then
                'LOAD NEW LAYOUT FROM INPUT FILE
                Dim readfromfile As String() = IO.File.ReadAllLines(sFileName)
                Dim i As Integer = 0
                Dim k As Integer = 0
                Dim j As Integer = 0

                If Not readfromfile Is Nothing Then
                    For i = 0 To readfromfile.GetUpperBound(0)
                        Dim s As String = readfromfile(i)
                        If s.Length > 0 Then
                            If s.StartsWith("TableName: ") Then
                                If s <> "TableName: " & _targetTable Then
                                    MessageBox.Show("This project is for another table.", "No Match", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    Exit For
                                End If
                            ElseIf s.StartsWith("UpdateEmpty:") Then
                                ' Only the line's ending is checked, so "UpdateEmpty: Yes" checks
                                ' the box and any other value clears it.
                                Me.chkUpdateEmptyOnly.Checked = s.EndsWith("Yes")
                            ElseIf s.StartsWith("SourceFilter: ") Then
                                ' Keeps the text after the first ": ", trimmed; "SourceFilter:
                                ' State = 'NY'" gives "State = 'NY'".
                                Me.txtFilterSource.Text = s.Substring(s.IndexOf(": ") + 2).Trim
                            ElseIf s.StartsWith("TargetFilter: ") Then
                                Me.txtFilterTarget.Text = s.Substring(s.IndexOf(": ") + 2).Trim
                            ElseIf s.StartsWith("KeyValues: ") Then
                                Dim lineValue As String = s.Substring(s.IndexOf(": ") + 2).Trim
                                Dim lst As String() = lineValue.Split("|")
                                ' _keyValues takes every entry on the line, but lstMatch shows
                                ' only pairs whose target is in cboTarget and whose source is in
                                ' cboSource. SaveSettings and ValidateInput later work from
                                ' lstMatch alone.
                                _keyValues.Clear()
                                For k = 0 To lst.GetUpperBound(0)
                                    _keyValues.Add(lst(k))
                                Next
                                lst = Nothing
                                With Me.lstMatch
                                    .Items.Clear()
                                    For k = 0 To _keyValues.Count - 1
                                        If _keyValues(k).Contains("=") Then
                                            Dim fromFld As String = _keyValues(k).Substring(0, _keyValues(k).IndexOf("="))
                                            Dim toFld As String = _keyValues(k).Substring(_keyValues(k).IndexOf("=") + 1)
                                            If Me.cboTarget.Items.Contains(fromFld) Then
                                                If Me.cboSource.Items.Contains(toFld) Then
                                                    .Items.Add(_keyValues(k))
                                                End If
                                            End If
                                        End If
                                    Next
                                End With
                            ElseIf s.StartsWith("FieldsToUpdate: ") Then
                                Dim lineValue As String = s.Substring(s.IndexOf(": ") + 2).Trim
                                Dim lst As String() = lineValue.Split("|")
                                _updateList.Clear()
                                For k = 0 To lst.GetUpperBound(0)
                                    _updateList.Add(lst(k))
                                Next
                                lst = Nothing
                                ' Existing connections are cleared first, so target fields not
                                ' named in the file end up unconnected.
                                ClearConnections()
                                With Me.lstTarget
                                    For j = 0 To .Items.Count - 1
                                        Dim fld As String = .Items(j).ToString
                                        ' A matching entry whose source field is missing from
                                        ' lstSource is skipped and leaves the bare name. When
                                        ' several entries match one field, the last valid one
                                        ' wins.
                                        For k = 0 To _updateList.Count - 1
                                            If _updateList(k).StartsWith(fld & "=") Then
                                                Dim lnkedFld As String = _updateList(k).Substring(_updateList(k).IndexOf("=") + 1)
                                                If Me.lstSource.Items.Contains(lnkedFld) Then
                                                    .Items(j) = _updateList(k)
                                                End If
                                            End If
                                        Next
                                    Next
                                End With

                            End If
                        End If
                    Next
                End If
                readfromfile = Nothing
            End If
            ' Runs even when the open dialog was cancelled, which just recounts the unchanged
            ' list.
            ShowMatchedCount()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Connects each target item whose whole text equals a source name, ignoring case: target
    ''' "city" with source "City" becomes "city=City". An item already connected, such as
    ''' "city=Town", equals no source name and is left alone.
    ''' </summary>
    Private Sub btnAutoMatch_Click(sender As Object, e As EventArgs) Handles btnAutoMatch.Click
        Dim i As Integer = 0
        Dim k As Integer = 0
        Try
            With Me.lstSource
                For i = 0 To .Items.Count - 1
                    Dim fld As String = .Items(i).ToString
                    For k = 0 To lstTarget.Items.Count - 1
                        If lstTarget.Items(k).ToString.ToLower = fld.ToLower Then
                            lstTarget.Items(k) = lstTarget.Items(k).ToString & "=" & fld
                        End If
                    Next
                Next
            End With
            ShowMatchedCount()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        ClearConnections()
    End Sub

    ''' <summary>
    ''' Strips the "=source" part from every target item, leaving bare names; key pairs in lstMatch
    ''' are untouched.
    ''' </summary>
    Private Sub ClearConnections()
        On Error Resume Next

        Dim i As Integer = 0
        With Me.lstTarget
            For i = 0 To .Items.Count - 1
                Dim fld As String = .Items(i).ToString
                If fld.Contains("=") Then
                    .Items(i) = fld.Substring(0, fld.IndexOf("="))
                End If
            Next

        End With
        Me.ShowMatchedCount()
    End Sub


    Private Sub btnMatchAdd_Click(sender As Object, e As EventArgs) Handles btnMatchAdd.Click
        Dim fromFld As String = Me.cboTarget.Text
        Dim toFld As String = Me.cboSource.Text
        Try
            ' Both combos need text. An identical pair is not added twice, but one target field
            ' may appear in several pairs with different sources.
            If fromFld.Length > 0 And toFld.Length > 0 Then
                Dim s As String = fromFld & "=" & toFld
                With Me.lstMatch
                    ' Sorting stays off so pairs keep their insertion order.
                    .Sorted = False
                    If .Items.Contains(s) = False Then
                        .Items.Add(s)
                    End If
                End With
                Me.ShowMatchedCount()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub


    Private Sub btnMatchDelete_Click(sender As Object, e As EventArgs) Handles btnMatchDelete.Click
        On Error Resume Next

        With Me.lstMatch
            If .SelectedIndex > -1 Then
                .Items.RemoveAt(.SelectedIndex)
                Me.ShowMatchedCount()
            End If
        End With
    End Sub


    ''' <summary>
    ''' Connecting replaces any earlier link. With "City=Town" selected in lstTarget and "Name" in
    ''' lstSource, the item becomes "City=Name", so each target field holds at most one source.
    ''' </summary>
    Private Sub btnConnect_Click(sender As Object, e As EventArgs) Handles btnConnect.Click
        Dim sourceFld As String = ""
        Dim targetFld As String = ""
        Dim i As Integer = 0
        Try
            'Connect selected output and input fields
            If Me.lstSource.SelectedIndex > -1 Then
                sourceFld = Me.lstSource.SelectedItem.ToString
                With Me.lstTarget
                    If .SelectedIndex > -1 Then
                        targetFld = .SelectedItem.ToString
                        If targetFld.Contains("=") Then
                            targetFld = targetFld.Substring(0, targetFld.IndexOf("="))
                        End If
                        .Items(.SelectedIndex) = targetFld & "=" & sourceFld
                    End If
                End With
                Me.ShowMatchedCount()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Counts lstTarget items holding "=", the same test SaveSettings and ValidateInput use for
    ''' connected fields.
    ''' </summary>
    Private Sub ShowMatchedCount()
        On Error Resume Next

        Dim cnt As Integer = 0
        Dim i As Integer = 0
        With Me.lstTarget
            For i = 0 To .Items.Count - 1
                If .Items(i).ToString.Contains("=") Then
                    cnt += 1
                End If
            Next
        End With

        Me.lblCount.Text = "Matched Fields: " & cnt.ToString
    End Sub

    Private Sub btnShowFlds_Click(sender As Object, e As EventArgs) Handles btnShowFlds.Click
        Me.ShowMatchedFields()
    End Sub

    ''' <summary>
    ''' Lists each connected "target=source" item on its own line in a monospaced floater window, or
    ''' reports that none are connected.
    ''' </summary>
    Private Sub ShowMatchedFields()
        On Error Resume Next

        Dim fld As String = ""
        Dim i As Integer = 0
        With Me.lstTarget
            For i = 0 To .Items.Count - 1
                If .Items(i).ToString.Contains("=") Then
                    fld &= .Items(i).ToString & vbCrLf
                End If
            Next
        End With

        If fld.Length > 0 Then
            Dim fnt As New Font("Courier New", 9, FontStyle.Regular)
            gDialogs.ShowFloaterText(Nothing, fld, False, "", "Matched Fields", fnt, "", True)
        Else
            MessageBox.Show("No Fields Matched", "None", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If

    End Sub

    ''' <summary>
    ''' Double-clicking a connected item reverts it to its bare field name; bare items are left as
    ''' they are.
    ''' </summary>
    Private Sub lstTarget_DoubleClick(sender As Object, e As EventArgs) Handles lstTarget.DoubleClick
        Try
            'Disconnect selected output and input fields
            With Me.lstTarget
                If .SelectedIndex > -1 Then
                    Dim fld As String = .SelectedItem.ToString
                    If fld.Contains("=") Then
                        fld = fld.Substring(0, fld.IndexOf("="))
                        .Items(.SelectedIndex) = fld
                    End If
                End If
            End With
            Me.ShowMatchedCount()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ' If validation fails, DialogResult is not set and the dialog stays open for correction.
        If Me.ValidateInput = True Then
            _isClosing = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        _isClosing = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    '************************************
    Private Function ValidateInput() As Boolean
        '************************************
        Dim ok As Boolean = False
        Dim i As Integer = 0
        Try
            'make sure there is at least one set of key fields
            If Me.lstMatch.Items.Count = 0 Then
                MessageBox.Show("Please choose at least one set of matching (Key) fields.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Function
            End If

            'make sure there is at least one field connected
            With Me.lstTarget
                For i = 0 To .Items.Count - 1
                    If .Items(i).ToString.Contains("=") Then
                        ok = True
                        Exit For
                    End If
                Next
            End With

            If ok = False Then
                MessageBox.Show("Please connect at least ONE field to be updated.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Function
            End If

        Catch ex As Exception
            ok = False
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return ok
    End Function

End Class
