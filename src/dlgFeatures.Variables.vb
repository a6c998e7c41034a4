' Partial definition of a dialog derived from baseDlg, covering its construction, disposal and the
' state fields its calculations use. Several fields copy application settings and login flags when
' each dialog instance is created. The other fields hold loan, time-value, savings and
' future-value inputs and results, plus their text output, all starting at zero or empty.
Imports System.Windows.Forms

Partial Class dlgFeatures
    Inherits baseDlg

    'Required by the Windows Form Designer

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base disposal run even if disposing the components throws.
        Try
            ' When disposing is False, as on the finalizer path, the components are not touched.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub


    ''' <summary>
    ''' These initializers run once per instance, after the base constructor and before
    ''' InitializeComponent, so an open dialog does not see later changes to their sources.
    ''' </summary>
    Private _outlookEnabled As Boolean = gPrefs.MSOutlookSupported

    Private _securityEnabled As Boolean = gBase.SecurityEnabled()
    Private _userIsAdmin As Boolean = fMain._userIsAdmin
    Private _isLoggedIn As Boolean = fMain._isLoggedIn
    Private _isMultiSrcApp As Boolean = gBase.IsMultiSourceApplication
    Private _delimPipe As String = "|"
    Private _isCalculated As Boolean = False
    Private _textDataLoans As String = ""
    Private _textDataSavings As String = ""
    Private _textDataFuture As String = ""
    Private _textDataTime As String = ""
    Private _textData As String = ""
    Private _dblLoanAmt As Double = 0.0
    Private _dblIntRate As Double = 0.0

    Private _intYears As Integer = 0
    Private _intNumPayments As Integer = 0
    Private _dblPayment As Double = 0.0
    Private _dblTotPrincipal As Double = 0.0
    Private _dblTotInterest As Double = 0.0
    Private _utilType As String = "Loans"

    Private _myAppName As String = My.Application.Info.AssemblyName

    '**************** time value variables ***********************************
    Private _timeLoanAmount As Double = 0.0
    Private _timeIntRate As Double = 0.0
    Private _timeMonthlyPymt As Double = 0.0
    Private _timeNumMonths As Double = 0.0
    Private _timeNumYears As Double = 0.0

    '***************** savings values ***************************************
    Private _saveAmount As Double = 0.0
    Private _saveIntRate As Double = 0.0
    Private _saveNumYears As Double = 0.0
    Private _saveMonthlyAmt As Double = 0.0

    '**************** future value variables ********************************
    Private _fvPresentValue As Double = 0.0
    Private _fvIntRate As Double = 0.0
    Private _fvNumYears As Double = 0.0
    Private _fvMonthlyAmt As Double = 0.0
    Private _fvAmount As Double = 0.0

End Class
