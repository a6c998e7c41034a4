Option Strict Off
Option Explicit On
Imports System.IO
''' <summary>
''' Settings table where each record is found by the text key in System_Settings_ID. It reads and
''' writes text, date and image values per key and supplies the tools menu for this form.
''' </summary>
Friend Class objSysSettings
    Inherits objTbl

    'base class that inherits from general table and Is used To control specific table capabilities on a form.

    '  Specific procedures for this form Or table can be coded here.
    '  These procedures will override/shadow the core procedures in the base class.

    '****  Information on system settings key fields ****

    '   KeyID...............Name of the Field that stores the Unique key value for each record.
    '   SettingsFld.........Name of the Field that stores the text (String) value connected to the Unique key value for each record.
    '                       This value can also be used for the User-Defined Image laster name for the attached logo
    '   Fixed System Key values to retrieves Globals from the SystemKEyID field
    '   WI.................. Windows Installer Info values - ONLY if user performs UPGRADE installations
    '   Registration Keys... Unlock application features: CompanyID, AccessID, SerialNumber RegistrationID and LicenseDate

    '   Other KeyID values can be stored through DevUtil Settings option for specific needs and lookups
    '*****************************************************************************************
    Private _tableNameEx As String = "System_Settings"
    '
    Private _fldNamesEx As String = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|System_Settings_ID|SystemDate|SystemValue|SystemImage"
    '
    Private _fldLabelsEx As String = "System Key|Record Is Active|Marked for Deletion|Is Edited|Last Editor|Last Edited On|System ID|System Date|System Value|System Image"
    ''' <summary>
    ''' The design strings are parallel pipe lists in the order of _fldNamesEx. Entry i of every
    ''' list describes the same field, so adding or moving a field means editing all of them at the
    ''' same position. For example, the eighth entry describes SystemDate: DATETIME, length 0,
    ''' format "d", visible, control "txt".
    ''' </summary>
    Private _fldTypesEx As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|DATETIME|TEXT|IMAGE"
    '
    Private _fldLengthsEx As String = "100|4|4|4|50|0|255|0|0|0"
    Private _fldFormatsEx As String = "sys|sys|sys|sys|sys|sys||d||"
    ''' <summary>
    ''' Only the seventh entry (System_Settings_ID) is required, because that is the key every
    ''' lookup uses.
    ''' </summary>
    Private _fldRequiredEx As String = "||||||x|||"
    Private _fldVisibleEx As String = "|x|x||||x|x|x|x"
    ''' <summary>
    ''' These calculated defaults fill IsActive and IsEdited with Yes, IsDeleted with No, and set
    ''' the editor and edit date.
    ''' </summary>
    Private _fldCalcsEx As String = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM||||"
    ''' <summary>
    ''' FillLists walks this list and takes the field name at the same index from _fldNames, so this
    ''' list must not have more entries than _fldNames.
    ''' </summary>
    Private _fldControlsEx As String = "txt|chktxt|chktxt|txt|txt|txt|txt|txt|txt-mm|img"
    Private _fldButtonsEx As String = "|||||||||"
    Private _fldWidthsEx As String = "1|1|1|1|1|1|1|0.5|1|1"
    Private _fldGroupsEx As String = "|1+||||||||"
    Private _fldSectionsEx As String = "||||||Click 'Edit' to Change; 'New' to Add a Record-@byg|||"
    '
    Private _column2FieldEx As String = "" '/* field to start losing column and start column 2
    Private _restartColumn1FieldEx As String = "" '/* field to start losing column and start column 2
    Private _defaultColumnWidthEx As Integer = 400
    Private _defaultColumnWidthEx2 As Integer = 300
    ''' <summary>
    ''' Evaluates to "System_Settings_ID", the same column as _idFld. Renaming _tableNameEx changes
    ''' the navigator, copy and duplicate-check fields with it.
    ''' </summary>
    Private _navigatorFldEx As String = _tableNameEx & "_ID"
    Private _copyFieldEx As String = _tableNameEx & "_ID"
    Private _dupCheckFldEx As String = _tableNameEx & "_ID"
    Private _colorFldEx As String = "IsActive"
    Private _colorFieldsEx As String = "IsActive"
    Private _autoNumFieldEx As String = ""
    Private _autoNumStartEx As Integer = 0
    Private _defSortEx As String = _tableNameEx & "_ID ASC"
    ''' <summary>
    ''' Gives "System Settings" as the form title.
    ''' </summary>
    Private _formTitleEx As String = _tableNameEx.Replace("_", " ")
    Private _crossLinkFldEx As String = ""
    Private _filterFieldsEx As String = "IsActive"
    '/* Parent/Child setup values
    Private _parentTableEx As String = ""
    Private _parentKeyFldEx As String = ""
    Private _parentNavFldEx As String = ""
    Private _childTablesEx As String = ""
    '/* More Options / Tools Menu
    Private _optionBtnsEx As String = "Script Manager+|Query Builder+|System Listener (Auditor)+|-|Enable/Disable Security Logins+|Enable/Disable Windows Auto-Login+|-|Create Data Dictionary+|Purge Deleted Data+"
    Private _optionSheetBtnsEx As String = ""

    ''' <summary>
    ''' Appended only for a logged-in support admin; see InitializeDesign.
    ''' </summary>
    Private _optionBtnsAdmin As String = "Import Cross Links+|Cleanup Link Orphans+|-|Open Developer Utilities+|Add Default System Settings+|Generate New Replication ID+|-|Delete Orphan Tables+|Delete Orphan Fields+|-|Export Data To BDF DB+|Export Data to SQLite+|Export BDF Table to Excel+|-|Create Resource File+|Restore Resource File+|-|Generate Key Codes+|-|Open Replication Settings+"

    ''' <summary>
    ''' Starts with "|" so it can be appended straight after _optionBtnsEx without adding an empty
    ''' item.
    ''' </summary>
    Private _optionBtnsSQL As String = "|-|Rebuild System Stored Procedures+|Reset SQL Login/Password+|Resize Fields by Table+|Copy SQL Database (SQLMS)+"

    '/* restricted New Item menu options based on your app
    Private _newItemOptionsEx As String = ""
    '
    'fixed values (do not change these)
    'these are the Key Strings used for core System Setting records.
    Private _idFld As String = "System_Settings_ID"
    Private _settingsFld As String = "SystemValue"
    Private _dateFld As String = "SystemDate"
    Private _imageFld As String = "SystemImage"
    '
    Private _appIDKey As String = "ApplicationID"
    Private _repIDKey As String = "ReplicationID"
    '
    Private _secEnabledKey As String = "NetBIOS"
    Private _securityEnabled As Boolean = False
    '
    Private _secWinEnabledKey As String = "WinBIOS"
    Private _securityWinEnabled As Boolean = False
    '
    Private _listenerEnabledKey As String = "ListenerID"

    'Used to open and create this table object
    ' DO NOT automatically Initialize in the Sub New() event.
    ' If called, must be called Manually to allow user to change the Connection string before creating and Initializing if needed.
    Friend Overrides Sub InitializeDesign()
        Try

            'set design from Excel intro
            _tableName = _tableNameEx
            _fldNames = _fldNamesEx
            _fldLabels = _fldLabelsEx
            _fldTypes = _fldTypesEx
            _fldLengths = _fldLengthsEx
            _fldFormats = _fldFormatsEx
            _fldRequired = _fldRequiredEx
            _fldVisible = _fldVisibleEx
            _fldCalcs = _fldCalcsEx
            _fldControls = _fldControlsEx
            _fldButtons = _fldButtonsEx
            _fldWidths = _fldWidthsEx
            _fldGroups = _fldGroupsEx
            _fldSections = _fldSectionsEx
            '
            _navigatorFld = _navigatorFldEx
            _copyField = _copyFieldEx
            _dupCheckFld = _dupCheckFldEx
            _colorFld = _colorFldEx
            _colorFields = _colorFieldsEx
            _autoNumField = _autoNumFieldEx
            _autoNumStart = _autoNumStartEx
            _column2Field = _column2FieldEx
            _defSort = _defSortEx
            _formTitle = _formTitleEx
            _defaultColumnWidth = _defaultColumnWidthEx
            _defaultColumnWidth2 = _defaultColumnWidthEx2
            _filterFields = _filterFieldsEx
            _crossLinkFld = _crossLinkFldEx
            '
            'assign parent/childinfo
            _parentTable = _parentTableEx
            _parentKeyFld = _parentKeyFldEx
            _parentNavFld = _parentNavFldEx
            _childTables = _childTablesEx
            'new item options
            _newItemOptions = _newItemOptionsEx
            '
            'assign More Options button choices
            Dim toolsSuffix As String = ""
            ' Example: an Enterprise license with an admin login gives _optionBtnsEx &
            ' _optionBtnsSQL & "|-|" & _optionBtnsAdmin. With neither, only the base items remain.
            If gApp.LicenseIsEnterprise Then toolsSuffix = _optionBtnsSQL
            'select proper Admin Tools options for Login
            If gBase.SupportAdminIsLoggedIn Then toolsSuffix &= "|-|" & _optionBtnsAdmin
            _optionBtns = _optionBtnsEx & toolsSuffix
            ' The sheet menu offers exactly the same items as the form menu.
            _optionSheetBtns = _optionBtns
            '
            'create empty table object
            If _newTbl Is Nothing Then _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Always returns the global connection string, whatever is held in _connString.
    ''' </summary>
    Friend Overrides Function ActiveConnection() As String
        'returns the global connection string
        Return mData.CurrentConnectionString
    End Function

    Friend Overrides Sub CloseTableObject()
        'add any procedures undone or closed when user Closes this table
        On Error Resume Next
        'UnHook any objects set within this class, if needed.
    End Sub

    Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)
        '*** Presets control lists: setup special control lists we want to load dynamically
        Dim tmpCollection As ArrayList = New ArrayList
        Dim tmpListNames As ArrayList = New ArrayList
        Dim tmpFields() As String = _fldNames.Split("|"c)
        Dim tmpControls() As String = _fldControls.Split("|"c)
        '
        Try
            Dim filter As String = mData.FILTER_ACTIVE
            Dim tmpFld As String = ""
            Dim tmpSortOrder As Boolean = True
            Dim tmpStartBlank As Boolean = True
            Dim i As Integer = 0
            ' Indexes tmpFields with the same i, which relies on both lists staying aligned.
            For i = 0 To tmpControls.GetUpperBound(0)
                tmpFld = tmpFields(i)
                tmpSortOrder = True
                tmpStartBlank = True
                If tmpControls(i) = "cbo-refresh" Or tmpControls(i) = "cbo-refresh-" Then
                    'fill with current records
                    RunToolsOption(tmpFld, "", "", CtrlAction.ToolsOption, "")
                ElseIf tmpControls(i) = "txt" Or tmpControls(i).StartsWith("txt") Then
                    'fill with saved type-aheads
                    TypeAheadFillList(tmpFld)
                Else
                    ' Clearing the name keeps controls that get no list out of tmpListNames.
                    tmpFld = ""
                End If
                If tmpFld.Length > 0 Then
                    tmpListNames.Add(tmpFld)
                    'fill the filtered combo box list
                    If tmpCollection IsNot Nothing Then
                        If tmpCollection.Count > 0 Then
                            cFlds.FillComboListBox(tmpCollection, tmpFld, tmpSortOrder, tmpStartBlank, False)
                            tmpCollection.Clear()
                        End If
                    End If
                End If
            Next
            'fill user defined/required lists from Sys_Links
            FillListBoxes(cFlds, tmpListNames)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            If tmpCollection IsNot Nothing Then
                tmpCollection.Clear()
                tmpCollection = Nothing
            End If
            If tmpListNames IsNot Nothing Then
                tmpListNames.Clear()
                tmpListNames = Nothing
            End If
            tmpFields = Nothing
            tmpControls = Nothing
        End Try
    End Sub

    Friend Overrides Function RunToolsOption(ByVal fieldName As String, ByVal buttonText As String, ByVal fieldValue As String, ByVal ctrlAction As Integer, ByVal currentKeyID As String) As Boolean
        '/* handle the More Options action based on the user click - add custom code for your app or table/form
        Dim success As Boolean = False
        Try
            ' Matches the exact menu text; text with no matching Case does nothing.
            Select Case buttonText
                Case "Rebuild System Stored Procedures"
                    RebuildAllStoredProcs()
                Case "Script Manager"
                    Call mData.ShowScriptManager("", mData.CurrentConnectionString, "")
                Case "Query Builder"
                    Dim queryResult As String
                    Dim fltr As String = ""
                    Dim tableName As String = ""
                    queryResult = mData.ShowQueryBuilder(fltr, "", mData.CurrentDatabaseType, tableName, (mData.FLD_KEYID), mData.CurrentConnectionString, "", True)
                Case "System Listener (Auditor)"
                    Call gBase.ShowListener("")
                Case "Enable/Disable Security Logins"
                    ChangeSecurityOption()
                Case "Enable/Disable Windows Auto-Login"
                    ChangeWinLoginOption()
                Case "Create Data Dictionary"
                    Call mData.CreateDataDictionary() 'displays the messge
                Case "Open Developer Utilities"
                    Call mData.ShowDeveloperUtilities(_connString, False)
                Case "Reset SQL Login/Password"
                    Call mData.PromptUserToUpdateServerInfo(False)
                Case "Delete Orphan Tables"
                    Call mData.DeleteOrphanTables()
                Case "Delete Orphan Fields"
                    Call mData.DeleteOrphanFields()
                Case "Cleanup Link Orphans"
                    If MessageBox.Show("This utility will cleanup and/or remove Cross Links that no longer are associated with records in all Tables. Do you want to continue?", "Cleanup Link Orphans?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        Call gBase.CleanupLinkOrphans("")
                    End If
                Case "Resize Fields by Table"
                    Call mData.ResizeFieldsByTable()
                Case "Purge Deleted Data"
                    Call mData.PurgeDeletedRecords()
                Case "Import Cross Links"
                    If MessageBox.Show("Do you want to import Cross Links into this database?", "Import Cross Links?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        Dim wasOpen As Boolean = False
                        Dim tmpTbl As objDesign = gBase.ReferenceToTableObject(wasOpen, gBase._tblSysLinks)
                        If tmpTbl IsNot Nothing Then
                            Dim failCount As Integer = tmpTbl.ImportData(True, "")
                            ' Closes the links table only if this call opened it, so a table the
                            ' user already had open stays open.
                            If Not wasOpen Then
                                gBase.CloseAppObject(gBase._tblSysLinks)
                            End If
                        End If
                    End If
                Case "Generate New Replication ID"
                    If MessageBox.Show("Do you want to generate a new Replication ID?", "Update Replication ID?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        ' Changes the replication identity of this database; see the note above
                        ' ApplicationID.
                        Me.ReplicationID = mData.CreateUniqueID()
                        ' Reloads the navigator so the grid shows the changed records.
                        Me.LoadNavigator(True, True, 0, "", _defSort, True, False)
                    End If
                Case "Add Default System Settings"
                    If MessageBox.Show("Do you want to update all default System Settings?", "Update System Settings?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        ' Overwrites the stored ApplicationID with the current custom app title.
                        Me.ApplicationID = gApp.AppTitleCustom
                        Me.ReplicationID = mData.CreateUniqueID()
                        '
                        'now add company logos and info - auto-prompt user
                        Me.AddCompanyLogosInfos(False)
                        '
                        Me.LoadNavigator(True, True, 0, "", _defSort, True, False)
                    End If
                Case "Export Data To BDF DB"
                    Call mData.ExportDataToBDF()
                Case "Export Data to SQLite"
                    Call mData.ExportDataToSQLite()
                Case "Export BDF Table to Excel"
                    Call mData.ReadBDFFiles()
                Case "Copy SQL Database (SQLMS)"
                    Call mData.CopySQLDatabase()
                Case "Create Resource File"
                    Call gResource.CreateResourceFile()
                Case "Restore Resource File"
                    Call gResource.RestoreDefaultsFromResourceFile()
                Case "Generate Key Codes"
                    Call gLicense.GenerateKeyCodes(gApp.AppLicenseKey, True)
                Case "Open Replication Settings"
                    Call gBase.OpenNextPage(gBase._tblSysRep, "", False, "")
            End Select
            success = True

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return success
    End Function

    Friend Overrides Function ValidateDataRow(ByRef dRow As DataRow, ByVal isNewRecord As Boolean, ByVal promptUser As Boolean) As Boolean
        '
        'performs additional validation and correction to specific field values in this table before saving
        '
        Dim success As Boolean = False
        Try
            '/* calls the base object functionality to validate the general fields. (required, valid format, etc.)
            success = gBase.ValidateInput(dRow, Me._fldNames, Me._fldTypes, Me._fldLabels, Me._fldFormats, Me._fldLengths, Me._fldRequired, Me._fldCalcs, Me._fldControls, isNewRecord, promptUser)
            '/* add code here for any additional validation of values and correct any other values if needed
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            success = False
        End Try

        Return success
    End Function

    '/* Key Retrieval and Support methods
    '   NOTE: System Settings Table is Key Based; therefore these methods are designed to meet the Keyed requirements.

    Friend Function ReadSystemSetting(ByVal systemKey As String, Optional ByVal decryptValue As Boolean = False, Optional ByVal returnDateFieldValue As Boolean = False) As String
        'returns the value from the table field for a specific KeyID
        Dim sysValue As String = ""
        Try
            ' An empty key returns "" without reading. A Nothing key throws here, is logged, and
            ' also returns "".
            If systemKey.Length > 0 Then
                Dim dRow As DataRow = ReadDataRow("", systemKey, "", False)
                If dRow IsNot Nothing Then
                    If Not returnDateFieldValue Then
                        ' A DBNull value converts to "", so a missing value and an empty value
                        ' read the same.
                        sysValue = dRow(_settingsFld).ToString
                        If decryptValue Then
                            ' Decrypt only values that were saved with encryptValue True; plain
                            ' values are returned as stored.
                            sysValue = gPrefs.UnencryptText(sysValue)
                        End If
                    Else
                        If dRow(_dateFld) IsNot Nothing Then
                            If dRow(_dateFld) IsNot DBNull.Value Then
                                ' Returns the date as a short date string in the current culture.
                                ' An empty or non-date value returns "".
                                If IsDate(dRow(_dateFld)) Then sysValue = CDate(dRow(_dateFld)).ToShortDateString
                            End If
                        End If
                    End If
                End If
                dRow = Nothing
            End If
        Catch ex As Exception
            sysValue = ""
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return sysValue
    End Function
    ''' <summary>
    ''' Works as an upsert: updates the record for systemKey, or creates one when the key is not
    ''' found.
    ''' </summary>
    Friend Function SaveSystemSetting(ByVal systemKey As String, Optional ByVal systemValue As String = "", Optional ByVal encryptValue As Boolean = False, Optional ByVal newKeyIDValue As String = "", Optional ByVal isDateFieldValue As Boolean = False) As Boolean
        'saves the value into the table field for a specific KeyID
        Dim success As Boolean = False
        Dim newRecord As Boolean = False
        Try
            Dim dRow As DataRow = ReadDataRow("", systemKey, "", False)
            If dRow Is Nothing Then
                newRecord = True
                dRow = CreateNewRecord(True, False)
            End If
            If dRow IsNot Nothing Then
                'save original
                _origRow = dRow.Table.NewRow
                If Not newRecord Then
                    _origRow.ItemArray = dRow.ItemArray
                    dRow.BeginEdit()
                End If
                ' When newKeyIDValue is given, the record found by systemKey is saved under the
                ' new key, which renames it. A newly created record gets the new key directly.
                If newKeyIDValue.Length > 0 Then
                    systemKey = newKeyIDValue
                End If
                dRow(_idFld) = systemKey
                ' Date mode writes only SystemDate and leaves SystemValue untouched. A value that
                ' is not a date clears the date to DBNull.
                If isDateFieldValue Then
                    If IsDate(systemValue) Then
                        dRow(_dateFld) = CDate(systemValue)
                    Else
                        dRow(_dateFld) = DBNull.Value
                    End If
                Else
                    If encryptValue Then
                        systemValue = gPrefs.EncryptText(systemValue)
                    End If
                    dRow(_settingsFld) = systemValue
                End If
                ' EndEdit pairs with the BeginEdit above, which only existing records get.
                If Not newRecord Then dRow.EndEdit()
                Dim recID As Integer = SaveDataRow(dRow, newRecord, False, True)
                ' Any id of 0 or more counts as success; a negative id is a failure.
                success = (recID > -1)
                dRow = Nothing
            End If
        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return success
    End Function

    '/* Image retrieval and support for System Settings Keyed ImageFields.
    '   NOTE: System Settings Table is Key Based; therefore these 2 methods are designed to meet the Keyed requirements.
    Friend Function ReadImageByKey(ByVal systemKey As String) As String
        'Returns the filename of the image created from the record field
        Dim dataBytes As Byte() = Nothing
        Dim success As String = ""
        '
        Try
            Dim dRow As DataRow = ReadDataRow("", systemKey, "", False)
            If dRow IsNot Nothing Then
                _origRow = dRow.Table.NewRow
                _origRow.ItemArray = dRow.ItemArray
                If Not (dRow(_imageFld) Is DBNull.Value) Then
                    If dRow(_imageFld) IsNot Nothing Then
                        dataBytes = CType(dRow(_imageFld), Byte())
                        ' An empty or single-byte value yields "" and no file.
                        If dataBytes.Length > 1 Then
                            'write file into storage location
                            success = gFiles.CreateTempDirTempFile(".bmp", "", "")
                            System.IO.File.WriteAllBytes(success, dataBytes)
                            ' If the file is missing after writing, one retry is made with a fresh
                            ' temp name. A second miss returns "".
                            If Not IO.File.Exists(success) Then
                                'try again
                                success = gFiles.CreateTempDirTempFile(".bmp", "", "")
                                System.IO.File.WriteAllBytes(success, dataBytes)
                                If Not IO.File.Exists(success) Then success = ""
                            End If
                        End If
                    End If
                End If
            End If
            dRow = Nothing

        Catch ex As Exception
            success = ""
            gLogs.WriteToLog(ex, True, "")
        Finally
            dataBytes = Nothing
        End Try
        Return success 'returns the file name or an empty string
    End Function
    ''' <summary>
    ''' A path that does not exist changes nothing, but an existing record is still passed to
    ''' SaveDataRow unchanged. Errors reading the file are logged, not thrown.
    ''' </summary>
    Friend Sub SaveImageByKey(ByVal systemKey As String, ByVal imageFileName As String)
        'can write a new image or replace an existing one.
        'if filename is "" then delete the existing image for the Key passed.
        Dim dataBytes As Byte() = Nothing
        Dim dRow As DataRow = Nothing
        Dim isNew As Boolean = False
        Try
            '
            dRow = ReadDataRow("", systemKey, "", False)
            If imageFileName.Length > 0 Then
                If IO.File.Exists(imageFileName) Then
                    dataBytes = System.IO.File.ReadAllBytes(imageFileName)
                    If dataBytes IsNot Nothing Then
                        If dRow Is Nothing Then
                            'add new
                            isNew = True
                            dRow = CreateNewRecord(True, False)
                            ' A new record needs its key set here, because no other value
                            ' identifies it.
                            dRow(_idFld) = systemKey
                        End If
                        If dRow IsNot Nothing Then
                            _origRow = dRow.Table.NewRow
                            _origRow.ItemArray = dRow.ItemArray
                            If Not isNew Then
                                dRow.BeginEdit()
                            End If
                            dRow(_imageFld) = dataBytes
                            If Not isNew Then
                                dRow.EndEdit()
                            End If
                            dataBytes = Nothing
                        End If
                    End If
                End If
            Else
                '* delete existing since user Did Not pick a file
                If dRow IsNot Nothing Then
                    _origRow = dRow.Table.NewRow
                    _origRow.ItemArray = dRow.ItemArray
                    dRow.BeginEdit()
                    dRow(_imageFld) = DBNull.Value
                    dRow.EndEdit()
                End If
            End If
            If dRow IsNot Nothing Then
                Dim recID As Integer = SaveDataRow(dRow, isNew, False, True)
                ' A failed save is only logged; callers get no result back.
                If recID < 0 Then
                    Call gLogs.WriteToLog(Nothing, True, "WriteImageByKey:" & vbCrLf & "Unknown error saving Image for key called '" & systemKey & "'.")
                End If
                dRow = Nothing
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    '   make sure to call ReadDataRow(keyvalue) to load the dRow if not current
    '   the call this function to delete it by KeyID
    Friend Function DeleteSystemSetting(ByVal systemKey As String) As Boolean
        'deletes an entire record by SystemKey
        Return DeleteRecord("", False, False, False, systemKey, True)
    End Function

    '/* App and Replication Primary Keys (Note - can be manually changed using Developer Utilities. Do not change these keys unless you rebuild all databases or you will lose replication connectivity with the master database.)
    '   NOTE: The following 2 Properties simplify storing the Global application and replication IDs.
    Friend Property ApplicationID() As String
        Get
            ' Returns "" when the key is missing.
            Return ReadSystemSetting(_appIDKey)
        End Get
        Set(ByVal value As String)
            ' Save failures are logged and not raised, so the setter never throws for them.
            If Not SaveSystemSetting(_appIDKey, value) Then
                gLogs.WriteErrorLog("ApplicationID Failed to Update System Record", "", False)
            End If
        End Set
    End Property
    Friend Property ReplicationID() As String
        Get
            Return ReadSystemSetting(_repIDKey)
        End Get
        Set(ByVal value As String)
            If Not SaveSystemSetting(_repIDKey, value) Then
                gLogs.WriteErrorLog("ReplicationID Failed to Update System Record", "", False)
            End If
        End Set
    End Property

    '/* Security Option Properties - Simplifies reading from the System Global record

    '   NOTE: The following 3 Properties simplify storing the Global security flags.
    Friend Property SecurityEnabled As Boolean
        Get
            'Set the Global variable based on the user system setting
            'the default is NO so if it Is Not found then the system has been disabled.
            Dim sysVal As String = ReadSystemSetting(_secEnabledKey)
            'update the class value
            _securityEnabled = (sysVal = "1")
            Return _securityEnabled
        End Get
        Set(ByVal value As Boolean)
            Dim sysVal As String = "0"
            If value Then sysVal = "1"
            _securityEnabled = (sysVal = "1")
            ' The flag is saved before the Windows login flag is cleared.
            Call SaveSystemSetting(_secEnabledKey, sysVal)
            '
            'to turn off we must also disable the windows login flag
            If Not _securityEnabled Then SecurityWinLoginEnabled = False
        End Set
    End Property

    Friend Property SecurityWinLoginEnabled As Boolean
        Get
            'set the Global Windows Login Security field to IsEnabled here
            Dim sysVal As String = ReadSystemSetting(_secWinEnabledKey)
            'update the class value always based on the Global Security flag
            _securityWinEnabled = (sysVal = "1")
            'force the global to be enabled also
            If _securityWinEnabled Then _securityEnabled = True
            ' Only the cached _securityEnabled is forced on; the stored global key is not changed
            ' here.
            Return _securityWinEnabled
        End Get
        Set(ByVal value As Boolean)
            Dim sysVal As String = "0"
            If value Then sysVal = "1"
            _securityWinEnabled = (sysVal = "1")
            ' Enabling this does not enable the global flag. ChangeWinLoginOption does that
            ' separately.
            Call SaveSystemSetting(_secWinEnabledKey, sysVal)
        End Set
    End Property
    Friend Property ListenerEnabled As Boolean
        Get
            'the listener is only enabled when the license allows it
            Dim sysVal As String = ReadSystemSetting(_listenerEnabledKey)
            ' Without the license feature the result is always False, whatever is stored.
            If gApp.LicenseEnableListener Then
                If sysVal.Length = 0 Then sysVal = "0"
            Else
                sysVal = "0"
            End If
            Return (sysVal = "1")
        End Get
        Set(ByVal value As Boolean)
            Dim sysVal As String = "0"
            If value Then sysVal = "1"
            Call SaveSystemSetting(_listenerEnabledKey, sysVal)
        End Set
    End Property
    Friend Sub UpdateAppID()
        Try
            'auto update the app ID in case needed elsewhere
            Me.ApplicationID = gApp.AppTitleCustom
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    Private Sub RebuildAllStoredProcs()
        Dim allTables As String = gBase.AppAllTables(True) 'returns pipe separated string of tables
        Dim tables() As String = allTables.Split("|"c)
        Dim msg As String = ""
        Dim updatedTables As String = ""
        Dim failedTables As String = ""
        Dim failCount As Integer = 0
        '
        Try
            ' Global procedures are validated first, then each table in the pipe-separated list;
            ' empty entries are skipped.
            If MessageBox.Show("Do you want to delete all existing Stored Procedures and rebuild them using the current version requirements?", "Rebuild Stored Procedures?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                '
                If gData.ValidateGlobalStoredProcs(_connString, True) Then
                    msg = "All Global Stored Procedures have been updated."
                End If
                'update tables
                For Each tbl As String In tables
                    If tbl.Length > 0 Then
                        Dim wasOpen As Boolean = False
                        Dim tmpTbl As baseTalvelia.objTbl = gBase.ReferenceToTableObject(wasOpen, tbl)
                        If tmpTbl Is Nothing Then
                            failedTables &= tbl & "; "
                            Continue For
                        End If
                        Dim navflds As String = tmpTbl._navFlds
                        'rebuild stored procedures
                        If gData.ValidateTableStoredProcs(_connString, navflds, tbl, True) Then
                            updatedTables &= tbl & "; "
                            ' Closes only tables opened by this loop.
                            If Not wasOpen Then gBase.CloseAppObject(tbl)
                        Else
                            failedTables &= tbl & "; "
                            If Not wasOpen Then gBase.CloseAppObject(tbl)
                        End If
                    End If
                Next
                ' Removes the trailing separator. For example, "Items; Users; " becomes "Items;
                ' Users".
                updatedTables = updatedTables.Trim
                updatedTables = updatedTables.TrimEnd(";"c)
                failedTables = failedTables.Trim
                failedTables = failedTables.TrimEnd(";"c)
                '
                If updatedTables.Length > 0 Then
                    If msg.Length > 0 Then
                        msg &= vbCrLf & vbCrLf & "Tables Updated: " & updatedTables & "."
                    Else
                        msg = ("Tables Updated: " & updatedTables & ".")
                    End If
                End If
                '
                If failedTables.Length > 0 Then
                    If msg.Length > 0 Then
                        msg &= vbCrLf & vbCrLf & "Tables NOT Updated: " & failedTables & "."
                    Else
                        msg = ("Tables NOT Updated: " & failedTables & ".")
                    End If
                Else
                    If msg.Length > 0 Then
                        msg &= vbCrLf & vbCrLf & "All tables were successfully updated."
                    Else
                        msg = ("All tables were successfully updated.")
                    End If
                End If
                '
                If msg.Length > 0 Then
                    ' The navigator is reloaded only when there is a result message.
                    Call LoadNavigator(True, True, 0, "", _defSort, True, False)
                Else
                    msg = "All Updates Have Failed! Please review the log files for details."
                End If
                '
                MessageBox.Show(msg, "Utility Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            tables = Nothing
        End Try
    End Sub

    Private Sub ChangeSecurityOption()
        ' The current state is read before asking, and the answer flips it.
        Dim isEnabled As Boolean = Me.SecurityEnabled
        Dim msg As String = ""
        '
        Try
            '/* LOGIN SECURITY SETTING
            If isEnabled Then
                msg = "Security is currently enabled; do you want to DISABLE it?"
            Else
                msg = "Security is currently disabled; do you want to ACTIVATE/ENABLE it?"
            End If
            If MessageBox.Show(msg, "Change Security Settings?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                isEnabled = Not isEnabled
                Me.SecurityEnabled = isEnabled
                If Not isEnabled Then
                    Me.SecurityWinLoginEnabled = False
                End If
                ' The new setting is applied only on the next start of the application.
                MessageBox.Show("The updated Security Settings will be applied the next time you open this application.", "Security Updated", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub ChangeWinLoginOption()
        'need to enable global first, then the windows since windows requires global, but gobal does not require windows
        'if turning off GLOBAL, then must also turn off WINDOWS
        Dim isEnabled As Boolean = Me.SecurityWinLoginEnabled
        Dim msg As String = ""
        Dim forceGlobal As Boolean = False
        '
        Try
            '/* WINDOWS SECURITY SETTING
            If isEnabled Then
                msg = "Windows Login Security is currently enabled; do you want to DISABLE it?"
            Else
                msg = "Windows Login Security is currently disabled; do you want to ACTIVATE/ENABLE it?"
                If Not Me.SecurityEnabled Then
                    msg &= " NOTE: Overall Login Security will ALSO be enabled (currently disabled)."
                    ' The global flag is forced on only when turning Windows login on while global
                    ' security is off.
                    forceGlobal = True
                End If
            End If
            If MessageBox.Show(msg, "Change Security Settings?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                isEnabled = Not isEnabled
                Me.SecurityWinLoginEnabled = isEnabled
                If forceGlobal Then
                    Me.SecurityEnabled = True
                End If
                MessageBox.Show("The updated Security Settings will be applied the next time you open this application.", "Security Updated", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Keys and values are matched by index. A key with no value at its position is saved as "".
    ''' For example, keys A, B, C with "x|y" save C as "". Existing keys are overwritten. Declining
    ''' the prompt still returns True.
    ''' </summary>
    Friend Function AddDefaultValues(ByRef keyIDList As ArrayList, ByRef valueList As String, Optional ByVal promptUser As Boolean = False) As Boolean
        'value list values are passed as tuple pipe or delimited string
        Dim success As Boolean = False
        Dim doDefaults As Boolean = True
        Dim msg As String = ""
        Dim i As Integer = 0
        '
        Try
            doDefaults = True
            If promptUser Then
                If MessageBox.Show("Do you want to add/restore the default System Settings?", "Reset Default Settings?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    'do nothing
                    doDefaults = False
                End If
            End If
            If doDefaults Then
                If keyIDList IsNot Nothing Then
                    Dim values() As String = Nothing
                    If valueList IsNot Nothing Then values = valueList.Split("|"c)
                    For i = 0 To (keyIDList.Count - 1)
                        Dim key As String = keyIDList(i).ToString
                        Dim value As String = ""
                        ' Guards against valueList having fewer entries than keyIDList.
                        If values IsNot Nothing AndAlso i <= values.GetUpperBound(0) Then value = values(i)
                        Call SaveSystemSetting(key, value, False, "", False)
                    Next
                End If
                'now update the application ID with current version
                Me.ApplicationID = gApp.AppTitleCustom
                'Generate A New Replication ID
                Me.ReplicationID = mData.CreateUniqueID()
                'now add company logos and info - prompt
                Me.AddCompanyLogosInfos(False)
                'Add default system setting
                Dim newRecs As Integer = AddDefaultSystemProjects()
            End If
            success = True
        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Overwrites the logo and company info keys with default text each time it runs. Declining the
    ''' prompt returns False.
    ''' </summary>
    Friend Function AddCompanyLogosInfos(Optional ByVal promptUser As Boolean = False) As Boolean
        'name of image file to load into the SystemImage Field and the Text file to load into the SystemText field
        Dim success As Boolean = False
        '
        Try
            If promptUser Then
                If MessageBox.Show("Do you want to add or update the records used by Reporting which store four Logos and ten text information values?", "Add Default Info Data?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Exit Function
                End If
            End If
            'Add Company Info for Reports
            'set the default logo values
            Me.SaveSystemSetting("CompanyLogo01", "Add Main Logo Here")
            Me.SaveSystemSetting("CompanyLogo02", "Add Additional Logo Here")
            Me.SaveSystemSetting("CompanyLogo03", "Add Additional Logo Here")
            Me.SaveSystemSetting("CompanyLogo04", "Add Additional Logo Here")
            'set the default Company Info values
            Me.SaveSystemSetting("CompanyInfo01", "Company Name")
            Me.SaveSystemSetting("CompanyInfo02", "Company Address, City/State/Zip")
            Me.SaveSystemSetting("CompanyInfo03", "Phone: 1-800-555-1234 / FAX: 1-000-555-1111")
            Me.SaveSystemSetting("CompanyInfo04", "Visit us at http://www.ourwebsite.com")
            Me.SaveSystemSetting("CompanyInfo05", "Email: sales@ourdomain.com")
            Me.SaveSystemSetting("CompanyInfo06", "Additional Information")
            Me.SaveSystemSetting("CompanyInfo07", "Additional Information")
            Me.SaveSystemSetting("CompanyInfo08", "Additional Information")
            Me.SaveSystemSetting("CompanyInfo09", "Additional Information")
            Me.SaveSystemSetting("CompanyInfo10", "Additional Information")
            Me.SaveSystemSetting("CompanyInfo99", "Additional Comments")
            '
            success = True
        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return success
    End Function
    ''' <summary>
    ''' Restores from the resource file the rows whose key starts with the import key and "-", then
    ''' the rows starting with "SCRIPTS-". Returns the sum of the two counts from RestoreTableData,
    ''' or -1 after an exception.
    ''' </summary>
    Private Function AddDefaultSystemProjects() As Integer
        Dim failCount As Integer = 0
        Dim deviceKey As String = ""
        Dim filterString As String = ""
        Dim importKey As String = gImport.ImportProjectSystemKey
        Dim scriptsKey As String = "SCRIPTS"
        Dim rowCount As Integer = 0
        Dim filterSection As Integer = 0
        '
        Try
            'first add the import spreadsheet template records in System_Setting table (columns = tbl, sect, names, labels, types, lengths, required, control, hotkey, filter_flds, sort, parent_keyfld, child_arrayflds, cross_linkfld, layout
            filterString = mData.CreateAllTablesFilter("System_Settings_ID", importKey & "-", ": ", False)
            rowCount = gResource.RestoreTableData(_tableName, filterString)
            If rowCount > 0 Then failCount = rowCount
            'reset and add the default script records in System_Setting table
            filterString = ""
            filterString = mData.CreateAllTablesFilter("System_Settings_ID", scriptsKey & "-", ": ", False)
            rowCount = gResource.RestoreTableData(_tableName, filterString)
            ' Adds the second count to the first, so the result covers both restores.
            If rowCount > 0 Then failCount = failCount + rowCount
            '
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            failCount = -1
        End Try
        Return failCount
    End Function
End Class
