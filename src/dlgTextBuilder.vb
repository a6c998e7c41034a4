' Builds a text template in which bracketed field names are replaced by values from one data row,
' and stores that template as a per-user preference for each table and key. ShowTextBuilder splits
' the pipe-separated names and types, fills the field list, loads the saved or default template
' and shows the dialog modally. Choosing a field or typing rebuilds the preview from the shared
' row and arrays. The template is saved only on OK, and the row and arrays are cleared once the
' dialog closes.
Imports VB = Microsoft.VisualBasic

Partial Friend Class dlgTextBuilder
    Inherits baseDlg
    Private _tblName As String = ""

    ''' <summary>
    ''' Parallel arrays: ShowPreview formats the value of field i with type i, so both lists need
    ''' the same order.
    ''' </summary>
    Private _flds() As String = Nothing
    Private _typs() As String = Nothing
    Private _thisRow As DataRow = Nothing

    Public Sub New()
        MyBase.New()
        'NOT a Registry-driven dialog;
        InitializeComponent()
    End Sub

    'user opens this dialog
    Friend Sub ShowTextBuilder(ByRef dRow As DataRow, ByVal fldNames As String, ByVal fldTypes As String, ByVal tableName As String, ByVal prefsKey As String,
            Optional ByVal caption As String = "", Optional ByVal defaultValue As String = "")
        'SAVES TEXT TO A DIFF PREF per TABLE/Key  - not to the resxfile pref; 
        '    user can select a field name and place it anywhere in the template
        Try
            _myName = "dlgTextBuilder."
            _tblName = tableName
            _thisRow = dRow
            'pipe separated strings
            _flds = fldNames.Split("|"c)
            _typs = fldTypes.Split("|"c)

            If caption.Length > 0 Then
                lblHelp.Text = caption
            End If

            With cboFields
                .Sorted = True
                .Items.Clear()
                ' This blank entry sorts first; choosing it appends nothing to the template and
                ' only refreshes the preview.
                .Items.Add("")
                For Each str As String In _flds
                    .Items.Add(str)
                Next str
            End With

            'load user-specific pref
            txt0.Text = gPrefs.UserPrefRead(_tblName, prefsKey, False)
            ' An empty stored preference falls back to the caller's default template.
            If txt0.Text.Length = 0 Then
                txt0.Text = defaultValue
            End If

            ShowPreview()
            _OKToClose = True ' no error yet
            _isLoaded = True

            'show without HIDE
            gForms.LocateMe(Me, False, "", False, False)
            ' The preference and _retValue change only on OK, so Cancel keeps the previously
            ' stored template.
            If ShowDialog() = DialogResult.OK Then
                'SAVE PREF per user for EACH TABLE + prefKey;  This applies only to this TABLE; 
                gPrefs.UserPrefSave(_tblName, prefsKey, txt0.Text, False)
                _retValue = True
            End If
            gForms.LocateMeSave(Me, "")
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            _flds = Nothing
            _typs = Nothing
            _thisRow = Nothing
        End Try
    End Sub

    Private Sub ShowPreview()
        Dim str As String = ""
        Dim newstr As String = ""
        Dim ic As Integer = 0
        Try
            'get raw template entered by user
            str = txt0.Text
            For ic = 0 To _flds.GetUpperBound(0)
                If Not _thisRow Is Nothing Then
                    ' Array-valued columns are skipped, so their placeholders stay literally in
                    ' the preview.
                    If Not IsArray(_thisRow(_flds(ic))) Then
                        newstr = _thisRow(_flds(ic)).ToString
                        ' Empty values skip formatting but still replace the placeholder, so "Id:
                        ' [City]" with an empty City previews as "Id: ".
                        If newstr.Length > 0 Then newstr = gText.FormatValueForReplacement(newstr, _typs(ic))
                        str = str.Replace("[" & _flds(ic) & "]", newstr)
                    End If
                End If
            Next ic
            ' Only the preview loses trailing line breaks; the saved template in txt0 keeps them.
            txt1.Text = str.TrimEnd(vbCrLf.ToCharArray())
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        txt0.Text = ""
        txt1.Text = ""
    End Sub


    Private Sub cboFields_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboFields.SelectedIndexChanged
        Try
            ' The placeholder is always appended to the end of the template, not inserted at the
            ' caret.
            If cboFields.Text.Length > 0 Then txt0.Text &= "[" & cboFields.Text & "]"
            ShowPreview()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub


    Private Sub txt0_KeyUp(sender As Object, e As KeyEventArgs) Handles txt0.KeyUp
        ShowPreview()
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        TryOKClick()
    End Sub

    Private Sub TryOKClick()
        Try
            If ValidateInput() Then
                ' The flag is set before DialogResult, since setting DialogResult closes the modal
                ' dialog.
                _isClosing = True  'set this early to avoid the Validation Event
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        On Error Resume Next
        _isClosing = True
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Function ValidateInput() As Boolean
        Dim bolReturn As Boolean = False
        Try
            ' No checks are made yet, so any template, including an empty one, is accepted.
            bolReturn = True
        Catch ex As Exception
            bolReturn = False
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return bolReturn
    End Function

End Class
