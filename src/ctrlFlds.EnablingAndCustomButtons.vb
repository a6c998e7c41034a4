' Manages the field controls generated on Panel1 and pnlHidden. It splits label text into rows,
' tears the layout down, moves focus, enables or disables fields together with their labels and
' companion buttons, and builds custom buttons with optional popup menus. Fields are looked up by
' name through FindMyControl, which searches Panel1, then pnlHidden, then the whole parent form.
' Companion controls are found by naming convention: "lbl" plus the field name for the label, and
' prefixes such as btnAll, btnNone, btnPwd and btnCustom for buttons. Section-wide and all-field
' operations walk the parallel lists _visFlds, _visSecs and _visLbls by index and hand each field
' to EnableControl. Button handlers recover their target by stripping their prefix from their own
' name, and they report back through _ButtonClickCustom and _CheckedListBoxClick.
Partial Friend Class ctrlFlds
    Inherits System.Windows.Forms.UserControl

    ''' <summary>
    ''' Raised by MenuOptionClick with the field name taken from the menu item's AccessibleName and
    ''' the clicked option's text; plain custom buttons are wired to ButtonCustomClick instead.
    ''' </summary>
    Public Event _ButtonClickCustom As _ButtonClickCustomEventHandler
    ''' <summary>
    ''' Raised by SelectCheckBoxItems with the CheckedListBox's name, once per select-all or
    ''' deselect-all pass, after every item has been updated.
    ''' </summary>
    Public Event _CheckedListBoxClick As _CheckedListBoxClickEventHandler

    ''' <summary>
    ''' Builds rows by appending one character at a time and measuring the running text with
    ''' MeasureTextLength in the control's font. When the width reaches the limit, the text from the
    ''' last space onward moves to the next row, and the finished row gets formatTag appended unless
    ''' it already ends with it. Example: for "one two three", where "one two thr" first reaches the
    ''' limit, the row "one two" plus the tag is stored and " thr" starts the next row, which
    ''' finishes as " three" plus the tag.
    ''' </summary>
    Private Function SplitLabelIntoRows(labelText As String, maxLength As Integer, formatTag As String) As String()

        '=======================================================================================
        'Split label text into rows
        'Input: labelText to split
        '       maxLength - maximum text width allowed on each line
        '       formatTag - tag appended to each row
        'Output: Text string will be split into array as per maxLength specified.  If no split is 
        '       required or if an error occurs then string will be returned as the 1st element in a
        '       one-element array
        '=======================================================================================

        Dim splitText() As String = Nothing

        Dim textLength As Integer = 0
        Dim accumulator As String = ""
        Dim currentWord As String = ""
        Dim i As Int32 = 0
        Dim arrNumber As Integer = 0

        Try
            ReDim splitText(0)
            arrNumber = -1
            accumulator = ""
            currentWord = ""

            '** we added formatText around text to center label on resize; take into consideration when measuring the length of the label value
            maxLength -= 12
            ' The fit test measures the text with every formatTag removed, so a label whose bare
            ' text fits within maxLength less 12 is returned whole, tag included.
            textLength = MeasureTextLength(labelText.Replace(formatTag, ""), Me.Font)
            If textLength > maxLength Then
                'cycle thru each letter until the textLength is >= labelLength; then look for the last space in accumulator
                '   if found, strip from that position and save; save new text accumulator as new array item

                'cycle thru each letter
                For i = 0 To labelText.Length - 1
                    accumulator &= labelText.Substring(i, 1)
                    ' This per-character measurement includes any formatTag text already in the
                    ' accumulator.
                    textLength = MeasureTextLength(accumulator, Me.Font)
                    ' When the over-long accumulator has no space yet, nothing is cut and
                    ' characters keep accumulating, so a single long word becomes one over-wide
                    ' row.
                    If textLength >= maxLength Then
                        'check for space
                        If accumulator.Contains(" ") Then
                            'remove last word from accumulator as it doesn't fit on this line
                            currentWord = accumulator.Substring(accumulator.LastIndexOf(" "))
                            ' currentWord starts at the last space, so it keeps that leading
                            ' space; Trim only tidies the row being saved.
                            accumulator = accumulator.Substring(0, accumulator.Length - currentWord.Length).Trim
                            arrNumber += 1
                            ReDim Preserve splitText(arrNumber)

                            If accumulator.EndsWith(formatTag) Then
                                splitText(arrNumber) = accumulator
                            Else
                                splitText(arrNumber) = accumulator & formatTag
                            End If
                            ' The carried word keeps its leading space, so every row after the
                            ' first begins with a space.
                            accumulator = currentWord
                            currentWord = ""
                        End If
                    End If
                Next
                ' Whatever remains after the last character, including a carried word, becomes the
                ' final row.
                If accumulator.Length > 0 Then
                    arrNumber += 1
                    ReDim Preserve splitText(arrNumber)
                    If accumulator.EndsWith(formatTag) Then
                        splitText(arrNumber) = accumulator
                    Else
                        splitText(arrNumber) = accumulator & formatTag
                    End If
                End If
            Else
                'no need to split
                splitText(0) = labelText
            End If

        Catch ex As Exception
            ' On any failure the partly built rows are discarded and the caller gets the original
            ' text as a single row.
            WriteToLog(ex, False, "")
            ReDim splitText(0)
            splitText(0) = labelText
        End Try
        Return splitText
    End Function

    ''' <summary>
    ''' Tears the control down. ClearPanels disposes the generated children, and then the
    ''' required-field list, preview button reference, blank context menu, options menu items and
    ''' the field, label and section lists are released.
    ''' </summary>
    Friend Sub CloseControl()
        ' With On Error Resume Next, a failing step is skipped and the remaining cleanup still
        ' runs.
        On Error Resume Next
        Dim i As Int32

        ClearPanels()
        _requiredFields.Clear()
        _btnPreview = Nothing
        _blankContextMenu = Nothing

        ' Items are removed from the last index down, so each RemoveAt leaves the indexes still to
        ' be visited unchanged.
        For i = mnuOpts.Items.Count - 1 To 0 Step -1
            mnuOpts.Items.RemoveAt(i)
        Next
        ' Once these lists are Nothing, later calls to the methods that walk them throw inside
        ' their Try blocks and are only logged.
        If _visFlds IsNot Nothing Then
            _visFlds.Clear()
            _visFlds = Nothing
        End If
        If _visLbls IsNot Nothing Then
            _visLbls.Clear()
            _visLbls = Nothing
        End If
        If _visSecs IsNot Nothing Then
            _visSecs.Clear()
            _visSecs = Nothing
        End If
        _coloredFields = Nothing
    End Sub
    ''' <summary>
    ''' Returns True when both panels were cleared, and False when an exception was logged part way
    ''' through, which leaves the panels partly cleared.
    ''' </summary>
    Private Function ClearPanels() As Boolean
        Dim myControl As Control
        Dim i As Int32

        ClearPanels = True

        Try
            ' pnlHidden is hidden before its children are removed and disposed, and it is not made
            ' visible again here.
            pnlHidden.Visible = False
            ' ToList takes a snapshot, so removing controls does not alter the collection being
            ' enumerated.
            For Each myControl In pnlHidden.Controls.Cast(Of Control)().ToList()
                pnlHidden.Controls.Remove(myControl)
                myControl.Dispose()
            Next
            pnlHidden.Refresh()

            For Each myControl In Panel1.Controls.Cast(Of Control)().ToList()
                ' Rich text fields get their own CloseControl call before the Case Else branch
                ' below disposes them.
                If TypeOf (myControl) Is ctrlRichText Then
                    CType(myControl, ctrlRichText).CloseControl()
                End If
                ' btnOpts, btnStickyNote, tsOptions, pnlHidden and pnlControls are designer fields
                ' that get reused, so they are only hidden, emptied or kept. Every other child of
                ' Panel1 is removed and disposed.
                Select Case myControl.Name
                    Case "btnOpts", "btnStickyNote"
                        myControl.Visible = False
                    Case "pnlHidden", "pnlControls"
                    Case "tsOptions"
                        ' The tsOptions items are removed back to front and the strip is hidden,
                        ' but the strip itself is kept.
                        If tsOptions IsNot Nothing Then
                            If tsOptions.Items.Count > 0 Then
                                For i = tsOptions.Items.Count - 1 To 0 Step -1
                                    tsOptions.Items.RemoveAt(i)
                                Next
                            End If
                        End If
                        tsOptions.Visible = False
                    Case Else
                        Panel1.Controls.Remove(myControl)
                        myControl.Dispose()
                End Select
            Next
            Panel1.Refresh()
            Me.Refresh()

        Catch ex As Exception
            ClearPanels = False
            WriteToLog(ex, False, "")
        End Try
    End Function

    Friend Sub SelectFirstControl(firstField As String)
        Try
            ' An empty name means no field is preselected; a Nothing name throws on Length and the
            ' error is logged.
            If firstField.Length > 0 Then SelectControlByFieldName(firstField)
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Walks _visFlds in list order and focuses the first TextBox or ComboBox that qualifies; other
    ''' control types are never selected.
    ''' </summary>
    Friend Sub SelectFirstEmptyControl(Optional useEmptyField As Boolean = True)
        'puts cursor in the first empty control - text box or ComboBox
        '   useEmptyField = True (default) we are selecting a field with no value
        '   = False we are going to select First Field because value can initiate another section

        Dim ctrl As Control
        Dim selected As Boolean = False
        Dim i As Int32 = 0

        Try
            If _visFlds IsNot Nothing Then
                For i = 0 To _visFlds.Count - 1
                    ctrl = FindMyControl(_visFlds(i))
                    If ctrl IsNot Nothing Then
                        If TypeOf ctrl Is TextBox Or TypeOf ctrl Is ComboBox Then
                            If useEmptyField Then
                                If ctrl.Text.Length = 0 Then
                                    selected = True
                                ElseIf IsNumeric(ctrl.Text) Then
                                    ' A numeric value equal to zero, such as "0" or "0.00", counts
                                    ' as empty, so the formatted zeros that EnableControl writes
                                    ' when clearing count as unfilled.
                                    If CDbl(ctrl.Text) = 0 Then
                                        selected = True
                                    End If
                                End If
                            Else
                                ' With useEmptyField False, the first TextBox or ComboBox is
                                ' chosen whatever its value.
                                selected = True
                            End If
                        End If
                        If selected Then
                            ctrl.Select()
                            ' Tab followed by Shift+Tab is queued so focus passes to the next
                            ' control and comes back to this one through keystrokes.
                            SendKeys.Send("{TAB}")
                            SendKeys.Send("+{TAB}")
                            ' selected is never reset, but the loop exits as soon as it is set, so
                            ' at most one control is focused.
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
    Friend Sub SelectControlByFieldName(fieldName As String)
        ' Controls.Find with True searches all nested children of Panel1 and uses the first match;
        ' unlike FindMyControl, it does not look in the parent form outside Panel1.
        Dim ctrl() As Control = Panel1.Controls.Find(fieldName, True)
        Try
            If ctrl IsNot Nothing Then
                If ctrl.Length > 0 Then
                    ctrl(0).Select()
                    SendKeys.Send("{TAB}")
                    SendKeys.Send("+{TAB}")
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
        ctrl = Nothing
    End Sub
    Friend Sub EnableButton(buttonText As String, enableIt As Boolean, Optional buttonName As String = "")
        'find button based on text or by buttonName; enable or disable it
        Dim btnCtrl() As Control
        Try
            ' A non-empty buttonName takes precedence, and buttonText is then ignored.
            If buttonName.Length > 0 Then
                btnCtrl = Panel1.Controls.Find(buttonName, True)
                If btnCtrl IsNot Nothing Then
                    If btnCtrl.Length > 0 Then

                        '* force Duration and comment buttons to remain enabled!
                        If btnCtrl(0).Tag IsNot Nothing Then
                            ' Buttons whose Tag is "+" (AddCustomButton sets this for texts ending
                            ' in "+") or "comment" in any case stay enabled, whatever enableIt
                            ' says.
                            If btnCtrl(0).Tag.ToString = "+" Or btnCtrl(0).Tag.ToString.ToLower = "comment" Then
                                enableIt = True
                            End If
                        End If
                        btnCtrl(0).Enabled = enableIt
                    End If
                End If
                btnCtrl = Nothing
            ElseIf buttonText.Length > 0 Then
                ' The text search looks only at direct children of Panel1 and changes only the
                ' first button whose text matches.
                For Each ctrl As Control In Panel1.Controls
                    If TypeOf ctrl Is Button Then
                        If ctrl.Text = buttonText Then
                            ctrl.Enabled = enableIt
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Enables or disables a field and restyles it, optionally clears it when disabling, then
    ''' updates the font of its "lbl" label and the state of its companion buttons found by name.
    ''' </summary>
    Friend Sub EnableControl(fieldName As String, fieldType As String, enableIt As Boolean,
                                    Optional clearValue As Boolean = False, Optional boldActiveLabel As Boolean = False)
        'enable Field and Label controls; 
        'if clearValue is true and enableIt is false then we clear the field value; 
        'clearValue by default = False so value is not cleared

        Dim btnList As String = "btnAll" & fieldName & "|btnNone" & fieldName & "|btnAdd" & fieldName & "|btnBrowse" & fieldName & "|btnCustom" & fieldName & "|" &
                    "btnPwd" & fieldName & "|btnPwdC" & fieldName & "|btnRefresh" & fieldName

        ' btnList holds eight companion names; for field Days it reads
        ' btnAllDays|btnNoneDays|btnAddDays|btnBrowseDays|btnCustomDays|btnPwdDays|btnPwdCDays|btnRefreshDays,
        ' and names with no control are simply not found by EnableButton.
        Dim i As Int32 = 0
        Dim ctrl As Control
        Dim lblFont As System.Drawing.Font
        Try
            ctrl = FindMyControl(fieldName)
            If ctrl IsNot Nothing Then
                ' Enabled is set for every control type before the type-specific handling.
                ctrl.Enabled = enableIt
                If TypeOf (ctrl) Is TextBox Then
                    With DirectCast(ctrl, TextBox)
                        If enableIt Then
                            .BorderStyle = BorderStyle.Fixed3D
                            .BackColor = Color.White
                            .ReadOnly = False
                        Else
                            .BorderStyle = BorderStyle.FixedSingle
                            .BackColor = Color.WhiteSmoke
                            .ReadOnly = True
                            ' Clearing happens only when disabling. fieldType decides the cleared
                            ' text: integer types get FormatNumber(0, 0), numeric gets two
                            ' decimals, and anything else, including the empty fieldType passed by
                            ' the section and all-field methods, gets an empty string.
                            If clearValue Then
                                Select Case fieldType
                                    Case FLDTYPE_BIGINT, FLDTYPE_INT
                                        .Text = FormatNumber(0, 0)
                                    Case FLDTYPE_NUMERIC
                                        .Text = FormatNumber(0, 2)
                                    Case Else
                                        .Text = ""
                                End Select
                            End If
                        End If
                    End With
                ElseIf TypeOf (ctrl) Is ListBox Then
                    ' A disabled ListBox loses its selection whether or not clearValue is set.
                    If Not enableIt Then
                        With CType(ctrl, ListBox)
                            .ClearSelected()
                        End With
                    End If
                ElseIf clearValue And Not enableIt Then
                    If TypeOf (ctrl) Is CheckBox Then
                        With DirectCast(ctrl, CheckBox)
                            .Checked = False
                        End With
                    ElseIf TypeOf (ctrl) Is CheckedListBox Then
                        With DirectCast(ctrl, CheckedListBox)
                            For i = 0 To .Items.Count - 1
                                .SetItemChecked(i, False)
                            Next
                        End With
                    ElseIf TypeOf (ctrl) Is ComboBox Then
                        With DirectCast(ctrl, ComboBox)
                            ' An empty item is added if it is missing, so the blank text set next
                            ' has a matching list entry.
                            If Not .Items.Contains("") Then .Items.Add("")
                            .Text = ""
                        End With
                    ElseIf TypeOf (ctrl) Is RichTextBox Then
                        With DirectCast(ctrl, RichTextBox)
                            .Rtf = ""
                        End With
                    ElseIf TypeOf ctrl Is WebBrowser Then
                        With CType(ctrl, WebBrowser)
                            .DocumentText = ""
                        End With
                    End If
                End If
                ' CheckBoxes and Labels are given no companion buttons, so the button pass is
                ' skipped for them.
                If TypeOf (ctrl) Is CheckBox Or TypeOf (ctrl) Is Label Then btnList = ""

                ' The label gets a new font built from this control's font name and size: bold
                ' when enabling with boldActiveLabel, regular otherwise.
                ctrl = FindMyControl("lbl" & fieldName)
                If ctrl IsNot Nothing Then
                    ctrl.Enabled = enableIt
                    lblFont = Nothing
                    If enableIt And boldActiveLabel Then
                        lblFont = New System.Drawing.Font(Me.Font.Name, Me.Font.Size, System.Drawing.FontStyle.Bold)
                    Else
                        lblFont = New System.Drawing.Font(Me.Font.Name, Me.Font.Size, System.Drawing.FontStyle.Regular)
                    End If
                    ctrl.Font = lblFont
                End If
                If btnList.Length > 0 Then
                    Dim btnAry() As String = btnList.Split("|")
                    Dim j As Int32 = 0
                    For i = 0 To btnAry.GetUpperBound(0)
                        'now loop thru allowing existing custom buttons #btnCustomXtra_XXX to be enabled ONLY if there is a custom button
                        Dim isAdditionalCustomButton As Boolean = btnAry(i).StartsWith("btnCustomXtra_")
                        EnableButton("", isAdditionalCustomButton, btnAry(i))
                        EnableButton("", enableIt, btnAry(i))

                        ' AddCustomButton names its buttons btnCustom plus the field plus
                        ' "_index", so suffixes 0 to 5 are tried here; any button with a higher
                        ' index is not reached.
                        If btnAry(i).StartsWith("btnCustom") Then
                            For j = 0 To 5
                                EnableButton("", enableIt, btnAry(i) & "_" & j.ToString)
                            Next
                        End If
                    Next
                    btnAry = Nothing
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses the parallel lists _visFlds and _visSecs, where index i holds a field and that field's
    ''' section text.
    ''' </summary>
    Friend Sub EnableDisableFieldsBySection(enableFlds As Boolean, sectionText As String,
                                            Optional disableAllSubsequentSections As Boolean = False, 
                                            Optional clearFieldValuesIfDisabled As Boolean = False,
                                            Optional fieldName As String = "")
        'enable or disable all fields in passed section
        Dim i As Int32 = 0
        Dim j As Int32 = 0

        Try
            SuspendLayout()     '01/21/2014 - try to improve ctrlFld re-draw behavior
            ' When only fieldName is given, the section of its first occurrence in _visFlds is
            ' used; if the field is absent, the section stays empty and nothing changes.
            If fieldName.Length > 0 And sectionText.Length = 0 Then
                'find the section corresponding to the specified field
                For i = 0 To _visFlds.Count - 1
                    If _visFlds(i) = fieldName Then
                        sectionText = _visSecs(i)
                        Exit For
                    End If
                Next
            End If
            If sectionText.Length > 0 Then
                For i = 0 To _visSecs.Count - 1
                    If _visSecs(i) = sectionText Then
                        ' The walk starts at the first field of the section and runs forward.
                        ' Example: with sections A, A, "", B and sectionText A, fields 0 to 2 are
                        ' covered, because blank-section fields count with the section before
                        ' them. With disableAllSubsequentSections set, the walk runs to the end of
                        ' the list instead.
                        For j = i To _visFlds.Count - 1
                            If Not disableAllSubsequentSections Then
                                If _visSecs(j).Length > 0 And _visSecs(j) <> sectionText Then
                                    '121718 - added for InitialValue to ensure fields are NOT cleared when subsequent sections are disabled
                                    Exit For
                                End If
                            End If
                            Dim fieldToDisable As String = _visFlds(j)
                            ' fieldType is passed empty, so cleared text boxes become blank rather
                            ' than showing a formatted zero.
                            EnableControl(fieldToDisable, "", enableFlds, clearFieldValuesIfDisabled)
                        Next
                        Exit For
                    End If
                Next
            End If
            ' Layout resumes only after every EnableControl call, so the panel lays out once for
            ' the whole batch.
            ResumeLayout()
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Reads _visLbls and _visFlds by the same index, so _visFlds must have at least as many
    ''' entries as _visLbls.
    ''' </summary>
    Friend Sub EnableDisableAllFields(enableFlds As Boolean, applyToFieldsWithNoSectionLbls As Boolean, clearFieldValuesIfDisabled As Boolean,
                                      Optional disableRequired As Boolean = True)
        'enable or disable all fields 
        Dim i As Int32 = 0
        Try
            For i = 0 To _visLbls.Count - 1
                ' With applyToFieldsWithNoSectionLbls True, every field is processed regardless of
                ' its label text.
                If _visLbls(i).Length > 0 Or applyToFieldsWithNoSectionLbls Then
                    'ignore any fieldName w/o a section
                    EnableControl(_visFlds(i), "", enableFlds, clearFieldValuesIfDisabled)
                    ' Only when disabling, and unless disableRequired is False, each processed
                    ' field is also passed to UpdateRequiredFieldStatus with False.
                    If disableRequired And Not enableFlds Then
                        'also, remove required status if required
                        UpdateRequiredFieldStatus(False, _visFlds(i), False)
                    End If
                End If
            Next
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Returns "" for an empty name, when there is no parent form, when nothing matches, or on
    ''' error; otherwise it returns the Text of the first match anywhere in the form's control tree.
    ''' </summary>
    Friend Function FieldValueFromParentForm(fieldName As String) As String
        'see if parent form has a control named fieldName and if so retrieve its value
        Dim val As String = ""
        Dim frm As Form
        Dim ctrl() As Control

        Try
            If fieldName.Length > 0 Then
                If Me.ParentForm IsNot Nothing Then
                    frm = Me.ParentForm
                    ' The recursive search also reaches controls inside this user control, not
                    ' only sibling controls on the form.
                    ctrl = frm.Controls.Find(fieldName, True)
                    If ctrl IsNot Nothing Then
                        If ctrl.Length > 0 Then
                            val = ctrl(0).Text
                        End If
                    End If
                    ctrl = Nothing
                End If
            End If
        Catch ex As Exception
            val = ""
            WriteToLog(ex, False, "")
        End Try
        Return val
    End Function

    ''' <summary>
    ''' Checks the direct children of Panel1 by name, then the direct children of pnlHidden, and
    ''' only then searches the whole parent form recursively, taking the first match.
    ''' </summary>
    Friend Function FindMyControl(controlName As String) As Control
        'return control object regardless of parent
        Dim ctrl As Control = Nothing

        Try
            ctrl = Panel1.Controls(controlName)
            If ctrl Is Nothing Then
                ctrl = pnlHidden.Controls(controlName)
                If ctrl Is Nothing Then
                    ' This fallback can return a control nested deeper inside Panel1, or a control
                    ' elsewhere on the form with the same name.
                    Dim ctrls() As Control = Me.ParentForm.Controls.Find(controlName, True)
                    If ctrls IsNot Nothing Then
                        If ctrls.Length > 0 Then
                            ctrl = ctrls(0)
                        End If
                    End If
                    ctrls = Nothing
                End If
            End If
        Catch
            ' Any exception, such as having no parent form, makes the result Nothing.
            ctrl = Nothing
        End Try

        Return ctrl
    End Function

    ''' <summary>
    ''' Creates one flat button per semicolon-separated entry in customButtonText, stacked near the
    ''' field's label, or a single button with a popup menu when the text starts with "Menu".
    ''' </summary>
    Private Sub AddCustomButton(customButtonText As String, fieldName As String,
                        Optional hasStandardButtons As Boolean = False,
                        Optional nextTop As Int32 = 0, Optional buttonLeft As Int32 = 0, Optional buttonWidth As Int32 = 0)

        Dim lbl As Label = Nothing
        Dim mnuOptions As New List(Of String)
        Dim btnCtrl As Button
        Dim btnTop As Int32 = 0
        Dim buttonText() As String
        Dim i As Int32 = 0
        Dim btnHeight As Int32 = 0
        Dim btnLeft As Int32 = 0
        Dim btnWidth As Int32 = 0
        Dim isOutlook As Boolean = False
        Dim btnFont As System.Drawing.Font

        ' The label named "lbl" plus fieldName supplies the starting position and the fallback
        ' width.
        Dim tmpCtrl As Control = FindMyControl("lbl" & fieldName)
        If tmpCtrl IsNot Nothing Then
            lbl = CType(tmpCtrl, Label)
        End If

        ' Without Outlook support, "Outlook" is cut out and the doubled separator left behind is
        ' merged, so "Open;Outlook;Print" becomes "Open;Print"; if fewer than two characters
        ' remain, no button is made.
        If customButtonText.Contains("Outlook") Then
            If Not gPrefs.MSOutlookSupported Then
                'skip transfer of custom button if Outlook not supported; remove Outlook from text
                customButtonText = customButtonText.Replace("Outlook", "")
                customButtonText = customButtonText.Replace(";;", ";")
                If customButtonText.Length < 2 Then
                    Exit Sub
                End If
            End If
        End If

        buttonText = customButtonText.Split(";")
        ' "Menu;Copy;Paste" gives the menu options Copy and Paste, and the array is cut to its
        ' first element, so one button with the text Menu is built.
        If buttonText(0) = "Menu" Then
            For i = 1 To buttonText.GetUpperBound(0)
                mnuOptions.Add(buttonText(i))
            Next
            ReDim Preserve buttonText(0)
        End If
        btnTop = lbl.Top + 4
        btnHeight = 0
        btnLeft = lbl.Left

        btnWidth = 0
        btnFont = New System.Drawing.Font(Me.Font.Name, 8.25F, Drawing.FontStyle.Regular)
        ' hasStandardButtons starts the buttons below the standard buttons and 8 pixels to the
        ' right; otherwise a positive nextTop supplies the start, with buttonLeft as the left
        ' edge.
        If hasStandardButtons Then
            btnTop += btnAdd.Height + 4
            btnLeft = lbl.Left + 8
        Else
            If nextTop > 0 Then
                btnTop = nextTop
                btnLeft = buttonLeft
            End If
        End If

        Try
            ' Width is the widest text plus 24 pixels, so texts measuring 30 and 55 give 79. A
            ' positive buttonWidth overrides this, and a zero result falls back to the label's
            ' width less 1.
            For i = 0 To buttonText.GetUpperBound(0)
                btnHeight = MeasureTextLength(buttonText(i).Trim, btnFont)
                btnHeight += 24
                If btnHeight > btnWidth Then btnWidth = btnHeight
            Next
            If buttonWidth > 0 Then
                btnWidth = buttonWidth
            End If
            If btnWidth = 0 Then
                btnWidth = lbl.Width - 1
                btnLeft = lbl.Left
            End If
            For i = 0 To buttonText.GetUpperBound(0)
                isOutlook = False
                Dim btnText As String = buttonText(i).Trim
                Dim menuTag As String = ""
                ' A trailing "+" or "/" is stripped from the text and kept in Tag, and
                ' EnableButton keeps "+" buttons enabled.
                If btnText.EndsWith("+") Then
                    menuTag = "+"
                    btnText = btnText.TrimEnd("+")
                ElseIf btnText.EndsWith("/") Then
                    menuTag = "/"
                    btnText = btnText.TrimEnd("/")
                End If

                btnCtrl = New Button
                Panel1.Controls.Add(btnCtrl)
                With btnCtrl
                    ' EnableControl relies on this name pattern to enable or disable custom
                    ' buttons together with their field.
                    .Name = "btnCustom" & fieldName & "_" & i.ToString()
                    .UseMnemonic = True
                    .Text = btnText
                    .TabStop = False
                    .Tag = menuTag
                    .Height = btnCustom.Height
                    .Font = btnFont
                    .Left = btnLeft
                    .Width = btnWidth
                    ' With no nextTop, the first button sits below the label; in tablet mode it
                    ' sits at the field's top instead, and the field is narrowed and moved right
                    ' by the button width plus 2. Every other button goes one button height plus 2
                    ' below the previous one, so with a positive nextTop even the first button
                    ' starts one step below nextTop.
                    If i = 0 And nextTop = 0 Then
                        If _isTabletMode Then
                            Dim fld As Control = FindMyControl(fieldName)
                            If fld IsNot Nothing Then
                                btnTop = fld.Top
                                Dim fieldShift As Int32 = btnWidth + 2
                                fld.Width -= fieldShift
                                fld.Left += fieldShift
                            End If
                        Else
                            btnTop = lbl.Top + lbl.Height + 4
                        End If
                    Else
                        btnTop += .Height + 2
                    End If
                    .Top = btnTop
                    .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                    .FlatStyle = FlatStyle.Flat
                    .BackColor = Color.WhiteSmoke
                    .BringToFront()
                    .Visible = True
                End With

                ' Only the first button can carry a menu, and in menu mode it is the only button.
                If i = 0 And mnuOptions.Count > 0 Then
                    AddMenuToButton(btnCtrl, mnuOptions, fieldName)
                Else
                    AddHandler btnCtrl.Click, AddressOf ButtonCustomClick
                End If
            Next
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            buttonText = Nothing
            mnuOptions = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' The ContextMenuStrip is named "m_" plus fieldName, and each item stores fieldName in
    ''' AccessibleName, so MenuOptionClick can report the field without knowing the button.
    ''' </summary>
    Private Sub AddMenuToButton(ByRef menuBtn As Button, ByRef mnuOptions As List(Of String), fieldName As String)
        'Attaches a popup menu of options to the specified button

        Dim cm As ContextMenuStrip = Nothing
        Dim i As Int32 = 0

        Try
            If menuBtn IsNot Nothing Then
                cm = New ContextMenuStrip
                menuBtn.ContextMenuStrip = cm

                With cm
                    .Name = "m_" & fieldName
                    .Tag = fieldName
                    .Font = menuBtn.Font
                    .ShowImageMargin = False
                    .ShowCheckMargin = False
                    'set properties for ALL options under ONE button
                    For i = 0 To mnuOptions.Count - 1
                        Dim mi As New ToolStripMenuItem(mnuOptions.Item(i), Nothing, AddressOf MenuOptionClick)
                        mi.AccessibleName = fieldName
                        cm.Items.Add(mi)
                    Next
                End With
                ' ButtonMenuClick makes a normal left click open the menu too.
                AddHandler menuBtn.Click, AddressOf ButtonMenuClick
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The menu is shown at point (Width, 0) in the button's coordinates, its top-right corner, so
    ''' it opens beside the button rather than over it.
    ''' </summary>
    Private Sub ButtonMenuClick(sender As Object, e As EventArgs)
        'force button menu to pop up to the right after user clicks on menu
        Dim btn As Button
        Dim cm As ContextMenuStrip
        Dim xy As Point

        btn = DirectCast(sender, Button)
        Try
            If btn IsNot Nothing Then
                cm = btn.ContextMenuStrip
                If cm IsNot Nothing Then
                    'draw menu to the right of generating button
                    xy = New Point(btn.Width, 0)
                    cm.Show(btn, xy)
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Raises _ButtonClickCustom with the field name from AccessibleName and the option text as
    ''' displayed.
    ''' </summary>
    Private Sub MenuOptionClick(sender As Object, e As EventArgs)
        'handles click events for ALL menu options under custom buttons
        Dim tsi As ToolStripMenuItem
        Dim field As String
        Dim menuText As String

        tsi = DirectCast(sender, ToolStripMenuItem)
        Try
            If tsi IsNot Nothing Then
                field = tsi.AccessibleName
                menuText = tsi.Text
                RaiseEvent _ButtonClickCustom(field, menuText)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    '** move items up or down within a listbox

    Private Sub ButtonMoveItemUp(sender As Object, e As EventArgs)
        ' The ListBox name is the button name with "btnUp" removed, so btnUpOrder targets Order;
        ' under On Error Resume Next, any failure is skipped without logging.
        On Error Resume Next
        Dim btn As Button
        Dim controlName As String

        btn = CType(sender, Button)
        controlName = btn.Name.Replace("btnUp", "")
        MoveListItemUpdown(controlName, True)
    End Sub
    ''' <summary>
    ''' Mirrors ButtonMoveItemUp, removing "btnDown" to get the ListBox name.
    ''' </summary>
    Private Sub ButtonMoveItemDown(sender As Object, e As EventArgs)
        Dim btn As Button
        Dim controlName As String

        btn = DirectCast(sender, Button)
        If btn IsNot Nothing Then
            controlName = btn.Name.Replace("btnDown", "")
            MoveListItemUpdown(controlName, False)
        End If
    End Sub

    ''' <summary>
    ''' Swaps the selected item with its neighbour and keeps it selected. Example: items a, b, c
    ''' with b selected and moveUp give b, a, c with index 0 selected. At either end newIndex equals
    ''' listIndex, and the swap leaves the list as it was.
    ''' </summary>
    Private Sub MoveListItemUpdown(controlName As String, moveUp As Boolean)
        'move selected item up or down within listbox
        Dim ctrl As Control = FindMyControl(controlName)
        Dim list As ListBox

        Dim i As Int32 = 0

        Try
            If ctrl IsNot Nothing Then
                If TypeOf ctrl Is ListBox Then
                    list = DirectCast(ctrl, ListBox)
                    With list
                        ' Sorting is turned off first; a sorted ListBox would reorder the swapped
                        ' items.
                        .Sorted = False
                        Dim listIndex As Int32 = .SelectedIndex
                        Dim newIndex As Int32 = listIndex
                        If moveUp Then
                            If listIndex > 0 Then newIndex = listIndex - 1
                        ElseIf listIndex < .Items.Count - 1 Then
                            newIndex = listIndex + 1
                        End If
                        ' Items are swapped as their ToString text. With no selection the index is
                        ' -1, so this lookup throws and the error is logged, after Sorted has
                        ' already been turned off.
                        Dim itm As String = .Items.Item(listIndex).ToString
                        Dim itmNew As String = .Items.Item(newIndex).ToString
                        .Items.Item(listIndex) = itmNew
                        .Items.Item(newIndex) = itm
                        .SelectedIndex = newIndex
                    End With
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Targets the CheckedListBox whose name is the button name minus "btnAll".
    ''' </summary>
    Private Sub ButtonSelectAllItems(sender As Object, e As EventArgs)
        Dim btn As Button
        Dim controlName As String       'use to select options within listbox

        btn = DirectCast(sender, Button)
        If btn IsNot Nothing Then
            controlName = btn.Name.Replace("btnAll", "")
            SelectCheckBoxItems(controlName, True)
        End If

    End Sub

    ''' <summary>
    ''' Targets the CheckedListBox whose name is the button name minus "btnNone".
    ''' </summary>
    Private Sub ButtonDeselectAllItems(sender As Object, e As EventArgs)
        Dim btn As Button
        Dim controlName As String       'use to select options within listbox

        btn = DirectCast(sender, Button)
        If btn IsNot Nothing Then
            controlName = btn.Name.Replace("btnNone", "")
            SelectCheckBoxItems(controlName, False)
        End If
    End Sub

    ''' <summary>
    ''' Select-all checks every item except those reading "sunday" or "saturday" in any case, which
    ''' keep their current state; deselect-all unchecks every item.
    ''' </summary>
    Private Sub SelectCheckBoxItems(controlName As String, selectAll As Boolean)
        Dim ctrl As Control = FindMyControl(controlName)
        Dim cList As CheckedListBox
        Dim i As Int32 = 0

        Try
            If ctrl IsNot Nothing Then
                If TypeOf ctrl Is CheckedListBox Then
                    cList = DirectCast(ctrl, CheckedListBox)
                    With cList
                        For i = 0 To .Items.Count - 1
                            'skip Sunday and Saturday when selecting all
                            Select Case .Items.Item(i).ToString.ToLower
                                Case "sunday", "saturday"
                                    If Not selectAll Then .SetItemChecked(i, selectAll)
                                Case Else
                                    .SetItemChecked(i, selectAll)
                            End Select
                        Next
                    End With
                    ' The event fires once, after all items have been set, rather than once per
                    ' item.
                    RaiseEvent _CheckedListBoxClick(cList.Name)
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    '** toggle text to display password

    Private Sub ButtonTogglePasswordChar(sender As Object, e As EventArgs)
        Dim btn As Button
        btn = DirectCast(sender, Button)
        ' The TextBox name is the button name with "btnPwd" removed.
        Dim controlName As String = btn.Name.Replace("btnPwd", "")
        Dim ctrl As Control = FindMyControl(controlName)

        Try
            If ctrl IsNot Nothing Then
                If TypeOf ctrl Is TextBox Then
                    With DirectCast(ctrl, TextBox)
                        ' Toggles between masking with "*" and no masking; any other mask
                        ' character present is replaced by "*".
                        If .PasswordChar = "*" Then
                            .PasswordChar = ""
                        Else
                            .PasswordChar = "*"
                        End If
                    End With
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
