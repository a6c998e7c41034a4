<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Friend Class dlgSetup
    Inherits baseDlg

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    ''' <summary>
    ''' WithEvents lets a method bind to these controls' events with a Handles clause, and putting a
    ''' new control into one of these fields moves those bindings to it. Friend opens each field to
    ''' other code in the same assembly.
    ''' </summary>
    Friend WithEvents Label43 As Label
    Friend WithEvents lblLocation_Group As Label
    Friend WithEvents lblLocation_Name As Label
    Friend WithEvents Location_Name As ListBox
    Friend WithEvents Location_Group As ListBox
    Friend WithEvents btnLocation_Name As Button
    Friend WithEvents btnLocation_Group As Button
    Friend WithEvents Label7 As Label
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents Label9 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents txtFirstName As TextBox
    Friend WithEvents txtLastName As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents Label4 As Label
    Friend WithEvents txtCompanyName As TextBox
    Friend WithEvents txtAddress As TextBox
    Friend WithEvents txtEmail As TextBox
    Friend WithEvents txtCity As TextBox
    Friend WithEvents txtZip As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents cboState As ComboBox
    Friend WithEvents txtPhone As TextBox
    Friend WithEvents Label10 As Label
    Friend WithEvents txtCountry As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents btnSaveContact As Button
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents pnlFormDesigner As TableLayoutPanel
    Friend WithEvents lblChg1 As Label
    Friend WithEvents CtrlCustomOpts1 As ctrlCustomOpts
    Friend WithEvents lblChg2 As Label
    Friend WithEvents lblChg3 As Label
    Friend WithEvents cboFormName As ComboBox
    Friend WithEvents Label8 As Label
    Friend WithEvents btnClearSettings As Button
    Friend WithEvents btnPreview As Button
    Friend WithEvents lblFormTitle As Label
    ''' <summary>
    ''' The menu and the menu items after it are declared WithEvents like the controls above, so
    ''' their Click events can be handled through Handles clauses.
    ''' </summary>
    Friend WithEvents mnuLists As ContextMenuStrip
    Friend WithEvents miMoveUp As ToolStripMenuItem
    Friend WithEvents miMoveDown As ToolStripMenuItem
    Friend WithEvents sepList1 As ToolStripSeparator
    Friend WithEvents miListCopy As ToolStripMenuItem
    Friend WithEvents miListPaste As ToolStripMenuItem
    Friend WithEvents btnLists As Button

    ''' <summary>
    ''' Starts as Nothing. It must be created before any Add or lookup, or a NullReferenceException
    ''' follows.
    ''' </summary>
    Dim _listTables As List(Of String)

    ''' <summary>
    ''' Stays Nothing until code assigns a list box, so any code that reads it first must allow for
    ''' that case.
    ''' </summary>
    Dim _selectedList As ListBox

    ''' <summary>
    ''' Starts as Nothing, like _listTables, until it is created.
    ''' </summary>
    Dim _listItems As List(Of String)

#Region "configItem initialization"

    ''' <summary>
    ''' Each of these arrays is declared without a size, so it is Nothing until assigned. Reading
    ''' its Length or an element before then throws a NullReferenceException. Dim at class level
    ''' makes each one Private to this class.
    ''' </summary>
    Dim _contactFields() As String
    Dim _contactLabels() As String
    ''' <summary>
    ''' Visibility is kept as String rather than Boolean, so any test of it must compare or parse
    ''' text.
    ''' </summary>
    Dim _contactVisible() As String

    ''' <summary>
    ''' Each group below repeats the same three arrays of fields, labels and visibility strings, and
    ''' each array is Nothing until assigned, as above.
    ''' </summary>
    Dim _contactNotesFields() As String
    Dim _contactNotesLabels() As String
    Dim _contactNotesVisible() As String

    Dim _inventoryFields() As String
    Dim _inventoryLabels() As String
    Dim _inventoryVisible() As String

    Dim _inventoryItmsFields() As String
    Dim _inventoryItmsLabels() As String
    Dim _inventoryItmsVisible() As String

#End Region

End Class
