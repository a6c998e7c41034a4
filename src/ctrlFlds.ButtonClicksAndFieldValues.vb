' Turns clicks on the per-field buttons, popup menus and toolbar of this field panel into events
' for the host, and gives the host methods to read, fill and style field controls by name. Each
' field button's Name is a prefix such as "btnBrowse" or "btnRefresh" followed by a field name, so
' a handler strips the prefix and looks the field up with FindMyControl. Many actions go out
' through _ButtonClickCustom as a field name plus an action text, while browse, color, refresh and
' app settings requests have events of their own. The two popup menus learn their field from their
' items' Tag, which the button handler sets just before showing the menu, so the menu click
' handlers depend on that order. The value methods dispatch on the control's type and keep
' _requiredFields in step with the required styling. Most methods wrap their work in Try blocks
' that log through gLogs.WriteToLog instead of letting the exception reach the caller.
Partial Friend Class ctrlFlds
    Inherits System.Windows.Forms.UserControl

    Private Sub ButtonPasswordCopyFieldText(sender As Object, e As EventArgs)
        Dim thisBtn = CType(sender, Button)
        ' Replace removes every occurrence of the prefix, not only a leading one, so a button
        ' named "btnPwdCPassword" gives the field "Password" and the rest of the name must not
        ' contain the prefix again.
        Dim fldname As String = thisBtn.Name.Replace("btnPwdC", "")
        Dim thisFld As Control = FindMyControl(fldname)
        Try
            If thisFld IsNot Nothing Then
                If TypeOf thisFld Is TextBox Then
                    Dim thisTextBox = DirectCast(thisFld, TextBox)
                    ' Clipboard.SetText rejects an empty string with an exception, so an empty
                    ' field copies nothing and leaves the clipboard as it was.
                    If thisTextBox.Text.Length > 0 Then
                        Clipboard.SetText(thisTextBox.Text)
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sends only the field name behind a "btnBrowse" button and leaves what browsing means to the
    ''' host; unlike most handlers here it has no Try block.
    ''' </summary>
    Private Sub ButtonBrowse(sender As Object, e As EventArgs)
        Dim thisBtn = CType(sender, Button)
        If thisBtn IsNot Nothing Then
            Dim fldname As String = thisBtn.Name.Replace("btnBrowse", "")
            RaiseEvent _ButtonClickBrowse(fldname)
        End If
    End Sub

    Private Sub ButtonCustomClick(sender As Object, e As EventArgs)
        Dim thisCustomButton = CType(sender, Button)
        Try
            If thisCustomButton IsNot Nothing Then
                Dim fldName As String = thisCustomButton.Name.Replace("btnCustom", "")
                ' Buttons that share a field carry a digit suffix after an underscore:
                ' "btnCustomNotes_2" becomes "Notes_2", the last character "2" is numeric, the
                ' last two characters "_2" start with "_", so the field name is cut back to
                ' "Notes".
                Dim btnNum As String = fldName.Substring(fldName.Length - 1)
                If IsNumeric(btnNum) Then
                    btnNum = fldName.Substring(fldName.Length - 2)
                    ' A name such as "Field1" keeps its digit, because the character before the
                    ' digit is not "_".
                    If btnNum.Substring(0, 1) = "_" Then
                        fldName = fldName.Substring(0, fldName.LastIndexOf("_"))
                    End If
                End If
                ' The trimmed caption is the action text, so changing a custom button's caption
                ' changes what the host receives.
                Dim myText As String = thisCustomButton.Text.Trim
                ' A button tagged "Color" always reports the action "Color", whatever caption it
                ' shows.
                If thisCustomButton.Tag IsNot Nothing AndAlso thisCustomButton.Tag.ToString = "Color" Then
                    myText = "Color"
                End If
                RaiseEvent _ButtonClickCustom(fldName, myText)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub StickyNoteButtonClick(sender As Object, e As EventArgs)
        ' Sticky notes belong to no field, so the field name is empty and the host tells the
        ' action apart by its text alone.
        RaiseEvent _ButtonClickCustom("", "Sticky Notes")
    End Sub

    Private Sub btnOpts_Click(sender As Object, e As EventArgs) Handles btnOpts.Click
        ' A Y offset equal to the button's height opens the options menu directly beneath the
        ' button.
        mnuOpts.Show(btnOpts, 0, btnOpts.Height)
    End Sub

    Private Sub MenuItemClick(sender As Object, e As EventArgs)
        Dim thisMenu = CType(sender, ToolStripMenuItem)
        Try
            If thisMenu IsNot Nothing Then
                ' The trimmed menu caption is the action and no field name is sent, so renaming a
                ' menu item changes the action text the host receives.
                RaiseEvent _ButtonClickCustom("", thisMenu.Text.Trim)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub MoreOptionsToolbarClick(sender As Object, e As EventArgs)
        Dim thisTBtn = CType(sender, ToolStripButton)
        Try
            If thisTBtn IsNot Nothing Then
                Dim myTxt As String = thisTBtn.Text.Trim
                ' A ToolStrip caption needs "&&" to show a literal ampersand, so "Save && Close"
                ' is turned back into "Save & Close" before it is sent; only an "&&" with a space
                ' on both sides is converted.
                If myTxt.Contains(" && ") Then
                    myTxt = myTxt.Replace(" && ", " & ")
                End If
                RaiseEvent _ButtonClickCustom("", myTxt)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub ButtonColorClick(sender As Object, e As EventArgs)
        Dim thisBtn = CType(sender, Button)
        Try
            If thisBtn IsNot Nothing Then
                Dim fldName As String = thisBtn.Name.Replace("btnColor", "")
                Dim thisFld As Control = FindMyControl(fldName)
                If thisFld IsNot Nothing Then
                    Dim fldVal As String = thisFld.Text
                    ' The host gets the field's current text together with its name, so it starts
                    ' from the value already in the field.
                    RaiseEvent _ButtonClickColor(fldName, fldVal)
                    thisFld = Nothing
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub ButtonHelpClick(sender As Object, e As EventArgs)
        Dim thisBtn = CType(sender, Button)
        If thisBtn IsNot Nothing Then
            Dim fldname As String = thisBtn.Name.Replace("btnHelp", "")
            ' Help and comment buttons reuse _ButtonClickCustom with the fixed action texts "help"
            ' and "comment", so a custom button captioned "help" would reach the host in the same
            ' way.
            RaiseEvent _ButtonClickCustom(fldname, "help")
        End If
    End Sub

    Private Sub ButtonCommentClick(sender As Object, e As EventArgs)
        Dim thisBtn = CType(sender, Button)
        If thisBtn IsNot Nothing Then
            Dim fldname As String = thisBtn.Name.Replace("btnComment", "")
            RaiseEvent _ButtonClickCustom(fldname, "comment")
        End If
    End Sub

    Private Sub ButtonRefreshField(sender As Object, e As EventArgs)
        Dim thisBtn = CType(sender, Button)
        Dim fldname As String = thisBtn.Name.Replace("btnRefresh", "")
        Try
            ' A refresh button tagged "reload" opens a menu of refresh, new and edit actions; any
            ' other Tag, or none, requests a list refresh at once.
            If thisBtn.Tag IsNot Nothing AndAlso thisBtn.Tag = "reload" Then
                'show menu options
                miRefresh.Tag = fldname
                ' The field name goes on each item's Tag, as miRefresh's does on the line above,
                ' because the menu's click handlers read it back from there and have no other way
                ' to know the field.
                miRefreshNew.Tag = fldname
                miRefreshEdit.Tag = fldname
                ' The edit item is made visible each time the menu is opened from a field button.
                miRefreshEdit.Visible = True

                mnuRefresh.Show(thisBtn, 1, 1)
            Else
                RaiseEvent _RequestRefreshList(fldname)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miRefresh_Click(sender As Object, e As EventArgs) Handles miRefresh.Click
        Try
            ' The menu is closed first, so it is gone before the host handles the request.
            mnuRefresh.Close()
            Dim fldname As String = ""
            Dim thisMnu = CType(sender, ToolStripMenuItem)
            ' An item with no Tag requests nothing.
            If thisMnu.Tag IsNot Nothing Then
                fldname = thisMnu.Tag.ToString()
                RaiseEvent _RequestRefreshList(fldname)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miRefreshNew_Click(sender As Object, e As EventArgs) Handles miRefreshNew.Click
        mnuRefresh.Close()
        Dim fldname As String = ""
        Dim thisMnu = CType(sender, ToolStripMenuItem)
        Try
            If thisMnu.Tag IsNot Nothing Then
                fldname = thisMnu.Tag.ToString()
                Dim newVal As String = ""
                ' newVal starts empty; only a handler that assigns it lets the code below run,
                ' which needs the event to take it by reference, so an empty answer acts as a
                ' cancel.
                RaiseEvent _RequestRefreshAddEditItem(newVal, fldname)
                If newVal.Length > 0 Then
                    Dim fld As Control = FindMyControl(fldname)
                    If fld IsNot Nothing Then

                        Dim cbo As ComboBox = CType(fld, ComboBox)
                        If cbo IsNot Nothing Then
                            With cbo
                                ' The new value is added once only, then selected and shown as the
                                ' combo's text.
                                If Not .Items.Contains(newVal) Then
                                    .Items.Add(newVal)
                                End If
                                .SelectedValue = newVal
                                .Text = newVal

                            End With
                        End If

                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miRefreshEdit_Click(sender As Object, e As EventArgs) Handles miRefreshEdit.Click
        mnuRefresh.Close()

        Dim fldname As String = ""
        Dim thisMnu = CType(sender, ToolStripMenuItem)
        Try
            If thisMnu.Tag IsNot Nothing Then
                fldname = thisMnu.Tag.ToString()
                ' Controls.Find with True also searches nested containers, and the first control
                ' found with that Name is used.
                Dim flds() As Control = Me.Controls.Find(fldname, True)
                If flds IsNot Nothing Then
                    If flds.Length > 0 Then
                        Dim cbo As ComboBox = CType(flds(0), ComboBox)
                        If cbo IsNot Nothing Then
                            With cbo
                                Dim newVal As String = .Text
                                ' The host receives the current text and may replace it; oldVal
                                ' keeps the text from before the event for the comparison below.
                                Dim oldVal As String = newVal
                                RaiseEvent _RequestRefreshAddEditItem(newVal, fldname)
                                'edit combo value for this field and refresh list
                                If newVal.Length > 0 And newVal <> oldVal Then
                                    ' Only a non-empty, changed answer edits the list: with text
                                    ' "Blue" changed to "Navy", "Blue" is removed from the items,
                                    ' "Navy" is added if absent and then selected, while an
                                    ' unchanged or empty answer leaves the combo as it was.
                                    If .Items.Contains(oldVal) Then
                                        .Items.Remove(oldVal)
                                    End If
                                    If Not .Items.Contains(newVal) Then
                                        .Items.Add(newVal)
                                    End If
                                    .SelectedValue = newVal
                                    .Text = newVal

                                End If
                            End With
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    'open menu options for app settings
    Private Sub ButtonAppSettings(sender As Object, e As EventArgs)
        Dim thisBtn = CType(sender, Button)
        Dim fldname As String = thisBtn.Name.Replace("btnAppSettings", "")
        Try
            ' A button whose name is only the "btnAppSettings" prefix leaves an empty field name
            ' and opens no menu.
            If fldname.Length > 0 Then
                ' Both items get the field name, so either choice can report which field the menu
                ' was opened for.
                miAppSettingsEdit.Tag = fldname
                miAppSettingsRefresh.Tag = fldname
                mnuAppSettings.Show(thisBtn, 1, 1)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    'open app settings for specific application
    Private Sub miAppSettingsRefresh_Click(sender As Object, e As EventArgs) Handles miAppSettingsRefresh.Click
        mnuAppSettings.Close()
        Dim thisMnu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim fldname As String = ""
        Try
            If thisMnu IsNot Nothing Then
                If thisMnu.Tag IsNot Nothing Then
                    fldname = thisMnu.Tag.ToString()
                    ' Sends the action "refresh" for the field that ButtonAppSettings stored on
                    ' this item's Tag.
                    RaiseEvent _RequestAppSettingsAction(fldname, "refresh")
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miAppSettingsEdit_Click(sender As Object, e As EventArgs) Handles miAppSettingsEdit.Click
        mnuAppSettings.Close()
        Dim thisMnu As ToolStripMenuItem = CType(sender, ToolStripMenuItem)
        Dim fldname As String = ""
        Try
            If thisMnu IsNot Nothing Then
                If thisMnu.Tag IsNot Nothing Then
                    fldname = thisMnu.Tag.ToString()
                    ' Works like the refresh item but sends the action "edit".
                    RaiseEvent _RequestAppSettingsAction(fldname, "edit")
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the selected entry of the list field named after "btnDelete"; with no selection
    ''' SelectedIndex is -1 and the list is unchanged.
    ''' </summary>
    Private Sub ButtonDeleteListItem(sender As Object, e As EventArgs)
        Dim thisBtn = CType(sender, Button)
        Dim fldname As String = thisBtn.Name.Replace("btnDelete", "")
        Dim thisFld As Control = FindMyControl(fldname)
        Dim cnt As Integer = 0
        Try
            If thisFld IsNot Nothing Then
                ' A field that is not a ListBox makes DirectCast throw, which lands in the Catch
                ' and is logged.
                Dim myList As ListBox = DirectCast(thisFld, ListBox)
                With myList
                    If .SelectedIndex > -1 Then
                        .Items.RemoveAt(.SelectedIndex)
                    End If
                End With
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the selected entry's text, or an empty string when the field is missing, has no
    ''' selection or is not a ListBox.
    ''' </summary>
    Friend Function SelectedListItem(fldName As String) As String
        Dim thisFld As Control = FindMyControl(fldName)
        Dim retVal As String = ""
        Dim cnt As Integer = 0
        Try
            If thisFld IsNot Nothing Then
                Dim myList As ListBox = DirectCast(thisFld, ListBox)
                With myList
                    If .SelectedIndex > -1 Then
                        retVal = .SelectedItem.ToString
                    End If
                End With
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Overwrites the selected entry in place, so it keeps its position; with no selection the list
    ''' is unchanged.
    ''' </summary>
    Friend Sub SelectedListItemUpdate(fldName As String, newValue As String)
        Dim thisFld As Control = FindMyControl(fldName)
        Dim cnt As Integer = 0
        Try
            If thisFld IsNot Nothing Then
                Dim myList As ListBox = DirectCast(thisFld, ListBox)
                With myList
                    cnt = .SelectedIndex
                    If cnt > -1 Then
                        .Items(cnt) = newValue
                    End If
                End With
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    'add new value to a list field
    Private Sub ButtonAddNewListValue(sender As Object, e As EventArgs)
        Dim thisBtn = CType(sender, Button)
        Dim fldName As String = thisBtn.Name.Replace("btnAdd", "") 'fld name
        ' The prompt uses the field name with underscores turned into spaces, so field
        ' "Contact_Type" asks "Enter a new Contact Type value:".
        Dim fldLabelName As String = fldName.Replace("_", " ")
        Dim cnt As Integer = 0
        Try
            Dim newItem As String = InputBox("Enter a new " & fldLabelName & " value:", "Enter " & fldLabelName, "")
            ' InputBox returns an empty string on Cancel, so cancelling adds nothing.
            If newItem.Length > 0 Then
                AddValueToList(newItem, fldName)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Add a new value to a field's list of values
    ''' </summary>
    ''' <param name="valueToAdd">Value to add</param>
    ''' <param name="fieldName">The form field name or key</param>
    ''' <param name="selectNewValue">Whether to select the newly added value or not</param>
    Friend Sub AddValueToList(valueToAdd As String, fieldName As String, Optional selectNewValue As Boolean = True)
        Try
            Dim fld As Control = FindMyControl(fieldName)
            If fld IsNot Nothing Then
                If TypeOf fld Is ComboBox Then
                    Dim cbo As ComboBox = CType(fld, ComboBox)
                    With cbo
                        If Not .Items.Contains(valueToAdd) Then
                            .Items.Add(valueToAdd)
                        End If
                        If selectNewValue Then
                            .SelectedValue = valueToAdd
                            .Text = valueToAdd
                        End If
                    End With

                ElseIf TypeOf fld Is CheckedListBox Then
                    ' CheckedListBox is tested before ListBox because it derives from ListBox; in
                    ' the reverse order it would take the plain ListBox branch and its item would
                    ' never be checked.
                    Dim clb As CheckedListBox = CType(fld, CheckedListBox)
                    With clb
                        If Not .Items.Contains(valueToAdd) Then
                            .Items.Add(valueToAdd)
                        End If
                        If selectNewValue Then
                            ' Selecting here means checking the first item whose text matches and
                            ' scrolling it to the top row; items already checked stay checked.
                            Dim cnt As Integer = 0
                            For cnt = 0 To .Items.Count - 1
                                If .Items(cnt).ToString = valueToAdd Then
                                    .SetItemChecked(cnt, True)
                                    .TopIndex = cnt
                                    Exit For
                                End If
                            Next
                        End If
                    End With

                ElseIf TypeOf fld Is ListBox Then
                    Dim lb As ListBox = CType(fld, ListBox)
                    With lb
                        If Not .Items.Contains(valueToAdd) Then
                            .Items.Add(valueToAdd)
                        End If
                        If selectNewValue Then
                            ' SelectedItem selects the matching entry, and TopIndex then scrolls
                            ' that entry into the top row.
                            .SelectedItem = valueToAdd
                            .TopIndex = .SelectedIndex
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Remove a value from a field's list of values
    ''' </summary>
    ''' <param name="valueToRemove">Value to remove</param>
    ''' <param name="fieldName">The form field name or key</param>
    Friend Sub RemoveListValue(valueToRemove As String, fieldName As String)
        Try
            Dim fld As Control = FindMyControl(fieldName)
            If fld IsNot Nothing Then
                If TypeOf fld Is ListBox Then
                    Dim lb As ListBox = CType(fld, ListBox)
                    With lb
                        If .Items.Contains(valueToRemove) Then
                            .Items.Remove(valueToRemove)
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Stores any object on the field's Tag for GetFieldTag to return later; SetFieldValue also
    ''' writes a ListBox's first value to its Tag, replacing what was stored here.
    ''' </summary>
    Friend Sub SetFieldTag(ByRef tagObject As Object, fieldName As String)
        Try
            Dim myFld As Control = FindMyControl(fieldName)
            If myFld IsNot Nothing Then
                myFld.Tag = tagObject
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the field's Tag, or Nothing when the field is missing or the lookup fails.
    ''' </summary>
    Friend Function GetFieldTag(fieldName As String) As Object
        Dim retTagObject As Object = Nothing
        Try
            Dim myFld As Control = FindMyControl(fieldName)
            If myFld IsNot Nothing Then
                retTagObject = myFld.Tag
            End If
        Catch ex As Exception
            retTagObject = Nothing
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retTagObject
    End Function


    ''' <summary>
    ''' Returns the field as a TextBox, or Nothing when it is missing or of another type; a
    ''' RichTextBox is not a TextBox, so it also gives Nothing.
    ''' </summary>
    Friend Function ReferenceToTextBox(fieldName As String) As TextBox
        Dim retVal As TextBox = Nothing
        Try
            Dim myFld As Control = FindMyControl(fieldName)
            If myFld IsNot Nothing Then
                If TypeOf myFld Is TextBox Then
                    retVal = DirectCast(myFld, TextBox)
                End If
            End If
        Catch ex As Exception
            retVal = Nothing
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Returns the field as a ComboBox, or Nothing when it is missing or of another type.
    ''' </summary>
    Friend Function ReferenceToComboBox(fieldName As String) As ComboBox
        Dim retVal As ComboBox = Nothing
        Try
            Dim myFld As Control = FindMyControl(fieldName)
            If myFld IsNot Nothing Then
                If TypeOf myFld Is ComboBox Then
                    retVal = DirectCast(myFld, ComboBox)
                End If
            End If
        Catch ex As Exception
            retVal = Nothing
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retVal
    End Function

    Friend Sub SetFieldTextColor(textColor As System.Drawing.Color, fieldName As String, Optional useBoldText As Boolean = False)
        'sets a field's text color
        Try
            Dim myFld As Control = FindMyControl(fieldName)
            If myFld IsNot Nothing Then
                myFld.ForeColor = textColor
                ' Bold builds a new font from the field's own font name and size; passing False
                ' later does not restore the regular style.
                If useBoldText Then
                    myFld.Font = New Font(myFld.Font.Name, myFld.Font.Size, FontStyle.Bold)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Sub SetFieldBackColor(backColor As Color, fieldName As String)
        'sets a field's background color
        Try
            Dim myFld As Control = FindMyControl(fieldName)
            If myFld IsNot Nothing Then
                myFld.BackColor = backColor
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Marks a field as required or not by keeping _requiredFields, the field's enabled state and
    ''' back color, and the weight of its caption label in step.
    ''' </summary>
    Friend Sub UpdateRequiredFieldStatus(isRequired As Boolean, fieldName As String, Optional disableNotReqField As Boolean = False)
        Dim clr As Color = _requiredBackColor
        Try
            Dim fld As Control = FindMyControl(fieldName)
            If fld IsNot Nothing Then
                If isRequired Then
                    ' The Contains check keeps repeated calls from adding the same name twice, so
                    ' each name is held at most once.
                    If Not _requiredFields.Contains(fieldName) Then
                        _requiredFields.Add(fieldName)
                    End If
                    ' A required field is always enabled, so a field disabled earlier through
                    ' disableNotReqField is enabled again when it becomes required.
                    fld.Enabled = True
                    ' Check boxes keep their back color whether required or not.
                    If Not TypeOf (fld) Is CheckBox Then
                        fld.BackColor = _requiredBackColor
                    End If
                Else
                    clr = Color.White
                    If _requiredFields.Contains(fieldName) Then
                        _requiredFields.Remove(fieldName)
                    End If
                    ' Without disableNotReqField the field's Enabled state is left as it was.
                    If disableNotReqField Then
                        fld.Enabled = False
                    End If
                    If Not TypeOf (fld) Is CheckBox Then
                        fld.BackColor = clr
                    End If
                End If
                ' The caption label is found by the "lbl" prefix, so field "City" uses "lblCity";
                ' it is set regular first and bold only when required, built from this control's
                ' font rather than the label's own.
                Dim lbl As Control = FindMyControl("lbl" & fieldName)
                If lbl IsNot Nothing Then
                    lbl.Font = New Font(Me.Font.Name, Me.Font.Size, FontStyle.Regular)
                    If isRequired Then
                        lbl.Font = New Font(Me.Font.Name, Me.Font.Size, FontStyle.Bold)
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Colors are packed ARGB integers passed to Color.FromArgb, so the alpha byte must be set for
    ''' an opaque color; 0 means keep the current color, which also means fully transparent black
    ''' cannot be chosen.
    ''' </summary>
    Friend Sub UpdateSectionLabel(sectionText As String, fieldName As String, Optional backgroundColor As Integer = 0, Optional foregroundColor As Integer = 0)
        'update a section label's text
        Try
            Dim fld As Control = FindMyControl(fieldName)
            If fld IsNot Nothing Then
                fld.Text = sectionText
                If backgroundColor <> 0 Then
                    fld.BackColor = Color.FromArgb(backgroundColor)
                End If
                If foregroundColor <> 0 Then
                    fld.ForeColor = Color.FromArgb(foregroundColor)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Appends newText with no separator to a TextBox field; other control types, RichTextBox
    ''' included, are left as they are.
    ''' </summary>
    Friend Sub AppendFieldValue(newText As String, fieldName As String)
        Try
            Dim fld As Control = FindMyControl(fieldName)
            If fld IsNot Nothing Then
                If TypeOf (fld) Is TextBox Then
                    Dim val As String = fld.Text
                    If val.Length > 0 Then
                        val &= newText
                    Else
                        val = newText
                    End If
                    fld.Text = val
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Puts a text value into a field in the form its control type needs: list controls take
    ''' several values split from one string, check boxes read a flag, and other controls get Text,
    ''' optionally formatted.
    ''' </summary>
    Friend Sub SetFieldValue(newText As String, fieldName As String, Optional fieldFormat As String = "")
        Dim cnt As Integer = 0
        Try
            Dim fld As Control = FindMyControl(fieldName)
            If fld IsNot Nothing Then
                ' CheckedListBox has to be tested before ListBox, which it derives from.
                If TypeOf fld Is System.Windows.Forms.CheckedListBox Then
                    Dim clb As CheckedListBox = DirectCast(fld, CheckedListBox)
                    Dim newVals() As String = Nothing
                    ' A pipe takes priority over a semicolon, so "a|b;c" splits into "a" and
                    ' "b;c".
                    If newText.Contains("|") Then
                        newVals = newText.Split("|"c)
                    ElseIf newText.Contains(";") Then
                        newVals = newText.Split(";"c)
                    Else
                        ReDim newVals(0)
                        newVals(0) = newText
                    End If
                    If newVals IsNot Nothing Then
                        For cnt = 0 To newVals.GetUpperBound(0)
                            newVals(cnt) = newVals(cnt).Trim
                        Next
                        For cnt = 0 To clb.Items.Count - 1
                            ' Each item is checked exactly when its text equals one of the trimmed
                            ' values, so "Red; Blue" checks Red and Blue and unchecks every other
                            ' item; matching is case-sensitive and values that are not items are
                            ' ignored.
                            clb.SetItemChecked(cnt, newVals.Contains(clb.Items(cnt).ToString))
                        Next
                    End If
                    newVals = Nothing
                ElseIf TypeOf fld Is System.Windows.Forms.ListBox Then
                    Dim lb As ListBox = DirectCast(fld, ListBox)
                    With lb
                        ' The list is rebuilt from scratch, so empty text leaves it empty.
                        .Items.Clear()
                        If newText.Length > 0 Then
                            Dim vals() As String = Nothing
                            If newText.Contains("|") Then
                                vals = newText.Split("|"c)
                            ElseIf newText.Contains(";") Then
                                vals = newText.Split(";"c)
                            Else
                                ReDim vals(0)
                                vals(0) = newText
                            End If
                            Dim firstValue As String = ""
                            For Each v In vals
                                v = v.Trim
                                ' Empty parts, such as the one in "a||b", are dropped.
                                If v.Length > 0 Then
                                    .Items.Add(v)
                                    If firstValue.Length = 0 Then firstValue = v
                                End If
                            Next
                            ' The first kept value is selected, scrolled to the top and also
                            ' stored on the list's Tag.
                            If firstValue.Length > 0 Then
                                .SelectedItem = firstValue
                                .Tag = firstValue
                                .TopIndex = .SelectedIndex
                            Else
                                .TopIndex = 0
                            End If
                            vals = Nothing
                        End If
                    End With
                ElseIf TypeOf fld Is System.Windows.Forms.ComboBox Then
                    Dim cbo As ComboBox = CType(fld, ComboBox)
                    If cbo IsNot Nothing Then
                        ' A value not yet in the list is added so the combo can show it.
                        If Not cbo.Items.Contains(newText) Then
                            cbo.Items.Add(newText)
                        End If
                        cbo.Text = newText
                        Dim tt As String = ""
                        If newText.Length > 0 Then
                            ' The full text becomes a tooltip only when it does not fit: with the
                            ' combo 120 wide and the text measuring 115, 115 > 110 and the tooltip
                            ' is set, otherwise the empty tooltip removes any earlier one.
                            Dim x As Integer = gText.MeasureTextLength(newText, cbo.Font)
                            Const buffer As Integer = 10
                            If x > (cbo.Width - buffer) Then
                                tt = newText
                            End If
                        End If
                        Me.ToolTip1.SetToolTip(cbo, tt)
                    End If
                ElseIf TypeOf fld Is System.Windows.Forms.CheckBox Then
                    Dim chk As CheckBox = CType(fld, CheckBox)
                    ' Only exactly "1" or "Yes" checks the box; any other text, such as "yes" or
                    ' "0", clears it.
                    chk.Checked = newText = "1" Or newText = "Yes"
                ElseIf TypeOf fld Is System.Windows.Forms.RichTextBox Then
                    Dim rtf As RichTextBox = CType(fld, RichTextBox)
                    ' The text must be RTF markup; plain text that is not valid RTF raises an
                    ' exception, which is caught and logged.
                    rtf.Rtf = newText
                ElseIf TypeOf fld Is System.Windows.Forms.WebBrowser Then
                    Dim wb As WebBrowser = CType(fld, WebBrowser)
                    ' DocumentText loads the string as an HTML page.
                    wb.DocumentText = newText
                Else
                    ' The remaining controls receive Text; with no format the text is used exactly
                    ' as given.
                    If fieldFormat.Length > 0 Then
                        Select Case fieldFormat
                            ' The "pwd" format leaves the text unchanged and unmasks a TextBox
                            ' whose PasswordChar is "*" by setting it to ChrW(0), so the
                            ' characters are shown.
                            Case "pwd"
                                If TypeOf fld Is TextBox Then
                                    With CType(fld, TextBox)
                                        If CStr(.PasswordChar) = "*" Then .PasswordChar = ChrW(0)
                                    End With
                                End If
                            Case Else
                                ' Any other format name is handed to gText.FormatDisplayText
                                ' together with the text.
                                newText = gText.FormatDisplayText(newText, fieldFormat)
                        End Select

                    End If
                    fld.Text = newText
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns 0 when the field is not found or the lookup fails.
    ''' </summary>
    Friend Function GetControlWidth(fieldName As String) As Integer
        'return a field's width property
        Dim retVal As Integer = 0
        Try
            Dim fld As Control = FindMyControl(fieldName)
            If fld IsNot Nothing Then
                retVal = fld.Width
            End If
        Catch ex As Exception
            retVal = 0
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retVal
    End Function

End Class
