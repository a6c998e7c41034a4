''' <summary>
''' Defines the Contact Notes table for the objTbl framework: parallel pipe-delimited field
''' metadata, a parent link to Contacts, and overrides for setup, list filling, control actions and
''' validation. InitializeDesign copies the Ex settings into the inherited members, and FillLists,
''' RunToolsOption and ValidateDataRow then read those inherited values. RunToolsOption dispatches
''' on an action code. It keeps the parent key field in step with the chosen Contacts_ID and imports
''' Outlook messages into the open record. UpdateEmailedCustomers works outside the form, creating
''' and saving one note row per emailed customer key.
''' </summary>
Friend Class objContactNotes
    Inherits objTbl
    Private _tableNameEx As String = "Contact_Notes"

    ''' <summary>
    ''' Each pipe list from here through _fldSectionsEx is positional and holds 21 entries: entry i
    ''' describes field i of this list. Adding, removing or reordering a field means editing every
    ''' list at the same position.
    ''' </summary>
    Private _fldNamesEx As String = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|" _
    & "Contacts_ID|Contact_Date|Communication_Type|Contact_Month|Contact_Year|Person_Name|" _
    & "Customer_Request|Contact_Subject|Notes|Email_Messages|Mileage|Time_Spent|" _
    & "Contacts_KeyID|DupCheck|Contact_Notes_ID"    'list exactly as they are in the data table (because of case sensitive file flds)
    Private _fldLabelsEx As String = "System Key|Record Is Active|Marked For Deletion|" _
    & "Is Edited|Last Editor|Last Edited On|Contact|Contact Date|Contact Type|Contact Month|Contact Year|" _
    & "Person Contacted|Requested by Contact|Subject|Contact Notes (What Happened)|Email Messages|Mileage / Hours||Contacts Key|DupCheck|Contact Notes ID"
    Private _fldTypesEx As String = "VARCHAR|VARCHAR|VARCHAR|" _
    & "VARCHAR|VARCHAR|NUMERIC|" _
    & "VARCHAR|DATETIME|VARCHAR|VARCHAR|VARCHAR|" _
    & "VARCHAR|VARCHAR|VARCHAR|TEXT|TEXT|" _
    & "NUMERIC|NUMERIC|VARCHAR|VARCHAR|VARCHAR"
    Private _fldLengthsEx As String = "100|4|4|" _
    & "4|50|0|" _
    & "255|0|50|20|10|" _
    & "255|4|80|0|0|" _
    & "0|0|50|255|255"
    ''' <summary>
    ''' Among the user fields, only Contact_Date ("d") and Mileage and Time_Spent ("n2") carry
    ''' formats; the first six system fields are marked "sys".
    ''' </summary>
    Private _fldFormatsEx As String = "sys|sys|sys|" _
    & "sys|sys|sys|" _
    & "|d||||" _
    & "|||||" _
    & "n2|n2|||"
    ''' <summary>
    ''' "xnh" marks Contacts_ID, Contact_Date, Person_Name and Contact_Subject. InitializeDesign
    ''' keeps this raw string in _fldRequiredXNH, and when custom options are on it strips "nh" so
    ''' each becomes plain "x".
    ''' </summary>
    Private _fldRequiredEx As String = "||||||" _
    & "xnh|xnh||||" _
    & "xnh||xnh|||||" _
    & "||"
    Private _fldVisibleEx As String = "|x|x|" _
    & "|||" _
    & "x|x|x|g|g|" _
    & "x|x|x|x|x|" _
    & "x|x|||"
    ''' <summary>
    ''' Contact_Month and Contact_Year are derived from Contact_Date. The last two entries build
    ''' DupCheck and Contact_Notes_ID from date, person, subject and type, and DupCheck also appends
    ''' Contacts_KeyID.
    ''' </summary>
    Private _fldCalcsEx As String = "|@DEFAULT(Yes)|@DEFAULT(No)|" _
    & "@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|" _
    & "|@TODAY||@MONTHTEXT([Contact_Date])|@YEAR([Contact_Date])|" _
    & "|||||" _
    & "|||@TEXT([Contact_Date] - [Person_Name]: [Contact_Subject] ([Communication_Type]) - [Contacts_KeyID])|[Contact_Date] - [Person_Name]: [Contact_Subject] ([Communication_Type])"
    ''' <summary>
    ''' "cbo-refresh-" on Contacts_ID sends FillLists through RunToolsOption to load that list.
    ''' Entries such as "chktxt" and "cbo-as" get no list or type-ahead work in FillLists.
    ''' </summary>
    Private _fldControlsEx As String = "txt|chktxt|chktxt|" _
    & "txt|txt|txt|" _
    & "cbo-refresh-|txt|cbo-as|txt|txt|" _
    & "txt|chktxt|txt|txt-mmmm|txt-mmmm|" _
    & "txt|txt|txt|txt|txt"
    ''' <summary>
    ''' Print sits at the Notes position and Outlook at Email_Messages, matching the field names
    ''' that RunToolsOption checks for action 600.
    ''' </summary>
    Private _fldButtonsEx As String = "||||||||||||||Print|Outlook|||||"
    Private _fldWidthsEx As String = "1|1|1|1|1|0.5|" _
    & "1|0.5|0.5|1|1|" _
    & "1|1|1|1|1|" _
    & "0.5|0.5|1|1|1"
    Private _fldGroupsEx As String = "|1+||||||||||1+|||||1+||||"
    Private _fldSectionsEx As String = "||||||||||||||||||||"

    Private _column2FieldEx As String = "Alternate_Billing_Address"
    Private _restartColumn1FieldEx As String = ""
    Private _defaultColumnWidthEx As Integer = 400
    Private _defaultColumnWidthEx2 As Integer = 300

    ''' <summary>
    ''' Resolves to "Contact_Notes_ID", the last field, whose calc entry composes its text from
    ''' date, person, subject and type.
    ''' </summary>
    Private _navigatorFldEx As String = _tableNameEx & "_ID"
    Private _copyFieldEx As String = "Contact_Subject"
    Private _dupCheckFldEx As String = "DupCheck"
    Private _colorFldEx As String = "Communication_Type"
    Private _colorFieldsEx As String = "Communication_Type|Contact_Year|Customer_Request"
    Private _autoNumFieldEx As String = ""
    Private _autoNumStartEx As Integer = 0
    ''' <summary>
    ''' Groups notes by contact, with the newest note first inside each contact.
    ''' </summary>
    Private _defSortEx As String = "Contacts_ID ASC, Contact_Date DESC"
    Private _formTitleEx As String = "Contact Notes"
    Private _crossLinkFldEx As String = ""
    Private _condFmtValueFieldEX As String = ""
    Private _filterFieldsEx As String = "IsActive|Communication_Type|Contact_Month|Contact_Year|Contact_Subject|Mileage|Time_Spent|Customer_Request"
    Private _typeAheadFieldsEx As String = "Person_Name|Contact_Subject"
    Friend _usingCustomOptions As Boolean = True
    Private _autoNumIncrementOnCopyEx As Boolean = True
    Private _allowEnterToTabDownEx As Boolean = False
    Private _enableSectionAddButtonEX As Boolean = True
    Private _storageFolderSettingEx As String = ""
    Private _storageFieldEx As String = ""
    'Parent Data---------------------------------------------------------------------------------------------------
    Private _parentTableEx As String = "Contacts"
    ''' <summary>
    ''' Contacts_KeyID holds the parent row key and Contacts_ID its navigator value; RunToolsOption
    ''' action 200 derives the first from the second.
    ''' </summary>
    Private _parentKeyFldEx As String = "Contacts_KeyID"
    Private _parentNavFldEx As String = "Contacts_ID"
    'Child data----------------------------------------------------------------------------------------------------
    Private _childTablesEx As String = ""
    'Option Buttons------------------------------------------------------------------------------------------------
    Private _optionBtnsEx As String = ""
    Private _optionSheetBtnsEx As String = ""
    Private _newItemOptionsEx As String = ""
    'Local declarations--------------------------------------------------------------------------------------------
    Private _contactTypes As String = "Phone Call|In Person|Email|Text Message|IM|Skype|Other"
#Region "set values"
    ''' <summary>
    ''' Copies every Ex setting into the inherited members read by the base class and the other
    ''' overrides. An exception partway through is only logged, which leaves the later members
    ''' unassigned.
    ''' </summary>
    Friend Overrides Sub InitializeDesign()
        Try
            _allowEditWithoutParentKey = False
            _autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx
            _enableSectionAddButton = _enableSectionAddButtonEX

            _fldLabelsDef = _fldLabelsEx
            _fldVisibleDef = _fldVisibleEx
            _fldRequiredXNH = _fldRequiredEx
            ' Locals are passed so that ReadCustomOptions can change labels and visibility without
            ' touching the Ex strings; the unmodified defaults stay in _fldLabelsDef and
            ' _fldVisibleDef.
            Dim tempLabels As String = _fldLabelsEx
            Dim tempVisible As String = _fldVisibleEx
            If _usingCustomOptions = True Then
                ' For example, "xnh" becomes "x", while empty entries stay empty.
                _fldRequired = _fldRequiredEx.Replace("nh", "")
                gBase.ReadCustomOptions(tempLabels, tempVisible, _fldNamesEx, _tableNameEx, "")
            Else
                _fldRequired = _fldRequiredEx
            End If
            _fldLabels = tempLabels
            _fldVisible = tempVisible
            _tableName = _tableNameEx
            _fldNames = _fldNamesEx
            _fldTypes = _fldTypesEx
            _fldLengths = _fldLengthsEx
            _fldFormats = _fldFormatsEx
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
            _altSectionKey = ""
            _allowEnterToTabDown = _allowEnterToTabDownEx
            _enableSectionAddButton = _enableSectionAddButtonEX
            _storageFolderSetting = _storageFolderSettingEx
            _storageField = _storageFieldEx
            _typeAheadFields = _typeAheadFieldsEx
            _condFmtValueField = _condFmtValueFieldEX
            _restartColumn1Field = _restartColumn1FieldEx
            ' The empty table template is built only once per object from the field names and
            ' types; later calls reuse it.
            If _newTbl Is Nothing Then
                _newTbl = mData.CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Overrides Function ActiveConnection() As String
        Return mData.CurrentConnectionString
    End Function

#End Region
    Friend Overrides Sub CloseTableObject()
        On Error Resume Next
    End Sub
    ''' <summary>
    ''' Walks the control list and field list in step, so flds needs at least as many entries as
    ''' ctls. It refreshes combo lists or primes type-ahead, then passes the collected field names
    ''' to FillListBoxes.
    ''' </summary>
    Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)
        'fills field lists with objects
        'fld list loaded from fillComboList updates
        Dim listItems As New ArrayList
        Dim listFields As New ArrayList
        Dim flds() As String = _fldNames.Split("|")
        Dim ctls() As String = _fldControls.Split("|")
        Dim Fld As String
        Dim fillSubForm As Boolean
        Dim I As Integer
        Try
            Dim checkFilter As String = mData.FILTER_ACTIVE
            Dim strKey As String = ""
            Dim addBlank As Boolean = True
            fillSubForm = True
            For I = 0 To ctls.GetUpperBound(0)
                Fld = flds(I)
                addBlank = True
                fillSubForm = True
                ' Here only Contacts_ID matches. RunToolsOption handles list refreshes only for
                ' the parent navigator field and exits for any other field.
                If ctls(I) = "cbo-refresh" Or ctls(I) = "cbo-refresh-" Then
                    RunToolsOption(Fld, "", "", gBase.ACTION_COMBOBOXREFRESH, "")
                ElseIf ctls(I) = "txt" Or ctls(I).StartsWith("txt") Then
                    TypeAheadFillList(Fld)
                Else
                    ' Clearing Fld keeps fields with other controls, for example
                    ' Communication_Type's "cbo-as", out of listFields.
                    Fld = ""
                End If
                If Fld.Length > 0 Then
                    listFields.Add(Fld)
                    If listItems IsNot Nothing Then
                        If listItems.Count > 0 Then
                            cFlds.FillComboListBox(listItems, Fld, addBlank, fillSubForm, False)
                            listItems.Clear()
                        End If
                    End If
                End If
            Next
            ' Only refreshed and type-ahead fields reach FillListBoxes here.
            FillListBoxes(cFlds, listFields)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            If listItems IsNot Nothing Then
                listItems.Clear()
                listItems = Nothing
            End If
            If listFields IsNot Nothing Then
                listFields.Clear()
                listFields = Nothing
            End If
            flds = Nothing
            ctls = Nothing
        End Try
    End Sub
    ''' <summary>
    ''' Adds each contact type that is not already in thisList, so repeat calls or values already
    ''' present add no duplicates. Any other field name leaves the list unchanged.
    ''' </summary>
    Friend Overrides Sub FillListUpdated(ByRef thisList As ArrayList, fieldName As String)
        Dim arrContactTypes() As String = Nothing
        Dim I As Integer = 0
        Try
            Select Case fieldName
                Case "Communication_Type"
                    arrContactTypes = _contactTypes.Split("|")
                    For I = 0 To arrContactTypes.GetUpperBound(0)
                        If Not thisList.Contains(arrContactTypes(I)) Then
                            thisList.Add(arrContactTypes(I))
                        End If
                    Next
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            arrContactTypes = Nothing
        End Try
    End Sub


    ''' <summary>
    ''' The caller's ctrlAction selects a branch. fieldName, buttonText and fieldValue describe the
    ''' control that raised it, and each branch reads or writes the form through _cFlds.
    ''' </summary>
    Friend Overrides Function RunToolsOption(fieldName As String, buttonText As String, fieldValue As String, ctrlAction As Integer, currentKeyID As String) As Boolean
        Dim response As Boolean = False
        Try
            Select Case ctrlAction
                Case 100
                    'nothing to do here
                Case 200    'current fld changed
                    Dim tempRowType As String = ""
                    Dim tempKeyFld As String = ""
                    Dim tempKeyValue As String = ""
                    Select Case fieldName
                        ' Only the parent navigator field is handled; any other field exits at
                        ' once with False.
                        Case _parentNavFld
                            tempRowType = _parentTable
                            tempKeyFld = _parentKeyFld
                        Case Else
                            Exit Function
                    End Select
                    ' An empty selection leaves tempKeyValue as "", so the parent key is cleared
                    ' rather than left pointing at the previous contact.
                    If fieldValue.Length > 0 Then
                        tempKeyValue = gBase.ReadKeyByNavigatorValue(tempRowType, fieldName, fieldValue, False)
                    End If
                    _cFlds.SetFieldValue(tempKeyValue, tempKeyFld, "")
                Case 300    'read/reset list
                    Dim strFilter As String = mData.FILTER_ACTIVE
                    Dim arrFldlist As ArrayList = Nothing
                    Select Case fieldName
                        Case _parentNavFld
                            ' Lists the Contacts_ID values of active Contacts rows. The first True
                            ' asks FillComboListBox for a blank entry, as addBlank does in
                            ' FillLists.
                            arrFldlist = gBase.ReadFieldList(_parentTable, fieldName, strFilter, "", False, False)
                        Case Else
                            Exit Function
                    End Select
                    _cFlds.FillComboListBox(arrFldlist, fieldName, True, True, False)
                    arrFldlist.Clear()

                Case 400    'req'd fld is blank
                    'any field Is required - let call know
                    Dim strLabel As String = ""
                    Dim strField As String = ""
                    Dim isNew As Boolean = fieldValue.Length = 0
                    Dim strValue As String = ""
                    Dim fldName As String = fieldName
                    'nothing required on this tab
                    Exit Function
                Case 500    'standard action desired (validate, save, update, etc.))
                    'nothing special to do here
                Case 600    'control button
                    Select Case fieldName
                        Case "Notes"
                            Select Case buttonText
                                Case "Print"
                                    ' Printing is skipped when the Notes field is empty.
                                    Dim notes As String = _cFlds.GetFieldValue(fieldName)
                                    If notes.Length > 0 Then gPrintText.PrintText(notes, Nothing, False, "", "", 0)
                            End Select
                        Case "Email_Messages"
                            ' The same temporary folder is handed to CopyMessagesToClipboard and
                            ' ParseOutlookMessage.
                            Dim tempDirectoryPath As String = gFiles.CreateTempDirectoryFolder()
                            Dim subj As String = _cFlds.GetFieldValue(fieldName)
                            Dim senderName As String = ""
                            Dim emailAddress As String = ""
                            Dim msgDate As String = ""
                            ' subj and notes start as the field's current values and are passed to
                            ' the parser together with the parent key and the current record key.
                            Dim notes As String = _cFlds.GetFieldValue("Notes")
                            Dim msgText As String = ""
                            Dim customerName As String = _cFlds.GetFieldValue(_parentKeyFld)
                            Dim contactKeyID As String = _cFlds.GetFieldValue(_keyFld)
                            ' The message text reaches the parser only through the clipboard. If
                            ' the copy fails or the clipboard text is empty, no field on the form
                            ' is touched.
                            If gMSOutlook.CopyMessagesToClipboard(True, tempDirectoryPath, False) = True Then
                                msgText = Clipboard.GetText
                                If msgText.Length > 0 Then
                                    ' The fields are overwritten only when parsing succeeds. The
                                    ' sender's name goes into Person_Name and the subject goes
                                    ' into Contact_Subject.
                                    If gMSOutlook.ParseOutlookMessage(subj, senderName, emailAddress, msgDate, notes, msgText, contactKeyID, _tableName, tempDirectoryPath, _parentTable, customerName) Then
                                        _cFlds.SetFieldValue("Email", "Communication_Type", "")
                                        _cFlds.SetFieldValue(subj, fieldName, "")
                                        _cFlds.SetFieldValue(notes, "Notes", "")
                                        _cFlds.SetFieldValue(emailAddress, "Person_Name", "")
                                        ' The "d" matches Contact_Date's format entry in
                                        ' _fldFormatsEx.
                                        _cFlds.SetFieldValue(msgDate, "Contact_Date", "d")
                                        _cFlds.SetFieldValue(senderName, "Contact_Subject", "")
                                    End If
                                End If
                            End If
                        Case Else
                            'no action needed
                    End Select
                Case 700    'field value changed
                    'nothing changes based on other fields on this tab
                Case 800    'show color dialog
                    ' Colour choice is delegated to gBase for the field that raised the action,
                    ' with its current value.
                    gBase.ShowColorDialog(_cFlds, fieldName, fieldValue)

                Case 900
                'nothing to do here
                'modify action - fld_change, rec activate, save successful 
                Case 910
                'NEW RECORD ID IS CREATED - FILL ANY READ-ONLY FIELDS THAT NEED TO BE IMMEDIATELY VISIBLE
                Case Else
                    Dim pFld As String = fieldName
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            response = False
        End Try
        Return response
    End Function
    ''' <summary>
    ''' Validation uses the inherited lists set by InitializeDesign, so custom labels and the
    ''' "nh"-stripped required flags apply. Any exception makes the row invalid.
    ''' </summary>
    Friend Overrides Function ValidateDataRow(ByRef dRow As DataRow, isNewRecord As Boolean, promptUser As Boolean) As Boolean
        Dim isValid As Boolean = False
        Try
            isValid = gBase.ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels, _fldFormats, _fldLengths, _fldRequired, _fldCalcs, _fldControls, isNewRecord, promptUser)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            isValid = False
        End Try
        Return isValid
    End Function
    ''' <summary>
    ''' customerKeyIDs and emailSubject are read by the same index, so emailSubject needs an entry
    ''' at every index used in customerKeyIDs. Blank keys and keys with no Contacts row are skipped.
    ''' </summary>
    Friend Sub UpdateEmailedCustomers(ByRef customerKeyIDs() As String, emailSubject() As String)
        Dim tblCustomers As String = gApp._tblContacts
        Dim numCreated As Integer = 0
        Dim intTry As Integer = 0
        Dim I As Integer = 0
        Try
            If customerKeyIDs IsNot Nothing Then
                If customerKeyIDs.Length > 0 Then
                    For I = 0 To customerKeyIDs.GetUpperBound(0)
                        Dim tempKey As String = customerKeyIDs(I)
                        If tempKey.Length > 0 Then
                            ' A key with no Contacts row returns Nothing and is skipped without a
                            ' log entry.
                            Dim dRowParent As DataRow = gBase.ReadDataRow(tblCustomers, tempKey, "", "")
                            If dRowParent IsNot Nothing Then
                                ' Each note row is filled from the parent Contacts row and saved
                                ' on its own, so one bad key does not block the others unless it
                                ' throws.
                                Dim dRowCurrentTable As DataRow = Me.CreateNewRecord(True, False)
                                dRowCurrentTable.Item("Contacts_ID") = dRowParent.Item("Contacts_ID")
                                dRowCurrentTable.Item("Contact_Date") = Date.Today()
                                dRowCurrentTable.Item("Communication_Type") = "Email"
                                dRowCurrentTable.Item("Person_Name") = dRowParent.Item("Full_Name")
                                dRowCurrentTable.Item("Customer_Request") = "No"
                                ' For example, a subject of "Spring Sale" is stored as "Email:
                                ' Spring Sale".
                                dRowCurrentTable.Item("Contact_Subject") = "Email: " & emailSubject(I)
                                dRowCurrentTable.Item("Notes") = "Email message sent using Emailer."
                                dRowCurrentTable.Item("Mileage") = 0
                                dRowCurrentTable.Item("Time_Spent") = 0
                                dRowCurrentTable.Item("Contacts_KeyID") = tempKey
                                Dim intReturn As Integer = SaveDataRow(dRowCurrentTable, True, False, True)
                                ' Only saves that return a positive value are counted.
                                If intReturn > 0 Then numCreated = numCreated + 1
                                dRowParent = Nothing
                            End If
                        End If
                    Next
                    ' For example, three keys where one is blank and one has no Contacts row give
                    ' at most 1. The count is logged even when it is 0, but only when the key
                    ' array is non-empty.
                    gLogs.WriteErrorLog(FormatNumber(numCreated, 0) & " Contact Notes created by Emailer sent.", "", False)
                End If
            End If
        Catch ex As Exception
            ' An exception stops the remaining keys, and the created count is then not logged.
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
End Class
