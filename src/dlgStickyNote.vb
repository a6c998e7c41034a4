''' <summary>
''' The sticky note of a record. It stays open beside the record page and follows the record shown
''' there. gBase saves, lists and closes the notes through the events below.
''' </summary>
Friend Class dlgStickyNote
    Inherits baseDlg
    Private _parentKeyID As String = ""
    Private _tableName As String = ""
    Friend Event _StickyNoteSave(ByVal parentKeyID As String, ByVal noteMessage As String, ByVal tableName As String)
    Friend Event _StickyNotesViewAll(ByVal tableName As String)
    Friend Event _StickyNotesClose()

    ''' <summary>
    ''' An open note that shows another record saves its unsaved text first, then shows this one.
    ''' </summary>
    Friend Sub ShowStickyNote(ByRef parentForm As Form, ByVal parentKeyID As String, ByVal noteMsg As String,
                              ByVal tableName As String, ByVal allowEdit As Boolean)
        Try
            MyBase._myName = "dlgStickyNote."
            If _hasChanges Then SaveNote()
            _parentKeyID = parentKeyID
            _tableName = tableName
            _allowEdit = allowEdit
            txtNote.Text = noteMsg
            txtNote.ReadOnly = Not allowEdit
            btnSave.Enabled = allowEdit
            _hasChanges = False
            Me.Text = "Sticky Note - " & tableName.Replace("_", " ")
            ' An open note keeps its place and is only brought to the front.
            If Me.Visible Then
                Me.BringToFront()
            Else
                gForms.LocateMe(Me, False, "", False, False)
                If parentForm IsNot Nothing Then
                    Me.Show(parentForm)
                Else
                    Me.Show()
                End If
            End If
        Catch ex As Exception
            gLogs.WriteErrorLog("ShowStickyNote Failed:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
    End Sub

    Private Sub SaveNote()
        _hasChanges = False
        RaiseEvent _StickyNoteSave(_parentKeyID, txtNote.Text, _tableName)
    End Sub

    Private Sub txtNote_TextChanged(sender As Object, e As EventArgs) Handles txtNote.TextChanged
        If Not txtNote.ReadOnly Then _hasChanges = True
    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveNote()
    End Sub

    Private Sub btnViewAll_Click(sender As Object, e As EventArgs) Handles btnViewAll.Click
        RaiseEvent _StickyNotesViewAll(_tableName)
    End Sub

    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click
        Try
            ' Unsaved text is kept, and gBase closes the note when it handles the close event.
            If _hasChanges Then SaveNote()
            _isClosing = True
            gForms.LocateMeSave(Me, "")
            RaiseEvent _StickyNotesClose()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
