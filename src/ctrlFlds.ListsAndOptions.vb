' Fills the form's combo boxes, list boxes and checked list boxes from delimited strings, lists or
' data rows, and builds the options menu or options toolbar from a pipe-separated option string.
' The FillComboListBox overloads turn their input into a string array or read rows directly, look
' up the target control by field name and fill it according to its type. AddOptionButtons and
' AddOptionsToolbar parse the same option syntax: "-" for a separator, a "Sticky Notes" entry, and
' a trailing "+", "/" or "//" moved into the item's Tag. Both name separators with a "sep" prefix,
' which EnableDisableOptionButton relies on to skip them. The toolbar text colour is saved per
' table as a user preference and reapplied through UpdateToolbarTextColor, and image fields get
' either an image control or an attachment picture box backed by a hidden text box.
Imports System.Data.SQLite
Imports System.ComponentModel
Imports Microsoft
Imports System.Linq


Partial Friend Class ctrlFlds
    Inherits UserControl

#Region "Events"
    ''' <summary>
    ''' Raised when a checked list box needs its default entry. Whatever value ends up in the string
    ''' argument is treated as that default, and an empty result turns off the exclusivity between
    ''' the default and the other entries.
    ''' </summary>
    Public Event _RequestDefaultValue As _RequestDefaultValueEventHandler
#End Region

#Region "Subs"
    ''' <summary>
    ''' Forwards a click on a checked list box as _CheckedListBoxClick carrying only the control's
    ''' name, so listeners identify the field by that name.
    ''' </summary>
    Private Sub CheckedListBoxClick(sender As Object, e As EventArgs)
        Dim clb As CheckedListBox = sender
        If Not clb Is Nothing Then
            RaiseEvent _CheckedListBoxClick(clb.Name)
        End If
    End Sub

    ''' <summary>
    ''' Set while CheckedListBoxItemChecked is unchecking items itself. SetItemChecked raises
    ''' further check events, and this flag makes those nested calls do nothing instead of
    ''' recursing.
    ''' </summary>
    Private isUpdatingCheckedListBoxes As Boolean
    ''' <summary>
    ''' Keeps the default entry of a checked list box exclusive. The clicked entry is taken from
    ''' SelectedItem and compared with the default obtained through _RequestDefaultValue. For
    ''' example, with items None, Red and Blue and the default None, clicking Red unchecks None,
    ''' while clicking None unchecks Red and Blue. Nothing changes when no item is checked, nothing
    ''' is selected or no default is supplied.
    ''' </summary>
    Private Sub CheckedListBoxItemChecked(sender As Object, e As EventArgs)
        Try
            If isUpdatingCheckedListBoxes = False Then
                Dim offsetCtr As Integer = 0
                Dim clb As CheckedListBox = sender
                If Not clb Is Nothing Then
                    If clb.SelectedItem IsNot Nothing Then
                        Dim clickedValue As String = clb.SelectedItem.ToString
                        If clickedValue.Length > 0 And clb.CheckedItems.Count > 0 Then
                            Dim defaultValue As String = ""
                            RaiseEvent _RequestDefaultValue(defaultValue, clb.Name)
                            If Not defaultValue Is Nothing Then
                                If defaultValue.Length > 0 Then
                                    isUpdatingCheckedListBoxes = True
                                    If defaultValue = clickedValue Then
                                        'you clicked the default value, so remove any other checks
                                        For offsetCtr = 0 To (clb.Items.Count - 1)
                                            If clb.Items(offsetCtr).ToString <> defaultValue Then
                                                clb.SetItemChecked(offsetCtr, False)
                                            End If
                                        Next
                                    Else
                                        'you clicked another value, so remove the default check
                                        For offsetCtr = 0 To (clb.Items.Count - 1)
                                            If clb.Items(offsetCtr).ToString = defaultValue Then
                                                clb.SetItemChecked(offsetCtr, False)
                                                ' Only the first item matching the default is
                                                ' unchecked, because the loop stops at it.
                                                Exit For
                                            End If
                                        Next
                                    End If
                                    ' Cleared only after the loops, so every SetItemChecked call
                                    ' above runs with the guard set.
                                    isUpdatingCheckedListBoxes = False
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Splits the string on the first delimiter it finds, checked in the order pipe, semicolon,
    ''' comma, then passes the pieces to the array overload. For example, "a;b,c" has no pipe, so it
    ''' splits on semicolons into "a" and "b,c". An empty string passes Nothing, which still clears
    ''' the target control.
    ''' </summary>
    Friend Sub FillComboListBox(valuesToAdd As String, fieldName As String, Optional sortList As Boolean = True, Optional addEmptyValue As Boolean = True, Optional allowDuplicateValues As Boolean = False)
        Dim arValues() As String = Nothing
        Try
            If valuesToAdd.Length > 0 Then
                If valuesToAdd.Contains("|") Then
                    arValues = valuesToAdd.Split("|")
                ElseIf valuesToAdd.Contains(";") Then
                    arValues = valuesToAdd.Split(";")
                ElseIf valuesToAdd.Contains(",") Then
                    arValues = valuesToAdd.Split(",")
                Else
                    ReDim arValues(0)
                    arValues(0) = valuesToAdd
                End If
            End If
            FillComboListBox(arValues, fieldName, sortList, addEmptyValue, allowDuplicateValues)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            arValues = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Converts each ArrayList element to its string form before calling the array overload. A
    ''' Nothing list is passed on as Nothing, so the control is still cleared.
    ''' </summary>
    Friend Sub FillComboListBox(valuesToAdd As ArrayList, fieldName As String, Optional sortList As Boolean = True, Optional addEmptyValue As Boolean = True, Optional allowDuplicateValues As Boolean = False)
        Dim arValues() As String = Nothing
        Dim z As Integer = 0
        Try
            If Not valuesToAdd Is Nothing Then
                ReDim arValues(valuesToAdd.Count - 1)
                For z = 0 To (valuesToAdd.Count - 1)
                    arValues(z) = valuesToAdd(z).ToString
                Next
            End If
            FillComboListBox(arValues, fieldName, sortList, addEmptyValue, allowDuplicateValues)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            arValues = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Fills the control named fieldName, found through FindMyControl, according to its type. The
    ''' CheckedListBox test comes before the ListBox test because CheckedListBox derives from
    ''' ListBox and would otherwise fall into the ListBox branch. Duplicates are skipped by an
    ''' Items.Contains check unless allowDuplicateValues is set, and addEmptyValue affects only
    ''' combo boxes.
    ''' </summary>
    Friend Sub FillComboListBox(ByRef valuesToAdd() As String, fieldName As String, Optional sortList As Boolean = True, Optional addEmptyValue As Boolean = True, Optional allowDuplicateValues As Boolean = False)
        Try
            Dim foundCtrl As Control = FindMyControl(fieldName)
            If Not foundCtrl Is Nothing Then
                If TypeOf foundCtrl Is ComboBox Then
                    Dim foundCbo As ComboBox = foundCtrl

                    With foundCbo
                        ' The current text is captured before Items.Clear so that a value still
                        ' present in the new list can be put back afterwards.
                        Dim preventDowndateOfValue = .Text
                        .Items.Clear()
                        ' Sorted is set before any item is added, so items are placed in order as
                        ' they arrive.
                        .Sorted = sortList
                        If addEmptyValue Then .Items.Add("")
                        If Not valuesToAdd Is Nothing Then
                            Dim textWidth As Integer = 0
                            ' Combo box values are added untrimmed and unsplit, unlike in the list
                            ' box branches below.
                            For Each value In valuesToAdd
                                If Not .Items.Contains(value) Or allowDuplicateValues = True Then
                                    .Items.Add(value)
                                    textWidth = gText.MeasureTextLength(value, foundCbo.Font)
                                    ' DropDownWidth is only ever increased here, so the drop-down
                                    ' keeps the width of the widest entry measured in this or any
                                    ' earlier fill.
                                    If textWidth > foundCbo.DropDownWidth Then foundCbo.DropDownWidth = textWidth
                                End If
                            Next
                            ' The old text is restored only when it is non-empty and also appears
                            ' among the new items; otherwise it is not put back.
                            If preventDowndateOfValue.Length > 0 Then
                                If .Items.Contains(preventDowndateOfValue) Then
                                    .SelectedValue = preventDowndateOfValue
                                    .Text = preventDowndateOfValue
                                End If
                            End If
                        End If
                    End With
                ElseIf TypeOf foundCtrl Is CheckedListBox Then
                    Dim clb As CheckedListBox = foundCtrl

                    With clb
                        .Items.Clear()
                        .Sorted = sortList
                        If Not valuesToAdd Is Nothing Then
                            For Each value In valuesToAdd
                                value = value.Trim
                                If value.Length > 0 Then
                                    Dim spr As String = ";"
                                    ' Each entry is split again on semicolons, or on pipes when it
                                    ' has a pipe but no semicolon. For example, "A; B|C" splits on
                                    ' ";" into "A" and "B|C". Each piece is then trimmed and blank
                                    ' pieces are dropped.
                                    If Not value.Contains(spr) And value.Contains("|") Then spr = "|"
                                    Dim arValues() As String = value.Split(spr)
                                    For Each val As String In arValues
                                        val = val.Trim
                                        If val.Length > 0 Then
                                            If Not .Items.Contains(val) Or allowDuplicateValues = True Then .Items.Add(val)
                                        End If
                                    Next
                                    arValues = Nothing
                                End If
                            Next
                        End If
                    End With
                ElseIf TypeOf foundCtrl Is ListBox Then
                    Dim foundLb As ListBox = foundCtrl

                    With foundLb
                        .Items.Clear()
                        .Sorted = sortList
                        If Not valuesToAdd Is Nothing Then
                            ' List box entries are trimmed and blank ones dropped, but they are
                            ' not split further.
                            For Each value In valuesToAdd
                                value = value.Trim
                                If value.Length > 0 Then
                                    If Not .Items.Contains(value) Or allowDuplicateValues = True Then .Items.Add(value)
                                End If
                            Next
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Works like the array overload, except that each value is read from the column whose name
    ''' equals fieldName, so the control and the column must share that name. Combo box values are
    ''' trimmed here, and a DBNull column value converts to an empty string and is skipped.
    ''' </summary>
    Friend Sub FillComboListBox(ByRef dRows() As DataRow, fieldName As String, Optional sortList As Boolean = True, Optional addEmptyValue As Boolean = True, Optional allowDuplicateValues As Boolean = False)
        Dim i As Integer = 0
        Try
            Dim foundCtrl As Control = FindMyControl(fieldName)
            If Not foundCtrl Is Nothing Then
                If TypeOf foundCtrl Is ComboBox Then
                    Dim foundCbo As ComboBox = foundCtrl

                    With foundCbo
                        Dim preventDowndateOfValue = .Text
                        .Items.Clear()
                        .Sorted = sortList
                        If addEmptyValue Then .Items.Add("")
                        If Not dRows Is Nothing Then
                            For i = 0 To dRows.GetUpperBound(0)
                                Dim fldVal As String = dRows(i)(fieldName).ToString.Trim
                                If fldVal.Length > 0 Then
                                    If Not .Items.Contains(fldVal) Or allowDuplicateValues = True Then
                                        .Items.Add(fldVal)
                                        Dim textWidth As Integer = gText.MeasureTextLength(fldVal, foundCbo.Font)
                                        If textWidth > foundCbo.DropDownWidth Then foundCbo.DropDownWidth = textWidth
                                    End If
                                End If
                            Next
                            If preventDowndateOfValue.Length > 0 Then
                                If .Items.Contains(preventDowndateOfValue) Then
                                    .SelectedValue = preventDowndateOfValue
                                    .Text = preventDowndateOfValue
                                End If
                            End If
                        End If
                    End With
                ElseIf TypeOf foundCtrl Is CheckedListBox Then
                    Dim clb As CheckedListBox = foundCtrl

                    With clb
                        .Items.Clear()
                        .Sorted = sortList
                        If Not dRows Is Nothing Then
                            For i = 0 To dRows.GetUpperBound(0)
                                Dim fldVal As String = dRows(i)(fieldName).ToString
                                fldVal = fldVal.Trim
                                If fldVal.Length > 0 Then
                                    Dim spr As String = ";"
                                    ' Same semicolon-then-pipe rule as the array overload, applied
                                    ' to each row's value.
                                    If Not fldVal.Contains(spr) And fldVal.Contains("|") Then spr = "|"
                                    Dim arValues() As String = fldVal.Split(spr)
                                    For Each value In arValues
                                        value = value.Trim
                                        If value.Length > 0 Then
                                            If Not .Items.Contains(value) Or allowDuplicateValues = True Then .Items.Add(value)
                                        End If
                                    Next
                                    arValues = Nothing
                                End If
                            Next
                        End If
                    End With
                ElseIf TypeOf foundCtrl Is ListBox Then
                    Dim foundLb As ListBox = foundCtrl

                    With foundLb
                        .Items.Clear()
                        .Sorted = sortList
                        If Not dRows Is Nothing Then
                            For i = 0 To dRows.GetUpperBound(0)
                                Dim fldVal As String = dRows(i)(fieldName).ToString
                                fldVal = fldVal.Trim
                                If fldVal.Length > 0 Then
                                    If Not .Items.Contains(fldVal) Or allowDuplicateValues = True Then .Items.Add(fldVal)
                                End If
                            Next
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Enables or disables the first toolbar or menu item whose text equals optionText, skipping
    ''' items whose name starts with "sep". The toolbar is searched first, and a match there returns
    ''' at once, so the menu is examined only when the toolbar has no such item. AddOptionsToolbar
    ''' doubles " &amp; " in toolbar texts, so "Save &amp; Close" must be passed as "Save &amp;&amp;
    ''' Close" to match the toolbar, while the menu keeps the single form.
    ''' </summary>
    Friend Sub EnableDisableOptionButton(optionText As String, isEnabled As Boolean)
        Dim foundItem As Boolean = False
        Try
            If Not tsOptions Is Nothing Then
                If tsOptions.Items.Count > 0 Then
                    For Each s In tsOptions.Items
                        If Not s.Name.StartsWith("sep") Then
                            If s.Text = optionText Then
                                s.Enabled = isEnabled
                                Exit Sub
                            End If
                        End If
                    Next
                End If
            End If

            If Not mnuOpts Is Nothing Then
                For Each s In mnuOpts.Items
                    If Not s.Name.StartsWith("sep") Then
                        If s.Text = optionText Then
                            s.Enabled = isEnabled
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Places btnOpts in the given column and rebuilds its drop-down menu mnuOpts from the
    ''' pipe-separated option string. It returns False only when an exception was logged, and an
    ''' empty option string leaves everything untouched. topPosition is passed by reference and
    ''' comes back just below the button, so the caller continues layout from there. For example, an
    ''' incoming value of 100 with a 23-pixel button sets Top to 92 and returns 92 + 23 + 6 = 121.
    ''' </summary>
    Private Function AddOptionButtons(ByRef topPosition As Integer, columnWidth As Integer, columnLeft As Integer, optionButtons As String) As Boolean
        Dim returnVal As Boolean = True

        Dim columnCenter As Integer = columnWidth / 2
        Dim ctr As Integer = 0

        Try
            If optionButtons.Length > 0 Then
                Dim arVals() As String = optionButtons.Split("|")
                With btnOpts
                    .BackColor = Color.Transparent
                    .ForeColor = Color.Black
                    .Top = topPosition - 8
                    .Left = columnLeft
                    topPosition = .Top + .Height + 6
                    .Visible = True
                End With

                'clear the menu before adding to it
                For ctr = (mnuOpts.Items.Count - 1) To 0 Step -1
                    mnuOpts.Items.RemoveAt(ctr)
                Next

                mnuOpts.ShowImageMargin = False
                btnStickyNote.Visible = False
                'Loop through the option buttons adding them to the menu
                For ctr = 0 To arVals.GetUpperBound(0)
                    Dim Opt As String = arVals(ctr).Trim

                    ' A "Sticky Notes" entry becomes the separate btnStickyNote beside btnOpts
                    ' instead of a menu item. The handler is removed before being added so that
                    ' repeated calls attach it only once.
                    If Opt.StartsWith("Sticky Notes") Then
                        btnStickyNote.BackColor = Color.Transparent
                        btnStickyNote.Top = btnOpts.Top + 4
                        btnStickyNote.Left = btnOpts.Left + btnOpts.Width + 6
                        btnStickyNote.Visible = True
                        RemoveHandler btnStickyNote.Click, AddressOf StickyNoteButtonClick
                        AddHandler btnStickyNote.Click, AddressOf StickyNoteButtonClick
                        Opt = ""

                        ' Check if the next option is a separator, and if so, blank it out so it doesn't confuse
                        ' the separator after the sticky note icon
                        If arVals.Length > 1 Then
                            If ctr < arVals.Length - 1 Then
                                If arVals(ctr + 1) = "-" Then
                                    arVals(ctr + 1) = ""
                                End If
                            End If
                        End If
                    End If

                    If Opt.Length > 0 Then
                        If Opt = "-" Then
                            Dim mnuSep As New ToolStripSeparator
                            ' Separator names start with "sep" so EnableDisableOptionButton can
                            ' skip them when matching by text.
                            mnuSep.Name = "sep" & ctr.ToString
                            mnuSep.Tag = ""
                            mnuOpts.Items.Add(mnuSep)
                        Else
                            Dim confirmation As String = ""
                            ' A trailing marker is moved from the text into the Tag. For example,
                            ' "Delete//" becomes text "Delete" with Tag "//", and "Print+" becomes
                            ' "Print" with Tag "+". The "//" test must come before "/" because
                            ' both end in a slash, and TrimEnd removes every trailing slash in
                            ' either case.
                            If Opt.EndsWith("+") Then
                                confirmation = "+"
                                Opt = Opt.TrimEnd("+")
                            ElseIf Opt.EndsWith("//") Then
                                confirmation = "//"
                                Opt = Opt.TrimEnd("/")
                            ElseIf Opt.EndsWith("/") Then
                                confirmation = "/"
                                Opt = Opt.TrimEnd("/")
                            End If
                            Dim mnuItem As New ToolStripMenuItem
                            mnuItem.Text = Opt
                            mnuItem.Tag = confirmation
                            mnuOpts.Items.Add(mnuItem)
                            AddHandler mnuItem.Click, AddressOf MenuItemClick
                        End If
                    End If

                Next
                arVals = Nothing
            End If
        Catch ex As Exception
            returnVal = False
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return returnVal
    End Function

    ''' <summary>
    ''' Rebuilds the tsOptions toolbar in this order: an "Options: " drop-down with the two
    ''' text-colour choices, a separator, one button per option with separators between them, and a
    ''' yellow Sticky Notes button at the end when the string contains that entry. Option buttons
    ''' take the table's form back colour and the saved toolbar text colour. The toolbar is shown
    ''' only when at least one button was added, and False is returned only when an exception was
    ''' logged.
    ''' </summary>
    Private Function AddOptionsToolbar(optionButtons As String) As Boolean
        Dim returnVal As Boolean = True
        Dim foundStickyNotes As Boolean = False
        Dim foundOptions As Boolean = False
        Dim buttonBackColor As Color = gPrefs.PrefFormBackColorByTable(_tableName)
        Dim buttonForeColor As Color = Color.White
        Dim ctr As Integer = 0

        Try
            'check to see if the user saved a text color preference
            Dim txtColor As String = gPrefs.UserPrefRead(_tableName, "ToolbarTextColor", False)
            If txtColor.Length > 0 Then
                If IsNumeric(txtColor) Then
                    buttonForeColor = Color.FromArgb(txtColor)
                End If
            End If

            If optionButtons.Length > 0 Then
                optionButtons = optionButtons.Trim
                ' Leading ">" characters are stripped before splitting, so they never become part
                ' of the first option's text.
                optionButtons = optionButtons.TrimStart(">")

                'clear the toolbar menu before adding to it
                If Not tsOptions Is Nothing Then
                    If tsOptions.Items.Count > 0 Then
                        For ctr = tsOptions.Items.Count - 1 To 0 Step -1
                            tsOptions.Items.RemoveAt(ctr)
                        Next
                    End If
                End If

                Dim tsDDB As New ToolStripDropDownButton
                tsOptions.Items.Add(tsDDB)
                With tsDDB
                    .Name = "btnOptions"
                    .DisplayStyle = ToolStripItemDisplayStyle.Text
                    .Text = "Options: "
                    .DropDownItems.Add("White Text", Nothing, AddressOf MoreOptionsTextColorWhite)
                    .DropDownItems.Add("Black Text", Nothing, AddressOf MoreOptionsTextColorBlack)
                    ' Font here is the user control's own font made one point smaller: bold for
                    ' the drop-down and regular for its items.
                    .Font = New Font(Font.Name, Font.Size - 1, FontStyle.Bold)
                    For Each ddItem As ToolStripDropDownItem In tsDDB.DropDownItems
                        ddItem.Font = New Font(Font.Name, Font.Size - 1, FontStyle.Regular)
                    Next
                    .Visible = True
                End With

                'add a separator
                Dim tsSep As New ToolStripSeparator
                tsSep.Name = "sepOpts"
                tsSep.Tag = ""
                tsSep.ForeColor = buttonForeColor
                tsOptions.Items.Add(tsSep)
                tsSep.Visible = True

                Dim arVal() As String = optionButtons.Split("|")
                For ctr = 0 To arVal.GetUpperBound(0)
                    Dim Opt As String = arVal(ctr).Trim

                    ' Separators and the Sticky Notes entry are blanked so they add no button
                    ' here. The sticky note button is appended after the loop instead.
                    If Opt = "-" Then
                        Opt = ""
                    ElseIf Opt.StartsWith("Sticky Notes") Then
                        foundStickyNotes = True
                        Opt = ""
                    End If

                    If Opt.Length > 0 Then
                        foundOptions = True
                        Dim confirmation As String = ""
                        If Opt.EndsWith("+") Then
                            confirmation = "+"
                            Opt = Opt.TrimEnd("+")
                        ElseIf Opt.EndsWith("//") Then
                            confirmation = "//"
                            Opt = Opt.TrimEnd("/")
                        ElseIf Opt.EndsWith("/") Then
                            confirmation = "/"
                            Opt = Opt.TrimEnd("/")
                        End If

                        ' "&&" is how to display "&"
                        If Opt.Contains(" & ") Then
                            If Not Opt.Contains(" && ") Then
                                Opt = Opt.Replace(" & ", " && ")
                            End If
                        End If

                        Dim tsBtnOpts As New ToolStripButton
                        tsOptions.Items.Add(tsBtnOpts)
                        With tsBtnOpts
                            .DisplayStyle = ToolStripItemDisplayStyle.Text
                            .Text = Opt
                            .Tag = confirmation
                            .BackColor = buttonBackColor
                            .ForeColor = buttonForeColor
                            .Visible = True
                            AddHandler .Click, AddressOf MoreOptionsToolbarClick
                        End With
                        'insert a separator
                        If ctr < arVal.GetUpperBound(0) Then
                            Dim tsOptSep As New ToolStripSeparator
                            tsOptSep.Name = "sep" & ctr.ToString
                            tsOptSep.Tag = ""
                            tsOptSep.ForeColor = buttonForeColor
                            tsOptions.Items.Add(tsOptSep)
                            tsOptSep.Visible = True
                        End If
                    End If
                Next

                ' The sepSN separator is added only when option buttons come before the sticky
                ' note button. The sticky note's Tag "//" is the same marker an option gets from a
                ' trailing "//".
                If foundStickyNotes Then
                    If foundOptions Then
                        'add another separator
                        Dim tsOptSep As New ToolStripSeparator
                        tsOptSep.Name = "sepSN"
                        tsOptSep.Tag = ""
                        tsOptSep.ForeColor = buttonForeColor
                        tsOptions.Items.Add(tsOptSep)
                        tsOptSep.Visible = True
                    End If
                    Dim tsStickyNote As New ToolStripButton
                    tsOptions.Items.Add(tsStickyNote)
                    With tsStickyNote
                        .Name = "btnSticky"
                        .Text = "Sticky Notes"
                        .Tag = "//"
                        .BackColor = Color.Yellow
                        .ForeColor = Color.Black
                        .Visible = True
                        foundOptions = True
                        AddHandler .Click, AddressOf MoreOptionsToolbarClick
                    End With
                End If
                tsOptions.Visible = foundOptions
            End If
        Catch ex As Exception
            returnVal = False
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return returnVal
    End Function

    ''' <summary>
    ''' Saves white as its ARGB value, which is "-1" as text, then recolours the current toolbar at
    ''' once.
    ''' </summary>
    Private Sub MoreOptionsTextColorWhite(sender As Object, e As EventArgs)
        Dim newTextColor As String = Color.White.ToArgb.ToString
        gPrefs.UserPrefSave(_tableName, "ToolbarTextColor", newTextColor, False)
        UpdateToolbarTextColor(newTextColor)
    End Sub

    ''' <summary>
    ''' Saves black as its ARGB value, "-16777216" as text, then recolours the current toolbar at
    ''' once.
    ''' </summary>
    Private Sub MoreOptionsTextColorBlack(sender As Object, e As EventArgs)
        Dim newTextColor As String = Color.Black.ToArgb.ToString
        gPrefs.UserPrefSave(_tableName, "ToolbarTextColor", newTextColor, False)
        UpdateToolbarTextColor(newTextColor)
    End Sub

    ''' <summary>
    ''' Applies the text colour to separators and to every ToolStripButton except the sticky note
    ''' button, which keeps its black text on yellow. An empty or non-numeric value falls back to
    ''' white.
    ''' </summary>
    Private Sub UpdateToolbarTextColor(textColor As String)
        Dim txtColor As Color = Color.White
        Dim ctr As Integer = 0
        Try
            If textColor.Length > 0 Then
                If IsNumeric(textColor) Then
                    txtColor = Color.FromArgb(textColor)
                End If
            End If
            With tsOptions
                For ctr = 0 To .Items.Count - 1
                    If TypeOf .Items(ctr) Is ToolStripSeparator Then
                        .Items(ctr).ForeColor = txtColor
                    ElseIf TypeOf .Items(ctr) Is ToolStripButton Then
                        Select Case .Items(ctr).Name
                            Case "btnSticky", "btnOptions"
                                ' skip this one
                            Case Else
                                .Items(ctr).ForeColor = txtColor
                        End Select
                    End If
                Next
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the back colour of option buttons, leaving the sticky note button and the separators
    ''' unchanged. An empty or non-numeric value falls back to the table's form back colour.
    ''' </summary>
    Friend Sub UpdateToolbarButtonColor(buttonColor As String)
        Dim btnColor As Color = gPrefs.PrefFormBackColorByTable(_tableName)
        Dim ctr As Integer = 0
        Try
            If buttonColor.Length > 0 Then
                If IsNumeric(buttonColor) Then
                    btnColor = Color.FromArgb(buttonColor)
                End If
            End If
            With tsOptions
                For ctr = 0 To .Items.Count - 1
                    If TypeOf .Items(ctr) Is ToolStripButton Then
                        Select Case .Items(ctr).Name
                            Case "btnSticky", "btnOptions"
                                ' skip this one
                            Case Else
                                .Items(ctr).BackColor = btnColor
                        End Select
                    End If
                Next
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds the control for an image field at the given position. The "attach" format creates a
    ''' hidden TextBox named after the field, plus a visible PictureBox named "picImage" that refers
    ''' to the field through its Tag. Any other format creates a ctrlImage named after the field.
    ''' </summary>
    Private Sub AddImageFieldControl(ByRef topPosition As Integer, fldName As String, fldFormat As String, rowHeight As Integer,
                                     fldWidth As Integer, leftPosition As Integer, tabCtr As Integer, customBtns As String)
        Try
            If fldFormat = "attach" Then
                Dim newTxtBox As New TextBox
                ' Placed in pnlHidden with TabStop off, so it holds the field under its name
                ' without being shown or reached by Tab.
                pnlHidden.Controls.Add(newTxtBox)
                With newTxtBox
                    .Name = fldName
                    .TabStop = False
                End With

                Dim newPB As New PictureBox
                Panel1.Controls.Add(newPB)
                With newPB
                    .Name = "picImage"
                    .Tag = fldName
                    .Height = rowHeight - 2
                    .Width = fldWidth
                    .Top = topPosition
                    .Left = leftPosition
                    .TabStop = False
                    .BackColor = Color.White
                    .BorderStyle = BorderStyle.FixedSingle
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .Visible = True
                    Dim lastRight As Integer = .Left + .Width
                    ' LastCtrlRight keeps the rightmost edge of the controls placed so far.
                    If lastRight > LastCtrlRight Then LastCtrlRight = lastRight
                End With

            Else
                Dim newCtrl As New ctrlImage
                Panel1.Controls.Add(newCtrl)

                With newCtrl
                    .Name = fldName
                    .Height = rowHeight - 2
                    .Width = fldWidth
                    .Top = topPosition
                    .Left = leftPosition
                    .BackColor = Color.White
                    .TabStop = True
                    .TabIndex = tabCtr
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    ' Only the "image-m" format shows markers, wires the marker and image-change
                    ' events, and advances topPosition by the control's height. Other formats
                    ' leave topPosition unchanged for the caller.
                    If fldFormat = "image-m" Then
                        .ShowMarkers = True
                        AddHandler newCtrl._ImageMarkerUpdated, AddressOf ImageMarkerUpdated
                        AddHandler newCtrl._ImageChanged, AddressOf ImageChanged
                        topPosition += .Height
                    End If
                    .Visible = True
                End With
                ' Custom buttons are added only for ctrlImage fields, never for attachment fields.
                If customBtns.Length > 0 Then AddCustomButton(customBtns, fldName, False, 0, 0, 0)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

#Region "Marker"
    ''' <summary>
    ''' Passes the marker to the ctrlImage named fieldName. Nothing happens when the field is
    ''' missing or is not a ctrlImage.
    ''' </summary>
    Friend Sub AddMarker(fieldName As String, lblIdx As Integer, posLeft As Integer, posTop As Integer, Optional onlyAddIfNotExist As Boolean = False)
        Try
            Dim foundCtrl As Control = FindMyControl(fieldName)
            If Not foundCtrl Is Nothing Then
                If TypeOf foundCtrl Is ctrlImage Then
                    Dim foundPB As ctrlImage = foundCtrl
                    foundPB.AddMarker(lblIdx, posLeft, posTop, onlyAddIfNotExist)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region

#End Region

End Class
