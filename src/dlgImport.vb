Friend Class dlgImport
    Inherits baseDlg

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    Private _srcNames As New ArrayList
    Private _srcTypes As New ArrayList
    Private _isFilling As Boolean = False

    ''' <summary>
    ''' Lists every target field beside the source field or formula mapped to it, and returns the
    ''' mappings as "|"-separated "TARGET = SOURCE" pairs, the form gImport.CopyDataByFieldMaps
    ''' reads. Fields left without a source are not returned. Cancel, or OK with nothing mapped,
    ''' returns "", which gImport reads as a cancel. On OK the filter (raw SQL for the source query's
    ''' WHERE) and the recalculate option go back through the ByRef arguments.
    ''' srcList and srcTypeList are the source field names and their types, by position;
    ''' currentMappings preselects earlier pairs, otherwise a source field of the same name (without
    ''' brackets, spaces as "_", any case) is preselected. The only caller passes showProjectFields
    ''' True: every target field is listed.
    ''' </summary>
    Friend Function ShowImportDialog(ByRef srcList() As String,
                                     ByRef srcTypeList() As String,
                                     ByRef targList() As String,
                                     ByRef sourceFilterText As String,
                                     ByRef recalculateTbl As Boolean,
                                     ByVal srcDatabase As String,
                                     ByVal targDatabase As String,
                                     ByVal sourceTable As String,
                                     ByVal targetTable As String,
                                     Optional showProjectFields As Boolean = True,
                                     Optional currentMappings As String = "",
                                     Optional dialogCaption As String = "") As String
        Dim result As String = ""
        Dim mapList As New Dictionary(Of String, String)
        Dim x As Integer = 0

        Try
            _myName = "Import."
            _isClosing = False
            If dialogCaption.Length > 0 Then Me.Text = dialogCaption
            lblSource.Text = "From: " & srcDatabase & " - " & sourceTable
            lblTarget.Text = "Into: " & targDatabase & " - " & targetTable

            For Each mapFld As String In currentMappings.Split(Chr(124))
                If mapFld.Contains(" = ") Then
                    mapList(mapFld.Substring(0, mapFld.IndexOf(" = ")).Trim) = mapFld.Substring(mapFld.IndexOf(" = ") + 3).Trim
                End If
            Next

            With cboSource
                .Items.Clear()
                .Items.Add("")
                For x = 0 To srcList.GetUpperBound(0)
                    _srcNames.Add(srcList(x))
                    _srcTypes.Add(srcTypeList(x))
                    .Items.Add(srcList(x))
                Next
            End With

            lvwMappings.Items.Clear()
            For Each targFld As String In targList
                If targFld.Length > 0 Then
                    Dim srcFld As String = ""
                    If mapList.ContainsKey(targFld) Then
                        srcFld = mapList(targFld)
                    ElseIf currentMappings.Length = 0 Then
                        For Each fldName As String In srcList
                            If fldName.Trim("["c, "]"c).Replace(" ", "_").ToLower = targFld.ToLower Then
                                srcFld = fldName
                                Exit For
                            End If
                        Next
                    End If
                    lvwMappings.Items.Add(targFld).SubItems.Add(srcFld)
                End If
            Next
            If lvwMappings.Items.Count > 0 Then lvwMappings.Items(0).Selected = True

            txtFilter.Text = sourceFilterText
            chkRecalculate.Checked = recalculateTbl

            _isLoaded = True
            gForms.LocateMe(Me, False, "", False, False)

            If Me.ShowDialog = Windows.Forms.DialogResult.OK Then
                For Each itm As ListViewItem In lvwMappings.Items
                    If itm.SubItems(1).Text.Trim.Length > 0 Then result &= itm.Text & " = " & itm.SubItems(1).Text.Trim & Chr(124)
                Next
                result = result.TrimEnd(Chr(124))
                sourceFilterText = txtFilter.Text.Trim
                recalculateTbl = chkRecalculate.Checked
            End If

            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            result = ""
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return result

    End Function

    Private Sub lvwMappings_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lvwMappings.SelectedIndexChanged
        If lvwMappings.SelectedItems.Count = 0 Then Exit Sub
        _isFilling = True
        cboSource.Text = lvwMappings.SelectedItems(0).SubItems(1).Text
        _isFilling = False
    End Sub

    Private Sub cboSource_TextChanged(sender As Object, e As EventArgs) Handles cboSource.TextChanged, cboSource.SelectedIndexChanged
        If _isFilling Or lvwMappings.SelectedItems.Count = 0 Then Exit Sub
        lvwMappings.SelectedItems(0).SubItems(1).Text = cboSource.Text
    End Sub

    Private Sub btnFormula_Click(sender As Object, e As EventArgs) Handles btnFormula.Click
        ' The formula dialog brackets the names it is given, so it gets copies of the lists.
        Dim d As New dlgImportCustom
        Try
            If lvwMappings.SelectedItems.Count > 0 Then
                cboSource.Text = d.ShowCustomFormulaDialog(New ArrayList(_srcNames), New ArrayList(_srcTypes), cboSource.Text)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            d = Nothing
        End Try
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        For Each itm As ListViewItem In lvwMappings.Items
            If itm.SubItems(1).Text.Trim.Length > 0 Then
                _isClosing = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
                Exit Sub
            End If
        Next
        MessageBox.Show("Please choose the Source Field for at least one Target Field.", "No Fields Mapped",
                        MessageBoxButtons.OK, MessageBoxIcon.Information)
    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        _isClosing = True
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

End Class
