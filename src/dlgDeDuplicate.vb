''' <summary>
''' A modal dialog that lets the user choose which non-system fields of a table to compare when
''' removing duplicates, and whether to keep the oldest or newest record. ShowDeduplicateOptions
''' fills the checklist and combo from the pipe-delimited field names and from preferences saved per
''' table under "&lt;table&gt;_DeDup". It then shows the form, and on OK it returns the checked
''' fields and keep choice through its ByRef arguments and saves them back. The OK button closes the
''' form only after ValidateInput passes, and the default button resets the checks to the field held
''' in _dupCheckFld.
''' </summary>
Friend Class dlgDeDuplicate
    Inherits baseDlg

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Holds the defaultDupCheckField passed to ShowDeduplicateOptions so btnDefault_Click can use
    ''' it later; when it is empty, that button only scrolls the list to the top.
    ''' </summary>
    Private _dupCheckFld As String = ""

    Friend Function ShowDeduplicateOptions(ByRef fldList As String, ByRef keepOption As String, ByVal fldNames As String _
                                             , ByVal tableName As String _
                                             , ByVal defaultDupCheckField As String) As Boolean
        Dim returnVal As Boolean = False
        ' Wrapping every name in pipes makes the Contains test match whole names only, so "|ID|"
        ' will not hide a field named "RecordID".
        Dim flds As String = "|" & mData.SystemFields & "|"
        Dim SelFlds As String = ""
        Dim j As Integer = 0
        Try
            _myName = "DeDuplicate."
            _allowEnterToCloseForm = False
            _backcolorDark = gPrefs.PrefFormBackColor
            _dupCheckFld = defaultDupCheckField

            '.............................................
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle

            With lstFlds
                .Items.Clear()
                .Sorted = True
                .CheckOnClick = True
                Dim arFlds() As String = fldNames.Split(CChar("|"))
                For Each fld As String In arFlds
                    If flds.Contains("|" & fld & "|") = False Then
                        .Items.Add(fld)
                    End If
                Next
                SelFlds = gPrefs.UserPrefRead(tableName & "_DeDup", "SelectedFields", False)
                If SelFlds.Length > 0 Then
                    SelFlds = "|" & SelFlds & "|"
                    For j = 0 To .Items.Count - 1
                        ' Items missing from the saved list are unchecked, and saved names that
                        ' are no longer in the list are ignored.
                        .SetItemChecked(j, SelFlds.Contains("|" & .Items(j).ToString & "|"))
                    Next
                End If
            End With

            SelFlds = gPrefs.UserPrefRead(tableName & "_DeDup", "KeepOption", False)
            With cboKeep
                .Items.Clear()
                .Sorted = True
                .Items.Add("Oldest Record")
                .Items.Add("Newest Record")
                If SelFlds.Length > 0 Then
                    ' A saved value is applied only if it exactly matches one of the two entries;
                    ' otherwise the code below falls back to "Oldest Record".
                    If .Items.Contains(SelFlds) Then
                        .Text = SelFlds
                    End If
                End If
                If .Text.Length = 0 Then
                    .Text = "Oldest Record"
                End If
            End With

            '.............................................
            gForms.LocateMe(Me, False, "", False, False)
            ' Keeps the title bar reachable if the restored position placed the form above the
            ' screen.
            If Me.Top < 0 Then
                Me.Top = 0
            End If
            _isLoaded = True
            If Me.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                ' Checked items come back in the list's sorted order, so checking "Name" and
                ' "City" gives "City|Name" once the trailing pipe is trimmed.
                fldList = ""
                With lstFlds
                    For Each item As String In .CheckedItems
                        fldList &= item & "|"
                    Next
                End With
                fldList = fldList.TrimEnd(CChar("|"))
                gPrefs.UserPrefSave(tableName & "_DeDup", "SelectedFields", fldList, False)

                keepOption = cboKeep.Text
                gPrefs.UserPrefSave(tableName & "_DeDup", "KeepOption", keepOption, False)
                returnVal = True
            End If
            '.............................................
            gForms.LocateMeSave(Me, "")
        Catch ex As Exception
            ' Any error is logged and the caller gets False, which means the options should not be
            ' applied.
            gLogs.WriteErrorLog("ShowDeduplicateOptions" & vbCrLf & ex.Message & vbCrLf & ex.ToString, CStr(True), False)
            returnVal = False
        End Try
        Return returnVal
    End Function

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        gForms.LocateMeSave(Me, "")
    End Sub

    Private Sub btnDefault_Click(sender As Object, e As EventArgs) Handles btnDefault.Click
        On Error Resume Next
        Dim dupFldIdx As Integer = 0
        Dim ndx As Integer = 0

        With lstFlds
            ' If the default field is present, it becomes the only checked item and is scrolled
            ' into view; otherwise the checks stay as they are and dupFldIdx stays 0.
            If _dupCheckFld.Length > 0 Then
                If .Items.Contains(_dupCheckFld) Then
                    For ndx = 0 To .Items.Count - 1
                        Dim isDupFld As Boolean = (.Items(ndx).ToString = _dupCheckFld)
                        .SetItemChecked(ndx, isDupFld)
                        If isDupFld Then
                            dupFldIdx = ndx
                        End If
                    Next
                End If
            End If
            .TopIndex = dupFldIdx
        End With
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        If ValidateInput() Then
            ' Setting DialogResult closes the modal form, so when validation fails it is left
            ' unset and the dialog stays open for correction.
            _isClosing = True
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        _isClosing = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Function ValidateInput() As Boolean
        Dim returnVal As Boolean = False
        Try
            With lstFlds
                ' Field selection is checked before the keep option; on the first failure the
                ' message is shown, the control gets focus, and Exit Try leaves returnVal False.
                If .CheckedItems.Count = 0 Then
                    .Select()
                    System.Windows.Forms.MessageBox.Show("Please check at least ONE field to compare for de-duplication.", "No Selection", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                    Exit Try
                End If
            End With
            If cboKeep.Text.Length = 0 Then
                System.Windows.Forms.MessageBox.Show("Please choose which records to keep when Duplicates are found.", "No Selection", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                cboKeep.Select()
                Exit Try
            End If
            returnVal = True
        Catch ex As Exception
            returnVal = False
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return returnVal
    End Function

End Class
