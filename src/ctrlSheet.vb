' Declares the designer-side state of a user control: two pairs of string constants, six string
' array fields, a grid control field and a data table field, with no logic of its own.
Imports System.ComponentModel
Imports MSForms = System.Windows.Forms
Imports VB = Microsoft.VisualBasic

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlSheet
    Inherits System.Windows.Forms.UserControl

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

#Region " Events "


#End Region

#Region " Private Constants and Variables "

    Private Const SHOW_ALL As String = "<Show All>"
    Private Const SHOW_DELETED As String = "<Show Deleted>"

    Private _flds() As String
    Private _lbls() As String
    Private _typs() As String
    Private _fmts() As String
    Private _visF() As String
    Private _ctrls() As String

    Private Const PREF_LOADFILTER As String = "LoadedFilter"
    Private Const CLEAR_FILTERS As String = "Clear All Filters"

    ''' <summary>
    ''' Declaring the grid WithEvents lets methods in this class attach to its events through
    ''' Handles clauses.
    ''' </summary>
    Friend WithEvents DataGridView1 As DataGridView

    Private _dtTbl As DataTable

#End Region

End Class
