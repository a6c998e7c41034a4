Imports baseTalvelia.mData
Imports baseTalvelia.gFiles
Imports baseTalvelia.gBase

Friend Class objInventory
    Inherits objTbl

    ' EDIT THIS FILE TO CONFIGURE WHAT FIELDS YOU WANT TO DISPLAY OR EXPORT USING SQL SELECT STATEMENTS

    Dim _tableNameEx As String = "Inventory"

    Dim _fldNamesEx As String = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Contacts_ID|Location_Name|Location_Group|Group_Title|Group_Description|Current_Status|Picture_Taken_Date|Reference_No|Number_of_Items|Total_Value|InsurerID|Comments|Image_1|Image_1_Markers|Image_1_M|Display_Value|Contacts_KeyID|InsurerKeyID|Owner_Name|Inventory_ID"
    Dim _fldLabelsEx As String = "System Key|Record Is Active|Marked for Deletion|Is Edited|Last Editor|Last Edited On|Owner|Location / Group||Title|Description|Current Edit Status|Date Photo Taken|Ref No / Count / Total Value|||Insured By|Comments|||Markers|Display Value|Contacts KeyID|Insurer KeyID|Owner Name|Appraisals ID"
    Dim _fldTypesEx As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|DATETIME|VARCHAR|INT|NUMERIC|VARCHAR|TEXT|IMAGE|IMAGE|TEXT|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR"
    Dim _fldLengthsEx As String = "50|4|4|4|50|0|255|50|50|50|255|30|0|50|0|0|255|0|0|0|0|255|50|50|100|255"
    Dim _fldFormatsEx As String = "sys|sys|sys|sys|sys|sys|||||||||n0|n2|||image-m|||||||"
    Dim _fldRequiredEx As String = "||||||xnh|xnh||xnh||||nh|nh|nh|||nh|||||||"
    Dim _fldVisibleEx As String = "|x|x||||x|x|x|x|x|x|x|x|x|x|x|x|x|||||||"
    Dim _fldCalcsEx As String = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM||||@DEFAULT(Start Here)||@DEFAULT(Not Started)|@PHOTODATETIME(Image_1)||SELECT SUM(Item_Quantity) AS Results FROM Inventory_Items WHERE Inventory_KeyID = '[KeyID]' AND IsDeleted = 'No'|SELECT SUM(Item_Value) AS Results FROM Inventory_Items WHERE Inventory_KeyID = '[KeyID]' AND IsDeleted = 'No'||||||[Group_Title] - [Reference_No]|||@LEFTDASH([Contacts_ID])|@TEXT([Owner_Name]: [Location_Name] - [Group_Title] ([Reference_No]))"
    Dim _fldControlsEx As String = "txt|chktxt|chktxt|txt|txt|txt|cbo-refresh|cbo-as|cbo-as|txt|txt-m|cbo-as|txt|txt-ro|txt-ro|txt-ro|cbo-refresh|txt-mmm|image|txt|txt-img-m|txt|txt|txt|txt|txt"
    Dim _fldButtonsEx As String = "|||||||||||||||||||||||||"
    Dim _fldWidthsEx As String = "1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1|1"
    Dim _fldGroupsEx As String = "|1+||||||1+||||||2+||||||||||||"
    Dim _fldSectionsEx As String = "|||||||||||||||||||||||||"
    Dim _column2FieldEx As String = "Image_1"
    Dim _restartColumn1FieldEx As String = ""
    Dim _defaultColumnWidthEx As Integer = 320
    Dim _defaultColumnWidthEx2 As Integer = 440
    Dim _navigatorFldEx As String = "Inventory_ID"
    Dim _dupCheckFldEx As String = "Inventory_ID"
    Dim _copyFieldEx As String = "Group_Title"
    Dim _colorFldEx As String = "IsActive" ' Real-Time Edit Status Reports
    Dim _colorFieldsEx As String = "IsActive|Current_Status|Location_Name|Location_Group|"
    Dim _autoNumFieldEx As String = "Reference_No" ' Assign a new AutoNum after each add
    Dim _autoNumStartEx As Integer = 100000 ' Numbers never end! Enter leading zeros if this is a string field.
    Dim _autoNumIncrementOnCopyEx As Boolean = True ' Increment the auto-number on copied records
    Dim _crossLinkFldEx As String = "" 'Enter a field which holds a URL or email address
    Dim _defSortEx As String = "Owner_Name ASC, Location_Name ASC, Group_Title ASC" ' Only used if _listingSortType is set to 1
    Dim _formTitleEx As String = "Inventory" ' Form Caption
    Dim _filterFieldsEx As String = "IsActive|Owner_Name|Current_Status|Picture_Taken_Date|Location_Name|Location_Group|Number_of_Items|Total_Value"
    Dim _typeAheadFieldsEx As String = ""
    Dim _condFmtValueFieldEX As String = ""

    Friend _usingCustomOptions As Boolean = True
    Dim _storageFolderSettingEx As String = ""
    Dim _storageFieldEx As String = ""
    Dim _allowEnterToTabDownEx As Boolean = False
    Dim _enableSectionAddButtonEX As Boolean = True
    Dim _parentTableEx As String = ""
    Dim _parentKeyFldEx As String = "Inventory_KeyID"
    Dim _parentNavFldEx As String = "Inventory_ID"
    Dim _childTablesEx As String = "Inventory_Items"
    Dim _optionBtnsEx As String = "Import Images+|Redraw Markers/|Sticky Notes//"
    Dim _optionSheetBtnsEx As String = _optionBtnsEx
    Dim _newItemOptionsEx As String = ""

    Private _isUpdatingMarkers As Boolean = False

    Public Sub New()

    End Sub

#Region " PART I - PREPARE THE OBJECT AND SHADOW TABLES "

    Friend Overrides Sub InitializeDesign()

        Try
            ' Initialize required parameters here or in Part II below.
            _allowEditWithoutParentKey = False
            _autoNumIncrementOnCopy = _autoNumIncrementOnCopyEx
            _enableSectionAddButton = _enableSectionAddButtonEX
            ' Do not edit the next 3 lines
            _fldLabelsDef = _fldLabelsEx ' We always save the default field configuration
            _fldVisibleDef = _fldVisibleEx ' We always save the default field configuration
            _fldRequiredXNH = _fldRequiredEx ' We always save the default field configuration

            ' This code reads and applies the requested custom LABEL, REQUIRED and VISIBILITY options.
            Dim fldLabelsCustom As String = _fldLabelsEx
            Dim fldVisibleCustom As String = _fldVisibleEx
            If _usingCustomOptions Then
                _fldRequired = _fldRequiredEx.Replace("nh", "")
                gBase.ReadCustomOptions(fldLabelsCustom, fldVisibleCustom, _fldNamesEx, _tableNameEx, "")
            Else
                _fldRequired = _fldRequiredEx
            End If
            _fldLabels = fldLabelsCustom
            _fldVisible = fldVisibleCustom

            ' WARNING OF DIRE CONSEQUENCES would ensue if you edited the next section!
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
            _parentNavFld = _parentNavFldEx ' This field can be duplicate for multiple records, unlike _navigatorFld
            _childTables = _childTablesEx
            _optionBtns = _optionBtnsEx  ' Customizable options buttons added to right of the menu ribbon
            _optionSheetBtns = _optionSheetBtnsEx  ' Customizable options buttons added to each worksheet
            _newItemOptions = _newItemOptionsEx ' options available for new items

            ' Set this object's view to this section key
            _altSectionKey = ""

            _allowEnterToTabDown = _allowEnterToTabDownEx
            _enableSectionAddButton = _enableSectionAddButtonEX
            _storageFolderSetting = _storageFolderSettingEx
            _storageField = _storageFieldEx
            _typeAheadFields = _typeAheadFieldsEx
            _condFmtValueField = _condFmtValueFieldEX
            ' =======================================================================================================

            _restartColumn1Field = _restartColumn1FieldEx

            ' Check to see if we need to add a datatable for each of the local tables
            If _newTbl Is Nothing Then
                _newTbl = CreateEmptyTable(_fldNames, _fldTypes, _tableName, False)
            End If

            Dim prefVal As String = gPrefs.UserPrefRead(_tableName, "PrefPageTabLocation", False) ' Retrieve the position of page tabs to appear on this specific sheet
            If prefVal.Length = 0 Then gPrefs.UserPrefSave(_tableName, "PrefPageTabLocation", "top", False)
            prefVal = gPrefs.UserPrefRead(_tableName, "MoreOptionsToolbar", False) ' Retrieve the position of the filters ribbon
            If prefVal.Length = 0 Then gPrefs.UserPrefSave(_tableName, "MoreOptionsToolbar", "1", False) ' 1=yes 2=no

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

#End Region

#Region " PART II - LINK THE DATABASE TABLES AND CUSTOMIZE THE CONTROL BEHAVIORS "

    Friend Overrides Function ActiveConnection() As String

        ' Inherits CurrentConnectionString from mData.vb
        Return CurrentConnectionString

    End Function

    Friend Overrides Sub CloseTableObject()

        On Error Resume Next ' protects from missing tables

    End Sub

    Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)

        Dim cboListArray As New ArrayList
        Dim lbxListArray As New ArrayList

        Dim fldNames() As String = _fldNames.Split("|")
        Dim fldControls() As String = _fldControls.Split("|")
        Dim fldVisible() As String = _fldVisible.Split("|")

        Try
            Dim filter As String = FILTER_ACTIVE
            Dim fldName As String = ""
            Dim showBlank As Boolean = True
            Dim sortList As Boolean = True
            For i = 0 To fldControls.GetUpperBound(0)
                If fldVisible(i) = "x" Then
                    fldName = fldNames(i)
                    showBlank = True
                    sortList = True
                    If fldControls(i) = "cbo-refresh" Or fldControls(i) = "cbo-refresh-" Then
                        RunToolsOption(fldName, "", "", gBase.ACTION_COMBOBOXREFRESH, "")

                    ElseIf fldControls(i) = "txt" Or fldControls(i).StartsWith("txt") Then
                        TypeAheadFillList(fldName)

                    Else
                        fldName = ""

                    End If

                    If fldName.Length > 0 Then
                        lbxListArray.Add(fldName)
                        If cboListArray IsNot Nothing Then
                            If cboListArray.Count > 0 Then
                                cFlds.FillComboListBox(cboListArray, fldName, showBlank, sortList, False)
                                cboListArray.Clear()
                            End If
                        End If
                    End If

                End If
            Next

            FillListBoxes(cFlds, lbxListArray)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            If cboListArray IsNot Nothing Then
                cboListArray.Clear()
                cboListArray = Nothing
            End If
            If lbxListArray IsNot Nothing Then
                lbxListArray.Clear()
                lbxListArray = Nothing
            End If
            fldNames = Nothing
            fldControls = Nothing
            fldVisible = Nothing
        End Try

    End Sub

    Friend Overrides Function RunToolsOption(fieldName As String, buttonText As String, fieldValue As String, ctrlAction As Integer, currentKeyID As String) As Boolean
        ' Note that this method is called from two sources: The custom field and the special Tools button.
        ' When it comes from the Tools button, the fieldName will be blank, and vice-versa.

        Dim returnValue As Boolean = False
        Dim filter As String = FILTER_ACTIVE

        Try
            Select Case buttonText

                Case "Import Images"

                    If ImportImages() Then
                        LoadNavigator(True, True, 0, "", "", True, True)
                    End If

                Case "Redraw Markers"

                    If MessageBox.Show("This will rebuild any missing markers on this image. Do you want to continue?",
                                                  "Rebuild Markers?",
                                                  MessageBoxButtons.YesNo,
                                                  MessageBoxIcon.Question) = DialogResult.Yes Then
                        RebuildMarkers()
                    Else

                    End If

                Case "Sticky Notes"

                    Dim stickyNoteKey As String = _cFlds.GetFieldValue(StickyNoteKeyFld)
                    If stickyNoteKey.Length > 0 Then
                        gBase.ShowSystemNote(_fPage, stickyNoteKey, StickyNoteTable, True, True)
                    Else

                    End If

                Case Else
                    Select Case ctrlAction

                        Case gBase.ACTION_TEXTBOXLOSTFOCUS ' Lookup exisiting data

                        Case gBase.ACTION_COMBOBOXCHANGED ' Set the ID by the navigator name

                            Dim table As String = ""
                            Dim keyFld As String = ""
                            Dim keyID As String = ""
                            Dim navFld As String = fieldName

                            Select Case fieldName
                                Case _parentNavFld  ' Inventory_ID
                                    table = _parentTable
                                    keyFld = _parentKeyFld
                                Case "Contacts_ID"
                                    table = _tblContacts
                                    keyFld = "Contacts_KeyID"
                                    navFld = "Contacts_ID"
                                Case "InsurerID"
                                    table = _tblContacts
                                    keyFld = "InsurerKeyID"
                                    navFld = "Contacts_ID"
                                Case Else
                                    GoTo Done
                            End Select

                            If fieldValue.Length > 0 Then keyID = ReadKeyByNavigatorValue(table, navFld, fieldValue, False)
                            _cFlds.SetFieldValue(keyID, keyFld, "")

                        Case gBase.ACTION_COMBOBOXREFRESH ' Refresh the dropdown

                            Dim cboList As New ArrayList

                            Select Case fieldName
                                Case _parentNavFld  ' Inventory_ID
                                    cboList = gBase.ReadFieldList(_parentTable, fieldName, filter, "", False, False)

                                Case "Contacts_ID"
                                    cboList = gBase.ReadFieldList(_tblContacts, "Contacts_ID", FILTER_ACTIVE, "", False, False)

                                Case "InsurerID"
                                    cboList = gBase.ReadFieldList(_tblContacts, "Contacts_ID", "Contact_Type LIKE '%Insurer%' AND " & FILTER_ACTIVE, "", False, False)

                                Case Else
                                    GoTo Done

                            End Select

                            _cFlds.FillComboListBox(cboList, fieldName, True, True, False)
                            cboList.Clear()

                        Case gBase.ACTION_COMBOBOXREFRESHEDIT ' Add/Edit Combo

                            Dim table As String = ""
                            Dim keyFld As String = ""
                            Dim selValue As String = ""
                            Dim addNew As Boolean = fieldValue.Length = 0
                            Dim keyID As String = ""
                            Select Case fieldName
                                Case "Contacts_ID"
                                    table = _tblContacts
                                    keyFld = "Contacts_KeyID"
                                Case "InsurerID"
                                    table = _tblContacts
                                    keyFld = "InsurerKeyID"
                                Case Else
                                    GoTo Done
                            End Select
                            If addNew = False Then keyID = _cFlds.GetFieldValue(keyFld)
                            selValue = gBase.AddEditRecord(keyID, addNew, False, False, table, "", "")
                            If selValue.Length > 0 Then
                                _cFlds.SetFieldValue(selValue, fieldName, "")
                                If addNew Then ' We need to update the KeyID value after adding a new record
                                    keyID = ReadKeyByNavigatorValue(table, "Contacts_ID", selValue, False)
                                    _cFlds.SetFieldValue(keyID, keyFld, "")
                                End If
                            End If

                        Case gBase.ACTION_BTNBROWSE

                        Case gBase.ACTION_BTNCUSTOM

                        Case gBase.ACTION_BTNNEWITEM

                        Case gBase.ACTION_BTNCOLOR ' Show the 32 color chart

                            gBase.ShowColorDialog(_cFlds, fieldName, fieldValue)

                        Case gBase.ACTION_LISTBOXDBLCLICK

                        Case gBase.ACTION_CHECKLISTBOXCLICK

                        Case gBase.ACTION_CHECKBOXCHANGED

                        Case Else

                            Select Case fieldName
                                Case ""

                                Case Else

                            End Select
                    End Select

            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            returnValue = False
        End Try

Done:
        Return returnValue

    End Function

    Friend Overrides Function ValidateDataRow(ByRef dRow As DataRow, isNewRecord As Boolean, promptUser As Boolean) As Boolean
        ' This control is called before a ChangeToEditMode() edit operation is committed to the record.
        ' It verifies that the user's modifications are good (per _fldRequired), and if so, then we can update the audit fields here.
        ' Other conditional edit operations can be performed here.

        Dim returnValue As Boolean = False

        Try

            returnValue = ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels, _fldFormats, _fldLengths, _fldRequired, _fldCalcs, _fldControls, isNewRecord, promptUser)

            If returnValue = False Then GoTo Done
            If _isValidatingDataEntry Then GoTo Done ' we only want to verify the data types

            If isNewRecord Then GoTo Done
            If _isImporting Then GoTo Done
            If _isBatchEditing Then GoTo Done

            ' We only update the marker string when markers are updated from objInventoryItems
            If _isUpdatingMarkers Then

                Dim ctrlImg As ctrlImage = Nothing
                Dim ctrl As Control = _cFlds.FindMyControl("Image_1")
                If ctrl IsNot Nothing Then
                    ctrlImg = CType(ctrl, ctrlImage)
                    dRow.BeginEdit()
                    dRow("Image_1_Markers") = ctrlImg.CreateImageWithMarkers()
                    dRow.EndEdit()
                    _isUpdatingMarkers = False
                End If


            End If

Done:

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            returnValue = False
        End Try

        Return returnValue

    End Function

    Friend Overrides Sub ImageChanged(imageCleared As Boolean, fieldName As String)

        Try

            If imageCleared Then
                _cFlds.SetFieldValue("", "Picture_Taken_Date", "")
                _cFlds.SetFieldValue("", "Image_1_M", "")
                ImageMarkerUpdated("", False, False, fieldName)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Friend Overrides Sub ImageMarkerUpdated(ByRef markerNumber As String,
                                                   newMarker As Boolean,
                                                   markerDeleted As Boolean,
                                                   fieldName As String)

        Dim wasInitialized As Boolean = False
        Dim detailsTbl As objInventoryItems = CType(ReferenceToTableObject(wasInitialized, _tblInventoryItems), objInventoryItems)
        Dim _ownerParentKey As String = _cFlds.GetFieldValue(_keyFld)
        Dim ownerNavigator As String = _cFlds.GetFieldValue(_navigatorFld)

        Try

            If detailsTbl IsNot Nothing Then ' objDetails.vb has not been renamed or is not missing from the application.

                If markerNumber.Length = 0 Or newMarker Or markerDeleted Then
                    If _cFlds.PageModeCurrent = PGModeAdd And markerNumber.Length > 0 Then
                        SaveFormChanges(True, False, False)
                        SetPageMode(False, True)
                    End If
                    If detailsTbl.AddEditByImageMarker(markerNumber, newMarker, markerDeleted, ownerNavigator, _ownerParentKey) Then
                        detailsTbl.ReloadWorksheetByFilter(_parentKeyFld & " = '" & _ownerParentKey.Replace("'", "''") & "'", _ownerParentKey, False, "")
                    End If
                Else
                    Dim locale As String = _cFlds.GetFieldValue(fieldName)
                    _cFlds.SetFieldValue(locale, "Image_1_M", "")
                End If
                _isUpdatingMarkers = True
            Else 'not found
                GoTo Done
            End If

Done:
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Function ImportImages() As Boolean
        ' Custom code to import new records from a folder of images.

        Dim returnValue As Boolean = False
        Dim lastPath As String = gPrefs.UserPrefRead("ImportImages-" & _tableName, "LastPath", False)
        Dim fldrPath As String = ShowOpenFolder("Choose the folder that has the images", lastPath)
        Dim newImgWidth As Integer = 0
        Dim newImgHt As Integer = 0
        Dim doResize As Boolean = True
        Dim locationGroup As String = ""
        Dim ownerName As String = ""
        Dim ownerKey As String = ""
        Dim addCount As Integer = 0
        Dim j As Integer = 0
        Dim tmpCount As Integer = 0

        Try

            If fldrPath.Length > 0 Then

                gPrefs.UserPrefSave("ImportImages-" & _tableName, "LastPath", fldrPath, False)
                gImages.ImageResizeValues(newImgWidth, newImgHt)
                doResize = newImgWidth > 0

                Dim dictList As ArrayList = gBase.ReadFieldList(_tblContacts, "Contacts_ID", FILTER_ACTIVE, "", False, False)
                If dictList IsNot Nothing Then
                    If dictList.Count > 0 Then
                        ownerName = ShowListBox(dictList, "", "Who Owns This Property?", True, False, False, False)
                        If ownerName.Length > 0 Then
                            ownerKey = gBase.KeyIDByNavigator(_tblContacts, ownerName)
                        End If
                    End If
                    dictList = Nothing
                End If


                ' Import the photos into the specific _tableName Inventory table 
                '   Files in this folder go into this contact and are considered part of this main group
                Dim groupFiles As String() = System.IO.Directory.GetFiles(fldrPath)
                If groupFiles IsNot Nothing Then
                    If groupFiles.Length > 0 Then
                        tmpCount = AddImagesToInventory(fldrPath, "", ownerName, ownerKey, newImgWidth, newImgHt, doResize)
                        If tmpCount > 0 Then addCount = addCount + tmpCount
                    End If
                End If

                ' Import the photos into the specific _tableName Inventory table - one for each subfolder
                '   Files in this folder go into a group of this contact/group
                Dim subFolders As String() = System.IO.Directory.GetDirectories(fldrPath)
                If subFolders IsNot Nothing Then
                    If subFolders.Length > 0 Then
                        locationGroup = fldrPath.TrimEnd("\")
                        locationGroup = IO.Path.GetFileName(locationGroup)
                        For j = 0 To subFolders.GetUpperBound(0)
                            Dim folderPath As String = subFolders(j)
                            folderPath = CheckSeparator(folderPath)
                            tmpCount = 0
                            tmpCount = AddImagesToInventory(folderPath, locationGroup, ownerName, ownerKey, newImgWidth, newImgHt, doResize)
                            If tmpCount > 0 Then addCount = addCount + tmpCount
                        Next
                    End If
                End If

                Dim tmp As String = "No Image files found in the folder " & fldrPath & "."
                If addCount > 0 Then
                    returnValue = True
                    tmp = addCount.ToString & " Images imported into " & _tableName & "."
                    LoadNavigator(True, True, 0, "", "", True, False)
                End If
                gLogs.WriteErrorLog(tmp, "", Not returnValue)
            End If

        Catch ex As Exception
            returnValue = False
            gLogs.WriteToLog(ex, True, "")
        Finally
            gWait.ShowProgressBar("")
            _isImporting = False
        End Try

        Return returnValue

    End Function

    Private Function AddImagesToInventory(fldrPath As String,
                                                 locationName As String, ' subfoldername
                                                 contactName As String,
                                                 contactKey As String,
                                                 newImgWidth As Integer,
                                                 newImgHt As Integer,
                                                 doResize As Boolean) As Integer

        ' This method can be called multiple types to add images from a variety of root and sub-folders.

        Dim returnValue As Integer = 0
        Dim groupDesc As String = "<<PLEASE UPDATE>>"
        Dim dateTakenField As String = "Picture_Taken_Date"  ' Set to "" if no date taken field is present
        Dim groupTitle As String = ""
        Dim locationGroup As String = ""
        Dim newFile1 As String = ""
        Dim newFile2 As String = ""
        Dim i As Integer = 0
        Dim addCount As Integer = 0

        Try

            If fldrPath.Length > 0 Then
                Dim fldrList As String() = System.IO.Directory.GetFiles(fldrPath)
                If fldrList IsNot Nothing Then

                    System.Array.Sort(fldrList) ' alphabetize the list of files

                    _isImporting = True
                    For i = 0 To fldrList.GetUpperBound(0)

                        gWait.ShowProgressBar("Processing " & i + 1 & " of " & fldrList.Length.ToString & "...")
                        Dim mainFile1Name As String = fldrList(i).Trim

                        If FileIsImageFile(mainFile1Name) = "Yes" Then
                            Dim Image_1 As Byte()
                            Dim newTempFile As String = ""
                            Dim dRow As DataRow = CreateNewRecord(True, False)
                            groupTitle = System.IO.Path.GetFileNameWithoutExtension(mainFile1Name)
                            If locationName.Length = 0 Then
                                locationGroup = fldrPath.TrimEnd("\")
                                locationGroup = IO.Path.GetFileName(locationGroup)
                                newFile1 = ""
                            Else
                                locationGroup = locationName
                                newFile1 = fldrPath.TrimEnd("\")
                                newFile1 = IO.Path.GetFileName(newFile1)
                            End If

                            If doResize Then
                                ' we build a slightly smaller image to avoid cropping.
                                newTempFile = ResizeImageToNewFile(mainFile1Name, newImgWidth, newImgHt)
                            Else
                                newTempFile = mainFile1Name
                            End If

                            If dateTakenField.Length > 0 Then
                                Dim dateTaken As String = gImages.PhotoDateTaken(mainFile1Name)
                                If dateTaken.Length > 0 Then
                                    If IsDate(dateTaken) Then
                                        dRow(dateTakenField) = CDate(dateTaken)
                                    End If
                                End If
                            End If
                            If newTempFile.Length > 0 Then
                                Image_1 = New Byte(0) {}
                                Image_1 = ReadBinaryFile(newTempFile)
                                Dim locData As Object = Image_1
                                dRow("Image_1") = locData
                                Image_1 = Nothing
                                dRow("Contacts_ID") = contactName
                                dRow("Contacts_KeyID") = contactKey
                                dRow("Group_Title") = groupTitle
                                dRow("Location_Name") = locationGroup
                                dRow("Location_Group") = newFile1
                                dRow("Group_Description") = groupDesc
                                dRow("Number_of_Items") = 0
                                dRow("Total_Value") = 0
                                dRow("Current_Status") = "Not Started"
                                dRow("Image_1_M") = ""
                                dRow("Comments") = "Imported on " & Date.Today.ToShortDateString & "."
                                Dim tmp As Integer = SaveDataRow(dRow, True, False, True)
                                If tmp > 0 Then returnValue = returnValue + 1
                            End If
                            Image_1 = Nothing
                            dRow = Nothing
                        End If
                    Next
                    fldrList = Nothing

                End If
            End If

        Catch ex As Exception
            returnValue = -1
            gLogs.WriteToLog(ex, True, "")
        Finally
            gWait.ShowProgressBar("")
            _isImporting = False
        End Try

        Return returnValue

    End Function

    Private Sub RebuildMarkers()
        Dim ownerKeyID As String = _cFlds.GetFieldValue(_keyFld)
        Dim yOff As Integer = 0
        Dim y1 As Integer = 0
        Dim delta As Integer = 20
        Dim countMarkers As Integer = 0

        Try

            If ownerKeyID.Length > 0 Then ' We are looking at a KeyID needed to build the relational filter!
                Dim marksList As DataTable = gBase.ReadTableData(_tblInventoryItems, False, 0, _parentKeyFld & " = '" & ownerKeyID.Replace("'", "''") & "' AND IsDeleted = 'No'", "", False, False)

                If marksList IsNot Nothing Then
                    If marksList.Rows.Count > 0 Then
                        For Each dRow As DataRow In marksList.Rows()
                            Dim markNo As String = dRow("Marker_No").ToString
                            If IsNumeric(markNo) Then
                                yOff = yOff + delta
                                y1 = y1 + delta
                                countMarkers += 1
                                _cFlds.AddMarker("Image_1", CInt(markNo), y1, yOff, True)
                            End If
                        Next
                    End If
                    marksList = Nothing
                End If

            End If

            If countMarkers = 0 Then ' We didn't restore any markers in the above process
                MessageBox.Show("There are no Detail records for this image.", "Data Not Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                _isUpdatingMarkers = True
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

#End Region

End Class
