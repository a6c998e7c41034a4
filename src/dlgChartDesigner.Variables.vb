' Holds the chart designer dialog's construction, disposal and the starting values for every chart
' setting: the source table and field lists, chart type, summary and sort choices, colors, the
' fonts for axis, data, title and legend text, and styling per chart type. The constructor only
' builds the designer controls. VB runs field initializers in textual order before the constructor
' body, so each Font field is built from the name and size fields declared just above it.
Partial Friend Class dlgChartDesigner
    Inherits baseDlg

    Public Sub New()
        InitializeComponent()
    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Try/Finally makes the base class dispose its own resources even if disposing the
        ' component list throws.
        Try
            ' The component list is released only on an explicit Dispose (disposing True), not
            ' when called from finalization, and only if the designer created one.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer

#Region "Variables and Properties"
    Private _chartName As String = "'"
    Private _chartDesign As String = ""
    ''' <summary>
    ''' The table name is read from gBase once, when the dialog instance is created, so later
    ''' changes to that value do not reach an open dialog.
    ''' </summary>
    Private _chartTableName As String = gBase._tblSysChartEx
    Private _lastCheckedFieldList As New List(Of String)
    Private _lastValueField As String = ""
    Private _lastSummaryType As String = ""

    Private _textFldList As New List(Of String)
    Private _dateFldList As New List(Of String)
    Private _numFldList As New List(Of String)
    Private _isTopMost As Boolean = True
    Friend IsOpenFromPrintOptions As Boolean = False

    Private _userCanEdit As Boolean = True
    Private _sectionKey As String = "ChartDesigner"
    ''' <summary>
    ''' Names of SeriesChartType members joined by "|", so a caller can split or search the string
    ''' to test a chart type name against this group.
    ''' </summary>
    Friend ChartTypeSeries1 As String = "Doughnut|Funnel|Pie|Pyramid"
    ''' <summary>
    ''' Same "|" format as the list above, holding a separate group of SeriesChartType names with no
    ''' overlap between the two.
    ''' </summary>
    Friend ChartTypeSeriesAll As String = "Area|Bar|Column|Line|Point|Spline|SplineArea|StackedArea|StackedBar|StackedColumn"
    Private _chartTitle As String = "New Chart"
    Private _chartTypeName As String = "Column"
    ''' <summary>
    ''' Type name and enum value are stored separately; the defaults agree (both Column), so any
    ''' code changing one must update the other.
    ''' </summary>
    Private _chartType As DataVisualization.Charting.SeriesChartType = DataVisualization.Charting.SeriesChartType.Column
    Private _summaryType As String = "COUNT"
    Private _seriesField1 As String = ""
    Private _valueFldList As New List(Of String)
    Private _filterField1 As String = ""
    Private _showFilter As Boolean = False

    Private _chartColorPalette As String = "Berry"
    Private _chartColorGradient As String = "None"
    Private _sortField1 As String = ""
    Private _sortOrder1 As String = "ASC"

    Private _fontNameX As String = "Arial"
    Private _fontSizeX As Integer = 10
    Private _fontBoldX As Boolean = False
    Private _fontItalicX As Boolean = True
    ''' <summary>
    ''' This initializer uses _fontNameX and _fontSizeX, so moving it above them would build the
    ''' font from Nothing and 0 instead of Arial at 10.
    ''' </summary>
    Private _lblFontX As New Font(_fontNameX, _fontSizeX, FontStyle.Regular)
    Private _fontFormatX As String = "Text"
    Private _fontColorX As Color = Color.Black

    Private _fontNameY As String = "Arial"
    Private _fontSizeY As Integer = 10
    Private _fontBoldY As Boolean = False
    Private _fontItalicY As Boolean = True
    ''' <summary>
    ''' Built the same way as the X-axis font, from the Y-axis name and size declared just above it.
    ''' </summary>
    Private _lblFontY As New Font(_fontNameY, _fontSizeY, FontStyle.Regular)
    Private _fontFormatY As String = "Text"
    Private _fontColorY As Color = Color.Black

    Private _dataFontName As String = "Arial"
    Private _dataFontSize As Integer = 10
    Private _dataFontBold As Boolean = False
    Private _dataFontItalic As Boolean = False
    Private _lblFontData As New Font(_dataFontName, _dataFontSize, FontStyle.Regular)
    Private _dataLabelFormat As String = "Text"
    Private _dataTitleColor As Color = Color.Black
    Private _dataColor As Color = Color.Black

    Private _lblXYFontName As String = "Arial"
    Private _lblXYFontSize As Integer = 10
    Private _lblXYFontBold As Boolean = False
    Private _lblXYFontItalic As Boolean = False
    Private _lblXYFont As New Font(_lblXYFontName, _lblXYFontSize, FontStyle.Regular)
    Private _lblXYColor As Color = Color.Black

    Private _legendTitleFontName As String = "Arial"
    Private _legendTitleFontSize As Integer = 14
    Private _legendTitleFontBold As Boolean = True
    Private _legendTitleFontItalic As Boolean = False
    ''' <summary>
    ''' Built Bold, matching _legendTitleFontBold, from the 14-point Arial values above it.
    ''' </summary>
    Private _titleFont As New Font(_legendTitleFontName, _legendTitleFontSize, FontStyle.Bold)
    Private _titleLabelFormat As String = "Text"
    Private _titleFontColor As Color = Color.Black

    Private _legendFontName As String = "Arial"
    Private _legendFontSize As Integer = 10
    Private _legendFontBold As Boolean = False
    Private _legendFontItalic As Boolean = False
    ''' <summary>
    ''' Built Regular from the 10-point Arial legend values declared just above it.
    ''' </summary>
    Private _legendFont As New Font(_legendFontName, _legendFontSize, FontStyle.Regular)
    Private _legendFormat As String = "Text"
    Private _legendColor As Color = Color.Black
    Private _legendLocation As String = "Center"
    Private _legendAlignment As String = "Table"

    Private _barColumnStyle As String = "Cylinder"
    Private _barColumnWidth As Integer = 24
    Private _dataFontFormat As String = "Text"

    Private _lineWidth As Integer = 1
    Private _lineBorderStyle As String = "Solid"

    Private _pieDrawingStyle As String = "Default"
    Private _pieLabelLocation As String = "Outside"
    Private _pieHorizontalLine As Integer = 12

    Private _pointMarkerSize As Integer = 12
    Private _pointMarkerStyle As String = "Diamond"

    Private _includeStripline As Boolean = False
    ''' <summary>
    ''' Stored as the ARGB with default color set to black
    ''' </summary>
    Private _striplineColor As Integer = Color.Black.ToArgb
    Private _striplineOffset As Integer = 50
    Private _striplineWidth As Double = 1

    Private _lblToUpdate As String = ""
#End Region
End Class
