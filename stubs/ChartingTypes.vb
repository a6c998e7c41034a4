' Stand-in for Microsoft's Chart control (System.Windows.Forms.DataVisualization.Charting), which Mono implements only as a shell: the chart elements, collections and enums the program sets; Charting.vb draws them.
Namespace Global.System.Windows.Forms.DataVisualization.Charting

    ''' <summary>
    ''' Only these chart types exist here, but each keeps the library's number; the library also
    ''' fills the gaps with types such as Bubble, StepLine and Stock.
    ''' </summary>
    Public Enum SeriesChartType
        Point = 0
        Line = 3
        Spline = 4
        Bar = 7
        StackedBar = 8
        Column = 10
        StackedColumn = 11
        Area = 13
        SplineArea = 14
        StackedArea = 15
        Pie = 17
        Doughnut = 18
        Funnel = 33
        Pyramid = 34
    End Enum

    ''' <summary>The values are those of Drawing2D.DashStyle, so a pen takes them as they are.</summary>
    Public Enum ChartDashStyle
        ''' <summary>
        ''' The library's own ChartDashStyle numbers these differently (NotSet 0, Dash 1, DashDot 2,
        ''' DashDotDot 3, Dot 4, Solid 5), so an integer saved under one will not name the same
        ''' style in the other.
        ''' </summary>
        NotSet = -1
        Solid = 0
        Dash = 1
        Dot = 2
        DashDot = 3
        DashDotDot = 4
    End Enum

    Public Enum GradientStyle
        None
        LeftRight
        TopBottom
        Center
        DiagonalLeft
        DiagonalRight
        HorizontalCenter
        VerticalCenter
    End Enum

    Public Enum MarkerStyle
        None
        Square
        Circle
        Diamond
        Triangle
        Cross
        Star4
        Star5
        Star6
        Star10
    End Enum

    Public Enum LegendStyle
        Column
        Row
        Table
    End Enum

    Public Enum LegendItemOrder
        Auto
    End Enum

    Public Enum Docking
        Top
        Right
        Bottom
        Left
    End Enum

    Public Enum ChartColorPalette
        None
        Bright
        Grayscale
        Excel
        Light
        Pastel
        EarthTones
        SemiTransparent
        Berry
        Chocolate
        Fire
        SeaGreen
        BrightPastel
    End Enum

    Public Enum ChartImageFormat
        Png = 1
        Bmp = 2
    End Enum

    Public Class ChartArea
        Public Property Name As String = ""
        Public ReadOnly Property AxisX As New Axis
        Public ReadOnly Property AxisY As New Axis
    End Class

    Public Class Axis
        Public Property Interval As Double
        Public Property Title As String = ""
        Public Property TitleFont As Font = Control.DefaultFont
        Public Property TitleForeColor As Color = Color.Black
        Public ReadOnly Property LabelStyle As New LabelStyle
        Public ReadOnly Property StripLines As New List(Of StripLine)
    End Class

    Public Class LabelStyle
        Public Property Angle As Integer
        Public Property Font As Font = Control.DefaultFont
        Public Property Format As String = ""
        Public Property ForeColor As Color = Color.Black
    End Class

    ''' <summary>One band across the plot, from IntervalOffset to IntervalOffset + StripWidth on its axis.</summary>
    Public Class StripLine
        Public Property BackColor As Color
        Public Property IntervalOffset As Double
        Public Property StripWidth As Double
    End Class

    Public Class ElementPosition
        Public Property Auto As Boolean = True
    End Class

    Public Class Legend
        Public Property Name As String = ""
        Public Property LegendStyle As LegendStyle = LegendStyle.Table
        Public Property LegendItemOrder As LegendItemOrder
        Public Property IsTextAutoFit As Boolean = True
        Public Property TextWrapThreshold As Integer = 25
        Public Property Font As Font = Control.DefaultFont
        Public Property ForeColor As Color = Color.Black
        Public Property AutoFitMinFontSize As Integer = 7
        Public Property MaximumAutoSize As Single = 50
        Public ReadOnly Property Position As New ElementPosition
        Public Property Alignment As StringAlignment = StringAlignment.Near
        Public Property Docking As Docking = Docking.Right
    End Class

    Public Class Title
        Public Property Text As String
        Public Property Docking As Docking
        Public Property Font As Font
        Public Property ForeColor As Color

        Public Sub New(text As String, docking As Docking, font As Font, color As Color)
            Me.Text = text : Me.Docking = docking : Me.Font = font : ForeColor = color
        End Sub
    End Class

    Public Class DataPoint
        ''' <summary>Text of a non-numeric X value; empty when XValue holds the X.</summary>
        Public Property AxisLabel As String = ""
        Public Property XValue As Double
        Public Property YValues As Double()
        Public Property Color As Color = Color.Empty
    End Class

    Public Class DataPointCollection
        Inherits List(Of DataPoint)

        ''' <summary>
        ''' One point per row of the source (DataView rows and the like, read by field name). An
        ''' empty xField numbers the points 1, 2, 3...; a Y that is not a number counts as 0.
        ''' </summary>
        Public Sub DataBind(dataSource As IEnumerable, xField As String, yFields As String, otherFields As String)
            Clear()
            For Each row In dataSource
                Dim pt As New DataPoint With {.XValue = Count + 1}
                If xField.Length > 0 Then
                    Dim x As Object = row(xField)
                    If IsNumeric(x) Then pt.XValue = CDbl(x) Else pt.AxisLabel = x.ToString
                End If
                ' This stub reads yFields as a single field name and ignores otherFields, unlike
                ' the library, which takes a comma-separated list of Y fields and binds further
                ' point properties named in otherFields.
                Dim y As Object = row(yFields)
                pt.YValues = {If(IsNumeric(y), CDbl(y), 0)}
                Add(pt)
            Next
        End Sub
    End Class

    Public Class Series
        Private _customProps As New Dictionary(Of String, String)

        Public Property Name As String = ""
        Public Property ChartArea As String = ""
        Public Property Legend As String = ""
        Public Property ChartType As SeriesChartType = SeriesChartType.Column
        Public Property Color As Color = Color.Empty
        Public Property Font As Font = Control.DefaultFont
        Public Property IsValueShownAsLabel As Boolean
        Public Property LabelFormat As String = ""
        Public Property LabelBackColor As Color = Color.Empty
        Public Property LabelForeColor As Color = Color.Black
        Public Property BackGradientStyle As GradientStyle
        Public Property BorderWidth As Integer = 1
        Public Property BorderDashStyle As ChartDashStyle = ChartDashStyle.Solid
        Public Property MarkerSize As Integer = 5
        Public Property MarkerStyle As MarkerStyle = MarkerStyle.None
        Public ReadOnly Property Points As New DataPointCollection

        ''' <summary>Custom properties by name, such as PixelPointWidth or PieLabelStyle; "" when unset.</summary>
        Default Public Property Item(name As String) As String
            Get
                Return If(_customProps.ContainsKey(name), _customProps(name), "")
            End Get
            Set(value As String)
                _customProps(name) = value
            End Set
        End Property
    End Class

    Public Class SeriesCollection
        Inherits List(Of Series)

        Public Overloads Function Add(name As String) As Series
            ' A second series with a name already in the list is added here without complaint,
            ' unlike the library's collection, which throws an ArgumentException for a duplicate
            ' name.
            Dim s As New Series With {.Name = name}
            Add(s)
            Return s
        End Function
    End Class

End Namespace
