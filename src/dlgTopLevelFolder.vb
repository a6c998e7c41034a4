''' <summary>
''' Modal dialog that lets the user pick a top-level folder and keep a list of subfolders to
''' exclude. ShowTopLevelFolder loads the caller's folder and exclude list into the form, shows it
''' modally, and on OK copies the text box and any new list entries back through its ByRef
''' arguments. The folder buttons fill the text box and list from a folder picker. OK and
''' double-click both run ValidateListSelection, and its setting of DialogResult to OK is what ends
''' ShowDialog.
''' </summary>
Friend Class dlgTopLevelFolder
    Inherits baseDlg

    ''' <summary>
    ''' Pipe-joined copy of the exclude list, rebuilt by ValidateListSelection each time OK or a
    ''' double-click closes the form.
    ''' </summary>
    Private _selectedItem As String = ""
    ''' <summary>
    ''' Gate for the right-click edit in ListBox1_MouseUp; while False a right-click does nothing.
    ''' </summary>
    Private _allowInputboxEdit As Boolean = False

    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Returns True only when the dialog closes with OK; Cancel or any exception returns False and
    ''' leaves folder unchanged. On OK, excludeList is only appended to, so an edited item keeps its
    ''' old text in the list alongside the new one.
    ''' </summary>
    Friend Function ShowTopLevelFolder(ByRef folder As String, ByRef excludeList As ArrayList, prompt As String) As Boolean

        Dim success As Boolean = False
        Dim i As Integer = 0

        Me._allowEnterToCloseForm = False
        Me._isClosing = False

        Me.lblHelp.Text = "Right-click on item to edit"

        Try

            Me._myName = "TopLevelFolder."

            With Me
                .txtFolder.Text = folder
                With .lstExclude
                    .Visible = True
                    .Items.Clear()

                    'exclude folders
                    For i = 0 To excludeList.Count - 1
                        Dim thisName As String = excludeList.Item(i).ToString
                        ' Empty names and repeats are skipped, so an input of "bin", "", "bin"
                        ' shows a single row.
                        If thisName.Length > 0 And Not .Items.Contains(thisName) Then
                            .Items.Add(thisName)
                        End If
                    Next
                End With
                ' An empty prompt keeps the caption set in the designer.
                If prompt.Length > 0 Then
                    .Text = prompt
                End If

                gForms.LocateMe(Me, False, "", False, False)
                Me.BringToFront()

                ' ShowDialog blocks until a handler sets DialogResult.
                If Me.ShowDialog <> Windows.Forms.DialogResult.OK Then
                    success = False
                Else
                    success = True
                    With Me.lstExclude

                        'save the path
                        folder = Me.txtFolder.Text

                        'update possibly updated exclude array
                        For i = 0 To .Items.Count - 1
                            Dim thisName As String = .Items(i).ToString
                            ' Contains compares exact strings, so "Bin" and "bin" are both kept.
                            If thisName.Length > 0 And Not excludeList.Contains(thisName) Then
                                excludeList.Add(thisName)
                            End If
                        Next
                    End With
                End If

                'locate and save me again - forces save in new location and/or size
                gForms.LocateMeSave(Me, "")
            End With

            Return success

        Catch ex As Exception
            success = False
            gLogs.WriteErrorLog(Me._myName & "ShowTopLevelFolder:" & ControlChars.NewLine & ex.Message, ex.ToString, True)
            Return success
        End Try

    End Function

    Private Sub ListBox1_MouseUp(sender As Object, e As MouseEventArgs)

        Dim originalItem As String
        Dim editedItem As String

        If Me._allowInputboxEdit Then
            If e.Button = Windows.Forms.MouseButtons.Right Then

                With Me.lstExclude

                    If .SelectedIndex > -1 Then
                        originalItem = .SelectedItem.ToString
                        ' InputBox returns an empty string on Cancel, so the length check below
                        ' treats Cancel and a cleared box alike and keeps the original item.
                        editedItem = InputBox("Edit This Item", "Edit Item", originalItem)

                        If editedItem.Length > 0 Then
                            .Items.Item(.SelectedIndex) = editedItem
                        End If
                    End If
                End With

            End If
        End If

    End Sub

    Private Sub ListBoxDoubleClick(sender As Object, e As EventArgs)

        Me.ValidateListSelection()

    End Sub

    ''' <summary>
    ''' Builds _selectedItem and sets DialogResult to OK, which closes the modal form. Items "obj"
    ''' and "bin" give "obj|bin|", and TrimEnd strips the final pipe to leave "obj|bin".
    ''' </summary>
    Private Sub ValidateListSelection()

        Dim i As Integer = 0

        Try
            With Me.lstExclude
                Me._selectedItem = ""

                'add sel rule items
                For i = 0 To .Items.Count - 1
                    Me._selectedItem &= .Items.Item(i).ToString & "|"
                Next
                Me._selectedItem = Me._selectedItem.TrimEnd("|"c)

                Me.DialogResult = Windows.Forms.DialogResult.OK

            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub


    Private Sub btnTopFolder_Click(sender As Object, e As EventArgs) Handles btnTopFolder.Click
        Dim startFolder As String = Me.txtFolder.Text
        Dim folder As String = ""
        Try
            folder = gDialogs.ShowOpenFolder("Please choose the top-level code folder.", startFolder)
            ' An empty return from the picker leaves the current folder text untouched.
            If folder.Length > 0 Then
                Me.txtFolder.Text = folder
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnExclude_Click(sender As Object, e As EventArgs) Handles btnExclude.Click
        Dim startFolder As String = Me.txtFolder.Text
        Dim folder As String = ""
        Try
            ' The picker starts in the current top folder, and the chosen path is added as-is,
            ' with no check that it lies inside that folder.
            folder = gDialogs.ShowOpenFolder("Please choose a folder within " & startFolder & " to exclude.", startFolder)
            If folder.Length > 0 Then
                With Me.lstExclude
                    If Not .Items.Contains(folder) Then
                        .Items.Add(folder)
                    End If
                End With
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As System.EventArgs) Handles btnOK.Click

        Try
            ' ValidateInput is False only when ValidateListSelection throws, and in that case the
            ' form stays open.
            If Me.ValidateInput Then
                Me._isClosing = True
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click

        ' Errors are ignored so Cancel still tries to close the form.
        On Error Resume Next
        Me._isClosing = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    Private Function ValidateInput() As Boolean

        Try
            Me.ValidateListSelection()
            ' Assigning to the function name sets the return value.
            ValidateInput = True

        Catch ex As Exception
            ValidateInput = False
            gLogs.WriteToLog(ex, False, "")

        End Try
    End Function
End Class
