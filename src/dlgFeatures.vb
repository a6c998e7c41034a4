' Designer-generated half of a dialog derived from baseDlg, holding its buttons declared
' WithEvents so handlers can attach through Handles clauses, plus constant lists of measurement
' categories and unit names, each packed into one pipe-separated string.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class dlgFeatures : Inherits baseDlg

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents btnReportDesigner As System.Windows.Forms.Button
    Friend WithEvents btnCompanyInfo As System.Windows.Forms.Button
    Friend WithEvents btnScriptMgr As System.Windows.Forms.Button
    Friend WithEvents btnAttach As System.Windows.Forms.Button
    Friend WithEvents btnSQLSettings As System.Windows.Forms.Button
    Friend WithEvents btnReplication As System.Windows.Forms.Button
    Friend WithEvents btnSecurityOpts As System.Windows.Forms.Button
    Friend WithEvents btnConvertDB As System.Windows.Forms.Button
    Friend WithEvents btnListener As System.Windows.Forms.Button
    Friend WithEvents btnRptRestore As System.Windows.Forms.Button
    Friend WithEvents btnHolidays As System.Windows.Forms.Button
    Friend WithEvents btnUpdater As System.Windows.Forms.Button
    Friend WithEvents btnMailMerge As System.Windows.Forms.Button
    Friend WithEvents btnChartDesigner As System.Windows.Forms.Button
    ''' <summary>
    ''' Unlike the other buttons, this is a ToolStripButton, so it sits on a tool strip rather than
    ''' directly on the form.
    ''' </summary>
    Friend WithEvents btnRegister As ToolStripButton
    Friend WithEvents btnChartRestore As Button

    ''' <summary>
    ''' Seven category names, Length through Area, separated by the | character.
    ''' </summary>
    Const CONVERSION_TYPES As String = "Length|Weight|Volume|Speed|Power|Temperature|Area"
    ''' <summary>
    ''' The &amp; joins two literals into one constant of nine units, Kilometer(s) through Inches.
    ''' </summary>
    Const LENGTH_VALUES As String = "Kilometer(s)|Meter(s)|Decimeter(s)|Centimeter(s)|Millimeter(s)|" & "Statute Mile(s)|Yard(s)|Feet|Inches"
    Const AREA_VALUES As String = "Hectares|Acres|Square Rods"
    Const MASS_VALUES As String = "Kilogram(s)|Gram(s)|Milligram(s)|Metric Tonne(s)|Short Ton(s)|Pound(s)|Ounce(s)"
    ''' <summary>
    ''' Also joined with &amp;, giving eleven units, Liter(s) through Cubic Inch(es).
    ''' </summary>
    Const VOLUME_VALUES As String = "Liter(s)|Milliliter(s)|Cubic Centimeter(s)|Cubic Decimeter(s)|Quart(s)|Pint(s)|Gallon(s)|" & "Cup(s)|Cubic Feet|Fluid Ounce(s)|Cubic Inch(es)"
    Const SPEED_VALUES As String = "Kilometers/Hour|Miles/Hour|Meters/Hour|Meters/Second|Feet/Hour"
    Const POWER_VALUES As String = "Horsepower|Watts|Kilowatts|Joules/Second"
    Const TEMPERATURE_VALUES As String = "Degrees Centigrade|Degrees Fahrenheit"

    'time vars

    'savings vars

    'future vars
End Class
