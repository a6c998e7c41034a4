' A user control lists the attachment rows tied to one parent record and lets the user add, open,
' rename, delete and re-attach them. InitializeControl stores the parent key, table and connection
' string and calls LoadData. LoadData re-attaches items, rereads the rows into _attTbl and fills a
' sorted list with each distinct File_Description. The add paths (file, scanner, Outlook,
' clipboard) act only when a parent key is set, then refresh through LoadData. List entries are
' mapped back to rows by description in SelectedRecord, so rows that share a description show once
' and resolve to the first match.
Imports System.IO

Friend Class ctrlAttach
    ''' <summary>
    ''' Rows last read for the parent. The list holds only descriptions, so every lookup of a key or
    ''' row goes back through this table.
    ''' </summary>
    Private _attTbl As DataTable = Nothing
    Private _parentKeyID As String = ""
    Private _parentTable As String = ""
    Private _currConnString As String = ""
    Private _allowEdit As Boolean = False
    ''' <summary>
    ''' Key of the last row resolved by SelectedRecord or by a rename. Re-attach falls back to it
    ''' after LoadData has cleared the list and its selection.
    ''' </summary>
    Private _lastSelectedKey As String = ""

    Friend Event _RequestAddAttachments(ByRef DocumentsAdded As Boolean,
                                    ByVal parentKeyID As String,
                                    ByVal parentTable As String)

    ''' <summary>
    ''' Counts distinct descriptions shown, not rows, so two rows with the same description count as
    ''' one.
    ''' </summary>
    Friend ReadOnly Property Value As Integer
        Get
            Return lst.Items.Count
        End Get
    End Property

    ''' <summary>
    ''' Joins the shown descriptions with "|" and drops the trailing separator. For example, items
    ''' "A" and "B" give "A|B", and an empty list gives "".
    ''' </summary>
    Friend ReadOnly Property ListItems As String
        Get
            Dim s As String = ""

            With lst
                If .Items.Count > 0 Then
                    For iX = 0 To .Items.Count - 1
                        s &= .Items(iX).ToString & "|"
                    Next
                    s = s.TrimEnd("|"c)
                End If
            End With

            Return s
        End Get
    End Property

#Region "Startup"
    ''' <summary>
    ''' Must run before the other actions, since they all depend on the stored parent key. An empty
    ''' parentKeyID leaves the list empty and Add disabled.
    ''' </summary>
    Friend Sub InitializeControl(ByVal parentKeyID As String,
                                 ByVal parentTable As String,
                                 ByVal currentConnString As String)

        Try
            _parentKeyID = parentKeyID
            _parentTable = parentTable
            _currConnString = currentConnString

            LoadData()
        Catch ex As Exception
            WriteToLog(ex, True, "")

        End Try
    End Sub

    Private Sub LoadData()

        Try
            'Close all edit readings first.
            ReattachAllItems()

            ' Sorted is set before items are added, so the list is alphabetical. Contains skips
            ' repeated descriptions.
            With lst
                .Items.Clear()
                .Sorted = True

                ' Without a parent key, _attTbl keeps its previous value and the list stays empty.
                If _parentKeyID.Length > 0 Then
                    _attTbl = Nothing
                    _attTbl = ReadAttachmentsByParentKey(_parentKeyID, False)

                    If _attTbl IsNot Nothing Then
                        If _attTbl.Rows.Count > 0 Then
                            For Each dRow As DataRow In _attTbl.Rows
                                Dim sTemp As String = dRow("File_Description").ToString

                                If Not .Items.Contains(sTemp) Then _
                                    .Items.Add(sTemp)
                            Next
                        End If
                    End If
                End If

                ' Called on every reload, so the count label and button states follow the new item
                ' count.
                EnableButtons()
            End With
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' On Error Resume Next lets teardown continue past any failure. Re-attaching must come before
    ''' the rows are cleared because ReattachAllItems walks _attTbl.
    ''' </summary>
    Friend Sub CloseControl()
        On Error Resume Next
        'Close all edit readings first.
        If _attTbl IsNot Nothing Then
            ReattachAllItems()
            _attTbl.Rows.Clear()
            _attTbl = Nothing
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Does nothing in read-only mode or before the first load. Rows with an empty key are skipped,
    ''' and each remaining key is passed to ReattachAttachmentByKeyID.
    ''' </summary>
    Private Sub ReattachAllItems()
        Dim iRow As Integer = 0

        Try
            If _attTbl IsNot Nothing And _allowEdit Then
                For iRow = 0 To _attTbl.Rows.Count - 1
                    Dim sTemp As String = _attTbl.Rows(iRow)(FLD_KEYID).ToString

                    If sTemp.Length > 0 Then

                        ReattachAttachmentByKeyID(sTemp, False, False)
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

#Region "Page Mode COntrols"
    ''' <summary>
    ''' Stores the edit flag that EnableButtons and ReattachAllItems read, then refreshes the
    ''' buttons at once.
    ''' </summary>
    Friend Sub SetPageMode(ByVal allowEdit As Boolean)
        _allowEdit = allowEdit
        EnableButtons()
    End Sub

    ''' <summary>
    ''' Open needs only one item. Delete and Re-attach also need edit mode. Add needs edit mode and
    ''' a parent key but no items. For example, read-only with 3 items enables only Open.
    ''' </summary>
    Private Sub EnableButtons()
        Dim iCount As Integer = lst.Items.Count

        Try
            lblCount.Text = FormatNumber(iCount, 0)
            btnOpen.Enabled = iCount > 0
            btnAdd.Enabled = _allowEdit And _parentKeyID.Length > 0
            btnDelete.Enabled = _allowEdit And iCount > 0
            btnReAttach.Enabled = _allowEdit And iCount > 0
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
#End Region

#Region "File/Image Attachment"
    Private Sub miAddFile_Click(sender As Object,
                               e As EventArgs) Handles miAddFile.Click

        AttachFile()
    End Sub

    ''' <summary>
    ''' Returns the reference from AddAttachmentFromSourceTable, or "" when there is no parent key,
    ''' the add returns nothing, or an error is logged. The list reloads only when a reference comes
    ''' back.
    ''' </summary>
    Friend Function AttachFile(Optional filePath As String = "",
                               Optional fileCategory As String = "",
                               Optional fileDescription As String = "") As String
        Dim s As String = ""

        Try
            If _parentKeyID.Length > 0 Then
                Dim sRef As String = AddAttachmentFromSourceTable(filePath,
                                                                      fileDescription,
                                                                      _parentKeyID,
                                                                      _parentTable,
                                                                      fileCategory,
                                                                      "",
                                                                      "",
                                                                      "")
                If sRef.Length > 0 Then
                    s = sRef
                    LoadData()
                End If
            Else
                ' Shown when the parent record has no key yet, so there is nothing to link the
                ' attachment to.
                MessageBox.Show("Please complete all other fields for this record and save it before attempting to add Documents to this list.",
                                "No Parent Key",
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

        Return s
    End Function

    Private Sub miSelectScanner_Click(sender As Object,
                                     e As EventArgs) Handles miSelectScanner.Click

        SelectScanner()
    End Sub

    Private Sub miScanImage_Click(sender As Object,
                                 e As EventArgs) Handles miScanImage.Click

        ' The scanner writes its result into txtFileName, so attaching happens in the TextChanged
        ' handler below rather than here.
        StartScanner(txtFileName)
    End Sub

    Private Sub txtFileName_TextChanged(sender As Object,
                                       e As EventArgs) Handles txtFileName.TextChanged
        Dim sFile As String = txtFileName.Text

        Try
            ' Only the text before the first "|" is kept, e.g. "C:\a.pdf|x" becomes "C:\a.pdf".
            ' The file is attached as "Scanned Document" only if it exists.
            If sFile.Length > 0 Then

                'Make sure there is no extra data in the returned string from the scanner.
                If sFile.Contains("|") Then sFile = sFile.Substring(0, sFile.IndexOf("|"))

                If File.Exists(sFile) Then AttachFile(sFile, "Scanned Document")
            End If

            ' Clearing the box means the next scan result changes the text and raises TextChanged
            ' again. The clear itself re-enters with empty text, which does nothing.
            txtFileName.Text = ""
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
#End Region


    Private Sub miAttachOutlookMsgs_Click(sender As Object,
                                         e As EventArgs) Handles miAttachOutlookMsgs.Click
        Try
            ' With no parent key, the click does nothing and shows no message, unlike AttachFile.
            If _parentKeyID.Length > 0 Then
                AddAttachmentsFromOutlook(_parentKeyID, _parentTable, "", False)
                LoadData()
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
    End Sub

    Private Sub miAttachText_Click(sender As Object,
                                  e As EventArgs) Handles miAttachText.Click
        Try
            If _parentKeyID.Length > 0 Then
                ' The three clipboard handlers differ only in the first and last Boolean arguments
                ' passed to PasteFromClipboard.
                PasteFromClipboard(True, False, _parentKeyID, _parentTable, False)
                LoadData()
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miAttachFiles_Click(sender As Object,
                                 e As EventArgs) Handles miAttachFiles.Click
        Try
            If _parentKeyID.Length > 0 Then
                PasteFromClipboard(False, False, _parentKeyID, _parentTable, False)
                LoadData()
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miAttachImage_Click(sender As Object,
                             e As EventArgs) Handles miAttachImage.Click
        Try
            If _parentKeyID.Length > 0 Then
                PasteFromClipboard(False, False, _parentKeyID, _parentTable, True)
                LoadData()
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

#Region "Attachment Controls"
    Private Sub btnDelete_Click(sender As Object,
                               e As EventArgs) Handles btnDelete.Click
        ' Delete acts on the row matched by the selected description.
        Dim dtr As DataRow = SelectedRecord()

        Try
            If dtr IsNot Nothing Then
                Dim sKey As String = dtr(FLD_KEYID).ToString

                ' The list reloads only when DeleteRecordByKey reports success.
                If DeleteRecordByKey(_tblSysAttach, sKey, True, False) Then LoadData()
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnOpen_Click(sender As Object,
                              e As EventArgs) Handles btnOpen.Click
        OpenDocument()
    End Sub

    Private Sub lst_DoubleClick(sender As Object,
                               e As EventArgs) Handles lst.DoubleClick
        OpenDocument()
    End Sub

    ''' <summary>
    ''' Does nothing when no row matches the selection. Otherwise the whole row is handed to
    ''' DetachAttachmentFromDataRow.
    ''' </summary>
    Private Sub OpenDocument()
        Dim dtr As DataRow = SelectedRecord()

        Try
            If dtr IsNot Nothing Then
                Dim sKey As String = dtr(FLD_KEYID).ToString
                DetachAttachmentFromDataRow(dtr, True, False, False, "", True)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnReAttach_Click(sender As Object,
                                    e As EventArgs) Handles btnReAttach.Click
        ' With no current selection, the key remembered from the last selection or rename is used.
        Dim dtr As DataRow = SelectedRecord()
        Dim sKey As String = ""

        Try
            If dtr IsNot Nothing Then
                sKey = dtr(FLD_KEYID).ToString
            Else
                sKey = _lastSelectedKey
            End If

            If sKey.Length > 0 Then
                ReattachAttachmentByKeyID(sKey, False, False)
            Else
                MessageBox.Show("Please click on the Document you want to re-attach.",
                                "No Selection",
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub lst_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lst.MouseUp
        On Error Resume Next

        If e.Button = Windows.Forms.MouseButtons.Right Then
            ' The menu opens at the click point, in coordinates relative to the list.
            mnuOpts.Show(lst, e.X, e.Y)
        End If
    End Sub

    ''' <summary>
    ''' Looks the row up again by the old description and updates only the first match. The new key
    ''' is saved before LoadData clears the list and its selection.
    ''' </summary>
    Private Sub miRename_Click(sender As Object, e As EventArgs) Handles miRename.Click
        Dim dtr As DataRow = SelectedRecord()
        Dim sKey As String = ""
        Dim sDesc As String = ""

        Try
            mnuOpts.Close()

            If dtr IsNot Nothing Then
                sKey = dtr(FLD_KEYID).ToString
                sDesc = dtr("File_Description").ToString
            End If

            If sKey.Length > 0 Then

                Dim sValue As String = InputBox(Prompt:="Enter a New Name",
                                                Title:="Rename Attachment",
                                                DefaultResponse:=sDesc)

                ' A cancelled InputBox returns "", so cancelling and blanking the name both leave
                ' the row unchanged.
                If sValue.Length > 0 Then

                    ' Apostrophes are doubled for the DataTable.Select filter, e.g. O'Neil becomes
                    ' 'O''Neil'.
                    Dim dtrs() As DataRow = _attTbl.Select($"File_Description = '{sDesc.Replace("'", "''")}'")

                    If dtrs IsNot Nothing Then
                        If dtrs.Length > 0 Then
                            With dtrs(0)
                                .BeginEdit()
                                .Item("File_Description") = sValue
                                .EndEdit()

                                SaveAttachmentRow(dtrs(0), False)
                                _lastSelectedKey = dtrs(0)(FLD_KEYID).ToString
                                LoadData()
                            End With
                        End If
                    End If
                End If
            Else
                MessageBox.Show("Please click on the Document you want to re-attach.",
                                "No Selection",
                                MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns Nothing when nothing is selected, no row matches, or the lookup throws. It also
    ''' records the matched key in _lastSelectedKey.
    ''' </summary>
    Private Function SelectedRecord() As DataRow
        Dim dtr As DataRow = Nothing
        Dim sDesc As String = ""

        Try
            With lst
                If .SelectedIndex > -1 Then _
                sDesc = .SelectedItem.ToString
            End With

            If sDesc.Length > 0 Then
                ' If no load has filled _attTbl, this throws, and the Catch returns Nothing.
                Dim dtrs() As DataRow = _attTbl.Select($"File_Description = '{sDesc.Replace("'", "''")}'")

                If dtrs IsNot Nothing Then
                    If dtrs.Length > 0 Then
                        dtr = dtrs(0)
                        _lastSelectedKey = dtrs(0)(FLD_KEYID).ToString
                    End If
                End If
            End If
        Catch ex As Exception
            dtr = Nothing
            WriteToLog(ex, True, "")
        End Try

        Return dtr
    End Function
#End Region

End Class
