' Shows a resizable modal editor for a block of text and returns the edited text through
' ShowTextEditor, which sets up the toolbar, font, captions and read-only state, runs ShowDialog,
' then saves the font choice and window placement. While the dialog is open, handlers print or
' e-mail the text, change the font, and run a find/replace or a bullet-character conversion. The
' undo button can reverse either of those through _undoFindText. Bullet state lives in _level1 and
' _level2: AdjustLevels advances it from the button or Ctrl+B, and ToggleBullets and the Enter
' handler read it. btnOK and btnCancel set DialogResult, which ends ShowDialog.
Option Strict Off
Option Explicit On

Friend Class dlgMemoEditor
    Inherits baseDlg

    ''' <summary>
    ''' Captured from the form caption before a read-only dialog renames itself, so printed headers
    ''' keep the caller's caption rather than "Review Item".
    ''' </summary>
    Private _printCaption As String = ""
    ''' <summary>
    ''' Stays empty unless the user picks a default menu item; when non-empty it is appended to the
    ''' returned text after a "###$$$!!!" separator.
    ''' </summary>
    Private _defaultValue As String = ""
    ''' <summary>
    ''' An empty menu assigned to the text box so its built-in right-click menu does not appear;
    ''' TextBox1_MouseUp shows mnuDefaults instead.
    ''' </summary>
    Private _blankContextMenu As New ContextMenu
    ''' <summary>
    ''' Preference section under which the last font name and size are read and saved.
    ''' </summary>
    Private _sectionKey As String = "MemoEditor"
    ''' <summary>
    ''' Text as it was before the last find/replace or bullet conversion; an empty value means there
    ''' is nothing to undo.
    ''' </summary>
    Private _undoFindText As String = ""
    Private _enableBullets As Boolean = False

    ''' <summary>
    ''' Level-1 prefix: four spaces, a bullet character and a space. ToggleBullets strips and adds
    ''' it, and the Enter handler inserts it on new lines.
    ''' </summary>
    Private _bulletText As String = "    " & Chr(149) & " "
    ''' <summary>
    ''' Level-2 prefix, with the same role as _bulletText one level deeper.
    ''' </summary>
    Private _bulletTextEx As String = "          -- "
    ''' <summary>
    ''' Selections are split on line feed only, so any carriage return stays at the end of each
    ''' piece and String.Join restores the original line breaks.
    ''' </summary>
    Private _crText As String = vbLf

    ''' <summary>
    ''' True only when the previous key down in the text box was the Ctrl key itself; any other key
    ''' clears it.
    ''' </summary>
    Private _ctrlKey As Boolean = False
    ''' <summary>
    ''' Bullet level flags. AdjustLevels only moves through off, level 1 and level 2, so the two are
    ''' never both true.
    ''' </summary>
    Private _level1 As Boolean = False
    Private _level2 As Boolean = False

    Friend Function ShowTextEditor(ByVal originalText As String, _
                                   Optional ByVal allowEdit As Boolean = True, _
                                   Optional ByVal textFont As Font = Nothing, _
                                   Optional ByVal textColor As Integer = Nothing, _
                                   Optional ByVal dialogCaption As String = "", _
                                   Optional ByVal clearValuesOnCancel As Boolean = False, _
                                   Optional ByVal showPrintButton As Boolean = True, _
                                   Optional ByVal showEmailButton As Boolean = True, _
                                   Optional ByVal maxTextLength As Integer = 32767) _
                                   As String
        Dim myNewText As String = originalText
        Dim myFontName, myFontSize As String
        Dim count As Integer
        myFontName = "" : myFontSize = ""

        Try

            '-- set dialog properties before display
            With Me
                _myName = "MemoEditor."
                _allowEnterToCloseForm = False
                _isClosing = False

                .FormBorderStyle = FormBorderStyle.Sizable

                .btnPrint.Visible = showPrintButton
                .btnEmail.Visible = showEmailButton
                .sepEmail.Visible = (showPrintButton Or showEmailButton)

                .btnBullets.Visible = allowEdit
                .sepBullets.Visible = allowEdit

                .sepFind.Visible = allowEdit
                .btnFindReplace.Visible = allowEdit
                .btnFindReplaceUndo.Visible = False

            End With

            '-- if caller sent in a particular font, use it and 
            '-- don't let the user change it
            If Not textFont Is Nothing Then
                ' An Arial 9 font from the caller counts as no font, so the user keeps the font
                ' and size pickers and the saved preference is used.
                If textFont.Name = "Arial" And textFont.Size = 9 Then
                    textFont = Nothing
                End If
            End If
            If Not textFont Is Nothing Then
                '-- use font supplied by caller
                myFontName = textFont.Name
                myFontSize = textFont.Size

                '-- do not allow user to change it
                With Me
                    .cboFont.Visible = False
                    .cboSize.Visible = False
                    .sepFont.Visible = False

                    .btnBullets.Visible = False
                    .sepBullets.Visible = False
                End With

            Else
                '-- get font used last time (if any)
                myFontName = gPrefs.UserPrefRead(_sectionKey, "FontName", False)
                myFontSize = gPrefs.UserPrefRead(_sectionKey, "FontSize", False)
                ' A missing or non-numeric saved size falls back to 9, so CSng below gets a
                ' number.
                If myFontSize.Length = 0 Then myFontSize = "9"
                If Not IsNumeric(myFontSize) Then myFontSize = "9"

                '-- set font size here...
                With cboSize
                    .Visible = True
                    .Items.Clear()
                    .Sorted = False
                    ' Offers sizes 8 through 32; a saved size outside that list leaves the size
                    ' box text unset.
                    For count = 8 To 32
                        .Items.Add(count.ToString)
                    Next
                    If myFontSize.Length > 0 Then
                        If .Items.Contains(myFontSize) Then
                            .Text = myFontSize
                        End If
                    End If
                End With

                '-- set font name here...
                With cboFont
                    .Visible = True
                    .Items.Clear()
                    .Sorted = True

                    Dim names As ArrayList = gText.ReadFontNames()
                    If Not names Is Nothing Then
                        For Each activeName As String In names
                            .Items.Add(activeName)
                        Next
                        If myFontName.Length > 0 Then
                            ' A font is built from the preference only when the saved name is
                            ' among the listed fonts; otherwise the text box keeps its designer
                            ' font.
                            If .Items.Contains(myFontName) Then
                                .Text = myFontName
                                textFont = New Font(myFontName, CSng(myFontSize), FontStyle.Regular)
                            End If
                        End If
                    End If
                End With
            End If

            '-- show original value
            With TextBox1
                .ShortcutsEnabled = True
                .ContextMenu = _blankContextMenu
                .ReadOnly = Not (allowEdit)
                .AcceptsReturn = True
                .AcceptsTab = True
                .Text = originalText
                .SelectionStart = 0
                .SelectionLength = 0
                .MaxLength = maxTextLength
                ' A color of 0 (the Integer value of Nothing) leaves the designer fore color in
                ' place, so pure 0 cannot be requested.
                If Not textFont Is Nothing Then .Font = textFont
                If textColor <> Nothing Then
                    .ForeColor = Color.FromArgb(textColor)
                End If
            End With

            '-- set dialog caption and form caption
            If dialogCaption.Length > 0 Then
                Label1.Text = dialogCaption
                ' Only the part before "; " becomes the window title. For example, "Notes; Smith
                ' account" gives the title "Notes" while Label1 shows the full string.
                If dialogCaption.Contains("; ") Then
                    Me.Text = dialogCaption.Substring(0, dialogCaption.IndexOf("; "))
                Else
                    Me.Text = dialogCaption
                End If
            End If
            _printCaption = Me.Text

            ' The _printCaption capture above comes before this rename on purpose.
            If Not allowEdit Then
                '-- hide OK button so only cancel is visible
                btnOK.Visible = False
                sepCancel.Visible = False
                btnCancel.Text = "Close"
                If Not Me.Text.StartsWith("View ") Then
                    Me.Text = "Review Item"
                End If
                If Not Me.Label1.Text.StartsWith("View ") Then
                    Me.Label1.Text = "NOTE: This text is NOT editable"
                End If
            End If
            gForms.LocateMe(Me, False, "", False, False)

            ' Set only now, so the combo box Text assignments above do not make UpdateFont replace
            ' the font during setup.
            _isLoaded = True

            '-- show form as modal dialog
            If Me.ShowDialog = DialogResult.OK Then
                If allowEdit Then
                    myNewText = Me.TextBox1.Text
                End If

            Else
                If clearValuesOnCancel Then
                    myNewText = ""
                End If

            End If

            '-- save font choice for use next time
            myFontName = cboFont.Text
            myFontSize = cboSize.Text
            If myFontName.Length > 0 Then gPrefs.UserPrefSave(_sectionKey, "FontName", myFontName, False)
            If myFontSize.Length > 0 Then gPrefs.UserPrefSave(_sectionKey, "FontSize", myFontSize, False)

            '-- if caller wants to update a default value, send it back with the text...
            If _defaultValue.Length > 0 Then
                myNewText = myNewText & "###$$$!!!" & _defaultValue
            End If

            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            ' On any failure the error is logged and the function still returns myNewText, which
            ' is the original text unless it was already replaced.
            gLogs.WriteErrorLog("ShowTextEditor Failed:" & vbNewLine & ex.Message, ex.ToString, True)
        End Try

        Return myNewText
    End Function

    Private Sub TextBox1_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseUp
        Try
            ' This reads the _allowEdit field rather than the allowEdit parameter of
            ' ShowTextEditor.
            If Me._allowEdit Then
                If e.Button = Windows.Forms.MouseButtons.Right Then
                    Me.mnuDefaults.Show(TextBox1, e.X, e.Y)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    Private Sub miDefaultSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDefaultSet.Click
        mnuDefaults.Close()
        ' Takes the whole current text as the default, not just the selection.
        _defaultValue = TextBox1.Text
    End Sub

    Private Sub miDefaultClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDefaultClear.Click
        mnuDefaults.Close()
        ' Sends a fixed marker through _defaultValue, appended to the returned text like any other
        ' default.
        _defaultValue = "XXXCLEARXXX"
    End Sub

    Private Sub btnPrint_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrint.Click
        Try
            If TextBox1.Text.Length > 0 Then
                Dim myText As String = TextBox1.Text
                If _printCaption.Length > 0 Then
                    ' Header is the caption in upper case, underlined with two more "=" than its
                    ' length. For example, "Notes" gives "NOTES" over seven "=", then three line
                    ' breaks before the body.
                    Dim myHeader As String = _
                         _printCaption.ToUpper & vbNewLine & _
                         StrDup(_printCaption.Length + 2, "="c)
                    myText = myHeader & vbNewLine & vbNewLine & vbNewLine & myText
                End If
                gPrintText.PrintText(myText, TextBox1.Font, False, "", "", 0)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmail.Click
        Try
            If TextBox1.Text.Length > 0 Then
                ' Mail goes through gMSOutlook when OutlookIsActive reports true, otherwise
                ' through gUtils.SendEmailNote; the window title is the subject in both cases.
                If gMSOutlook.OutlookIsActive(True, False) Then
                    gMSOutlook.SendEmailMessage("", Me.Text, TextBox1.Text, Nothing, "", "", True, "", "")
                Else
                    gUtils.SendEmailNote("", Me.Text, TextBox1.Text)
                End If

            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub


#Region " bullets "

    Private Sub cboFont_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboFont.SelectedIndexChanged
        UpdateFont()
    End Sub

    Private Sub cboSize_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboSize.SelectedIndexChanged
        UpdateFont()
    End Sub

    ''' <summary>
    ''' Errors such as an unparsable size are skipped by On Error Resume Next, leaving the current
    ''' font in place.
    ''' </summary>
    Private Sub UpdateFont()
        On Error Resume Next
        If _isLoaded Then
            Dim fontname As String = cboFont.Text
            Dim fontsize As String = cboSize.Text
            If fontname.Length > 0 And fontsize.Length > 0 Then
                ' Both boxes must hold text, so the font changes only once a name and a size are
                ' known.
                TextBox1.Font = New Font(fontname, CSng(fontsize), FontStyle.Regular)
            End If
        End If
    End Sub

    Private Sub miFindReplace_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miFindReplace.Click
        Dim findCriteria As String = "", replaceCriteria As String = ""
        ' The replace runs only when the entry dialog returns True and the find text is non-empty.
        If gDialogs.ShowTwoFieldDataEntry(findCriteria, replaceCriteria, "Enter Text To Find", "Replace With...", False) = True Then
            If findCriteria.Length > 0 Then
                With TextBox1
                    _undoFindText = .Text
                    ' String.Replace swaps every occurrence, matching case exactly.
                    .Text = _undoFindText.Replace(findCriteria, replaceCriteria)
                    '-- ensure cursor move to very beginning of text
                    .SelectionStart = 0 : .SelectionLength = 0
                    .ScrollToCaret()
                End With
                ' The same undo button also reverses UpdateMSBullets, since both store the prior
                ' text in _undoFindText.
                btnFindReplaceUndo.Visible = True
            End If
        End If
    End Sub

    Private Sub btnFindReplaceUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFindReplaceUndo.Click
        If _undoFindText.Length > 0 Then
            TextBox1.Text = _undoFindText
            _undoFindText = ""
            btnFindReplaceUndo.Visible = False
        End If
    End Sub

    Private Sub miReplaceBullets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miReplaceBullets.Click
        UpdateMSBullets()
    End Sub

    Private Sub UpdateMSBullets()
        Dim myText As String = ""
        Try
            '-- Question - bullet
            '-- Replace - "    ? "
            '--    rather than    " • "
            With TextBox1
                _undoFindText = .Text
                myText = _undoFindText

                ' Replacements run in order, so text produced by one step can be matched by a
                ' later step. The final step removes a tab left after a level-1 style prefix.
                myText = myText.Replace("?" & vbTab, Chr(149) & vbTab)
                myText = myText.Replace("•" & vbTab, "    • ")
                ' This replacement is the same string as _bulletTextEx, so ToggleBullets can later
                ' strip it.
                myText = myText.Replace("o" & vbTab, "          -- ")
                myText = myText.Replace(ChrW(&HF0A7) & vbTab, "             >> ")
                myText = myText.Replace(ChrW(&HF0FC) & vbTab, "    • ")
                myText = myText.Replace("    ? ", _bulletText)
                myText = myText.Replace(ChrW(&HF076), "    • ")
                myText = myText.Replace("    ? ", _bulletText)

                myText = myText.Replace("    • " & vbTab, "    • ")

                .Text = myText

                '-- ensure the cursor does not end up someplace in the middle
                '-- (when text is very long)
                .SelectionStart = 0
                .SelectionLength = 0
                .ScrollToCaret()
            End With
            btnFindReplaceUndo.Visible = True

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnBullets_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBullets.Click
        ' Keeps the selection highlighted while focus is on the toolbar button.
        TextBox1.HideSelection = False
        ' The level is advanced before bullets are applied, so repeated clicks on the same
        ' selection go through level 1, then level 2, then removal.
        AdjustLevels()
        ToggleBullets()
    End Sub

    Private Sub ToggleBullets()
        On Error Resume Next
        ' Nothing happens without a selection; the click still advances the level.
        Dim orgText As String = TextBox1.SelectedText
        If orgText.Length > 0 Then
            Dim orgStart As Integer = TextBox1.SelectionStart
            Dim lineNum As Integer = 0
            Dim textLines() As String = Nothing


            textLines = TextBox1.SelectedText.Split(_crText)
            For lineNum = 0 To textLines.GetUpperBound(0)
                Dim activeLine As String = textLines(lineNum)

                '-- remove default text
                activeLine = activeLine.Replace(_bulletText, "")
                activeLine = activeLine.Replace(_bulletTextEx, "")

                '-- add appropriate text
                If _level2 Then
                    activeLine = _bulletTextEx & activeLine
                ElseIf _level1 Then
                    activeLine = _bulletText & activeLine
                End If

                textLines(lineNum) = activeLine
            Next
            orgText = String.Join(_crText, textLines)
            ' Replaces the selection and then reselects the rewritten text, so further clicks act
            ' on the same lines.
            TextBox1.SelectedText = orgText
            TextBox1.SelectionStart = orgStart
            TextBox1.SelectionLength = orgText.Length

            textLines = Nothing
        End If
    End Sub

    Private Sub AdjustLevels()
        Dim myfont As Font = New Font(btnBullets.Font.Name, btnBullets.Font.Size, FontStyle.Regular)

        Try
            If _level1 = False And _level2 = False Then
                _level1 = True
                btnBullets.Font = New Font(myfont.Name, myfont.Size, FontStyle.Bold)
                btnBullets.BackColor = Color.Yellow
            ElseIf _level1 = True And _level2 = False Then
                _level1 = False
                _level2 = True
                btnBullets.Font = New Font(myfont.Name, myfont.Size, FontStyle.Bold Or FontStyle.Italic)
                btnBullets.BackColor = Color.Lime
            ElseIf _level1 = False And _level2 = True Then
                _level1 = False
                _level2 = False
                btnBullets.BackColor = Me.ToolStrip1.BackColor
                btnBullets.Font = myfont
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")

        End Try

    End Sub

    Private Sub TextBox1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles TextBox1.KeyDown
        Try
            ' Bullet keys are ignored whenever the bullet button is hidden, which is the case for
            ' read-only dialogs and caller-supplied fonts.
            If Not btnBullets.Visible Then Exit Sub

            Select Case e.KeyCode
                Case Keys.B
                    ' Ctrl+B changes only the level and leaves existing text alone; ToggleBullets
                    ' is not called.
                    If _ctrlKey AndAlso e.Control Then AdjustLevels()

                Case Keys.ControlKey
                    _ctrlKey = True

                Case Keys.Enter
                    e.Handled = True
                    ' Outside a bullet level, the Enter key press is not suppressed.
                    If _level1 Or _level2 Then
                        e.SuppressKeyPress = True
                        Dim orgText As String = TextBox1.Text
                        Dim cursorLoc As Integer = TextBox1.SelectionStart
                        ' The cursor position is taken as the end of any selection, so the
                        ' selected text stays before the new line rather than being replaced.
                        If TextBox1.SelectionLength > 0 Then
                            cursorLoc = cursorLoc + TextBox1.SelectionLength
                        End If

                        Dim firstPart As String = orgText
                        If firstPart.Length > cursorLoc Then firstPart = firstPart.Substring(0, cursorLoc)

                        Dim secondPart As String = ""
                        If orgText.Length > cursorLoc Then
                            ' Dropping a leading CR and then trimming LF drops the CR and LF
                            ' after the cursor. For example, "ab" & vbCrLf & "cd" with the cursor
                            ' at 2 gives a second part of "cd".
                            secondPart = orgText.Substring(cursorLoc)
                            If secondPart.StartsWith(vbCr) Then secondPart = secondPart.Substring(1)
                            secondPart = secondPart.TrimStart(vbLf)
                        End If

                        ' For example, "ab" & vbCrLf & "cd" with the cursor at 2 and level 1
                        ' becomes "ab", a new line with the level-1 prefix, then a new line with
                        ' "cd". The cursor ends just after the prefix.
                        If _level2 Then
                            orgText = firstPart & vbNewLine & _bulletTextEx
                        ElseIf _level1 Then
                            orgText = firstPart & vbNewLine & _bulletText
                        End If
                        ' The cursor is placed after the inserted prefix, before the rest of the
                        ' text is appended.
                        cursorLoc = orgText.Length
                        If secondPart.Length > 0 Then
                            orgText = orgText & vbNewLine & secondPart
                        End If

                        ' Replacing the whole text clears the text box's own undo history for this
                        ' edit.
                        TextBox1.Text = orgText
                        TextBox1.SelectionStart = cursorLoc

                        _ctrlKey = False
                    End If

                Case Else
                    _ctrlKey = False

            End Select

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

#End Region

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            ' ValidateInput currently returns True unless its own block throws, so OK always
            ' closes the dialog.
            If ValidateInput() = True Then
                _isClosing = True
                ' Setting DialogResult on a modal form closes it and returns OK to ShowDialog in
                ' ShowTextEditor.
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Function ValidateInput() As Boolean
        Dim success As Boolean = False

        Try
            success = True
        Catch ex As Exception
            success = False
            gLogs.WriteErrorLog("ValidateInput" & vbNewLine & ex.Message, ex.ToString, False)
        End Try

        Return success
    End Function

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        On Error Resume Next
        _isClosing = True
        ' Returning Cancel makes ShowTextEditor keep the original text, or clear it when
        ' clearValuesOnCancel is set.
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

End Class
