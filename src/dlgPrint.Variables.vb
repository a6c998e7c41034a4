' Holds the print dialog form's construction, disposal and per-instance option state. The
' constructor builds the designer controls. Dispose releases the designer component list before
' handing off to the base dialog. The fields hold printer and page settings, label, chart,
' calendar and footer choices, and fonts, all set to defaults when an instance is created.
Imports System.Data.OleDb


Imports System.Drawing.Printing

Imports System.Windows.Forms.DataVisualization
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.ComponentModel

Imports System.Data.SQLite


Partial Friend Class dlgPrint
  Inherits baseDlg
#Region " Windows Form Designer generated code "

  ''' <summary>
  ''' InitializeComponent runs after the base constructor, so the base dialog is set up before the
  ''' designer controls are created.
  ''' </summary>
  Public Sub New()
    MyBase.New()

    'This call is required by the Windows Form Designer.
    InitializeComponent()


    'Add any initialization after the InitializeComponent() call
  End Sub

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    ' The Finally block lets the base dialog dispose even if releasing the components throws.
    Try
      If disposing Then
        If Not (components Is Nothing) Then
          components.Dispose()
        End If
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Required by the Windows Form Designer

#End Region

  Private _selectedOption As Integer = 0

  Private _keyFld As String = mData.FLD_KEYID
  Private _tableName As String = ""
  Private _sysFlds As String = "|" & mData.SystemFields & "|"

  Private _hasSingleRow As Boolean = False

  Private _textRptOrientation As Integer = 0

  Private _showPreview As Boolean = False
  Private _addToMailbox As Boolean = False
  Private _printWebPgReport As Boolean = False
  Private _printWebPgView As Boolean = False

  Private _prtSettings As New PrinterSettings()
  Private _pgSettings As New PageSettings()

  Private _saveSelections As Boolean = False

  ''' <summary>
  ''' Six pipe-separated entries; the default held in _labelType matches the first one.
  ''' </summary>
  Private _allLabelTypes As String = "Mailing|Price Tags|Return Address (80)|Return Address (60)|" _
                                   & "Shipping (10)|Shipping (6)"

  Private _defLabelTemplate As String = ""
  Private _selectedTxt As Integer = 0
  Private _isClearingText As Boolean = False
  Private _finalLabelTemplate As String = ""

  Private _labelNoCopies As Integer = 0

  Private _labelType As String = "Mailing"
  Private _firstLabelIndex As Integer = 1

  ''' <summary>
  ''' The colour is stored as an ARGB integer, which Color.FromArgb turns back into black.
  ''' </summary>
  Private _labelForeColor As Integer = Color.Black.ToArgb
  Private _labelUnique As Boolean = False
  Private _labelCurRecord As Boolean = False

  Private _chtOptions As String = ""
  Private _userDefinedTag As String = "User-Defined"
  Private _calendarSettings As String = ""

  Private _titleFont As Font = New Font("Arial", 12, FontStyle.Bold)
  Private _gridFont As Font = New Font("Arial", 9, FontStyle.Regular)
  Private _footerText As String = ""

  Private _datFldList As New ArrayList
  Private _cboCalFldList As New ArrayList

  ''' <summary>
  ''' Initializers run in declaration order, so _userDefinedTag is already set here. The dates are
  ''' fixed when the form is built, not when printing. The leading pipe makes Split("|") yield seven
  ''' items, the first one empty.
  ''' </summary>
  Private _footerChoices As String = _
         "|Page Number|Short Date (" & Date.Today.ToShortDateString() & _
         ")|Short Date/Time (" & Date.Today.ToShortDateString() & _
         " " & Date.Now.ToShortTimeString() & _
         ")|Long Date (" & Date.Today.ToLongDateString() & _
         ")|Long Date/Time (" & Date.Today.ToLongDateString() & _
         " " & Date.Now.ToShortTimeString() & _
         ")|" & _userDefinedTag

  Private _viewSettingsKey As String = ""

End Class
