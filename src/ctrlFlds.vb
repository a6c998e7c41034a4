' Declares part of a user control: its Dispose override, the constructor and a block of fields
' with starting values for required-field styling, visibility lists, layout defaults, attachment
' field names and mode flags. Apart from the constructor and Dispose, the code here only sets
' starting values. The constructor calls InitializeComponent first, so designer-built child
' controls exist once New returns.
Imports System.Windows.Forms
Imports DataReports
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.ComponentModel
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Friend Class ctrlFlds
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Finally block makes the base class disposal run even if disposing the component
        ' container throws.
        Try
            ' The container is disposed only on an explicit Dispose call (disposing True), not
            ' during finalization, and is skipped when no designer components were created.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend _isLoaded As Boolean = False
    Friend _requiredBackColor As Color = Color.White
    Private _requiredFields As New ArrayList
    Private _requiredFieldsBold As Boolean = False
    Private _minimumWidth As Int32 = 0
    Private _enterToTabDown As Boolean = False
    Private _visFlds As List(Of String) = Nothing
    Private _visLbls As List(Of String) = Nothing
    Private _visSecs As List(Of String) = Nothing
    Friend _coloredFields() As String = Nothing
    Friend _colorCustomFields As Color = System.Drawing.Color.White
    Private _defaultTop As Int32 = 12
    Private _defaultLeft As Int32 = 6
    Private _defaultGap As Int32 = 4
    Private _defaultHt As Int32 = 21
    Private _minCtrlWidth As Int32 = 300
    Friend LastCtrlRight As Int32 = 0 'this is used to set location of controls when a new row is added
    Private _restartColumn1Field As String = "" 'used when loading controls to know if a new row has started
    Private _moreOptionsEnableToolbar As Boolean = False
    Private _pageModeCurrent As String = gBase.PGModeNone
    Private _isPageModeNone As Boolean = False
    Private _blankContextMenu As New Windows.Forms.ContextMenu
    Private _attachFld As String = ""
    Private _attachFldFile As String = ""
    Private _attachFldComp As String = ""
    Private _attachFldImg As String = ""
    Private _attachFunctionsOK As Boolean = False
    Private _btnPreview As Button = Nothing
    Private _isEditor As Boolean = True
    Private _tableName As String = ""
    Friend _isSingleColumn As Boolean = False
    ''' <summary>
    ''' Evaluated once when the control is created: a working area of 1080 by 1920 gives True.
    ''' Rotating the screen later does not update it.
    ''' </summary>
    Friend _isTabletMode As Boolean = My.Computer.Screen.WorkingArea.Height > My.Computer.Screen.WorkingArea.Width
    Public Sub New()
        InitializeComponent()
    End Sub


    '*** button click events ***

    Private _ctrlClicked As String = ""
End Class
