' Drives the label, chart, calendar and custom-view parts of the print dialog. Label text is
' edited as five lines, one per text box, and each edit rebuilds a live preview that fills
' bracketed field tokens with values from the current row. The chart and calendar validators pack
' the user's choices into _chtOptions or _calendarSettings, set _selectedOption and close the
' dialog with OK, while the setup methods restore earlier choices from user preferences.
' _isClearingText gates preview rebuilds and _selectedTxt records which line a picked field token
' goes into. The setup and preview code reads _flds, _typs and _tableName, so these must already
' hold values when it runs.
Partial Friend Class dlgPrint
    Inherits baseDlg

    ''' <summary>
    ''' Empties all five label lines while _isClearingText is set, so the per-box TextChanged
    ''' handler skips its preview rebuild. It then rebuilds the preview once and puts focus on the
    ''' first line.
    ''' </summary>
    Private Sub ClearLabelLines()
        'Clears out text boxes before setting them with appropriate template lines.
        '   This triggers updates, which we don't need to do right this moment.
        '   Solution is to block updates while we're changing the template lines.
        On Error Resume Next
        Me._isClearingText = True
        txtLbl0.Text = ""
        txtLbl1.Text = ""
        txtLbl2.Text = ""
        txtLbl3.Text = ""
        txtLbl4.Text = ""

        ' UpdatePreview does not check _isClearingText, so this call runs even though the flag is
        ' still set.
        Me.UpdatePreview()
        txtLbl0.Select()
        Me._isClearingText = False
    End Sub
    ''' <summary>
    ''' Sets the sample picture, the size caption and the range of label positions in cboLblNo to
    ''' match the label type chosen in cboLblType.
    ''' </summary>
    Private Sub FillLabelNumbers()
        Dim i As Integer = 0 'index for adding item to number dropbox
        Dim ct As Integer = 0 'total number of labels on sheet
        Dim selNo As String = "" 'currently selected label

        Try
            picLblDisplay.Visible = True
            ' The combo text is lowercased before matching, so "Shipping (6)" matches the
            ' "shipping (6)" case and gives 6 positions, listed as "1" to "6".
            Select Case Me.cboLblType.Text.ToLower
                Case "return address (80)"
                    ct = 80
                    picLblDisplay.Image = Me.pReturn.Image
                    Me.lblSize.Text = "W x H: 1-3/4"" x 1/2"""
                Case "return address (60)"
                    ct = 60
                    picLblDisplay.Image = Me.pReturn60.Image
                    Me.lblSize.Text = "W x H: 1-3/4"" x 2/3"""
                Case "shipping (10)"
                    ct = 10
                    picLblDisplay.Image = Me.pShipping.Image
                    Me.lblSize.Text = "W x H: 4"" x 2"""
                Case "shipping (6)"
                    ct = 6
                    picLblDisplay.Image = Me.pShipping6.Image
                    Me.lblSize.Text = "W x H: 4"" x 3-1/2"""
                Case "price tags"
                    ct = 50
                    picLblDisplay.Image = Me.pPriceTags.Image
                    Me.lblSize.Text = "W x H: 2-1/2"" x 1"""

                ' Any text that matches none of the cases, empty text included, falls back to the
                ' 30-per-sheet address label.
                Case Else
                    ct = 30
                    picLblDisplay.Image = Me.pAddress.Image
                    Me.lblSize.Text = "W x H: 2-5/8"" x 1"""
            End Select

            ' The current position is saved before the list is rebuilt.
            With Me.cboLblNo
                selNo = .Text
                .Items.Clear()
                For i = 1 To ct
                    .Items.Add(i.ToString)
                Next

                ' The saved position is put back only if the new sheet still has it. Position "8"
                ' from a 10-label sheet is not restored after switching to a 6-label sheet.
                If selNo.Length > 0 Then
                    If .Items.Contains(selNo) Then
                        .Text = selNo
                    End If
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Each change of label type rebuilds the position list.
    ''' </summary>
    Private Sub cbolblType_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboLblType.SelectedIndexChanged
        FillLabelNumbers()
    End Sub

    ''' <summary>
    ''' Opens a font dialog seeded with the sample's font and colour. On OK, the choice is copied to
    ''' both the sample box and the preview label. Using disposes the dialog on every exit path.
    ''' </summary>
    Private Sub btnlblFont_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLblFont.Click
        Using fd As New FontDialog
            Try
                With fd
                    .ShowApply = False
                    .ShowColor = True
                    .Font = txtLblSample.Font
                    .Color = txtLblSample.ForeColor

                    If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                        'Do nothing
                    Else
                        'Reset the font.
                        Me.txtLblSample.Font = .Font
                        Me.txtLblSample.ForeColor = .Color
                        Me.lblPreview.ForeColor = .Color
                        Me.lblPreview.Font = .Font
                    End If
                End With
            Catch ex As System.Exception
                gLogs.WriteToLog(ex, True, "")
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Builds the template string from the five line boxes, in box order.
    ''' </summary>
    Private Function ReadLabelTemplate() As String
        'Combines the lines from the text boxes and returns the newline separated template string.
        Dim template As String = ""
        Try
            ' The lines are joined with CrLf; the breaks left by empty trailing boxes are trimmed,
            ' so five empty boxes give "".
            template = Me.txtLbl0.Text & vbNewLine
            template = template & Me.txtLbl1.Text & vbNewLine
            template = template & Me.txtLbl2.Text & vbNewLine
            template = template & Me.txtLbl3.Text & vbNewLine
            template = template & Me.txtLbl4.Text

            ' Only trailing breaks are removed. With boxes "A", "", "C", "", "" the result is "A",
            ' CrLf, CrLf, "C", so the blank second line is kept.
            template = template.TrimEnd(ControlChars.Cr, ControlChars.Lf)
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return template
    End Function
    ''' <summary>
    ''' Fills the line boxes from a bar-separated template, one segment per box.
    ''' </summary>
    Private Sub ParseDesignTemplate(ByVal labelTemplate As String)
        'Splits the passed template apart at vertical bars and loads the text boxes. 
        'Does not handle more than 5 lines of text per label.
        Dim lines() As String = labelTemplate.Split("|"c)
        ' Only bare line feeds are removed from each segment. Carriage returns stay in the text.
        Dim removeText As String = vbLf

        Try
            txtLbl0.Text = lines(0).Replace(removeText, "") 'second parameter can be replace string or remove string
            ' The nested bound checks fill only as many boxes as there are segments.
            ' "Name|Street|City" sets boxes 0 to 2 and leaves boxes 3 and 4 as they were. Segments
            ' after the fifth are ignored. Each assignment raises TextChanged, so the preview is
            ' rebuilt unless _isClearingText is set.
            If lines.GetUpperBound(0) > 0 Then
                txtLbl1.Text = lines(1).Replace(removeText, "")
                If lines.GetUpperBound(0) > 1 Then
                    txtLbl2.Text = lines(2).Replace(removeText, "")
                    If lines.GetUpperBound(0) > 2 Then
                        txtLbl3.Text = lines(3).Replace(removeText, "")
                        If lines.GetUpperBound(0) > 3 Then
                            txtLbl4.Text = lines(4).Replace(removeText, "")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            lines = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Loads the stored default template into the line boxes. The Try here also logs any exception
    ''' from the split in ParseDesignTemplate.
    ''' </summary>
    Private Sub btnlblDefTemplate_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnLblDefTemplate.Click
        Try
            ParseDesignTemplate(Me._defLabelTemplate)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Each line box records its index in _selectedTxt when it gains focus.
    ''' cboLblFields_SelectedIndexChanged uses that index to choose where a field token goes.
    ''' </summary>
    Private Sub txtLbl0_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txtLbl0.Enter
        Me._selectedTxt = 0
    End Sub
    Private Sub txtLbl1_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txtLbl1.Enter
        Me._selectedTxt = 1
    End Sub
    Private Sub txtLbl2_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txtLbl2.Enter
        Me._selectedTxt = 2
    End Sub
    Private Sub txtLbl3_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txtLbl3.Enter
        Me._selectedTxt = 3
    End Sub
    Private Sub txtLbl4_Enter(ByVal sender As Object, ByVal e As EventArgs) Handles txtLbl4.Enter
        Me._selectedTxt = 4
    End Sub
    ''' <summary>
    ''' Inserts the chosen field name, in square brackets, into the line box that last had focus.
    ''' UpdatePreview later replaces that token with the row's value.
    ''' </summary>
    Private Sub cboLblFields_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboLblFields.SelectedIndexChanged
        Dim fldName As String = Me.cboLblFields.Text
        Dim txtLine As New System.Windows.Forms.TextBox

        Try
            ' An empty combo text inserts nothing.
            If fldName.Length > 0 Then 'Sometimes an empty string is returned.
                Select Case Me._selectedTxt
                    Case 0
                        txtLine = Me.txtLbl0
                    Case 1
                        txtLine = Me.txtLbl1
                    Case 2
                        txtLine = Me.txtLbl2
                    Case 3
                        txtLine = Me.txtLbl3
                    Case 4
                        txtLine = Me.txtLbl4
                    Case Else
                        ' Any index outside 0 to 4 leaves every box unchanged.
                        Exit Sub
                End Select

                With txtLine
                    ' The token is always added at the end of the line, not at the caret. The text
                    ' change then triggers a preview rebuild through UserChangedText.
                    .Text = .Text & "[" & fldName & "]"
                End With
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' One handler serves all five line boxes. It rebuilds the preview on every edit unless a bulk
    ''' clear is in progress.
    ''' </summary>
    Private Sub UserChangedText(ByVal sender As Object, ByVal e As EventArgs) Handles txtLbl0.TextChanged, txtLbl1.TextChanged, txtLbl2.TextChanged, txtLbl3.TextChanged, txtLbl4.TextChanged
        Try
            If (Me._isClearingText) = False Then
                Me.UpdatePreview()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Joins the five lines with CrLf, fills field tokens from _curRow, drops blank lines and shows
    ''' the result in lblPreview.
    ''' </summary>
    Private Sub UpdatePreview()
        Dim previewText As String = ""
        Dim lineBreak As String = ControlChars.CrLf
        Dim idx As Integer = 0
        Dim idx2 As Integer = 0

        Try
            'User changed a text box. So update the preview.
            previewText = previewText & Me.txtLbl0.Text & lineBreak
            previewText = previewText & Me.txtLbl1.Text & lineBreak
            previewText = previewText & Me.txtLbl2.Text & lineBreak
            previewText = previewText & Me.txtLbl3.Text & lineBreak
            previewText = previewText & Me.txtLbl4.Text

            'Update the values for the preview panel.
            If Me._typs Is Nothing Then
                ReDim Me._typs(Me._flds.GetUpperBound(0))
            End If

            If Me._curRow Is Nothing = False Then
                ' Only fields that are also columns of the current row's table are filled. Tokens
                ' for other names stay in the preview as literal text, and all tokens stay when
                ' there is no current row.
                For idx2 = 0 To Me._curRow.Table.Columns.Count - 1
                    Dim fName As String = Me._curRow.Table.Columns(idx2).ColumnName
                    For idx = 0 To Me._flds.GetUpperBound(0)
                        If Me._flds(idx) = fName Then
                            If Not Me._curRow.Item(Me._flds(idx)) Is Nothing Then
                                Dim v As String = Me._curRow.Item(Me._flds(idx)).ToString

                                ' Empty values skip formatting. Non-empty values are formatted by
                                ' gPrintLabels according to the field's type in _typs.
                                If v.Length > 0 Then
                                    v = gPrintLabels.FormatValueForReplacement(v, Me._typs(idx))
                                End If

                                ' Every occurrence of the token is replaced, so a field used on
                                ' two lines is filled on both.
                                previewText = previewText.Replace("[" & Me._flds(idx) & "]", v)
                            End If
                        End If
                    Next
                Next
            End If

            'Show the resulting template with the current row's data values.
            Do While previewText.Contains(lineBreak & lineBreak)
                previewText = previewText.Replace(lineBreak & lineBreak, lineBreak) 'Remove blank lines
            Loop
            ' Removes breaks left at the end by empty last lines or empty field values.
            previewText = previewText.TrimEnd(ControlChars.Cr, ControlChars.Lf)
            lblPreview.Text = previewText.TrimEnd(ControlChars.Cr)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills lstCharts, sorted, with the names of the active charts listed for this table, then
    ''' selects the user's saved chart if it is still in the list.
    ''' </summary>
    Private Sub SetupChartInterface()
        'Checks for user chart preference and gets the list of available charts.
        Dim cht As String = ""
        Dim chartNames As System.Collections.ArrayList = Nothing
        Dim wStr As String = ""
        Dim i As Integer = 0

        Try
            cht = gPrefs.UserPrefRead(Me._tableName, "ChartName", False)

            ' The filter combines this table's menu entry with the shared active-records condition
            ' from mData.
            wStr = mData.ListEntryFilter("Table_Menus", Me._tableName) & " AND " & mData.FILTER_ACTIVE
            chartNames = gBase.ReadFieldList(gBase._tblSysChartEx, "Chart_Name", wStr, "", False, False)

            With lstCharts
                .Items.Clear()
                .Sorted = True
                ' When no list comes back, lstCharts stays empty and no saved choice is applied.
                If Not chartNames Is Nothing Then
                    For i = 0 To chartNames.Count - 1
                        .Items.Add(chartNames(i).ToString)
                    Next

                    If cht.Length > 0 Then
                        If .Items.Contains(cht) Then
                            .SelectedItem = cht
                        End If
                    End If
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            chartNames = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Both the View button and a double-click on the list go through the same validation.
    ''' </summary>
    Private Sub btnChtView_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnChtView.Click, lstCharts.DoubleClick
        ValidateChart()
    End Sub
    ''' <summary>
    ''' Takes the selected chart name and either closes the dialog with the chart option or tells
    ''' the user to pick one.
    ''' </summary>
    Private Sub ValidateChart()
        'Checks that a choice has been made from the list of charts.
        Try
            ' The value is reset first, so a name left over from an earlier attempt cannot pass
            ' the empty check.
            _chtOptions = ""
            With lstCharts
                If .Items.Count > 0 Then
                    If .SelectedIndex > -1 Then
                        _chtOptions = .SelectedItem.ToString
                    End If
                End If
            End With

            ' With no selection, the dialog stays open after the message.
            If Me._chtOptions.Length = 0 Then
                System.Windows.Forms.MessageBox.Show("Please select a Chart From the list.", "No Chart", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                Me._selectedOption = DialogChoice.dlg_Chart
                Me._isClosing = True
                ' Setting DialogResult on a form shown modally closes it and returns OK to the
                ' code that showed it.
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnCalPreview_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCalPreview.Click
        ' Preview and Print share the same validation and differ only in the _showPreview flag set
        ' before it runs.
        Me._showPreview = True
        ValidateCalendar()
    End Sub
    Private Sub btnCalPrint_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCalPrint.Click
        Me._showPreview = False
        ValidateCalendar()
    End Sub
    ''' <summary>
    ''' Checks that a date field and a subject field are chosen, then packs titles, fonts, fields
    ''' and footers into _calendarSettings and closes the dialog.
    ''' </summary>
    Private Sub ValidateCalendar()
        'Returns the options selected by the user for printing.
        Dim prtMargins As String = PrintSettingMargins()

        Dim orient As Integer = 0 '0 = Portrait, 1 = Landscape
        Dim savedUserDefText As Boolean = False
        Dim dateFld As String = cboCalDateFlds.Text
        Dim subjFld As String = cboCalTextFlds.Text

        Try
            'Get orientation
            If Me.rBtnL.Checked Then orient = 1

            'Verify that we have a date field
            If dateFld.Length = 0 Then
                System.Windows.Forms.MessageBox.Show("Please choose a Date Field.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.cboCalDateFlds.Select()
                Exit Sub
            End If

            'Verify that we have a subject field
            If subjFld.Length = 0 Then
                System.Windows.Forms.MessageBox.Show("Please choose a Subject Field.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Me.cboCalTextFlds.Select()
                Exit Sub
            End If

            ' Title 1 and title 3 are the user's own text, while title 2 only shows "Month -
            ' Year". This matches how SetupCalendarInterface loads them from the CalendarTitle1
            ' and CalendarTitle2 preferences.
            Dim t1 As String = Me.txtCalTitle1.Text
            Dim t2 As String = Me.txtCalTitle3.Text

            ' The title font is read from txtCalTitle2, which holds the same font as the other
            ' titles because btnCalTitleFont_Click sets all three. The grid font is read from the
            ' sample box.
            Dim f1 As String = gText.ConvertFontToText(Me.txtCalTitle2.Font, Me.txtCalTitle2.ForeColor.ToString)
            Dim f2 As String = gText.ConvertFontToText(Me.txtCalSample.Font, Me.txtCalSample.ForeColor.ToString)

            'Package footers
            Dim fr1 As String = ""
            Dim fr2 As String = ""
            Dim fr3 As String = ""
            Dim footers As String = ""

            ' ConvertFooterStringForSaving clears the ByRef flag on each call, so reusing
            ' savedUserDefText for all three footers is safe.
            fr1 = ConvertFooterStringForSaving(Me.cboCalF1.Text, savedUserDefText)
            ' When the combo shows _userDefinedTag, the converter returns the tag itself as custom
            ' text, so the typed text is used instead. With cboCalF2 on the tag and "Draft" in
            ' txtCalF2, fr2 becomes "Draft".
            If savedUserDefText AndAlso fr1 = Me._userDefinedTag Then fr1 = Me.txtCalF1.Text

            fr2 = ConvertFooterStringForSaving(Me.cboCalF2.Text, savedUserDefText)
            If savedUserDefText AndAlso fr2 = Me._userDefinedTag Then fr2 = Me.txtCalF2.Text

            fr3 = ConvertFooterStringForSaving(Me.cboCalF3.Text, savedUserDefText)
            If savedUserDefText AndAlso fr3 = Me._userDefinedTag Then fr3 = Me.txtCalF3.Text

            footers = fr1 & "|" & fr2 & "|" & fr3

            ' The layout is
            ' title1#title3#titleFont#gridFont#dateField#subjectField#footer1|footer2|footer3,
            ' with the three footers sharing the last part.
            Me._calendarSettings = t1 & "#" & t2 & "#" & f1 & "#" & f2 & "#" & dateFld & "#" & subjFld & "#" & footers

            Me._selectedOption = DialogChoice.dlg_Calendar
            Me._isClosing = True
            Me.DialogResult = DialogResult.OK
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Builds the field lists for the date and subject combos, restores orientation, fields, titles
    ''' and footers from the user's calendar preferences, and sets the title and grid fonts.
    ''' </summary>
    Private Sub SetupCalendarInterface()
        Dim f() As String = _footerChoices.Split("|"c)
        Dim s As String = ""

        Try
            ' The field lists of the two combos: date fields, and every non-system field as subject.
            For i As Integer = 0 To _flds.GetUpperBound(0)
                ' _sysFlds is searched for the name with a bar on each side, so each system field
                ' must be stored between bars for the skip to work.
                If _sysFlds.Contains("|" & _flds(i) & "|") Then Continue For
                ' Date-typed fields go to both lists. Every non-system field, date fields
                ' included, can be chosen as the subject.
                If _typs(i) = mData.FLDTYPE_DATE Then _datFldList.Add(_flds(i))
                _cboCalFldList.Add(_flds(i))
            Next

            'Setup the screen according to the user defined preferences.
            s = gPrefs.UserPrefRead(Me._tableName, "CalendarOrientation", False)
            ' Only a saved value of "1" selects landscape. Any other value, or none, selects
            ' portrait.
            If s = "1" Then
                Me.rBtnL.Checked = True
            Else
                Me.rBtnP.Checked = True
            End If

            'Date Field
            s = gPrefs.UserPrefRead(Me._tableName, "CalendarDateField", False)
            With cboCalDateFlds 'Fill date fields with field list and place in cboCalDateFlds
                .Items.Clear()
                ' The blank entry lets the combo show no choice. It sorts to the top because an
                ' empty string sorts before any name.
                .Items.Add("")
                .Sorted = True

                For Each i As String In Me._datFldList
                    .Items.Add(i)
                Next

                ' A saved field is restored only if it is still in the rebuilt list.
                If .Items.Contains(s) Then
                    .Text = s
                End If
            End With

            'Subject Field
            s = gPrefs.UserPrefRead(Me._tableName, "CalendarSubjectField", False)
            With cboCalTextFlds
                .Items.Clear()
                .Items.Add("")
                .Sorted = True

                For Each i As String In Me._cboCalFldList
                    .Items.Add(i)
                Next

                If .Items.Contains(s) Then
                    .Text = s
                End If
            End With

            'Footers
            cboCalF1.Items.Clear()
            cboCalF2.Items.Clear()
            cboCalF3.Items.Clear()

            ' All three footer combos get the same set of choices.
            For Each fc As String In f
                cboCalF1.Items.Add(fc)
                cboCalF2.Items.Add(fc)
                cboCalF3.Items.Add(fc)
            Next

            ' The footers start blank. ShowFooterText then fills them from the saved preference.
            cboCalF1.Text = ""
            cboCalF2.Text = ""
            cboCalF3.Text = ""

            f = Nothing

            txtCalTitle1.Font = Me._titleFont
            txtCalTitle2.Font = Me._titleFont
            txtCalTitle3.Font = Me._titleFont

            txtCalTitle1.Text = gPrefs.UserPrefRead(Me._tableName, "CalendarTitle1", False)
            txtCalTitle2.Text = "Month - Year"
            txtCalTitle3.Text = gPrefs.UserPrefRead(Me._tableName, "CalendarTitle2", False)

            With txtCalSample
                .Text = "Sample"
                .Font = Me._gridFont
                .ReadOnly = True
            End With

            'Footers
            Me._footerText = gPrefs.UserPrefRead(Me._tableName, "CalendarFooterText", False)
            ShowFooterText()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Shows the saved footers from _footerText in the three footer combos. Custom text goes into
    ''' the matching text box, with the combo set to _userDefinedTag.
    ''' </summary>
    Private Sub ShowFooterText()
        Dim t As String = ""
        Dim isUsrDef As Boolean = False
        Try
            If Me._footerText.Length > 0 Then 'substitute text for code words where applicable
                Dim f() As String = Me._footerText.Split("|"c)

                ' For each footer, the combo is set before its text box. Any clearing done by the
                ' combo's change handler therefore happens before the custom text is written.
                t = ConvertFooterStringForDisplay(f(0), isUsrDef)
                If isUsrDef Then 'The user must have requested 'Other' as a footer choice.
                    'Do we need to set a flag if we've typed in some text 
                    'which coincides with one of the auto-text options?  
                    'No.  Because then it's just straight text.
                    Me.cboCalF1.Text = Me._userDefinedTag
                    Me.txtCalF1.Enabled = True
                    Me.txtCalF1.Text = t
                Else
                    Me.cboCalF1.Text = t
                    Me.txtCalF1.Text = ""
                    Me.txtCalF1.Enabled = False
                End If

                ' Missing segments leave the later footers as SetupCalendarInterface left them,
                ' which is blank.
                If f.GetUpperBound(0) > 0 Then
                    t = ConvertFooterStringForDisplay(f(1), isUsrDef)
                    If isUsrDef Then
                        Me.cboCalF2.Text = Me._userDefinedTag
                        Me.txtCalF2.Enabled = True
                        Me.txtCalF2.Text = t
                    Else
                        Me.cboCalF2.Text = t
                        Me.txtCalF2.Text = ""
                        Me.txtCalF2.Enabled = False
                    End If

                    If f.GetUpperBound(0) > 1 Then
                        t = ConvertFooterStringForDisplay(f(2), isUsrDef)
                        If isUsrDef Then
                            Me.cboCalF3.Text = Me._userDefinedTag
                            Me.txtCalF3.Enabled = True
                            Me.txtCalF3.Text = t
                        Else
                            Me.cboCalF3.Text = t
                            Me.txtCalF3.Text = ""
                            Me.txtCalF3.Enabled = False
                        End If
                    End If
                End If
            Else
                ' With no saved footers, all three combos are blanked.
                Me.cboCalF1.Text = ""
                Me.cboCalF2.Text = ""
                Me.cboCalF3.Text = ""
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Turns a footer's screen text into the code word that is saved. Any other non-empty text is
    ''' returned unchanged, and the ByRef flag then marks it as custom.
    ''' </summary>
    Private Function ConvertFooterStringForSaving(ByVal footerText As String, ByRef textIsUserDefined As Boolean) As String
        Dim ft As String = ""
        Try
            textIsUserDefined = False
            Select Case True
                ' The tests use Contains, so any text holding one of these phrases is saved as
                ' that code. Custom text such as "Page Number here" is saved as "pageno".
                Case footerText.Contains("Page Number")
                    ft = "pageno"
                Case footerText.Contains("Short Date (")
                    ft = "shortdate"
                Case footerText.Contains("Short Date/Time (")
                    ft = "shortdatetime"
                Case footerText.Contains("Long Date (")
                    ft = "longdate"
                Case footerText.Contains("Long Date/Time (")
                    ft = "longdatetime"
                ' Empty text returns an empty string and is not marked as custom.
                Case footerText = ""
                    'Do nothing (ft = "")
                Case Else
                    ft = footerText
                    textIsUserDefined = True
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return ft
    End Function
    ''' <summary>
    ''' Turns a saved code word back into screen text. Unknown text is returned as custom text with
    ''' the ByRef flag set.
    ''' </summary>
    Private Function ConvertFooterStringForDisplay(ByVal footerText As String, ByRef textIsUserDefined As Boolean) As String
        'converts code words into screen text for footers. 
        'passes 'other' text by reference.
        Dim ft As String = ""
        textIsUserDefined = False
        Try
            Select Case footerText
                Case "pageno"
                    ft = "Page Number"
                Case "shortdate"
                    ' Date footers show the date at display time. "shortdate" becomes "Short Date
                    ' (", today's short date and ")", which ConvertFooterStringForSaving maps back
                    ' to "shortdate" by its prefix.
                    ft = "Short Date (" & Date.Today.ToShortDateString & ")"
                Case "shortdatetime"
                    ft = "Short Date/Time (" & Date.Today.ToShortDateString & " " & Date.Now.ToShortTimeString & ")"
                Case "longdate"
                    ft = "Long Date (" & Date.Today.ToLongDateString & ")"
                Case "longdatetime"
                    ft = "Long Date/Time (" & Date.Today.ToLongDateString & " " & Date.Now.ToShortTimeString & ")"
                Case "" 'Do nothing.
                Case Else
                    ft = footerText
                    textIsUserDefined = True
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return ft
    End Function
    ''' <summary>
    ''' The chosen font and colour go to all three title boxes, so ValidateCalendar can read the
    ''' title font from any one of them.
    ''' </summary>
    Private Sub btnCalTitleFont_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCalTitleFont.Click
        Using fd As New FontDialog
            Try
                With fd
                    .ShowApply = False
                    .ShowColor = True
                    .Font = Me.txtCalTitle1.Font
                    .Color = Me.txtCalTitle1.ForeColor

                    If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                        'Do nothing
                    Else
                        'Reset the font.
                        Me.txtCalTitle1.Font = .Font
                        Me.txtCalTitle1.ForeColor = .Color
                        Me.txtCalTitle2.ForeColor = .Color
                        Me.txtCalTitle2.Font = .Font
                        Me.txtCalTitle3.ForeColor = .Color
                        Me.txtCalTitle3.Font = .Font
                    End If
                End With
            Catch ex As Exception
                gLogs.WriteToLog(ex, True, "")
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Only the sample box changes. ValidateCalendar reads the grid font from it.
    ''' </summary>
    Private Sub btnCalGridFont_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCalGridFont.Click
        Using fd As New FontDialog
            Try
                With fd
                    .ShowApply = False
                    .ShowColor = True
                    .Font = Me.txtCalSample.Font
                    .Color = Me.txtCalSample.ForeColor

                    If .ShowDialog() = System.Windows.Forms.DialogResult.Cancel Then
                        'Do nothing
                    Else
                        'Reset the font.
                        Me.txtCalSample.Font = .Font
                        Me.txtCalSample.ForeColor = .Color
                    End If
                End With
            Catch ex As Exception
                gLogs.WriteToLog(ex, True, "")
            End Try
        End Using
    End Sub
    ''' <summary>
    ''' Each footer combo has a change handler like this one. The text box is enabled only while the
    ''' combo shows _userDefinedTag, and it is cleared otherwise, so no hidden custom text is left
    ''' behind.
    ''' </summary>
    Private Sub cboCalF1_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCalF1.SelectedIndexChanged
        Dim f1 As String = Me.cboCalF1.Text

        Try
            If f1 = Me._userDefinedTag Then
                Me.txtCalF1.Enabled = True
            Else
                Me.txtCalF1.Text = ""
                Me.txtCalF1.Enabled = False
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub cboCalF2_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCalF2.SelectedIndexChanged
        Dim f2 As String = Me.cboCalF2.Text

        Try
            If f2 = Me._userDefinedTag Then
                Me.txtCalF2.Enabled = True
            Else
                Me.txtCalF2.Text = ""
                Me.txtCalF2.Enabled = False
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub cboCalF3_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCalF3.SelectedIndexChanged
        Dim f3 As String = Me.cboCalF3.Text

        Try
            If f3 = Me._userDefinedTag Then
                Me.txtCalF3.Enabled = True
            Else
                Me.txtCalF3.Text = ""
                Me.txtCalF3.Enabled = False
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Fills cboViewList with the custom views saved for this table as system settings records,
    ''' then selects and loads the user's last view if it still exists.
    ''' </summary>
    Private Sub SetupViewInterface()
        Dim lastView As String = ""
        Try
            'The view section saves preferences by the system settings record id of "VIEW-xxxx:" where xxxx is the table name.
            Me._viewSettingsKey = "VIEW-" & Me._tableName & ": "

            lastView = gPrefs.UserPrefRead(Me._tableName, "LastCustomView", False)

            'Setup the interface according to user preferences
            Dim viewIds As System.Collections.ArrayList
            Dim wStr As String

            With cboViewList
                .Items.Clear()
                .Items.Add("")

                'Find any system settings records for this table's custom view data
                wStr = "System_Settings_ID LIKE '" & Me._viewSettingsKey.Replace("'", "''") & "%' AND IsDeleted = 'No'"
                viewIds = gBase.ReadFieldList("System_Settings", "System_Settings_ID", wStr, "", False, False)

                If viewIds Is Nothing = False Then
                    'Add the custom view records to the dropdown list 
                    For Each s As String In viewIds
                        ' The key prefix is removed to get the view name. For table "Orders", the
                        ' id "VIEW-Orders: Open Items" becomes "Open Items". Names already in the
                        ' list are not added again.
                        s = s.Replace(Me._viewSettingsKey, "").Trim
                        If .Items.Contains(s) = False Then .Items.Add(s)
                    Next

                    viewIds.Clear()
                End If

                'Select the last view choice the user saved
                If lastView.Length > 0 Then
                    If .Items.Contains(lastView) Then
                        .Text = lastView
                        LoadSelectedViewProject()
                    End If
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' A view is loaded when the dropdown closes, not while text is typed into the combo.
    ''' </summary>
    Private Sub cboViewList_DropDownClosed(ByVal sender As Object, ByVal e As EventArgs) Handles cboViewList.DropDownClosed
        LoadSelectedViewProject()
    End Sub
    ''' <summary>
    ''' Clears the query, info and action boxes, then fills them from the saved setting for the
    ''' chosen view.
    ''' </summary>
    Private Sub LoadSelectedViewProject()
        Dim viewName As String = Me.cboViewList.Text
        Try
            txtViewQry.Text = ""
            Custom_Info.Text = ""
            txtCustomAction.Text = "" 'clear qry and filter fields

            If viewName.Length > 0 Then
                ' The setting's key is the same prefix used when listing views, followed by the
                ' view name.
                Dim qb As String = gBase.ReadSystemSetting(Me._viewSettingsKey & viewName, False, False)
                Dim tmp As String

                'We've picked a custom view.  Get the query builder string
                If qb.Length > 0 Then
                    'Set the query and filter text boxes from the saved setting
                    If qb.Contains("|") Then 'we have a qry and filter
                        Dim s() As String = qb.Split("|"c)
                        If s.Length = 2 Then 'fld name and filter
                            txtViewQry.Text = s(0)
                            Custom_Info.Text = s(1)
                        Else 'no filter
                            txtViewQry.Text = s(0)
                        End If
                        s = Nothing
                    Else 'just a qry, no filter
                        txtViewQry.Text = qb
                    End If
                End If

                tmp = Custom_Info.Text
                If tmp.Length > 0 Then
                    ' The action is the info text before "(FIELDS", trimmed, so "Sum totals
                    ' (FIELDS a,b)" gives "Sum totals". Without that marker, IndexOf returns -1
                    ' and Substring throws. The exception is caught and logged, and the action box
                    ' stays empty.
                    txtCustomAction.Text = tmp.Substring(0, tmp.IndexOf("(FIELDS")).Trim
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
