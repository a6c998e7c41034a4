''' <summary>
''' Holds the application's configuration flags and acts as a lazy registry that keeps one shared
''' object for each custom table. A table name is matched by Select Case against the shared _tbl
''' fields to find its private object field. IsObjectInitialized creates the object on first request
''' and reports whether it already existed. ReferenceToTableObject only hands back what is currently
''' stored, and CloseAppObject closes and clears an object so the next request builds a fresh one.
''' Most methods catch their own exceptions, log them, and return an empty or false default rather
''' than throwing.
''' </summary>
Friend NotInheritable Class gApp
  Friend Const SETTING_NAME As String = ""
  Private Shared _sectionKey As String = "gApp"
  '*** Set the flag below if the app use multi datasources
  Friend Shared IsMultiSourceApplication As Boolean = False
  Friend Shared AppRequiresLicense As Boolean = True 'modify flag depending on license requirement
  Friend Shared AppHasMainMenuReports As Boolean = False 'set flag if menu has Reports menu
  Friend Shared AppEnableListener As Boolean = False 'set this to enable background listener
  Friend Shared AppTitleCustom As String = My.Application.Info.AssemblyName
  'modify registration key used for registration of device: must be unique name
  Friend Shared AppLicenseKey As String = My.Application.Info.AssemblyName & " v" & My.Application.Info.Version.Major.ToString() & "-" & My.Application.Info.Version.Minor.ToString()
  Friend Shared AppDefaultBackcolor As Color = Color.FromArgb(&HFF579D93)
  Friend Shared AppWebAddress As String = "https://selvizo.com/" 'modify Selvizo web address
  Friend Shared AppSupportAddress As String = "https://selvizo.com/" 'modify Selvizo support web address
  Friend Shared AppEmailAddress As String = "support@selvizo.com" 'modify Selvizo support email address
  'modify below to include the custom tables of this application
  Friend Shared TABLES_CUSTOM As String = "Inventory|Inventory_Items|Contacts|Contact_Notes"
  ''' <summary>
  ''' Lists the parent tables; ParentTableByTableName maps each child table listed above to one of
  ''' these.
  ''' </summary>
  Friend Shared TABLES_PARENT As String = "Inventory|Contacts"
  ''' <summary>
  ''' Each private object field is paired with a Friend table-name field. The name is both the
  ''' Select Case key used below and the value written into the object's _tableName, so changing one
  ''' of these shared strings at runtime changes which name reaches the object.
  ''' </summary>
  Private Shared _oInventory As objInventory = Nothing
  Friend Shared _tblInventory As String = "Inventory"
  Private Shared _oInventoryItems As objInventoryItems = Nothing
  Friend Shared _tblInventoryItems As String = "Inventory_Items"
  Private Shared _oContacts As objContacts = Nothing
  Friend Shared _tblContacts As String = "Contacts"
  Private Shared _oContactNotes As objContactNotes = Nothing
  Friend Shared _tblContactNotes As String = "Contact_Notes"
  Private Shared _oSalesTaxRates As objSalesTaxRates = Nothing
  Friend Shared _tblSalesTaxRates As String = "Sales_Tax_Rates"
  Friend Shared StickyNoteKeyFld As String = "Contacts_KeyID"
  Friend Shared StickyNoteTable As String = "Contacts"
  Friend Shared LicenseExcludeTables As String = ""
  ''' <summary>
  ''' Read by LicensedDatabaseTypes to decide whether SQL Server types are offered in addition to
  ''' SQLite.
  ''' </summary>
  Friend Shared LicenseIsEnterprise As Boolean = False
  Friend Shared LicenseHasReplication As Boolean = False
  Friend Shared LicenseEnableListener As Boolean = True
  Friend Shared AppUseEmailer As Boolean = False
  Friend Shared SchedulerStatusList As String = ""
  Friend Shared SchedulerStatusColors As String = ""
  Friend Shared SchedulerStatusField As String = ""
  ''' <summary>
  ''' With LicenseIsEnterprise False the result is the single SQLite type; with it True the result
  ''' is three types joined by "|", SQLite first.
  ''' </summary>
  Friend Shared Function LicensedDatabaseTypes() As String
    '** returns the database types applicable/supported by the application
    Dim retStr As String = ""
    Try
      retStr = mData.FileTypeSQLite
      If LicenseIsEnterprise Then retStr &= "|" & mData.FileTypeSQLEXP & "|" & mData.FileTypeSQL
    Catch ex As Exception
      gLogs.WriteToLog(ex)
    End Try
    Return retStr
  End Function
  ''' <summary>
  ''' With the default True the result is system tables, system design tables, then custom tables,
  ''' joined by "|"; passing False returns only TABLES_CUSTOM.
  ''' </summary>
  Friend Shared Function AppAllTables(Optional includeSystemTables As Boolean = True) As String
    '** Function returns all tables including custom and system tables
    Dim retStr As String = ""
    Try
      If includeSystemTables Then
        retStr = gBase.TABLES_SYSTEM & "|" & gBase.TABLES_SYSTEM_DESIGNS & "|" & TABLES_CUSTOM
      Else
        retStr = TABLES_CUSTOM
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex)
    End Try
    Return retStr
  End Function
  ''' <summary>
  ''' Returns only the system tables, so custom tables are not included in the worksheet list.
  ''' </summary>
  Friend Shared ReadOnly Property AppWorksheetTables() As String
    Get
      Return gBase.TABLES_SYSTEM
    End Get
  End Property
  '*** For Multi-Sourced Applications
  Friend Shared Function ParentTableByTableName(tableName As String) As String
    Dim retStr As String = ""
    Try
      Select Case tableName
        Case _tblContactNotes
          retStr = _tblContacts
        Case _tblInventoryItems
          retStr = _tblInventory
        Case Else
      End Select
    Catch ex As Exception
      gLogs.WriteToLog(ex)
    End Try
    Return retStr
  End Function
  ''' <summary>
  ''' WasInitialized is set True up front, so it ends False only when this call had to construct the
  ''' object. An existing object or an unknown table name leaves it True. For example, the first
  ''' call for "Contacts" creates objContacts, stamps its _tableName, sets WasInitialized False, and
  ''' returns that object's own IsInitialized result. A second call reuses the same instance and
  ''' leaves WasInitialized True. An unrecognised name returns False without creating anything.
  ''' </summary>
  Friend Shared Function IsObjectInitialized(ByRef WasInitialized As Boolean, tableName As String) As Boolean
    Dim retBool As Boolean = False
    Try
      WasInitialized = True
      Select Case tableName
        Case _tblInventory
          If _oInventory Is Nothing Then
            _oInventory = New objInventory
            _oInventory._tableName = tableName
            WasInitialized = False
          End If
          retBool = _oInventory.IsInitialized()
        Case _tblInventoryItems
          If _oInventoryItems Is Nothing Then
            _oInventoryItems = New objInventoryItems
            _oInventoryItems._tableName = tableName
            WasInitialized = False
          End If
          retBool = _oInventoryItems.IsInitialized()
        Case _tblContacts
          If _oContacts Is Nothing Then
            _oContacts = New objContacts
            _oContacts._tableName = tableName
            WasInitialized = False
          End If
          retBool = _oContacts.IsInitialized()
        Case _tblContactNotes
          If _oContactNotes Is Nothing Then
            _oContactNotes = New objContactNotes
            _oContactNotes._tableName = tableName
            WasInitialized = False
          End If
          retBool = _oContactNotes.IsInitialized()
        Case _tblSalesTaxRates
          If _oSalesTaxRates Is Nothing Then
            _oSalesTaxRates = New objSalesTaxRates
            _oSalesTaxRates._tableName = tableName
            WasInitialized = False
          End If
          retBool = _oSalesTaxRates.IsInitialized()
        Case Else
          retBool = False
      End Select
    Catch ex As Exception
      gLogs.WriteToLog(ex)
      retBool = False
    End Try
    Return retBool
  End Function
  ''' <summary>
  ''' Never creates an object: it returns Nothing for a table that has not yet gone through
  ''' IsObjectInitialized, for one cleared by CloseAppObject, and for unknown names. Callers needing
  ''' a live object should call IsObjectInitialized first.
  ''' </summary>
  Friend Shared Function ReferenceToTableObject(tableName As String) As objTbl
    Dim retObj As objTbl = Nothing
    Dim I As Integer = 0
    Try
      Select Case tableName
        Case _tblInventory
          retObj = _oInventory
        Case _tblInventoryItems
          retObj = _oInventoryItems
        Case _tblContacts
          retObj = _oContacts
        Case _tblContactNotes
          retObj = _oContactNotes
        Case _tblSalesTaxRates
          retObj = _oSalesTaxRates
        Case Else
          retObj = Nothing
      End Select
    Catch ex As Exception
      gLogs.WriteToLog(ex)
      retObj = Nothing
    End Try
    Return retObj
  End Function
  ''' <summary>
  ''' Calls CloseObject before setting the field to Nothing, so the next IsObjectInitialized builds
  ''' a new instance. Tables never opened and unknown names are silently ignored.
  ''' </summary>
  Friend Shared Sub CloseAppObject(tableName As String)
    Try
      Select Case tableName
        Case _tblInventory
          If _oInventory IsNot Nothing Then
            _oInventory.CloseObject()
            _oInventory = Nothing
          End If
        Case _tblInventoryItems
          If _oInventoryItems IsNot Nothing Then
            _oInventoryItems.CloseObject()
            _oInventoryItems = Nothing
          End If
        Case _tblContacts
          If _oContacts IsNot Nothing Then
            _oContacts.CloseObject()
            _oContacts = Nothing
          End If
        Case _tblContactNotes
          If _oContactNotes IsNot Nothing Then
            _oContactNotes.CloseObject()
            _oContactNotes = Nothing
          End If
        Case _tblSalesTaxRates
          If _oSalesTaxRates IsNot Nothing Then
            _oSalesTaxRates.CloseObject()
            _oSalesTaxRates = Nothing
          End If
        Case Else
      End Select
    Catch ex As Exception
      gLogs.WriteToLog(ex)
    End Try
  End Sub
  ''' <summary>
  ''' The only case matches an empty table name and sets both values to empty, so the length check
  ''' fails and fieldLabels comes back unchanged. A new case needs a non-empty sourceValue, and its
  ''' occurrences of replaceValue are then replaced by sourceValue in place through the ByRef
  ''' argument.
  ''' </summary>
  Friend Shared Sub ChangeFieldLabels(ByRef fieldLabels As String, tableName As String)
    Dim sourceValue As String = ""
    Dim replaceValue As String = ""
    Try
      Select Case tableName
        Case ""
          sourceValue = ""
          replaceValue = ""
        Case Else
      End Select
      If sourceValue.Length > 0 Then
        fieldLabels = fieldLabels.Replace(replaceValue, sourceValue)
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex)
    End Try
  End Sub
  Friend Shared Sub ApplicationOpened()
    On Error Resume Next
    'NOTE: Called right after replication dialog startup

  End Sub
  Friend Shared Sub ApplicationClose()
    On Error Resume Next
    'NOTE: Called right before database prior to closing the db

  End Sub
  Friend Shared Sub ShowClientRepDialog()
    gReplication.OpenReplicationDialog()
  End Sub
  ''' <summary>
  ''' The flag must be copied into gLicense before RegisterLicense runs so that registration sees
  ''' this application's requirement.
  ''' </summary>
  Friend Shared Sub VerifyLicenseRequirements()
    Try
      gLicense._licenseRequired = AppRequiresLicense
      gLicense.RegisterLicense()
    Catch ex As Exception
      gLogs.WriteToLog(ex, True)
    End Try
  End Sub
  ''' <summary>
  ''' Passes back whatever integer RestoreSystemData returns, or 0 when an exception is caught and
  ''' logged.
  ''' </summary>
  Friend Shared Function AddDefaultTableData() As Integer
    Dim retInt As Integer = 0
    Try
      retInt = gResource.RestoreSystemData("", "", False)

    Catch ex As Exception
      gLogs.WriteToLog(ex)
    End Try
    Return retInt
  End Function
  Friend Shared Sub UpdateParentNames(ByVal parentTableName As String)
    Try
      Select Case parentTableName
        Case gBase._tblSysSecurity
        Case Else
      End Select
    Catch ex As Exception
      gLogs.WriteToLog(ex, True)
    End Try
  End Sub
  Friend Shared Sub UpdateEmailedCustomers(ByRef customerKeyIDs() As String, ByRef keyCodes() As String, emailSubject() As String, sourceTable As String)
    Dim wasInitialized As Boolean = False
    Try
      Select Case sourceTable
        Case Else
      End Select
      ' Uses ReferenceToTableObject rather than IsObjectInitialized, so nothing is updated unless
      ' the contact notes object was already created elsewhere. CType of Nothing yields Nothing,
      ' which the check below handles.
      Dim contactNotes As objContactNotes = CType(ReferenceToTableObject(_tblContactNotes), objContactNotes)
      If contactNotes IsNot Nothing Then
        contactNotes.UpdateEmailedCustomers(customerKeyIDs, emailSubject)
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, True)
    End Try
  End Sub
  ''' <summary>
  ''' Goes through IsObjectInitialized first, so the contacts object is created on demand before
  ''' delegating. The ByRef arguments are filled by the contacts object, and the result is False if
  ''' that object reports it is not initialized.
  ''' </summary>
  Friend Shared Function LookupContactInfo(ByRef companyKeyID As String, ByRef companyName As String, ByRef companyAddress As String, ByRef phones As String, ByRef webSiteEmailAdd As String, ByRef companyIDNo As String, Optional otherCompanyKey As String = "", Optional otherCompanyID As String = "") As Boolean
    Dim retBool As Boolean = False
    Try
      Dim wasInitialized As Boolean = False
      If (IsObjectInitialized(wasInitialized, _tblContacts)) Then
        retBool = _oContacts.LookupContactInfo(companyKeyID, companyName, companyAddress, phones, webSiteEmailAdd, companyIDNo, otherCompanyKey, otherCompanyID)
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, True)
    End Try
    Return retBool
  End Function
  ''' <summary>
  ''' Arguments are reordered for AddContact: companyName goes ahead of firstName and lastName,
  ''' empty strings fill two positions, and contactType moves after emailAddress. Changing either
  ''' signature requires keeping this mapping aligned.
  ''' </summary>
  Friend Shared Function AddContactInfo(ByRef contactKeyID As String, ByRef contactName As String, firstName As String, lastName As String, companyName As String, streetAddress As String, cityName As String, stateName As String, zipCode As String, countryName As String, contactType As String, Optional phoneNo As String = "", Optional emailAddress As String = "", Optional isOurCompany As String = "No") As Boolean
    Dim retBool As Boolean = False
    Try
      Dim wasInitialized As Boolean = False
      If (IsObjectInitialized(wasInitialized, _tblContacts)) Then
        retBool = _oContacts.AddContact(contactKeyID, contactName, companyName, firstName, lastName, "", streetAddress, cityName, stateName, zipCode, countryName, phoneNo, emailAddress, contactType, "", isOurCompany)
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, True)
    End Try

    Return retBool
  End Function
  ''' <summary>
  ''' Currently always returns an empty string.
  ''' </summary>
  Friend Shared Function CustomSettingNames() As String
    Dim retStr As String = ""

    Return retStr
  End Function

End Class
