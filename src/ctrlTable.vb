''' <summary>
''' A list control showing the child records of one parent record, one item per navigator value,
''' with buttons to add, copy, delete, edit and open a worksheet for them. InitializeControl
''' resolves the table object and parent. It then calls LoadData, which reads the parent's
''' non-deleted rows into the list and into two parallel lists of key IDs and navigator values. The
''' button handlers turn the selected list text back into a key through those lists and pass it to
''' the table object's AddEditRecord. After a change they clear _lastParentKeyID so that LoadData
''' reads again, and EnableButtons keeps the buttons in line with the item count and selection.
''' </summary>
Class ctrlTable
    Private _keyFld As String = FLD_KEYID
    Private _allowEdit As Boolean = False
    ''' <summary>
    ''' _idList and _navList are parallel: index i of each holds the key and navigator value of the
    ''' same row, in the order the rows were read.
    ''' </summary>
    Private _idList As New List(Of String)
    Private _navList As New List(Of String)
    Private _tableName As String = ""
    Private _navigatorFld As String = ""
    Private _parentKeyID As String = ""
    Private _parentName As String = ""
    ''' <summary>
    ''' LoadData only reads when _parentKeyID differs from this value, so setting it to "" forces a
    ''' reload.
    ''' </summary>
    Private _lastParentKeyID As String = ""
    Private _dataFilter As String = ""

    Private _objT As objTbl = Nothing
    Private _wasInit As Boolean = False

    Friend Sub InitializeControl(ByVal tableName As String, ByVal parentKeyID As String, ByVal parentName As String)
        Try
            ' An empty table name keeps the current table object, so the control can be pointed at
            ' a new parent without resolving the table again.
            If tableName.Length > 0 Then
                'based on table name, set references
                _objT = gBase.ReferenceToTableObject(_wasInit, tableName)
                If (_objT Is Nothing) = True Then Exit Sub
            End If

            If (_objT Is Nothing) = False Then
                _tableName = _objT._tableName
                _navigatorFld = _objT._navigatorFld
                _parentKeyID = parentKeyID
                _parentName = parentName
                _objT._parentRecordKeyID = _parentKeyID
                LoadData()
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Sub LoadData()
        Dim dt As DataTable = Nothing
        Dim keyID As String = ""
        Dim navValue As String = ""
        Dim i As Integer = 0

        Try
            Cursor = Cursors.WaitCursor

            If (_objT Is Nothing) = False Then
                If _parentKeyID <> _lastParentKeyID Then
                    ' Single quotes in the key are doubled so the value stays inside the quoted
                    ' literal; a key O'Neil becomes 'O''Neil'.
                    _dataFilter = _objT._parentKeyFld & " = '" & Replace(_parentKeyID, "'", "''") & "' AND IsDeleted = 'No'"

                    _idList = New List(Of String)
                    _navList = New List(Of String)

                    dt = _objT.ReadTableData(False, 0, _dataFilter, "", False, False, False)

                    ' Recorded after the read, so a repeated call for the same parent does nothing
                    ' until the guard is cleared.
                    _lastParentKeyID = _parentKeyID


                    With lst
                        .Items.Clear()
                        ' Because the list sorts its items, list indexes stop matching _idList
                        ' indexes, which is why keys are found by text in GetKeyValue rather than
                        ' by position.
                        .Sorted = True

                        If (dt Is Nothing) = False Then
                            For i = 0 To dt.Rows.Count - 1
                                keyID = dt.Rows(i)(_keyFld).ToString
                                _idList.Add(keyID)
                                navValue = dt.Rows(i)(_navigatorFld).ToString
                                _navList.Add(navValue)
                                .Items.Add(navValue)
                            Next
                            dt = Nothing
                        End If
                        EnableButtons()
                    End With
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            Cursor = Cursors.Default
        End Try
    End Sub

    ''' <summary>
    ''' Lists are set to Nothing, not emptied; GetKeyValue checks _navList for Nothing before using
    ''' it.
    ''' </summary>
    Friend Sub CloseControl()
        Try
            _idList = Nothing
            _navList = Nothing
            _parentKeyID = ""
            _lastParentKeyID = ""
            _parentName = ""
            _dataFilter = ""
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 if the count cannot be read.
    ''' </summary>
    Friend Function ItemCount() As Integer
        Dim val As Integer = 0
        Try
            val = lst.Items.Count
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
        Return val
    End Function

    Friend Sub SetPageMode(ByVal isPageModeNone As Boolean)
        _allowEdit = (isPageModeNone = False)
        EnableButtons()
    End Sub

    Private Sub EnableButtons()
        Dim listCount As Integer = lst.Items.Count
        Dim listIndex As Integer = lst.SelectedIndex

        Try
            lblCount.Text = FormatNumber(listCount, 0)
            ' Edit, delete and copy need a selected item, Add is always on, and the worksheet only
            ' needs at least one item.
            btnEdit.Enabled = (listCount > 0 And listIndex > -1)
            btnAdd.Enabled = True
            btnDelete.Enabled = (listCount > 0 And listIndex > -1)
            btnCopy.Enabled = (listCount > 0 And listIndex > -1)
            btnWorksheet.Enabled = (listCount > 0)
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Function GetFieldValue() As String
        ' With errors resumed, any failure leaves the result as "".
        On Error Resume Next
        Dim navValue As String = ""
        With lst
            If .SelectedIndex > -1 Then
                navValue = .Items(.SelectedIndex).ToString
            End If
        End With
        Return navValue
    End Function

    ''' <summary>
    ''' Returns the key of the first row whose navigator value equals selValue, so with duplicate
    ''' navigator values the first row read always wins; empty or unknown text gives "".
    ''' </summary>
    Friend Function GetKeyValue(ByVal selValue As String) As String
        On Error Resume Next
        Dim keyID As String = ""
        Dim i As Integer = 0

        If selValue.Length > 0 Then
            If (_navList Is Nothing) = False Then
                If _navList.Contains(selValue) Then

                    For i = 0 To _navList.Count - 1
                        If _navList(i) = selValue Then
                            keyID = _idList(i)
                            Exit For
                        End If
                    Next
                End If
            End If
        End If

        Return keyID
    End Function

    Private Sub btnAdd_Click(sender As System.Object, e As System.EventArgs) _
            Handles btnAdd.Click
        Dim recordDate As String = ""
        ' A non-empty result means a record was added, so the guard is cleared and the list is
        ' read again.
        Dim keyID As String = _objT.AddEditRecord(recordDate, True, False, False, _parentKeyID, _parentName, False, True)
        If keyID.Length > 0 Then
            _lastParentKeyID = ""
            LoadData()
        End If
    End Sub

    Private Sub btnCopy_Click(sender As Object, e As System.EventArgs) Handles btnCopy.Click
        Dim navValue As String = GetFieldValue()
        Dim keyID As String = GetKeyValue(navValue)
        Dim newKey As String = _objT.AddEditRecord(keyID, False, True, False, _parentKeyID, _parentName, False, True)
        ' The reload depends on the source key being found, not on the copy's result.
        If keyID.Length > 0 Then
            _lastParentKeyID = ""
            LoadData()
        End If
    End Sub

    Private Sub btnDelete_Click(sender As System.Object, e As System.EventArgs) _
            Handles btnDelete.Click
        Dim navValue As String = GetFieldValue()
        Dim keyID As String = GetKeyValue(navValue)
        Dim newKey As String = _objT.AddEditRecord(keyID, False, False, True, _parentKeyID, _parentName, False, True)
        If keyID.Length > 0 Then
            ' A delete returns "" whether or not the record was deleted, so the list is read
            ' again and keeps an item whose record is still there.
            _lastParentKeyID = ""
            LoadData()
        End If
        EnableButtons()
    End Sub

    Private Sub btnEdit_Click(sender As System.Object, e As System.EventArgs) _
            Handles btnEdit.Click, lst.DoubleClick
        Dim navValue As String = GetFieldValue()
        Dim keyID As String = GetKeyValue(navValue)
        ' The returned value is used as the item's new display text and navigator value.
        Dim newKey As String = _objT.AddEditRecord(keyID, False, False, False, _parentKeyID, _parentName, False, True)
        If newKey.Length > 0 Then
            lst.Items(lst.SelectedIndex) = newKey
            ' _navList is updated too, so later lookups of the new text still find the same key in
            ' _idList.
            If navValue <> newKey Then
                Dim i As Integer = 0
                For i = 0 To _navList.Count - 1
                    If _navList(i) = navValue Then
                        _navList(i) = newKey
                        Exit For
                    End If
                Next
            End If
        End If
    End Sub

    Private Sub btnWorksheet_Click(sender As System.Object, e As System.EventArgs) Handles btnWorksheet.Click
        ' The worksheet filter uses the same parent condition as LoadData but without the
        ' IsDeleted clause.
        _objT.OpenAlternateWorksheet(_objT._parentKeyFld & " = '" & Replace(_parentKeyID, "'", "''") & "'")
    End Sub

    Private Sub lst_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) _
            Handles lst.MouseUp
        ' A right click opens the context menu at the pointer; any other button may have changed
        ' the selection, so button states are refreshed.
        If e.Button = MouseButtons.Right Then
            mnuLists.Show(lst, e.X, e.Y)
        Else
            EnableButtons()
        End If
    End Sub

    Private Sub miRefreshList_Click(sender As System.Object, e As System.EventArgs) Handles miRefreshList.Click
        On Error Resume Next
        mnuLists.Close()
        ' Clearing the guard makes LoadData read the parent's rows again even though the parent is
        ' unchanged.
        _lastParentKeyID = ""
        LoadData()
    End Sub
End Class
