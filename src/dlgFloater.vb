''' <summary>
''' A floating form that shows content in one of four views: a plain text box, a rich text box
''' loaded from a file, a picture box loaded from an image file, or a list box. The view depends on
''' which Show method is called. Each Show method hides the other three content controls and sets
''' _mySection to a section for that view. It then calls ReadSettings to restore the saved size and
''' position from that section, and shows the form. The Save, Clipboard and Email buttons act on
''' whichever content control is visible, testing the text, rich text, picture and list views in a
''' fixed order. Closing the form writes the size and position back under the same section, and
''' double-clicking a list item raises ListItemSelected.
''' </summary>
Friend Class dlgFloater
    Private _delimPipe As String = "|"
    ''' <summary>
    ''' Application name under which GetSetting and SaveSetting store the form's size and position.
    ''' </summary>
    Private _myAppTitle As String = gApp.AppTitleCustom
    ''' <summary>
    ''' Default section only; every Show method replaces it with a section for its view before
    ''' ReadSettings runs.
    ''' </summary>
    Private _mySection As String = "General"
    ''' <summary>
    ''' Prefix for the setting names; a suffix is appended, so the top edge is stored as "Float
    ''' Top".
    ''' </summary>
    Private _myKey As String = "Float"
    Private _overrideSave As Boolean = False
    ''' <summary>
    ''' File that SaveChanges writes to and that EmailData attaches in the picture view; when it is
    ''' empty, SaveChanges writes nothing.
    ''' </summary>
    Private _fileSavePath As String = ""
    Private _documentName As String = ""
    ''' <summary>
    ''' Raised by SelectItemFromList with the text of the double-clicked list item.
    ''' </summary>
    Friend Event ListItemSelected(ByVal selectedItem As String)

    ''' <summary>
    ''' Replaces only the plain text; visibility, editing state and font stay as ShowFloaterTextbox
    ''' left them.
    ''' </summary>
    Friend Sub UpDateFloaterTextBox(ByVal textData As String)
        txtData.Text = textData
    End Sub
    Friend Sub ShowFloaterTextbox(ByRef parentForm As Form, ByVal textData As String, ByVal allowEditing As Boolean,
            Optional ByVal fileSavePath As String = "", Optional ByVal formCaption As String = "",
            Optional ByVal textFont As Font = Nothing, Optional ByVal documentName As String = "", Optional ByVal useWordWrap As Boolean = True)
        _allowEdit = allowEditing
        ' A read-only text view gets the opposite flag, so the two flags are never both set by
        ' this method.
        _allowEnterToCloseForm = Not allowEditing
        _fileSavePath = fileSavePath
        _documentName = documentName
        _OKToClose = True
        ' The save button and its separator appear only when a target path is passed, because
        ' SaveChanges needs one.
        btnSave.Visible = _fileSavePath.Length > 0
        sepSave.Visible = _fileSavePath.Length > 0
        Try
            Me.Text = formCaption
            ' The form name comes from the caption with spaces replaced, so "My Notes" becomes
            ' "My_Notes".
            Name = formCaption.Replace(" ", "_")
            ' Set before ReadSettings so that the size and position are restored from the
            ' "FloaterText" section.
            _mySection = "FloaterText"
            _myName = "FloaterText."
            ' Exactly one content control stays visible; SaveChanges, CopyToClipboard and
            ' EmailData rely on this to choose what to act on.
            lstData.Visible = False
            txtRTF.Visible = False
            picBox.Visible = False
            txtData.Visible = True
            With txtData
                .Text = textData
                ' The text box takes part in tab order only when it is editable.
                .TabStop = _allowEdit
                .ForeColor = Color.Black
                .BackColor = Color.White
                If textFont IsNot Nothing Then .Font = textFont
                .ScrollBars = ScrollBars.Vertical
                .WordWrap = useWordWrap
                ' With word wrap off, long lines need a horizontal scroll bar as well as the
                ' vertical one.
                If useWordWrap = False Then
                    .ScrollBars = ScrollBars.Both
                End If
            End With
            ' Initial focus goes to the email button rather than the text.
            btnEmail.Select()
            gForms.LocateMe(Me, False, "", False, False)
            ' Runs after LocateMe, so the saved size and location are the last values assigned.
            ReadSettings()
            ' With a parent the window is owned by it; otherwise it is shown unowned.
            If parentForm IsNot Nothing Then
                Me.Show(parentForm)
            Else
                Me.Show()
            End If
        Catch ex As Exception
            gLogs.WriteErrorLog("ShowFloaterTextBox" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
    End Sub
    Friend Sub ShowFloaterRTFBox(ByVal fileNameToLoad As String, ByVal formCaption As String,
            ByVal allowEdit As Boolean)
        _allowEdit = allowEdit
        _allowEnterToCloseForm = Not _allowEdit
        _fileSavePath = fileNameToLoad
        ' The document name is the file name without its folder or extension, so
        ' "C:\notes\plan.rtf" gives "plan".
        _documentName = IO.Path.GetFileNameWithoutExtension(fileNameToLoad)
        _overrideSave = True
        _OKToClose = True
        Try
            _OKToClose = True
            _mySection = "FloaterRTF"
            _myName = "FloaterRTF."
            ' Save visibility follows the edit flag alone, because the save path is always the
            ' loaded file here.
            btnSave.Visible = _allowEdit
            sepSave.Visible = _allowEdit
            Me.Text = formCaption
            txtRTF.Visible = True
            picBox.Visible = False
            lstData.Visible = False
            txtData.Visible = False
            With txtRTF
                ' LoadFile with only a path expects RTF content; a missing or non-RTF file throws,
                ' which is logged and leaves the form unshown.
                .LoadFile(fileNameToLoad)
                .TabStop = False
                .BackColor = Color.White
            End With
            btnEmail.Select()
            gForms.LocateMe(Me, False, "", False, False)
            ReadSettings()
            ' Always shown without an owner, unlike the text and list views.
            Me.Show()
        Catch ex As Exception
            gLogs.WriteErrorLog("ShowFloaterRTFBox:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

    End Sub
    Friend Sub ShowFloaterImageBox(ByRef fileNameToLoad As String, ByVal formCaption As String,
            ByVal allowEdit As Boolean)
        _allowEdit = allowEdit
        _fileSavePath = fileNameToLoad
        ' With an empty path the document name keeps its previous value.
        If _fileSavePath.Length > 0 Then _documentName = IO.Path.GetFileNameWithoutExtension(_fileSavePath)
        _overrideSave = True
        _OKToClose = True
        Try
            _OKToClose = True
            ' The picture view hides Cancel and leaves the other buttons as they are.
            btnCancel.Visible = False
            _mySection = "FloaterImage"
            _myName = "FloaterImage."
            Me.Text = formCaption
            txtRTF.Visible = False
            picBox.Visible = True
            lstData.Visible = False
            txtData.Visible = False
            ' Email is offered only when OutlookIsActive returns true for these arguments.
            btnEmail.Visible = gMSOutlook.OutlookIsActive(True, False)
            With picBox
                .SizeMode = PictureBoxSizeMode.CenterImage
                ' An empty path leaves the picture box blank instead of failing in Image.FromFile.
                If _fileSavePath.Length > 0 Then
                    ' Image.FromFile keeps the file open for as long as the image lives, which is
                    ' why me_FormClosing disposes it.
                    .Image = Image.FromFile(_fileSavePath)
                    ' The loaded image is placed on the clipboard as soon as it is shown, without
                    ' waiting for the Clipboard button.
                    Clipboard.SetImage(.Image)
                Else
                    .Image = Nothing
                End If
                .TabStop = False
                .BackColor = Color.White
            End With
            ' Sets _backcolorDark to white to match the picture box background.
            _backcolorDark = Color.White
            gForms.LocateMe(Me, False, "", False, False)
            ReadSettings()
            Me.Show()
        Catch ex As Exception
            gLogs.WriteErrorLog("ShowFloaterImageBox:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

    End Sub
    Friend Sub ShowFloaterListBox(ByRef parentForm As Form, ByVal itemData As ArrayList, ByVal selectedItem As String, ByVal formCaption As String,
                Optional ByVal listFont As Font = Nothing, Optional ByVal showControlBox As Boolean = True,
                Optional ByVal stayOnTop As Boolean = False, Optional ByVal showEmailBtn As Boolean = True,
                Optional ByVal showSaveBtn As Boolean = True, Optional ByVal showClipboardBtn As Boolean = True)
        _OKToClose = True
        Try
            _mySection = "FloaterListbox"
            _myName = "FloaterListbox."
            ToolStrip1.ShowItemToolTips = False
            btnEmail.Visible = showEmailBtn
            sepEmail.Visible = showEmailBtn
            btnSave.Visible = showSaveBtn
            sepSave.Visible = showSaveBtn
            btnClipboard.Visible = showClipboardBtn
            sepClipboard.Visible = showClipboardBtn
            ' Without a save button the form has a single button, relabelled "Close", and no
            ' Cancel.
            If showSaveBtn = False Then
                btnCancel.Visible = False
                btnOK.Text = "Close"
            End If
            txtData.Visible = False
            txtRTF.Visible = False
            picBox.Visible = False
            lstData.Visible = True
            Me.Text = formCaption
            Me.ControlBox = showControlBox
            With lstData
                If listFont IsNot Nothing Then .Font = listFont
                .Items.Clear()
                ' Items are read as String, so a non-string entry throws; the exception is caught
                ' and logged, and the form is not shown.
                For Each itm As String In itemData
                    .Items.Add(itm)
                Next
                ' The caller's selection is applied only when the list contains that exact item;
                ' otherwise nothing is selected.
                If selectedItem.Length > 0 Then
                    If .Items.Contains(selectedItem) Then .SelectedItem = selectedItem
                End If
            End With
            gForms.LocateMe(Me, False, "", False, False)
            ReadSettings()
            Me.Visible = False
            If parentForm IsNot Nothing Then
                Me.Show(parentForm)
            Else
                ' A list without an owner gets its own taskbar button.
                ShowInTaskbar = True
                Me.Show()
            End If
            ' TopMost is applied after the form is shown.
            Me.TopMost = stayOnTop
        Catch ex As Exception
            gLogs.WriteErrorLog("ShowFloaterListBox:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

    End Sub
    ''' <summary>
    ''' Array overload: it drops empty strings, so {"a", "", "b"} gives two items, and it always
    ''' shows the email, save and clipboard buttons.
    ''' </summary>
    Friend Sub ShowFloaterListBox(ByRef parentForm As Form, ByVal itms() As String, ByVal selectedItem As String, ByVal formCaption As String,
                Optional ByVal listFont As Font = Nothing, Optional ByVal showControlBox As Boolean = True,
                Optional ByVal stayOnTop As Boolean = False)
        Dim itemData As New ArrayList
        Try
            For Each itm As String In itms
                If itm.Length > 0 Then
                    itemData.Add(itm)
                End If
            Next
            ShowFloaterListBox(parentForm, itemData, selectedItem, formCaption, listFont, showControlBox, stayOnTop, True, True, True)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' A double-click with nothing selected (SelectedIndex -1) raises no event.
    ''' </summary>
    Private Sub SelectItemFromList(ByVal sender As Object, ByVal e As EventArgs) Handles lstData.DoubleClick
        Try
            With lstData
                If .SelectedIndex > -1 Then
                    RaiseEvent ListItemSelected(.SelectedItem.ToString)
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Top and Left default to 50, and Height and Width default to the current size. GetSetting
    ''' returns strings that are converted to Integer, so a non-numeric stored value throws and is
    ''' logged, leaving the size and position unchanged.
    ''' </summary>
    Private Sub ReadSettings()
        Try
            Dim formTop As Integer = GetSetting(_myAppTitle, _mySection, _myKey & " Top", 50)
            Dim formLeft As Integer = GetSetting(_myAppTitle, _mySection, _myKey & " Left", 50)
            Dim formHeight As Integer = GetSetting(_myAppTitle, _mySection, _myKey & " Height", Me.Height)
            Dim formWidth As Integer = GetSetting(_myAppTitle, _mySection, _myKey & " Width", Me.Width)
            Me.Size = New Size(formWidth, formHeight)
            Me.Location = New Point(formLeft, formTop)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' In a read-only text view every KeyDown is marked so that its KeyPress is suppressed, which
    ''' stops typed characters from reaching the box.
    ''' </summary>
    Private Sub CheckKeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtData.KeyDown
        On Error Resume Next
        If Not _allowEdit Then e.SuppressKeyPress = True
    End Sub
    Private Sub me_FormClosing(ByVal sender As Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next
        ' LocateMeSave runs first; the registry values below are written only when the window is
        ' in its normal state.
        gForms.LocateMeSave(Me, "")
        ' A maximized or minimized window does not overwrite its bounds, so the last normal size
        ' and position are kept.
        If Me.WindowState = FormWindowState.Normal Then
            Interaction.SaveSetting(_myAppTitle, _mySection, _myKey & " Top", Me.Top)
            Interaction.SaveSetting(_myAppTitle, _mySection, _myKey & " Left", Me.Left)
            Interaction.SaveSetting(_myAppTitle, _mySection, _myKey & " Height", Me.Height)
            Interaction.SaveSetting(_myAppTitle, _mySection, _myKey & " Width", Me.Width)
        End If
        ' Disposing the image releases the file that Image.FromFile opened.
        If picBox.Visible Then
            If picBox.Image IsNot Nothing Then
                picBox.Image.Dispose()
            End If
        End If
    End Sub
    ''' <summary>
    ''' ctrlState is Static, so it keeps its value between key presses. A ControlKey key-down arms it
    ''' (10). The next F, B, I, N, U or S key-down with Ctrl still held runs its command and disarms
    ''' it, and any other key disarms it.
    ''' </summary>
    Private Sub txtRTF_KeyDown(ByVal sender As Object, ByVal e As KeyEventArgs) Handles txtRTF.KeyDown
        Static ctrlState As Integer
        Try
            If _allowEdit Then
                e.SuppressKeyPress = False
                ' A key pressed without Ctrl held clears any armed state before the key is
                ' examined.
                If Not e.Control Then ctrlState = 0
                Select Case e.KeyCode
                    Case Keys.ControlKey
                        ctrlState = 10
                    Case Keys.F
                        If ctrlState = 10 Then
                            Call ChangeFont()
                            ctrlState = 0
                        End If
                    Case Keys.B
                        If ctrlState = 10 Then
                            Call ShowBoldText()
                            ctrlState = 0
                        End If
                    Case Keys.I
                        If ctrlState = 10 Then
                            e.SuppressKeyPress = True
                            Call ShowItalicText()
                            ctrlState = 0
                        End If
                    Case Keys.N
                        If ctrlState = 10 Then
                            Call ShowNormalText()
                            ctrlState = 0
                        End If
                    Case Keys.U
                        If ctrlState = 10 Then
                            Call ShowUnderlineText()
                            ctrlState = 0
                        End If
                    Case Keys.S
                        If ctrlState = 10 Then
                            Call SaveChanges()
                            ctrlState = 0
                        End If
                    Case Else
                        ctrlState = 0
                End Select
            Else
                ' A read-only rich text view suppresses the KeyPress of every key.
                e.SuppressKeyPress = True
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Toggles bold on the selection and keeps underline and italic, so bold plus italic becomes
    ''' italic. Family and size are kept, and strikeout is not carried over.
    ''' </summary>
    Private Sub ShowBoldText()
        Try
            ' SelectionFont is Nothing when the selection spans more than one font, and then
            ' nothing changes.
            If txtRTF.SelectionFont IsNot Nothing Then
                Dim currentFont As System.Drawing.Font = txtRTF.SelectionFont
                Dim newFontStyle As System.Drawing.FontStyle
                If currentFont.Bold Then
                    newFontStyle = FontStyle.Regular
                Else
                    newFontStyle = FontStyle.Bold
                End If
                If currentFont.Underline Then newFontStyle = newFontStyle Or FontStyle.Underline
                If currentFont.Italic Then newFontStyle = newFontStyle Or FontStyle.Italic
                txtRTF.SelectionFont = New Font(currentFont.FontFamily, currentFont.Size, newFontStyle)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Toggles italic and keeps bold and underline; regular text becomes italic, and italic plus
    ''' underline becomes underline only.
    ''' </summary>
    Private Sub ShowItalicText()
        Try
            If txtRTF.SelectionFont IsNot Nothing Then
                Dim currentFont As System.Drawing.Font = txtRTF.SelectionFont
                Dim newFontStyle As System.Drawing.FontStyle
                If currentFont.Italic Then
                    newFontStyle = FontStyle.Regular
                Else
                    newFontStyle = FontStyle.Italic
                End If
                If currentFont.Bold Then newFontStyle = newFontStyle Or FontStyle.Bold
                If currentFont.Underline Then newFontStyle = newFontStyle Or FontStyle.Underline
                txtRTF.SelectionFont = New Font(currentFont.FontFamily, currentFont.Size, newFontStyle)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Clears bold, italic and underline together while keeping the family and size of the
    ''' selection.
    ''' </summary>
    Private Sub ShowNormalText()
        Dim currentFont As Font = txtRTF.SelectionFont
        Try
            If currentFont Is Nothing Then Exit Sub
            Dim newFontStyle As FontStyle = FontStyle.Regular
            txtRTF.SelectionFont = New Font(currentFont.FontFamily, currentFont.Size, newFontStyle)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Toggles underline and keeps bold and italic, in the same way as ShowBoldText.
    ''' </summary>
    Private Sub ShowUnderlineText()
        Try
            If txtRTF.SelectionFont IsNot Nothing Then
                Dim currentFont As Font = txtRTF.SelectionFont
                Dim newFontStyle As FontStyle
                If currentFont.Underline Then
                    newFontStyle = FontStyle.Regular
                Else
                    newFontStyle = FontStyle.Underline
                End If
                If currentFont.Bold Then newFontStyle = newFontStyle Or FontStyle.Bold
                If currentFont.Italic Then newFontStyle = newFontStyle Or FontStyle.Italic
                txtRTF.SelectionFont = New Font(currentFont.FontFamily, currentFont.Size, newFontStyle)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Opens the font dialog on a throwaway TextBox that starts with the selection's font and
    ''' color. When the dialog returns true, the chosen family, size, bold, italic, underline and
    ''' color are copied back to the selection.
    ''' </summary>
    Private Sub ChangeFont()
        Dim currentFont As System.Drawing.Font = txtRTF.SelectionFont
        Dim newFontStyle As System.Drawing.FontStyle
        Dim newColor As Color = txtRTF.SelectionColor
        Dim sample As TextBox = New TextBox
        Try
            sample.Font = currentFont
            sample.ForeColor = newColor
            If gDialogs.ShowFontDialog(sample, True, True) Then
                currentFont = sample.Font
                newColor = sample.ForeColor
                ' The style is rebuilt from three flags, so a strikeout chosen in the dialog is
                ' not applied.
                If currentFont.Underline Then
                    newFontStyle = FontStyle.Underline
                Else
                    newFontStyle = FontStyle.Regular
                End If
                If currentFont.Bold Then newFontStyle = newFontStyle Or FontStyle.Bold
                If currentFont.Italic Then newFontStyle = newFontStyle Or FontStyle.Italic
                txtRTF.SelectionFont = New Font(currentFont.FontFamily, currentFont.Size, newFontStyle)
                txtRTF.SelectionColor = newColor
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            sample = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Writes only when editing is allowed and a path is set. The target is chosen by the first
    ''' visible view among text, rich text and picture; the list view has no branch, so nothing is
    ''' written for it.
    ''' </summary>
    Private Sub SaveChanges()
        Try
            If _allowEdit And _fileSavePath.Length > 0 Then
                If txtData.Visible Then
                    ' WriteAllText replaces the whole file with the box's contents.
                    IO.File.WriteAllText(_fileSavePath, txtData.Text)
                ElseIf txtRTF.Visible Then
                    ' SaveFile with only a path writes the content in RTF format.
                    txtRTF.SaveFile(_fileSavePath)
                ElseIf picBox.Visible Then
                    With picBox
                        If .Image IsNot Nothing Then
                            Dim saveDir As String = _fileSavePath
                            Dim tempDir As String = gFiles.GetTempDirectory
                            ' An image held under the temp directory is offered for saving in the
                            ' documents folder instead.
                            If saveDir.StartsWith(tempDir) Then
                                saveDir = gFiles.MyDocumentsFolder
                            End If
                            Dim filPath As String = gDialogs.ShowSaveDialog("Save Image As...", "*.bmp", saveDir, "", True, "")
                            If filPath.Length > 0 Then
                                .Image.Save(filPath)
                                ' The path is updated only if the file exists after saving, so a
                                ' later email attaches the newly saved copy.
                                If IO.File.Exists(filPath) Then _fileSavePath = filPath
                            End If
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnSave_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnSave.Click
        Call SaveChanges()
    End Sub
    Private Sub btnEmail_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnEmail.Click
        Call EmailData()
    End Sub
    Private Sub btnClipboard_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnClipboard.Click
        Call CopyToClipboard()
    End Sub
    ''' <summary>
    ''' Beeps after copying even when no branch matched.
    ''' </summary>
    Private Sub CopyToClipboard()
        Try
            If txtData.Visible Then
                Clipboard.SetText(txtData.Text)
            ElseIf txtRTF.Visible Then
                ' Copies in RTF format so that the formatting is kept on the clipboard.
                Clipboard.SetData(DataFormats.Rtf, txtRTF.Rtf)
            ElseIf picBox.Visible Then
                Clipboard.SetImage(picBox.Image)
            ElseIf lstData.Visible Then
                Clipboard.SetText(ListText())
            End If
            Beep()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Joins the list items one per line, with a trailing line break after the last item.
    ''' </summary>
    Private Function ListText() As String
        Dim sb As New System.Text.StringBuilder
        For Each itm As Object In lstData.Items
            sb.AppendLine(itm.ToString)
        Next
        Return sb.ToString
    End Function
    ''' <summary>
    ''' The subject is always empty. The text, rich text and list views send their text as the body.
    ''' The picture view sends an empty body plus the image file as an attachment, but only when
    ''' that file exists.
    ''' </summary>
    Private Sub EmailData()
        Dim subj As String = ""
        Dim msgText As String = ""
        Dim filenames As ArrayList = Nothing
        Try
            If txtData.Visible Then
                msgText = txtData.Text
            ElseIf txtRTF.Visible Then
                msgText = txtRTF.Text
            ElseIf lstData.Visible Then
                msgText = ListText()
            ElseIf picBox.Visible Then
                If IO.File.Exists(_fileSavePath) Then
                    filenames = New ArrayList
                    filenames.Add(_fileSavePath)
                End If
            End If
            ' When OutlookIsActive returns false, SendEmailNote is used instead, and it receives
            ' no attachment list.
            If gMSOutlook.OutlookIsActive(True, False) Then
                gMSOutlook.SendEmailMessage("", subj, msgText, filenames, "", "", True, "HTML", "")
            Else
                gUtils.SendEmailNote("", subj, msgText)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' The form closes with OK only when ValidateInput returns true.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Try
            If ValidateInput() Then
                DialogResult = DialogResult.OK
                Me.Close()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        On Error Resume Next
        ' Closing also raises FormClosing, so the size and position are saved on Cancel as well.
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub
    Private Function ValidateInput() As Boolean
        Dim isValid As Boolean = False
        Try
            isValid = True
        Catch ex As Exception
            isValid = False
            gLogs.WriteErrorLog("ValidateInput" & vbCrLf & ex.Message, ex.ToString, False)
        End Try
        Return isValid
    End Function

End Class
