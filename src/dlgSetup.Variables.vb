' Holds the setup dialog's state: changed flags for five areas, close and cancel flags, and, for
' each of four tables, its name taken from gApp alongside a bar-separated list of field names.
Partial Friend Class dlgSetup
    Inherits baseDlg

    'Required by the Windows Form Designer

    Private _generalChanged As Boolean = False
    Private _contactsChanged As Boolean = False
    Private _contactNotesChanged As Boolean = False
    Private _inventoryChanged As Boolean = False
    Private _inventoryItmsChanged As Boolean = False

    Private _versionToRun As Integer = 0

    Private _allowClose As Boolean = True
    Private _cancelChecked As Boolean = False

    ''' <summary>
    ''' Field initializers run when the dialog is constructed, so each table name is read from gApp
    ''' at that moment.
    ''' </summary>
    Private _contactsTblName As String = gApp._tblContacts
    Private _contactListFields As String = "County|Country"
    Private _contactNotesTblName As String = gApp._tblContactNotes
    Private _contactNotesListFields As String = "Communication_Type"

    Private _inventoryTblName As String = gApp._tblInventory
    Private _inventoryListFields As String = "Current_Status|Location_Name|Location_Group"

    Private _inventoryItmsTblName As String = gApp._tblInventoryItems
    Private _inventoryItmsListFields As String = "Item_Unit|Item_Category|Item_Condition"

    Public Sub New()
        InitializeComponent()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            ' Placed in Finally so the base dialog is disposed even if releasing components
            ' throws.
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
