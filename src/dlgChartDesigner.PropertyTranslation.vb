Imports DataReports

Partial Friend Class dlgChartDesigner
    Inherits baseDlg

#Region " Shared Code "

    ''' <summary>
    ''' Reads a design text of "Name = Value" lines into the dialog's fields, then builds the label
    ''' fonts from them. It returns False only if an exception escapes. A null design throws on
    ''' .Length, which means False and no font setup. Names not listed below are ignored, and a name
    ''' that appears twice keeps its last value.
    ''' </summary>
    Public Function PropertyValuesTranslate(ByVal chartDesign As String) As Boolean
        Dim retFlag As Boolean = False
        Dim lines() As String = Nothing
        Dim l As Integer = 0
        Dim p As Integer = 0

        Try
            If chartDesign.Length > 0 Then

                ' Splitting on carriage returns and then removing line feeds handles both CRLF and
                ' CR line breaks. Text that uses only LF breaks is read as one line.
                lines = chartDesign.Split(vbCr)
                For l = 0 To lines.GetUpperBound(0)
                    Dim line As String = lines(l).Replace(vbLf, "").Trim
                    ' The name is the text before the first " = " and the value is everything
                    ' after it. So "Chart_Title = Sales = Q1" gives the title "Sales = Q1". Lines
                    ' without a spaced equals sign are skipped.
                    If line.Contains(" = ") Then
                        Dim propName As String = line.Substring(0, line.IndexOf(" = ")).Trim
                        If propName.Length > 0 Then
                            Dim propValue As String = line.Substring(line.IndexOf(" = ") + 3).Trim

                            Select Case propName
                                Case "Chart_Title" : Me._chartTitle = propValue
                                Case "Chart_Type" : Me._chartTypeName = propValue : Me._chartType = ChartStyleFromText(propValue)
                                ' The list is replaced, not appended to. Empty pieces are kept, so
                                ' "A;;B" gives three entries, the middle one "". An empty value
                                ' leaves the list empty.
                                Case "Value_Fields"
                                    Me._valueFldList = New List(Of String)
                                    If propValue.Length > 0 Then
                                        Dim fields() As String = propValue.Split(";")
                                        For p = 0 To fields.GetUpperBound(0)
                                            Me._valueFldList.Add(fields(p))
                                        Next
                                        fields = Nothing
                                    End If
                                ' Only the exact text "AVERAGE" is shortened to "AVG". Any other
                                ' summary text is kept unchanged.
                                Case "Summary_Type" : Me._summaryType = propValue : If Me._summaryType = "AVERAGE" Then Me._summaryType = "AVG"
                                Case "Show_Filter" : Me._showFilter = propValue = "Yes"
                                Case "Filter_Field_1" : Me._filterField1 = propValue
                                Case "Series_Field_1" : Me._seriesField1 = propValue
                                Case "Sort_Field_1" : Me._sortField1 = propValue
                                ' Only the exact text "Descending" gives "DESC". Anything else,
                                ' including an empty value, gives "ASC".
                                Case "Sort_Order_1" : Me._sortOrder1 = propValue : If Me._sortOrder1 = "Descending" Then Me._sortOrder1 = "DESC" Else Me._sortOrder1 = "ASC"

                                ' An empty name keeps whatever font name the field already held.
                                Case "Font_Name_X" : If propValue.Length > 0 Then Me._fontNameX = propValue
                                ' CInt rounds to the nearest even integer, so "8.5" gives 8 and
                                ' "9.5" gives 10. A numeric value too large for Integer throws,
                                ' which ends parsing and returns False.
                                Case "Font_Size_X" : If propValue.Length > 0 Then If IsNumeric(propValue) Then Me._fontSizeX = CInt(propValue)
                                Case "Font_Bold_X" : Me._fontBoldX = propValue = "Yes"
                                Case "Font_Italic_X" : Me._fontItalicX = propValue = "Yes"
                                ' Colours are stored as signed ARGB integers; for example
                                ' -16777216 is opaque black and -65536 is opaque red. The field is
                                ' reset to black first, so a missing or non-numeric value gives
                                ' black rather than the earlier colour.
                                Case "Font_Color_X" : Me._fontColorX = Color.Black : If IsNumeric(propValue) Then Me._fontColorX = Color.FromArgb(CInt(propValue))
                                ' The field holds the translated format string, not the saved
                                ' name. For example "Number-2" is stored as "{0:n2}".
                                Case "Label_Format_X" : Me._fontFormatX = TranslateLabelFormat(propValue)

                                Case "Font_Name_Y" : If propValue.Length > 0 Then Me._fontNameY = propValue
                                Case "Font_Size_Y" : If propValue.Length > 0 Then If IsNumeric(propValue) Then Me._fontSizeY = CInt(propValue)
                                Case "Font_Bold_Y" : Me._fontBoldY = propValue = "Yes"
                                Case "Font_Italic_Y" : Me._fontItalicY = propValue = "Yes"
                                Case "Font_Color_Y" : Me._fontColorY = Color.Black : If IsNumeric(propValue) Then Me._fontColorY = Color.FromArgb(CInt(propValue))
                                Case "Label_Format_Y" : Me._fontFormatY = TranslateLabelFormat(propValue)

                                Case "Legend_Title_Font_Name" : If propValue.Length > 0 Then Me._legendTitleFontName = propValue
                                ' The legend title size uses CSng, so fractional sizes such as
                                ' 8.25 are kept. The other font sizes round to whole points.
                                Case "Legend_Title_Font_Size" : If propValue.Length > 0 Then If IsNumeric(propValue) Then Me._legendTitleFontSize = CSng(propValue)
                                Case "Legend_Title_Font_Bold" : Me._legendTitleFontBold = propValue = "Yes"
                                Case "Legend_Title_Font_Italic" : Me._legendTitleFontItalic = propValue = "Yes"
                                Case "Legend_Title_Font_Color" : Me._titleFontColor = Color.Black : If IsNumeric(propValue) Then Me._titleFontColor = Color.FromArgb(CInt(propValue))
                                Case "Legend_Font_Name" : If propValue.Length > 0 Then Me._legendFontName = propValue
                                Case "Legend_Font_Size" : If propValue.Length > 0 Then If IsNumeric(propValue) Then Me._legendFontSize = CInt(propValue)
                                Case "Legend_Font_Bold" : Me._legendFontBold = propValue = "Yes"
                                Case "Legend_Font_Italic" : Me._legendFontItalic = propValue = "Yes"
                                Case "Legend_Font_Color" : Me._legendColor = Color.Black : If IsNumeric(propValue) Then Me._legendColor = Color.FromArgb(CInt(propValue))
                                Case "Legend_Location" : Me._legendLocation = propValue
                                Case "Legend_Alignment" : Me._legendAlignment = propValue

                                Case "Data_Font_Name" : If propValue.Length > 0 Then Me._dataFontName = propValue
                                Case "Data_Font_Size" : If propValue.Length > 0 Then If IsNumeric(propValue) Then Me._dataFontSize = CInt(propValue)
                                Case "Data_Font_Bold" : Me._dataFontBold = propValue = "Yes"
                                Case "Data_Font_Italic" : Me._dataFontItalic = propValue = "Yes"
                                Case "Data_Font_Color" : Me._dataColor = Color.Black : If IsNumeric(propValue) Then Me._dataColor = Color.FromArgb(CInt(propValue))
                                Case "Data_Font_Format" : Me._dataFontFormat = TranslateLabelFormat(propValue)
                                Case "LblXY_Font_Name" : If propValue.Length > 0 Then Me._lblXYFontName = propValue
                                Case "LblXY_Font_Size" : If propValue.Length > 0 Then If IsNumeric(propValue) Then Me._lblXYFontSize = CInt(propValue)
                                Case "LblXY_Font_Bold" : Me._lblXYFontBold = propValue = "Yes"
                                Case "LblXY_Font_Italic" : Me._lblXYFontItalic = propValue = "Yes"
                                Case "LblXY_Font_Color" : Me._lblXYColor = Color.Black : If IsNumeric(propValue) Then Me._lblXYColor = Color.FromArgb(CInt(propValue))

                                ' Spaces are removed, so "Bright Pastel" is stored as
                                ' "BrightPastel".
                                Case "Chart_Color_Palette" : Me._chartColorPalette = propValue.Replace(" ", "")
                                Case "Chart_Color_Gradient" : Me._chartColorGradient = propValue

                                Case "Bar_Column_Style" : Me._barColumnStyle = propValue
                                Case "Bar_Column_Width" : If propValue.Length > 0 Then If IsNumeric(propValue) Then Me._barColumnWidth = CInt(propValue)
                                Case "Line_Width" : If propValue.Length > 0 Then If IsNumeric(propValue) Then Me._lineWidth = CInt(propValue)
                                Case "Line_Border_Style" : Me._lineBorderStyle = propValue
                                Case "Pie_Style" : Me._pieDrawingStyle = propValue
                                Case "Pie_Label_Location" : Me._pieLabelLocation = propValue
                                Case "Pie_Horizontal_LineSize"
                                    ' Unlike the other numeric settings, this one is reset to 0
                                    ' first. A blank or non-numeric value therefore gives 0
                                    ' instead of the previous size.
                                    Me._pieHorizontalLine = 0 : If propValue.Length > 0 Then If IsNumeric(propValue) Then Me._pieHorizontalLine = CInt(propValue)
                                Case "Point_Marker_Size" : If propValue.Length > 0 Then If IsNumeric(propValue) Then Me._pointMarkerSize = CInt(propValue)
                                Case "Point_Marker_Style" : Me._pointMarkerStyle = propValue

                                Case "Include_Stripline" : Me._includeStripline = propValue = "Yes"
                                ' The stripline colour is kept as a raw integer, not converted to
                                ' a Color here.
                                Case "Stripline_Color" : If propValue.Length > 0 Then If IsNumeric(propValue) Then Me._striplineColor = CInt(propValue)
                                Case "Stripline_Offset" : If propValue.Length > 0 Then If IsNumeric(propValue) Then Me._striplineOffset = CInt(propValue)
                                ' CDbl keeps fractional widths such as 1.5.
                                Case "Stripline_Width" : If propValue.Length > 0 Then If IsNumeric(propValue) Then Me._striplineWidth = CDbl(propValue)

                            End Select

                        End If
                    End If
                Next

            Else
                ' An empty design resets every setting to its default instead of parsing.
                Call SetDefaultPropertyValues(True, True)
            End If

            ' This runs on both the parsed path and the default path, so the font labels always
            ' reflect the current fields. Its own errors are logged inside it and do not change
            ' the result.
            Call SetupFontProperties()

            retFlag = True
        Catch ex As Exception
            ' Fields set by lines read before the failure keep their new values, and the fonts are
            ' not rebuilt.
            retFlag = False
        End Try

        Return retFlag
    End Function

#End Region

End Class
