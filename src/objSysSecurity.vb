' Keeps the System_Security table of user logins and tracks the signed-in user's access rights,
' built on the objTbl record framework. InitializeDesign copies the pipe-delimited column layout
' into the inherited settings, and the form overrides (FillLists, RunToolsOption, ValidateDataRow,
' RecordSaved) work from that layout. Login runs through UserTryLoginToDatabase. It resets state
' with ClearLoginValues, reloads the _secTbl cache, picks one active row by Windows login or
' through the login dialog, and then fills the private user fields and the three table lists.
' Access queries such as UserAccessByTable, SecurityFilterByUserKey and UserCanEditSystemData read
' those fields, and most lookups load the cache on first use.
Imports System.IO
Imports DataReports

''' <summary>
''' Table definition for user logins, plus the current user's identity and access state held in
''' private fields that the login and access methods share.
''' </summary>
Friend Class objSysSecurity
    Inherits objTbl

#Region "Define Class Parameters"
    Private _tableNameEx As String = "System_Security"
    ''' <summary>
    ''' Each design string below holds one pipe-separated entry per column, lined up by position
    ''' with this list of 23 names. Adding, removing or reordering a column means editing the same
    ''' index in every string, or the labels, types and controls shift onto the wrong fields.
    ''' </summary>
    Private _fldNamesEx As String = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|User_Name|User_Initials|User_Password|User_Domain_Login|User_Email_Address|User_Phone_Main|User_Phone_Cell|User_Signature|Comments|User_App_Version|User_Is_Logged_In|Is_Administrator|Is_Replicator|Owner_Tables|Reader_Tables|No_Access_Tables|System_Security_ID"
    ''' <summary>
    ''' Positions 6 and 11 carry combined labels for User_Name/User_Initials and
    ''' User_Phone_Main/User_Phone_Cell, so the following positions are blank. _fldGroupsEx has
    ''' entries at the same positions 1, 6 and 11.
    ''' </summary>
    Private _fldLabelsEx As String = "System Key|Record Is Active|Marked for Deletion|Is Edited|Last Editor|Last Edited On|User Name / Initials||User Password|Windows Login|Email Address|Phone (Main) / Phone (Cell)||Signature|Comments|User Has Version:|User Is Currently Logged In|User Is Administrator (Full Access)|This System is a Replicator Host|Owner Access Only|Read Access Only|NO Access|User Name"
    Private _fldTypesEx As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|IMAGE|TEXT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|TEXT|TEXT|TEXT|VARCHAR"
    ''' <summary>
    ''' A length of 0 sits on the NUMERIC, IMAGE and TEXT columns; the VARCHAR columns give their
    ''' sizes here, in the same order as _fldTypesEx.
    ''' </summary>
    Private _fldLengthsEx As String = "100|4|4|4|50|0|150|10|100|100|100|50|50|0|0|50|4|4|4|0|0|0|255"
    ''' <summary>
    ''' The six system columns use "sys". User_Initials is "upper", User_Password is "pwd", and the
    ''' email and both phone columns get their own formats. ValidateDataRow passes this string on to
    ''' gBase.ValidateInput.
    ''' </summary>
    Private _fldFormatsEx As String = "sys|sys|sys|sys|sys|sys||upper|pwd||email|phone|phone||||||||||"
    ''' <summary>
    ''' User_Name, User_Initials, User_Password and User_Email_Address are marked required.
    ''' ValidateDataRow hands these flags to gBase.ValidateInput.
    ''' </summary>
    Private _fldRequiredEx As String = "||||||x|x|x||x||||||||||||"
    ''' <summary>
    ''' KeyID, IsEdited, Editor, EditDate and System_Security_ID carry no "x"; every other column
    ''' does.
    ''' </summary>
    Private _fldVisibleEx As String = "|x|x||||x|x|x|x|x|x|x|x|x|x|x|x|x|x|x|x|"
    ''' <summary>
    ''' IsActive and IsEdited default to "Yes" and IsDeleted to "No". The last position ties
    ''' System_Security_ID to [User_Name].
    ''' </summary>
    Private _fldCalcsEx As String = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|||||||||||||||||[User_Name]"
    ''' <summary>
    ''' Three entries start with "txt" and add a suffix: User_Domain_Login is "txt-btn", Comments is
    ''' "txt-mm" and User_App_Version is "txt-ro". The three table-access columns are "lst".
    ''' FillLists uses StartsWith("txt") to pick type-ahead fields, so "chktxt" entries are not
    ''' included.
    ''' </summary>
    Private _fldControlsEx As String = "txt|chktxt|chktxt|txt|txt|txt|txt|txt|txt|txt-btn|txt|txt|txt|txt|txt-mm|txt-ro|chktxt|chktxt|chktxt|lst|lst|lst|txt"
    ''' <summary>
    ''' The Add and Delete buttons on the three "lst" columns reach RunToolsOption under action 600,
    ''' which compares the button text in lower case.
    ''' </summary>
    Private _fldButtonsEx As String = "|||||||||||||||||||Add;Delete|Add;Delete|Add;Delete|"
    Private _fldWidthsEx As String = "1|1|1|1|1|0.5|1.75|1.25|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1"
    Private _fldGroupsEx As String = "|1+|||||+1|||||1+|||||||||||"
    ''' <summary>
    ''' The section caption sits at index 19 (Owner_Tables), so it heads the block of three
    ''' table-access lists.
    ''' </summary>
    Private _fldSectionsEx As String = "|||||||||||||||||||User is 'Editor' to All Tables NOT Checked Below-@byg|||"

    ''' <summary>
    ''' Owner_Tables, the same column that opens the access-list section in _fldSectionsEx.
    ''' </summary>
    Private _column2FieldEx As String = "Owner_Tables"
    Private _restartColumn1FieldEx As String = ""
    Private _defaultColumnWidthEx As Integer = 300
    Private _defaultColumnWidthEx2 As Integer = 300
    Private _navigatorFldEx As String = "System_Security_ID"
    Private _copyFieldEx As String = "User_Name"
    Private _dupCheckFldEx As String = "System_Security_ID"
    Private _colorFldEx As String = "IsActive"
    Private _colorFieldsEx As String = "IsActive|Is_Administrator|Is_Replicator"
    Private _autoNumFieldEx As String = ""
    Private _autoNumStartEx As Integer = 0
    Private _defSortEx As String = "User_Name ASC"
    Private _formTitleEx As String = "Security / User Logins"
    Private _crossLinkFldEx As String = ""
    Private _filterFieldsEx As String = "IsActive|User_App_Version|User_Is_Logged_In|Is_Administrator|Is_Replicator"
    Private _parentTableEx As String = ""
    Private _parentKeyFldEx As String = ""
    Private _parentNavFldEx As String = ""
    Private _childTablesEx As String = ""
    ''' <summary>
    ''' The Select Case in RunToolsOption compares against these two texts without the trailing plus
    ''' sign.
    ''' </summary>
    Private _optionBtnsEx As String = "Copy This Role+|Update Security Names App-Wide+"
    Private _optionSheetBtnsEx As String = ""
    Private _newItemOptionsEx As String = ""

    ''' <summary>
    ''' Identity for the seeded administrator row written by AddDefaultValues. ClearLoginValues also
    ''' copies it into the current-user fields before each login attempt, so a failed login leaves
    ''' this key and name in place.
    ''' </summary>
    Private _defaultSysID As String = "ABC55010E46F44F34E24834A687FBE72"
    Private _defaultSysName As String = "Administrator"
    Private _defaultSysPwd As String = "administrator"
    Private _defaultSysInit As String = "ADM"
    Private _defaultSysEmail As String = gApp.AppEmailAddress

    ''' <summary>
    ''' Cache of every application table name, filled once by FillTableAccessList and dropped by
    ''' CloseTableObject.
    ''' </summary>
    Private _tableList As ArrayList = Nothing

    ''' <summary>
    ''' Current-user fields. Only UserTryLoginToDatabase, ClearLoginValues,
    ''' PromptUserToChangePassword and the two property setters write them.
    ''' </summary>
    Private _userKeyID As String = ""
    Private _userName As String = ""
    Private _userPassword As String = ""
    Private _userEmail As String = ""
    Private _userInitials As String = ""
    Private _userIsLoggedIn As Boolean = False
    ''' <summary>
    ''' Starts as True. Until ClearLoginValues runs, UserAccessByTable reports full editor rights
    ''' for every table.
    ''' </summary>
    Private _userIsAdmin As Boolean = True
    Private _userIsEditor As Boolean = False
    ''' <summary>
    ''' Table names split from the user's semicolon lists at login. ClearLoginValues creates or
    ''' empties them, and UserAccessByTable's current-user branch tests exact entries against them.
    ''' </summary>
    Private _userOwnerTables As List(Of String) = Nothing
    Private _userReaderTables As List(Of String) = Nothing
    Private _userNoAccessTables As List(Of String) = Nothing
    Private _userIsRepHost As Boolean = False
    ''' <summary>
    ''' Set on each call to UserTryLoginToDatabase. When False, SecurityFilterByUserKey returns no
    ''' filter and UserCanEditSystemData allows editing.
    ''' </summary>
    Private _securityEnabled As Boolean = False
    ''' <summary>
    ''' In-memory copy of the whole security table. LoadSecurityCacheTable loads it and RecordSaved
    ''' keeps it current. UpdateLoginStatus, PromptUserToChangePassword and CopyRoleToOtherRecords
    ''' edit its rows directly before saving them.
    ''' </summary>
    Private _secTbl As DataTable = Nothing
#End Region

#Region "Default Class Methods"
    Public Sub New()
    End Sub

    ''' <summary>
    ''' Copies every design string into the inherited fields. The empty template table is built only
    ''' on the first call, because an existing _newTbl makes the method return before
    ''' CreateEmptyTable.
    ''' </summary>
    Friend Overrides Sub InitializeDesign()
        Try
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
            _parentTable = _parentTableEx
            _parentKeyFld = _parentKeyFldEx
            _parentNavFld = _parentNavFldEx
            _childTables = _childTablesEx
            _optionBtns = _optionBtnsEx
            _optionSheetBtns = _optionSheetBtnsEx
            _newItemOptions = _newItemOptionsEx

            'ALWAYS use this code when creating new tables and columns are Added or Deleted
            If _newTbl IsNot Nothing Then Exit Sub
            ' The template's columns come from _fldNames and _fldTypes, so the two strings must
            ' stay the same length.
            _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Overrides Function ActiveConnection() As String
        Return CurrentConnectionString
    End Function

    ''' <summary>
    ''' Releases the cached data. Afterwards ReadAccessTables builds a new list, and the next cached
    ''' lookup reloads _secTbl through LoadSecurityCacheTable.
    ''' </summary>
    Friend Overrides Sub CloseTableObject()
        On Error Resume Next
        If _userOwnerTables IsNot Nothing Then
            _userOwnerTables.Clear()
            _userOwnerTables = Nothing
        End If
        If _userReaderTables IsNot Nothing Then
            _userReaderTables.Clear()
            _userReaderTables = Nothing
        End If
        _secTbl = Nothing
        _tableList = Nothing
    End Sub

    ''' <summary>
    ''' Walks the control list in step with the names by index. It starts type-ahead lists for
    ''' text-style controls, fires a combo refresh for "cbo-refresh" controls, and then passes the
    ''' collected field names to FillListBoxes.
    ''' </summary>
    Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)
        Dim lItems As New ArrayList
        Dim fillList As New ArrayList
        Dim ctrls() As String = _fldControls.Split("|")
        Dim names() As String = _fldNames.Split("|")
        Try

            Dim filter = FILTER_ACTIVE
            Dim fldName As String
            Dim useNone As Boolean
            Dim useAll As Boolean
            For i = 0 To ctrls.GetUpperBound(0)
                fldName = names(i)
                useNone = True
                useAll = True
                ' The combo refresh goes through this class's own RunToolsOption. Its action code
                ' and empty button text fall through to the Case Else branches there.
                If ctrls(i) = "cbo-refresh" Or ctrls(i) = "cbo-refresh-" Then
                    RunToolsOption(fldName, "", "", gBase.ACTION_COMBOBOXREFRESH, "")
                ElseIf ctrls(i) = "txt" Or ctrls(i).StartsWith("txt") Then
                    TypeAheadFillList(fldName)
                Else
                    ' Any other control type is dropped from fillList by blanking the name.
                    fldName = ""
                End If
                If fldName.Length > 0 Then
                    fillList.Add(fldName)
                    If lItems IsNot Nothing Then
                        If lItems.Count > 0 Then
                            cFlds.FillComboListBox(lItems, fldName, useNone, useAll, False)
                            lItems.Clear()
                        End If
                    End If
                End If
            Next

            ' Only fields that got a refresh or type-ahead fill reach FillListBoxes.
            FillListBoxes(cFlds, fillList)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            If lItems IsNot Nothing Then
                lItems.Clear()
                lItems = Nothing
            End If
            If fillList IsNot Nothing Then
                fillList.Clear()
                fillList = Nothing
            End If
            names = Nothing
            ctrls = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Keeps the cached security table in step with a saved row by copying all of its values onto
    ''' the cached row with the same key. For a new record, or when no cache exists, the whole table
    ''' is loaded instead.
    ''' </summary>
    Friend Overrides Sub RecordSaved(ByRef dRow As DataRow, isNewRecord As Boolean)
        Dim keyID As String = ""
        Try
            If dRow IsNot Nothing Then
                ' An existing cached row is patched in place; otherwise the full reload below
                ' picks up the new row.
                If _secTbl IsNot Nothing And Not isNewRecord Then
                    keyID = dRow(_keyFld).ToString
                    For Each dr As DataRow In _secTbl.Rows
                        If dr(_keyFld).ToString = keyID Then
                            dr.BeginEdit()
                            ' Copying ItemArray works only while the saved row has the same
                            ' columns, in the same order, as the cache.
                            dr.ItemArray = dRow.ItemArray
                            dr.EndEdit()
                            Exit For
                        End If
                    Next
                Else
                    LoadSecurityCacheTable()
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Dispatches first on the option-button text, then on the tool action code. It returns True
    ''' whenever no exception is raised, including for the action codes that do nothing.
    ''' </summary>
    Friend Overrides Function RunToolsOption(fieldName As String, buttonText As String, fieldValue As String, ctrlAction As Integer, currentKeyID As String) As Boolean
        RunToolsOption = False
        Try

            Select Case buttonText
                Case "Copy This Role"
                    ' The role to copy is the record shown on the form, found by its key field.
                    Dim keyTxt As String = _cFlds.GetFieldValue(FLD_KEYID)
                    CopyRoleToOtherRecords(keyTxt)
                Case "Update Security Names App-Wide"
                    gApp.UpdateParentNames(_tableNameEx)

                Case Else
                    Select Case ctrlAction
                        Case 100 'toolClearClick
                        Case 200 'toolReLoadClick
                        Case 300 'toolUndoChangesClick
                        Case 400 'toolCloseClick
                        Case 500 'toolDeleteClick
                        Case 600 'toolAddToListClick
                            Select Case fieldName
                                Case "User_Domain_Login"
                                    ' The button next to the Windows login field fills in the
                                    ' login name of whoever is running the application.
                                    Dim logName As String = gUtils.CurrentUserDomainLoginName
                                    _cFlds.SetFieldValue(logName, "User_Domain_Login", "")

                                ' All three access columns store table names as one "; "-separated
                                ' string and share this handling.
                                Case "Owner_Tables", "Reader_Tables", "No_Access_Tables"
                                    Dim selectedItems() As String = Nothing
                                    Dim selTbls As String = _cFlds.GetFieldValue(fieldName)
                                    If selTbls.Length > 0 Then
                                        ' Normalising to ";" before the split gives bare names,
                                        ' for example "Orders; Parts" becomes {"Orders","Parts"}.
                                        selTbls = selTbls.Replace("; ", ";")
                                        selectedItems = selTbls.Split(";")
                                    Else
                                        ' An empty field still yields a one-element array, so the
                                        ' index 0 access and the joins below do not fail.
                                        ReDim selectedItems(0)
                                        selectedItems(0) = ""
                                    End If
                                    If buttonText.ToLower = "delete" Then
                                        ' Delete blanks the first entry and rejoins the rest. For
                                        ' example "A; B; C" becomes "|B|C" and then "; B; C", so
                                        ' the first listed table is removed.
                                        selectedItems(0) = ""
                                        selTbls = String.Join("|", selectedItems)
                                        selTbls = selTbls.Replace("||", "|")
                                        selTbls = selTbls.Replace("|", "; ")
                                        _cFlds.SetFieldValue(selTbls, fieldName, "")

                                    ElseIf buttonText.ToLower = "add" Then
                                        ' Builds the list of all application tables once and
                                        ' reuses it for later Add clicks.
                                        FillTableAccessList()
                                        Dim selectList As New ArrayList
                                        For Each item As String In selectedItems
                                            If item.Length > 0 Then
                                                selectList.Add(item)
                                            End If
                                        Next
                                        ' Entries already in the field are passed so they show up
                                        ' pre-checked.
                                        Dim pickedItems As ArrayList = gDialogs.ShowCheckListBox(_tableList, selectList, "Choose the Tables to Include", False, False, False)
                                        If pickedItems IsNot Nothing Then
                                            If pickedItems.Count > 0 Then
                                                selTbls = ""
                                                For Each item As String In pickedItems
                                                    selTbls &= item & "|"
                                                Next
                                                ' The picks are joined back into the stored format,
                                                ' for example {"Orders","Parts"} becomes "Orders;
                                                ' Parts". When the dialog returns nothing or an
                                                ' empty list, the field keeps its old value.
                                                selTbls = selTbls.TrimEnd("|")
                                                selTbls = selTbls.Replace("|", "; ")
                                                _cFlds.SetFieldValue(selTbls, fieldName, "")
                                            End If
                                            pickedItems = Nothing
                                        End If
                                        selectList = Nothing
                                    End If
                                    selectedItems = Nothing
                            End Select

                        Case 700 'toolDeActivateClick
                        Case 800 'toolActivateClick
                        Case 900 'toolGeneric1Click
                        Case 910 'toolGeneric2Click
                        Case Else
                            Select Case fieldName
                                Case ""
                                    'if calling from sheetButtonClick option---
                            End Select
                    End Select
            End Select
            RunToolsOption = True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' All checking is delegated to gBase.ValidateInput using the design strings, so required,
    ''' format and length rules come from the definitions above.
    ''' </summary>
    Friend Overrides Function ValidateDataRow(ByRef dRow As DataRow, isNewRecord As Boolean, promptUser As Boolean) As Boolean
        ValidateDataRow = False
        Try
            ValidateDataRow = gBase.ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels, _fldFormats, _fldLengths, _fldRequired, _fldCalcs, _fldControls, isNewRecord, promptUser)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            Return False
        End Try
    End Function
#End Region

#Region "Custom Class Methods"
    ''' <summary>
    ''' Loads the application's table names into _tableList the first time the method is called. An
    ''' empty result from gBase.AppAllTables leaves an empty list that is not refilled until
    ''' CloseTableObject clears it.
    ''' </summary>
    Private Sub FillTableAccessList()
        Try
            If _tableList Is Nothing Then
                _tableList = New ArrayList
                Dim tblList As String = gBase.AppAllTables(True)
                If tblList.Length > 0 Then
                    Dim tbls() As String = tblList.Split("|")
                    For Each tbl In tbls
                        _tableList.Add(tbl)
                    Next
                    tbls = Nothing
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Seeds the table with a single administrator row built from the default identity fields. It
    ''' returns True only when SaveDataRow reports at least one affected row.
    ''' </summary>
    Friend Function AddDefaultValues() As Boolean
        AddDefaultValues = False
        Try
            'add a valid entry to the table---------------------------
            Dim dRow As DataRow = CreateNewRecord(True, False)
            dRow("KeyID") = _defaultSysID
            dRow("User_Name") = _defaultSysName
            dRow("User_Password") = _defaultSysPwd
            dRow("User_Initials") = _defaultSysInit
            dRow("User_Email_Address") = _defaultSysEmail
            ' The machine's domain name is joined to the default name, so on domain DOMAIN the
            ' value is "DOMAIN\Administrator".
            dRow("User_Domain_Login") = System.Environment.UserDomainName & "\" & _defaultSysName

            'setup default values for system functionality---
            dRow("Comments") = "Default System Administrator Login"
            ' The row is marked as an active administrator, not logged in and not a replicator,
            ' with empty owner and reader lists.
            dRow("User_App_Version") = gText.VersionBuild(True)
            dRow("User_Is_Logged_In") = "No"
            dRow("Is_Administrator") = "Yes"
            dRow("Is_Replicator") = "No" 'this should only be OK to remove for replicators
            dRow("Owner_Tables") = ""
            dRow("Reader_Tables") = ""

            Dim retValue As Integer = SaveDataRow(dRow, True, False, False)
            AddDefaultValues = (retValue > 0)
            dRow = Nothing

        Catch ex As Exception
            AddDefaultValues = False
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Function

    ''' <summary>
    ''' Lets the user choose recipients from the active users. emailList goes in as the pre-checked
    ''' items and comes back holding the choices. It returns True when at least one item is chosen.
    ''' </summary>
    Friend Function SelectActiveEmailAddresses(ByRef emailList As ArrayList) As Boolean
        SelectActiveEmailAddresses = False
        Try
            If emailList Is Nothing Then emailList = New ArrayList
            Dim tbl As DataTable = ReadTableData(False, 0, FILTER_ACTIVE, _defSort, False, False, False)
            If tbl IsNot Nothing Then
                If tbl.Rows.Count > 0 Then
                    Dim n As Integer = tbl.Columns("User_Name").Ordinal
                    Dim e As Integer = tbl.Columns("User_Email_Address").Ordinal
                    ' The dialog shows each user's name and email address joined by " - ", taken
                    ' from the two column ordinals. An empty table leaves emailList untouched and
                    ' returns False.
                    emailList = gDialogs.ShowCheckListBox(tbl, emailList, "Please choose the User Names/Email Addresses", n, e, True, " - ")
                    SelectActiveEmailAddresses = (emailList.Count > 0)
                End If
            End If
            tbl = Nothing
        Catch ex As Exception
            SelectActiveEmailAddresses = False
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Function

    ''' <summary>
    ''' Reads every row with no filter. If the read yields Nothing, an empty table with the same
    ''' schema replaces it, so callers can check Rows.Count without a null test.
    ''' </summary>
    Private Sub LoadSecurityCacheTable()
        On Error Resume Next
        _secTbl = ReadTableData(False, 0, "", "", False, False, False)
        If _secTbl Is Nothing Then
            _secTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)
        End If
    End Sub


#End Region

#Region "Custom Security-based Properties"
    ''' <summary>
    ''' Never returns Nothing. With no list present it creates one that holds a single empty string.
    ''' </summary>
    Friend ReadOnly Property ReadAccessTables As List(Of String)
        Get
            If _userReaderTables Is Nothing Then
                _userReaderTables = New List(Of String)
                _userReaderTables.Add("")
            End If
            Return _userReaderTables
        End Get
    End Property

    Friend ReadOnly Property SecurityUserKeyID As String
        Get
            SecurityUserKeyID = _userKeyID
        End Get
    End Property

    Friend ReadOnly Property SecurityUserName As String
        Get
            SecurityUserName = _userName
        End Get
    End Property

    Friend ReadOnly Property SecurityUserPassword As String
        Get
            SecurityUserPassword = _userPassword
        End Get
    End Property

    Friend ReadOnly Property SecurityUserEmail As String
        Get
            SecurityUserEmail = _userEmail
        End Get
    End Property

    Friend ReadOnly Property SecurityUserInitials As String
        Get
            SecurityUserInitials = _userInitials
        End Get
    End Property

    Friend Property SecurityUserIsAdmin As Boolean
        Get
            SecurityUserIsAdmin = _userIsAdmin
        End Get
        Set(value As Boolean)
            _userIsAdmin = value
        End Set
    End Property

    Friend Property SecurityUserIsLoggedIn As Boolean
        Get
            SecurityUserIsLoggedIn = _userIsLoggedIn
        End Get
        Set(value As Boolean)
            _userIsLoggedIn = value
        End Set
    End Property

    ''' <summary>
    ''' Editor rights of the logged-in user for one table, taken from UserAccessByTable. It is False
    ''' when that call reports no access or fails.
    ''' </summary>
    Friend Function SecurityUserIsEditor(tableName As String) As Boolean
        SecurityUserIsEditor = False
        Dim isEd As Boolean = False
        Dim isOwn As Boolean = False
        Dim isReader As Boolean = False
        Try
            If UserAccessByTable(isEd, isOwn, isReader, tableName, "") Then SecurityUserIsEditor = isEd
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Reads one value for a user found by key or, when the key is empty, by name. The lookup runs
    ''' against the cached table and needs exactly one matching row; otherwise it returns "".
    ''' </summary>
    Friend Function UserValueByKeyOrName(userKeyID As String, userName As String, _
                                Optional returnKey As Boolean = False, Optional returnName As Boolean = False, _
                                Optional returnPassword As Boolean = False, Optional returnEmail As Boolean = False, _
                                Optional returnSignature As Boolean = False, Optional returnInitials As Boolean = False, _
                                Optional returnAppVersion As Boolean = False) As String
        UserValueByKeyOrName = ""
        Dim fldName As String = ""
        Dim dRow As DataRow = Nothing
        Try
            ' The key clause is always built. The name clause replaces it only when the key is
            ' empty and a name is given, and the name's single quotes are doubled.
            Dim whereStr = _keyFld & " = '" & userKeyID & "'"
            If userKeyID.Length = 0 And userName.Length > 0 Then
                whereStr = "User_Name = '" & userName.Replace("'", "''") & "'"
            End If
            If whereStr.Length = 0 Then Exit Function

            If _secTbl Is Nothing Then LoadSecurityCacheTable()
            If _secTbl.Rows.Count = 0 Then Exit Function
            ' Zero or duplicate matches leave dRow empty, so the result stays "".
            Dim drs As DataRow() = _secTbl.Select(whereStr)
            If drs IsNot Nothing Then
                If drs.Length = 1 Then
                    dRow = drs(0)
                End If
            End If

            If dRow IsNot Nothing Then

                ' Select Case True takes the first flag that is set, in the order key, name,
                ' password, email, signature, initials, version. For example, passing both
                ' returnName and returnEmail returns the name.
                Select Case True
                    Case returnKey : fldName = _keyFld
                    Case returnName : fldName = "User_Name"
                    Case returnPassword : fldName = "User_Password"
                    Case returnEmail : fldName = "User_Email_Address"
                    Case returnSignature
                        fldName = "User_Signature"
                        Dim bytes() As Byte = Nothing
                        If dRow("User_Signature") IsNot DBNull.Value Then
                            If dRow("User_Signature") IsNot Nothing Then
                                bytes = CType(dRow("User_Signature"), Byte())

                                ' The signature bytes are written to a new temporary .bmp file,
                                ' and the result is that file's path rather than the bytes.
                                Dim fPath As String = gFiles.CreateTempDirTempFile(".bmp", "", "")
                                File.WriteAllBytes(fPath, bytes)

                                'allow two attempts if I get an Empty or blank file------
                                If System.IO.File.Exists(fPath) = False Then
                                    fPath = gFiles.CreateTempDirTempFile(".bmp", "", "")
                                    File.WriteAllBytes(fPath, bytes)
                                    If System.IO.File.Exists(fPath) = False Then
                                        fPath = ""
                                    End If
                                End If
                                UserValueByKeyOrName = fPath
                                bytes = Nothing
                            End If
                        End If
                        ' Blanking the field name skips the generic column read below, so the path
                        ' set above stays as the result.
                        fldName = ""
                    Case returnInitials : fldName = "User_Initials"
                    Case returnAppVersion : fldName = "User_App_Version"
                    Case Else
                        'this is just a placeholder entry
                End Select

                If fldName.Length > 0 Then
                    UserValueByKeyOrName = dRow(fldName).ToString
                    ' Stored passwords are decrypted before they are returned.
                    If returnPassword Then
                        UserValueByKeyOrName = gText.UnencryptText(UserValueByKeyOrName)
                    End If
                End If

                dRow = Nothing
                drs = Nothing
            End If

        Catch ex As Exception
            UserValueByKeyOrName = ""
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Function

    ''' <summary>
    ''' Works out editor, owner and reader flags for a table, for the current user or for another
    ''' user's key. It returns False only when no flag ends up set or an error occurs.
    ''' </summary>
    Friend Function UserAccessByTable(ByRef userIsEditor As Boolean, ByRef userIsOwner As Boolean, ByRef userIsReader As Boolean, _
                                                        tableName As String, Optional otherUserKeyID As String = "") As Boolean
        UserAccessByTable = True
        Dim userNoAccess As Boolean = False
        Try
            ' An administrator is reported as editor only and is not checked against any table
            ' list.
            If _userIsAdmin Then
                userIsEditor = True
                userIsOwner = False
                userIsReader = False
                UserAccessByTable = True
                Exit Function
            End If

            ' Another user's rights come from the cached row. If the cache is empty, the function
            ' returns True and leaves the ByRef flags as the caller passed them.
            If otherUserKeyID.Length > 0 Then
                If _secTbl Is Nothing Then LoadSecurityCacheTable()
                If _secTbl.Rows.Count = 0 Then Exit Function
                Dim dRow As DataRow = Nothing
                Dim drs As DataRow() = _secTbl.Select(_keyFld & " = '" & otherUserKeyID & "'")
                If drs IsNot Nothing Then
                    If drs.Length = 1 Then
                        dRow = drs(0)
                    End If
                End If

                If dRow IsNot Nothing Then
                    ' An active row or an administrator row counts as editor.
                    userIsEditor = (dRow("IsActive").ToString = "Yes") Or (dRow("Is_Administrator").ToString = "Yes")
                    ' These tests use substring search on the stored "; "-separated text, so a
                    ' table name also matches inside a longer name.
                    userIsOwner = dRow("Owner_Tables").ToString.Contains(tableName)
                    userIsReader = dRow("Reader_Tables").ToString.Contains(tableName)
                    userNoAccess = dRow("No_Access_Tables").ToString.Contains(tableName)
                    dRow = Nothing
                    drs = Nothing
                End If
            Else
                userIsEditor = _userIsEditor
                ' For the current user the lists built at login are compared entry by entry.
                userIsOwner = _userOwnerTables.Contains(tableName)
                userIsReader = _userReaderTables.Contains(tableName)
                userNoAccess = _userNoAccessTables.Contains(tableName)
            End If
            ' Precedence is no-access, then reader, then owner, then editor. For example, a table
            ' in both Owner_Tables and Reader_Tables ends as reader only, and a table listed in
            ' No_Access_Tables clears all three flags.
            If userNoAccess Then
                userIsEditor = False
                userIsOwner = False
                userIsReader = False
            Else
                If userIsOwner Then
                    userIsEditor = False
                End If
                If userIsReader Then
                    userIsEditor = False
                    userIsOwner = False
                End If
            End If

            If userIsReader = False And userIsEditor = False And userIsOwner = False Then
                UserAccessByTable = False
            End If
        Catch ex As Exception
            UserAccessByTable = False
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Function

    ''' <summary>
    ''' Signs a user in and fills the current-user fields. With security off it grants full rights
    ''' at once. Otherwise it takes a unique active row matched by Windows login, or by the name
    ''' entered in the login dialog. It returns the resulting logged-in state.
    ''' </summary>
    Friend Function UserTryLoginToDatabase(securityIsEnabled As Boolean, Optional showMessages As Boolean = True, Optional changeLogin As Boolean = False) As Boolean
        UserTryLoginToDatabase = _userIsLoggedIn
        Dim fields() As String = Nothing
        Dim values() As String = Nothing
        Dim dlg As dlgSecurity = New dlgSecurity
        ' The previous key is captured before ClearLoginValues overwrites _userKeyID with the
        ' default identity.
        Dim existKeyID As String = _userKeyID
        Dim backupCount As Integer = 0
        Dim retValue As Integer = 0

        Try
            _securityEnabled = securityIsEnabled
            'Does the user name/password match a valid record in the System_Security table
            ClearLoginValues()

            If _securityEnabled = False Then
                _userIsAdmin = True
                _userIsEditor = True
                _userIsLoggedIn = True
                UserTryLoginToDatabase = True
                Exit Function
            End If

            ' The current database is passed to the login dialog.
            Dim curDB As String = CurrentDatabase

            ' The last saved login name is passed to the dialog, and the row lookup afterwards
            ' matches on this variable.
            Dim lastUser As String = gPrefs.UserPrefRead("General", "LastLogin", True)
            Dim userPassword As String = ""
            Dim dRow As DataRow = Nothing

            'try to read system security information in a dataview---
            LoadSecurityCacheTable()

            ' Windows-login matching is skipped when changeLogin is set, which leaves the dialog
            ' as the way to choose a different account.
            If gBase.SecurityEnabled And changeLogin = False Then
                If gBase.SecurityWindowsLoginEnabled Then
                    Dim domainLogin As String = gUtils.CurrentUserDomainLoginName
                    If domainLogin.Length > 0 Then
                        Dim compare As String = "User_Domain_Login = '" & Replace(domainLogin, "'", "''") & "' AND " & FILTER_ACTIVE
                        Dim drs As DataRow() = _secTbl.Select(compare)
                        If drs IsNot Nothing Then
                            ' Exactly one active row must carry this domain login. Zero or several
                            ' matches fall through to the dialog.
                            If drs.Length = 1 Then dRow = drs(0)
                        End If
                    End If
                End If
            End If
            If dRow Is Nothing Then

                'Prompt user for login information-----------------------------
                If dlg.PromptForLoginInfo(lastUser, _secTbl, curDB, changeLogin) Then
                    ' After the dialog accepts, the row is found by user name among active rows,
                    ' again requiring exactly one match.
                    Dim Ds As DataRow() = _secTbl.Select("User_Name = '" & Replace(lastUser, "'", "''") & "' AND " & _
                                FILTER_ACTIVE, "")
                    If Ds IsNot Nothing Then
                        If Ds.Length = 1 Then dRow = Ds(0)
                    End If
                    If dRow Is Nothing Then
                        'othewise, bad entry for password or username-------
                        MessageBox.Show("Unable to find this Login Name in this database.", "User Not Found")
                    End If
                End If
            End If

            If dRow IsNot Nothing Then
                'setup values from found user record----------------------------
                If _userIsLoggedIn And changeLogin And existKeyID.Length > 0 Then
                    Dim dr As DataRow = ReadDataRow(existKeyID, "", "", True)
                    If dr IsNot Nothing Then
                        UpdateLoginStatus(dr, False)
                        dr = Nothing
                    End If
                End If
                _userKeyID = dRow(_keyFld).ToString
                _userName = dRow("User_Name").ToString
                _userInitials = dRow("User_Initials").ToString
                ' The stored password is decrypted for the in-memory copy.
                _userPassword = gPrefs.UnencryptText(dRow("User_Password").ToString)
                _userEmail = dRow("User_Email_Address").ToString
                _userIsAdmin = (dRow("Is_Administrator").ToString = "Yes")
                ' Active users and administrators count as editors; UserAccessByTable narrows this
                ' per table.
                _userIsEditor = (dRow("IsActive").ToString = "Yes") Or _userIsAdmin
                _userIsRepHost = (dRow("Is_Replicator").ToString = "Yes")

                ' Each semicolon list is split and trimmed into its List, for example "Orders;
                ' Parts" gives "Orders" and "Parts".
                If dRow("Owner_Tables").ToString.Length > 0 Then
                    Dim tbls() As String = dRow("Owner_Tables").ToString.Split(";")
                    For Each tbl As String In tbls
                        _userOwnerTables.Add(tbl.Trim)
                    Next
                    tbls = Nothing
                End If

                If dRow("Reader_Tables").ToString.Length > 0 Then
                    Dim tbls() As String = dRow("Reader_Tables").ToString.Split(";")
                    For Each tbl As String In tbls
                        _userReaderTables.Add(tbl.Trim)
                    Next
                    tbls = Nothing
                End If


                If dRow("No_Access_Tables").ToString.Length > 0 Then
                    Dim tbls() As String = dRow("No_Access_Tables").ToString.Split(";")
                    For Each tbl As String In tbls
                        _userNoAccessTables.Add(tbl.Trim)
                    Next
                    tbls = Nothing
                End If

                ' The name is saved so the next login dialog can offer it.
                gPrefs.UserPrefSave("General", "LastLogin", _userName, True)
                _userIsLoggedIn = True

                'update the dataview record with login information-------------
                UpdateLoginStatus(dRow, True)

                dRow = Nothing
            End If
            UserTryLoginToDatabase = _userIsLoggedIn
        Catch ex As Exception
            UserTryLoginToDatabase = False
            gLogs.WriteToLog(ex, True, "")
        Finally
            fields = Nothing
            values = Nothing
            dlg = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Resets the current-user fields to the default identity with no rights and empty table lists,
    ''' creating the lists if they do not exist. It does not change _userIsLoggedIn or
    ''' _securityEnabled.
    ''' </summary>
    Private Sub ClearLoginValues()
        On Error Resume Next
        _userKeyID = _defaultSysID
        _userName = _defaultSysName
        _userPassword = _defaultSysPwd
        _userEmail = _defaultSysEmail
        _userInitials = _defaultSysInit
        _userIsAdmin = False
        _userIsEditor = False
        _userIsRepHost = False
        If _userOwnerTables Is Nothing Then
            _userOwnerTables = New List(Of String)
        Else
            _userOwnerTables.Clear()
        End If
        If _userReaderTables Is Nothing Then
            _userReaderTables = New List(Of String)
        Else
            _userReaderTables.Clear()
        End If
        If _userNoAccessTables Is Nothing Then
            _userNoAccessTables = New List(Of String)
        Else
            _userNoAccessTables.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Stamps the user's row with the current version build and a "Yes" or "No" logged-in flag,
    ''' then saves it. With no row given, it uses the current user's cached row.
    ''' </summary>
    Friend Sub UpdateLoginStatus(ByRef dRow As DataRow, userIsLoggingIn As Boolean)
        'if user is logged in---make database Read Only--
        Dim loggedIn As String = "No"
        Try
            If _userKeyID.Length > 0 Then
                If userIsLoggingIn Then loggedIn = "Yes"

                If _secTbl Is Nothing Then LoadSecurityCacheTable()
                If _secTbl.Rows.Count = 0 Then Exit Sub

                If dRow Is Nothing Then
                    For Each dr As DataRow In _secTbl.Rows
                        If dr(_keyFld).ToString = _userKeyID Then
                            dRow = dr
                            Exit For
                        End If
                    Next
                End If

                If dRow IsNot Nothing Then
                    ' A copy of the row's values before the edit is kept in the inherited _origRow
                    ' ahead of the save.
                    _origRow = dRow.Table.NewRow
                    _origRow.ItemArray = dRow.ItemArray

                    dRow.BeginEdit()
                    dRow("User_App_Version") = gText.VersionBuild(True)
                    dRow("User_Is_Logged_In") = loggedIn
                    dRow.EndEdit()

                    ' Saves the edited row; the returned count is not checked.
                    Dim retValue As Integer = SaveDataRow(dRow, False, False, True)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        Finally
            ' Because dRow is ByRef, this also clears the caller's variable.
            dRow = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Changes the current user's password. The user's cached row supplies the decrypted old
    ''' password to the dialog, and a non-empty new password is encrypted and saved.
    ''' </summary>
    Friend Sub PromptUserToChangePassword()
        Dim dlg As dlgChgPwd = New dlgChgPwd
        Dim userPassword As String = ""
        Dim dRow As DataRow = Nothing
        Try

            'try to read system security information in a dataview---
            If _secTbl Is Nothing Then LoadSecurityCacheTable()
            If _secTbl.Rows.Count = 0 Then Exit Sub

            If dRow Is Nothing Then
                For Each dr As DataRow In _secTbl.Rows
                    If dr(_keyFld).ToString = _userKeyID Then
                        dRow = dr
                        Exit For
                    End If
                Next
            End If

            If dRow IsNot Nothing Then
                _origRow = dRow.Table.NewRow
                _origRow.ItemArray = dRow.ItemArray

                userPassword = dRow("User_Password").ToString
                userPassword = gText.UnencryptText(userPassword)
                ' An empty result from the dialog means nothing is changed.
                Dim newPwd As String = dlg.PromptForPasswordChange(userPassword)
                If newPwd.Length > 0 Then
                    dRow.BeginEdit()
                    dRow("User_Password") = gText.EncryptText(newPwd)
                    dRow.EndEdit()
                    Dim retValue As Integer = SaveDataRow(dRow, False, False, True)
                    If retValue > 0 Then
                        ' The in-memory password is updated only after the save reports affected
                        ' rows.
                        _userPassword = newPwd
                        MessageBox.Show("Your password has been successfully changed.", "Password Updated")
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dlg = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Queries the database directly rather than the cache. It returns True when the first active
    ''' row with this email address is marked as a replicator.
    ''' </summary>
    Friend Function IsEmailAddressReplicator(emailAddress As String) As Boolean
        IsEmailAddressReplicator = False
        Try
            Dim tbl As DataTable = ReadTableData(False, 0, "User_Email_Address = '" & Replace(emailAddress, "'", "''") & "' AND " & FILTER_ACTIVE, "", False, False, False)
            If tbl IsNot Nothing Then
                If tbl.Rows.Count > 0 Then
                    IsEmailAddressReplicator = (tbl.Rows(0)("Is_Replicator").ToString = "Yes")
                End If
                tbl = Nothing
            End If

        Catch ex As Exception
            IsEmailAddressReplicator = False
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Function

    ''' <summary>
    ''' Returns the email of an active replicator that has an address, newest EditDate first. A
    ''' single match is returned directly, several matches open a list box for the user to choose,
    ''' and no match returns "".
    ''' </summary>
    Friend Function SecurityReplicatorEmailAddress() As String
        SecurityReplicatorEmailAddress = ""
        Try
            Dim strFilter As String = "Is_Replicator = 'Yes' AND User_Email_Address <> '' AND " & FILTER_ACTIVE
            Dim tbl As DataTable = ReadTableData(False, 0, strFilter, "EditDate DESC", False, False, False)
            If tbl IsNot Nothing Then
                If tbl.Rows.Count > 0 Then
                    If tbl.Rows.Count > 1 Then
                        Dim n As Integer = tbl.Columns("User_Name").Ordinal
                        Dim e As Integer = tbl.Columns("User_Email_Address").Ordinal
                        SecurityReplicatorEmailAddress = gDialogs.ShowListBox(tbl, "", "Select The Server Replicator", n, True, e, False, False, False)
                    Else
                        SecurityReplicatorEmailAddress = tbl.Rows(0)("User_Email_Address").ToString
                    End If
                End If
                tbl = Nothing
            End If
        Catch ex As Exception
            SecurityReplicatorEmailAddress = ""
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Function

    ''' <summary>
    ''' Accepts the current user's key without a lookup. Any other key must match a cached row that
    ''' is not deleted and is active. An empty key returns False.
    ''' </summary>
    Friend Function ValidateUserID(userID As String) As Boolean
        ValidateUserID = False
        Try
            If userID.Length > 0 Then
                If userID = _userKeyID Then
                    ValidateUserID = True
                Else
                    'try to read system security information in a dataview---
                    If _secTbl Is Nothing Then LoadSecurityCacheTable()
                    If _secTbl.Rows.Count = 0 Then Exit Function

                    For Each dr As DataRow In _secTbl.Rows
                        If dr(_keyFld).ToString = userID Then
                            ' Matching a row also overwrites the inherited _origRow with a copy of
                            ' it, even when the check fails.
                            _origRow = dr.Table.NewRow
                            _origRow.ItemArray = dr.ItemArray
                            If dr!IsDeleted = "No" And dr!IsActive = "Yes" Then
                                ValidateUserID = True
                            End If
                            Exit For
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Function

    Friend Function SecurityFilterByUserKey(tableName As String) As String
        'This method will check to see if the user is logged in as 'admin'
        'If false, it will add to the 'Where' clause that the current user 
        'Editor value must match
        'RIGHT MUST MATCH THE [TABLENAME].Editor = '" & _userKeyID & "'"

        SecurityFilterByUserKey = ""
        Dim compareStr As String = ""
        ' For example, a non-admin who owns the reports table gets "[<reports table>].Editor =
        ' '<key>' AND ( Security_List = '' OR ... )". Admins, or any call with security off, get
        ' "".
        Try
            If _securityEnabled Then
                If _userIsAdmin = False Then
                    ' Owner-only tables limit rows to those whose Editor equals the user's key,
                    ' with quotes doubled.
                    If _userOwnerTables.Contains(tableName) Then
                        SecurityFilterByUserKey = "[" & tableName & "].Editor = '" & Replace(_userKeyID, "'", "''") & "'"
                    End If
                    Select Case tableName
                        Case gBase._tblSysReports, gBase._tblSysChartEx
                            ' For user Bob this matches an empty list, "Bob; Ann", "Ann; Bob" and
                            ' "Ann; Bob; Cy", but not "Bobby".
                            compareStr = "( Security_List = '' OR " & mData.ListEntryFilter("Security_List", _userName) & " )"
                        Case Else
                            compareStr = ""
                    End Select
                    ' The two conditions are joined with AND when both are present; otherwise
                    ' whichever exists is returned alone.
                    If compareStr.Length > 0 Then
                        If SecurityFilterByUserKey.Length > 0 Then
                            SecurityFilterByUserKey &= " AND " & compareStr
                        Else
                            SecurityFilterByUserKey = compareStr
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Function

    ''' <summary>
    ''' With security off every table is editable. Otherwise the result is the editor flag from
    ''' UserAccessByTable, which is False for owners, readers and no-access tables.
    ''' </summary>
    Friend Function UserCanEditSystemData(tblName As String) As Boolean
        UserCanEditSystemData = False
        Dim userIsEditor As Boolean = False
        Dim userIsReader As Boolean = False
        Dim userIsOwner As Boolean = False
        Try
            If _securityEnabled Then
                If UserAccessByTable(userIsEditor, userIsOwner, userIsReader, tblName, "") Then
                    UserCanEditSystemData = userIsEditor
                End If
            Else
                UserCanEditSystemData = True
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Copies one user's access settings onto other users the operator picks. Candidates are the
    ''' other non-deleted rows in the cache, sorted by name, and each chosen row is saved and
    ''' counted.
    ''' </summary>
    Private Sub CopyRoleToOtherRecords(keyTxt As String)
        Dim dRows() As DataRow = Nothing
        Dim dRow As DataRow = Nothing
        ' The source record is excluded so it cannot be picked as a target.
        Dim compareStr As String = FLD_KEYID & " <> '" & keyTxt & "' AND IsDeleted = 'No'"
        Dim count As Integer = 0
        Dim i As Integer = 0
        Try

            If _secTbl Is Nothing Then LoadSecurityCacheTable()
            If _secTbl.Rows.Count = 0 Then Exit Sub

            dRows = _secTbl.Select(compareStr, "User_Name ASC")
            ' The source row is first read through the filter, then replaced by the cached row
            ' with the same key when one exists, so the cached values are what gets copied.
            dRow = ReadDataRowByFilter(FLD_KEYID & " = '" & Replace(keyTxt, "'", "''") & "'", False, False)
            For Each dr As DataRow In _secTbl.Rows
                If dr(_keyFld).ToString = keyTxt Then
                    dRow = dr
                    Exit For
                End If
            Next

            If dRows IsNot Nothing And dRow IsNot Nothing Then
                If dRows.Length > 0 Then
                    Dim dispList As New ArrayList
                    Dim pickList As ArrayList
                    For Each dr As DataRow In dRows
                        dispList.Add(dr("User_Name").ToString)
                    Next
                    ' The operator picks by user name only. Every candidate whose name is in the
                    ' pick list is updated, so two users with the same name are both changed.
                    pickList = gDialogs.ShowCheckListBox(dispList, Nothing, "Copy These Security Settings", False, False, False)
                    If pickList IsNot Nothing Then
                        If pickList.Count > 0 Then
                            For i = 0 To dRows.GetUpperBound(0)
                                Dim nm As String = dRows(i)("User_Name").ToString
                                Dim keyID As String = dRows(i)(_keyFld).ToString
                                If pickList.Contains(nm) Then
                                    dRows(i).BeginEdit()
                                    ' Access lists, the replicator and administrator flags, and
                                    ' the comments come from the source. Version and logged-in
                                    ' state are reset for the targets.
                                    dRows(i)("Owner_Tables") = dRow("Owner_Tables")
                                    dRows(i)("Reader_Tables") = dRow("Reader_Tables")
                                    dRows(i)("No_Access_Tables") = dRow("No_Access_Tables")
                                    dRows(i)("Is_Replicator") = dRow("Is_Replicator")
                                    dRows(i)("Is_Administrator") = dRow("Is_Administrator")
                                    dRows(i)("Comments") = dRow("Comments")
                                    dRows(i)("User_App_Version") = ""
                                    dRows(i)("User_Is_Logged_In") = "No"
                                    dRows(i).EndEdit()
                                    Dim recAff As Integer = SaveDataRow(dRows(i), False, False, True)
                                    ' Any result of zero or more counts as updated, so the message
                                    ' reports every save that did not return a negative value.
                                    If recAff > -1 Then count += 1
                                End If
                            Next
                            If count > 0 Then
                                Dim msgData As String = "One record has been updated."
                                If count > 1 Then msgData = count.ToString & " records have been updated."
                                MessageBox.Show(msgData, "Records Updated", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                        End If
                        pickList = Nothing
                    End If
                Else
                    ' Shown when the source is the only non-deleted user in the cache.
                    MessageBox.Show("There are no other Security records.", "No Records Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

#End Region

End Class
