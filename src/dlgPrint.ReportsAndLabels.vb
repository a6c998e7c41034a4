' Builds the Reports and Labels parts of the print dialog from per-table user preferences, writes
' the user's choices back to those preferences, and closes the dialog with a chosen print option.
' SetupInterface fills the single-record and multiple-record report checklists, restores their
' checks and the page margins, then runs the label, chart, calendar and view setup and picks the
' starting tab. SaveSettings and SaveLabelPrintSettings write under the same keys that the setup
' routines read, so a key name must match in both places. Each button handler sets the preview and
' mailbox flags and then calls a Validate routine. That routine checks the input, sets
' _selectedOption and _isClosing, and sets DialogResult to OK for the caller to read.
Imports System.ComponentModel

Partial Friend Class dlgPrint
    Inherits baseDlg

    Private Sub SetupInterface()
        Dim allReports As ArrayList = Nothing
        Dim sngReports As ArrayList = Nothing
        Dim rptInfo() As String = Nothing
        Dim fldValue As String = ""
        ' Minimum height given to each report list that has at least one item.
        Dim minHt As Integer = 164
        Dim listFirst As Integer = 0
        Dim i As Integer = 0
        Dim b As Boolean
        Try
            _backcolorDark = gPrefs.PrefFormBackColor
            DoubleBuffered = True

            ' Margins are stored as one pipe-separated string and read in the order right, left,
            ' top, bottom; "50|60|70|80" gives Right=50, Left=60, Top=70, Bottom=80. Fewer than
            ' four parts or a non-numeric part throws, and the Catch below then skips the rest of
            ' the setup.
            fldValue = gPrefs.UserPrefRead(_tableName, "PrintMargins", False)
            If fldValue.Length > 0 Then
                rptInfo = fldValue.Split(CChar("|"))
                _pgSettings = CurrentPageSettings
                _pgSettings.Margins.Right = CInt(rptInfo(0))
                _pgSettings.Margins.Left = CInt(rptInfo(1))
                _pgSettings.Margins.Top = CInt(rptInfo(2))
                _pgSettings.Margins.Bottom = CInt(rptInfo(3))
                rptInfo = Nothing
            End If
            ' When ActiveReports returns False, both lists are replaced with empty lists so the
            ' Count checks below always have a list to test.
            If Not gBase.ActiveReports(sngReports, allReports, _tableName, False, False, "") Then
                sngReports = New ArrayList
                allReports = New ArrayList
            End If

            ' All list, label and tab setup depends on a table name; with an empty name the
            ' controls keep their designer state.
            If _tableName.Length > 0 Then
                lblSngReports.Text = "Select One or More Reports to Print"
                With lstCurrentRecord
                    .Items.Clear()
                    .Sorted = True
                    .CheckOnClick = True
                    ' Each single-record report name is copied into the sorted checklist, and the
                    ' source list is then emptied.
                    If sngReports.Count > 0 Then
                        For Each s As String In sngReports
                            .Items.Add(s)
                        Next
                        sngReports.Clear()
                    End If
                    ' Only a non-empty list gets the restore step and the minimum height.
                    If .Items.Count = 0 Then
                        lblSngReports.Text = "No SINGLE Reports Available"
                    Else
                        lblSngReports.Text = "Choose One or More SINGLE RECORD Reports to Print"
                        listFirst = 0
                        ' Saved names are those SaveSettings joined with "|". A saved name no
                        ' longer offered is skipped. listFirst becomes the index of the first
                        ' saved name that matches, in saved order, which is not always the lowest
                        ' index: with saved "B|A" and items A,B,C, B matches first, so TopIndex is
                        ' 1.
                        If _saveSelections Then
                            fldValue = gPrefs.UserPrefRead(_tableName, "SingleReports", False)
                            If fldValue.Length > 0 Then
                                rptInfo = fldValue.Split(CChar("|"))
                                listFirst = -1
                                For Each s As String In rptInfo
                                    If .Items.Contains(s) Then
                                        ' Contains only says the name exists, so this loop finds
                                        ' its position by comparing each item's text and stops at
                                        ' the first match.
                                        For i = 0 To .Items.Count - 1
                                            If .Items(i).ToString() = s Then
                                                If listFirst = -1 Then listFirst = i
                                                .SetItemChecked(i, True)
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Next
                                rptInfo = Nothing
                            End If
                            .TopIndex = listFirst
                        End If
                        If .Height < minHt Then .Height = minHt
                    End If
                End With
                ' Same fill-and-restore steps as above, for the multiple-record reports under the
                ' "AllReports" key.
                With lstReports
                    .Items.Clear()
                    .Sorted = True
                    .CheckOnClick = True
                    If allReports.Count > 0 Then
                        For Each s As String In allReports
                            .Items.Add(s)
                        Next
                        allReports.Clear()
                    End If
                    If .Items.Count = 0 Then
                        lblFullReports.Text = "No REPORTS Available"
                    Else
                        lblFullReports.Text = "Choose One or More MULTIPLE RECORD Reports to Print"
                        listFirst = 0
                        If _saveSelections Then
                            fldValue = gPrefs.UserPrefRead(_tableName, "AllReports", False)
                            If fldValue.Length > 0 Then
                                rptInfo = fldValue.Split(CChar("|"))
                                listFirst = -1
                                For Each s As String In rptInfo
                                    If .Items.Contains(s) Then
                                        For i = 0 To .Items.Count - 1
                                            If .Items(i).ToString() = s Then
                                                If listFirst = -1 Then listFirst = i
                                                .SetItemChecked(i, True)
                                                Exit For
                                            End If
                                        Next
                                    End If
                                Next
                                rptInfo = Nothing
                            End If
                            .TopIndex = listFirst
                        End If
                        If .Height < minHt Then .Height = minHt
                    End If
                End With
                ' Label controls are set up after both report lists and before the chart, calendar
                ' and view tabs.
                SetupLabelInterface()

                ' The mail merge button and its separator are always hidden here.
                b = False
                btnMailMerge.Visible = b
                sepMailMerge.Visible = b

                SetupChartInterface()
                SetupCalendarInterface()
                SetupViewInterface()

                ' For the system labels table the Labels tab is always chosen. Any other table
                ' uses its saved tab, but a saved "Mail Merge" becomes "Reports" when Word is not
                ' enabled.
                fldValue = _tableName
                Select Case fldValue
                    Case gBase._tblSysLabels
                        fldValue = "Labels"
                    Case Else
                        ' get setting for the preferred tab to show
                        fldValue = gPrefs.UserPrefRead(_tableName, "PrintTabSelected", False)

                        'check for Mail Merge and Microsoft Word enabled
                        If fldValue = "Mail Merge" Then
                            If Not gMSWord.WordIsEnabled Then
                                fldValue = "Reports"
                            End If
                        End If
                End Select
                With TabControl1
                    ' Tabs are matched by caption text, the same text SaveSettings stores; when no
                    ' caption matches, the current tab stays selected.
                    For Each t As TabPage In .TabPages
                        If t.Text = fldValue Then
                            .SelectedTab = t
                            Exit For
                        End If
                    Next
                End With
            End If
        Catch ex As System.Exception
            ' Any error is logged, and every setup step after the failing one is skipped.
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Cleanup runs on success and on error; allReports may still be Nothing if the call
            ' above threw first.
            rptInfo = Nothing
            If allReports IsNot Nothing Then
                allReports.Clear()
                allReports = Nothing
            End If
        End Try
    End Sub
    Private Sub SaveSettings()
        Dim s As String = ""
        Dim i As Integer = 0
        Dim footer3 As String = ""
        Dim footer1 As String = ""
        Dim footer2 As String = ""
        Dim isUserDefined As Boolean
        Try
            ' The checkbox state is copied both to the form field and to the global preference
            ' before the report lists are saved.
            _saveSelections = chkPrintSelections.Checked
            gPrefs.PrefPrintSelections = _saveSelections
            ' Checked report names are joined with "|" and the trailing pipe is trimmed, so
            ' checking "A" and "C" gives "A|C|" and then "A|C". With nothing checked an empty
            ' string is saved, which SetupInterface treats as nothing to restore.
            If _saveSelections Then
                ' save the currently selected options
                With lstCurrentRecord
                    If .CheckedItems.Count > 0 Then
                        For i = 0 To .CheckedItems.Count - 1
                            s += .CheckedItems(i).ToString & "|"
                        Next
                    End If
                End With
                s = s.TrimEnd(CChar("|"))
                gPrefs.UserPrefSave(_tableName, "SingleReports", s, False)

                '   save the currently selected reports
                s = ""
                With lstReports
                    If .CheckedItems.Count > 0 Then
                        For i = 0 To .CheckedItems.Count - 1
                            s += .CheckedItems(i).ToString & "|"
                        Next
                    End If
                End With
                s = s.TrimEnd(CChar("|"))
                gPrefs.UserPrefSave(_tableName, "AllReports", s, False)
            End If

            ' Label settings are saved whether or not report selections are being kept.
            SaveLabelPrintSettings()

            '   save last selected chart name
            s = ""
            With lstCharts
                ' A chart name is written only when one is selected, so the previously saved name
                ' survives an empty selection.
                If .SelectedIndex > -1 Then
                    s = .SelectedItem.ToString()
                    gPrefs.UserPrefSave(_tableName, "ChartName", s, False)
                End If
            End With

            '   save last selected calendar orientation
            s = "0"
            ' Orientation is stored as "1" when rBtnL is checked and "0" otherwise.
            If rBtnL.Checked Then s = "1"
            gPrefs.UserPrefSave(_tableName, "CalendarOrientation", s, False)
            gPrefs.UserPrefSave(_tableName, "CalendarDateField", cboCalDateFlds.Text, False)
            gPrefs.UserPrefSave(_tableName, "CalendarSubjectField", cboCalTextFlds.Text, False)

            '   save last selection for footer text
            footer1 = ""        'FooterText(1)
            footer2 = ""        'FooterText(2)
            footer3 = ""        'FooterText(3)
            isUserDefined = False
            ' When ConvertFooterStringForSaving sets isUserDefined, the typed text is kept; for the
            ' user-defined entry that is the text of its text box.
            footer1 = ConvertFooterStringForSaving(cboCalF1.Text, isUserDefined)
            If isUserDefined AndAlso footer1 = _userDefinedTag Then footer1 = txtCalF1.Text
            footer2 = ConvertFooterStringForSaving(cboCalF2.Text, isUserDefined)
            If isUserDefined AndAlso footer2 = _userDefinedTag Then footer2 = txtCalF2.Text
            footer3 = ConvertFooterStringForSaving(cboCalF3.Text, isUserDefined)
            If isUserDefined AndAlso footer3 = _userDefinedTag Then footer3 = txtCalF3.Text
            ' The three footer parts are joined with "|" even when empty, so three empty parts
            ' give "||". The joined string is kept in _footerText as well as saved.
            _footerText = footer1 + "|" + footer2 + "|" + footer3
            gPrefs.UserPrefSave(_tableName, "CalendarFooterText", _footerText, False)
            gPrefs.UserPrefSave(_tableName, "CalendarTitle1", txtCalTitle1.Text, False)
            gPrefs.UserPrefSave(_tableName, "CalendarTitle2", txtCalTitle3.Text, False)

            'save last selected tab position
            s = TabControl1.SelectedTab.Text
            gPrefs.UserPrefSave(_tableName, "PrintTabSelected", s, False)

            s = PrintSettingMargins()
            ' Saved under the key whose pipe-separated value SetupInterface splits into four
            ' margins.
            gPrefs.UserPrefSave(_tableName, "PrintMargins", s, False)

            s = cboViewList.Text
            gPrefs.UserPrefSave(_tableName, "LastCustomView", s, False)
        Catch ex As System.Exception
            ' Errors while saving are logged and the remaining saves are skipped.
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    Private Sub dlgPrint_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' Errors while dropping these field references are ignored so that closing goes ahead.
        On Error Resume Next

        _flds = Nothing
        _typs = Nothing
        _fmts = Nothing
    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        On Error Resume Next
        ' Setting DialogResult closes the dialog when it is shown modally and tells the caller
        ' nothing was chosen.
        DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub
    Private Sub chkPrintSelections_CheckedChanged(sender As Object, e As EventArgs) Handles chkPrintSelections.CheckedChanged
        ' The _isLoaded check keeps checkbox changes made during loading from being written back
        ' as a preference.
        If _isLoaded Then
            _saveSelections = chkPrintSelections.Checked
            gPrefs.PrefPrintSelections = _saveSelections
        End If
    End Sub
    ''' <summary>
    ''' Unchecks every item in both report lists; it leaves the items and scroll positions in place.
    ''' </summary>
    Private Sub btnReportsNone_Click(sender As Object, e As EventArgs) Handles btnReportsNone.Click
        'applies to the checkboxes in each listbox
        Dim i As Integer = 0
        With lstCurrentRecord
            For i = 0 To .Items.Count - 1
                .SetItemChecked(i, False)
            Next

        End With
        With lstReports
            For i = 0 To .Items.Count - 1
                .SetItemChecked(i, False)
            Next
        End With
    End Sub
    Private Sub btnRptPreview_Click(sender As Object, e As EventArgs) Handles btnRptPreview.Click
        ' Preview and Print both clear the mailbox flag; Mailbox sets it and clears preview, so
        ' each button leaves exactly one known flag pair before validation.
        _showPreview = True
        _addToMailbox = False
        ValidateReports()
    End Sub
    Private Sub btnRptPrint_Click(sender As Object, e As EventArgs) Handles btnRptPrint.Click
        _showPreview = False
        _addToMailbox = False
        ValidateReports()
    End Sub
    Private Sub btnRptMailbox_Click(sender As Object, e As EventArgs) Handles btnRptMailbox.Click
        _showPreview = False
        _addToMailbox = True
        ValidateReports()
    End Sub
    Private Sub ValidateReports()
        Try
            ' At least one checked item in either list is needed; otherwise a message is shown and
            ' the dialog stays open.
            If lstCurrentRecord.CheckedItems.Count > 0 Or lstReports.CheckedItems.Count > 0 Then
                _selectedOption = gBase.PRINT_REPORTS
                _isClosing = True
                DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                MessageBox.Show("Please select at least ONE report to print.", "No Selection", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub miTxtRptCurRecordP_Click(sender As Object, e As EventArgs) Handles miTxtRptCurRecordP.Click
        ' The four text-report menu items differ only in scope (current record or all) and in
        ' _textRptOrientation, which is 0 for the P items and 1 for the L items.
        _selectedOption = gBase.PRINT_TEXTREPORT_RECORD
        _textRptOrientation = 0
        _isClosing = True
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
    Private Sub miTxtRptCurRecordL_Click(sender As Object, e As EventArgs) Handles miTxtRptCurRecordL.Click
        _selectedOption = gBase.PRINT_TEXTREPORT_RECORD
        _textRptOrientation = 1
        _isClosing = True
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
    Private Sub miTxtRptAllP_Click(sender As Object, e As EventArgs) Handles miTxtRptAllP.Click
        _selectedOption = gBase.PRINT_TEXTREPORT_All
        _textRptOrientation = 0
        _isClosing = True
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
    Private Sub miTxtRptAllL_Click(sender As Object, e As EventArgs) Handles miTxtRptAllL.Click
        _selectedOption = gBase.PRINT_TEXTREPORT_All
        _textRptOrientation = 1
        _isClosing = True
        DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub
    Private Sub btnMailMerge_Click(sender As Object, e As EventArgs) Handles btnMailMerge.Click
        On Error Resume Next

    End Sub
    Private Sub btnLblPreview_Click(sender As Object, e As EventArgs) Handles btnLblPreview.Click
        ' The label buttons set only the preview flag; _addToMailbox keeps whatever value it
        ' already had.
        _showPreview = True
        ValidateLabels()
    End Sub
    Private Sub btnLblPrint_Click(sender As Object, e As EventArgs) Handles btnLblPrint.Click
        _showPreview = False
        ValidateLabels()
    End Sub
    Private Sub ValidateLabels()
        Try
            ' The template read from the label design controls must not be empty; it is kept in
            ' _finalLabelTemplate for the caller.
            _finalLabelTemplate = ReadLabelTemplate()

            If _finalLabelTemplate.Length = 0 Then
                MessageBox.Show("Please Select at least field To print Or enter some text In one Of the textboxes.", "No Fields/Text Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            Else
                ' Checks run in order: template, label type, then the number in txtLblNum. The
                ' first failure shows a message, focuses the control involved and leaves the
                ' dialog open.
                _labelType = cboLblType.Text
                If _labelType.Length = 0 Then
                    MessageBox.Show("Please choose the Type of Label.", "No Label Type",
                                    MessageBoxButtons.OK, MessageBoxIcon.Information)
                    cboLblType.Select()
                    Exit Sub
                Else
                    If txtLblNum.Text.Length > 0 Then
                        ' IsNumeric accepts decimals and CInt rounds them, so "3" gives 3 copies
                        ' and "2.5" gives 2 under banker's rounding.
                        If IsNumeric(txtLblNum.Text) Then
                            _labelNoCopies = CInt(txtLblNum.Text)
                            txtLblNum.Select()
                        Else
                            MessageBox.Show("Please enter a valid number.", "Invalid Entry",
                                       MessageBoxButtons.OK, MessageBoxIcon.Information)
                            txtLblNum.Select()
                            Exit Sub
                        End If
                    Else
                        MessageBox.Show("Please choose the Starting Label position.", "Review Needed",
                                        MessageBoxButtons.OK, MessageBoxIcon.Information)
                        txtLblNum.Select()
                        Exit Sub
                    End If
                End If
            End If

            ' A non-numeric start position makes CInt throw; the Catch logs it and the dialog
            ' stays open without a result.
            _firstLabelIndex = CInt(cboLblNo.Text)

            ' saving some of the print formatting settings
            _labelFont = txtLblSample.Font
            ' The color is kept as an ARGB integer, the same form used when the label color is
            ' saved.
            _labelForeColor = txtLblSample.ForeColor.ToArgb

            _labelUnique = chkLblUnique.Checked
            _labelCurRecord = chkCurLbl.Checked

            ' The dialog closes only after every check above has passed and all label options have
            ' been copied into fields.
            _selectedOption = gBase.PRINT_LABELS
            _isClosing = True
            DialogResult = System.Windows.Forms.DialogResult.OK

        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub SetupLabelInterface()
        Dim rptList As ArrayList = Nothing
        Dim labels() As String = Nothing
        Dim fldValue As String = ""
        Dim fontSizeStr As String = ""
        Dim fontStyleStr As String = ""
        Dim i As Integer = 0
        Dim k As Integer = 0
        Try
            If _tableName.Length > 0 Then
                '   get the label print setup info. from previous print operation
                ' allows user to create multiple template options per table
                fldValue = gPrefs.UserPrefRead(_tableName, "LabelTemplate", False)
                ' An empty saved template falls back to the default. btnLblDefTemplate is only
                ' shown when a default exists.
                If fldValue.Length = 0 Then fldValue = _defLabelTemplate
                ' The template is parsed into the design controls before UpdatePreview, so the
                ' preview shows the restored template.
                ParseDesignTemplate(fldValue)

                UpdatePreview()
                btnLblDefTemplate.Visible = (_defLabelTemplate.Length > 0)
                ' reset the font for the label area of the window
                fldValue = gPrefs.UserPrefRead(_tableName, "LabelFontName", False)
                If fldValue.Length = 0 Then fldValue = "Arial"
                fontSizeStr = gPrefs.UserPrefRead(_tableName, "LabelFontSize", False)
                If fontSizeStr.Length = 0 Then fontSizeStr = "9"
                fontStyleStr = gPrefs.UserPrefRead(_tableName, "LabelFontStyle", False)
                If fontStyleStr.Length = 0 Then fontStyleStr = "0"
                txtLblSample.Font = TranslateFontStyle(fldValue, CSng(fontSizeStr), fontStyleStr)
                lblPreview.Font = txtLblSample.Font

                fldValue = gPrefs.UserPrefRead(_tableName, "LabelFontColor", False)
                ' The default is black's ARGB value as text, so the CInt below always parses a
                ' number when nothing has been saved.
                If fldValue.Length = 0 Then fldValue = Color.Black.ToArgb.ToString
                txtLblSample.ForeColor = Color.FromArgb(CInt(fldValue))
                lblPreview.ForeColor = txtLblSample.ForeColor

                ' LabelIndex sets cboLblNo's text first; the LabelStartNo value below replaces it
                ' only when that value is one of the list items.
                fldValue = gPrefs.UserPrefRead(_tableName, "LabelIndex", False)
                If fldValue.Length = 0 Then fldValue = "1"
                If IsNumeric(fldValue) = False Then fldValue = "1"
                cboLblNo.Text = fldValue
                '   set the copy count for labels
                fldValue = gPrefs.UserPrefRead(_tableName, "LabelCopyCount", False)
                If fldValue.Length = 0 Then fldValue = "1"
                If IsNumeric(fldValue) = False Then fldValue = "1"
                txtLblNum.Text = fldValue

                ' The list starts with a blank entry. Each field name is wrapped in pipes before
                ' the Contains check against _sysFlds, and fields found there are left out.
                With cboLblFields
                    .Items.Clear()
                    .Sorted = True
                    .Items.Add("")
                    For Each s As String In _flds
                        If _sysFlds.Contains("|" + s + "|") = False Then .Items.Add(s)
                    Next
                End With

                With cboLblType
                    .Items.Clear()
                    .Sorted = True

                    .Items.Add("")
                    ' Label types come from one pipe-separated string. The saved type, or
                    ' "Mailing" when none was saved, is applied only if it is one of the items.
                    labels = _allLabelTypes.Split(CChar("|"))
                    For Each s As String In labels
                        .Items.Add(s)
                    Next
                    '   reload the last selected label type
                    fldValue = gPrefs.UserPrefRead(_tableName, "LabelType", False)
                    If fldValue.Length = 0 Then fldValue = "Mailing"
                    If fldValue.Length > 0 Then
                        If .Items.Contains(fldValue) Then .Text = fldValue
                    End If
                End With
                '   reload the last selected cell coordinate from which to begin print
                With cboLblNo
                    ' The start-position list is filled only when it holds at most one item, so a
                    ' list already filled is not rebuilt.
                    If .Items.Count <= 1 Then
                        FillLabelNumbers()
                    End If
                    fldValue = gPrefs.UserPrefRead(_tableName, "LabelStartNo", False)
                    If fldValue.Length = 0 Then fldValue = "1"
                    If fldValue.Length > 0 Then
                        If .Items.Contains(fldValue) Then .Text = fldValue
                    End If
                End With


                fldValue = gPrefs.UserPrefRead(_tableName, "LabelUseCurrent", False)
                ' An unsaved LabelUseCurrent leaves the box unchecked, while an unsaved
                ' LabelUnique defaults to "1" and checks it.
                chkCurLbl.Checked = (fldValue = "1")
                '   get the label settings for printing only unique values (deduplicate)
                fldValue = gPrefs.UserPrefRead(_tableName, "LabelUnique", False)
                If fldValue.Length = 0 Then fldValue = "1"
                chkLblUnique.Checked = (fldValue = "1")
            End If
        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            labels = Nothing
            If rptList IsNot Nothing Then
                rptList.Clear()
                rptList = Nothing
            End If
        End Try
    End Sub

    Friend Sub SaveLabelPrintSettings()
        Dim prnValue As String = ""
        Dim brkChar As String = vbCrLf

        Try
            ' save the label print setup info in case the 'user' wants to reuse it
            ' allows user to create multiple template options per table
            prnValue = ReadLabelTemplate()
            ' Line breaks in the template are stored as "|", so "Name" and "City" on two lines are
            ' saved as "Name|City".
            prnValue = prnValue.Replace(brkChar, "|")
            gPrefs.UserPrefSave(_tableName, "LabelTemplate", prnValue, False)
            'set the font name and style for the main sample textbox
            gPrefs.UserPrefSave(_tableName, "LabelFontName", txtLblSample.Font.Name, False)
            gPrefs.UserPrefSave(_tableName, "LabelFontSize", txtLblSample.Font.Size.ToString, False)
            ' Font.Style.ToString yields text such as "Bold, Italic", which TranslateFontStyle
            ' lowercases and matches when the label setup is loaded again.
            gPrefs.UserPrefSave(_tableName, "LabelFontStyle", txtLblSample.Font.Style.ToString, False)
            gPrefs.UserPrefSave(_tableName, "LabelFontColor", txtLblSample.ForeColor.ToArgb.ToString, False)

            ' LabelIndex and LabelStartNo both store cboLblNo's text.
            gPrefs.UserPrefSave(_tableName, "LabelIndex", cboLblNo.Text, False)
            gPrefs.UserPrefSave(_tableName, "LabelCopyCount", txtLblNum.Text, False)

            gPrefs.UserPrefSave(_tableName, "LabelType", cboLblType.Text, False)
            gPrefs.UserPrefSave(_tableName, "LabelStartNo", cboLblNo.Text, False)
            'save current record on/off options
            prnValue = "0"
            If chkCurLbl.Checked Then prnValue = "1"
            gPrefs.UserPrefSave(_tableName, "LabelUseCurrent", prnValue, False)

            'save the label setting for printing only unique values (deduplicate)
            prnValue = "0"
            If chkLblUnique.Checked Then prnValue = "1"
            gPrefs.UserPrefSave(_tableName, "LabelUnique", prnValue, False)
        Catch ex As System.Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Turns saved style text into a Font. The cases follow FontStyle's flag order of bold, italic,
    ''' underline, strikeout, so "Bold, Italic" becomes "bold, italic" and maps to Bold Or Italic.
    ''' Any unlisted text, including "0" and "regular", gives Regular.
    ''' </summary>
    Private Shared Function TranslateFontStyle(fontName As String, fontSize As Single, fontStyleName As String) As Font
        ' This first Font is built outside the Try, so an error here reaches the caller instead of
        ' the Arial fallback.
        Dim f As New Font(fontName, fontSize, FontStyle.Regular)
        Try
            fontStyleName = fontStyleName.ToLower()
            Select Case fontStyleName

                Case "regular"
                    f = New Font(fontName, fontSize, FontStyle.Regular)
                Case "underline"
                    f = New Font(fontName, fontSize, FontStyle.Underline)
                Case "strikeout"
                    f = New Font(fontName, fontSize, FontStyle.Strikeout)
                Case "underline, strikeout"
                    f = New Font(fontName, fontSize, FontStyle.Strikeout Or FontStyle.Underline)
                Case "italic"
                    f = New Font(fontName, fontSize, FontStyle.Italic)
                Case "italic, underline"
                    f = New Font(fontName, fontSize, FontStyle.Italic Or FontStyle.Underline)
                Case "italic, strikeout"
                    f = New Font(fontName, fontSize, FontStyle.Italic Or FontStyle.Strikeout)
                Case "italic, underline, strikeout"
                    f = New Font(fontName, fontSize, FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout)
                Case "bold"
                    f = New Font(fontName, fontSize, FontStyle.Bold)
                Case "bold, underline"
                    f = New Font(fontName, fontSize, FontStyle.Bold Or FontStyle.Underline)
                Case "bold, strikeout"
                    f = New Font(fontName, fontSize, FontStyle.Bold Or FontStyle.Strikeout)
                Case "bold, underline, strikeout"
                    f = New Font(fontName, fontSize, FontStyle.Bold Or FontStyle.Underline Or FontStyle.Strikeout)
                Case "bold, italic"
                    f = New Font(fontName, fontSize, FontStyle.Bold Or FontStyle.Italic)
                Case "bold, italic, underline"
                    f = New Font(fontName, fontSize, FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline)
                Case "bold, italic, strikeout"
                    f = New Font(fontName, fontSize, FontStyle.Bold Or FontStyle.Italic Or FontStyle.Strikeout)
                Case "bold, italic, underline, strikeout"
                    f = New Font(fontName, fontSize, FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout)
                Case Else
                    f = New Font(fontName, fontSize, FontStyle.Regular)
            End Select
        Catch ex As System.Exception
            ' If building the styled font fails, an Arial 9 Regular font is returned and the error
            ' is written to the error log.
            f = New Font("Arial", 9, FontStyle.Regular)
            gLogs.WriteErrorLog("TranlateFontStyle: " + vbCrLf + ex.Message, ex.ToString, False)
        End Try
        Return f
    End Function

    ''' <summary>
    ''' Clears the label design lines through ClearLabelLines.
    ''' </summary>
    Private Sub btnlblClearLines_Click(sender As Object, e As EventArgs) Handles btnLblClearLines.Click
        ClearLabelLines()
    End Sub

End Class
