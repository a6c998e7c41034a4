Imports System.IO.Compression
Imports System.Data.SQLite

''' <summary>
''' Table definition for System_Replication. The design is held in the Ex fields and copied into the
''' base-class settings by InitializeDesign.
''' </summary>
Friend Class objSystemRep

    Inherits objTbl

    Private _tableNameEx As String = "System_Replication"
    ''' <summary>
    ''' Every design string below is pipe-delimited and parallel to this list: ten entries, nine
    ''' pipes, in this order. FillLists indexes the visible list by the control list's positions, so
    ''' a string with fewer entries raises an error. That error is logged, and FillListBoxes is then
    ''' skipped.
    ''' </summary>
    Private _fldNamesEx As String = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Setting_Name|Setting_Description|Setting_Value|System_Replication_ID"
    Private _fldLabelsEx As String = "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|Setting Name|Description|Setting|Record ID"
    Private _fldTypesEx As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|TEXT|TEXT|VARCHAR"
    ''' <summary>
    ''' Lengths pair with the types: the NUMERIC and TEXT columns carry 0.
    ''' </summary>
    Private _fldLengthsEx As String = "100|4|4|4|50|0|50|0|0|255"
    Private _fldFormatsEx As String = "sys|sys|sys|sys|sys|sys||||"
    Private _fldRequiredEx As String = "|||||||||"
    Private _fldVisibleEx As String = "|x|x||||x|x|x|"
    ''' <summary>
    ''' System_Replication_ID is derived from Setting_Name and IsActive. It is also the navigator
    ''' and duplicate-check field, so renaming either source field means changing this template too.
    ''' </summary>
    Private _fldCalcsEx As String = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM||||[Setting_Name] - [IsActive]"
    ''' <summary>
    ''' "cbo" sends Setting_Name to the fixed list in FillLists, controls starting with "txt" go to
    ''' type-ahead, and "chktxt" gets no list.
    ''' </summary>
    Private _fldControlsEx As String = "txt|chktxt|chktxt|txt|txt|txt|cbo|txt-mm|txt-mm|txt"
    Private _fldButtonsEx As String = "|||||||||"
    Private _fldWidthsEx As String = "1|1|1|1|1|0.5|1|1|1|1"
    Private _fldGroupsEx As String = "|1+||||||||"
    Private _fldSectionsEx As String = "|||||||||"
    Private _column2FieldEx As String = ""
    Private _restartColumn1FieldEx As String = ""
    Private _defaultColumnWidthEx As Integer = 350
    Private _defaultColumnWidthEx2 As Integer = 300
    Private _navigatorFldEx As String = "System_Replication_ID"
    Private _dupCheckFldEx As String = "System_Replication_ID"
    Private _copyFieldEx As String = "Setting_Name"
    Private _colorFldEx As String = "IsActive"
    Private _colorFieldsEx As String = "IsActive"
    Private _autoNumFieldEx As String = ""
    Private _autoNumStartEx As Integer = 0
    Private _autoNumIncrementOnCopyEx As Boolean = True
    Private _crossLinkFldEx As String = ""
    Private _defSortEx As String = "Setting_Name ASC"
    Private _formTitleEx As String = "Replication Settings"
    Private _filterFieldsEx As String = "IsActive"
    Private _typeAheadFieldsEx As String = ""
    Private _condFmtValueFieldEX As String = ""
    Friend _usingCustomOptions As Boolean = False
    Private _storageFolderSettingEx As String = ""
    Private _storageFieldEx As String = ""
    Private _allowEnterToTabDownEx As Boolean = False
    Private _enableSectionAddButtonEX As Boolean = True
    Private _parentTableEx As String = ""
    Private _parentKeyFldEx As String = ""
    Private _parentNavFldEx As String = ""
    Private _childTablesEx As String = ""
    Private _optionBtnsEx As String = ""
    ''' <summary>
    ''' Field initializers run in declaration order, so this takes the value _optionBtnsEx holds at
    ''' this point. Later changes to _optionBtnsEx are not carried over.
    ''' </summary>
    Private _optionSheetBtnsEx As String = _optionBtnsEx
    Private _newItemOptionsEx As String = ""

    ''' <summary>
    ''' VB runs the field initializers above after MyBase.New returns, so the Ex values are in place
    ''' only for calls made after the base constructor.
    ''' </summary>
    Sub New()
        MyBase.New()

        'initialize class settings in the field declarations above
        'changes to these values can also be made in InitializeDesign (incase you need to apply custom conditional logic, etc)

    End Sub

    Friend Overrides Sub InitializeDesign()
        Try

            _allowEditWithoutParentKey = False

            'NOTE::any values not defined in nh or ex will still get their values from the base table setup

            'retrieve any state settings from user_options - Ex options that should be user specific
            _autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx

            'set any other state variables from EX options
            _enableSectionAddButton = _enableSectionAddButtonEX

            'set options from the EX overrides
            _fldLabelsDef = _fldLabelsEx
            _fldVisibleDef = _fldVisibleEx
            _fldRequiredXNH = _fldRequiredEx

            ' The Def fields keep the declared labels and visibility. These working copies are
            ' handed to ReadCustomOptions and then stored as the live settings.
            Dim fldLabels As String = _fldLabelsEx
            Dim fldVisible As String = _fldVisibleEx

            If _usingCustomOptions Then
                ' With custom options, "nh" markers are removed from the required flags.
                ' _fldRequiredXNH keeps them as declared.
                _fldRequired = _fldRequiredEx.Replace("nh", "")
                'read the custom options
                gBase.ReadCustomOptions(fldLabels, fldVisible, _fldNamesEx, _tableNameEx, "")
            Else
                _fldRequired = _fldRequiredEx
            End If

            _fldLabels = fldLabels
            _fldVisible = fldVisible

            'set remaining design variables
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

            'create empty datatable arrays - in case other records need to be addedd without saving the original dataset
            If _newTbl Is Nothing Then _newTbl = CreateEmptyTable(_fldNames, _fldTypes, _tableName)

        Catch ex As Exception
            ' A failure here is only logged. Settings assigned before the failing statement stay
            ' in place, and _newTbl may not be created.
            gLogs.WriteToLog(ex)
        End Try
    End Sub

    Friend Overrides Function ActiveConnection() As String
        'override with the required database connection based on how tables are stored in objTbls

        Return mData.CurrentConnectionString

    End Function
    Friend Overrides Sub CloseTableObject()
        On Error Resume Next
    End Sub

#Region "Control Procedures"

    Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)

        'NOTE:: any additional FillList items that are specific to this detail form can be added in the InitializeDesign procedure

        'reset list for filling combobox items
        Dim cboItems As New ArrayList
        'reset list for filling the listbox items
        Dim lboItems As New ArrayList
        'indexes for any fields that need to be filled with data
        Dim FldNames As String() = _fldNames.Split(Chr(Asc("|")))
        Dim FldControls As String() = _fldControls.Split(Chr(Asc("|")))
        Dim FldVisible As String() = _fldVisible.Split(Chr(Asc("|")))

        Try
            Dim CurrentFilterFlds As String = mData.FILTER_ACTIVE
            Dim comboFld As String = ""
            Dim SortList As Boolean = True
            Dim SetDefault As Boolean = True
            Dim i As Integer

            'first, fill any combo listboxes or TypeAhead fields
            For i = 0 To FldControls.GetUpperBound(0)
                ' Hidden fields get no list at all, whatever their control type.
                If FldVisible(i) = "x" Then
                    comboFld = FldNames(i)
                    SortList = True
                    SetDefault = True

                    If FldControls(i) = "cbo-refresh" Or FldControls(i) = "cbo-refresh-" Then
                        '****if we are using a hardcoded set of items, we do not need to refresh 
                        'make sure the fill list for this combo is not added to the list of combo fields - 
                        'if it appears it will be incorrectly refreshed when the combobox control is clicked on the form
                        RunToolsOption(comboFld, "", "", gCONSTANTS.ctlFillList, "") '300 is the code for all FillList procedures
                    ElseIf FldControls(i) = "txt" Or FldControls(i).StartsWith("txt") Then
                        'override for a text type-ahead field 
                        TypeAheadFillList(comboFld)
                    Else

                        ' Only Setting_Name has a fixed list. The visible "chktxt" fields,
                        ' IsActive and IsDeleted, also reach this branch and are dropped below.
                        If comboFld = "Setting_Name" Then
                            ' Splitting an empty REP_SETTING_NAMES yields one empty string, so
                            ' cboItems is not empty and FillComboListBox is still called.
                            Dim items() As String = gBase.REP_SETTING_NAMES.Split(CChar("|"))

                            For Each item As String In items
                                cboItems.Add(item)
                            Next

                            items = Nothing
                        Else
                            ' Clearing comboFld keeps fields with no list source out of lboItems.
                            ' Text fields from the branch above keep their name, so they are added
                            ' to lboItems too.
                            comboFld = ""
                        End If
                    End If

                    'if there are items in the combo fields, add them to the item list                
                    If comboFld.Length > 0 Then
                        'add the combo field name
                        lboItems.Add(comboFld)
                        'provide items to the listarray
                        If cboItems IsNot Nothing Then
                            If cboItems.Count > 0 Then
                                'add the combo list data
                                cFlds.FillComboListBox(cboItems, comboFld, SortList, SetDefault)
                                ' cboItems is shared across the loop. Clearing it here stops one
                                ' field's items from being added to the next combo.
                                cboItems.Clear()
                            End If
                        End If
                    End If

                End If
            Next

            'add more listboxes to the lboItems arraylist here if you need to add more filllist procedures for listboxes
            'make sure the item name added to the list is the fieldname assigned to the listbox control

            'fill remaining listboxes
            FillListBoxes(cFlds, lboItems)

        Catch ex As Exception
            gLogs.WriteToLog(ex)
        Finally
            If cboItems IsNot Nothing Then
                cboItems.Clear()
                cboItems = Nothing
            End If

            If lboItems IsNot Nothing Then
                lboItems.Clear()
                lboItems = Nothing
            End If

            Erase FldNames
            Erase FldControls
            Erase FldVisible
        End Try

    End Sub
    Friend Overrides Function RunToolsOption(ByVal fieldName As String, ByVal buttonText As String, ByVal fieldValue As String, ByVal ctrlAction As Integer, ByVal currentKeyID As String) As Boolean

        'control any action from the controls on this form other than simple text entry
        'this procedure is called before and after the value is stored in the current record (stage below)
        'ctrlActions can range from  to 100 to 1000
        'values 100 to 199 are handled before the field value is stored in the record
        'values 200+ are handled after the field value is stored in the record
        'when called before the field value is stored, you can change value passed and the change will be stored in the record
        'values in the SAFE ZONE (from 900 to 999) can be used for your own custom procedures 
        '****any case values to be processed EXTERNALLY (from other forms) must be two digits or less 
        '   (this external designation is stored as a binary flag in the # i.e 1+16 - calling procedure filters out the flag and only reads the last digits)

        'fieldName will be the name of the control calling the procedure
        'buttonText will be the button specific text if action is from a button
        'fieldValue will be the value of the control when clicked (no change) 
        '   or the current value BEFORE the changes are applied (values less than 200)
        'or the current value AFTER the changes are applied (values 200 or greater)

        'for btn actions, you can use fieldname and buttonText to branch processing
        'you can also use the keys for each ctrlAction to control branching logic

        'the return flag indctes if the action was processed (true) or not (false)

        Dim success As Boolean = False
        ' Parent lists are read with the active-record filter.
        Dim filterFields As String = mData.FILTER_ACTIVE

        Try
            Dim btnText As String = buttonText
            ' No branch sets success to True, so callers receive False for every action, including
            ' the ones that do work.
            Select Case ctrlAction
                Case gCONSTANTS.ctlPreview ' 100 'ctlPreview'user is clicking on or off the control (before value changes are applied)

                Case gCONSTANTS.ctlAfterPreview ' 200 'after fieldName ctl has changed - value in fldValue
                    'put reaction statements here for when the field value changes

                    Dim parentTbl As String = ""
                    Dim parentKeyFld As String = ""
                    Dim parentKeyID As String = ""
                    Select Case fieldName
                        ' Because _parentNavFld is empty on this table, this case matches only an
                        ' empty fieldName. Every named field leaves through Exit Try without a
                        ' lookup.
                        Case _parentNavFld
                            parentTbl = _parentTable
                            parentKeyFld = _parentKeyFld
                        Case Else
                            ' Exit Try jumps past End Try straight to Return success.
                            Exit Try
                    End Select

                    ' An empty value skips the lookup, and the parent key field is then set to an
                    ' empty key rather than keeping the old one.
                    If fieldValue.Length > 0 Then parentKeyID = gBase.ReadKeyByNavigatorValue(parentTbl, fieldName, fieldValue)

                    'set the parent key field if applicable
                    _cFlds.SetFieldValue(parentKeyID, parentKeyFld)

                ' Reached from FillLists only for visible "cbo-refresh" controls, and none are
                ' declared here. This branch also needs _parentNavFld set before it fills
                ' anything.
                Case gCONSTANTS.ctlFillList '300   '300 is the preview code for fill combo lists

                    Dim myList As New ArrayList

                    Select Case fieldName
                        Case _parentNavFld
                            myList = gBase.ReadFieldList(_parentTable, fieldName, filterFields)
                        Case Else
                            Exit Try

                    End Select

                    _cFlds.FillComboListBox(myList, fieldName)

                    myList.Clear()

                Case gCONSTANTS.ctlOptionClicked '400  '400 is the preview code when subform is loaded with data
                    'code here is run after the subform is loaded (as the subfrmUpdateLoad is called BEFORE the main form and has no record data)
                    Dim myLabel As String = ""
                    Dim myCaption As String = ""

                    Dim myField As String
                    Dim newRecord As Boolean = (fieldValue.Length = 0)
                    Dim currentValue As String = ""
                    Select Case fieldName
                        Case Else
                            Exit Try
                    End Select

                Case gCONSTANTS.ctlMouseMove ' 500 'mouse moving over a form field or other screen object


                Case gCONSTANTS.ctlClick ' 600 'user has clicked a button field - use fldname and buttonText to process/control
                    Select Case fieldName

                    End Select

                Case gCONSTANTS.ctlBeforeUpdate ' 700 'value is about to be changed (to grab or change value at this point use fieldName and fieldValue)


                Case gCONSTANTS.ctlAfterUpdate '750
                    'pass through
                Case gCONSTANTS.ctlColor ' 800 'if calling the color picket sheet

                    gBase.ShowColorDialog(_cFlds, fieldName, fieldValue)
                    'disable if you are not using a color field in your options
                    ''pass the current color value or the color field that needs to be controlled by the color picker

                Case gCONSTANTS.ctlExtDblClick ' 900 'allow an external call from safe range 900 to 999 because of multiple branching..
                    Select Case fieldName

                    End Select

                Case gBase.ACTION_CHECKLISTBOXCLICK
                    'catches when the external edit (form #) toolbar/menu item has been clicked


                Case gBase.ACTION_CHECKBOXCHANGED
                    'catches when a toolbar/menu item has resaved the tool options


                Case Else
                    Select Case fieldName

                    End Select
            End Select

        Catch ex As Exception
            gLogs.WriteToLog(ex)
            success = False
        End Try

        Return success

    End Function

    Friend Overrides Function ValidateDataRow(ByRef dRow As DataRow, ByVal isNewRecord As Boolean, ByVal promptUser As Boolean) As Boolean
        'this is called from a generic error trap processor - any VALUE errors are returned through this process so
        'event coding is not used in the error trap processor
        'code will be run prior to each update if you set the property to true

        'place record value validation logic here

        'result must be set to true or the update process will not be completed
        Dim success As Boolean = False

        Try

            'the dataRow will now have the current changes that need to be validated.  
            success = gBase.ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels, _fldFormats, _fldLengths, _fldRequired, _fldCalcs, _fldControls, isNewRecord, promptUser)

            If _isValidatingDataEntry Then
            End If

        Catch ex As Exception
            ' Any exception fails validation, so the row is not saved.
            gLogs.WriteToLog(ex)
            success = False
        End Try

        Return success

    End Function

#End Region

End Class
