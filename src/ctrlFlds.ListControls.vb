' Builds the field-entry controls on Panel1 at run time: combo boxes, check boxes, checked list
' boxes, list boxes and table lists, plus the small buttons that sit beside them. Each builder
' adds the control to Panel1, sets its name, size, position and tab index, wires handlers defined
' elsewhere in the class, and raises LastCtrlRight when the control's right edge is further right.
' Companion buttons are named with a prefix plus the field name, copy size and image from template
' buttons on the form, and share the field's tab index with TabStop off. The list builders look up
' a label named "lbl" plus the field name, so that label must already be on the panel before they
' are called. TableListInit only forwards its arguments through the _RequestTableListLoadData
' event.
Imports System.Data.SQLite


Imports DataReports.Viewer
Imports DataReports
Imports DataReports.Design

Partial Class ctrlFlds
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Whatever subscribes to this event receives the table name, parent key, parent name and field
    ''' name passed to TableListInit.
    ''' </summary>
    Public Event _RequestTableListLoadData As _RequestTableListLoadDataEventHandler
    ''' <summary>
    ''' Does no loading of its own; if nothing has subscribed to _RequestTableListLoadData, raising
    ''' the event does nothing.
    ''' </summary>
    Friend Sub TableListInit(ByRef childTableName As String, ByRef parentKeyID As String, ByRef parentName As String, fieldName As String)

        RaiseEvent _RequestTableListLoadData(childTableName, parentKeyID, parentName, fieldName)

    End Sub

    ''' <summary>
    ''' Builds a drop-down-only combo box whose companion button depends on flags read from
    ''' ctrlType. The combo first gets the full fldWidth, and each button then takes its own width
    ''' plus a 2-pixel gap from it, so the combo and its buttons together fill fldWidth.
    ''' </summary>
    Private Sub AddComboBoxField(fldName As String, ctrlType As String, fldWidth As Integer, topPosition As Integer, leftPosition As Integer, tabCtr As Integer, Optional ctrlIsInGroup As Boolean = False)

        ' The flag tests are substring checks, so one ctrlType can set several flags; for example
        ' "cbo-as-btn" sets both isAppSettingCbo and hasCustomButtonField.
        Dim isAddCbo As Boolean = ctrlType.Contains("cbo-add")
        Dim isRefreshCbo As Boolean = ctrlType.StartsWith("cbo-refresh")
        ' Only the exact string "cbo-refresh-" counts as a plain refresh button; any longer
        ' "cbo-refresh..." value gives a button tagged "reload".
        Dim isRefreshComboButton As Boolean = (ctrlType = "cbo-refresh-")
        ' A "-btn" or "-lbtn" marker adds a custom button and, further down, cancels the add and
        ' refresh buttons, but it does not cancel the app-settings button.
        Dim hasCustomButtonField As Boolean = (ctrlType.Contains("-btn") Or ctrlType.Contains("-lbtn"))
        Dim isAppSettingCbo As Boolean = ctrlType.Contains("cbo-as")

        ' Carries widths between the app-settings branch and the custom-button branch. It ends as
        ' the x position just right of the app-settings button, so the custom button can follow
        ' it.
        Dim runningAppSettings As Integer = 0

        Dim aComboBox As New ComboBox
        Try
            ' The control joins Panel1 before it is configured, so an exception part way through
            ' leaves it on the panel with whatever settings were already applied.
            Panel1.Controls.Add(aComboBox)
            With aComboBox
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                .FlatStyle = FlatStyle.Standard
                .Name = fldName
                .BackColor = Color.White
                .ForeColor = Color.Black
                .DropDownStyle = ComboBoxStyle.DropDownList
                .AutoCompleteSource = AutoCompleteSource.ListItems
                .AutoCompleteMode = AutoCompleteMode.Suggest
                .ContextMenu = _blankContextMenu
                .Width = fldWidth
                .Top = topPosition
                .Left = leftPosition
                .TabStop = True
                .TabIndex = tabCtr
                ' App-setting lists keep the order in which items are added; every other combo is
                ' sorted alphabetically.
                .Sorted = Not isAppSettingCbo

                .BringToFront()

                .Visible = True
                ' LastCtrlRight is measured with the full fldWidth, before any button narrows the
                ' combo. Because the buttons stay inside fldWidth, the right edge still holds.
                Dim rightEdge As Integer = .Left + .Width
                If rightEdge > LastCtrlRight Then LastCtrlRight = rightEdge
            End With

            ' The same shared handlers serve every generated combo, so they have to tell fields
            ' apart by the sender control's Name.
            AddHandler aComboBox.KeyPress, AddressOf ComboBoxKeyPress
            AddHandler aComboBox.SelectedValueChanged, AddressOf ComboBoxSelectionChanged
            AddHandler aComboBox.MouseWheel, AddressOf ComboBoxPreventScroll
            AddHandler aComboBox.KeyUp, AddressOf ComboToTabForward
            AddHandler aComboBox.MouseUp, AddressOf DefaultValueAdd

            ' Example: "cbo-add-btn" clears isAddCbo here, so only the custom button is drawn, at
            ' the combo's right edge.
            If hasCustomButtonField Then
                isAddCbo = False
                isRefreshCbo = False
            End If
            If isAddCbo Then
                Dim btnAddValue As New Button
                Panel1.Controls.Add(btnAddValue)
                With btnAddValue
                    .Name = "btnAdd" & fldName
                    .Tag = ""
                    .TabStop = False
                    .TabIndex = tabCtr
                    .Height = btnAdd.Height
                    .Width = btnAdd.Width
                    .Image = btnAdd.Image
                    ' With fldWidth 200 and a 22-pixel template button, the combo becomes 176 wide
                    ' and the button's Left is the combo's Left + 178, ending at the Left + 200.
                    aComboBox.Width = fldWidth - (.Width + 2)
                    .Left = aComboBox.Left + aComboBox.Width + 2
                    .Top = topPosition - 1
                    .BringToFront()
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .FlatStyle = FlatStyle.Flat
                    .BackColor = Color.WhiteSmoke

                    .Visible = True
                End With
                AddHandler btnAddValue.Click, AddressOf ButtonAddNewListValue

            ElseIf isRefreshCbo Then
                Dim btnAddValue As New Button
                Panel1.Controls.Add(btnAddValue)

                With btnAddValue
                    .Tag = ""
                    .Image = btnRefresh.Image
                    .Name = "btnRefresh" & fldName
                    ' An empty Tag against "reload" is the only difference between the two refresh
                    ' button variants, so ButtonRefreshField can only tell them apart by Tag.
                    If Not isRefreshComboButton Then .Tag = "reload"
                    .TabStop = False
                    .TabIndex = tabCtr
                    .Height = btnRefresh.Height
                    .Width = btnRefresh.Width
                    aComboBox.Width = fldWidth - (.Width + 2)
                    .Left = aComboBox.Left + aComboBox.Width + 2
                    .Top = topPosition - 1
                    .BringToFront()
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .FlatStyle = FlatStyle.Flat
                    .BackColor = Color.WhiteSmoke

                    .Visible = True
                End With
                AddHandler btnAddValue.Click, AddressOf ButtonRefreshField

            ElseIf isAppSettingCbo Then
                Dim btnAppSettings As New Button
                Panel1.Controls.Add(btnAppSettings)

                With btnAppSettings
                    .Tag = ""
                    .Name = "btnAppSettings" & fldName
                    .Image = Me.btnAppSettings.Image
                    ' These context-menu items are shared by the whole control, so each
                    ' app-settings combo built with security on sets them again from the current
                    ' user's rights. With security off, they are left unchanged.
                    If gBase.SecurityEnabled Then
                        Dim userCanEdit As Boolean = gBase.UserCanEditAppSettings
                        miAppSettingsEdit.Visible = userCanEdit
                        sepEdit.Visible = userCanEdit
                    End If
                    .TabStop = False
                    .TabIndex = tabCtr
                    .Height = Me.btnAppSettings.Height
                    .Width = Me.btnAppSettings.Width
                    ' Reserves room for one button, or for two buttons plus a gap when a custom
                    ' button follows. The second slot assumes the custom button is as wide as the
                    ' app-settings button.
                    runningAppSettings = .Width
                    If hasCustomButtonField Then runningAppSettings = runningAppSettings + runningAppSettings + 2
                    ' Worked example: fldWidth 200, both buttons 22 wide, and a custom button
                    ' present. The reserve is 22+22+2 = 46, so the combo width is 200-48 = 152 and
                    ' the app-settings button's Left is the combo's Left + 154.
                    aComboBox.Width = fldWidth - (runningAppSettings + 2)
                    .Left = aComboBox.Left + aComboBox.Width + 2
                    ' Continuing the example, the running value becomes the Left + 154 + 22 + 2 =
                    ' the Left + 178. That is where the custom button starts, ending at the Left +
                    ' 200.
                    runningAppSettings = .Left + .Width + 2
                    .Top = topPosition - 1
                    .BringToFront()
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .FlatStyle = FlatStyle.Flat
                    .BackColor = Color.WhiteSmoke

                    .Visible = True
                End With
                AddHandler btnAppSettings.Click, AddressOf ButtonAppSettings

            End If
            ' Runs after the branch above. Its placement depends on whether that branch was the
            ' app-settings one: if so, it sits after that button; otherwise the combo is narrowed
            ' for this button alone.
            If hasCustomButtonField Then
                Dim newButton As New Button
                Panel1.Controls.Add(newButton)

                With newButton
                    .Name = "btnCustom" & fldName
                    ' The "cbo" tag marks this custom button as belonging to a combo box.
                    ' AddCustomButton, called for the list controls, builds the other custom
                    ' buttons.
                    .Tag = "cbo"
                    .TabStop = False
                    .TabIndex = tabCtr
                    .Height = btnCustomSm.Height
                    .Width = btnCustomSm.Width
                    .Image = btnCustomSm.Image
                    If isAppSettingCbo Then
                        .Left = runningAppSettings
                    Else
                        aComboBox.Width = fldWidth - (.Width + 2)
                        .Left = aComboBox.Left + aComboBox.Width + 2
                    End If

                    .Top = topPosition - 1
                    .BringToFront()
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .FlatStyle = FlatStyle.Flat
                    .BackColor = Color.WhiteSmoke

                    .Enabled = True
                    .Visible = True
                End With

                AddHandler newButton.Click, AddressOf ButtonCustomClick
            End If


        Catch ex As Exception
            ' Every builder here catches any exception and hands it to WriteToLog instead of
            ' passing it to the caller, so a failed field does not stop the rest of the form from
            ' being built.
            WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Places a help button to the left of the x position passed in as ctrlLeft, rather than to the
    ''' right of the field.
    ''' </summary>
    Private Sub AddHelpButton(fldName As String, ctrlLeft As Integer, topPosition As Integer, tabCtr As Integer)

        'Help button
        Dim newButton As New Button
        Try
            Panel1.Controls.Add(newButton)

            With newButton
                .Name = "btnHelp" & fldName
                .Tag = "Help"
                .TabStop = False
                .TabIndex = tabCtr
                .Height = btnHelp.Height
                .Width = btnHelp.Width
                .Image = btnHelp.Image
                ' Example: with ctrlLeft 120 and a 20-pixel template, the Left is 120-20-2 = 98,
                ' leaving a 2-pixel gap before ctrlLeft.
                .Left = ctrlLeft - .Width - 2
                .Top = topPosition - 1
                .BringToFront()
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                .FlatStyle = FlatStyle.Flat
                .BackColor = Color.WhiteSmoke
                .Visible = True
            End With

            AddHandler newButton.Click, AddressOf ButtonHelpClick
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Works the same way as AddHelpButton, but uses the comment template and the
    ''' ButtonCommentClick handler. Calling both with the same ctrlLeft would put the two buttons on
    ''' top of each other.
    ''' </summary>
    Private Sub AddCommentButton(fldName As String, ctrlLeft As Integer, topPosition As Integer, tabCtr As Integer)

        'Comment button
        Dim newButton As New Button
        Try
            Panel1.Controls.Add(newButton)

            With newButton
                .Name = "btnComment" & fldName
                .Tag = "Comment"
                .TabStop = False
                .TabIndex = tabCtr
                .Height = btnComment.Height
                .Width = btnComment.Width
                .Image = btnComment.Image
                .Left = ctrlLeft - .Width - 2
                .Top = topPosition - 1
                .BringToFront()
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                .FlatStyle = FlatStyle.Flat
                .BackColor = Color.WhiteSmoke
                .Visible = True
            End With

            AddHandler newButton.Click, AddressOf ButtonCommentClick
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' The check box's caption comes from lblText, so no separate label is needed to place it.
    ''' </summary>
    Private Sub AddCheckBox(fldName As String, lblText As String, fldWidth As Integer, topPosition As Integer, leftPosition As Integer, tabCtr As Integer, ctrlType As String)

        Dim aChkBox As New CheckBox
        Try
            Panel1.Controls.Add(aChkBox)
            With aChkBox
                .Name = fldName
                ' ctrlType is kept in AccessibleDescription so that handlers can read the field's
                ' type back from the control.
                .AccessibleDescription = ctrlType
                .AutoSize = True
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                .Text = lblText

                ' The 2- and 3-pixel nudges line the box up with the other inputs that share
                ' topPosition and leftPosition.
                .Top = topPosition + 2
                .Left = leftPosition + 3
                .TabStop = True
                .TabIndex = tabCtr
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                .Visible = True
                ' AutoSize is on, so Width here comes from the caption text rather than from
                ' fldWidth. The fldWidth argument is not used for sizing.
                Dim rightEdge As Integer = .Left + .Width
                If rightEdge > LastCtrlRight Then LastCtrlRight = rightEdge
            End With
            AddHandler aChkBox.KeyUp, AddressOf CheckBoxToTabForward
            AddHandler aChkBox.MouseUp, AddressOf DefaultValueAdd
            AddHandler aChkBox.CheckedChanged, AddressOf CheckBoxValueChanged

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Builds a multi-select check list. Select-all and select-none buttons are added, plus an add
    ''' button when userCanAddValues is set, but only when the "lbl" plus field name label exists.
    ''' Custom buttons are added whether or not that label exists.
    ''' </summary>
    Private Sub AddCheckedListbox(fldName As String, rowHeight As Integer, fldWidth As Integer, topPosition As Integer, leftPosition As Integer, tabCtr As Integer, customBtns As String, Optional userCanAddValues As Boolean = True, Optional ctrlIsInGroup As Boolean = False)

        Dim aChkList As New CheckedListBox
        Try
            Panel1.Controls.Add(aChkList)
            With aChkList
                ' With CheckOnClick, one click toggles an item; without it, the first click would
                ' only select the item.
                .CheckOnClick = True
                .Sorted = True
                .Name = fldName
                ' rowHeight covers the whole row, and the list is 2 pixels shorter so it does not
                ' touch the row below.
                .Height = rowHeight - 2
                .Width = fldWidth
                .Top = topPosition
                .Left = leftPosition
                .TabStop = True
                .TabIndex = tabCtr
                .ForeColor = Color.Black
                .BackColor = Color.White
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left

                .Visible = True
                Dim rightEdge As Integer = .Left + .Width
                If rightEdge > LastCtrlRight Then LastCtrlRight = rightEdge
            End With

            AddHandler aChkList.KeyUp, AddressOf CheckedListBoxToTabForward
            AddHandler aChkList.MouseDown, AddressOf CheckedListBoxMouseDown
            AddHandler aChkList.MouseUp, AddressOf DefaultValueAdd
            AddHandler aChkList.ItemCheck, AddressOf CheckedListBoxItemChecked
            AddHandler aChkList.SelectedValueChanged, AddressOf CheckedListBoxClick

            Dim ctrl As Control
            Dim lbl As Label = Nothing
            ctrl = FindMyControl("lbl" & fldName)
            If ctrl IsNot Nothing Then lbl = CType(ctrl, Label)

            ' Without the label, the list gets no select-all, select-none or add buttons, because
            ' the desktop layout takes its positions from the label.
            If lbl IsNot Nothing Then

                Dim newButton As New Button
                Dim newButton2 As Button
                Panel1.Controls.Add(newButton)

                With newButton
                    .Name = "btnAll" & fldName
                    .Tag = ""
                    .TabStop = False
                    .Height = btnAll.Height
                    .Width = btnAll.Width
                    .Image = btnAll.Image
                    ' In tablet mode the buttons are stacked down the left of the list's own area,
                    ' and the list shrinks and shifts right to make room. The label's position is
                    ' not used in this mode.
                    If _isTabletMode Then
                        .Left = leftPosition
                        .Top = topPosition
                        ' Example: a 200-wide list at Left 50, with a 24-pixel template, becomes
                        ' 172 wide at Left 78, leaving a 24+4 pixel column for the buttons.
                        aChkList.Width = aChkList.Width - (btnAll.Width + 4)
                        aChkList.Left = aChkList.Left + (btnAll.Width + 4)
                    Else
                        ' In desktop mode the buttons form a row under the label, inset 8 pixels,
                        ' and their top is one button height plus 6 pixels below the label's top.
                        .Left = lbl.Left + 8
                        .Top = lbl.Top + (.Height + 6)
                    End If
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .BringToFront()
                    .FlatStyle = FlatStyle.Flat
                    .BackColor = Color.WhiteSmoke

                    .Visible = True
                End With

                AddHandler newButton.Click, AddressOf ButtonSelectAllItems

                newButton2 = New Button
                Panel1.Controls.Add(newButton2)

                With newButton2
                    .Name = "btnNone" & fldName
                    .Tag = ""
                    .TabStop = False
                    .Height = btnNone.Height
                    .Width = btnNone.Width
                    .Image = btnNone.Image
                    ' Each later button is placed relative to the one before it: below it with a
                    ' 2-pixel gap in tablet mode, or to its right with a 2-pixel gap otherwise.
                    If _isTabletMode Then
                        .Left = newButton.Left
                        .Top = newButton.Top + newButton.Height + 2
                    Else
                        .Left = newButton.Left + newButton.Width + 2
                        .Top = newButton.Top
                    End If
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .BringToFront()
                    .FlatStyle = FlatStyle.Flat
                    .BackColor = Color.WhiteSmoke

                    .Visible = True
                End With

                AddHandler newButton2.Click, AddressOf ButtonDeselectAllItems

                ' This local btnAdd hides the form's template button of the same name, which is
                ' why the template is reached through Me.btnAdd.
                If userCanAddValues Then

                    Dim btnAdd As New Button
                    Panel1.Controls.Add(btnAdd)

                    With btnAdd
                        .Name = "btnAdd" & fldName
                        .Tag = ""
                        .TabStop = False
                        .Height = Me.btnAdd.Height
                        .Width = Me.btnAdd.Width
                        .Image = Me.btnAdd.Image
                        If _isTabletMode Then
                            .Left = newButton2.Left
                            .Top = newButton2.Top + newButton2.Height + 2
                        Else
                            .Left = newButton2.Left + newButton2.Width + 2
                            .Top = newButton2.Top
                        End If
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                        .BringToFront()
                        .FlatStyle = FlatStyle.Flat
                        .BackColor = Color.WhiteSmoke

                        .Visible = True
                    End With

                    AddHandler btnAdd.Click, AddressOf ButtonAddNewListValue

                End If

            End If

            ' The True argument tells AddCustomButton that the owner is a checked list; AddListBox
            ' passes False.
            If customBtns.Length > 0 Then
                AddCustomButton(customBtns, fldName, True, 0, 0, 0)

            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Builds a single-selection list. Its Tag, its AccessibleDescription and the optional buttons
    ''' (up/down, add/delete, or none) control how the shared list handlers treat it.
    ''' </summary>
    Private Sub AddListBox(fldName As String, rowHeight As Integer, fldWidth As Integer, topPosition As Integer, leftPosition As Integer, tabCtr As Integer, customBtns As String, Optional isScriptFont As Boolean = False, Optional addUpDownButtons As Boolean = False, Optional isDisplayList As Boolean = False, Optional sortList As Boolean = True, Optional ctrlIsInGroup As Boolean = False, Optional addDeleteButtons As Boolean = False, Optional allowSetDefaults As Boolean = True)

        Dim aList As New ListBox
        Try
            Panel1.Controls.Add(aList)
            With aList
                .Name = fldName

                ' The list is 2 pixels shorter than rowHeight, the same rule as for checked lists.
                .Height = rowHeight - 2
                .Width = fldWidth
                .Top = topPosition
                .Left = leftPosition
                .TabStop = True
                .TabIndex = tabCtr
                .ForeColor = Color.Black
                .BackColor = Color.White
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                .SelectionMode = SelectionMode.One
                .Tag = ""
                ' Tag is written in order "", "display", then "nosort", so an unsorted display
                ' list ends up tagged "nosort" rather than "display".
                If isDisplayList Then .Tag = "display"
                If isScriptFont Then
                    .Font = New Drawing.Font("Courier New", 9, FontStyle.Regular)
                    .ForeColor = Color.MediumBlue
                End If
                .Visible = True
                .Sorted = sortList
                If Not sortList Then .Tag = "nosort"
                Dim rightEdge As Integer = .Left + .Width
                If rightEdge > LastCtrlRight Then LastCtrlRight = rightEdge
            End With
            ' Custom buttons are added before the up/down or add/delete check, so they do not
            ' depend on the label being found.
            If customBtns.Length > 0 Then AddCustomButton(customBtns, fldName, False, 0, 0, 0)

            AddHandler aList.Click, AddressOf ListBoxSelect
            AddHandler aList.DoubleClick, AddressOf ListBoxDoubleClick
            ' With allowSetDefaults False, a mouse-up on this list does not reach DefaultValueAdd.
            If allowSetDefaults Then AddHandler aList.MouseUp, AddressOf DefaultValueAdd
            ' Unsorted lists are also marked "nosort" in AccessibleDescription, so both Tag and
            ' AccessibleDescription carry the marker.
            If Not sortList Then
                aList.AccessibleDescription = "nosort"
                aList.Sorted = False
            End If
            ' Moving items up and down only makes sense in an unsorted list, so sorting is forced
            ' off here even if sortList was True. Only AccessibleDescription is marked "nosort" in
            ' this case, not Tag.
            If addUpDownButtons Then
                aList.AccessibleDescription = "nosort"
                aList.Sorted = False
                Dim newButton As Button

                Dim lbl As Label = Nothing
                Dim ctrl As Control
                ' Button placement reads this label, so the buttons are built only when a label
                ' named "lbl" & fldName is on the panel.
                ctrl = FindMyControl("lbl" & fldName)
                If ctrl IsNot Nothing Then lbl = CType(ctrl, Label)

                If lbl IsNot Nothing Then
                newButton = New Button
                Dim newDownButton As Button
                Panel1.Controls.Add(newButton)

                With newButton
                    .Name = "btnUp" & fldName
                    .Tag = ""
                    .TabStop = False
                    .Height = btnUp.Height
                    .Width = btnUp.Width
                    .Image = btnUp.Image
                    ' Same desktop layout as the checked-list buttons: inset 8 pixels and one
                    ' button height plus 6 below the label's top, with the down button 2 pixels to
                    ' the right.
                    .Left = lbl.Left + 8
                    .Top = lbl.Top + (.Height + 6)
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .BringToFront()
                    .FlatStyle = FlatStyle.Flat
                    .BackColor = Color.WhiteSmoke

                    .Visible = True
                End With

                AddHandler newButton.Click, AddressOf ButtonMoveItemUp

                newDownButton = New Button
                Panel1.Controls.Add(newDownButton)

                With newDownButton
                    .Name = "btnDown" & fldName
                    .Tag = ""
                    .TabStop = False
                    .Height = btnDown.Height
                    .Width = btnDown.Width
                    .Image = btnDown.Image
                    .Left = newButton.Left + newButton.Width + 2
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .Top = newButton.Top
                    .BringToFront()
                    .FlatStyle = FlatStyle.Flat
                    .BackColor = Color.WhiteSmoke

                    .Visible = True
                End With
                AddHandler newDownButton.Click, AddressOf ButtonMoveItemDown
                End If
            ElseIf addDeleteButtons Then
                ' The add/delete pair is used only when up/down buttons were not requested; if
                ' both flags are set, the up/down buttons win.
                Dim lbl As Label = Nothing
                Dim ctrl As Control
                ctrl = FindMyControl("lbl" & fldName)
                If ctrl IsNot Nothing Then lbl = CType(ctrl, Label)

                ' Like the up/down buttons, these text buttons need the field's label, because
                ' their position is taken from it.
                If lbl IsNot Nothing Then
                Dim newButton As New Button
                Dim newButton2 As Button

                Panel1.Controls.Add(newButton)

                With newButton
                    .Name = "btnAdd" & fldName
                    .UseMnemonic = True
                    .Text = "Add"
                    .TabStop = False
                    ' The "add" and "delete" tags, together with the plain-text captions sized
                    ' from btnCustom, mark these as the list's text buttons rather than the image
                    ' buttons.
                    .Tag = "add"
                    .Height = btnCustom.Height
                    .Width = btnCustom.Width
                    .Font = Me.Font
                    .Left = lbl.Left + 8
                    .Top = lbl.Top + (.Height + 6)
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .FlatStyle = FlatStyle.Flat
                    .BackColor = Color.WhiteSmoke
                    .BringToFront()
                    .Visible = True
                End With

                AddHandler newButton.Click, AddressOf ButtonAddNewListValue

                newButton2 = New Button
                Panel1.Controls.Add(newButton2)

                With newButton2
                    .Name = "btnDelete" & fldName
                    .UseMnemonic = True
                    .Text = "Delete"
                    .TabStop = False
                    .Tag = "delete"
                    .Height = btnCustom.Height
                    .Width = btnCustom.Width
                    .Font = Me.Font
                    .Left = newButton.Left
                    ' The delete button is stacked under the add button, one button height plus 6
                    ' pixels lower.
                    .Top = newButton.Top + (.Height + 6)
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .FlatStyle = FlatStyle.Flat
                    .BackColor = Color.WhiteSmoke
                    .BringToFront()
                    .Visible = True
                End With

                AddHandler newButton2.Click, AddressOf ButtonDeleteListItem
                End If
            Else
                ' Lists with up/down or add/delete buttons get no LostFocus handler, even when no
                ' label was found and so no buttons were added.
                AddHandler aList.LostFocus, AddressOf ListBoxLostFocus
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Hosts a ctrlTable in the field's slot. Unlike the other builders, it wires no handlers and
    ''' does not update LastCtrlRight.
    ''' </summary>
    Private Sub AddTableList(fldName As String, rowHeight As Integer, fldWidth As Integer, topPosition As Integer, leftPosition As Integer, tabCtr As Integer, buttonText As String)

        Dim tblList As New ctrlTable
        Try
            Panel1.Controls.Add(tblList)
            With tblList
                .Name = fldName
                .Height = rowHeight - 2
                .Width = fldWidth
                .Top = topPosition
                .Left = leftPosition
                .TabStop = True
                .TabIndex = tabCtr
                .ForeColor = Color.Black
                .BackColor = Color.Transparent
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                ' A transparent background and an empty Tag are the only per-field settings; the
                ' table's own content is not set here.
                .Tag = ""
                .Visible = True
            End With

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
