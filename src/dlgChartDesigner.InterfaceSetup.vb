' Fills the chart designer's option lists, classifies the source table's columns for the field
' pickers, mirrors some picker choices into fields, and restores default formatting.
' SetupInterface loads fixed choices into combo boxes. SetupFieldTypes sorts each non-system
' column into text, date or number lists, and those lists feed the series, value, filter and sort
' controls. Summary_Type changes rebuild the value checklist from the same lists, so
' SetupFieldTypes must run first. SetDefaultPropertyValues writes preset values into the controls
' and can copy them into _chartDesign, which the Reset button then applies. Errors are logged
' through gLogs and not rethrown.
Partial Friend Class dlgChartDesigner
    Inherits baseDlg

    'recent selections

    '************************************************************************************************************
    '*   Initialization
    '************************************************************************************************************

    Private Sub SetupInterface()
        ' choiceList is reused for each pipe-delimited option set, and each Split result replaces
        ' the previous array, so the Nothing assignments between uses do not affect any items
        ' already added.
        Dim choiceList() As String = Nothing
        Dim i As Integer = 0
        Try
            'hide font panel until called
            pnlFonts.Visible = False

            'get master list of chartTypes
            LoadChartTypes()
            ' Value_Fields stays unsorted, so its fields appear in the order SetupFieldTypes and
            ' the summary handler add them: grouped by type rather than alphabetically.
            Value_Fields.Sorted = False

            'load field position choices
            With Sort_Order_1
                .Items.Clear()
                .Sorted = False
                ' The blank first item lets the user choose no value. Every combo filled in this
                ' method starts with one.
                .Items.Add("")
                .Items.Add("Ascending")
                .Items.Add("Descending")
            End With

            ' Summary_Type_SelectedValueChanged compares these exact texts (SUM, AVERAGE, COUNT,
            ' VALUE), so renaming one here changes which fields the value checklist offers.
            With Summary_Type
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                .Items.Add("SUM")
                .Items.Add("AVERAGE")
                .Items.Add("COUNT")
                .Items.Add("VALUE")
            End With


            'conversion from fonts collection to combo box
            Dim listOfFonts As ArrayList = gText.ReadFontNames()
            With cboFontName
                .Items.Clear()
                ' Because the list is sorted, font names from gText.ReadFontNames appear
                ' alphabetically, and the blank entry sorts to the top.
                .Sorted = True
                .Items.Add("")

                'this creates a loop write each font to the combo
                For Each fnt As String In listOfFonts
                    .Items.Add(fnt)
                Next
            End With

            With cboFontSize
                .Items.Clear()
                .Sorted = False
                .Items.Add("")           'default to default size

                ' This gives sizes 9 through 60, which is 52 entries after the blank.
                For i = 9 To 60
                    .Items.Add(i.ToString)
                Next
            End With


            ' Split on the pipe character turns the literal into one display choice per segment,
            ' in the order written, since Sorted is False.
            choiceList = "Top Left|Top Center|Top Right|Bottom Left|Bottom Center|Bottom Right|Left Center|Right Center".Split("|")
            With Legend_Location        'Chart_Legend_Location
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                For Each choice In choiceList
                    .Items.Add(choice)
                Next
            End With

            choiceList = Nothing
            choiceList = "1 Column, Multiple Rows|Multiple Columns, 1 Row|Multiple Columns & Rows".Split("|")
            With Legend_Alignment
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                For Each choice In choiceList
                    .Items.Add(choice)
                Next
            End With

            choiceList = Nothing
            choiceList = "Default|Cylinder|Emboss|Wedge".Split("|")
            With Bar_Column_Style
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                For Each choice In choiceList
                    .Items.Add(choice)
                Next
            End With

            choiceList = Nothing
            With Bar_Column_Width
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                ' Step 2 yields 2, 4 … 60, which is 30 widths. The default "24" set in
                ' SetDefaultPropertyValues is one of them.
                For i = 2 To 60 Step 2
                    .Items.Add(i.ToString)
                Next
            End With

            choiceList = "Text|Date|Number-0|Number-1|Number-2|Currency-0|Currency-2|Percent-0|Percent-1|Percent-2".Split("|")
            With cboFontFormat
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                For Each choice In choiceList
                    .Items.Add(choice)
                Next
            End With

            With Line_Width
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                ' Line widths run from 1 to 60, and the default "12" falls within this range.
                For i = 1 To 60
                    .Items.Add(i.ToString)
                Next
            End With

            choiceList = "Solid|Dash|Dash-Dot|Dash-Dot-Dot|Dot".Split("|")
            With Line_Border_Style
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                For Each choice In choiceList
                    .Items.Add(choice)
                Next
            End With

            choiceList = Nothing
            choiceList = "Default|Concave".Split("|")
            With Pie_Style
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                For Each choice In choiceList
                    .Items.Add(choice)
                Next
            End With

            choiceList = Nothing
            choiceList = "Inside|Outside|Disabled".Split("|")
            With Pie_Label_Location
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                For Each choice In choiceList
                    .Items.Add(choice)
                Next
            End With

            choiceList = Nothing
            With Pie_Horizontal_LineSize
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                For i = 1 To 60
                    .Items.Add(i.ToString)
                Next
            End With

            choiceList = "None|Diamond|Circle|Cross|Square|Star10|Star4|Star5|Star6|Triangle".Split("|")
            With Point_Marker_Style
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                For Each choice In choiceList
                    .Items.Add(choice)
                Next
            End With

            choiceList = Nothing
            With Point_Marker_Size
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                ' Marker sizes run 10, 12 … 100, which is 46 entries. The default "12" is the
                ' second one.
                For i = 10 To 100 Step 2
                    .Items.Add(i.ToString)
                Next
            End With

            choiceList = "Berry|Bright|Bright Pastel|Chocolate|Earth Tones|Excel|Fire|Grayscale|Light|None|Pastel|Sea Green|Semi Transparent".Split("|")
            With Chart_Color_Palette
                .Items.Clear()
                ' This list is sorted, so the palette names show alphabetically whatever order the
                ' literal uses. The default "Berry" is among them.
                .Sorted = True
                .Items.Add("")
                For Each choice In choiceList
                    .Items.Add(choice)
                Next
            End With

            choiceList = Nothing
            choiceList = "None|Center|LeftRight|TopBottom|DiagonalLeft|DiagonalRight|HorizontalCenter|VerticalCenter".Split("|")
            With Chart_Color_Gradient
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                For Each choice In choiceList
                    .Items.Add(choice)
                Next
            End With

            choiceList = Nothing
            With Stripline_Offset
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                ' Offsets run 5 to 95 in steps of 5, which is 19 entries. The default "50" is in
                ' the list.
                For i = 5 To 95 Step 5
                    .Items.Add(i.ToString)
                Next
            End With

            Dim num As Double = 0.0
            With Stripline_Width
                .Items.Clear()
                .Sorted = False
                .Items.Add("")
                ' Starting at 0.25 with a post-test loop, the first value is always added. Adding
                ' 0.25 each pass reaches exactly 10.0, because quarters are exact in binary, so 40
                ' entries are added.
                num = 0.25

                Do
                    ' FormatNumber with 2 digits gives texts like "0.25" and "1.00". That "1.00"
                    ' form matches the default written by SetDefaultPropertyValues.
                    Dim txt As String = FormatNumber(num, 2)
                    .Items.Add(txt)
                    num += 0.25
                Loop While num <= 10.0
            End With

            ' This runs only after every list is filled, so the width step works on the final
            ' items.
            SetComboListWidths()

        Catch ex As Exception
            ' An exception is logged and swallowed, so any control after the failing step is left
            ' unfilled.
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The three field lists are created only when they are Nothing and are not cleared here, so
    ''' each call appends the table's columns to what earlier calls added.
    ''' </summary>
    Private Sub SetupFieldTypes(ByRef sourceDataTbl As DataTable)
        ' SystemFields is pipe-delimited. A column is skipped only when its name exactly equals
        ' one of the entries.
        Dim systemflds() As String = SystemFields.Split("|")
        Dim i As Integer = 0
        Try
            'flds org
            If _textFldList Is Nothing Then _textFldList = New List(Of String)
            If _dateFldList Is Nothing Then _dateFldList = New List(Of String)
            If _numFldList Is Nothing Then _numFldList = New List(Of String)

            ' When the table is Nothing, the four controls below are still cleared and refilled
            ' from whatever the lists already hold.
            If Not sourceDataTbl Is Nothing Then
                For i = 0 To sourceDataTbl.Columns.Count - 1
                    Dim fld As String = sourceDataTbl.Columns(i).ColumnName
                    If Not systemflds.Contains(fld) Then
                        ' DataType.ToString gives the .NET type name, such as "System.Int32",
                        ' which TranslateSystemTypeToCustom maps to a FLDTYPE constant. A column
                        ' whose mapped type matches none of the cases goes into no list and so
                        ' appears in no picker.
                        Dim couldBeType As String = sourceDataTbl.Columns(i).DataType.ToString
                        couldBeType = TranslateSystemTypeToCustom(couldBeType, False)
                        Select Case couldBeType
                            Case FLDTYPE_BIGINT, FLDTYPE_INT, FLDTYPE_NUMERIC
                                _numFldList.Add(fld)    'numbers
                            Case FLDTYPE_DATE
                                _dateFldList.Add(fld)   'dates
                            Case FLDTYPE_VARCHAR
                                _textFldList.Add(fld)   'text

                        End Select
                    End If
                Next
            End If

            'classification field
            With Series_Field_1
                .Items.Clear()
                ' Sorted is True here, so the text, date and number groups added below end up
                ' mixed alphabetically.
                .Sorted = True
                .Enabled = True

                .Items.Add("")

                For i = 0 To _textFldList.Count - 1
                    .Items.Add(_textFldList(i))
                Next

                For i = 0 To _dateFldList.Count - 1
                    .Items.Add(_dateFldList(i))
                Next

                For i = 0 To _numFldList.Count - 1
                    .Items.Add(_numFldList(i))
                Next

            End With

            'value field - a checkbox list can be 0-n # of fields
            With Value_Fields
                .Items.Clear()
                ' The checklist has no blank item, because the user checks any number of fields,
                ' including none. Leaving Sorted off keeps the text, date, number grouping.
                .Sorted = False
                .Enabled = True
                ' CheckOnClick makes a single click toggle the check box instead of first
                ' selecting the row.
                .CheckOnClick = True


                For i = 0 To _textFldList.Count - 1
                    .Items.Add(_textFldList(i))
                Next

                For i = 0 To _dateFldList.Count - 1
                    .Items.Add(_dateFldList(i))
                Next

                For i = 0 To _numFldList.Count - 1
                    .Items.Add(_numFldList(i))
                Next

            End With

            'filters - baseline filter criteria - values used to filter the data
            With Filter_Field_1
                .Items.Clear()
                ' Like the series and sort pickers, the filter picker lists every classified field
                ' alphabetically, with a blank to mean no filter.
                .Sorted = True
                .Enabled = True
                .Items.Add("")
                For i = 0 To _textFldList.Count - 1
                    .Items.Add(_textFldList(i))
                Next

                For i = 0 To _dateFldList.Count - 1
                    .Items.Add(_dateFldList(i))
                Next

                For i = 0 To _numFldList.Count - 1
                    .Items.Add(_numFldList(i))
                Next
            End With


            'sort field 1
            With Sort_Field_1
                .Items.Clear()
                .Sorted = True
                .Enabled = True

                .Items.Add("")

                For i = 0 To _textFldList.Count - 1
                    .Items.Add(_textFldList(i))
                Next

                For i = 0 To _dateFldList.Count - 1
                    .Items.Add(_dateFldList(i))
                Next

                For i = 0 To _numFldList.Count - 1
                    .Items.Add(_numFldList(i))
                Next
            End With

            SetComboListWidths()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            systemflds = Nothing
        End Try
    End Sub

    Private Sub SetComboListWidths()
        Try
            ' Only combos that are direct children of pnlProps1 are reached. Combos inside nested
            ' containers or on other panels keep their widths.
            For Each ctl As Control In pnlProps1.Controls
                If TypeOf ctl Is ComboBox Then
                    ComboboxSetDropDownWidth(CType(ctl, ComboBox))
                End If
            Next

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The copy happens only when the list closes. Text changed by typing, or set in code as
    ''' SetDefaultPropertyValues does, does not reach these fields.
    ''' </summary>
    Private Sub Series_Field_1_DropDownClosed(sender As Object, e As EventArgs) Handles Series_Field_1.DropDownClosed
        'copy text value to occasionally needed/masked variable
        _seriesField1 = Series_Field_1.Text
    End Sub

    Private Sub Sort_Field_1_DropDownClosed(sender As Object, e As EventArgs) Handles Sort_Field_1.DropDownClosed
        _sortField1 = Sort_Field_1.Text
    End Sub

    Private Sub Sort_Order_1_DropDownClosed(sender As Object, e As EventArgs) Handles Sort_Order_1.DropDownClosed
        _sortOrder1 = Sort_Order_1.Text
    End Sub

    Private Sub Filter_Field_1_DropDownClosed(sender As Object, e As EventArgs) Handles Filter_Field_1.DropDownClosed
        _filterField1 = Filter_Field_1.Text
    End Sub

    ''' <summary>
    ''' Rebuilds Value_Fields with the field kinds that suit the chosen summary and re-checks names
    ''' that survive. For example, a checked text field "Region" under COUNT disappears when SUM is
    ''' chosen, and it returns unchecked if COUNT is chosen again.
    ''' </summary>
    Private Sub Summary_Type_SelectedValueChanged(sender As Object, e As EventArgs) Handles Summary_Type.SelectedValueChanged
        Dim smryType As String = Summary_Type.Text                'get selection for smryType
        Dim aryChecked As New List(Of String)       'make cumulative failure points smaller blocks
        Dim i As Integer = 0
        Try
            'xfer any checked items to holding area
            With Value_Fields           'make 1 problem point easy to locate
                ' Checked names are captured before Items.Clear, which would otherwise discard
                ' them.
                For i = 0 To .CheckedItems.Count - 1
                    aryChecked.Add(.CheckedItems(i).ToString)
                Next

                'clear checklist fields
                .Items.Clear()
                .Sorted = False
                .Enabled = True

                ' SUM and VALUE list number fields only; AVG or AVERAGE add date fields; COUNT
                ' adds text fields as well. A blank or any other summary text leaves the checklist
                ' empty.
                If smryType = "SUM" OrElse smryType = "VALUE" Then
                    For Each fld As String In _numFldList
                        .Items.Add(fld)
                    Next

                ElseIf smryType = "AVG" OrElse smryType = "AVERAGE" Then
                    For Each fld As String In _numFldList
                        .Items.Add(fld)
                    Next

                    For Each fld As String In _dateFldList
                        .Items.Add(fld)
                    Next

                ElseIf smryType = "COUNT" Then
                    For Each fld As String In _numFldList
                        .Items.Add(fld)
                    Next

                    For Each fld As String In _dateFldList
                        .Items.Add(fld)
                    Next

                    For Each fld As String In _textFldList
                        .Items.Add(fld)
                    Next
                Else
                    'nm - nothing needed
                End If

                'recheck any fields that had been flagged
                If aryChecked.Count > 0 Then
                    ' Matching is by item text, so if two lists hold the same name, both copies
                    ' are checked.
                    For i = 0 To .Items.Count - 1
                        If aryChecked.Contains(.Items(i).ToString) Then
                            .SetItemChecked(i, True)
                        End If
                    Next
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            aryChecked = Nothing
        End Try
    End Sub

    Private Sub btnReset_Click(sender As Object, e As EventArgs) Handles btnReset.Click
        ' With Resume Next, an error in the defaults or in applying the design is skipped, and the
        ' following statement runs anyway.
        On Error Resume Next

        'reset form values back to defaults
        If MessageBox.Show("Do you want to reset all formatting options to the Defaults?", "Clear Current Settings?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            ' Passing True copies the reset controls into _chartDesign before it is applied.
            ' Passing False keeps the sort, filter, show-filter and title settings the user
            ' already chose.
            SetDefaultPropertyValues(True, False)

            ApplyDesignToChart(_chartDesign)

        End If
    End Sub

    ''' <summary>
    ''' A call with no arguments also resets the sort, filter and title values but leaves
    ''' _chartDesign unchanged.
    ''' </summary>
    Private Sub SetDefaultPropertyValues(Optional copyToChartDesign As Boolean = False, Optional clearTitlesAndFields As Boolean = True)
        Try
            'defaults
            Chart_Type.Text = "Column"
            ' "COUNT", "Berry" and "None" match items loaded by SetupInterface.
            Summary_Type.Text = "COUNT"
            Chart_Color_Palette.Text = "Berry"
            Chart_Color_Gradient.Text = "None"


            If clearTitlesAndFields = True Then
                Sort_Field_1.Text = ""
                Sort_Order_1.Text = ""
                Filter_Field_1.Text = ""
                Show_Filter.Checked = True
            End If

            ' Each font field and its sample label share one new Font object. The title defaults
            ' to 14pt bold Arial, and the other text samples to 10pt regular Arial.
            _lblFontX = New Drawing.Font("Arial", 10, Drawing.FontStyle.Regular)
            Font_Name_X.Font = _lblFontX
            Font_Name_X.ForeColor = Color.Black

            _lblFontY = New Drawing.Font("Arial", 10, Drawing.FontStyle.Regular)
            Font_Name_Y.Font = _lblFontY
            Font_Name_Y.ForeColor = Color.Black

            _titleFont = New Drawing.Font("Arial", 14, Drawing.FontStyle.Bold)
            Legend_Title_Font_Name.Font = _titleFont
            Legend_Title_Font_Name.ForeColor = Color.Black

            _legendFont = New Drawing.Font("Arial", 10, Drawing.FontStyle.Regular)
            Legend_Font_Name.Font = _legendFont
            Legend_Font_Name.ForeColor = Color.Black

            _lblFontData = New Drawing.Font("Arial", 10, Drawing.FontStyle.Regular)
            Data_Font_Name.Font = _lblFontData
            Data_Font_Name.ForeColor = Color.Black

            _lblXYFont = New Drawing.Font("Arial", 10, Drawing.FontStyle.Regular)
            LblXY_Font_Name.Font = _lblXYFont
            LblXY_Font_Name.ForeColor = Color.Black


            If clearTitlesAndFields = True Then
                Chart_Title.Text = "New Chart"
            End If


            ' Where SetupInterface fills these lists, each default text matches one of its
            ' entries, for example "24" among the even bar widths and "1.00" in the quarter-step
            ' stripline widths.
            Legend_Location.Text = "Top Center"
            Legend_Alignment.Text = "Multiple Columns & Rows"
            Bar_Column_Style.Text = "Cylinder"
            Bar_Column_Width.Text = "24"
            Label_Format_X.Text = "Text"
            Label_Format_Y.Text = "Text"
            Data_Font_Format.Text = "Text"
            Pie_Style.Text = "Default"
            Pie_Label_Location.Text = "Outside"
            Pie_Horizontal_LineSize.Text = "12"
            Point_Marker_Size.Text = "12"
            Point_Marker_Style.Text = "Diamond"
            Include_Stripline.Checked = False
            Stripline_Color.ForeColor = Color.Black
            Stripline_Offset.Text = "50"
            Stripline_Width.Text = "1.00"
            Line_Border_Style.Text = "Solid"
            Line_Width.Text = "12"

            If copyToChartDesign Then
                ' This runs last so that PropertyValuesRead sees every default written above.
                _chartDesign = PropertyValuesRead()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub


End Class
