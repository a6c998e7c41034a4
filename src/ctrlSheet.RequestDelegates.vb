' Declares, inside a partial user-control class, delegate signatures for the sheet's browse
' requests. Most pass a table name, record keys or filter text. Several take ByRef arguments, so a
' value a handler assigns there is what the caller holds once the call returns.
Partial Friend Class ctrlSheet
    Inherits System.Windows.Forms.UserControl

#Region "browse sheet Events"

    ''' <summary>
    ''' Because idList is ByRef, a handler may replace the list object itself, not only its
    ''' contents; nothing in the signature stops more than one of the four action flags being True.
    ''' </summary>
    Friend Delegate Sub _RequestEditEventHandler(ByRef reloadGrid As Boolean, ByRef idList As ArrayList, ByVal isNewRecord As Boolean, ByVal editRecord As Boolean, ByVal deleteRecord As Boolean, ByVal unDeleteRecord As Boolean, ByVal purgeRecord As Boolean, ByVal tableName As String)
    Friend Delegate Sub _RequestExportDataEventHandler(ByVal filterText As String, ByVal recordKeyID As String, ByVal exportAll As Boolean, ByVal exportDisplayed As Boolean, ByVal exportRecord As Boolean)
    Friend Delegate Sub _RequestImportDataEventHandler(ByRef reloadData As Boolean)
    ''' <summary>
    ''' A handler may assign a whole new DataTable to dtTbl, and the caller's variable then refers
    ''' to it.
    ''' </summary>
    Friend Delegate Sub _RequestLoadDataEventHandler(ByRef dtTbl As DataTable, ByVal navigatorFilter As String, ByVal tableName As String)
    Friend Delegate Sub _RequestNewCustomButtonClickEventHandler(ByVal tableName As String, ByVal buttonText As String)
    Friend Delegate Sub _RequestNewItemClickedEventHandler(ByVal tableName As String, ByVal buttonText As String)
    Friend Delegate Sub _RequestOptionClickedEventHandler(ByVal tableName As String, ByVal buttonText As String)
    Friend Delegate Sub _RequestPrintReportsEventHandler(ByVal recordKeyID As String, ByVal tableName As String)
    ''' <summary>
    ''' The signature puts no range on gapNo, so any Integer, including zero or a negative, can be
    ''' passed.
    ''' </summary>
    Friend Delegate Sub _RequestRenumberAutoNumberFieldEventHandler(ByRef reloadData As Boolean, ByVal filterText As String, ByVal sortOrder As String, ByVal keyList As ArrayList, ByVal gapNo As Integer, ByVal tableName As String)
    Friend Delegate Sub _RequestResaveTableEventHandler(ByRef reloadData As Boolean, ByVal filterText As String, ByVal useValidation As Boolean)
    Friend Delegate Sub _RequestShowPageViewEventHandler(ByVal tableName As String, ByVal recordKeyID As String)
    Friend Delegate Sub _RequestShowWorksheetEventHandler(ByVal tableName As String, ByVal filterText As String)
    Friend Delegate Sub _RequestSplitEntryDeleteEventHandler(ByVal currentRecordKeyID As String)
    Friend Delegate Sub _RequestSplitEntryEditEventHandler(ByVal currentRecordKeyID As String)
    ''' <summary>
    ''' The direction travels in moveDown as its own flag, separate from the order of the two keys.
    ''' </summary>
    Friend Delegate Sub _RequestSwapAutoNumberValuesEventHandler(ByRef reloadData As Boolean, ByVal rowOneKey As String, ByVal rowTwoKey As String, ByVal moveDown As Boolean, ByVal tableName As String)
    Friend Delegate Sub _RequestTextFormattingEventHandler(ByRef reloadData As Boolean, ByVal thisFilter As String, ByVal columnList As ArrayList, ByVal formatText As String, ByVal tableName As String)
    Friend Delegate Sub _RequestTextSearchEventHandler(ByVal tableName As String)
    Friend Delegate Sub _RequestToggleYesNoEventHandler(ByRef reloadData As Boolean, ByVal keyList As ArrayList, ByVal tableName As String, ByVal fieldName As String)
    ''' <summary>
    ''' This and the next two delegates take no parameters, so handlers get nothing from the call
    ''' itself.
    ''' </summary>
    Friend Delegate Sub _RequestUpdateFieldFromLookupEventHandler()
    Friend Delegate Sub _RequestUserFilterClearTempEventHandler()
    Friend Delegate Sub _RequestUserFilterUpdateEventHandler()
    Friend Delegate Sub _RequestViewReadOnlyFormEventHandler(ByVal currentRecordKeyID As String)

#End Region

End Class
