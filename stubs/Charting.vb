' Stand-in for Microsoft's Chart control (System.Windows.Forms.DataVisualization.Charting), which Mono implements only as a shell: holds what the program sets and draws it plainly.
Imports System.ComponentModel
Imports System.Drawing.Drawing2D
Imports System.IO

Namespace Global.System.Windows.Forms.DataVisualization.Charting

    ''' <summary>
    ''' Draws the first chart area: titles, legend, axes with grid, strip lines and the series as
    ''' columns, bars, lines or points; a pie when the first series is of a pie kind. Stacked, area
    ''' and spline kinds are drawn as their plain kind, and points stand at category slots.
    ''' </summary>
    Public Class Chart
        Inherits Control
        Implements ISupportInitialize

        Public Property BorderlineColor As Color = Color.Black
        Public Property BorderlineDashStyle As ChartDashStyle = ChartDashStyle.NotSet
        Public Property Palette As ChartColorPalette = ChartColorPalette.BrightPastel
        ''' <summary>
        ''' ChartAreas, Legends and Titles are plain lists here, so they can be indexed only by
        ''' position; the real control's collections can also be indexed by name.
        ''' </summary>
        Public ReadOnly Property ChartAreas As New List(Of ChartArea)
        Public ReadOnly Property Legends As New List(Of Legend)
        Public ReadOnly Property Series As New SeriesCollection
        Public ReadOnly Property Titles As New List(Of Title)

        Public Sub New()
            SetStyle(ControlStyles.OptimizedDoubleBuffer Or ControlStyles.ResizeRedraw, True)
            BackColor = Color.White
        End Sub

        ''' <summary>
        ''' BeginInit and EndInit do nothing in this stub, whereas the real Chart uses them to mark
        ''' the span of designer initialisation.
        ''' </summary>
        Public Sub BeginInit() Implements ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements ISupportInitialize.EndInit
        End Sub

        ''' <summary>Colours each series that has none from Palette, and each point of a pie-kind series.</summary>
        Public Sub ApplyPaletteColors()
            Dim colors() As Color = PaletteColors(Palette)
            If colors.Length = 0 Then Return
            For i As Integer = 0 To Series.Count - 1
                If Series(i).Color.IsEmpty Then Series(i).Color = colors(i Mod colors.Length)
                If IsPie(Series(i).ChartType) Then
                    For p As Integer = 0 To Series(i).Points.Count - 1
                        If Series(i).Points(p).Color.IsEmpty Then Series(i).Points(p).Color = colors(p Mod colors.Length)
                    Next
                End If
            Next
            Invalidate()
        End Sub

        Public Sub SaveImage(imageStream As Stream, format As ChartImageFormat)
            Using bmp As Bitmap = RenderBitmap()
                bmp.Save(imageStream, ImageFormatOf(format))
            End Using
        End Sub

        Public Sub SaveImage(imageFileName As String, format As ChartImageFormat)
            Using bmp As Bitmap = RenderBitmap()
                bmp.Save(imageFileName, ImageFormatOf(format))
            End Using
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            Draw(e.Graphics, ClientRectangle)
        End Sub

        Private Function RenderBitmap() As Bitmap
            Dim bmp As New Bitmap(Math.Max(Width, 1), Math.Max(Height, 1))
            Using g As Graphics = Graphics.FromImage(bmp)
                Draw(g, New Rectangle(0, 0, bmp.Width, bmp.Height))
            End Using
            Return bmp
        End Function

        Private Shared Function ImageFormatOf(format As ChartImageFormat) As Imaging.ImageFormat
            ' Every format except Png is saved as a bitmap here, while the real SaveImage writes
            ' each ChartImageFormat, such as Jpeg, Gif or Tiff, in its own encoding.
            Return If(format = ChartImageFormat.Png, Imaging.ImageFormat.Png, Imaging.ImageFormat.Bmp)
        End Function

        Private Shared Function IsPie(t As SeriesChartType) As Boolean
            ' Doughnut, Funnel and Pyramid are drawn as ordinary pie slices here. The real control
            ' draws a ring with a hole for Doughnut and stacked segments for Funnel and Pyramid.
            Return t = SeriesChartType.Pie OrElse t = SeriesChartType.Doughnut OrElse t = SeriesChartType.Funnel OrElse t = SeriesChartType.Pyramid
        End Function

        Private Shared Function PaletteColors(p As ChartColorPalette) As Color()
            Dim names As String = ""
            Select Case p
                Case ChartColorPalette.Berry : names = "BlueViolet,MediumOrchid,RoyalBlue,MediumVioletRed,Blue,Orchid,MediumSlateBlue,#C00040,DarkViolet"
                Case ChartColorPalette.Bright : names = "Green,Blue,Purple,Lime,Fuchsia,Teal,Yellow,Gray,Aqua,Navy,Maroon,Red,Olive"
                Case ChartColorPalette.BrightPastel : names = "#418CF0,#FCB441,#E0400A,#056492,#BFBFBF,#1A3B69,#FFE382,#129CDD,#CA6B4B,#005CDB"
                Case ChartColorPalette.Chocolate : names = "Sienna,Chocolate,DarkRed,Peru,Brown,SandyBrown,SaddleBrown,#C06000,#400000,Tan"
                Case ChartColorPalette.EarthTones : names = "#FF8000,DarkGoldenrod,#C04000,OliveDrab,Peru,#C0C000,ForestGreen,Chocolate,Olive,LightSeaGreen"
                Case ChartColorPalette.Excel : names = "#9999FF,#993366,#FFFFCC,#CCFFFF,#660066,#FF8080,#0066CC,#CCCCFF,#000080,#FF00FF"
                Case ChartColorPalette.Fire : names = "Gold,Red,DeepPink,Crimson,DarkOrange,Magenta,Yellow,OrangeRed,MediumVioletRed,#DD7C00"
                Case ChartColorPalette.Grayscale : names = "#C8C8C8,#BDBDBD,#B2B2B2,#A7A7A7,#9C9C9C,#919191,#868686,#7B7B7B,#707070,#656565"
                Case ChartColorPalette.Light : names = "Lavender,LavenderBlush,PeachPuff,LemonChiffon,MistyRose,Honeydew,AliceBlue,WhiteSmoke,AntiqueWhite,LightCyan"
                Case ChartColorPalette.Pastel : names = "SkyBlue,LimeGreen,MediumOrchid,LightCoral,SteelBlue,YellowGreen,Turquoise,HotPink,Khaki,Tan"
                Case ChartColorPalette.SeaGreen : names = "SeaGreen,MediumAquamarine,SteelBlue,DarkCyan,CadetBlue,MediumSeaGreen,MediumTurquoise,LightSteelBlue,DarkSeaGreen,SkyBlue"
                Case ChartColorPalette.SemiTransparent : names = "Red,Lime,Blue,Yellow,Aqua,Fuchsia,#AA7814,Maroon,Green,Navy"
            End Select
            If names.Length = 0 Then Return New Color() {}
            Dim alpha As Integer = If(p = ChartColorPalette.SemiTransparent, 150, 255)
            Return names.Split(","c).Select(Function(n) Color.FromArgb(alpha, ColorTranslator.FromHtml(n))).ToArray
        End Function

        ''' <summary>The point's colour, else the series' colour, else the palette's (BrightPastel when it has none).</summary>
        Private Function ColorOf(s As Series, pt As DataPoint, idx As Integer) As Color
            If Not pt.Color.IsEmpty Then Return pt.Color
            If Not s.Color.IsEmpty AndAlso Not IsPie(s.ChartType) Then Return s.Color
            Dim colors() As Color = PaletteColors(If(Palette = ChartColorPalette.None, ChartColorPalette.BrightPastel, Palette))
            Return colors(idx Mod colors.Length)
        End Function

        ''' <summary>Formats as the chart's format strings are written: "{0:n2}" by String.Format, "N2" by ToString.</summary>
        Private Shared Function Fmt(v As Double, format As String) As String
            Try
                If format.Contains("{") Then Return String.Format(format, v)
                Return v.ToString(format)
            Catch ex As FormatException
                Return v.ToString
            End Try
        End Function

        Private Sub Draw(g As Graphics, bounds As Rectangle)
            g.Clear(BackColor)
            g.SmoothingMode = SmoothingMode.AntiAlias
            If BorderlineDashStyle <> ChartDashStyle.NotSet Then
                Using pen As New Pen(BorderlineColor) With {.DashStyle = CType(BorderlineDashStyle, DashStyle)}
                    g.DrawRectangle(pen, bounds.X, bounds.Y, bounds.Width - 1, bounds.Height - 1)
                End Using
            End If
            Dim r As New RectangleF(bounds.X + 6, bounds.Y + 6, bounds.Width - 12, bounds.Height - 12)
            Dim center As New StringFormat With {.Alignment = StringAlignment.Center, .LineAlignment = StringAlignment.Center}

            'Titles: bottom-docked ones at the bottom, all others at the top.
            For Each t As Title In Titles
                Dim h As Single = g.MeasureString(t.Text, t.Font, CInt(r.Width)).Height
                Dim y As Single = If(t.Docking = Docking.Bottom, r.Bottom - h, r.Y)
                Using br As New SolidBrush(t.ForeColor)
                    g.DrawString(t.Text, t.Font, br, New RectangleF(r.X, y, r.Width, h), center)
                End Using
                If t.Docking = Docking.Bottom Then r.Height -= h Else r.Y += h : r.Height -= h
            Next

            Dim visible As List(Of Series) = Series.Where(Function(x) x.Points.Count > 0).ToList
            If visible.Count = 0 Then Return
            Dim pieSeries As Series = If(IsPie(visible(0).ChartType), visible(0), Nothing)

            'Legend: the series, or the slices of a pie; in a row when docked top or bottom, else in a column.
            If Legends.Count > 0 Then
                ' Only the first legend is laid out and drawn here; the real control draws every
                ' legend in the collection.
                Dim lg As Legend = Legends(0)
                Dim items As New List(Of KeyValuePair(Of String, Color))
                If pieSeries IsNot Nothing Then
                    For i As Integer = 0 To pieSeries.Points.Count - 1
                        items.Add(New KeyValuePair(Of String, Color)(PointLabel(pieSeries.Points(i), Nothing), ColorOf(pieSeries, pieSeries.Points(i), i)))
                    Next
                Else
                    For i As Integer = 0 To visible.Count - 1
                        items.Add(New KeyValuePair(Of String, Color)(visible(i).Name, ColorOf(visible(i), New DataPoint, i)))
                    Next
                End If
                Dim rowH As Single = lg.Font.GetHeight(g) + 4
                Dim widths() As Single = items.Select(Function(it) g.MeasureString(it.Key, lg.Font).Width + 24).ToArray
                Dim across As Boolean = lg.Docking = Docking.Top OrElse lg.Docking = Docking.Bottom
                Dim totalW As Single = If(across, widths.Sum, widths.Max)
                Dim totalH As Single = If(across, rowH, rowH * items.Count)
                Dim x As Single = r.X, y As Single = r.Y
                If across Then
                    x = r.X + If(lg.Alignment = StringAlignment.Near, 0, If(lg.Alignment = StringAlignment.Center, (r.Width - totalW) / 2, r.Width - totalW))
                    If lg.Docking = Docking.Bottom Then y = r.Bottom - totalH : r.Height -= totalH + 4 Else r.Y += totalH + 4 : r.Height -= totalH + 4
                Else
                    y = r.Y + If(lg.Alignment = StringAlignment.Near, 0, If(lg.Alignment = StringAlignment.Center, (r.Height - totalH) / 2, r.Height - totalH))
                    If lg.Docking = Docking.Left Then r.X += totalW + 4 Else x = r.Right - totalW
                    r.Width -= totalW + 4
                End If
                Using textBrush As New SolidBrush(lg.ForeColor)
                    For i As Integer = 0 To items.Count - 1
                        Using br As New SolidBrush(items(i).Value)
                            g.FillRectangle(br, x + 2, y + (rowH - 10) / 2, 14, 10)
                        End Using
                        g.DrawString(items(i).Key, lg.Font, textBrush, x + 20, y + 2)
                        If across Then x += widths(i) Else y += rowH
                    Next
                End Using
            End If

            If pieSeries IsNot Nothing Then
                DrawPie(g, r, pieSeries, center)
            Else
                DrawAxes(g, r, visible, center)
            End If
        End Sub

        Private Shared Function PointLabel(pt As DataPoint, ax As Axis) As String
            If pt.AxisLabel.Length > 0 Then Return pt.AxisLabel
            Return Fmt(pt.XValue, If(ax Is Nothing, "", ax.LabelStyle.Format))
        End Function

        Private Sub DrawPie(g As Graphics, r As RectangleF, s As Series, center As StringFormat)
            Dim labelStyle As String = s("PieLabelStyle")
            Dim total As Double = s.Points.Sum(Function(p) Math.Max(p.YValues(0), 0))
            Dim side As Single = Math.Min(r.Width, r.Height) * If(labelStyle = "Outside", 0.7F, 0.9F)
            If total <= 0 OrElse side <= 0 Then Return
            Dim pie As New RectangleF(r.X + (r.Width - side) / 2, r.Y + (r.Height - side) / 2, side, side)
            Dim start As Single = -90
            For i As Integer = 0 To s.Points.Count - 1
                Dim pt As DataPoint = s.Points(i)
                Dim sweep As Single = CSng(Math.Max(pt.YValues(0), 0) / total * 360)
                Using br As New SolidBrush(ColorOf(s, pt, i))
                    g.FillPie(br, pie.X, pie.Y, pie.Width, pie.Height, start, sweep)
                End Using
                g.DrawPie(Pens.White, pie.X, pie.Y, pie.Width, pie.Height, start, sweep)
                If labelStyle <> "Disabled" AndAlso sweep > 0 Then
                    Dim text As String = PointLabel(pt, Nothing)
                    If s.IsValueShownAsLabel Then text &= vbCrLf & Fmt(pt.YValues(0), s.LabelFormat)
                    Dim angle As Double = (start + sweep / 2) * Math.PI / 180
                    Dim dist As Single = side / 2 * If(labelStyle = "Outside", 1.2F, 0.65F)
                    Dim pos As New PointF(CSng(pie.X + side / 2 + Math.Cos(angle) * dist), CSng(pie.Y + side / 2 + Math.Sin(angle) * dist))
                    Using br As New SolidBrush(s.LabelForeColor)
                        g.DrawString(text, s.Font, br, pos, center)
                    End Using
                End If
                start += sweep
            Next
        End Sub

        Private Sub DrawAxes(g As Graphics, r As RectangleF, visible As List(Of Series), center As StringFormat)
            Dim area As ChartArea = If(ChartAreas.Count > 0, ChartAreas(0), New ChartArea)
            Dim horiz As Boolean = visible(0).ChartType = SeriesChartType.Bar OrElse visible(0).ChartType = SeriesChartType.StackedBar
            'Bar charts lay the categories (AxisX) upwards on the left and the values (AxisY) along the bottom.
            Dim axLeft As Axis = If(horiz, area.AxisX, area.AxisY), axBottom As Axis = If(horiz, area.AxisY, area.AxisX)

            'Value range from 0 and every Y, in round steps.
            Dim ys = visible.SelectMany(Function(s) s.Points).Select(Function(pt) pt.YValues(0)).ToList
            Dim lo As Double = Math.Min(0, ys.Min), hi As Double = Math.Max(0, ys.Max)
            If hi = lo Then hi = lo + 1
            Dim stepV As Double = (hi - lo) / 5
            Dim mag As Double = Math.Pow(10, Math.Floor(Math.Log10(stepV)))
            stepV = {1, 2, 5, 10}.Select(Function(m) m * mag).First(Function(v) v >= stepV)
            lo = Math.Floor(lo / stepV) * stepV : hi = Math.Ceiling(hi / stepV) * stepV
            Dim ticks As New List(Of Double)
            For i As Integer = 0 To CInt((hi - lo) / stepV)
                ticks.Add(lo + i * stepV)
            Next
            Dim valLabels As List(Of String) = ticks.Select(Function(v) Fmt(v, area.AxisY.LabelStyle.Format)).ToList
            Dim catSeries As Series = visible.OrderByDescending(Function(s) s.Points.Count).First
            Dim catLabels As List(Of String) = catSeries.Points.Select(Function(pt) PointLabel(pt, area.AxisX)).ToList
            Dim n As Integer = catLabels.Count

            'Plot rectangle: room on the left for labels and the rotated title, at the bottom for two label lines and the title, beyond the bar ends for value labels.
            Dim leftW As Single = If(horiz, catLabels, valLabels).Max(Function(t) g.MeasureString(t, axLeft.LabelStyle.Font).Width)
            Dim leftTitleH As Single = If(axLeft.Title.Length > 0, axLeft.TitleFont.GetHeight(g) + 4, 0)
            Dim bottomH As Single = axBottom.LabelStyle.Font.GetHeight(g) * 2 + 4
            Dim bottomTitleH As Single = If(axBottom.Title.Length > 0, axBottom.TitleFont.GetHeight(g) + 4, 0)
            Dim labelPad As Single = If(visible.Any(Function(s) s.IsValueShownAsLabel), visible(0).Font.GetHeight(g) + 4, 0)
            Dim p As New RectangleF(r.X + leftTitleH + leftW + 6, r.Y + 8 + If(horiz, 0, labelPad), 0, 0)
            p.Width = r.Right - 10 - If(horiz, labelPad * 3, 0) - p.X
            p.Height = r.Bottom - bottomTitleH - bottomH - p.Y
            If p.Width < 10 OrElse p.Height < 10 Then Return
            Dim slot As Single = If(horiz, p.Height, p.Width) / n
            Dim vpos As Func(Of Double, Single) = Function(v) CSng(If(horiz, p.Left + (v - lo) / (hi - lo) * p.Width, p.Bottom - (v - lo) / (hi - lo) * p.Height))
            Dim cpos As Func(Of Double, Single) = Function(i) CSng(If(horiz, p.Bottom - (i + 0.5) * slot, p.Left + (i + 0.5) * slot))

            'Strip lines, grid and value labels.
            For Each sl As StripLine In area.AxisY.StripLines
                Dim a As Single = vpos(sl.IntervalOffset), b As Single = vpos(sl.IntervalOffset + sl.StripWidth)
                Using br As New SolidBrush(sl.BackColor)
                    If horiz Then g.FillRectangle(br, a, p.Y, Math.Max(b - a, 1), p.Height) Else g.FillRectangle(br, p.X, b, p.Width, Math.Max(a - b, 1))
                End Using
            Next
            Using valBrush As New SolidBrush(area.AxisY.LabelStyle.ForeColor), catBrush As New SolidBrush(area.AxisX.LabelStyle.ForeColor)
                Dim valFont As Font = area.AxisY.LabelStyle.Font, catFont As Font = area.AxisX.LabelStyle.Font
                For i As Integer = 0 To ticks.Count - 1
                    Dim v As Single = vpos(ticks(i))
                    If horiz Then
                        ' Grid lines use a fixed light grey, where the real control's default
                        ' major grid lines are black.
                        g.DrawLine(Pens.Gainsboro, v, p.Top, v, p.Bottom)
                        g.DrawString(valLabels(i), valFont, valBrush, New RectangleF(v - 40, p.Bottom + 2, 80, bottomH), New StringFormat With {.Alignment = StringAlignment.Center})
                    Else
                        g.DrawLine(Pens.Gainsboro, p.Left, v, p.Right, v)
                        g.DrawString(valLabels(i), valFont, valBrush, New RectangleF(r.X + leftTitleH, v - 10, leftW + 2, 20), New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center})
                    End If
                Next
                For i As Integer = 0 To n - 1
                    Dim c As Single = cpos(i)
                    If horiz Then
                        g.DrawString(catLabels(i), catFont, catBrush, New RectangleF(r.X + leftTitleH, c - slot / 2, leftW + 2, slot), New StringFormat With {.Alignment = StringAlignment.Far, .LineAlignment = StringAlignment.Center})
                    Else
                        g.DrawString(catLabels(i), catFont, catBrush, New RectangleF(c - slot / 2, p.Bottom + 2, slot, bottomH), New StringFormat With {.Alignment = StringAlignment.Center})
                    End If
                Next
            End Using
            g.DrawLine(Pens.Black, p.Left, p.Top, p.Left, p.Bottom)
            g.DrawLine(Pens.Black, p.Left, p.Bottom, p.Right, p.Bottom)

            'Axis titles.
            If bottomTitleH > 0 Then
                Using br As New SolidBrush(axBottom.TitleForeColor)
                    g.DrawString(axBottom.Title, axBottom.TitleFont, br, New RectangleF(p.X, r.Bottom - bottomTitleH, p.Width, bottomTitleH), center)
                End Using
            End If
            If leftTitleH > 0 Then
                Dim state As GraphicsState = g.Save()
                g.TranslateTransform(r.X, p.Y + p.Height / 2)
                g.RotateTransform(-90)
                Using br As New SolidBrush(axLeft.TitleForeColor)
                    g.DrawString(axLeft.Title, axLeft.TitleFont, br, New RectangleF(-p.Height / 2, 0, p.Height, leftTitleH), center)
                End Using
                g.Restore(state)
            End If

            'Series: columns and bars side by side in each slot, other kinds as lines through the slot centres.
            Dim barKinds() As SeriesChartType = {SeriesChartType.Column, SeriesChartType.StackedColumn, SeriesChartType.Bar, SeriesChartType.StackedBar}
            Dim bars As List(Of Series) = visible.Where(Function(s) barKinds.Contains(s.ChartType)).ToList
            Dim zero As Single = vpos(0)
            For Each s As Series In visible
                Dim k As Integer = bars.IndexOf(s)
                Dim seriesColor As Color = ColorOf(s, New DataPoint, visible.IndexOf(s))
                Dim pts As New List(Of PointF)
                Dim bw As Single = slot * 0.8F / Math.Max(bars.Count, 1)
                ' PixelPointWidth can only narrow the computed bar width here. The real control
                ' makes each bar exactly that many pixels wide, even when this is wider than the
                ' slot share.
                If k >= 0 AndAlso IsNumeric(s("PixelPointWidth")) Then bw = Math.Min(bw, CSng(s("PixelPointWidth")))
                For i As Integer = 0 To s.Points.Count - 1
                    Dim v As Single = vpos(s.Points(i).YValues(0))
                    Dim c As Single = cpos(i) + If(k >= 0, (k - (bars.Count - 1) / 2.0F) * bw, 0)
                    If k >= 0 Then
                        Using br As New SolidBrush(ColorOf(s, s.Points(i), visible.IndexOf(s)))
                            If horiz Then
                                g.FillRectangle(br, Math.Min(zero, v), c - bw / 2, Math.Abs(v - zero), bw)
                            Else
                                g.FillRectangle(br, c - bw / 2, Math.Min(zero, v), bw, Math.Abs(zero - v))
                            End If
                        End Using
                    End If
                    pts.Add(If(horiz, New PointF(v, c), New PointF(c, v)))
                Next
                If k < 0 Then
                    If s.ChartType <> SeriesChartType.Point AndAlso pts.Count > 1 Then
                        Using pen As New Pen(seriesColor, Math.Max(s.BorderWidth, 1)) With {.DashStyle = CType(If(s.BorderDashStyle = ChartDashStyle.NotSet, ChartDashStyle.Solid, s.BorderDashStyle), DashStyle)}
                            g.DrawLines(pen, pts.ToArray)
                        End Using
                    End If
                    ' Every marker style other than None is drawn as a filled circle here, whereas
                    ' the real control draws squares, diamonds, triangles, crosses and stars as
                    ' their own shapes.
                    If s.ChartType = SeriesChartType.Point OrElse s.MarkerStyle <> MarkerStyle.None Then
                        Using br As New SolidBrush(seriesColor)
                            For Each pt As PointF In pts
                                g.FillEllipse(br, pt.X - s.MarkerSize / 2.0F, pt.Y - s.MarkerSize / 2.0F, s.MarkerSize, s.MarkerSize)
                            Next
                        End Using
                    End If
                End If
                If s.IsValueShownAsLabel Then
                    Using br As New SolidBrush(s.LabelForeColor)
                        For i As Integer = 0 To pts.Count - 1
                            Dim text As String = Fmt(s.Points(i).YValues(0), s.LabelFormat)
                            Dim sz As SizeF = g.MeasureString(text, s.Font)
                            Dim at As PointF = If(horiz, New PointF(pts(i).X + 2, pts(i).Y - sz.Height / 2), New PointF(pts(i).X - sz.Width / 2, pts(i).Y - sz.Height - 2))
                            g.DrawString(text, s.Font, br, at)
                        Next
                    End Using
                End If
            Next
        End Sub

    End Class

End Namespace
