' Builds the designer's chart from a design string. It restores the working table, applies an
' optional filter and sort, and aggregates each value field per series category. It then binds one
' chart series per value field and styles the axes, legend, titles, palette and an optional strip
' line. ApplyDesignToChart calls CreateFieldFilter when a filter field is set; that function asks
' the user for a range or a value and returns a DataTable row-filter expression, using
' EscapeLikeValue for LIKE patterns. The steps share class fields such as _dataTbl, _valueFldList,
' _seriesField1 and _summaryType, and the chart-building steps run only when
' PropertyValuesTranslate returns True for the design.
Imports System.Windows.Forms.DataVisualization.Charting
Partial Friend Class dlgChartDesigner
    Inherits baseDlg

#Region "Initiate Chart Methods"
    ''' <summary>
    ''' Rebuilds Chart1 from scratch on each call. Any exception is logged and swallowed, so a
    ''' failure leaves the chart partly built. The Finally block always brings the dialog to the
    ''' front, even after the early Return when the user declines.
    ''' </summary>
    Private Sub ApplyDesignToChart(ByVal chartDesign As String)
        Dim arTypes() As String = Nothing
        Dim vAxisTitle As String = ""
        Dim dataTbl As DataTable = Nothing
        Dim filterClause As String = ""
        Dim dataFormat As String = ""
        Dim sortClause As String = ""
        Dim ptr As Integer = 0
        Dim fld As Integer = 0
        Try
            ' Restarts from a fresh copy of the original table, because the filter and sort step
            ' replaces _dataTbl with a filtered table. Without this, repeated calls would keep
            ' narrowing the data.
            If (_origTbl IsNot Nothing) Then _dataTbl = _origTbl.Copy()
            Me.Text = "Chart Designer"
            If (Me.PropertyValuesTranslate(chartDesign)) Then
                ' Single-series chart types keep only the first checked value field. If the user
                ' answers No, the method returns before clearing the chart, and the
                ' edit-permission lines near the end are skipped.
                If (ChartTypeSeries1.Contains(_chartTypeName)) Then
                    If _valueFldList.Count > 1 Then
                        If (MessageBox.Show("This chart type, '" & _chartTypeName & "', can display only one set of Values. You have multiple value fields checked; if you want to continue, only the first one will be used. Do you want to continue?", "Display Chart As " & _chartTypeName & "?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No) Then Return
                        'Just keep the first value in the list.
                        Dim indx As Integer = 0
                        Dim fldName As String = _valueFldList(0)
                        _valueFldList.Clear()
                        _valueFldList.Add(fldName)
                        ' Re-checks the list so only the kept field stays ticked, keeping the
                        ' checklist in step with _valueFldList.
                        With Value_Fields
                            For indx = 0 To .Items.Count - 1
                                If (Value_Fields.Items(indx).ToString = fldName) Then
                                    Value_Fields.SetItemChecked(indx, True)
                                Else
                                    Value_Fields.SetItemChecked(indx, False)
                                End If
                            Next
                            .Refresh()

                        End With
                    End If
                End If
                ' With no series field chosen, picks the first string column that is neither a
                ' system field nor a key column. For example, with columns KeyID, Customer_KeyID
                ' and Region, it picks Region. If no column qualifies, the series field stays
                ' empty.
                If (_seriesField1.Length = 0) Then
                    If (_dataTbl IsNot Nothing) Then
                        For ptr = 0 To _dataTbl.Columns.Count - 1
                            If _dataTbl.Columns(ptr).DataType.ToString.ToLower.Contains("string") Then
                                Dim candName As String = _dataTbl.Columns(ptr).ColumnName
                                If (mData.SystemFields.Contains(candName)) Then Continue For
                                If (Not candName.EndsWith("_KeyID") And Not candName = "KeyID") Then
                                    _seriesField1 = candName
                                    Exit For
                                End If
                            End If
                        Next
                    End If
                End If
                'Clear the chart
                Chart1.Series.Clear()

                ' Only columns that exist in the table are used. The sort order falls back to ASC,
                ' so a sort field "Region" with no order gives "Region ASC".
                If (_filterField1.Length > 0 Or _sortField1.Length > 0) Then
                    If (_filterField1.Length > 0) Then
                        If _dataTbl.Columns.Contains(_filterField1) Then
                            filterClause = CreateFieldFilter(_dataTbl)
                        End If
                    End If
                    If (_sortField1.Length > 0) Then
                        If _dataTbl.Columns.Contains(_sortField1) Then
                            If (_sortOrder1.Length = 0) Then _sortOrder1 = "ASC"
                            sortClause = _sortField1 & " " & _sortOrder1
                        End If
                    End If
                    ' ToTable turns the filtered, sorted view into a new table. Every later
                    ' Compute call and copy therefore sees only the remaining rows, in sorted
                    ' order.
                    If (filterClause.Length > 0 Or sortClause.Length > 0) Then
                        With _dataTbl.DefaultView
                            .RowFilter = filterClause
                            .Sort = sortClause
                            _dataTbl = .ToTable
                        End With
                    End If

                End If

                ' VALUE plots the raw rows. Any other summary type builds one row per distinct
                ' series value and fills in aggregates.
                Select Case _summaryType
                    Case "VALUE"
                        dataTbl = _dataTbl.Copy
                    Case Else
                        dataTbl = _dataTbl.DefaultView.ToTable(True, _seriesField1)
                        ' gbFldType sets the type of each aggregate column. If it stays varchar,
                        ' or is a type not listed in the Select Case further down, no computed
                        ' aggregate is written into the row.
                        Dim gbFldType As String = mData.FLDTYPE_VARCHAR
                        Select Case _summaryType
                            Case "SUM"
                                gbFldType = mData.FLDTYPE_NUMERIC
                            Case "AVG", "AVERAGE", "VALUE"
                                gbFldType = _dataTbl.Columns(_valueFldList(0)).DataType.ToString
                                gbFldType = mData.TranslateSystemTypeToCustom(gbFldType, False)
                                ' AVERAGE is normalised to AVG because the series-binding Select
                                ' Case below only matches "AVG".
                                If (_summaryType = "AVERAGE") Then _summaryType = "AVG"
                            Case "COUNT"
                                gbFldType = mData.FLDTYPE_INT
                                If (mData.IsBigInt(dataTbl.Rows.Count)) Then gbFldType = mData.FLDTYPE_BIGINT

                        End Select
                        ' For each value field, adds a typed aggregate column and a text column
                        ' named field_index that holds the category label. For example, Amount and
                        ' Qty get Amount_0 and Qty_1; the COUNT series use these as their X
                        ' values.
                        If (dataTbl IsNot Nothing) Then
                            For ptr = 0 To _valueFldList.Count - 1
                                Dim fldName As String = _valueFldList(ptr)
                                If (fldName.Length > 0) Then
                                    If Not dataTbl.Columns.Contains(fldName) Then
                                        If (mData.AppendNewFieldToTable(dataTbl, fldName, gbFldType, False)) Then
                                        End If
                                    End If
                                    'Add the new computed field to the data
                                    Dim endFldName As String = _valueFldList(ptr) & "_" & ptr.ToString
                                    If Not dataTbl.Columns.Contains(endFldName) Then
                                        If (mData.AppendNewFieldToTable(dataTbl, endFldName, mData.FLDTYPE_VARCHAR, False)) Then
                                        End If
                                    End If
                                End If
                            Next
                            ' Each distinct category row gets one aggregate per value field,
                            ' computed over the full filtered table. For example, SUM of Amount
                            ' for Region East runs Compute("SUM(Amount)", "Region = 'East'").
                            For fld = 0 To dataTbl.Rows.Count - 1
                                dataTbl.Rows(fld).BeginEdit()
                                Dim seriesVal As String = dataTbl.Rows(fld).Item(_seriesField1).ToString
                                ' Doubles single quotes so a value like O'Brien stays a valid
                                ' string literal inside the Compute filter.
                                Dim seriesFilterVal As String = seriesVal.Replace("'", "''")
                                For ptr = 0 To _valueFldList.Count - 1
                                    dataTbl.Rows(fld).Item(_valueFldList(ptr) & "_" & ptr.ToString) = seriesVal
                                    Dim aggr As Object = _dataTbl.Compute(_summaryType & "(" & _valueFldList(ptr) & ")", _seriesField1 & " = '" & seriesFilterVal & "'")
                                    Select Case gbFldType
                                        Case mData.FLDTYPE_INT
                                            ' A non-numeric aggregate, such as DBNull when every
                                            ' matching value is null, is stored as 0.
                                            If (Not IsNumeric(aggr)) Then aggr = 0
                                            dataTbl.Rows(fld).Item(_valueFldList(ptr)) = CInt(aggr)
                                        Case mData.FLDTYPE_BIGINT
                                            If (Not IsNumeric(aggr)) Then aggr = 0
                                            dataTbl.Rows(fld).Item(_valueFldList(ptr)) = CLng(aggr)
                                        Case mData.FLDTYPE_DATE
                                            ' A non-date aggregate, such as DBNull when no rows
                                            ' match, falls back to today's date.
                                            If (Not IsDate(aggr)) Then aggr = Date.Today
                                            dataTbl.Rows(fld).Item(_valueFldList(ptr)) = CDate(aggr)
                                        Case mData.FLDTYPE_NUMERIC
                                            If (Not IsNumeric(aggr)) Then aggr = 0
                                            dataTbl.Rows(fld).Item(_valueFldList(ptr)) = CDbl(aggr)
                                    End Select
                                Next
                                dataTbl.Rows(fld).EndEdit()
                            Next
                        End If
                End Select
                'Set default formating for data points
                dataFormat = _dataFontFormat
                'Set the Chart Series with Value fields
                For ptr = 0 To _valueFldList.Count - 1
                    ' The chart was cleared above, so Series(ptr) is the series just added for
                    ' _valueFldList(ptr).
                    Chart1.Series.Add(_valueFldList(ptr))
                    With Chart1.Series(ptr)
                        .ChartType = _chartType
                        'Strip any underscores from the name -- data bind does this and makes the name of the series what
                        ' is used as it's unique index (which for tow c orders would be the same) if there are asymetrical
                        ' values among the series.  Stripping the underscores prevents this.
                        .Name = _valueFldList(ptr).Replace("_", " ")
                        .Font = _lblFontData
                        ' The general format "{0:G}" counts as "no format": point labels are
                        ' hidden. Any other format shows the values as labels with that format.
                        If (dataFormat = "{0:G}") Then
                            .IsValueShownAsLabel = False
                            .LabelFormat = ""

                        Else
                            .IsValueShownAsLabel = True
                            .LabelFormat = dataFormat
                        End If
                        .LabelBackColor = Color.Transparent
                        .LabelForeColor = _dataColor
                        Dim seriesSource As String = ""
                        ' Picks the X column and the Y-axis title. SUM and AVG use the series
                        ' field, and COUNT uses the field_index label column built above; both
                        ' hold the same category text. VALUE leaves the X field empty and the Y
                        ' title unset.
                        Select Case _summaryType
                            Case "SUM"
                                vAxisTitle = "Totals"
                                seriesSource = _seriesField1
                            Case "AVG"
                                vAxisTitle = "Averages"
                                seriesSource = _seriesField1
                            Case "COUNT"
                                vAxisTitle = "Counts"
                                seriesSource = _valueFldList(ptr) & "_" & ptr.ToString
                            Case "VALUE"
                                'Not needed
                        End Select
                        ' Binds against the aggregated (or copied) table, with the value field as
                        ' the Y column.
                        .Points.DataBind(dataTbl.DefaultView, seriesSource, _valueFldList(ptr), Nothing)
                        .BackGradientStyle = GradientStyle.TopBottom
                        SetGradientColors(ptr)
                        ApplyCustomProperties(ptr)
                    End With
                Next
                Dim xAxisTitle As String = _seriesField1.Replace("_", " ")


                With Chart1.ChartAreas(0)
                    ' An interval of 1 makes every category show its own X-axis label.
                    .AxisX.Interval = 1
                    .AxisX.LabelStyle.Angle = 0
                    .AxisX.Title = xAxisTitle
                    .AxisX.TitleFont = _lblFontX
                    .AxisX.TitleForeColor = _fontColorX
                    .AxisX.LabelStyle.Font = _lblXYFont
                    .AxisX.LabelStyle.Format = _fontFormatX
                    .AxisX.LabelStyle.ForeColor = _lblXYColor
                    .AxisY.Title = vAxisTitle
                    .AxisY.TitleFont = _lblFontY
                    .AxisY.TitleForeColor = _fontColorY
                    .AxisY.LabelStyle.Font = _lblXYFont
                    .AxisY.LabelStyle.Format = _fontFormatY
                    .AxisY.LabelStyle.ForeColor = _lblXYColor
                    ' Removes existing strip lines so they do not stack up over repeated calls;
                    ' the optional strip is added again below.
                    .AxisY.StripLines.Clear()
                End With
                With Chart1.Legends(0)
                    ' Maps the saved legend-alignment text to a legend style. Any unrecognised
                    ' text gives a table layout.
                    Select Case _legendAlignment
                        Case "1 Column, Multiple Rows"
                            .LegendStyle = LegendStyle.Column
                        Case "Multiple Columns, 1 Row"
                            .LegendStyle = LegendStyle.Row
                        Case Else
                            .LegendStyle = LegendStyle.Table
                    End Select
                    .LegendItemOrder = LegendItemOrder.Auto
                    .IsTextAutoFit = True
                    .TextWrapThreshold = 30
                    .Font = _legendFont
                    .ForeColor = _legendColor
                    .AutoFitMinFontSize = 10
                    .MaximumAutoSize = 100.0F
                End With
                SetLegendLocation()
                With Chart1
                    'Set the Title  
                    .Titles.Clear()
                    ' The main title docks on the same side as the legend.
                    Dim cTitle As New Title(_chartTitle, Chart1.Legends.Item(0).Docking, _titleFont, _titleFontColor)
                    .Titles.Add(cTitle)
                    ' The filter subtitle removes underscores and quotes. For example,
                    ' "Sales_Region = 'East'" is shown as "Sales Region = East".
                    If (filterClause.Length > 0 And _showFilter = True) Then
                        Dim filterText As String = filterClause.Replace("_", " ")
                        filterText = filterText.Replace("'", "")
                        Dim filterTitle As New Title(filterText, Chart1.Legends.Item(0).Docking, _legendFont, _titleFontColor)
                        .Titles.Add(filterTitle)
                    End If
                    ' Berry is the default palette. Enum.Parse throws on an unknown palette name,
                    ' and the Catch block then logs it.
                    If (_chartColorPalette.Length = 0) Then _chartColorPalette = "Berry"
                    .Palette = CType(System.Enum.Parse(GetType(ChartColorPalette), _chartColorPalette), ChartColorPalette)
                    .ApplyPaletteColors()
                End With
                ' The strip line is sized as a percentage of the largest value across all value
                ' fields. For example, a maximum of 200 with an offset of 50 and a width of 10
                ' gives an IntervalOffset of 100 and a StripWidth of 20. maxVal starts at 0, so
                ' data with no positive values adds no strip.
                If (_includeStripline) Then
                    Dim offsetPct As Double = 0
                    Dim offsetValue As Double = 0
                    Dim width As Double = 0
                    Dim maxVal As Double = 0
                    For fld = 0 To _valueFldList.Count - 1
                        Dim tempObj As Object = dataTbl.Compute("MAX(" & _valueFldList(fld) & ")", "")
                        If (IsNumeric(tempObj)) Then
                            If (CDbl(tempObj) > maxVal) Then maxVal = CDbl(tempObj)
                        End If
                    Next
                    If maxVal > 0 And _striplineOffset > 0 Then
                        offsetPct = _striplineOffset / 100.0
                        offsetValue = maxVal * offsetPct
                        width = _striplineWidth / 100.0
                        width = maxVal * width
                        If offsetValue > 0 Then
                            Dim stripLineObj As New StripLine
                            ' The stored colour is an integer ARGB value.
                            stripLineObj.BackColor = Color.FromArgb(_striplineColor)
                            stripLineObj.IntervalOffset = offsetValue
                            stripLineObj.StripWidth = width
                            Chart1.ChartAreas(0).AxisY.StripLines.Add(stripLineObj)
                        End If
                    End If
                End If
                Me.Text = Chart_Title.Text
            End If
            ' Applies edit permissions whether or not the design string was translated.
            Series_Field_1.Enabled = _userCanEdit
            Sort_Field_1.Enabled = _userCanEdit
            Sort_Order_1.Enabled = _userCanEdit
            Summary_Type.Enabled = _userCanEdit
            pnlValueFlds.Enabled = _userCanEdit
            Value_Fields.Enabled = _userCanEdit
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            dataTbl = Nothing
            arTypes = Nothing
            Me.BringToFront()
        End Try
    End Sub
    ''' <summary>
    ''' Returns a row-filter expression for _filterField1, or an empty string when the column is
    ''' missing, the table has no rows, the user cancels, or an error is logged. Spaces in the
    ''' filter field name become underscores to match the column name.
    ''' </summary>
    Private Function CreateFieldFilter(ByRef dataTbl As DataTable) As String
        Dim fldFilter As String = ""
        Dim fldName As String = _filterField1.Replace(" ", "_")
        Dim fldType As String = ""
        Dim fltStr As String = ""
        Dim minVal As String = ""
        Dim maxVal As String = ""

        Try
            If (fldName.Length > 0) Then
                If Not dataTbl Is Nothing Then
                    If dataTbl.Columns.Contains(fldName) Then
                        fldType = dataTbl.Columns(fldName).DataType.ToString
                        fldType = mData.TranslateSystemTypeToCustom(fldType, False)

                        ' Clears the default view's filter so the minimum, maximum and distinct
                        ' values cover every row. This also resets the RowFilter of the table's
                        ' own DefaultView.
                        Dim testDv As DataView = dataTbl.DefaultView
                        testDv.RowFilter = ""
                        Dim testTbl As DataTable = testDv.ToTable
                        If Not testTbl Is Nothing Then
                            If (testTbl.Rows.Count > 0) Then
                                Select Case fldType
                                    Case FLDTYPE_BIGINT, FLDTYPE_INT, FLDTYPE_NUMERIC
                                        minVal = testTbl.Compute("MIN(" & fldName & ")", "").ToString
                                        maxVal = testTbl.Compute("MAX(" & fldName & ")", "").ToString
                                        ' Numeric fields become an inclusive range built from
                                        ' minVal and maxVal once the prompt returns True. For
                                        ' example, "Qty >= 5 AND Qty <= 20".
                                        If (gDialogs.PromptForValueRange(minVal, maxVal, True)) Then
                                            fldFilter = fldName & " >= " & minVal & " AND " & fldName & " <= " & maxVal
                                        Else
                                            GoTo exitPt
                                        End If
                                    Case FLDTYPE_DATE
                                        minVal = testTbl.Compute("MIN(" & fldName & ")", "").ToString
                                        maxVal = testTbl.Compute("MAX(" & fldName & ")", "").ToString
                                        If (gDialogs.PromptForValueRange(minVal, maxVal, False)) Then
                                            ' Dates are written in invariant MM/dd/yyyy HH:mm:ss
                                            ' format inside # delimiters. DataColumn expressions
                                            ' read this form regardless of the current culture.
                                            fldFilter = fldName & " >= #" & CDate(minVal).ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "# AND " & fldName & " <= #" & CDate(maxVal).ToString("MM/dd/yyyy HH:mm:ss", System.Globalization.CultureInfo.InvariantCulture) & "#"
                                        Else
                                            GoTo exitPt
                                        End If
                                    Case Else
                                        ' A text column whose DefaultValue equals FLDTYPE_MEMO is
                                        ' treated as a memo field.
                                        If (testTbl.Columns(fldName).DefaultValue IsNot Nothing _
                                   AndAlso testTbl.Columns(fldName).DefaultValue IsNot DBNull.Value) AndAlso testTbl.Columns(fldName).DefaultValue.ToString = FLDTYPE_MEMO Then
                                            fldType = FLDTYPE_MEMO
                                        End If
                                        Dim filterTbl As DataTable = testTbl.DefaultView.ToTable(True, fldName)
                                        If Not filterTbl Is Nothing Then
                                            If (filterTbl.Rows.Count > 0) Then
                                                If (fldType = FLDTYPE_MEMO) Then
                                                    ' Memo values are split on semicolons into distinct,
                                                    ' trimmed entries. For example, "Red; Blue" and
                                                    ' "Blue" give the list Red, Blue.
                                                    Dim ar As New ArrayList
                                                    With filterTbl
                                                        For Each cRow As DataRow In filterTbl.Rows
                                                            Dim val As String = cRow.Item(fldName).ToString
                                                            If val.Length > 0 Then
                                                                If val.Contains(";") Then
                                                                    Dim items As String() = val.Split(";")
                                                                    For Each item As String In items
                                                                        item = item.Trim
                                                                        If item.Length > 0 Then
                                                                            If Not ar.Contains(item) Then ar.Add(item)
                                                                        End If
                                                                    Next
                                                                Else
                                                                    If Not ar.Contains(val) Then ar.Add(val)
                                                                End If
                                                            End If
                                                        Next
                                                    End With
                                                    Dim filterVal As String = ""
                                                    filterVal = gDialogs.ShowListBox(ar, "", "Filter Data By...", False, False, False, False)
                                                    If filterVal.Length > 0 Then
                                                        ' Quotes are doubled and wildcard characters
                                                        ' bracketed before the value is wrapped in %…%. The
                                                        ' filter therefore matches the chosen entry anywhere
                                                        ' in the memo text.
                                                        filterVal = EscapeLikeValue(filterVal.Replace("'", "''"))
                                                        fldFilter = fldName & " LIKE '%" & filterVal & "%'"
                                                    Else
                                                        GoTo exitPt
                                                    End If
                                                Else
                                                    Dim filterVal As String = ""
                                                    ' Non-memo text fields offer their distinct values
                                                    ' and match the chosen one exactly.
                                                    filterVal = gDialogs.ShowListBox(filterTbl, "", "Filter Data By...", 0, True, -1, False, False, False)
                                                    If filterVal.Length > 0 Then
                                                        filterVal = filterVal.Replace("'", "''")
                                                        fldFilter = fldName & " = '" & filterVal & "'"
                                                    Else
                                                        GoTo exitPt
                                                    End If
                                                End If
                                            End If
                                        End If
                                End Select

                            End If
                        End If

                    End If
                End If
            End If


        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
' The cancel branches jump here and return the still-empty filter.
exitPt:
        Return fldFilter
    End Function

    ''' <summary>
    ''' Wraps each *, %, [ and ] in brackets so a DataColumn LIKE pattern treats them as literal
    ''' characters. For example, "50%" becomes "50[%]" and "[a]" becomes "[[]a[]]".
    ''' </summary>
    Private Shared Function EscapeLikeValue(ByVal value As String) As String
        Dim sb As New System.Text.StringBuilder
        For Each c As Char In value
            If c = "*"c OrElse c = "%"c OrElse c = "["c OrElse c = "]"c Then
                sb.Append("[").Append(c).Append("]")
            Else
                sb.Append(c)
            End If
        Next
        Return sb.ToString
    End Function
#End Region

End Class
