' Builds a data-entry form at run time from parallel pipe-delimited field descriptions, placing a
' label and an input control for each visible field inside Panel1, in one column or two. A first
' pass over the fields measures the labels to fix where controls start in each column, and records
' the attachment and image fields. A second pass lays out section headers, labels and controls
' from top to bottom. It uses a running top position, per-field width fractions and group counts
' that put several fields on one row. Hidden fields get invisible text boxes in pnlHidden, and
' finally the control and its parent form are enlarged to fit what was built.
Partial Friend Class ctrlFlds
    Inherits UserControl

#Region "Initializing Form Area"

    ''' <summary>
    ''' Each String parameter except column2Field and optionBtns is a pipe-delimited list with one
    ''' entry per field, matched by position. Returns True when the whole layout was built, and
    ''' False after logging any exception.
    ''' </summary>
    Friend Function InitializeFieldControl(fldNames As String, fldLabels As String,
                                           fldTypes As String, fldLengths As String, fldFormats As String, fldRequired As String,
                                           fldVisible As String, fldControls As String, fldButtons As String, fldWidths As String,
                                           fldGroups As String, fldSections As String, optionBtns As String,
                                           defaultColWidth As Integer, defaultColWidth2 As Integer, column2Field As String) As Boolean

        ' All twelve arrays are read with the same index as fNames. Any list with fewer entries
        ' than fldNames makes the indexing throw, and the Catch block then logs it and returns
        ' False.
        Dim fNames As String() = fldNames.Split("|")
        Dim fLabels As String() = fldLabels.Split("|")
        Dim fTypes As String() = fldTypes.Split("|")
        Dim fLengths As String() = fldLengths.Split("|")
        Dim fFormats As String() = fldFormats.Split("|")
        Dim fRequired As String() = fldRequired.Split("|")
        Dim fVisible As String() = fldVisible.Split("|")
        Dim fControls As String() = fldControls.Split("|")
        Dim fButtons As String() = fldButtons.Split("|")
        Dim fWidths As String() = fldWidths.Split("|")
        Dim fGroups As String() = fldGroups.Split("|")
        Dim fSections As String() = fldSections.Split("|")

        Dim procOK As Boolean = False
        Dim prefStyle As String = ""

        ' img_Lth holds the height given to the control just placed, in pixels. ctrlTop is
        ' advanced by this value after each field.
        Dim img_Lth As Integer = 0
        Dim isWebLink As Boolean = False
        Dim catOptGroupBox As Boolean = False
        ' Used only to measure label text. Required fields are measured in bold, so the label
        ' column is wide enough for them.
        Dim regFont As New Font(Panel1.Font.Name, Panel1.Font.Size, FontStyle.Regular)
        Dim boldFont As New Font(Panel1.Font.Name, Panel1.Font.Size, FontStyle.Bold)

        ' lblLeft is the x position of labels in the current column. ctrlLeft is the x position of
        ' the controls, which start to the right of the widest label.
        Dim lblLeft As Integer = _defaultLeft  'Scale Defaults
        ' minLeft2 collects the widest label found in the second column, just as ctrlLeft collects
        ' it for the first column during the measuring pass.
        Dim minLeft2 As Integer = 0
        Dim ctrlLeft As Integer = 0
        Dim maxLabelWidth As Integer = 0
        ' Despite its name, gridTop is a horizontal position: the left edge where the next field
        ' in a grouped row will be placed.
        Dim gridTop As Integer = 0
        Dim ctrlWidth0 As Integer = 0
        Dim colTop As Integer = 0
        Dim minLeft1 As Integer = 0
        Dim maxTop As Integer = 0
        ' minTopAll is the top of the most recently placed row, so fields that share a row with it
        ' can reuse that top.
        Dim minTopAll As Integer = 0
        Dim ctrlTop As Integer = _defaultTop
        ' Starts at -1 so the first ID handed out is 0. It increments for every control, help
        ' button and comment button, so IDs are sequential.
        Dim maxHelpID As Integer = -1
        ' fieldCount is the running vertical offset used to stack hidden text boxes inside
        ' pnlHidden.
        Dim fieldCount As Integer = 0
        ' imageIndex is the index of an "image-m" field. Placing that field does not advance
        ' ctrlTop, so later fields are not pushed below the image.
        Dim imageIndex As Integer = -1
        Dim autoWidth As Integer = 0
        ' maxTop2 is the bottom of the first column when the second column begins. With no second
        ' column it tracks maxTop.
        Dim maxTop2 As Integer = 0
        Dim twoColumns As Boolean = False
        Dim column2Index As Integer = 0
        Dim maxLabelWidth0 As Integer = 0
        ' labelsOnly is the width of the second column's label area. It is used later when a
        ' restarted row spans both columns.
        Dim labelsOnly As Integer = 0
        ' restartColumn is the index of _restartColumn1Field, or -1 when that field is not set or
        ' not found.
        Dim restartColumn As Integer = -1


        Try
            ' The saved form style preference is read only when tablet mode has not already been
            ' set. Both "Tablet Style" and "Single Column" clear the restart field, so column
            ' restarts happen only in the two-column layout.
            _isSingleColumn = False
            If _isTabletMode = False Then
                prefStyle = gPrefs.PrefFormStyle
                Select Case prefStyle
                    Case Is = "Tablet Style"
                        _isTabletMode = True
                    Case Is = "Single Column"
                        _isSingleColumn = True
                        _restartColumn1Field = ""
                    Case Else
                End Select
            End If
            If _isTabletMode = True Then
                _restartColumn1Field = ""
                ' In tablet mode the wider of the two column widths is used. It is capped at the
                ' screen working width minus 200 pixels.
                If defaultColWidth2 > defaultColWidth Then defaultColWidth = defaultColWidth2
                If defaultColWidth > My.Computer.Screen.WorkingArea.Width - 200 Then defaultColWidth = My.Computer.Screen.WorkingArea.Width - 200
            End If

            LastCtrlRight = 0               '30-01-19-20:05

            Me.DoubleBuffered = True         'this is to eliminate flicker when scrolling.
            Me.BackColor = Color.Transparent

            ' Panel1 stays hidden while controls are added and is shown only at the end of a
            ' successful build. An exception therefore leaves it hidden.
            With Panel1
                .BackColor = Color.Transparent
                .AutoScroll = True
                .AutoScrollMargin = New Size(10, 10)
                .Visible = False
            End With

            ClearPanels()   '*******
            _visFlds = New List(Of String)
            _visLbls = New List(Of String)
            _visSecs = New List(Of String)

            ' Finds where the first column restarts below both columns, using an exact name match.
            ' The first match wins.
            If _restartColumn1Field.Length > 0 Then
                For i As Integer = 0 To fNames.GetUpperBound(0)
                    If fNames(i) = _restartColumn1Field Then
                        restartColumn = i
                        Exit For
                    End If
                Next
            End If

            twoColumns = False
            ' First pass: measures labels and notes special fields without creating any controls.
            For i As Integer = 0 To fNames.GetUpperBound(0)                                   '********* we need to get the widest when the column starts
                Select Case fFormats(i)
                    ' Each attachment format stores its field's name. If a format appears more
                    ' than once, the last field with it wins.
                    Case Is = "attach" : _attachFld = fNames(i)
                    Case Is = "attachfile" : _attachFldFile = fNames(i)
                    Case Is = "attachcomp" : _attachFldComp = fNames(i)
                    Case Is = "attachimg" : _attachFldImg = fNames(i)
                    Case Is = "image-m" : imageIndex = i
                End Select
                If Not _isTabletMode Then
                    If Not _isSingleColumn Then
                        ' twoColumns becomes True at column2Field and stays True for the rest of
                        ' this pass. It is never set in tablet or single-column mode.
                        If column2Field.Length > 0 Then
                            If fNames(i) = column2Field Then
                                twoColumns = True
                                column2Index = i
                            End If
                        End If
                    End If
                    If twoColumns Then                                                                          '111724 twoColumns
                        ' Fields at or after the restart field are measured as first-column
                        ' fields, because that is where they will be drawn.
                        If restartColumn > -1 And i >= restartColumn Then twoColumns = False
                    End If
                    ' Visible fields are measured here if their entry has any text. Checkbox-text
                    ' fields and "image-m" fields are left out, since neither is given a separate
                    ' label.
                    If fVisible(i).Length > 0 And fControls(i).Contains("chktxt") = False And fFormats(i) <> "image-m" Then
                        'determine minimum label width
                        ''add "web" to the link
                        If fControls(i) = "web" Or fControls(i).StartsWith("web") Then
                            If fLabels(i).Contains(": 100%") = False Then
                                fLabels(i) = fLabels(i).Trim & " : 100%"
                            End If
                        End If

                        Dim s_lbl As String = fLabels(i)
                        Dim s_len As Integer = 0
                        ' A field counts as required when its entry is non-empty and not "nh". The
                        ' same rule fills _requiredFields in the second pass.
                        If fRequired(i).Length > 0 And fRequired(i) <> "nh" Then
                            s_len = gText.MeasureTextLength(s_lbl, boldFont)
                        Else
                            s_len = gText.MeasureTextLength(s_lbl, regFont)
                        End If
                        Dim add_len As Integer = 0
                        ' Fields with a label button, clear, help or comment suffix need room for
                        ' one small button beside the label, so its width plus 4 pixels is added.
                        If fControls(i).Contains("-lbtn") Or fControls(i).Contains("-lbtn+") Or
                           fControls(i).Contains("-hlp") Or fControls(i).Contains("-clr") Or
                           fControls(i).Contains("-cmt") Then
                            add_len = btnCustomFront.Width + 4
                        End If
                        If add_len = 1 Then add_len = btnCustomFront.Width + 4
                        s_len = s_len + add_len

                        '************ We want to measure each label and fits in the grid field width so you can see most of it
                        If twoColumns Then
                            If s_len > minLeft2 Then minLeft2 = s_len
                        Else
                            If s_len > ctrlLeft Then ctrlLeft = s_len
                        End If
                    End If

                End If
            Next

            ' Tablet mode puts labels and controls at the same left edge of 12. Otherwise controls
            ' start 16 pixels past the widest first-column label; for example, _defaultLeft 10 and
            ' a widest label of 120 give ctrlLeft 146.
            If _isTabletMode Then
                lblLeft = 12   'Scale Defaults
                ctrlLeft = 12
            Else
                ctrlLeft = lblLeft + (ctrlLeft + 16)
            End If
            ' maxLabelWidth0 keeps the first column's control left edge, so it can be restored
            ' when the layout restarts in column one.
            maxLabelWidth = ctrlLeft
            maxLabelWidth0 = ctrlLeft
            autoWidth = defaultColWidth

            ' The user control only grows, never shrinks, so that one full column plus a 15-pixel
            ' margin fits.
            If Me.Width < autoWidth + ctrlLeft + 15 Then Me.Width = autoWidth + ctrlLeft + 15
            ' Mono leaves the hidden Panel1 out of the anchor layout, so it is widened with the control here.
            Panel1.Width = Me.Width - 4
            ' _minCtrlWidth is the space left to the right of the first column's labels. A second
            ' column's labels start past it.
            If _isTabletMode Then
                _minCtrlWidth = Panel1.Width - ctrlLeft
            Else
                _minCtrlWidth = Panel1.Width - (ctrlLeft + 15)
            End If

            _requiredFields.Clear()

            btnOpts.Visible = False
            tsOptions.Visible = False
            ' The options toolbar reserves 36 pixels at the top when it is added. If adding it
            ' fails, the toolbar flag is turned off and no option buttons are placed for this
            ' build. Without the toolbar, option buttons are placed at ctrlTop, and _defaultTop
            ' takes whatever ctrlTop holds afterward.
            If optionBtns.Length > 0 Then
                If _moreOptionsEnableToolbar Then
                    If (AddOptionsToolbar(optionBtns)) Then
                        '********************************* Add the toolbar here above the field groups
                        _defaultTop = _defaultTop + 36      'toolbar spacing buffer
                        ctrlTop = _defaultTop
                    Else
                        _moreOptionsEnableToolbar = False
                    End If
                Else
                    AddOptionButtons(ctrlTop, autoWidth, maxLabelWidth, optionBtns)
                    _defaultTop = ctrlTop
                End If
            End If

            ' colTop is the top of the first field row. The second column starts again at this
            ' height.
            colTop = _defaultTop
            ' Second pass: places section labels, labels and controls for each field in order.
            For i As Integer = 0 To fNames.GetUpperBound(0)
                ' Hidden fields are added to _requiredFields as well when they are marked
                ' required.
                If fRequired(i).Length > 0 And fRequired(i) <> "nh" Then _requiredFields.Add(fNames(i)) 'add this field to the required fields list

                ' ctrlLeft is reset for every field, because grouped rows and restarts move it to
                ' other positions.
                ctrlLeft = maxLabelWidth
                Dim ctrlMode As String = fControls(i)
                ' Only "x" counts as visible here. _visFlds, _visLbls and _visSecs receive one
                ' entry per visible field, so their indexes stay aligned even when a label or
                ' section is empty.
                If fVisible(i) = "x" Then
                    _visFlds.Add(fNames(i))
                    _visLbls.Add(fLabels(i))        '**** get the label because it can be empty and we need the index to match
                    _visSecs.Add(fSections(i))      'see if we have a header or subheader
                    If column2Field.Length > 0 Then
                        If column2Field = fNames(i) Then
                            ' In tablet mode the second column does not sit beside the first. Only
                            ' the control width may narrow, to defaultColWidth2, when that value
                            ' is positive and no larger.
                            If _isTabletMode Then
                                If defaultColWidth2 > 0 And defaultColWidth2 <= defaultColWidth Then autoWidth = defaultColWidth2
                                ctrlWidth0 = autoWidth
                            Else
                                ' Single-column mode only switches to the second width. Clearing
                                ' column2Field makes every later column-two check skip.
                                If _isSingleColumn Then
                                    defaultColWidth = defaultColWidth2
                                    autoWidth = defaultColWidth
                                    column2Field = ""
                                Else
                                    ' The second column starts back at colTop, to the right of the
                                    ' first column's controls. maxTop2 records how tall the first
                                    ' column was at that point.
                                    maxTop2 = maxTop
                                    ctrlTop = colTop
                                    ' Example: ctrlLeft 146 and _minCtrlWidth 300 put the labels
                                    ' at 470. A widest second-column label of 100 then puts the
                                    ' controls at 470 + 116 = 586, so labelsOnly is 116.
                                    lblLeft = ctrlLeft + _minCtrlWidth + 24
                                    ctrlLeft = minLeft2

                                    ctrlLeft = lblLeft + (ctrlLeft + 16)
                                    maxLabelWidth = ctrlLeft
                                    labelsOnly = ctrlLeft - lblLeft       '***** labels only width

                                    ' A zero second width means the second column uses the first
                                    ' column's width.
                                    If defaultColWidth2 = 0 Then defaultColWidth2 = defaultColWidth
                                    autoWidth = defaultColWidth2 '******** set the second column field width
                                    If Me.Width < autoWidth + ctrlLeft + 15 Then Me.Width = autoWidth + ctrlLeft + 15
                                    Panel1.Width = Me.Width - 4
                                    _minCtrlWidth = Panel1.Width - (ctrlLeft + 15)
                                End If
                            End If
                        End If
                    End If
                    'if we need to restart the first column - we also restart the second column, at the top below the first column for the specified width of the second column (same as first)
                    If _restartColumn1Field.Length > 0 Then
                        ' From the restart field on, fields go back to the first column's
                        ' positions. Only the restart field itself jumps down to 4 pixels below
                        ' the lowest point reached so far, which is maxTop.
                        If _restartColumn1Field = fNames(i) Or i > restartColumn Then
                            If i = restartColumn Then
                                maxTop = maxTop + 4     'just so it looks a little better
                                ctrlTop = maxTop
                            End If
                            lblLeft = _defaultLeft
                            ctrlLeft = maxLabelWidth0
                            maxLabelWidth = maxLabelWidth0
                            If _restartColumn1Field = fNames(i) Or i > restartColumn Then   '********* we also need to calculate the autofill column to handle a long grid for Clinical Studies when you have a 2nd column of fields below the top 50% - ie customer: company, address..
                                ' Restarted fields span both columns. For example, 300 + 116 + 250
                                ' + 16 gives a width of 682. When both this field and the restart
                                ' field have no label, controls start at the label edge and the
                                ' width also gains the first column's label width.
                                If restartColumn > -1 AndAlso fLabels(i).Length = 0 AndAlso fLabels(restartColumn).Length = 0 Then
                                    ctrlLeft = lblLeft
                                    autoWidth = maxLabelWidth0 + defaultColWidth + labelsOnly + defaultColWidth2 + 16
                                Else
                                    autoWidth = defaultColWidth + labelsOnly + defaultColWidth2 + 16
                                End If
                                ctrlWidth0 = autoWidth
                            End If
                        End If
                    End If

                    ''add in the section description to manage the end of column when a section starts at the end of a field group and the label or value needs to be big
                    Dim secWidth As Integer = autoWidth
                    ' A section header is drawn above the field. Its width starts at the column
                    ' width and narrows to the field's width fraction. If the next field's
                    ' fraction is larger, that one is used; for example, autoWidth 400 and 0.5
                    ' give 200.
                    If fSections(i).Length > 0 Then '******** Handle the section labels here with the FpLabel Header
                        If IsNumeric(fWidths(i)) Then
                            If fWidths(i) > 0.95 Then
                                secWidth = autoWidth
                            Else
                                If i < fWidths.GetUpperBound(0) AndAlso IsNumeric(fWidths(i + 1)) AndAlso CDbl(fWidths(i + 1)) > CDbl(fWidths(i)) Then
                                    secWidth = autoWidth * fWidths(i + 1)                               '**** we need to check width for a shared column spaee - ie 50% because the next field is blank
                                Else
                                    secWidth = autoWidth * fWidths(i)
                                End If
                                ' btnExists is always 0, so this scans from the first field. If
                                ' any visible field with a width of "1" or "1.x" comes before
                                ' column2Field, the section is given the full column width.
                                ' twoColumns still holds its value from the end of the first pass.
                                Dim btnExists As Integer = 0
                                For i2 As Integer = btnExists To fNames.GetUpperBound(0)
                                    If column2Field.Length > 0 And twoColumns = False Then
                                        If fNames(i2) = column2Field Then Exit For
                                    End If
                                    If fVisible(i2) = "x" Then
                                        If fWidths(i2) = "1" Or fWidths(i2).StartsWith("1.") Then
                                            secWidth = autoWidth
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                        End If
                        Dim sLines() As String = Nothing
                        ReDim sLines(0)
                        sLines(0) = ""
                        ' A "#" in the section text splits it into explicit lines. Otherwise
                        ' SplitLabelIntoRows wraps it to the column width, passing the text's last
                        ' "-@" suffix, or "-@byg" when the text has none.
                        If fSections(i).Contains("#") Then
                            sLines = fSections(i).Split("#")
                        Else
                            Dim secText As String = fSections(i)
                            Dim addPart As String = "-@byg"
                            If secText.Contains("-@") Then addPart = secText.Substring(secText.LastIndexOf("-@"))
                            ctrlWidth0 = autoWidth
                            sLines = SplitLabelIntoRows(secText, ctrlWidth0, addPart)
                        End If
                        ' A narrowed section width is widened again to fit its longest line,
                        ' measured in the control's font.
                        If secWidth < autoWidth Then                                                          '****** find the longest loabel for the section - up to half width - else truncate
                            For Each s In sLines
                                Dim sWidth As Integer = gText.MeasureTextLength(s, Me.Font)
                                If sWidth > secWidth Then
                                    secWidth = sWidth
                                End If
                            Next
                        End If
                        ' Each section line takes one row height plus 2 pixels. A further gap of
                        ' _defaultGap + 4 separates the section from its field.
                        For Each s In sLines
                            AddSectionLabel(i, s, _defaultHt, secWidth, ctrlTop, ctrlLeft)           'place these labels in the next row
                            ctrlTop = ctrlTop + _defaultHt + 2
                        Next
                        ctrlTop = ctrlTop + _defaultGap + 4
                        sLines = Nothing
                    End If

                    ctrlWidth0 = autoWidth  '********* Set the control width
                    Dim ctrlWidth As Integer = ctrlWidth0

                    ' Checkbox-text fields get no separate label, because their label text goes to
                    ' AddCheckBox instead.
                    If ctrlMode.Contains("chktxt") = False Then
                        '***** First add the label if needed *************************************************************************************
                        Dim l_txtLen As Integer = gText.MeasureTextLength(fLabels(i), Me.Font)

                        ' Width fractions above 0.95 mean the full column width. Smaller fractions
                        ' scale it; for example, 0.5 of 400 gives 200. A non-numeric width leaves
                        ' the full width.
                        If IsNumeric(fWidths(i)) Then
                            If fWidths(i) > 0.95 Then
                                ctrlWidth = ctrlWidth0
                            Else
                                '******** handle multiple controls in a column when 50% is set (can be 3, 4 or 5)
                                ctrlWidth = autoWidth * fWidths(i)
                            End If
                        End If

                        If ctrlMode.Contains("-lbtn") Or ctrlMode.Contains("-lbtn+") Or
                            ctrlMode.Contains("-clr") Or ctrlMode.Contains("-hlp") Or
                            ctrlMode.Contains("-cmt") Then
                            l_txtLen = l_txtLen + btnHelp.Width + 2
                        End If

                        'Attachment Preview Only
                        If ctrlMode = "txt" And fFormats(i) = "attach" Then
                            Dim btnAttPrev As New Button
                            Me.Panel1.Controls.Add(btnAttPrev)
                            With btnAttPrev
                                .Name = "btnAttPrev"
                                .TabStop = False
                                .Height = btnAttPreview.Height
                                .Width = btnAttPreview.Width
                                .Font = New Font(Font.Name, 8.25, FontStyle.Regular)
                                .Text = "Preview Image"
                                .Top = ctrlTop + 36
                                .Left = lblLeft
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                                .BringToFront()
                                .FlatStyle = FlatStyle.Flat
                                .BackColor = Color.WhiteSmoke
                                .Visible = True
                            End With
                            AddHandler btnAttPrev.Click, AddressOf AttachmentImagePreview
                            _btnPreview = btnAttPrev        '19-02-23
                        Else
                            If fLabels(i).Length > 0 Then
                                '**************************** Add the label at lblLeft
                                Dim isAlertLabel As Boolean = (fControls(i) = "txt-alert-ro")
                                AddLabelNew(fNames(i), fLabels(i), ctrlTop, lblLeft, isAlertLabel)
                            End If
                        End If
                    End If

                    ' ctrlMult comes from the width fraction, defaulting to 1. Any fraction other
                    ' than 1, or any group entry, sets gapAdj for the control builders.
                    Dim ctrlMult As Double = 1          '******** set the control size for multiple 2 columns
                    If IsNumeric(fWidths(i)) Then
                        ctrlMult = CDbl(fWidths(i))
                    End If
                    Dim gapAdj As Boolean = False       'adjust the gap if multiple columns set
                    If ctrlMult <> 1 Then gapAdj = True
                    Dim haveMult As String = ""
                    ' A group entry starts a shared row. A multiplier above 1 makes the control
                    ' span ctrlMult - 1 column widths. Otherwise the numeric part of the group,
                    ' with "+" removed, gives how many fields follow on this row, and the width is
                    ' divided by that count plus 1; for example, 400 with group "2" gives 133.
                    If fGroups(i).Length > 0 Then
                        gapAdj = True
                        If ctrlMult > 1 Then
                            ctrlWidth = autoWidth * (ctrlMult - 1)      'this control group takes extra spaces to the right - 3 columns for instance
                        Else
                            haveMult = fGroups(i).Replace("+", "")
                            If IsNumeric(haveMult) Then ctrlWidth = ctrlWidth / (CInt(haveMult) + 1)
                        End If  'give this many blank columns to the right of this field
                        ' The next field in the row starts right after this control. The 2 pixels
                        ' taken off afterward leave a small gap between them.
                        gridTop = ctrlLeft + ctrlWidth
                        ctrlWidth = ctrlWidth - 2
                    Else
                        '********************* This needs to make adjustments when you are in a set of three fields and you want to space evenly with 3 columns
                        '********************* This needs to look forward until it finds a "+" or a number and then adjust the width here
                        For j As Integer = 1 To 19
                            If j <= i Then
                                haveMult = fGroups(i - j).Replace("+", "")
                                If IsNumeric(haveMult) Then
                                    gapAdj = True
                                    If CInt(haveMult) >= j Then
                                        If ctrlMult > 1 Then
                                            ctrlWidth = autoWidth * (ctrlMult - 1)
                                        Else
                                            ctrlWidth = ctrlWidth / (CInt(haveMult) + 1)
                                        End If  'give this many blank columns to the right of this field
                                        ' Fields that join a row reuse the row's top and the
                                        ' running left edge, and they advance that edge by their
                                        ' own width.
                                        ctrlTop = minTopAll
                                        ctrlLeft = gridTop
                                        gridTop = gridTop + ctrlWidth
                                        ctrlWidth = ctrlWidth - 2
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                    '11-07-24
                    '1111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111
                    'Next Control to add
                    '1111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111111
                    If ctrlMode.Contains("-hlp") Then
                        maxHelpID = maxHelpID + 1
                        AddHelpButton(fNames(i), ctrlLeft, ctrlTop, maxHelpID)
                    End If
                    catOptGroupBox = False
                    ' The suffixes are stripped from ctrlMode so it matches the exact names in the
                    ' Select Case below. The flags cause a help or comment button to be added
                    ' after the control.
                    If ctrlMode.Contains("-cmt") Then
                        catOptGroupBox = True
                        ctrlMode = ctrlMode.Replace("-cmt", "")
                    End If
                    isWebLink = False
                    If ctrlMode.Contains("-hlp") Then
                        isWebLink = True    'set this to true if the help will link to an web address
                        ctrlMode = ctrlMode.Replace("-hlp", "")
                    End If
                    ' The control itself takes the next ID after any help button.
                    maxHelpID = maxHelpID + 1
                    Select Case fTypes(i)       '20-11-22
                        ' Image fields are chosen by field type, whatever their control mode.
                        Case Is = mData.FLDTYPE_IMAGE
                            If _restartColumn1Field <> fNames(i) And i <> restartColumn Then        '*************skip the images when we start another column on the same top - for Customer Address
                                ' An "image-m" field is 12 rows tall, but never taller than the
                                ' column is wide. Once a second column exists, it instead
                                ' stretches down to the bottom of the first column. Other images
                                ' use the row count in their format, defaulting to 7; with a row
                                ' height of 22 that is 154 pixels.
                                If fFormats(i).ToLower = "image-m" Then
                                    img_Lth = (12 * _defaultHt)
                                    If img_Lth > ctrlWidth0 Then img_Lth = ctrlWidth0     'set the image height not to exceed the width
                                    If maxTop2 > 0 Then img_Lth = maxTop2 - ctrlTop
                                Else
                                    img_Lth = 7
                                    If fFormats(i).Length > 0 Then                      'test for a string number of rows
                                        If IsNumeric(fFormats(i)) Then img_Lth = CInt(fFormats(i))
                                    End If
                                    img_Lth = img_Lth * _defaultHt
                                End If
                            Else
                                ' An image at the restart field fills the screen below its top,
                                ' less the control's own top and 98 pixels for the bottom buttons,
                                ' but is at least 12 rows tall. It starts no higher than the first
                                ' column's bottom.
                                img_Lth = My.Computer.Screen.WorkingArea.Height - ctrlTop
                                img_Lth = img_Lth - Me.Top
                                img_Lth = img_Lth - 98      'takes care of the bottom buttons
                                Dim img_Min As Integer = (12 * _defaultHt)
                                If img_Lth < img_Min Then img_Lth = img_Min
                                If ctrlTop < maxTop2 Then ctrlTop = maxTop2     'set top for next column
                            End If
                            AddImageFieldControl(ctrlTop, fNames(i), fFormats(i), img_Lth, ctrlWidth, ctrlLeft, maxHelpID, fButtons(i))

                        Case Else
                            Select Case ctrlMode
                                ' Single-line text variants take one row. For an alert field, the
                                ' "TEXT" type doubles that height.
                                Case "txt", "txt-btn", "txt-btn+", "txt-btn-ro", "txt-btn+-ro", "txt-ro", "txt-browse",
                                     "txt-browse-ro", "txt-lbtn", "txt-lbtn-ro", "txt-lbtn+", "txt-lbtn+-ro", "txt-clr", "txt-clr-ro"
                                    img_Lth = _defaultHt
                                    AddTextBox(ctrlMode, fTypes(i), fNames(i), fFormats(i), img_Lth, ctrlWidth, fLengths(i), ctrlTop, ctrlLeft,
                                               maxHelpID, fButtons(i), gapAdj, True)

                                Case "txt-alert", "txt-alert-ro"
                                    img_Lth = _defaultHt
                                    If fTypes(i) = "TEXT" Then img_Lth = _defaultHt * 2
                                    AddTextBox(ctrlMode, fTypes(i), fNames(i), fFormats(i), img_Lth, ctrlWidth, fLengths(i), ctrlTop, ctrlLeft,
                                               maxHelpID, fButtons(i), gapAdj, True)

                                Case Is = "chktxt", "chktxt-ro"
                                    img_Lth = _defaultHt + 4
                                    ' The first checkbox of a run gets 2 extra pixels above it,
                                    ' unless it is part of a group or has a section header.
                                    If (i = 0 OrElse (fControls(i - 1) <> "chktxt" And fControls(i - 1) <> "chktxt-ro")) And
                                       (haveMult = "" Or haveMult = "1") And fSections(i) = "" Then
                                        ctrlTop = ctrlTop + 2
                                    End If
                                    AddCheckBox(fNames(i), fLabels(i), ctrlWidth, ctrlTop, ctrlLeft, maxHelpID, ctrlMode)

                                ' Checked lists are 4.5 rows by default, 10 rows with "+", and 8
                                ' rows with "-xx". The "-x" and "-xx" variants have no check-all
                                ' button.
                                Case "chklst", "chklst+", "chklst-x", "chklst-x+", "chklst-xx"
                                    Dim chkAllButton As Boolean = True
                                    img_Lth = _defaultHt * 4.5
                                    Select Case ctrlMode
                                        Case Is = "chklst+", "chklst-x+"
                                            img_Lth = _defaultHt * 10 'make it bigger if it needs more rows - for composition with Customers
                                        Case Is = "chklst-xx"
                                            img_Lth = _defaultHt * 8
                                            chkAllButton = False
                                        Case Is = "chklst-x"
                                            chkAllButton = False
                                    End Select
                                    AddCheckedListbox(fNames(i), img_Lth, ctrlWidth, ctrlTop, ctrlLeft, maxHelpID, fButtons(i), chkAllButton, gapAdj)

                                Case Else
                                    ' Combo boxes match on the "cbo" prefix and are one row plus 4
                                    ' pixels tall.
                                    If ctrlMode = "cbo" Or ctrlMode.StartsWith("cbo") Then
                                        img_Lth = _defaultHt + 4
                                        AddComboBoxField(fNames(i), ctrlMode, ctrlWidth, ctrlTop, ctrlLeft, maxHelpID, gapAdj)

                                    ElseIf ctrlMode.StartsWith("sim-grid") Then
                                        ' "sim-grid" may be followed by a row count, with dashes
                                        ' ignored. It defaults to 8 rows.
                                        img_Lth = _defaultHt * 8
                                        Dim gridRows As String = ctrlMode.Replace("sim-grid", "")
                                        If gridRows.Length > 0 Then
                                            gridRows = gridRows.Replace("-", "")
                                            If IsNumeric(gridRows) Then img_Lth = _defaultHt * CInt(gridRows)
                                        End If
                                        AddSimpleGrid(fNames(i), img_Lth, ctrlWidth, ctrlTop, ctrlLeft, maxHelpID, fButtons(i))

                                    ElseIf ctrlMode.StartsWith("txt-m") Then
                                        Dim wrapText As Boolean = True
                                        If ctrlMode.Contains("-nowrap") Then
                                            wrapText = False
                                            ctrlMode = ctrlMode.Replace("-nowrap", "")
                                        End If
                                        ' The height is one row more than the characters left
                                        ' after removing "txt-" and known suffixes. For example,
                                        ' "txt-mmm" leaves "mmm", which gives 4 rows, and
                                        ' "txt-m-ro" gives 2.
                                        Dim mRows As String = ctrlMode.Replace("txt-", "")
                                        mRows = mRows.Replace("-ro", "")
                                        mRows = mRows.Replace("-browse", "")
                                        mRows = mRows.Replace("-lbtn", "")
                                        mRows = mRows.Replace("-btn", "")
                                        img_Lth = _defaultHt * (mRows.Length + 1)
                                        AddTextBox(ctrlMode, fTypes(i), fNames(i), fFormats(i), img_Lth, ctrlWidth, fLengths(i), ctrlTop, ctrlLeft,
                                                   maxHelpID, fButtons(i), gapAdj, wrapText)

                                    ElseIf ctrlMode.StartsWith("txt-script") Then
                                        ' The row count is the part after the last dash, where "x"
                                        ' means 10. Anything non-numeric, including "txt-script"
                                        ' alone, gives 6.
                                        Dim scriptRows As String = "6"
                                        If ctrlMode.Contains("-") Then
                                            scriptRows = ctrlMode.Substring(ctrlMode.LastIndexOf("-") + 1)
                                            If scriptRows = "x" Then scriptRows = "10"
                                            If Not IsNumeric(scriptRows) Then scriptRows = "6"
                                        End If
                                        img_Lth = _defaultHt * CInt(scriptRows)
                                        AddTextBox(ctrlMode, fTypes(i), fNames(i), fFormats(i), img_Lth, ctrlWidth, fLengths(i), ctrlTop, ctrlLeft,
                                                   maxHelpID, fButtons(i), gapAdj, True)

                                    ElseIf ctrlMode.StartsWith("rtf-") Or ctrlMode = "rtf" Then
                                        ' Rich text boxes are 6 rows tall unless "rtf-N" gives a
                                        ' numeric row count.
                                        img_Lth = _defaultHt * 6
                                        If ctrlMode.StartsWith("rtf-") Then
                                            Dim rtfRows As String = ctrlMode.Replace("rtf-", "")
                                            If IsNumeric(rtfRows) Then img_Lth = _defaultHt * CInt(rtfRows)
                                        End If
                                        AddRichTextBox(ctrlMode, fTypes(i), fNames(i), fFormats(i), img_Lth,
                                                       ctrlWidth, ctrlTop, ctrlLeft, maxHelpID, fButtons(i))

                                    ElseIf ctrlMode.StartsWith("att") Then
                                        ' "att-N" gives N rows. Any other "att" mode gets 6 rows.
                                        Dim attRows As String = ctrlMode.Replace("att-", "")
                                        If IsNumeric(attRows) Then
                                            img_Lth = _defaultHt * CInt(attRows)
                                        Else
                                            img_Lth = _defaultHt * 6
                                        End If
                                        AddAttachmentList(fNames(i), img_Lth, ctrlWidth, ctrlTop, ctrlLeft, maxHelpID, fButtons(i))

                                    ElseIf ctrlMode = "lst-table" Or ctrlMode.StartsWith("lst-table") Then
                                        ' Table lists are 8 rows tall by default. A trailing "x"
                                        ' makes them 12 rows, and a numeric last segment sets the
                                        ' row count.
                                        If ctrlMode = "lst-table" Then
                                            img_Lth = _defaultHt * 8
                                        Else
                                            If ctrlMode.EndsWith("x") Then
                                                img_Lth = _defaultHt * 12
                                            Else
                                                img_Lth = _defaultHt * 8
                                                If ctrlMode.Contains("-") Then
                                                    Dim r As String = ctrlMode.Substring(ctrlMode.LastIndexOf("-") + 1)
                                                    If IsNumeric(r) Then
                                                        img_Lth = _defaultHt * CInt(r)
                                                    End If
                                                End If
                                            End If
                                        End If
                                        ctrlMode = "lst-table"
                                        AddTableList(fNames(i), img_Lth, ctrlWidth, ctrlTop, ctrlLeft, maxHelpID, fButtons(i))

                                    ElseIf ctrlMode.StartsWith("lst") Then      'if we are in create form -> add would be true
                                        ' The "-ns" and "-ndef" flags are read and removed before
                                        ' the remaining mode is parsed.
                                        Dim addMode As Boolean = True
                                        ' sortList is True when "-ns" is absent.
                                        Dim sortList As Boolean = Not ctrlMode.Contains("-ns")
                                        ctrlMode = ctrlMode.Replace("-ns", "")
                                        If ctrlMode.Contains("-ndef") Then
                                            addMode = False     'in create form (add) - default is on (addmode = true)
                                            ctrlMode = ctrlMode.Replace("-ndef", "")
                                        End If
                                        ' Link lists are 6 rows tall, or 10 rows for "-lg", minus
                                        ' 10 pixels.
                                        If ctrlMode = "lst-link" Or ctrlMode = "lst-link-lg" Then
                                            img_Lth = _defaultHt * 6
                                            If ctrlMode = "lst-link-lg" Then img_Lth = _defaultHt * 10
                                            img_Lth = img_Lth - 10
                                            AddLinkList(fNames(i), img_Lth, ctrlWidth, ctrlTop, ctrlLeft, maxHelpID)

                                        Else
                                            ' Feature flags are read first, then removed, and the
                                            ' trailing number is the row count, defaulting to 6.
                                            ' For example, "lst+-script-8" sets doAdd and
                                            ' doScript, reduces to "lst--8", collapses to "lst-8",
                                            ' and gives 8 rows. doDisp holds only for exactly
                                            ' "lst-disp" or "lst-disp-".
                                            Dim doAdd As Boolean = ctrlMode.Contains("+")
                                            Dim scriptBtn As Boolean = ctrlMode.Contains("script-btn")
                                            Dim doScript As Boolean = ctrlMode.Contains("script")
                                            Dim doDisp As Boolean = (ctrlMode = "lst-disp" Or ctrlMode = "lst-disp-")
                                            If doAdd Then ctrlMode = ctrlMode.Replace("+", "")
                                            If scriptBtn Then ctrlMode = ctrlMode.Replace("script-btn", "")
                                            If doScript Then ctrlMode = ctrlMode.Replace("script", "")
                                            If doDisp Then ctrlMode = ctrlMode.Replace("lst-disp", "")
                                            ctrlMode = ctrlMode.Replace("--", "-")
                                            Dim lstH As String = "6"
                                            If ctrlMode.Contains("-") Then
                                                lstH = ctrlMode.Substring(ctrlMode.LastIndexOf("-") + 1)
                                                If IsNumeric(lstH) Then
                                                    ctrlMode = ctrlMode.Replace("-" & lstH, "")
                                                Else
                                                    lstH = "6"
                                                End If
                                            End If
                                            img_Lth = _defaultHt * CInt(lstH)
                                            AddListBox(fNames(i), img_Lth, ctrlWidth, ctrlTop, ctrlLeft, maxHelpID, fButtons(i), doScript, scriptBtn, doDisp, sortList,
                                                       gapAdj, doAdd, addMode)

                                        End If

                                    ElseIf ctrlMode = "web" Or ctrlMode.StartsWith("web") Then
                                        ' Web controls are as tall as they are wide, scaled by the
                                        ' number after the first dash; for example, a width of 300
                                        ' with "web-0.5" gives 150.
                                        Dim scl As Double = 1
                                        If ctrlMode.Contains("-") Then
                                            Dim r As String = ctrlMode.Substring(ctrlMode.IndexOf("-") + 1)
                                            If IsNumeric(r) Then scl = CDbl(r)
                                        End If
                                        img_Lth = ctrlWidth * scl     'make this square
                                        ctrlTop = ctrlTop + 4
                                        AddWebBrowserControl(fNames(i), img_Lth, ctrlWidth, ctrlTop, ctrlLeft, maxHelpID, fButtons(i))
                                    End If
                            End Select
                    End Select
                    ' The help and comment buttons found earlier are added after the control, at
                    ' its final left and top, each with the next ID.
                    If isWebLink = True Then
                        maxHelpID = maxHelpID + 1
                        AddHelpButton(fNames(i), ctrlLeft, ctrlTop, maxHelpID)
                    End If
                    If catOptGroupBox Then                 '07-11-22
                        maxHelpID = maxHelpID + 1
                        AddCommentButton(fNames(i), ctrlLeft, ctrlTop, maxHelpID)
                    End If
                    ' minTopAll is set before ctrlTop advances, so later fields that join this row
                    ' can return to its top.
                    minTopAll = ctrlTop
                    ' The "image-m" field does not move the layout down; every other field
                    ' advances by its height plus the standard gap.
                    If i <> imageIndex Then
                        ctrlTop = ctrlTop + img_Lth + _defaultGap
                    End If
                    If ctrlTop > maxTop Then maxTop = ctrlTop
                    ' Without a second column, maxTop2 follows maxTop, so an "image-m" height
                    ' never uses the column-two rule.
                    If column2Field.Length = 0 Then maxTop2 = maxTop     '110724 twoColumns
                Else
                    ' A field that is not visible still gets an invisible text box by its name in
                    ' pnlHidden, unless a control with that name already exists. The text boxes
                    ' are stacked by row height.
                    If i <> imageIndex Then
                        Dim c As Control = FindMyControl(fNames(i))
                        If c Is Nothing Then '********* we block out the label at the top left for the first control (that ferst label for the form is hidden)
                            Dim txt_Fld As New TextBox
                            pnlHidden.Controls.Add(txt_Fld)
                            fieldCount = fieldCount + _defaultHt
                            With txt_Fld
                                .Name = fNames(i)
                                .Width = 30
                                .Top = fieldCount
                                .Left = 10
                                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                                .TextAlign = HorizontalAlignment.Left
                                .ForeColor = Color.Black
                                .TabStop = False
                                .Visible = False
                            End With
                        End If
                    End If
                End If
            Next
            ' Attachment handling is enabled only when all four attachment formats were found in
            ' the first pass.
            If _attachFld.Length > 0 And _attachFldComp.Length > 0 And _attachFldFile.Length > 0 And _attachFldImg.Length > 0 Then
                _attachFunctionsOK = True
            Else
                _attachFunctionsOK = False
            End If

            ctrlTop = ctrlTop + 6
            Dim maxHt As Integer = 0
            Dim maxWd As Integer = 0
            Dim maxHtLimt As Integer = My.Computer.Screen.WorkingArea.Height - 24
            Dim maxWdLimt As Integer = My.Computer.Screen.WorkingArea.Width
            ' Finds the bottom and right edges of all placed controls, skipping pnlHidden and
            ' pnlControls.
            For Each ctrl In Panel1.Controls
                Select Case ctrl.Name
                    Case "pnlHidden", "pnlControls"
                    Case Else
                        If ctrl.top + ctrl.height > maxHt Then '26-01-24-18:52
                            maxHt = ctrl.top + ctrl.height
                        End If
                        If ctrl.left + ctrl.width > maxWd Then
                            maxWd = ctrl.left + ctrl.width
                        End If
                End Select
            Next
            ' The user control grows to fit the placed controls plus a 24-pixel margin.
            If Me.Height < maxHt + 24 Then Me.Height = maxHt + 24
            If Me.Width < maxWd + 24 Then Me.Width = maxWd + 24
            ' The parent form gets further room beyond the controls: 132 pixels of height and 96
            ' of width. Its height is capped at the screen working height minus 24.
            maxHt = maxHt + 132     '20-06-23-09:35 make this "+ 132" from 120 because some screens are not showing a display row if more than 2 rows are set.
            maxWd = maxWd + 96
            If maxHt > maxHtLimt Then maxHt = maxHtLimt
            ' Parent forms other than fEdit get an extra 220 pixels of width.
            If TypeOf Me.ParentForm Is fEdit = False Then       '*************can this parent form handle the height and width
                maxWd = maxWd + 220
            End If
            ' In tablet mode the width is capped at the screen width minus 12, and the parent form
            ' is set to that width directly.
            If _isTabletMode Then
                Dim fMaxWd As Integer = My.Computer.Screen.WorkingArea.Width - 12
                If maxWd > fMaxWd Then
                    maxWd = fMaxWd
                    Me.ParentForm.Width = maxWd
                End If
            End If

            ' The parent form only grows here. The minimum size then stops it from being resized
            ' smaller than the layout.
            If Me.ParentForm.Height < maxHt Then Me.ParentForm.Height = maxHt
            If Me.ParentForm.Width < maxWd Then Me.ParentForm.Width = maxWd
            Me.ParentForm.MinimumSize = New Size(maxWd, maxHt)

            ' Panel1 is shown only after everything is placed. _isLoaded is set at the same point,
            ' and pnlHidden is kept hidden.
            Panel1.Visible = True
            _isLoaded = True    '********* prevent watermark disply on load
            pnlHidden.Visible = False
            procOK = True
        Catch ex As Exception : procOK = False
            ' The error is logged and procOK stays False, so the caller sees failure. Panel1 also
            ' remains hidden.
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Runs on both success and failure, releasing the split arrays.
            fNames = Nothing
            fLabels = Nothing
            fTypes = Nothing
            fLengths = Nothing
            fFormats = Nothing
            fRequired = Nothing
            fVisible = Nothing
            fControls = Nothing
            fButtons = Nothing
            fWidths = Nothing
            fGroups = Nothing
            fSections = Nothing
        End Try
        Return procOK
    End Function

#End Region


End Class
