' Declares text prefixes shared by every instance, and per-instance key strings each paired with a
' pipe-delimited field-name list and a matching type list; it also holds two connection strings
' that start empty, plus the constructor and disposal for the dialog's designer components.
Partial Friend Class dlgToolkit
    Inherits baseDlg

    Private Shared _codeBldrTableText As Object = "Private _tableNameEx As String ="
    Private Shared _codeBldrParentText As String = "Private _parentTableEx As String ="
    Private Shared _codeBldrParentKeyFld As String = "Private _parentKeyFldEx As String = "
    Private Shared _codeBldrChildTablesText As String = "Private _childTablesEx As String ="
    Private Shared _codeBldrRelatedTables As String = "'RELATED TABLES ="
    Private Shared _filePrefix As String = "obj"

    Public Sub New()

        '** Initialize the form (the design part of the form):
        InitializeComponent()

    End Sub

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        ' The Try/Finally makes the base dialog's Dispose run even when disposing the component
        ' list throws.
        Try
            ' On a finalizer call (disposing False) the component list is left alone.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    Private _sectionKey As String = "VBToolkit"
    Private _lastFRProjectPath As String = ""
    Private _keyCS As String = "CodeSearch"
    ''' <summary>
    ''' Names and types pair by position: six names and six types, so Item_No is INT and the rest
    ''' VARCHAR. Adding a field means adding to both lists.
    ''' </summary>
    Private _fldNamesCS As String = "Item_No|Source_Path|Source_File|Line_No|Search_Text|Line_of_Code"
    Private _fldTypesCS As String = "INT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR"

    Private _conn1 As String = ""
    Private _conn2 As String = ""

    Private _keySA As String = "AnalyzeSchema"
    ''' <summary>
    ''' Same positional pairing, with thirteen names and thirteen types.
    ''' </summary>
    Private _fldNamesSA As String = "Item_No|TableName|FieldName|FieldDisplay|FieldType|FieldLength|FieldFormat|FieldRequired|FieldVisible|FieldCalc|FieldControl|FieldButtons|FieldColWidth"
    Private _fldTypesSA As String = "INT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR"

    Private _keyTC As String = "CompareTables"
    Private _fldNamesTC As String = "Item_No|TableName|Database_1|FieldName1|FieldType1|FieldLength1|Database_2|FieldName2|FieldType2|FieldLength2"
    Private _fldTypesTC As String = "INT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR"

    Private _keyTblCt As String = "CountRecords"
    ''' <summary>
    ''' Seven columns pair with seven types, and the last three are INT.
    ''' </summary>
    Private _fldNamesTblCt As String = "Item_No|Database_1|Database_2|Table_Name|Num_Records_1|Num_Records_2|Variance"
    Private _fldTypesTblCt As String = "INT|VARCHAR|VARCHAR|VARCHAR|INT|INT|INT"

End Class
