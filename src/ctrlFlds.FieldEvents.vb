Imports System.ComponentModel
Imports basicInventory

Partial Friend Class ctrlFlds
    Inherits UserControl

    'Assumes that...
    'field names begin with "txt", "chk", "cbo", "chkList", "lbo", "lblHeader",
    '   "txt-calculator", "txt-calendar", "addr-website" or "addr-email";
    'The field name values always map to the underlying database field/column name
    '   with ALL underscores replaced by spaces.  For example: Call_Type <=> Call Type
    'If multiple database records are displayed per screens (like a log form)
    '   field names should end with "_xx" where xx = 01, 02, etc.


    Friend Function GetListBoxValues(ByRef selIdx As Integer, ByVal fieldName As String) As ArrayList

        ' For a ListBox all items are returned in order and selIdx is its SelectedIndex, -1 with
        ' no selection. An empty list or an error gives an empty result with selIdx -1; a missing
        ' control leaves selIdx as the caller passed it.
        Dim values As New ArrayList
        Dim i As Integer = 0

        Try

            Dim ctrl As Control = FindMyControl(fieldName)
            If ctrl IsNot Nothing Then
                If TypeOf (ctrl) Is ListBox AndAlso Not TypeOf (ctrl) Is CheckedListBox Then
                    With CType(ctrl, ListBox)
                        selIdx = .SelectedIndex
                        If .Items.Count > 0 Then
                            For i = 0 To (.Items.Count - 1)
                                values.Add(.Items(i).ToString)
                            Next
                        Else
                            values.Clear()
                            selIdx = -1
                        End If
                    End With
                ElseIf TypeOf (ctrl) Is CheckedListBox Then
                    With CType(ctrl, CheckedListBox)
                        selIdx = 0
                        If .CheckedItems.Count > 0 Then
                            For i = 0 To (.CheckedItems.Count - 1)
                                values.Add(.CheckedItems(i).ToString)
                            Next
                        Else
                            values.Clear()
                            selIdx = -1
                        End If
                    End With
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
            values.Clear()
            selIdx = -1
        End Try

        Return values

    End Function

    Friend Function GetFieldValue(ByVal fieldName As String) As String

        ' A missing control or an error gives ""; otherwise the format depends on the control type
        ' below.
        Dim value As String = ""
        Dim i As Integer = 0

        Try

            Dim ctrl As Control = FindMyControl(fieldName)
            If ctrl IsNot Nothing Then
                ' CheckedListBox derives from ListBox, so it has to be tested first or it would
                ' take the ListBox branch.
                If TypeOf (ctrl) Is CheckedListBox Then
                    With CType(ctrl, CheckedListBox)
                        For Each item As String In .CheckedItems
                            value &= item & ", "
                        Next
                    End With
                    ' Trim removes the last space so TrimEnd can drop the last comma: "A, B, "
                    ' becomes "A, B".
                    value = value.Trim
                    value = value.TrimEnd(",")
                ElseIf TypeOf (ctrl) Is ListBox Then
                    With CType(ctrl, ListBox)
                        Dim selValue As String = ""
                        If .SelectedIndex > -1 Then
                            selValue = .SelectedItem.ToString
                        End If
                        If .Items.Count > 0 Then
                            For i = 0 To (.Items.Count - 1)
                                ' Every item whose text equals the selection is skipped, so
                                ' duplicates of the selected text appear once, at the front.
                                If .Items(i).ToString <> selValue Then
                                    value &= .Items(i).ToString & ";"
                                End If
                            Next
                            ' The selected item goes first. Items A, B, C with B selected give
                            ' "A;C;", then "B;A;C", then "B; A; C".
                            If selValue.Length > 0 Then
                                value = selValue & ";" & value.TrimEnd(";")
                            End If
                            ' Replace runs before Trim so the trailing "; " loses its space and
                            ' then its semicolon; with no selection A, B, C gives "A; B; C".
                            value = value.Replace(";", "; ")
                            value = value.Trim
                            value = value.TrimEnd(";")
                        Else
                            value = ""
                        End If
                    End With
                ElseIf TypeOf (ctrl) Is CheckBox Then
                    With CType(ctrl, CheckBox)
                        Dim typ As String = .AccessibleDescription
                        Select Case typ
                            ' Text-style checkboxes give "Yes"/"No"; any other
                            ' AccessibleDescription gives "1"/"0". AttachmentImageUpdate accepts
                            ' both forms.
                            Case "chktxt", "chktxt-ro"
                                value = "No"
                                If .Checked Then value = "Yes"
                            Case Else 'Should be "chk" Checkbox
                                value = "0"
                                If .Checked Then value = "1"
                        End Select
                    End With
                ElseIf TypeOf (ctrl) Is WebBrowser Then
                    With CType(ctrl, WebBrowser)
                        ' This is the HTML source of the page.
                        value = .DocumentText
                    End With
                ElseIf TypeOf (ctrl) Is RichTextBox Then
                    With CType(ctrl, RichTextBox)
                        ' This is RTF markup with its formatting codes, not the visible plain
                        ' text.
                        value = .Rtf
                    End With
                Else
                    'TextBox, ComboBox, etc. Common control type - has .Text Property
                    value = ctrl.Text
                End If
            End If

        Catch ex As Exception
            value = ""
            WriteToLog(ex, True, "")
        End Try

        Return value

    End Function

    Private Sub txtFileName_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFileName.TextChanged

        Dim filNam As String = txtFileName.Text
        Try
            ' Clearing the box below raises TextChanged again with empty text; this check keeps
            ' that second pass from raising the event.
            If filNam.Length > 0 Then
                RaiseEvent _ScannerTXTFileInfoChanged(filNam)
            End If
            ' Clearing lets the same file name arrive again and still change the text, which
            ' raises the event.
            txtFileName.Text = ""
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub OpenWebsite(ByVal sender As Object, ByVal e As System.EventArgs)

        ' Wire only to TextBox events: another sender type makes CType throw, and there is no Try
        ' here.
        Dim txt As TextBox = CType(sender, TextBox)
        If txt IsNot Nothing Then
            RaiseEvent _RequestOpenWebsite(txt.Name, txt.Text)
        End If

    End Sub

    Private Sub SendEmail(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim txt As TextBox = CType(sender, TextBox)
        If txt IsNot Nothing Then
            RaiseEvent _RequestSendEmail(txt.Name, txt.Text)
        End If

    End Sub

    Private Sub PasswordFieldTextChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim txt As TextBox = CType(sender, TextBox)
        Try

            If txt IsNot Nothing Then
                ' This only sets the mask; nothing here removes it if the field is enabled again.
                If Not txt.Enabled Then
                    'Disabled password fields should be password protected
                    txt.PasswordChar = "*"
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

#Region "Combobox Selection"

    ' normally when a user interface is in data entry mode controls, such as a combobox
    ' with its drop down list closed, should not respond to the mouse scroll wheel.
    ' however, windows works with focus, so a combobox never having focus with a dropdown 
    ' closed, "freaks out" when a user scrolls the mouse wheel over it by choosing a random
    ' combobox item.

    ' this function keeps a closed combo from responding to the scroll wheel while 
    ' maintaining the ability of an opened combo to scroll the list of items.
    Private Sub ComboBoxPreventScroll(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        On Error Resume Next

        ' With no page mode or before loading completes, the wheel behaves normally.
        If Not _isPageModeNone And _isLoaded Then
            With CType(sender, ComboBox)
                If Not .DroppedDown Then
                    'The DropDown list must be closed!
                    Dim ee As HandledMouseEventArgs = CType(e, HandledMouseEventArgs)
                    ee.Handled = True
                End If
            End With
        End If

    End Sub

    Private Sub ComboBoxKeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        On Error Resume Next

        With CType(sender, ComboBox)

            Dim i As Integer
            Dim iSelIndex As Integer = .SelectedIndex
            Dim iKeyCode As Integer = Asc(e.KeyChar)
            Dim sKeyPress As String = e.KeyChar.ToString().ToLower
            Dim bFoundKey As Boolean = False
            i = 0

            Select Case True
                ' Control characters and codes above 127 fall through unhandled, so Backspace,
                ' Enter and the like keep their normal behaviour.
                Case (iKeyCode < 32 Or iKeyCode > 127)
                    Exit Sub 'ignore all but printable ASCII codes 32-127

                Case Else 'Everything is good to go!
                    ' Handled is set before searching, so a printable key that matches no item is
                    ' swallowed and never typed into the combo.
                    e.Handled = True
                    'search current selected item to end of items
                    For i = iSelIndex + 1 To .Items.Count - 1
                        If .Items(i).ToString().ToLower().StartsWith(sKeyPress) Then
                            .Text = .Items(i).ToString()
                            bFoundKey = True
                            Exit For
                        End If
                    Next
                    If bFoundKey = False Then
                        'had not found Key value above, restart searchings at the top
                        For i = 0 To iSelIndex
                            If .Items(i).ToString().ToLower().StartsWith(sKeyPress) Then
                                .Text = .Items(i).ToString()
                                bFoundKey = True
                                Exit For
                            End If
                        Next
                    End If
                    If bFoundKey = True Then .SelectAll()
            End Select

        End With

    End Sub

    Private Sub ComboBoxSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        Try
            If Not _isPageModeNone And _isLoaded Then
                With CType(sender, ComboBox)
                    Dim fldName As String = .Name
                    Dim fldValue As String = .Text
                    'Check if must enable ToolTip for this Text Field...if value does not all display within the combo width
                    Dim tip As String = ""
                    If fldValue.Length > 0 Then
                        Dim pix As Integer = MeasureTextLength(fldValue, .Font)

                        ' The tooltip shows the full text only when it is wider than the combo
                        ' less 10 pixels; for a 120-pixel combo, text measuring 115 pixels gets
                        ' one.
                        If pix > (.Width - 10) Then tip = fldValue
                    End If
                    ' An empty tip removes a tooltip left from a longer earlier value.
                    ToolTip1.SetToolTip(CType(sender, ComboBox), tip)
                    RaiseEvent _ComboBoxValueChanged(fldName, fldValue)
                End With
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub

#End Region
#Region "CheckBox Selection"
    Private Sub CheckBoxValueChanged(ByVal sender As Object, ByVal e As EventArgs)

        Try
            ' Changes made before loading completes or with no page mode are not reported to the
            ' host.
            If Not _isPageModeNone And _isLoaded Then
                With CType(sender, CheckBox)
                    RaiseEvent _CheckBoxValueChanged(.Name, .Checked)
                End With
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub
#End Region
#Region "CheckedListBox Selection"
    Private Sub CheckedListBoxMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        Try
            If TypeOf sender Is CheckedListBox Then
                Dim chkListBox As CheckedListBox = CType(sender, CheckedListBox)
                ' A WhiteSmoke background marks the list read-only: it is disabled while it has
                ' that colour and enabled again otherwise. The ListBox handlers read the same
                ' colour to report enabClick as False.
                If chkListBox.BackColor = System.Drawing.Color.WhiteSmoke Then
                    chkListBox.Enabled = False
                Else
                    chkListBox.Enabled = True
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub
#End Region
#Region "ListBox Selection"
    Private Sub ListBoxSelect(ByVal sender As Object, ByVal e As EventArgs)

        Try
            If TypeOf sender Is ListBox Then
                With CType(sender, ListBox)
                    If .SelectedIndex > -1 Then
                        Dim enabClick As Boolean = True
                        If .BackColor = System.Drawing.Color.WhiteSmoke Then
                            enabClick = False
                        End If
                        ' Tag keeps the selected item's text, or "" when the selection is cleared;
                        ' the event is raised only for a real selection.
                        .Tag = .SelectedItem.ToString
                        RaiseEvent _ListBoxItemSelected(.Name, enabClick, .SelectedIndex, .TopIndex)
                    Else
                        .Tag = ""
                    End If
                End With
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub

    Friend Sub ListBoxSelectItemByIndex(ByVal fieldName As String, ByVal itemIndex As Integer)

        Try
            Dim ctrl As Control = FindMyControl(fieldName)
            If ctrl IsNot Nothing Then
                Dim lbo As ListBox = CType(ctrl, ListBox)
                With lbo
                    ' Out-of-range indexes, including -1, are ignored and leave the current
                    ' selection. A control that is not a ListBox fails the cast and is only
                    ' logged.
                    If itemIndex > -1 And itemIndex < .Items.Count Then
                        lbo.SelectedItem = lbo.Items(itemIndex)
                        lbo.SelectedIndex = itemIndex
                        lbo.TopIndex = itemIndex
                    End If
                End With
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub

    Private Sub ListBoxDoubleClick(ByVal sender As Object, ByVal e As EventArgs)

        Try
            If TypeOf sender Is ListBox Then
                Dim enabClick As Boolean = True
                With CType(sender, ListBox)
                    If .BackColor = System.Drawing.Color.WhiteSmoke Then
                        enabClick = False
                    End If
                    RaiseEvent _ListBoxDoubleClick(.Name, enabClick)
                End With
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub ListBoxLostFocus(ByVal sender As Object, ByVal e As EventArgs)

        'ListBox items should look selected whether or not it has focus; 
        ' however, its selected item remains highlighted even if the user discards 
        ' its update thereby delivering an erroneous visual impression of its recorded value;
        ' so clear the selected item when the listbox is out of focus only in preview mode

        Try
            If TypeOf sender Is ListBox Then
                If _pageModeCurrent = PGModeNone Then
                    With CType(sender, ListBox)
                        .ClearSelected()
                    End With
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub

#End Region
#Region "TextBox Field"
    Private Sub TextBoxLeave(ByVal sender As Object, ByVal e As System.EventArgs)
        'Database field validation: Ideally, this procedure and the database stored proc
        '   should be identical to ensure the robustness of your data

        Try
            If Not _isPageModeNone And _isLoaded Then
                Dim txt As TextBox = CType(sender, TextBox)
                Dim typ As String = txt.AccessibleDescription
                ' The data type is read from AccessibleName and the display format from
                ' AccessibleDescription, not from the control name.
                Dim fldName As String = txt.AccessibleName
                Dim fldValue As String = txt.Text
                Dim prettyName As String = txt.Name.Replace("_", " ")
                Dim msg As String = ""

                Select Case fldName
                    Case FLDTYPE_BIGINT, FLDTYPE_INT, FLDTYPE_NUMERIC
                        If fldValue.Length > 0 Then
                            ' A percent sign is stripped before the number check, so "12.5%"
                            ' passes, and the stripped value is what goes to FormatDisplayText.
                            fldValue = fldValue.Replace("%", "")
                            If Not IsNumeric(fldValue) Then
                                ' Read-only fields get no message, so their text reaches
                                ' FormatDisplayText even when it is not a number.
                                If Not txt.ReadOnly Then
                                    msg = "Please enter a valid number in the " & prettyName & " field."
                                End If
                            Else
                                ' Negative values turn red; zero and positive values turn green.
                                If CType(fldValue, Double) < 0 Then
                                    txt.ForeColor = Color.Red
                                Else
                                    txt.ForeColor = Color.Green
                                End If
                            End If
                        End If
                    Case FLDTYPE_DATE
                        If Not txt.ReadOnly Then
                            If fldValue.Length > 0 Then
                                ' An empty date is accepted.
                                If Not IsDate(fldValue) Then
                                    msg = "Please enter a valid date in the " & prettyName & " field."
                                End If
                            End If
                        End If
                    Case Else
                        'Assume everything else is FLDTYPE_STRING and can be whatever length
                End Select

                ' Leave cannot be cancelled, so after the message focus still moves on and the
                ' invalid text stays as typed, unformatted.
                If msg.Length > 0 Then
                    MessageBox.Show(msg, "Invalid Entry", System.Windows.Forms.MessageBoxButtons.OK, System.Windows.Forms.MessageBoxIcon.Information)
                Else
                    'Format field per accessible description if the entry is valid
                    txt.Text = FormatDisplayText(fldValue, typ)
                End If

            End If

        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub

    Private Sub TextBoxLostFocus(ByVal sender As Object, ByVal e As System.EventArgs)

        'Database field validation: Ideally, this procedure and the database stored proc
        '   should be identical to ensure the robustness of your data

        Try
            If Not _isPageModeNone And _isLoaded Then
                Dim txt As TextBox = CType(sender, TextBox)
                Dim fldName As String = txt.Name
                Dim fldValue As String = txt.Text
                ' With keyboard focus changes Leave runs before LostFocus, so the host gets the
                ' formatted text; with mouse clicks LostFocus can come first and report the text
                ' before formatting.
                RaiseEvent _TextBoxLostFocus(fldName, fldValue)
            End If

        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub

    Private Sub TextBoxLookupAutoType(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        Dim txt As TextBox = CType(sender, TextBox)

        If Not _isPageModeNone And _isLoaded Then
            If txt IsNot Nothing Then
                'Check if user is entering text to find a lookup match as 'Typeahead' and enters one if possible
                Dim keyValue As Integer = e.KeyCode
                RaiseEvent _TextBoxLookupTypeaheadValue(txt, txt.Name, keyValue)
            End If
        End If

    End Sub

    Private Sub TextBoxCheckTextLength(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)
        'If the field will not accept any more characters, then beep

        If e.KeyCode <> System.Windows.Forms.Keys.Back Then
            If TypeOf (sender) Is TextBox Then
                With CType(sender, TextBox)
                    ' Once the field is full this beeps for any key but Backspace, including
                    ' arrows and Delete.
                    If .TextLength = .MaxLength Then
                        Beep()
                    End If
                End With
            End If
        End If

    End Sub
#End Region
#Region "Image and Image Marker"
    'EVENT TO TRIGGER BASE FORM TO UPDATE
    Private Sub ImageMarkerUpdated(ByRef markerNumber As String, ByVal newMarker As Boolean, ByVal markerDeleted As Boolean, ByVal fieldName As String)

        If Not _isPageModeNone And _isLoaded Then
            RaiseEvent _ImageMarkerUpdated(markerNumber, newMarker, markerDeleted, fieldName)
        End If

    End Sub

    'METHODS TO GET AND SET DATA IN CONTROLS
    Friend Sub ImageChanged(ByVal imageCleared As Boolean, ByVal fieldName As String)

        If Not _isPageModeNone And _isLoaded Then
            RaiseEvent _ImageChanged(imageCleared, fieldName)
        End If

    End Sub

    Friend Sub SetImageMarkers(ByVal markerInfo As String, ByVal imageFldName As String)

        Dim ctrl As Control = FindMyControl(imageFldName)

        Try
            If ctrl IsNot Nothing Then
                If TypeOf (ctrl) Is ctrlImage Then CType(ctrl, ctrlImage).MarkerInfo = markerInfo
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub

    'METHODS AND ACTIONS TO HELP PREVIEW ONE IMAGE FROM THE DOCUMENT ATTACHMENTS
    Private Sub AttachmentEnablePreviewButton(ByVal sender As Object, ByVal e As EventArgs)

        'When the document attachment's "isImage" checkbox control is selected...
        '   enable or disable the preview button

        Try

            If (_attachFldImg.Length > 0) And (_btnPreview IsNot Nothing) Then
                Dim ctrl As Control = FindMyControl(_attachFldImg)
                If ctrl IsNot Nothing Then
                    ' Preview is enabled only when the field's text is exactly "Yes"; "1" does not
                    ' count here, unlike in AttachmentImageUpdate.
                    _btnPreview.Enabled = (ctrl.Text = "Yes")
                    If _btnPreview.Enabled Then
                        _btnPreview.BackColor = Color.LightYellow
                    Else
                        _btnPreview.BackColor = Color.Transparent
                        Dim pic As PictureBox = CType(FindMyControl("picImage"), PictureBox)
                        If pic.BackgroundImage IsNot Nothing Then
                            ' Image.FromFile keeps its file locked until the image is disposed, so
                            ' the old picture is disposed before it is dropped.
                            pic.BackgroundImage.Dispose()
                            pic.BackgroundImage = Nothing
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

    Friend Function AttachmentList(ByVal fieldName As String) As String

        Dim value As String = ""

        Try

            Dim ctrl As Control = FindMyControl(fieldName)
            If ctrl IsNot Nothing Then
                Dim ctrlAttachment As ctrlAttach = CType(ctrl, ctrlAttach)
                If ctrlAttachment IsNot Nothing Then
                    value = ctrlAttachment.ListItems
                End If
            End If

        Catch ex As Exception
            ' Any failure, including a control that is not a ctrlAttach, returns "" and, unlike
            ' the other methods, is not logged.
            value = ""
        End Try

        Return value

    End Function

    Private Sub AttachmentImagePreview(ByVal sender As Object, ByVal e As EventArgs)

        AttachmentImageUpdate()

    End Sub

    Friend Sub AttachmentImageUpdate()

        'Assumptions:
        '   Must have Attachment fields "fldDoc, fldDocComp and fldDocFileName" already populated and the 
        '   dropdown value "ctlDocIsImage".  If so, then this attachment will be displayed in the picImage

        Try

            If _attachFunctionsOK And _isLoaded Then
                Dim pic As PictureBox = CType(FindMyControl("picImage"), PictureBox)
                If pic IsNot Nothing Then
                    ' The previous preview is disposed first so its file is unlocked and its
                    ' memory released before a new image loads.
                    If pic.BackgroundImage IsNot Nothing Then
                        pic.BackgroundImage.Dispose()
                        pic.BackgroundImage = Nothing
                    End If
                    Dim imageFlag As String = GetFieldValue(_attachFldImg)
                    If imageFlag = "Yes" Or imageFlag = "1" Then
                        Dim tag As Object = GetFieldTag(_attachFld)
                        Dim compressed As String = GetFieldValue(_attachFldComp)
                        Dim filList As String = GetFieldValue(_attachFldFile)
                        Dim keyId As String = GetFieldValue(FLD_KEYID)
                        Dim path As String = DetachAttachment(tag, "", filList, compressed = "Yes", False, False, True, "", True, False, keyId)
                        ' If detaching yields no existing file, the picture stays blank because
                        ' the old image was already cleared.
                        If IO.File.Exists(path) Then
                            With pic
                                ' None draws the image unscaled from the top-left corner, so a
                                ' large image is cropped.
                                .BackgroundImageLayout = ImageLayout.None
                                .BackgroundImage = System.Drawing.Image.FromFile(path)
                            End With
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

#End Region

#Region "Open Rich Text Editor"
    Private Sub RichTextDoubleClick(ByRef sender As Object, ByVal e As EventArgs)

        Try
            Dim richText As ctrlRichText = CType(sender, ctrlRichText)
            If richText IsNot Nothing Then
                Dim canEdit As Boolean = richText.Enabled
                RaiseEvent _RequestRTFEdit(richText.Name, canEdit)
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

#End Region

#Region "Open Text Editor"
    Friend Sub OpenTextEditor(ByVal sender As Object, ByVal e As EventArgs)

        Try
            Dim txt As TextBox = CType(sender, TextBox)

            If txt IsNot Nothing Then
                ' Editing needs a writable, enabled box and _isEditor set; the text is replaced by
                ' whatever the editor returns either way.
                Dim canChange As Boolean = Not (txt.ReadOnly) And txt.Enabled And _isEditor
                txt.Text = ShowTextEditor(txt.Text, canChange, txt.Font, txt.ForeColor.ToArgb,
                                          "Edit Text; then Click 'OK' to Update Field Value",
                                          False, True, True, txt.MaxLength)
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

#End Region

#Region "Open Date Calendar"
    Friend Sub OpenCalculator(ByVal sender As Object, ByVal e As EventArgs)

        Try

            Dim txt As TextBox = CType(sender, TextBox)
            If txt IsNot Nothing Then
                ' The dialog is not opened at all for read-only or disabled fields.
                If Not txt.ReadOnly And txt.Enabled Then
                    txt.Text = ShowStdCalculator(txt.Text)
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

    Friend Sub OpenCalendar(ByVal sender As Object, ByVal e As EventArgs)

        Try
            Dim txt As TextBox = CType(sender, TextBox)
            If txt IsNot Nothing Then
                If Not txt.ReadOnly And txt.Enabled Then
                    txt.Text = ShowCalendar(txt.Text, "")
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

#End Region

#Region "Tab-ability"
    Private Sub EnterToTabForward(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        On Error Resume Next
        ' move to the next specific named control if the autoTab() property is set to true
        If ((e.KeyCode = System.Windows.Forms.Keys.Enter) Or (e.KeyCode = System.Windows.Forms.Keys.Return)) Then
            ' Keys.Enter and Keys.Return have the same value, so one test covers both.
            TabForwardOrDown(sender)
        End If

    End Sub

    Private Sub ComboToTabForward(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        On Error Resume Next
        ' move to the next specific named control if the autoTab() property is set to true
        If ((e.KeyCode = System.Windows.Forms.Keys.Enter) Or (e.KeyCode = System.Windows.Forms.Keys.Return)) Then
            TabForwardOrDown(sender)
        End If

    End Sub

    Private Sub CheckBoxToTabForward(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        On Error Resume Next
        ' move to the next specific named control if the autoTab() property is set to true
        If ((e.KeyCode = System.Windows.Forms.Keys.Enter) Or (e.KeyCode = System.Windows.Forms.Keys.Return)) Then
            TabForwardOrDown(sender)
        End If

    End Sub

    Private Sub TabForwardOrDown(ByRef sender As Object)

        Dim tabed As Boolean = False
        Dim nameBase As String = sender.name
        Dim idx As Integer = 0
        Dim j As Integer = 0

        ' move to the next specific named control if the autoTab() property is set to true
        Try

            ' Row-by-row movement is used only when _enterToTabDown is set and the name holds an
            ' underscore; otherwise Enter moves to the next tab stop among the sender's siblings.
            If _enterToTabDown And nameBase.Contains("_") Then

                ' The row suffix is the text after the last underscore, so "Call_Type_02" gives
                ' "02" and "Call_Type" gives "Type".
                Dim nameIdx As String = nameBase.Substring(nameBase.LastIndexOf("_") + 1)
                ' A non-numeric suffix skips every pass below and nothing else moves focus, so
                ' Enter leaves focus where it is.
                If IsNumeric(nameIdx) Then
                    'First attempt to find next line field in the
                    '   current group of controls on the screen
                    For idx = 0 To _visFlds.Count - 1
                        If _visFlds(idx) = nameBase Then
                            'Found current field to set index; get next field that ends with same nameIdx
                            For j = idx + 1 To _visFlds.Count - 1
                                If _visFlds(j).EndsWith("_" & nameIdx) Then
                                    Dim nextFldName As String = _visFlds(j).ToString
                                    Dim nextCtrl As Control = FindMyControl(nextFldName)
                                    If nextCtrl IsNot Nothing Then
                                        If nextCtrl.TabStop Then
                                            nextCtrl.Select()
                                            tabed = True
                                            Exit For
                                        End If
                                    End If
                                End If
                            Next
                            If Not tabed Then
                                'Next record not found for same nameIdx...try increasing nameIdx
                                nameIdx = (CType(nameIdx, Integer) + 1).ToString(New String("0"c, nameIdx.Length))
                                'Next attempt to find next line field in the
                                '   current group of controls on the screen
                                For j = 0 To idx - 1
                                    If _visFlds(j).EndsWith("_" & nameIdx) Then
                                        Dim nextFldName As String = _visFlds(j).ToString
                                        Dim nextCtrl As Control = FindMyControl(nextFldName)
                                        If nextCtrl IsNot Nothing Then
                                            If nextCtrl.TabStop Then
                                                nextCtrl.Select()
                                                tabed = True
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                            If Not tabed Then
                                'Next record not found for same nameIdx...try setting nameIdx to 1
                                'Next attempt to find next line field in the
                                '   current group of controls on the screen
                                For j = 0 To _visFlds.Count - 1
                                    If _visFlds(j).EndsWith("_" & "1") Or _visFlds(j).EndsWith("_" & "1".PadLeft(nameBase.Length - nameBase.LastIndexOf("_") - 1, "0"c)) Then
                                        Dim nextFldName As String = _visFlds(j).ToString
                                        Dim nextCtrl As Control = FindMyControl(nextFldName)
                                        If nextCtrl IsNot Nothing Then
                                            If nextCtrl.TabStop Then
                                                nextCtrl.Select()
                                                tabed = True
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            Else
                'Single sub form: "move forward" to the next sub form control
                sender.Parent.SelectNextControl(sender, True, True, False, True)
            End If

        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

    End Sub

    Private Sub EnterToTabForwardKillBeep(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        On Error Resume Next
        ' move to the next specific named control if the autoTab() property is set to true
        If ((e.KeyChar = ChrW(Keys.Enter)) Or (e.KeyChar = ChrW(Keys.Return))) Then
            e.Handled = True 'No error beep or duplicate action
        End If

    End Sub

#End Region
#Region "Enter to Tab Forward for Checklist.  Allows keyboard selecting"
    Private Sub CheckedListBoxToTabForward(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs)

        On Error Resume Next
        ' move to the next specific named control if the autoTab() property is set to true
        If ((e.KeyCode = System.Windows.Forms.Keys.Enter) Or (e.KeyCode = System.Windows.Forms.Keys.Return)) Then
            With CType(sender, CheckedListBox)
                ' This always moves to the next sibling tab stop, whatever _enterToTabDown is.
                .Parent.SelectNextControl(sender, True, True, False, True)
            End With
        End If

    End Sub
#End Region

End Class
