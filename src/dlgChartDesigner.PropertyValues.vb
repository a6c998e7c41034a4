' Turns the property controls on pnlProps1 into a sorted text of "Name = value" lines, and puts
' such a text back onto those controls and the dialog's font fields, so a chart design can be
' written out and later restored. PropertyValuesRead walks the panel and copies each font label's
' font and colour into the underscore fields. It emits one setting per value, then sorts the
' settings and joins them with CR LF. PropertyValuesApply splits that text, finds each control by
' name and sets it, then calls SetupFontProperties once at the end. OK accepts the dialog only
' when _chartDesign is not empty, while Cancel empties _chartDesign before closing.
Partial Class dlgChartDesigner
    Inherits baseDlg

    ''' <summary>
    ''' Builds the design text from the current panel state and, along the way, refreshes the font
    ''' name, size, bold, italic and colour fields from the six font labels. Returns sorted lines
    ''' joined by CR LF; on an exception the error is logged and the partly built text is returned
    ''' as it stands.
    ''' </summary>
    Private Function PropertyValuesRead() As String
        Dim chartDesign = ""

        Try

            ' Only the panel's direct child controls are visited; each one contributes at most one
            ' propLine, which may hold several pipe-separated settings.
            For Each ctrl As Windows.Forms.Control In Me.pnlProps1.Controls
                Dim propLine = ""
                Dim propName = ctrl.Name

                ' Select Case True takes the first branch whose TypeOf test holds, so each control
                ' is handled by exactly one branch.
                Select Case True
                    Case TypeOf ctrl Is Label
                        ' Bold and italic are written as Yes or No, the same words the CheckBox
                        ' branch writes and PropertyValuesApply tests for.
                        Dim fntBold = "No"
                        Dim fntItalic = "No"
                        If ctrl.Font.Bold Then fntBold = "Yes"
                        If ctrl.Font.Italic Then fntItalic = "Yes"
                        ' A label is matched by comparing its Name with each font label's Name; a
                        ' label matching none of them falls to Case Else and writes nothing.
                        Select Case ctrl.Name
                            Case Font_Name_X.Name
                                _fontNameX = Font_Name_X.Font.Name
                                ' Size is a Single turned into text with the current culture, so
                                ' 9.75 becomes "9.75" or "9,75" depending on the culture settings.
                                _fontSizeX = Font_Name_X.Font.Size.ToString()
                                ' The comparison yields a Boolean, so the field is True exactly
                                ' when the label's font is italic.
                                _fontItalicX = fntItalic = "Yes"
                                _fontBoldX = fntBold = "Yes"
                                _fontColorX = Font_Name_X.ForeColor
                                ' One label yields five settings in a single propLine, e.g.
                                ' Font_Name_X = <name>|Font_Size_X = 10|Font_Bold_X =
                                ' Yes|Font_Italic_X = No|Font_Color_X = -16777216 for opaque
                                ' black; the later split on the pipe turns them into separate
                                ' lines.
                                propLine = "Font_Name_X = " & _fontNameX & "|Font_Size_X = " & _fontSizeX & "|Font_Bold_X = " & fntBold & "|Font_Italic_X = " & fntItalic & "|Font_Color_X = " & _fontColorX.ToArgb().ToString()

                            Case Font_Name_Y.Name
                                _fontNameY = Font_Name_Y.Font.Name
                                _fontSizeY = Font_Name_Y.Font.Size.ToString()
                                _fontItalicY = fntItalic = "Yes"
                                _fontBoldY = fntBold = "Yes"
                                _fontColorY = Font_Name_Y.ForeColor
                                propLine = "Font_Name_Y = " & _fontNameY & "|Font_Size_Y = " & _fontSizeY & "|Font_Bold_Y = " & fntBold & "|Font_Italic_Y = " & fntItalic & "|Font_Color_Y = " & _fontColorY.ToArgb().ToString()

                            Case Legend_Title_Font_Name.Name
                                _legendTitleFontName = Legend_Title_Font_Name.Font.Name
                                _legendTitleFontSize = Legend_Title_Font_Name.Font.Size.ToString()
                                _legendTitleFontItalic = fntItalic = "Yes"
                                _legendTitleFontBold = fntBold = "Yes"
                                ' The colour is kept in _titleFontColor and is read back in
                                ' PropertyValuesApply under the key Legend_Title_Font_Color.
                                _titleFontColor = Legend_Title_Font_Name.ForeColor
                                propLine = "Legend_Title_Font_Name = " & _legendTitleFontName & "|Legend_Title_Font_Size = " & _legendTitleFontSize & "|Legend_Title_Font_Bold = " & fntBold & "|Legend_Title_Font_Italic = " & fntItalic & "|Legend_Title_Font_Color = " & _titleFontColor.ToArgb().ToString()

                            Case Legend_Font_Name.Name
                                _legendFontName = Legend_Font_Name.Font.Name
                                _legendFontSize = Legend_Font_Name.Font.Size.ToString()
                                _legendFontItalic = fntItalic = "Yes"
                                _legendFontBold = fntBold = "Yes"
                                _legendColor = Legend_Font_Name.ForeColor
                                propLine = "Legend_Font_Name = " & _legendFontName & "|Legend_Font_Size = " & _legendFontSize & "|Legend_Font_Bold = " & fntBold & "|Legend_Font_Italic = " & fntItalic & "|Legend_Font_Color = " & _legendColor.ToArgb().ToString()

                            Case Data_Font_Name.Name
                                _dataFontName = Data_Font_Name.Font.Name
                                _dataFontSize = Data_Font_Name.Font.Size.ToString()
                                _dataFontItalic = fntItalic = "Yes"
                                _dataFontBold = fntBold = "Yes"
                                _dataColor = Data_Font_Name.ForeColor
                                propLine = "Data_Font_Name = " & _dataFontName & "|Data_Font_Size = " & _dataFontSize & "|Data_Font_Bold = " & fntBold & "|Data_Font_Italic = " & fntItalic & "|Data_Font_Color = " & _dataColor.ToArgb().ToString()

                            Case LblXY_Font_Name.Name
                                _lblXYFontName = LblXY_Font_Name.Font.Name
                                _lblXYFontSize = LblXY_Font_Name.Font.Size.ToString()
                                _lblXYFontItalic = fntItalic = "Yes"
                                _lblXYFontBold = fntBold = "Yes"
                                _lblXYColor = LblXY_Font_Name.ForeColor
                                propLine = "LblXY_Font_Name = " & _lblXYFontName & "|LblXY_Font_Size = " & _lblXYFontSize & "|LblXY_Font_Bold = " & fntBold & "|LblXY_Font_Italic = " & fntItalic & "|LblXY_Font_Color = " & _lblXYColor.ToArgb().ToString()

                            Case Else

                        End Select

                    Case TypeOf (ctrl) Is TextBox
                        ' The text is written as it is, so an empty box gives a line ending in " =
                        ' ".
                        propLine = propName & " = " & ctrl.Text

                    Case TypeOf (ctrl) Is ComboBox
                        propLine = propName & " = " & ctrl.Text

                    Case TypeOf (ctrl) Is CheckBox
                        ' Starts from No and switches to Yes only when checked, so a CheckBox
                        ' always writes one of the two values.
                        propLine = propName & " = No"
                        Dim chk = DirectCast(ctrl, CheckBox)
                        If chk.Checked Then propLine = propName & " = Yes"

                    Case TypeOf (ctrl) Is CheckedListBox
                        Dim chkList = DirectCast(ctrl, CheckedListBox)
                        Dim itemCount = 0
                        With chkList
                            ' Checked entries are joined with ";" using each item's ToString, in
                            ' CheckedItems order; with nothing checked the value stays empty.
                            If .CheckedItems.Count > 0 Then
                                For itemCount = 0 To .CheckedItems.Count - 1
                                    propLine &= .CheckedItems(itemCount).ToString() & ";"
                                Next
                                ' Drops the separator left after the last entry: checked A and B
                                ' give "A;B;" and then "A;B".
                                propLine = propLine.TrimEnd(";")
                            End If
                        End With
                        ' The line is written even when nothing is checked, giving "Name = " with
                        ' an empty value.
                        propLine = propName & " = " & propLine

                    Case Else

                End Select

                ' Labels with other names and control types not listed leave propLine empty and add
                ' nothing to the design.
                If propLine.Length > 0 Then
                    ' Each setting is followed by a pipe as separator; the one after the last
                    ' setting is removed below.
                    chartDesign &= propLine & "|"
                End If

            Next

            ' Without this trim, the split below would produce an empty element that the sort
            ' would place first.
            chartDesign = chartDesign.TrimEnd("|")


            Dim items = chartDesign.Split("|")
            ' Sorting the individual settings makes the output order independent of the panel's
            ' control order, so the same design always gives the same text.
            Array.Sort(items)
            chartDesign = String.Join("|", items)
            items = Nothing

            ' Pipes become CR LF only after sorting, so each setting ends up on its own line.
            chartDesign = chartDesign.Replace("|", vbCrLf)

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try


        Return chartDesign

    End Function

    ''' <summary>
    ''' Parses a design text of "Name = value" lines and pushes each value onto the pnlProps1
    ''' control of that name, or into the matching font field when that control is a Label. Returns
    ''' True unless an exception is raised; then the error is logged and False is returned, while
    ''' lines applied before the failure stay applied.
    ''' </summary>
    Private Function PropertyValuesApply(chartDesign As String) As Boolean
        'Place values on form
        PropertyValuesApply = True
        Dim strArr() As String = Nothing

        Try
            ' An empty text skips parsing but still reaches SetupFontProperties below; a Nothing
            ' argument raises an exception here and yields False.
            If chartDesign.Length > 0 Then
                strArr = chartDesign.Split(vbCrLf)
                Dim count = strArr.GetUpperBound(0)
                For i = 0 To count
                    ' Removing stray line feeds and trimming makes each line compare alike,
                    ' however the CR LF pairs were split apart.
                    Dim line = strArr(i).Replace(vbLf, "").Trim()
                    ' Lines without " = " are ignored. Because of the Trim, a saved empty value
                    ' such as "Name = " becomes "Name =" and is skipped as well, leaving that
                    ' control unchanged.
                    If line.Contains(" = ") Then
                        ' The name is everything before the first " = " and the value is
                        ' everything after it, so a value may itself contain " = ". For
                        ' "Font_Size_X = 10" the name is Font_Size_X and the value is 10.
                        Dim propName As String = line.Substring(0, line.IndexOf(" = ")).Trim()
                        If propName.Length > 0 Then
                            Dim propValue As String = line.Substring(line.IndexOf(" = ") + 3).Trim
                            ' The panel's controls are looked up by name; a name with no matching
                            ' control gives Nothing and the line is ignored.
                            Dim ctrl = pnlProps1.Controls(propName)
                            If ctrl IsNot Nothing Then
                                Select Case True
                                    ' Font settings are taken only when the named control is a
                                    ' Label, and they go into fields rather than onto the label
                                    ' itself; SetupFontProperties is called once after all lines
                                    ' are read.
                                    Case TypeOf ctrl Is Label
                                        Select Case ctrl.Name
                                            Case "Font_Name_X"
                                                _fontNameX = propValue
                                            Case "Font_Size_X"
                                                _fontSizeX = propValue
                                            Case "Font_Bold_X"
                                                _fontBoldX = propValue
                                            Case "Font_Italic_X"
                                                _fontItalicX = propValue
                                            Case "Font_Color_X"
                                                ' The colour falls back to black unless the value is
                                                ' numeric; a saved ToArgb value such as -16777216 is
                                                ' turned back into opaque black by Color.FromArgb.
                                                _fontColorX = Color.Black
                                                If IsNumeric(propValue) Then _fontColorX = Color.FromArgb(propValue)

                                            Case "Font_Name_Y"
                                                _fontNameY = propValue
                                            Case "Font_Size_Y"
                                                _fontSizeY = propValue
                                            Case "Font_Bold_Y"
                                                _fontBoldY = propValue
                                            Case "Font_Italic_Y"
                                                _fontItalicY = propValue
                                            Case "Font_Color_Y"
                                                _fontColorY = Color.Black
                                                If IsNumeric(propValue) Then _fontColorY = Color.FromArgb(propValue)

                                            Case "Legend_Title_Font_Name"
                                                _legendTitleFontName = propValue
                                            Case "Legend_Title_Font_Size"
                                                _legendTitleFontSize = propValue
                                            Case "Legend_Title_Font_Bold"
                                                _legendTitleFontBold = propValue
                                            Case "Legend_Title_Font_Italic"
                                                _legendTitleFontItalic = propValue
                                            Case "Legend_Title_Font_Color"
                                                _titleFontColor = Color.Black
                                                If IsNumeric(propValue) Then _titleFontColor = Color.FromArgb(propValue)

                                            Case "Legend_Font_Name"
                                                _legendFontName = propValue
                                            Case "Legend_Font_Color"
                                                _legendColor = Color.Black
                                                If IsNumeric(propValue) Then _legendColor = Color.FromArgb(propValue)

                                            Case "Data_Font_Name"
                                                _dataFontName = propValue
                                            Case "Data_Title_Font_Size"
                                                _dataFontSize = propValue
                                            Case "Data_Title_Font_Bold"
                                                _dataFontBold = propValue
                                            Case "Data_Title_Font_Italic"
                                                _dataFontItalic = propValue
                                            Case "Data_Font_Color"
                                                _dataColor = Color.Black
                                                If IsNumeric(propValue) Then _dataColor = Color.FromArgb(propValue)

                                            Case "LblXY_Font_Name"
                                                _lblXYFontName = propValue
                                            Case "LblXY_Font_Size"
                                                _lblXYFontSize = propValue
                                            Case "LblXY_Font_Bold"
                                                _lblXYFontBold = propValue
                                            Case "LblXY_Font_Italic"
                                                _lblXYFontItalic = propValue
                                            Case "LblXY_Font_Color"
                                                _lblXYColor = Color.Black
                                                If IsNumeric(propValue) Then _lblXYColor = Color.FromArgb(propValue)

                                            Case Else
                                        End Select
                                    Case TypeOf (ctrl) Is TextBox
                                        ' Text boxes take the value verbatim.
                                        ctrl.Text = propValue

                                    Case TypeOf (ctrl) Is ComboBox
                                        Dim cbo = DirectCast(ctrl, ComboBox)
                                        ' A value not yet in the list is added first, so the saved
                                        ' text can be shown even when it is not one of the
                                        ' existing entries.
                                        If Not cbo.Items.Contains(propValue) Then cbo.Items.Add(propValue)
                                        cbo.Text = propValue

                                    Case TypeOf (ctrl) Is CheckBox
                                        Dim chk = DirectCast(ctrl, CheckBox)
                                        ' Only the exact text Yes checks the box; any other value,
                                        ' including lower-case yes, unchecks it.
                                        chk.Checked = (propValue = "Yes")

                                    Case TypeOf (ctrl) Is CheckedListBox
                                        Dim chkList = DirectCast(ctrl, CheckedListBox)
                                        Dim itemCount = 0
                                        ' An empty value leaves the list's items and check states
                                        ' untouched.
                                        If propValue.Length > 0 Then
                                            Dim checkedItems = propValue.Split(";")
                                            With chkList
                                                ' For a list that is not Sorted, the items are
                                                ' rebuilt as strings with the saved checked entries
                                                ' moved to the top in their saved order; a Sorted
                                                ' list keeps its own order.
                                                If Not chkList.Sorted Then
                                                    Dim ictr = 0
                                                    Dim lstSort As New List(Of String)
                                                    For itemCount = 0 To .Items.Count - 1
                                                        lstSort.Add(.Items(itemCount).ToString)
                                                    Next
                                                    ' Walking the saved entries from last to first and
                                                    ' inserting each at the front leaves them in saved
                                                    ' order: items A,B,C,D with value C;A become A,B,C,D
                                                    ' and then C,A,B,D. Saved entries that are not among
                                                    ' the items are skipped.
                                                    For ictr = checkedItems.GetUpperBound(0) To 0 Step -1
                                                        Dim chItem = checkedItems(ictr)
                                                        If lstSort.Contains(chItem) Then
                                                            lstSort.Remove(chItem)
                                                            lstSort.Insert(0, chItem)
                                                        End If
                                                    Next
                                                    ' Clearing and re-adding replaces the original item
                                                    ' objects with their ToString text.
                                                    .Items.Clear()
                                                    For ictr = 0 To lstSort.Count - 1
                                                        .Items.Add(lstSort(ictr))
                                                    Next

                                                    lstSort = Nothing
                                                End If
                                                'Set Check Status
                                                For itemCount = 0 To .Items.Count - 1
                                                    ' Every item is checked exactly when its text
                                                    ' appears among the saved entries, so items not
                                                    ' named are unchecked; the match is exact and
                                                    ' case-sensitive.
                                                    Dim isPresent = checkedItems.Contains(.Items(itemCount).ToString)
                                                    .SetItemChecked(itemCount, isPresent)
                                                Next
                                            End With
                                            checkedItems = Nothing
                                        End If

                                    Case Else
                                End Select
                            End If
                        End If
                    End If
                Next
            End If

            ' Runs once after all lines, and also when the text was empty, so it sees every font
            ' field set above.
            Call SetupFontProperties()

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
            PropertyValuesApply = False
        Finally
            strArr = Nothing
        End Try

    End Function

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        ' Cancel empties _chartDesign, so a cancelled dialog leaves no design text behind; setting
        ' DialogResult closes a form shown modally.
        _chartDesign = ""

        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click
        Call TryOKClick()
    End Sub
    ''' <summary>
    ''' Accepts the dialog only when ValidateInput passes, and _isClosing is set before DialogResult
    ''' so it is already True when the form starts closing. Any exception is logged and the dialog
    ''' stays open.
    ''' </summary>
    Private Sub TryOKClick()
        Try
            If ValidateInput() Then
                _isClosing = True
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Passes only when _chartDesign holds text; otherwise the user is told to choose design
    ''' properties and False is returned. An exception, such as _chartDesign being Nothing, is
    ''' logged and also gives False.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        ValidateInput = False

        Try
            If _chartDesign.Length = 0 Then
                Call MessageBox.Show("Please open the Settings and Select the design properties.", "No Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Function
            End If

            ValidateInput = True
        Catch ex As Exception
            ValidateInput = False
            Call gLogs.WriteErrorLog("ValidateInput" & vbCrLf & ex.Message, ex.ToString(), False)
        End Try

    End Function

End Class
