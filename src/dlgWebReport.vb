''' <summary>
''' A modal dialog where the user picks web report settings: header background colour, font name and
''' size, column widths, format strings, and two Yes/No options. ShowWebReportSetup fills the
''' controls from saved user preferences through SetupInterface, then lets the caller's non-empty
''' values override them. It shows the form and, on OK, copies the choices back through its ByRef
''' arguments. Column widths and formats come from mData.CalculateDefaultWidthsFormats for the
''' stored table, both at setup and when btnColumns is clicked. Pressing OK validates the three
''' combo boxes and saves the preferences before the dialog closes.
''' </summary>
Friend Class dlgWebReport
    Inherits baseDlg

    ''' <summary>
    ''' Table whose columns drive the default widths and formats; while it is Nothing,
    ''' SetDefaultWidthsFormats leaves both text boxes unchanged.
    ''' </summary>
    Private _thisTbl As DataTable = Nothing
    Public Sub New()
        InitializeComponent()
    End Sub
    Friend Function ShowWebReportSetup(ByRef thisTbl As DataTable, ByRef _
            headerColor As String, ByRef _
            fontName As String, ByRef _
            fontSize As String, ByRef _
            columnWidths As String, ByRef _
            formatStrings As String, ByRef _
            excludeSysFlds As String, ByRef _
            includeHeaders As String _
            ) As Boolean
        ' Stays False on Cancel or on any exception, so the ByRef arguments are only overwritten
        ' after a confirmed OK.
        Dim answer As Boolean = False
        Try
            _myName = "dlgWebReport."
            _allowEnterToCloseForm = True
            _isClosing = False
            _thisTbl = thisTbl
            ' SetupInterface must run first, because it fills the combo lists and preference
            ' defaults that the caller's values below then override.
            SetupInterface()
            If headerColor.Length > 0 Then
                ' A caller value that is not in the list is ignored, so the saved preference or
                ' "Silver" stays selected.
                If cboColor.Items.Contains(headerColor) Then cboColor.Text = headerColor
            End If
            If fontName.Length > 0 Then
                If cboFont.Items.Contains(fontName) Then cboFont.Text = fontName
            End If
            If fontSize.Length > 0 Then
                If cboSize.Items.Contains(fontSize) Then cboSize.Text = fontSize
            End If
            If columnWidths.Length > 0 Then txtWidths.Text = columnWidths
            If formatStrings.Length > 0 Then txtFormats.Text = formatStrings
            ' Any non-empty value other than exactly "Yes", such as "yes" or "No", unchecks the
            ' box.
            If excludeSysFlds.Length > 0 Then chkExcludeSysFlds.Checked = (excludeSysFlds = "Yes")
            If includeHeaders.Length > 0 Then chkIncludeHeaders.Checked = (includeHeaders = "Yes")
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
            gForms.LocateMe(Me, False, "", False, False)
            ' On Cancel, the ByRef arguments keep the values the caller passed in.
            If Me.ShowDialog = Windows.Forms.DialogResult.OK Then
                headerColor = cboColor.Text
                fontName = cboFont.Text
                fontSize = cboSize.Text
                columnWidths = txtWidths.Text
                formatStrings = txtFormats.Text
                excludeSysFlds = "No"
                If chkExcludeSysFlds.Checked Then excludeSysFlds = "Yes"
                includeHeaders = "No"
                If chkIncludeHeaders.Checked Then includeHeaders = "Yes"
                answer = True
            End If
            ' Runs after the dialog closes on both OK and Cancel, but is skipped if an exception
            ' jumped to the Catch.
            gForms.LocateMeSave(Me, "")
        Catch ex As Exception
            gLogs.WriteErrorLog("ShowWebReportSetup Failed:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
        Return answer
    End Function
    Private Sub SetupInterface()
        Dim itemNames() As String = Nothing
        Dim searchString As String = ""
        Dim idx As Integer = 0
        Try
#Region "Header Background Color"
            With cboColor
                .Items.Clear()
                ' With sorting on, the list order is alphabetical whatever order the split
                ' produces.
                .Sorted = True
                itemNames = "Red|Green|Blue|Yellow|Silver|White".Split("|"c)
                For Each anItem As String In itemNames
                    .Items.Add(anItem)
                Next
                searchString = gPrefs.UserPrefRead("WebReports", "HeaderColor", False)
                If searchString.Length = 0 Then
                    ' Falls back to "Silver" when no preference is saved or the saved colour is
                    ' not one of the six offered.
                    searchString = "Silver"
                Else
                    If Not .Items.Contains(searchString) Then searchString = "Silver"
                End If
                .Text = searchString
                itemNames = Nothing
            End With
#End Region
#Region "Font Name"
            With cboFont
                .Items.Clear()
                .Sorted = True
                ' The blank entry lets the user clear the font, which ValidateInput then rejects.
                .Items.Add("")
                Dim aSet As ArrayList = gText.ReadFontNames
                For Each aFont As String In aSet
                    .Items.Add(aFont)
                Next
                searchString = gPrefs.UserPrefRead("WebReports", "FontName", False)
                If searchString.Length = 0 Then
                    searchString = "Arial"
                Else
                    If Not .Items.Contains(searchString) Then searchString = "Arial"
                End If
                .Text = searchString
                aSet = Nothing
            End With
#End Region
#Region "Font Size"
            With cboSize
                .Items.Clear()
                ' Sorting stays off so sizes keep numeric order; sorted text would put "10"
                ' through "24" before "8".
                .Sorted = False
                .Items.Add("")
                ' Adds sizes 8 to 24, 17 entries, after the blank one.
                For idx = 8 To 24
                    .Items.Add(idx.ToString)
                Next
                searchString = gPrefs.UserPrefRead("WebReports", "FontSize", False)
                If searchString.Length = 0 Then
                    searchString = "9"
                Else
                    If Not .Items.Contains(searchString) Then searchString = "9"
                End If
                .Text = searchString
            End With
#End Region

            searchString = gPrefs.UserPrefRead("WebReports", "ExcludeSysFields", False)
            ' A missing preference defaults to checked, and any saved value other than "Yes"
            ' unchecks the box.
            If searchString.Length = 0 Then searchString = "Yes"
            chkExcludeSysFlds.Checked = (searchString = "Yes")

            ' widths and formats are set here
            SetDefaultWidthsFormats()

            searchString = gPrefs.UserPrefRead("WebReports", "IncludeColumnHeaders", False)
            If searchString.Length = 0 Then searchString = "Yes"
            chkIncludeHeaders.Checked = (searchString = "Yes")

        Catch ex As Exception
            gLogs.WriteErrorLog("SetupInterface" & vbCrLf & ex.Message, ex.ToString, False)
        Finally
            itemNames = Nothing
        End Try
    End Sub

    Private Sub btnColumns_Click(sender As Object, e As EventArgs) Handles btnColumns.Click
        ' Lets the user recompute widths and formats, for example after toggling the
        ' exclude-system-fields box, which replaces any manual edits.
        SetDefaultWidthsFormats()
    End Sub
    Private Sub SetDefaultWidthsFormats()
        Dim widthList As String = ""
        Dim formatList As String = ""
        Dim excludeSysFld As Boolean = chkExcludeSysFlds.Checked
        Try
            If _thisTbl IsNot Nothing Then
                ' The widths and formats text boxes are replaced only when the calculation returns
                ' True; otherwise the existing text stays.
                If mData.CalculateDefaultWidthsFormats(_thisTbl, widthList, formatList, excludeSysFld) Then
                    txtWidths.Text = widthList
                    txtFormats.Text = formatList
                End If
            End If
        Catch ex As Exception
            gLogs.WriteErrorLog("SetDefaultWidthsFormats" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        TryOKClick()
    End Sub
    Private Sub SaveSettings()
        Dim newVal As String = ""
        Try
            newVal = cboColor.Text
            ' An empty combo text does not overwrite the stored preference, but the two checkbox
            ' values are always saved.
            If newVal.Length > 0 Then gPrefs.UserPrefSave("WebReports", "HeaderColor", newVal, False)

            newVal = cboFont.Text
            If newVal.Length > 0 Then gPrefs.UserPrefSave("WebReports", "FontName", newVal, False)

            newVal = cboSize.Text
            If newVal.Length > 0 Then gPrefs.UserPrefSave("WebReports", "FontSize", newVal, False)

            ' Column widths and formats are not stored here; they reach the caller only through
            ' ShowWebReportSetup's arguments.
            newVal = "No"
            If chkExcludeSysFlds.Checked Then newVal = "Yes"
            gPrefs.UserPrefSave("WebReports", "ExcludeSysFields", newVal, False)

            newVal = "No"
            If chkIncludeHeaders.Checked Then newVal = "Yes"
            gPrefs.UserPrefSave("WebReports", "IncludeColumnHeaders", newVal, False)

        Catch ex As Exception
            gLogs.WriteErrorLog("SetupInterface" & vbCrLf & ex.Message, ex.ToString, False)
        End Try
    End Sub
    Private Sub TryOKClick()
        Try
            If ValidateInput() Then
                ' The closing flag is set before DialogResult, since assigning DialogResult ends
                ' ShowDialog.
                _isClosing = True
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        ' Errors are ignored so Cancel always sets the flag and closes the dialog.
        On Error Resume Next
        _isClosing = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    Private Function ValidateInput() As Boolean
        Dim answer As Boolean = False
        Try
            ' Checks run in order, color, then font, then size, and the first empty one shows a
            ' message, moves focus to that control and returns False, leaving the dialog open.
            If cboColor.Text.Length = 0 Then
                MessageBox.Show("Please choose the Header color.", "No Item Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                cboColor.Select()
                Return answer
            End If
            If cboFont.Text.Length = 0 Then
                MessageBox.Show("Please choose the Font Name.", "No Item Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                cboFont.Select()
                Return answer
            End If
            If cboSize.Text.Length = 0 Then
                MessageBox.Show("Please choose the Font Size.", "No Item Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                cboSize.Select()
                Return answer
            End If
            ' Preferences are written only once every check passes, so they are saved before the
            ' dialog returns OK.
            SaveSettings()
            answer = True
        Catch ex As Exception
            answer = False
            gLogs.WriteErrorLog("ValidateInput" & vbCrLf & ex.Message, ex.ToString, False)
        End Try
        Return answer
    End Function
End Class
