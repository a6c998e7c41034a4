' Declares the designer-managed fields of a dialog built on baseTalvelia.baseDlg: its controls,
' held as WithEvents fields, plus string constants for stored preference keys and the display text
' of database utility choices. Because the class is Partial, these declarations merge with the
' rest of the class into one type, so any method in it can use these fields and constants
' directly.
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class dlgToolkit
    Inherits baseTalvelia.baseDlg

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets methods in the class attach to these controls' events through Handles
    ''' clauses, so renaming a field also means renaming it in every Handles clause that refers to
    ''' it.
    ''' </summary>
    Friend WithEvents txtTypes As System.Windows.Forms.TextBox
    Friend WithEvents chkExclude As System.Windows.Forms.CheckBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents chkExcludeFldrs As System.Windows.Forms.CheckBox
    Friend WithEvents btnSearchFolder As System.Windows.Forms.Button
    Friend WithEvents txtItems As System.Windows.Forms.TextBox
    Friend WithEvents btnSearchFldrDel As System.Windows.Forms.Button
    Friend WithEvents btnSearchFldrAdd As System.Windows.Forms.Button
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents lstGenUtils As System.Windows.Forms.ListBox
    Friend WithEvents btnRunGenUtil As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    ''' <summary>
    ''' A ToolStripButton is not a Control, so it sits in ToolStrip1's Items collection rather than
    ''' the form's Controls.
    ''' </summary>
    Friend WithEvents btnOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents btnRelInclude As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents lstRelInclude As System.Windows.Forms.ListBox
    Friend WithEvents btnTableRel As System.Windows.Forms.Button
    Friend WithEvents btnRelExclude As System.Windows.Forms.Button
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents lstRelExclude As System.Windows.Forms.ListBox
    Friend WithEvents btnTableRelClear As System.Windows.Forms.Button
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents lblClrSingle As System.Windows.Forms.Label
    Friend WithEvents lblClrChild As System.Windows.Forms.Label
    Friend WithEvents lblClrParent As System.Windows.Forms.Label
    Friend WithEvents lblClrSystem As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents chkCountLinesSummary As System.Windows.Forms.CheckBox
    Friend WithEvents btnCountCodeLines As System.Windows.Forms.Button

    ' preference key names for database paths and passwords
    Private Const PREF_PATH1 As String = "Path1"
    ''' <summary>
    ''' The keys come in two numbered sets, each holding a path, a login and a password, so two data
    ''' sources can be stored side by side.
    ''' </summary>
    Private Const PREF_LOGIN1 As String = "Login1"
    Private Const PREF_PWD1 As String = "Pwd1"
    Private Const PREF_PATH2 As String = "Path2"
    Private Const PREF_LOGIN2 As String = "Login2"
    Private Const PREF_PWD2 As String = "Pwd2"

    ''' <summary>
    ''' This key has no number because it holds one setting, not a per-source value.
    ''' </summary>
    Private Const PREF_DBUTIL As String = "DBUtility"

    ' labels for the cboDBUtility
    Private Const DBUTIL_READSCHEMA As String = "Read Application Schema from One Database or Data File"
    ''' <summary>
    ''' Each label states how many sources its task uses: the read tasks name one, the compare and
    ''' count tasks name two, and the copy and search tasks act on one database.
    ''' </summary>
    Private Const DBUTIL_READSYSOBJECTS As String = "Read Schema Objects (Views, Stored Procs) from SQL/SQL Express Database"
    Private Const DBUTIL_COMPARETABLES As String = "Compare Table Schema from Two Sources"
    Private Const DBUTIL_RECORDCOUNTS As String = "Count Number Records in Each Table from Two Sources"
    Private Const DBUTIL_COPYSQLDB As String = "Copy SQL/SQL Express Database"
    Private Const DBUTIL_DBTEXTSEARCH As String = "Full Text Search in Database"

End Class
