' Applies the dialog's stored appearance settings to one series of Chart1, choosing which settings
' apply from the current chart type name, and converts chart type text into a SeriesChartType
' value. Both routines read fields shared across the partial class, such as _chartTypeName and the
' bar, line, point and pie settings, so those fields must be set before ApplyCustomProperties
' runs. Any exception is logged and execution continues.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Friend Class dlgChartDesigner
	Inherits baseDlg

    ''' <summary>
    ''' seriesIndex must index an existing series in Chart1.Series. If a step throws, the error is
    ''' logged, and settings made before the failure stay on the series.
    ''' </summary>
    Private Sub ApplyCustomProperties(ByRef seriesIndex As Integer)

        Try
            Select Case _chartTypeName
                Case "Bar", "StackedBar"
                    ' Custom properties are stored as strings, so the numeric width is converted
                    ' with CStr. For example, a width of 20 is stored as "20".
                    Chart1.Series(seriesIndex)("PixelPointWidth") = CStr(Me._barColumnWidth)
                    Chart1.Series(seriesIndex)("DrawingStyle") = _barColumnStyle
                Case "Column", "StackedColumn"
                    Chart1.Series(seriesIndex)("PixelPointWidth") = CStr(Me._barColumnWidth)
                    Chart1.Series(seriesIndex)("DrawingStyle") = _barColumnStyle
                Case "Area", "SplineArea", "StackedArea"

                Case "Line", "Spline"
                    Chart1.Series(seriesIndex).BorderWidth = _lineWidth
                    ' Empty or unrecognized style text falls through to Solid.
                    Select Case _lineBorderStyle
                        Case "Dash"
                            Chart1.Series(seriesIndex).BorderDashStyle = ChartDashStyle.Dash
                        Case "Dot"
                            Chart1.Series(seriesIndex).BorderDashStyle = ChartDashStyle.Dot
                        Case "Dash-Dot"
                            Chart1.Series(seriesIndex).BorderDashStyle = ChartDashStyle.DashDot
                        Case "Dash-Dot-Dot"
                            Chart1.Series(seriesIndex).BorderDashStyle = ChartDashStyle.DashDotDot
                        Case Else
                            Chart1.Series(seriesIndex).BorderDashStyle = ChartDashStyle.Solid
                    End Select
                Case "Point"
                    Chart1.Series(seriesIndex).MarkerSize = _pointMarkerSize
                    ' Empty or unrecognized marker text gives MarkerStyle.None, so the series
                    ' draws no markers.
                    Select Case _pointMarkerStyle
                        Case "Diamond"
                            Chart1.Series(seriesIndex).MarkerStyle = MarkerStyle.Diamond
                        Case "Circle"
                            Chart1.Series(seriesIndex).MarkerStyle = MarkerStyle.Circle
                        Case "Cross"
                            Chart1.Series(seriesIndex).MarkerStyle = MarkerStyle.Cross
                        Case "Square"
                            Chart1.Series(seriesIndex).MarkerStyle = MarkerStyle.Square
                        Case "Star10"
                            Chart1.Series(seriesIndex).MarkerStyle = MarkerStyle.Star10
                        Case "Star4"
                            Chart1.Series(seriesIndex).MarkerStyle = MarkerStyle.Star4
                        Case "Star5"
                            Chart1.Series(seriesIndex).MarkerStyle = MarkerStyle.Star5
                        Case "Star6"
                            Chart1.Series(seriesIndex).MarkerStyle = MarkerStyle.Star6
                        Case "Triangle"
                            Chart1.Series(seriesIndex).MarkerStyle = MarkerStyle.Triangle
                        Case Else
                            Chart1.Series(seriesIndex).MarkerStyle = MarkerStyle.None
                    End Select
                Case "Pie", "Doughnut", "Funnel", "Pyramid"
                    Chart1.Series(seriesIndex)("PieDrawingStyle") = Me._pieDrawingStyle
                    Chart1.Series(seriesIndex)("PieLabelStyle") = Me._pieLabelLocation
                    ' The radial and horizontal label line sizes both take the value of
                    ' _pieHorizontalLine.
                    Chart1.Series(seriesIndex)("LabelsRadialLineSize") = CStr(Me._pieHorizontalLine)
                    Chart1.Series(seriesIndex)("LabelsHorizontalLineSize") = CStr(Me._pieHorizontalLine)
                Case Else

            End Select

        Catch ex As Exception
            'log this and continue on
            Call gLogs.WriteToLog(ex, True, "")

        End Try

    End Sub

    ''' <summary>
    ''' Scans every SeriesChartType member and returns the first one whose name equals chartText. If
    ''' nothing matches, or an exception is logged, it returns Column. For example, "Spline" gives
    ''' SeriesChartType.Spline, and "Foo" gives Column.
    ''' </summary>
    Private Function ChartStyleFromText(chartText As String) As DataVisualization.Charting.SeriesChartType

        Dim tempEnumValue As DataVisualization.Charting.SeriesChartType
        ' tempEnumValue is used only for its type, so GetValues returns every member of
        ' SeriesChartType.
        Dim enumNames() As DataVisualization.Charting.SeriesChartType = System.Enum.GetValues(tempEnumValue.GetType())
        Dim styleValue As DataVisualization.Charting.SeriesChartType = DataVisualization.Charting.SeriesChartType.Column
        Dim i As Integer = 0

        Try
            For i = 0 To enumNames.GetUpperBound(0)
                Select Case enumNames(i).ToString
                    ' Here the matching is a plain string comparison between the member name and
                    ' chartText.
                    Case chartText
                        styleValue = enumNames(i)
                        Exit For
                    Case Else

                End Select
            Next

        Catch ex As Exception
            'log this and continue on
            Call gLogs.WriteToLog(ex, True, "")

        End Try

        Return styleValue

    End Function
End Class
