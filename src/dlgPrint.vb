Imports System.Data.SqlClient
Imports System.Data.SQLite
Imports System.Drawing.Printing
Imports DataReports
Imports DataReports.Design
Imports DataReports.Viewer

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class dlgPrint
	Inherits baseDlg

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	''' <summary>
	''' Declaring this and the other controls WithEvents means any handler bound with a Handles
	''' clause is detached from the old control and attached to the new one whenever the field is
	''' reassigned, so replacing a control at run time keeps its handlers.
	''' </summary>
	Friend WithEvents btnSimpleRpt As System.Windows.Forms.ToolStripDropDownButton
	Friend WithEvents miTxtRptCurRecord As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miTxtRptAll As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents btnRptMailbox As System.Windows.Forms.Button
	Friend WithEvents btnRptPreview As System.Windows.Forms.Button
	Friend WithEvents btnRptPrint As System.Windows.Forms.Button
	Friend WithEvents btnLblPrint As System.Windows.Forms.Button
	Friend WithEvents btnLblPreview As System.Windows.Forms.Button
	Friend WithEvents btnCalPreview As System.Windows.Forms.Button
	Friend WithEvents btnCalPrint As System.Windows.Forms.Button
	Friend WithEvents btnChtView As System.Windows.Forms.Button
	Friend WithEvents Label19 As System.Windows.Forms.Label
	Friend WithEvents Label20 As System.Windows.Forms.Label
	Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
	Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents btnViewDel As System.Windows.Forms.Button
	Friend WithEvents cboViewList As System.Windows.Forms.ComboBox
	Friend WithEvents Label24 As System.Windows.Forms.Label
	Friend WithEvents btnViewDisplay As System.Windows.Forms.Button
	Friend WithEvents btnViewSave As System.Windows.Forms.Button
	Friend WithEvents txtViewQry As System.Windows.Forms.TextBox
	Friend WithEvents btnViewEdit As System.Windows.Forms.Button
	''' <summary>
	''' A CheckedListBox tracks checked items apart from the selected item, so code that reads it
	''' must choose CheckedItems or SelectedItem on purpose.
	''' </summary>
	Friend WithEvents lstReports As System.Windows.Forms.CheckedListBox
	Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents miTxtRptCurRecordP As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miTxtRptCurRecordL As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miTxtRptAllP As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents miTxtRptAllL As System.Windows.Forms.ToolStripMenuItem
	Friend WithEvents btnReportsNone As System.Windows.Forms.Button
	Friend WithEvents pShipping6 As System.Windows.Forms.PictureBox
	Friend WithEvents btnWebPgView As System.Windows.Forms.Button
	Friend WithEvents pReturn60 As System.Windows.Forms.PictureBox
	''' <summary>
	''' Only the Checked state of this box is read as a Boolean; with ThreeState left off it has
	''' just two values.
	''' </summary>
	Friend WithEvents chkPrintSelections As System.Windows.Forms.CheckBox
	Friend WithEvents sepMailMerge As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents btnMailMerge As System.Windows.Forms.ToolStripButton
	Friend WithEvents txtCustomAction As System.Windows.Forms.TextBox
	Friend WithEvents Label6 As System.Windows.Forms.Label
	Friend WithEvents Custom_Info As System.Windows.Forms.TextBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	''' <summary>
	''' A plain ListBox, unlike lstReports, has no check state, so only its selection carries
	''' meaning.
	''' </summary>
	Friend WithEvents lstCharts As System.Windows.Forms.ListBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents lblSize As System.Windows.Forms.Label

#Region "declarations"
	''' <summary>
	''' These arrays stay Nothing until assigned, so any code that indexes them or reads their
	''' length must run after they are filled.
	''' </summary>
	Private _flds() As String
	''' <summary>
	''' Nothing in these declarations ties the length of _typs or _fmts to _flds, so code that pairs
	''' them by index depends on all three being filled together.
	''' </summary>
	Private _typs() As String
	Private _fmts() As String
	''' <summary>
	''' Holds a reference to a row that stays attached to its table, so it is Nothing until set and
	''' any field read must check for that first.
	''' </summary>
	Private _curRow As DataRow
	''' <summary>
	''' Font implements IDisposable, so replacing this field leaves the earlier Font undisposed
	''' unless it is released first.
	''' </summary>
	Private _labelFont As Font
#End Region
End Class
