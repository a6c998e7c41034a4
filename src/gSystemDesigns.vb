''' <summary>
''' Builds the form and grid design for the built-in system tables for labels, links, notes,
''' listener entries and holidays, and handles the one tool button among them that has code behind
''' it. InitializeDesign picks a table's settings by exact name and copies them onto the passed
''' objTbl. Per-field attributes are pipe-delimited strings whose Nth segment belongs to the Nth
''' name in Flds. RunToolsOptions receives option-button presses and, for the labels table, hands
''' off to AddLabelFromContacts. That method turns a chosen contact into a label record through the
''' caller's objDesign, then reloads and reselects its navigator list.
''' </summary>
Friend NotInheritable Class gSystemDesigns
    ''' <summary>
    ''' oTable is filled in place. Every list in a Case must keep as many segments as Flds, because
    ''' attributes are matched to fields only by position. For example, the labels table has 15
    ''' fields, so its Lengths, Widths and Calcs each carry 15 segments, and one missing pipe would
    ''' shift every later attribute onto the wrong field.
    ''' </summary>
    Friend Shared Sub InitializeDesign(ByRef oTable As objTbl, ByVal tableName As String, Optional ByVal showMessages As Boolean = False)
        'design the system table

        Dim Flds As String = ""
        Dim Caps As String = ""
        Dim Types As String = ""
        Dim Lengths As String = ""
        Dim Formats As String = ""
        Dim Required As String = ""
        Dim Visible As String = ""
        Dim Calcs As String = ""
        Dim Controls As String = ""
        Dim Buttons As String = ""
        Dim Widths As String = ""
        Dim Groups As String = ""
        Dim Sections As String = ""
        Dim navFld As String = ""
        Dim copyFld As String = ""
        Dim dupFld As String = ""
        Dim colorFld As String = ""
        Dim filterFields As String = ""
        Dim autoFld As String = ""
        Dim autoStart As Integer = 0
        Dim autoInc As Boolean = False
        Dim crossLinkFld As String = ""
        Dim column2Fld As String = ""
        Dim defSort As String = ""
        Dim ftitle As String = ""
        Dim defColumnWidth As Integer = 0
        Dim dCW2 As Integer = 0
        Dim filterFlds As String = ""
        Dim typeAheadFlds As String = ""
        Dim storageFolder As String = ""
        Dim storageField As String = ""
        Dim cFmt As String = ""
        Dim parentTable As String = ""
        Dim parentKeyFld As String = ""
        Dim parentNavFld As String = ""
        Dim childTables As String = ""
        Dim optionBtns As String = ""
        Dim optSheetBtns As String = ""
        Dim newItemOpts As String = ""
        Dim enterAsTab As Boolean = False
        Dim allowEditNoParent As Boolean = False

        Try
            Select Case tableName
                Case gBase._tblSysLabels
                    'fields
                    Flds = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Label_Title|Label_Category|Line_1|Line_2|Line_3|Line_4|Line_5|Source_KeyID|System_Labels_ID"
                    ' Captions line up with Groups. Where a field carries "N+", the next N fields
                    ' get empty captions, and the grouped field's caption names them all, as in
                    ' the listener's "Editor / Local Date / UTC".
                    Caps = "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|Label Title|Category|Line 1|Line 2|Line 3|Line 4|Line 5|Source Key|Label Title"
                    Types = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR"
                    Lengths = "100|4|4|4|50|0|100|100|100|100|100|100|100|50|255"
                    ' The six leading bookkeeping fields, KeyID through EditDate, are marked "sys"
                    ' and share the same types, calcs and controls in every table here.
                    Formats = "sys|sys|sys|sys|sys|sys|||||||||"
                    Required = "||||||x|x|||||||"
                    Visible = "|x|x||||x|x|x|x|x|x|x||"
                    ' @ tokens supply computed values such as defaults, the editor and the numeric
                    ' edit date. The last field is built from bracketed field names, so
                    ' System_Labels_ID follows Label_Title and is what navFld shows.
                    Calcs = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|||||||||[Label_Title]"
                    Controls = "txt|chktxt|chktxt|txt|txt|txt|txt|cbo-add|txt|txt|txt|txt|txt|txt|txt"
                    Buttons = "||||||||||||||"
                    Widths = "1|1|1|1|1|0.5|1|1|1|1|1|1|1|1|1"
                    ' "1+" on IsActive groups it with the one field after it, IsDeleted, matching
                    ' the blank caption pattern above.
                    Groups = "|1+|||||||||||||"
                    Sections = "||||||||||||||"
                    ftitle = "Label Designer"
                    defColumnWidth = 360
                    dCW2 = 300
                    navFld = "System_Labels_ID"
                    copyFld = "System_Labels_ID"
                    dupFld = "Label_Title"
                    colorFld = "Label_Category"
                    ' filterFields is copied into _colorFields below, while filterFlds is copied
                    ' into _filterFields. The two match here but differ for notes and the
                    ' listener.
                    filterFields = "IsActive|Label_Category"
                    autoFld = ""
                    autoStart = 0
                    ' Every table here sets autoInc to True, so _autoNumIncrementOnCopy is always
                    ' on for system tables.
                    autoInc = True
                    crossLinkFld = ""
                    column2Fld = ""
                    defSort = "Label_Category ASC, Label_Title ASC"
                    filterFlds = "IsActive|Label_Category"
                    typeAheadFlds = ""
                    cFmt = ""
                    parentTable = ""
                    parentKeyFld = ""
                    parentNavFld = ""
                    childTables = ""
                    optionBtns = ""
                    ' The Contacts button is offered only when the custom table list mentions
                    ' Contacts. Its text ends in "+", but RunToolsOptions matches the text without
                    ' that "+".
                    If gApp.TABLES_CUSTOM.Contains("Contacts") Then optionBtns = "Add/Edit Label from Contacts+"
                    ' The sheet view gets the same buttons as the form.
                    optSheetBtns = optionBtns
                    newItemOpts = ""
                    enterAsTab = False
                    allowEditNoParent = False

                    'storage settings
                    storageFolder = ""
                    storageField = ""

                    'label template
                    Dim LabelTemplate As String = gPrefs.UserPrefRead(tableName, "LabelTemplate", False)
                    If LabelTemplate.Length = 0 Then gPrefs.UserPrefSave(tableName, "LabelTemplate", "[Line_1]|[Line_2]|[Line_3]|[Line_4]|[Line_5]", False)
                Case gBase._tblSysLinks
                    'fields
                    Flds = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Parent_Table|Link_Field_Name|Record1_KeyID|Record2_KeyID|System_Links_ID"
                    Caps = "System Key|Record Is Active|Marked For Deletion|Is Edited|Last Editor|Last Edited On|Parent_Table|Link Field|Record 1 Key|Record 2 Key|Cross Links ID"
                    Types = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR"
                    Lengths = "100|4|4|4|50|0|50|50|50|50|255"
                    Formats = "sys|sys|sys|sys|sys|sys|||||"
                    Required = "||||||||||"
                    Visible = "|x|x||||x|x|x|x|"
                    ' A link's ID is its two record keys joined by a space, e.g. "A1 B7" for keys
                    ' A1 and B7.
                    Calcs = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|||||[Record1_KeyID] [Record2_KeyID]"
                    Controls = "txt|chktxt|chktxt|txt|txt|txt|cbo-add|txt|txt|txt|txt"
                    Buttons = "||||||||||"
                    Widths = "1|1|1|1|1|0.5|1|1|1|1|1"
                    Groups = "|1+|||||||||"
                    Sections = "||||||||||"
                    ftitle = "Cross-Reference Links"
                    defColumnWidth = 360
                    dCW2 = 300
                    navFld = "System_Links_ID"
                    copyFld = "System_Links_ID"
                    dupFld = "Parent_Table" 'ugh!
                    colorFld = "IsActive"
                    filterFields = "IsActive"
                    autoFld = ""
                    autoStart = 0
                    autoInc = True
                    crossLinkFld = ""
                    column2Fld = ""
                    defSort = "Parent_Table ASC, Record1_KeyID ASC"
                    filterFlds = "IsActive"
                    typeAheadFlds = ""
                    cFmt = ""
                    parentTable = ""
                    parentKeyFld = ""
                    parentNavFld = ""
                    childTables = ""
                    optionBtns = ""
                    optSheetBtns = optionBtns
                    newItemOpts = ""
                    enterAsTab = False
                    allowEditNoParent = False
                    storageFolder = ""
                    storageField = ""
                Case gBase._tblSysNotes
                    'fields
                    Flds = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Parent_Table_Name|Note_Message|System_Notes_ID"
                    Caps = "System Key|Record Is Active|Marked for Deletion|Is Edited|Last Editor|Last Edited On|Parent Table|Sticky Note|Sticky Note ID"
                    Types = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|VARCHAR|VARCHAR"
                    Lengths = "100|4|4|4|50|0|30|255|255"
                    Formats = "sys|sys|sys|sys|sys|sys|||"
                    Required = "||||||x|x|"
                    Visible = "|x|x||||x|x|"
                    ' A note's ID joins the parent table name and its own KeyID with " - ".
                    Calcs = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|||[Parent_Table_Name] - [KeyID]"
                    Controls = "txt|chktxt|chktxt|txt|txt|txt|txt|txt|txt"
                    Buttons = "||||||||"
                    Widths = "1|1|1|1|1|0.5|1|1|1"
                    Groups = "|1+|||||||"
                    Sections = "||||||||"
                    ftitle = "Sticky Note"
                    defColumnWidth = 300
                    dCW2 = 300
                    ' Unlike the other tables, the navigator lists the note text itself rather
                    ' than the ID field.
                    navFld = "Note_Message"
                    copyFld = "System_Notes_ID"
                    dupFld = "System_Notes_ID"
                    colorFld = "IsActive"
                    filterFields = "IsActive"
                    autoFld = ""
                    autoStart = 0
                    autoInc = True
                    crossLinkFld = ""
                    column2Fld = ""
                    defSort = "Parent_Table_Name ASC, EditDate DESC"
                    filterFlds = "IsActive|Parent_Table_Name"
                    typeAheadFlds = ""
                    cFmt = ""
                    parentTable = ""
                    parentKeyFld = ""
                    parentNavFld = ""
                    childTables = ""
                    optionBtns = ""
                    optSheetBtns = optionBtns
                    newItemOpts = ""
                    enterAsTab = False
                    allowEditNoParent = False
                    storageFolder = ""
                    storageField = ""
                Case gBase._tblSysListener
                    Flds = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Editor_Name|Edit_Date_Time|Edit_Date_Time_UTC|Table_Name|Edit_Action|Record_KeyID|Record_Name|Reference_No|Field_Changes|Comments|Edit_Year|Edit_Year_Month|System_Listener_ID"
                    Caps = "System Key|Record Is Active|Marked for Deletion|Is Edited|Last Editor|Last Edited On|Editor / Local Date / UTC|||Table / Action / Record Key|||Record Name / Ref. No||Field Changes|Comments|Edit Year|Edit Year Month|Record ID"
                    Types = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|DATETIME|DATETIME|VARCHAR|VARCHAR|VARCHAR|VARCHAR|BIGINT|TEXT|TEXT|INT|VARCHAR|VARCHAR"
                    Lengths = "50|4|4|4|50|0|50|0|0|50|30|50|255|0|0|0|0|30|255"
                    Formats = "sys|sys|sys|sys|sys|sys||dt|dt|||||nt|nowrap||nt||"
                    Required = "||||||x|x|x|x|x|x|x||||||"
                    Visible = "|x|x||||x|x|x|x|x|x|x|x|x|x|||"
                    ' Edit_Date_Time_UTC, Edit_Year and Edit_Year_Month are all derived from
                    ' Edit_Date_Time. The composed record ID starts with the year-month, so IDs
                    ' read in date order within each month prefix.
                    Calcs = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|||@EDITDATE([Edit_Date_Time])||||||||@YEAR([Edit_Date_Time])|@YEAR-MONTH([Edit_Date_Time])|[Edit_Year_Month]:  [Table_Name] - [Editor_Name] [Edit_Action] ([Edit_Date_Time]) [Reference_No]"
                    ' The UTC column is read-only because its value comes only from the calc
                    ' above.
                    Controls = "txt|chktxt|chktxt|txt|txt|txt|txt|txt|txt-ro|txt|txt|txt|txt|txt|txt-script-8|txt-mm|txt|txt|txt"
                    Buttons = "||||||||||||||||||"
                    Widths = "1|1|1|1|1|1|1|1|1|1.33|1.16|1.51|1.75|1.25|1|1|1|1|1"
                    Groups = "|1+|||||2+|||2+|||1+||||||"
                    Sections = "||||||||||||||||||"
                    ftitle = "System Listener (Auditor)"
                    defColumnWidth = 500
                    dCW2 = 300
                    navFld = "System_Listener_ID"
                    copyFld = "System_Listener_ID"
                    dupFld = "EditDate"
                    colorFld = "IsActive"
                    filterFields = "IsActive|Table_Name|Edit_Action|Editor_Name"
                    ' Reference_No is auto-numbered from 100000, matching its BIGINT type and "nt"
                    ' format.
                    autoFld = "Reference_No"
                    autoStart = 100000
                    autoInc = True
                    crossLinkFld = ""
                    column2Fld = ""
                    defSort = "Edit_Date_Time ASC, Table_Name ASC, Editor_Name ASC"
                    filterFlds = "IsActive|Table_Name"
                    typeAheadFlds = ""
                    cFmt = ""
                    parentTable = ""
                    parentKeyFld = ""
                    parentNavFld = ""
                    childTables = ""
                    optionBtns = "Open Record+"
                    ' The settings button is appended only under the listener license. A "-" entry
                    ' separates it from "Open Record".
                    If gApp.LicenseEnableListener Then
                        optionBtns &= "|-|Change Listener Settings+"
                    End If
                    optSheetBtns = optionBtns
                    newItemOpts = ""
                    enterAsTab = False
                    allowEditNoParent = False
                    storageFolder = ""
                    storageField = ""
                Case gBase._tblSysHolidays
                    'fields
                    Flds = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|Holiday_Year|Reference_No|Holiday_Date|Holiday_Name|Comments|System_Holidays_ID"
                    Caps = "System Key|Record Is Active|Marked for Deletion|Is Edited|Last Editor|Last Edited On|Holiday Year / Ref. No.||Holiday Date|Holiday Name|Comments|Record ID"
                    Types = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|BIGINT|DATETIME|VARCHAR|TEXT|VARCHAR"
                    Lengths = "50|4|4|4|50|0|10|0|0|50|0|255"
                    Formats = "sys|sys|sys|sys|sys|sys||nt|d|||"
                    Required = "||||||xnh|nh|xnh|||"
                    Visible = "|x|x||||x|x|x|x|x|"
                    Calcs = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM||||||[Holiday_Year]: [Holiday_Name]"
                    ' Reference_No is read-only because it is filled by the auto-number settings
                    ' below.
                    Controls = "txt|chktxt|chktxt|txt|txt|txt|cbo-add|txt-ro|txt|txt|txt-mmm|txt"
                    Buttons = "|||||||||||"
                    Widths = "1|1|1|1|1|1|1|1|0.5|1|1|1"
                    Groups = "|1+|||||1+|||||"
                    Sections = "|||||||||||"
                    ftitle = "Federal Holidays"
                    defColumnWidth = 340
                    dCW2 = 300
                    navFld = "System_Holidays_ID"
                    copyFld = "System_Holidays_ID"
                    dupFld = "Holiday_Name"
                    colorFld = "Holiday_Year"
                    filterFields = "IsActive|Holiday_Year"
                    autoFld = "Reference_No"
                    autoStart = 100000
                    autoInc = True
                    crossLinkFld = ""
                    column2Fld = ""
                    defSort = "Holiday_Year ASC, Holiday_Date ASC"
                    filterFlds = "IsActive|Holiday_Year"
                    typeAheadFlds = ""
                    cFmt = ""
                    parentTable = ""
                    parentKeyFld = ""
                    parentNavFld = ""
                    childTables = ""
                    optionBtns = ""
                    optSheetBtns = optionBtns
                    newItemOpts = ""
                    enterAsTab = False
                    allowEditNoParent = False
                    storageFolder = ""
                    storageField = ""
                Case Else
                    Exit Sub
            End Select

            ' Nothing is copied onto oTable unless a field list was set.
            If Flds.Length > 0 Then
                With oTable
                    ._tableName = tableName
                    ._fldNames = Flds
                    ._fldLabels = Caps
                    ._fldTypes = Types
                    ._fldLengths = Lengths
                    ._fldFormats = Formats
                    ._fldRequired = Required
                    ._fldVisible = Visible
                    ._fldCalcs = Calcs
                    ._fldControls = Controls
                    ._fldButtons = Buttons
                    ._fldWidths = Widths
                    ._fldGroups = Groups
                    ._fldSections = Sections
                    ._navigatorFld = navFld
                    ._copyField = dupFld
                    ._dupCheckFld = copyFld
                    ._colorFld = colorFld
                    ._colorFields = filterFields
                    ._autoNumField = autoFld
                    ._autoNumStart = autoStart
                    ._column2Field = crossLinkFld
                    ._defSort = defSort
                    ._formTitle = ftitle
                    ._defaultColumnWidth = defColumnWidth
                    ._defaultColumnWidth2 = dCW2
                    ._filterFields = filterFlds
                    ._crossLinkFld = column2Fld
                    ._autoNumIncrementOnCopy = autoInc
                    ._parentTable = parentTable
                    ._parentKeyFld = parentKeyFld
                    ._parentNavFld = parentNavFld
                    ._childTables = childTables
                    ._optionBtns = optionBtns
                    ._optionSheetBtns = optSheetBtns
                    ._newItemOptions = newItemOpts
                    ' The alternate section key is always cleared for system tables.
                    ._altSectionKey = ""
                    ._allowEnterToTabDown = enterAsTab
                    ._allowEditWithoutParentKey = allowEditNoParent

                    ._storageFolderSetting = storageFolder
                    ._storageField = storageField
                    ._typeAheadFields = typeAheadFlds
                    ._condFmtValueField = cFmt
                End With
            End If
        Catch ex As Exception
            ' Errors are logged and swallowed, so the caller gets no signal that the design
            ' failed.
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Returns True for any button it does not handle. It returns False only when this dispatch
    ''' itself throws; AddLabelFromContacts logs its own errors, so a failed import still returns
    ''' True.
    ''' </summary>
    Friend Shared Function RunToolsOptions(ByRef objDsn As objDesign, ByRef ctrlFields As ctrlFlds, ByVal tableName As String, ByVal fieldName As String, ByVal buttonText As String, ByVal fieldValue As String, ByVal ctrlAction As Integer, ByVal currentKeyID As String) As Boolean
        Dim Success As Boolean = True

        Try
            Select Case tableName
                Case gBase._tblSysLabels
                    ' Compared exactly against the button text without its trailing "+".
                    If buttonText = "Add/Edit Label from Contacts" Then
                        AddLabelFromContacts(objDsn)
                    End If
                Case Else
                    Success = True
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            Success = False
        End Try
        Return Success
    End Function
    ''' <summary>
    ''' Creates or updates one label per contact. Existing labels are found by Source_KeyID, so
    ''' choosing the same contact again refreshes its label instead of adding a duplicate.
    ''' </summary>
    Private Shared Sub AddLabelFromContacts(ByRef objDsn As objDesign)
        'variables
        Dim mList As ArrayList = Nothing
        Dim mRow As DataRow = Nothing
        Dim IsNewLabel As Boolean = False
        Dim ModuleTable As String = gApp._tblContacts
        ' Table names in this list are compared below with pipes on both sides.
        Dim ListModules As String = gBase.AppAllTables(True)

        Try
            ' Wrapping the name in pipes prevents a match on another table whose name merely
            ' contains the contacts table name.
            If ListModules.Contains("|" & ModuleTable & "|") = False Then Exit Sub

            'default
            mList = gBase.ReadFieldList(ModuleTable, "Contacts_ID", "IsDeleted = 'No'", "", False, False)
            If mList IsNot Nothing Then
                Dim NewKeyID As String = gDialogs.ShowListBox(mList, "", "Choose A Contact", True, False, False, False)
                ' An empty key means no contact was chosen, and nothing changes.
                If NewKeyID.Length > 0 Then
                    Dim ContactRow As DataRow = gBase.ReadDataRow(ModuleTable, "", NewKeyID, "")
                    If ContactRow IsNot Nothing Then
                        ' Reading a column the contact row lacks throws, which is caught and
                        ' logged below with no label saved.
                        Dim fName As String = ContactRow("Full_Name").ToString
                        Dim addr As String = ContactRow("Address").ToString
                        Dim cName As String = ContactRow("City_Name").ToString
                        Dim sName As String = ContactRow("State_Name").ToString
                        Dim zCode As String = ContactRow("Zip_Code").ToString
                        Dim keyID As String = ContactRow(mData.FLD_KEYID).ToString

                        'edit or add?
                        mRow = objDsn.ReadDataRowByFilter("Source_KeyID = '" & keyID.Replace("'", "''") & "'", False, False)
                        If mRow Is Nothing Then
                            ' New records skip BeginEdit; only existing rows are put into edit
                            ' mode.
                            mRow = objDsn.CreateNewRecord(True, False)
                            IsNewLabel = True
                        Else
                            mRow.BeginEdit()
                        End If

                        If mRow IsNot Nothing Then
                            ' Builds "City, ST Zip" while leaving out missing parts. For example,
                            ' "Austin", "TX", "78701" gives "Austin, TX 78701"; no city gives "TX
                            ' 78701"; only a zip gives "12345"; all empty gives "".
                            Dim CSZ As String = cName

                            'City, St ZipCode
                            If CSZ.Length > 0 Then
                                If sName.Length > 0 Then CSZ &= ", " & sName
                            Else
                                CSZ = sName
                            End If
                            If CSZ.Length > 0 Then
                                If zCode.Length > 0 Then CSZ &= " " & zCode
                            Else
                                CSZ = zCode
                            End If
                            ' A value longer than 97 characters becomes its first 96 characters
                            ' plus "...", 99 in all, which fits the 100-character Line_3.
                            If CSZ.Length > 97 Then CSZ = CSZ.Substring(0, 96) & "..."

                            'fill values
                            mRow("IsDeleted") = "No"
                            mRow("Label_Title") = fName
                            ' The category becomes the contacts table name, so these labels sort
                            ' and color together under it.
                            mRow("Label_Category") = ModuleTable
                            mRow("Line_1") = fName
                            mRow("Line_2") = addr
                            mRow("Line_3") = CSZ
                            mRow("Line_4") = ""
                            mRow("Line_5") = ""
                            mRow("Source_KeyID") = keyID
                            ' EndEdit is only called to close the BeginEdit opened for an existing
                            ' row.
                            If IsNewLabel = False Then
                                mRow.EndEdit()
                            End If

                            ' A result above zero is treated as a successful save. On any other
                            ' result, the list is not reloaded.
                            Dim intResult As Integer = objDsn.SaveDataRow(mRow, IsNewLabel, False, True)
                            If intResult > 0 Then
                                'success
                                Dim newID As String = mRow(objDsn._navigatorFld).ToString
                                'refresh and show the scroll list
                                objDsn.LoadNavigator(True, True, 0, "", "", True, False)
                                ' The ID was read from the saved row before the reload, so the
                                ' same label can be reselected in the refreshed list.
                                objDsn._cNav.SelectItem(newID, True)
                            End If
                            mRow = Nothing
                        End If
                        ContactRow = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' The contact list is cleared whether the import finished, was cancelled or failed.
            If mList IsNot Nothing Then mList.Clear()
        End Try
    End Sub
End Class
