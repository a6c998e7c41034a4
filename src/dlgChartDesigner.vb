Imports System.Data.SQLite
Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class dlgChartDesigner
    Inherits baseDlg

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods of this class attach to these controls' events through Handles
    ''' clauses, and Friend lets other code in the same assembly reach each control directly.
    ''' </summary>
    Friend WithEvents btnUp As System.Windows.Forms.Button
    Friend WithEvents Font_Name_Y As System.Windows.Forms.Label
    Friend WithEvents Font_Name_X As System.Windows.Forms.Label
    Friend WithEvents btnFont_Y As System.Windows.Forms.Button
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents btnFont_X As System.Windows.Forms.Button
    Friend WithEvents Legend_Title_Font_Name As System.Windows.Forms.Label
    Friend WithEvents btnFont_Title As System.Windows.Forms.Button
    Friend WithEvents btnFontLegend As System.Windows.Forms.Button
    Friend WithEvents btnFontValues As System.Windows.Forms.Button
    Friend WithEvents Legend_Font_Name As System.Windows.Forms.Label
    Friend WithEvents Data_Font_Name As System.Windows.Forms.Label
    Friend WithEvents Label_Format_X As System.Windows.Forms.TextBox
    Friend WithEvents Label_Format_Y As System.Windows.Forms.TextBox
    Friend WithEvents Data_Font_Format As System.Windows.Forms.TextBox
    Friend WithEvents Legend_Font_Format As System.Windows.Forms.TextBox
    ''' <summary>
    ''' Like every field here, this holds Nothing until it is assigned, so any code that uses it
    ''' before the form is set up would fail on a null reference.
    ''' </summary>
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Filter_Field_1 As System.Windows.Forms.ComboBox
    Friend WithEvents Show_Filter As CheckBox
    ''' <summary>
    ''' These two are ToolStripItem types rather than controls, so they live in a ToolStrip's Items
    ''' collection and not in any Controls collection.
    ''' </summary>
    Friend WithEvents sepReset As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnReset As System.Windows.Forms.ToolStripButton
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlFonts As System.Windows.Forms.Panel
    Friend WithEvents btnFontColor As System.Windows.Forms.Button
    Friend WithEvents btnFontCancel As System.Windows.Forms.Button
    Friend WithEvents btnFontOK As System.Windows.Forms.Button
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lblColor As System.Windows.Forms.Label
    Friend WithEvents cboFontName As System.Windows.Forms.ComboBox
    Friend WithEvents cboFontSize As System.Windows.Forms.ComboBox
    Friend WithEvents cboFontFormat As System.Windows.Forms.ComboBox
    Friend WithEvents chkFontItalic As System.Windows.Forms.CheckBox
    Friend WithEvents chkFontBold As System.Windows.Forms.CheckBox
    Friend WithEvents LblXY_Font_Name As System.Windows.Forms.Label
    Friend WithEvents btnXYLabels As System.Windows.Forms.Button
    Friend WithEvents LblXY_Font_Format As System.Windows.Forms.TextBox

    ''' <summary>
    ''' Private, so these tables are reached only through members of this class, including its other
    ''' partial declarations.
    ''' </summary>
    Private _dataTbl As DataTable
    ''' <summary>
    ''' DataTable is a reference type, so this field shares rows with _dataTbl only when both are
    ''' set to the same instance.
    ''' </summary>
    Private _origTbl As DataTable

End Class
