' Holds the per-instance state of a worksheet user control that is split across partial class
' files: display colors, grid position, permission and mode flags, filter and sort strings, and
' saved layout settings kept as strings. The fields have no logic here, so their meaning comes
' from the other partial files that read and write them. The constructor builds the designer
' controls, and Dispose releases the designer's component container before the base control is
' disposed.
Imports System.Drawing.Printing
Imports System.Data.SQLite
Imports System.Windows.Forms.DataVisualization.Charting
Imports DataReports

Partial Friend Class ctrlSheet
    Inherits System.Windows.Forms.UserControl

    Private _altBackColor As Color = Color.White
    Private _altForeColor As Color = Color.Black
    Private _selectionBackClrDefault As Color = Color.LightYellow
    ''' <summary>
    ''' VB runs field initializers in textual order, so the default color must stay declared above
    ''' this line. Otherwise this field would start as Color.Empty instead of light yellow.
    ''' </summary>
    Private _selectionBackClr As Color = _selectionBackClrDefault
    Private _selectionForeClr As Color = Color.Black
    Private _editedClr As Color = Color.Yellow
    Private _editedFont As Color = Color.Red
    Private _noEditFontClr As Color = Color.Navy
    Private _URLFontClr As Color = Color.MediumBlue
    Private _statusBackcolor As Color = Color.White
    ''' <summary>
    ''' These scroll and row positions start at zero, meaning the top of the grid, until the other
    ''' partial files update them.
    ''' </summary>
    Private _lastScrollPos As Integer = 0
    Private _firstDisplayedRow As Integer = 0
    Private _isLoaded As Boolean = False
    Friend _isEditing As Boolean = False
    Private _allowOrderChange As Boolean = False
    Private _textSearch As String = ""
    Friend IsRunningTextSearch As Boolean = False
    Private _showAllColumns As Boolean = False
    Private _showAllRows As Boolean = False
    Private _autoNumFld As String = ""
    Private _autoNumStart As Integer = 10000
    Private _currentFilter As String = ""
    Private _navigatorFilter As String = ""
    Private _defSortOrder As String = ""

    '-------------------- display settings
    Private _settingWordWrap As String = ""
    Private _settingColWidth As String = ""
    Private _settingColOrder As String = ""
    Private _settingColAlign As String = ""
    Private _settingColsHidden As String = ""
    Private _settingCellFormatText As String = ""
    Private _settingCellFormatColor As String = ""
    Private _settingCellFormatDataType As String = ""
    Private _settingHiddenCols As String = ""
    Private _allowEdit As Boolean = True
    Private _userIsAdmin As Boolean = True
    Private _userIsEditor As Boolean = True
    Private _userIsOwner As Boolean = False
    Private _userIsReader As Boolean = False
    Private _wasDeleted As Boolean = False
    Private _defaultFilter As String = ""
    Private _curColIdx As Integer = 0
    Private _curRowIdx As Integer = 0
    Private _useBatchEdit As Boolean = True
    Private _useSplitRecord As Boolean = False
    ''' <summary>
    ''' These values are read from gBase once, when each instance is created. Any later change to
    ''' gBase does not reach an existing control.
    ''' </summary>
    Private _pgModeAdd As String = gBase.PGModeAdd
    Private _pgModeEdit As String = gBase.PGModeEdit
    Private _pgModeNone As String = gBase.PGModeNone
    ''' <summary>
    ''' These are filter expressions that match rows whose IsDeleted column holds the text 'Yes' or
    ''' 'No'.
    ''' </summary>
    Private _filterDELYes As String = "IsDeleted = 'Yes'"
    Private _filterDELNo As String = "IsDeleted = 'No'"
    Private _stayOnTop As Boolean = False
    Private _stayOnTopEnabled As Boolean = False
    Private _preserveCurrentFilter As Boolean = False
    Private _currentCellText As String = ""
    Private _maxColWidth As Integer = 400
    Private _tableName As String = ""
    Private _keyField As String = ""
    Private _navKeyFld As String = ""
    Friend _userPrefsKey As String = ""
    Private _defaultCaption As String = ""
    Private _isViewOnlyWorksheet As Boolean = False
    Friend _isChildWorksheet As Boolean = False
    Private _parentFieldName As String = ""
    Private _isOnTabControl As Boolean = False
    Private _colToHide As Integer = 0
    Private _searchText As String = ""
    Private _showCloseButton As Boolean = True
    Private _showNewButton As Boolean = True
    Private _customEditOption As String = ""
    Private _allColumnsVisible As Boolean = False
    Private _currentRecordKeyID As String = ""
    Private _lastKeyIndex As Integer = 0
    Private _currentParentKeyID As String = ""
    Private _lastSortOrder As String = ""
    Private _optionButtons As String = ""
    Private _isInSearchMode As Boolean = False
    ''' <summary>
    ''' This ArrayList is untyped, so each item has to be cast by the code that reads it.
    ''' </summary>
    Private _filterList As New ArrayList
    Private IsDeletedView As Boolean = False
    Private _allowFormat As Boolean = False
    Private _URLColumns As New ArrayList
    Private _PWDColumn As String = ""
    Private _WebColumn As String = ""
    Private _userChangedColOrder As Boolean = False
    Private _userChangedColWidth As Boolean = False
    ''' <summary>
    ''' Conditional formatting data is kept in three separate ArrayLists, one each for fields,
    ''' values and colors.
    ''' </summary>
    Private _condFmtEnabled As Boolean = False
    Private _condFmtColorsBackground As Boolean = False
    Private _condFmtFields As New ArrayList
    Private _condFmtValues As New ArrayList
    Private _condFmtColors As New ArrayList

    ''' <summary>
    ''' Field initializers run before this body, so all defaults above are already set when the
    ''' designer builds the controls.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes sure the base control is disposed even if disposing the components
        ' throws.
        Try
            ' components is Nothing when the designer added no non-visual components, so the check
            ' avoids a null call on the first pass.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
