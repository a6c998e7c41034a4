' Keeps a table of file attachments: its field design, its edit-form hooks, and the routines that
' move files into and out of the Attachment column. Files come in through ReadFileAsByteArray,
' which zips them when it can. AttachFile stores them on the open form;
' AddAttachmentFromSourceTable stores them for clipboard pastes and email items. DetachAttachment
' writes stored bytes back to disk, unzipping when needed, then opens, prints or only saves them.
' Files opened for editing are tracked in four parallel lists so ReattachOpenFiles or
' CheckForOpenAttachments can later read changed copies back into their rows. A source-record
' context set by AttachmentsShowByParentKey links new rows to a record until FormIsClosing clears
' it.
Imports System.IO
Imports System.Windows.Forms
Imports baseTalvelia.mData
Imports baseTalvelia.mUtilities
Imports baseTalvelia.mFiles
Imports baseTalvelia.mControls
Imports baseTalvelia.mDialogs
Imports baseTalvelia.mMSOutlook
Imports baseTalvelia.mText

Friend Class objSysAttach
    Inherits objTbl

    Private _tableNameEx As String = "System_Attachments"
    ''' <summary>
    ''' Holds 23 pipe-delimited field names. Every other per-field design string below is read by
    ''' position against this list, so any field added or removed here must be added or removed at
    ''' the same position in each of them.
    ''' </summary>
    Private _fldNamesEx As String = "KeyID|IsActive|IsDeleted|IsEdited|Editor|EditDate|File_Category|File_Name|File_Description|File_Details|File_No|File_Size|Products_ID|Is_Compressed|Is_Image|Date_Edited|SourceTable|Parent_Table|SourceKeyID|Parent_KeyID|Attachment|Display_Value|System_Attachments_ID"
    ''' <summary>
    ''' Blank labels follow the combined captions on purpose. For example, "File No. / Size /
    ''' Product" sits on File_No and the next two fields have empty labels, matching the "2+" group
    ''' marker that _fldGroupsEx puts on File_No.
    ''' </summary>
    Private _fldLabelsEx As String = "System Key|Record Is Active|Marked for Deletion|Is Edited|Last Editor|Last Edited On|File Category|File Name|Title / Subject|More Info|File No. / Size / Product|||Zipped? / Image? / Edit Date|||Source Table / Parent Table||||Attachment|File Attachment=|File Attachment ID"
    Private _fldTypesEx As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|VARCHAR|VARCHAR|TEXT|INT|NUMERIC|VARCHAR|VARCHAR|VARCHAR|DATETIME|VARCHAR|VARCHAR|VARCHAR|VARCHAR|IMAGE|VARCHAR|VARCHAR"
    Private _fldLengthsEx As String = "100|4|4|4|50|0|50|100|100|0|0|0|100|10|10|0|50|50|50|50|0|255|255"
    Private _fldFormatsEx As String = "sys|sys|sys|sys|sys|sys||attachfile||||n0||attachcomp|attachimg|dt|||||attach||"
    ''' <summary>
    ''' Only positions 7 and 8, File_Category and File_Name, carry "x", so these are the two fields
    ''' ValidateDataRow passes as required.
    ''' </summary>
    Private _fldRequiredEx As String = "||||||x|x|||||||||||||||"
    ''' <summary>
    ''' KeyID, the edit-tracking fields, SourceKeyID, Parent_KeyID, Display_Value and
    ''' System_Attachments_ID are left blank here and so are not marked visible. InitializeDesign
    ''' also blanks Products_ID when there is no Products table.
    ''' </summary>
    Private _fldVisibleEx As String = "|x|x||||x|x|x|x|x|x|x|x|x|x|x|x|||x||"
    ''' <summary>
    ''' Is_Image is computed from File_Name. The last two entries are templates that combine
    ''' File_Category, File_Description and File_No; Display_Value feeds the navigator and
    ''' System_Attachments_ID is the duplicate-check field.
    ''' </summary>
    Private _fldCalcsEx As String = "|@DEFAULT(Yes)|@DEFAULT(No)|@DEFAULT(Yes)|@EDITOR|@EDITDATENUM|||||||||@ISIMAGE([File_Name])|@EDITDATELOCAL||||||[File_Description] ([File_No])|[File_Category] - [File_Description] ([File_No])"
    ''' <summary>
    ''' FillLists reads this string. Every entry starting with "txt" gets a type-ahead list, and the
    ''' two "cbo" entries (File_Category and Products_ID) get combo lists.
    ''' </summary>
    Private _fldControlsEx As String = "txt|chktxt|chktxt|txt|txt|txt|cbo-add|txt-browse|txt|txt-mm|txt-ro|txt-ro|cbo|txt-ro|txt-ro|txt-ro|txt-ro|txt-ro|txt|txt|txt|txt|txt"
    Private _fldButtonsEx As String = "||||||||||||||||||||||"
    ''' <summary>
    ''' When the Products table is missing, InitializeDesign narrows File_No and File_Size to .5 and
    ''' resets Products_ID to 1.
    ''' </summary>
    Private _fldWidthsEx As String = "1|1|1|1|1|1|1|1|1|1|1.25|1.25|1.5|1.25|1.25|1.5|1|1|1|1|1|1|1"
    Private _fldGroupsEx As String = "|1+|||||||||2+|||2+|||1+||||||"
    Private _fldSectionsEx As String = "||||||||||||||||||||||"
    Private _column2FieldEx As String = ""
    Private _restartColumn1FieldEx As String = ""
    Private _defaultColumnWidthEx As Integer = 360
    Private _defaultColumnWidthEx2 As Integer = 300
    Private _navigatorFldEx As String = "Display_Value"
    Private _dupCheckFldEx As String = "System_Attachments_ID"
    Private _copyFieldEx As String = "File_Description"
    Private _colorFldEx As String = "File_Category"
    Private _colorFieldsEx As String = "IsActive|File_Category|Is_Compressed|Is_Image|SourceTable"
    Private _autoNumFieldEx As String = "File_No"
    ''' <summary>
    ''' File_No is the auto-numbered field, starting from 100000.
    ''' </summary>
    Private _autoNumStartEx As Integer = 100000
    Private _autoNumIncrementOnCopyEx As Boolean = True
    Private _crossLinkFldEx As String = ""
    Private _newButtonOptionsEX As String = ""
    Private _defSortEx As String = "File_Category ASC, File_Description ASC, File_No ASC"
    Private _formTitleEx As String = "File Attachments"
    Private _filterFieldsEx As String = "IsActive|File_Category|Is_Compressed|Is_Image|SourceTable"
    Private _allowEnterToTabDownEx As Boolean = False
    Private _parentTableEx As String = ""
    Private _parentKeyFldEx As String = ""
    Private _parentNavFldEx As String = ""
    Private _childTablesEx As String = ""
    ''' <summary>
    ''' The text before the slashes matches the buttonText cases in RunToolsOption: Open File,
    ''' Detach File, Print File, Change Attachment and Re-Attach File.
    ''' </summary>
    Private _optionBtnsEx As String = "Open File//|Detach File//|Print File//|Change Attachment/|Re-Attach File/"
    ''' <summary>
    ''' The two clipboard captions reach PasteFromClipboard through RunToolsOption. True is passed
    ''' for text and False for files.
    ''' </summary>
    Private _optionSheetBtnsEx As String = "Attach Clipboard Text|Attach Clipboard File|-|Open File|Detach File|Print File"
    Private _newItemOptionsEx As String = ""
    ''' <summary>
    ''' Cleared at the start of each PasteFromClipboard call. AddAttachmentFromSourceTable sets it
    ''' to the new row's key after a successful save, so callers can test it to learn whether
    ''' anything was stored.
    ''' </summary>
    Friend _pastedTextAttachKey As String = ""
    ''' <summary>
    ''' Source context set by AttachmentsShowByParentKey and cleared in FormIsClosing.
    ''' UpdateNewDataRow and PasteFromClipboard use it as the default owner of new attachments.
    ''' </summary>
    Private _srcKeyID As String = ""
    Private _srcTable As String = ""
    ''' <summary>
    ''' These four lists run in lockstep by index: open file path, attachment key, last-write time
    ''' as text, and source key. DetachAttachment adds or updates entries. ReattachOpenFiles blanks
    ''' an entry once it is saved and clears all four lists when no path remains.
    ''' </summary>
    Private _openFiles As New ArrayList
    Private _openFileKeys As New ArrayList
    Private _openFileLastEdit As New ArrayList
    Private _openFileSrcKey As New ArrayList

    Sub New()

    End Sub

    ''' <summary>
    ''' Copies the design strings into the inherited settings on each table start, then adjusts the
    ''' layout when there is no Products table. It ends by building _newTbl, which
    ''' AddAttachmentFromSourceTable needs before it can create rows.
    ''' </summary>
    Friend Overrides Sub InitializeDesign()
        'this code is run when the table is first added in mApplication.BuildTableAddToApp and when restarting the database
        'any field settings here will OVERRIDE settings made in the designer (Admin) - use with caution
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
            ' Without a Products table, the File_No group is rebuilt without a product column.
            ' File_No starts a "1+" group labelled "File No. / Size", both number fields get half
            ' width, and Products_ID is no longer marked visible.
            If Not gApp.AppAllTables(True).Contains("Products") Then
                Dim i As Integer = 0
                Dim fNames() As String = _fldNamesEx.Split("|")
                Dim fLabels() As String = _fldLabelsEx.Split("|")
                Dim Vis() As String = _fldVisibleEx.Split("|")
                Dim Groups() As String = _fldGroupsEx.Split("|")
                Dim Widths() As String = _fldWidthsEx.Split("|")
                For i = 0 To fNames.GetUpperBound(0)
                    Select Case fNames(i)
                        Case "File_No"
                            Groups(i) = "1+"
                            Widths(i) = ".5"
                            fLabels(i) = "File No. / Size"
                        Case "File_Size"
                            Widths(i) = ".5"
                        Case "Products_ID"
                            Vis(i) = ""
                            Widths(i) = "1"
                    End Select
                Next
                ' Only the four adjusted arrays are joined back. _fldNames and the other strings
                ' keep their original positions, so the field order stays aligned.
                _fldVisible = String.Join("|", Vis)
                _fldLabels = String.Join("|", fLabels)
                _fldGroups = String.Join("|", Groups)
                _fldWidths = String.Join("|", Widths)
                fNames = Nothing
                fLabels = Nothing
                Vis = Nothing
                Groups = Nothing
                Widths = Nothing
            End If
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
            'descriptive data set in Admin table
            _parentTable = _parentTableEx
            _parentKeyFld = _parentKeyFldEx
            _parentNavFld = _parentNavFldEx
            _childTables = _childTablesEx
            _optionBtns = _optionBtnsEx
            _optionSheetBtns = _optionSheetBtnsEx
            _newItemOptions = _newItemOptionsEx
            ' Built only once per object. A restart reuses the existing empty table, so a later
            ' change to _fldNames or _fldTypes would not reach it.
            If _newTbl Is Nothing Then
                _newTbl = CreateEmptyTable(_fldNames, _fldTypes, _tableName)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub

    Friend Overrides Function ActiveConnection() As String
        Return CurrentConnectionString
    End Function

    '-------------------------------------------------------------------------------------------------------
    '-------------------------------------------------------------------------------------------------------
    '-------------------------------------------------------------------------------------------------------

    Friend Overrides Sub CloseTableObject()
        'this code runs when user logs out of the database
        On Error Resume Next
    End Sub

    ''' <summary>
    ''' Walks the control list and the field-name list by the same index, so both strings must have
    ''' the same number of entries. Each field whose name survives the walk is collected into
    ''' listVals for FillListBoxes.
    ''' </summary>
    Friend Overrides Sub FillLists(ByRef cFlds As ctrlFlds)
        Dim listFlds As ArrayList = New ArrayList
        Dim listVals As ArrayList = New ArrayList
        Dim fldList() As String = _fldNames.Split("|")
        Dim ctrlList() As String = _fldControls.Split("|")
        Try
            Dim fltr As String = FILTER_ACTIVE
            Dim fldName As String = ""
            Dim addBlankFirst As Boolean = True
            Dim addNotNow As Boolean = True
            For i As Integer = 0 To ctrlList.GetUpperBound(0)
                fldName = fldList(i)
                addBlankFirst = True
                addNotNow = True
                ' No entry in _fldControlsEx is "cbo-refresh" at present, so this branch only runs
                ' if the design string is changed.
                If ctrlList(i) = "cbo-refresh" Or ctrlList(i) = "cbo-refresh-" Then
                    RunToolsOption(fldName, "", "", gBase.ACTION_COMBOBOXREFRESH, "")

                Else
                    ' Every control type beginning with "txt" (txt-browse, txt-mm, txt-ro) takes
                    ' this branch, and its field name stays in listVals.
                    If ctrlList(i) = "txt" Or ctrlList(i).StartsWith("txt") Then
                        TypeAheadFillList(fldName)

                    Else
                        Select Case fldName
                            Case "Products_ID"
                                ' Products_ID only gets a list when a Products table exists.
                                ' Otherwise listFlds keeps the empty list left from the previous
                                ' fill and nothing is loaded.
                                If gApp.AppAllTables(True).Contains("Products") Then
                                    listFlds = gBase.ReadFieldList("Products", fldName, FILTER_ACTIVE)
                                End If
                            Case "File_Category"
                                listFlds = ReadFieldList("File_Category", fltr)
                            Case Else
                                ' Clearing the name keeps checkbox and other unlisted fields out
                                ' of listVals.
                                fldName = ""
                        End Select
                    End If
                End If
                If fldName.Length > 0 Then
                    listVals.Add(fldName)
                    If Not listFlds Is Nothing Then
                        If listFlds.Count > 0 Then
                            cFlds.FillComboListBox(listFlds, fldName, addBlankFirst, addNotNow)
                            ' Cleared after each fill because listFlds is reused for the next
                            ' combo field.
                            listFlds.Clear()
                        End If
                    End If
                End If
            Next
            'fill listboxes
            'the FillListBoxes command is still needed for checkbox lists and listboxes
            FillListBoxes(cFlds, listVals)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        Finally
            If Not listFlds Is Nothing Then
                listFlds.Clear()
                listFlds = Nothing
            End If
            If Not listVals Is Nothing Then
                listVals.Clear()
                listVals = Nothing
            End If
            fldList = Nothing
            ctrlList = Nothing
        End Try
    End Sub

    Friend Overrides Sub FormIsClosing()
        'this code is run by the form when users close it or when the form is closing all tables
        'to de-activate any utilities that were activated while this table was open
        _srcKeyID = ""
        _srcTable = ""
    End Sub

    ''' <summary>
    ''' Dispatches form buttons by caption first and by control action second. The current form row,
    ''' when one can be read, replaces the currentKeyID argument. It returns True unless an
    ''' exception is logged.
    ''' </summary>
    Friend Overrides Function RunToolsOption(fieldName As String, buttonText As String, fieldValue As String, ctrlAction As Integer, currentKeyID As String) As Boolean
        Dim isOK As Boolean = False
        Dim currentRow As DataRow = Nothing
        Try
            'declarations
            If buttonText = "Scan File" Then
                ' Returns at once with the default False, before the form row is read.
                Exit Function
            End If
            ' currentRow stays Nothing when the form holds a new, unsaved record. That is why the
            ' detach, open, re-attach and print cases check it first.
            If ReadRowFromForm(_cFlds, currentRow) Then currentKeyID = currentRow(_keyFld).ToString
            'Notes: Click - Code placed here runs once. ///It is best practice to bind on keydown instead of click on form and datetimepicker controls.
            'Notes: GotFocus/Check - Code placed here runs every time the checkbox changes state.
            'Notes: LostFocus/Leave (CHANGE event) - Code placed here WILL NOT run if nothing is entered into UI since the entry was not changed.
            'Notes: KeyUp or TextChanged - Will run with every change in the control including when form is filling or a value is dropped in code.
            'Notes: DropDownClosed (CHANGE event) - Code placed here will run when user or code makes a change to the dropdownlist object
            'Notes: KeyDown - works like any other event when tabbing into control
            Select Case buttonText
                Case "Change Attachment"
                    ' Passing an empty name makes AttachFile show the open dialog.
                    AttachFile("")
                Case "Detach File"
                    'no file attachment on new record
                    If Not currentRow Is Nothing Then DetachFileFromUI(currentRow, False, False)
                Case "Open File"
                    'cant open if new record
                    If Not currentRow Is Nothing Then DetachFileFromUI(currentRow, True, False)
                Case "Re-Attach File"
                    ' Reattaches only this record's tracked open copy, and only if its file time
                    ' is not older than when it was opened.
                    If Not currentRow Is Nothing Then ReattachAttachmentByKeyID(currentKeyID)
                Case "Print File"
                    If Not currentRow Is Nothing Then DetachFileFromUI(currentRow, False, True)
                Case "Scan File"
                    ScanFileForAttachment()
                Case "Attach Clipboard Text"
                    PasteFromClipboard(True)
                Case "Attach Clipboard File"
                    PasteFromClipboard(False)
                Case Else
                    Select Case ctrlAction
                        Case gBase.ACTION_BTNBROWSE
                            'this code runs at designtime through PopulateEditFormFromTable in cFormEdit when the form for the table is loaded
                            'used for placing special events on a form (extra labels and buttons)
                            'if an invalid fieldName is used, the label or button text is replaced with the text between the "<" and ">" symbols
                            'if there are NO special symbols, the default button and label captions are used (field name / field value)
                            If fieldName = "File_Name" Then AttachFile("")
                        Case Else
                            Select Case fieldName
                                Case ""
                                    'put subsequent fieldnames separated with an "or".  For example, for the EmailAddresses field, use case "Emails" or "Phone"
                                    'this code runs on entry of the control if the form (or tablepage) isLoading property is false
                            End Select
                    End Select
            End Select
            isOK = True
        Catch ex As Exception
            isOK = False
            gLogs.WriteToLog(ex, True)
        End Try
        Return isOK
    End Function

    Friend Overrides Sub UpdateNewDataRow(ByRef curRow As DataRow, isNewRecord As Boolean, isUsingSaveAddNew As Boolean)
        'this code updates values in a row before any rows are written to disk for ANY event
        Dim parTable As String = ""
        Dim parKeyID As String = ""
        Try
            ' SourceKeyID and SourceTable are set from the stored context only when a context is
            ' set and the row has no source yet. Parent fields are only overwritten by non-empty
            ' lookup results.
            If _srcKeyID.Length > 0 And _srcTable.Length > 0 And curRow("SourceKeyID").ToString.Length = 0 Then
                curRow("SourceKeyID") = _srcKeyID
                curRow("SourceTable") = _srcTable
                ' parTable and parKeyID start empty. If the lookup leaves either one empty, the
                ' matching parent column keeps whatever value the row already had.
                gBase.ParentTableAndKeyBySourceKey(parTable, parKeyID, _srcKeyID, _srcTable)
                If parTable.Length > 0 Then curRow("Parent_Table") = parTable
                If parKeyID.Length > 0 Then curRow("Parent_KeyID") = parKeyID
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Validation is done entirely by gBase.ValidateInput against this table's design strings. Any
    ''' exception is logged and counted as a failed validation.
    ''' </summary>
    Friend Overrides Function ValidateDataRow(ByRef dRow As DataRow, isNewRecord As Boolean, promptUser As Boolean) As Boolean
        Dim isOK As Boolean = False
        Try
            isOK = gBase.ValidateInput(dRow, _fldNames, _fldTypes, _fldLabels, _fldFormats, _fldLengths, _fldRequired, _fldCalcs, _fldControls, isNewRecord, promptUser)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
            isOK = False
        End Try
        Return isOK
    End Function

    Friend Function GetNextFileNo() As Integer
        ' Uses the base auto-number routine with an empty argument.
        Return NextAutoNumber("")
    End Function

    ''' <summary>
    ''' Loads a file into the open form instead of saving a row. The byte array goes to the
    ''' Attachment control and the name, size and compression flag go to their fields. Nothing is
    ''' written until the form saves.
    ''' </summary>
    Private Sub AttachFile(ByVal fileName As String)
        Dim compressFile As Boolean = False
        Dim fAttach As Object = Nothing
        Dim fileSize As Integer = 0
        Try
            If fileName.Length = 0 Then fileName = gDialogs.ShowOpenDialog("Choose a File", "*.*") 'this shows an open dialog to let the user choose file.
            If fileName.Length > 0 Then 'if the user chose a file, then add it to the attachment
                ' fileSize is the length of the stored bytes. For a zipped file this is the
                ' compressed size: a file that zips to 3,000 bytes shows File_Size 3,000 and
                ' Is_Compressed "Yes".
                If ReadFileAsByteArray(fAttach, fileName, compressFile, fileSize) Then
                    With _cFlds
                        .SetFieldTag(fAttach, "Attachment") 'this resets the byte array in the Tag property of the Image control on the form to the new attachment
                        Dim fName As String = Path.GetFileName(fileName)
                        .SetFieldValue(fName, "File_Name")
                        .SetFieldValue(FormatNumber(fileSize, 0), "File_Size", "n2")
                        Dim cmp As String = "No"
                        If compressFile Then cmp = "Yes"
                        .SetFieldValue(cmp, "Is_Compressed")
                    End With
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        Finally
            fAttach = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Only acts when the form already has a key value. A blank category is sent as "&lt;Choose
    ''' Category&gt;" so the scan still has a category label.
    ''' </summary>
    Private Sub ScanFileForAttachment()
        Dim fName As String = ""
        Dim category As String = _cFlds.GetFieldValue("File_Category")
        Try
            If category.Length = 0 Then category = "<Choose Category>"
            Dim currentKeyID As String = _cFlds.GetFieldValue(_keyFld)
            If currentKeyID.Length > 0 Then
                gImages.StartScanner(_cFlds.txtFileName)
                gImages.ScanImage(_tableName, currentKeyID, "New Attachment", category, "", True)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the clipboard contents as attachments in one of four ways: text, an image, a single
    ''' file dragged from an email (FileGroupDescriptor), or a list of copied files. An empty srcKey
    ''' falls back to the stored source context. LoadNavigator is called only when openRecord is
    ''' True and a new key came back.
    ''' </summary>
    Friend Sub PasteFromClipboard(itemIsText As Boolean, Optional openRecord As Boolean = True, Optional srcKey As String = "", Optional srcTbl As String = "", Optional isImageOnClipboard As Boolean = False)
        Try
            ' srcTbl is replaced together with srcKey, so a table passed without a key is dropped.
            If srcKey.Length = 0 Then
                srcKey = _srcKeyID
                srcTbl = _srcTable
            End If
            _pastedTextAttachKey = ""
            If itemIsText Then
                'get text from clipboard
                Dim mText As String = Clipboard.GetText
                If mText.Length > 0 Then
                    Dim textName As String = "Notes_"
                    Dim itemNo As String = "" 'use this as item no.
                    ' The first word becomes an item number only when a space follows it at
                    ' position 1 or later. For "PO55 call back", itemNo is "PO55". Text with no
                    ' space, or starting with a space, gets no item number.
                    Dim x1 As Integer = mText.IndexOf(" ")
                    If x1 > 0 Then
                        itemNo = mText.Substring(0, x1).Trim
                        textName &= "_" & itemNo
                    End If
                    ' Appends the date as year, two-digit month and two-digit day, so names sort
                    ' by date.
                    textName &= "_" & Date.Today.Year.ToString() & Date.Today.Month.ToString.PadLeft(2, "0") & Date.Today.Day.ToString.PadLeft(2, "0")
                    Dim filePath As String = gFiles.CreateTempDirTempFile(".txt", textName)
                    File.WriteAllText(filePath, mText)
                    If File.Exists(filePath) Then
                        Dim filedescr As String = "Clipboard Notes"
                        ' The whole clipboard text is stored both as the file content and as
                        ' File_Details.
                        Dim newKeyID As String = AddAttachmentFromSourceTable(filePath, filedescr, srcKey, srcTbl, "Clipboard", mText)
                        If newKeyID.Length > 0 Then
                            ' _pastedTextAttachKey was cleared above, so a non-empty value here
                            ' means this paste saved a row. Otherwise the user only hears a beep.
                            If openRecord = True And _pastedTextAttachKey.Length > 0 Then

                                LoadNavigator(True, True, 0, "", "", True, True) 'get current table in View
                            Else
                                Beep()
                            End If
                        End If
                    End If
                End If
            Else
                If isImageOnClipboard Then
                    'paste image file from clipboard
                    Dim pBox As New PictureBox
                    pBox.Image = My.Computer.Clipboard.GetImage
                    If Not pBox.Image Is Nothing Then
                        Dim imgName As String
                        imgName = CreateUniqueID()
                        ' Uses the first six characters of a new unique ID to vary the name. With
                        ' an empty srcTbl the name starts with "_Image_".
                        imgName = srcTbl & "_Image_" & imgName.Substring(0, 6)
                        Dim filePath As String = gFiles.CreateTempDirTempFile(".bmp", imgName)
                        pBox.Image.Save(filePath)
                        If File.Exists(filePath) Then
                            Dim nKID As String = AddAttachmentFromSourceTable(filePath, imgName, srcKey, srcTbl, "Clipboard", "Image Pasted from Clipboard " & Date.Today.ToShortDateString)
                            If nKID.Length > 0 Then
                                If openRecord = True And _pastedTextAttachKey.Length > 0 Then LoadNavigator(True, True, 0, "", "", True, True) 'get current table in View
                            End If
                        End If
                    End If
                    pBox = Nothing
                Else 'attach files
                    ' This format is present when a single attachment is dragged or copied out of
                    ' an email message rather than from a folder.
                    If Clipboard.ContainsData("FileGroupDescriptor") Then
                        'create a stream based on the FileGroupDescriptor data
                        Dim theStream As Stream = Clipboard.GetData("FileGroupDescriptor")

                        'allocate enough bytes to hold the raw data
                        Dim fileGroupDescriptor(511) As Byte

                        'read the fileGrouptDescriptor from the stream
                        theStream.Read(fileGroupDescriptor, 0, 512)

                        'used to build the filename from the FileGroupDescriptor block
                        Dim fileName As System.Text.StringBuilder = New System.Text.StringBuilder("")

                        'this trick gets the filename of the passed attached file
                        ' it could potentially open the door to an executable masquerading as a
                        ' txt file, doc file or other but you could parse the filename from here and
                        ' check for an exe extension if you wished...
                        Dim charIndex As Integer = 76
                        ' Reads the file name one byte per character from a fixed offset in the
                        ' descriptor block, stopping at the first zero byte.
                        While fileGroupDescriptor(charIndex) <> 0
                            fileName.Append(Convert.ToChar(fileGroupDescriptor(charIndex)))
                            charIndex += 1
                        End While
                        theStream.Close()
                        Dim ext As String = Path.GetExtension(fileName.ToString)
                        Dim fPath As String = gFiles.CreateTempDirTempFile(ext, fileName.ToString)
                        ' The file bytes come from the matching "FileContents" entry, which is
                        ' read into memory as a whole and then written to a temp path under the
                        ' recovered name.
                        Dim theStream2 As MemoryStream = Clipboard.GetData("FileContents")

                        Dim fileBytes(CType(theStream2.Length - 1, Integer)) As Byte
                        theStream2.Position = 0

                        theStream2.Read(fileBytes, 0, CType(theStream2.Length, Integer))
                        Dim fs As FileStream = New FileStream(fPath, FileMode.Create)
                        fs.Write(fileBytes, 0, fileBytes.Length)
                        fs.Close()
                        If File.Exists(fPath) Then
                            ' The description is the recovered name without extension, taken from
                            ' the temp path.
                            Dim filedescr As String = Path.GetFileNameWithoutExtension(fPath)
                            Dim newKeyID As String = AddAttachmentFromSourceTable(fPath, filedescr, srcKey, srcTbl, "Clipboard", "Pasted from Email " & Date.Today.ToShortDateString)
                            If newKeyID.Length > 0 Then
                                If openRecord = True And _pastedTextAttachKey.Length > 0 Then
                                    LoadNavigator(True, True, 0, "", "", True, True) 'get current table in View
                                Else
                                    Beep()
                                End If
                            End If
                        End If
                    Else
                        Dim newKeyID As String = ""
                        Dim curData As IDataObject = Clipboard.GetDataObject()
                        If Not curData Is Nothing Then
                            If curData.GetDataPresent(DataFormats.FileDrop) Then
                                ' Each copied path is attached directly from where it sits.
                                ' newKeyID keeps the key of the first file that saved, and that
                                ' key decides whether the navigator is reloaded.
                                For Each aFile As String In curData.GetData(DataFormats.FileDrop)
                                    Dim filedescr As String = Path.GetFileNameWithoutExtension(aFile)
                                    Dim nKID As String = AddAttachmentFromSourceTable(aFile, filedescr, srcKey, srcTbl, "Clipboard", "File Copied " & Date.Today.ToShortDateString)
                                    If nKID.Length > 0 Then
                                        If _pastedTextAttachKey.Length > 0 Then
                                            If newKeyID.Length = 0 Then newKeyID = _pastedTextAttachKey
                                        End If
                                    End If
                                Next
                                If openRecord = True And newKeyID.Length > 0 Then

                                    LoadNavigator(True, True, 0, "", "", True, True) 'get current table in View
                                Else
                                    Beep()
                                End If
                            End If
                        End If

                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the row by key and sends it to DetachFileFromUI, so the flags work the same way as the
    ''' form buttons. An empty key or a missing row does nothing.
    ''' </summary>
    Friend Sub EditFileAttachmentByKey(ByVal recordKeyID As String, ByVal openFile As Boolean, ByVal printFile As Boolean)
        'this code looks up the file value by recordKeyID. Then it opens this file in a form
        'so that the file can be changed and the form can be reloaded.
        Try
            If recordKeyID.Length > 0 Then
                Dim aRow As DataRow = ReadDataRow(recordKeyID)
                If Not aRow Is Nothing Then
                    DetachFileFromUI(aRow, openFile, printFile)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub

    'dynamic functions below
    Friend Function DetachFileFromUI(ByRef dRow As DataRow, openFile As Boolean, printFile As Boolean, Optional showPrompts As Boolean = True, Optional useCurrentFileName As Boolean = False) As String
        ' Returns the full path written, or "" when nothing was written or the save was cancelled.
        Dim detachFullPath As String = ""
        Dim savePath As String = "" 'use either dialog result or savePath (if supplied and showOpenDialog=False) to save all files not being opened or printed
        Try
            'this function extracts a file from the attachment column and writes it out or opens it in its associated application.
            Dim attachment As Object = dRow("Attachment")
            If Not attachment Is Nothing Then
                Dim saveDir As String = ""
                Dim justSave As Boolean = False
                ' When the row is only being saved, the target folder is fixed here. For opening
                ' and printing, saveDir stays empty and DetachAttachment picks a temp location.
                If Not openFile And Not printFile Then justSave = True
                Dim fName As String = dRow("File_Name").ToString 'includes file extension
                Dim ext As String = Path.GetExtension(fName)
                If justSave Then
                    ' With useCurrentFileName, the stored name is kept inside a new temp folder
                    ' and no dialog is shown.
                    If useCurrentFileName Then
                        Dim fPath As String = gFiles.CreateTempDirectoryFolder()
                        If Not Directory.Exists(fPath) Then Directory.CreateDirectory(fPath)
                        savePath = fPath & fName
                    Else
                        savePath = gDialogs.ShowSaveDialog("Save File As...", "*" & ext, fName)
                    End If
                    If savePath.Length > 0 Then
                        ' Adds the stored extension back when the user typed a name without it.
                        ' For example, "notes" becomes "notes.txt" for a stored "a.txt".
                        If Not savePath.EndsWith(ext) Then savePath &= ext
                        saveDir = Path.GetDirectoryName(savePath)
                        saveDir = CheckSeparator(saveDir)
                        fName = Path.GetFileName(savePath)
                    End If
                    ' A cancelled dialog leaves saveDir empty, and the method stops before
                    ' anything is written.
                    If saveDir.Length = 0 Then Return detachFullPath
                End If
                Dim keyID As String = dRow(_keyFld).ToString
                Dim isCompressed As String = dRow("Is_Compressed").ToString()
                Dim sourceKeyID As String = dRow("SourceKeyID").ToString()
                ' Passes justSave as writeOutFileOnly together with saveDir. A save therefore
                ' lands in the chosen folder under the chosen name, without a second dialog.
                detachFullPath = DetachAttachment(attachment, keyID, fName, isCompressed = "Yes", openFile, printFile, justSave, saveDir, True, True, sourceKeyID)
                If detachFullPath.Length > 0 Then
                    If saveDir.Length > 0 Then
                        If showPrompts Then MessageBox.Show(fName & " has been saved to " & saveDir & ".", "File Detached")
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, showPrompts)
        End Try
        Return detachFullPath
    End Function

    ''' <summary>
    ''' Opens the record the attachment came from, but only when both SourceTable and SourceKeyID
    ''' are filled in.
    ''' </summary>
    Private Sub OpenAttachmentSourceRecord(ByRef dRow As DataRow)
        Try
            Dim sTable As String = dRow("SourceTable").ToString
            Dim sKey As String = dRow("SourceKeyID").ToString
            If sTable.Length > 0 And sKey.Length > 0 Then
                gBase.OpenNextPage(sTable, sKey, False)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the key of the first non-deleted row whose File_Description matches exactly, or ""
    ''' when none does. Quotes are doubled so the description can contain apostrophes.
    ''' </summary>
    Friend Function AttachmentKeyByDescription(fileDescription As String) As String
        Dim attachmentKeyID As String = ""
        Try
            Dim fltr As String = "File_Description = '" & fileDescription.Replace("'", "''") & "' AND IsDeleted = 'No'"
            Dim attTbl As DataTable = ReadTableData(True, 0, fltr, "")
            If Not attTbl Is Nothing Then
                If attTbl.Rows.Count > 0 Then attachmentKeyID = attTbl.Rows(0)(_keyFld).ToString
                attTbl = Nothing
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
        Return attachmentKeyID
    End Function

    ''' <summary>
    ''' The filter text is used as given and is not escaped. The first row in the default sort order
    ''' wins.
    ''' </summary>
    Friend Function AttachmentKeyByFilter(filterText As String) As String
        Dim attachmentKeyID As String = ""
        Try
            Dim attTbl As DataTable = ReadTableData(False, 0, filterText, _defSort)
            If Not attTbl Is Nothing Then
                If attTbl.Rows.Count > 0 Then attachmentKeyID = attTbl.Rows(0)(_keyFld).ToString
                attTbl = Nothing
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
        Return attachmentKeyID
    End Function

    ''' <summary>
    ''' Opens the form page if needed, then loads the navigator filtered to this one key.
    ''' </summary>
    Friend Sub AttachmentsOpenByKey(attachKeyID As String)
        Dim filt As String = ""
        Try
            If attachKeyID.Length > 0 Then
                filt = FLD_KEYID & " = '" & attachKeyID.Replace("'", "''") & "'"
                If _fEdit Is Nothing Then OpenFormPage()
                LoadNavigator(True, True, 0, filt, "", False, True)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Stores the source context before opening, so rows added or pasted while the form is open are
    ''' linked to this record. The filter shows rows tied to the record either as their source or as
    ''' their parent.
    ''' </summary>
    Friend Sub AttachmentsShowByParentKey(sourceKeyValue As String, sourceTable As String)
        Dim filt As String = ""
        Try
            If sourceKeyValue.Length > 0 And sourceTable.Length > 0 Then
                _srcKeyID = sourceKeyValue
                _srcTable = sourceTable
                Dim keyVal As String = sourceKeyValue.Replace("'", "''")
                Dim tblVal As String = sourceTable.Replace("'", "''")
                filt = "( SourceKeyID = '" & keyVal & "' AND SourceTable = '" & tblVal & "' ) OR ( Parent_KeyID = '" & keyVal & "' AND Parent_Table = '" & tblVal & "' )"
            End If
            ' The form only opens when no dialog exists yet. If it is already open, only the
            ' stored context changes and the filter is not applied.
            If _dlg Is Nothing Then OpenFormPage(filt)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Matches on SourceKeyID alone, across every source table, and leaves out deleted rows. It
    ''' returns Nothing when reading fails.
    ''' </summary>
    Friend Function ReadAttachmentsByParentKey(sourceKeyValue As String, Optional excludeImageFiles As Boolean = False) As DataTable
        Dim attTbl As DataTable = Nothing
        Try
            Dim filt As String = "SourceKeyID = '" & sourceKeyValue.Replace("'", "''") & "' AND IsDeleted = 'No'"
            If excludeImageFiles Then filt &= " AND Is_Image = 'No'"
            attTbl = ReadTableData(False, 0, filt, _defSort)
        Catch ex As Exception
            gLogs.WriteToLog(ex, False)
        End Try
        Return attTbl
    End Function

    ''' <summary>
    ''' Detaches each .xlsm attachment of the record to a temp file and reads the range named
    ''' "DataTransfer" from it. Non-empty values are joined with "; ", so "A" and "B" give "A; B".
    ''' </summary>
    Friend Function ReadRangeValueParentKey(sourceKeyValue As String, rangeName As String) As String
        Dim rtrn As String = ""
        Try
            Dim attTbl As DataTable = ReadAttachmentsByParentKey(sourceKeyValue, True)
            If Not attTbl Is Nothing Then
                If attTbl.Rows.Count > 0 Then
                    For Each aRow As DataRow In attTbl.Rows
                        Dim fName As String = aRow("File_Name").ToString
                        If fName.ToLower.Contains(".xlsm") Then
                            Dim tmp As String = DetachAttachmentFromDataRow(aRow, False, False, True)
                            If tmp.Length > 0 Then
                                If File.Exists(tmp) Then
                                    Dim val As String = gMSExcel.ReadRangeValue(tmp, "DataTransfer")
                                    If val.Length > 0 Then
                                        If rtrn.Length > 0 Then
                                            rtrn &= "; " & val
                                        Else
                                            rtrn = val
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next
                End If
                attTbl = Nothing
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False)
            rtrn = ""
        End Try
        Return rtrn
    End Function

    Friend Function ReadAttachmentsBySourceTable(sourceTableName As String, Optional excludeImageFiles As Boolean = False) As DataTable
        Dim attTbl As DataTable = Nothing
        Try
            Dim filt As String = "SourceTable = '" & sourceTableName.Replace("'", "''") & "' AND IsDeleted = 'No'"
            If excludeImageFiles Then filt &= " AND Is_Image = 'No'"
            attTbl = ReadTableData(False, 0, filt, _defSort)
        Catch ex As Exception
            gLogs.WriteToLog(ex, False)
        End Try
        Return attTbl
    End Function

    ''' <summary>
    ''' Each id is passed to DeleteRecord as the record key. The result counts the deletes that
    ''' reported success, and empty ids are skipped.
    ''' </summary>
    Friend Function DeleteAttachmentsByParentIDs(idList As ArrayList, doHardDelete As Boolean) As Integer
        Dim rtrn As Integer = 0
        Try
            For Each parID As String In idList
                If parID.Length > 0 Then
                    If DeleteRecord(parID, False, False, False, "", True) Then rtrn += 1
                End If
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, False)
        End Try
        Return rtrn
    End Function

    Friend Function DeleteAttachmentByKey(attKeyID As String, promptUser As Boolean) As Boolean
        Dim rtrn As Boolean = False
        Try
            rtrn = DeleteRecord(attKeyID, promptUser,,,, True)
        Catch ex As Exception
            rtrn = False
            gLogs.WriteToLog(ex, False)
        End Try
        Return rtrn
    End Function

    ''' <summary>
    ''' Appends, without clearing, the File_Description and key of each active row for the given
    ''' source into two parallel lists in default sort order. It returns True only when at least one
    ''' row was found.
    ''' </summary>
    Friend Function AttachmentsReadNames(ByRef nameList As ArrayList, ByRef idList As ArrayList, sourceKeyID As String, sourceTable As String, connString As String) As Boolean
        Dim isOK As Boolean = False
        Dim i As Integer = 0
        Try
            Dim filt As String = "SourceKeyID = '" & sourceKeyID.Replace("'", "''") & "' AND SourceTable = '" & sourceTable.Replace("'", "''") & "' AND " & FILTER_ACTIVE
            Dim attTbl As DataTable = ReadTableData(False, 0, filt, _defSort)
            If Not attTbl Is Nothing Then
                If attTbl.Rows.Count > 0 Then
                    For i = 0 To attTbl.Rows.Count - 1
                        nameList.Add(attTbl.Rows(i)("File_Description").ToString)
                        idList.Add(attTbl.Rows(i)(_keyFld).ToString)
                    Next
                    isOK = True
                End If
                attTbl = Nothing
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
            isOK = False
        End Try
        Return isOK
    End Function

    Friend Function ReadAttachmentByKeyID(keyIDValue As String) As DataRow
        Dim currentRow As DataRow = Nothing
        Try
            currentRow = ReadDataRow(keyIDValue)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
            currentRow = Nothing
        End Try
        Return currentRow
    End Function

    ''' <summary>
    ''' Turns each email row from gMSOutlook.CreateDataTableFromOutlook into attachment rows. Files
    ''' are filtered by the document option in preferences. An email that ends up with no file
    ''' attachment gets a text file of its body instead. The final message reports the total count.
    ''' </summary>
    Friend Sub AddAttachmentsFromOutlook(sourceKeyID As String, sourceTable As String, Optional fileCategory As String = "", Optional showMessages As Boolean = True)
        Dim emailTbl As DataTable = Nothing
        Dim opt As String = gPrefs.PrefOutlookDocumentOpt
        Dim sz As Long = gPrefs.PrefOutlookDocumentsize
        Dim isImg As String = ""
        Dim attInc As Integer = 0
        Dim attCount As Integer = 0
        Dim emailCount As Integer = 0
        Try
            ' The size preference is multiplied by 1024. A setting of 500 becomes a 512,000-byte
            ' limit.
            sz = sz * 1024
            emailTbl = gMSOutlook.CreateDataTableFromOutlook(True, False, False, False) 'this passes the options "attach All files" from preferences windows (True) or create and attach PDF file (False)
            If emailTbl.Rows.Count = 0 Then
                If showMessages Then MessageBox.Show("Please select at least ONE email message in Outlook.", "No Emails Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            For emailCount = 0 To emailTbl.Rows.Count - 1
                Dim senderName As String = emailTbl.Rows(emailCount)("Sender_Name").ToString
                Dim sender As String = emailTbl.Rows(emailCount)("Sender_Email_Address").ToString
                Dim subject As String = emailTbl.Rows(emailCount)("Subject_Text").ToString
                Dim rcvDate As String = emailTbl.Rows(emailCount)("Received_Date").ToString
                Dim msgBody As String = emailTbl.Rows(emailCount)("Email_Message").ToString
                Dim attFiles As String = emailTbl.Rows(emailCount)("Attached_Files").ToString
                Dim emailText As String = ""
                ' Builds a header such as "MESSAGE FROM S (A) ON D." from the sender name S,
                ' address A and date D. Without a sender name it becomes "MESSAGE SENT ON D FROM
                ' A.".
                If senderName.Length > 0 Then
                    emailText = "MESSAGE FROM " & senderName
                    If sender.Length > 0 Then emailText &= " (" & sender & ")"
                    If rcvDate.Length > 0 Then emailText &= " ON " & rcvDate & "."
                Else
                    If rcvDate.Length > 0 Then
                        emailText = "MESSAGE SENT ON " & rcvDate
                        If sender.Length > 0 Then
                            emailText &= " FROM " & sender & "."
                        Else
                            emailText &= "."
                        End If
                    End If
                End If
                ' A subject over 100 characters is moved into the details text and replaced by a
                ' short "MESSAGE FROM ..." subject, because the subject becomes the file
                ' description.
                If subject.Length > 100 Then
                    'this cannot go into file name - too long
                    emailText &= vbCrLf & "SUBJECT: " & subject
                    If senderName.Length > 0 Then
                        subject = "MESSAGE FROM " & senderName
                    Else
                        If sender.Length > 0 Then
                            subject = "MESSAGE FROM " & sender
                        Else
                            subject = "MESSAGE"
                        End If
                    End If
                End If
                If msgBody.Length > 0 Then emailText &= vbCrLf & vbCrLf & msgBody
                attCount = 0
                'attach files per options selected by user in preferences window
                If attFiles.Length > 0 Then
                    ' The file list is pipe-delimited. Each name is first listed in the details
                    ' text, then the full paths are attached in a second pass.
                    Dim atts() As String = attFiles.Split("|")
                    emailText &= vbCrLf & vbCrLf
                    For Each att As String In atts
                        att = Path.GetFileName(att)
                        emailText &= att & vbCrLf
                    Next
                    For Each attFile As String In atts
                        If attFile.Length > 0 Then
                            If File.Exists(attFile) Then
                                Dim attachFile As Boolean = True
                                Select Case opt
                                    Case "1" 'only attach PDF file (will not attach the email file)
                                        attachFile = False
                                    ' Option "2" skips only image files smaller than the limit.
                                    ' Images at or over the limit and all non-image files are
                                    ' still attached.
                                    Case "2" 'only attach images over specified limit
                                        isImg = gFiles.FileIsImageFile(attFile)
                                        If isImg = "Yes" Then
                                            Dim sz1 As Long = gFiles.FileSize(attFile)
                                            If sz1 < sz Then attachFile = False
                                        End If
                                    Case Else 'attach all files
                                        attachFile = True
                                End Select
                                If attachFile Then
                                    Dim retStr As String = AddAttachmentFromSourceTable(attFile, subject, sourceKeyID, sourceTable, "Outlook Attachment", emailText)
                                    If retStr.Length > 0 Then
                                        attInc += 1
                                        attCount += 1
                                    End If
                                End If
                            End If
                        End If
                    Next
                    atts = Nothing
                Else
                    attCount = 0
                End If
                ' Reached both for emails with no files and for emails whose files were all
                ' skipped by the option, so every email leaves at least one row.
                If attCount = 0 Then
                    'create a text file Attachment
                    Dim fltrName As String = "Message"
                    If subject.Length > 0 Then fltrName = gText.CleanupFileName(fltrName)
                    Dim filePath As String = gFiles.CreateTempDirTempFile(".txt", fltrName)
                    File.WriteAllText(filePath, msgBody)
                    If File.Exists(filePath) Then
                        Dim newKeyID As String = AddAttachmentFromSourceTable(filePath, subject, sourceKeyID, sourceTable, "Outlook Message", emailText)
                        If newKeyID.Length > 0 Then
                            attInc += 1
                        End If
                    End If
                End If
            Next
            If showMessages Then
                MessageBox.Show(attInc.ToString & " Attachments were added to this record.", "Attachments Added from Outlook", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                Beep()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessages)
        Finally
            emailTbl = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Saves through SaveDataRow without prompting and treats any result above -1 as success.
    ''' Exceptions return False without being logged.
    ''' </summary>
    Friend Function AddEditAttachmentRow(ByRef attRow As DataRow, isNewRecord As Boolean) As Boolean
        Dim rtrn As Boolean = False
        Try
            If Not attRow Is Nothing Then
                rtrn = SaveDataRow(attRow, isNewRecord, False, True) > -1
            End If
        Catch ex As Exception
            rtrn = False
        End Try
        Return rtrn
    End Function

    ''' <summary>
    ''' Builds and saves a complete attachment row from a file on disk and returns its new key, or
    ''' "" if reading or saving failed. It needs the _newTbl that InitializeDesign creates.
    ''' </summary>
    Friend Function AddAttachmentFromSourceTable(filePath As String, fileDescription As String, sourceKeyID As String, sourceTable As String, Optional fileCategory As String = "", Optional fileDetails As String = "", Optional parentTable As String = "", Optional parentKeyID As String = "") As String
        Dim attachKeyID As String = ""
        Try
            ' These placeholder texts are used when the caller passes no category or details.
            If fileCategory.Length = 0 Then fileCategory = "Please Update"
            If fileDetails.Length = 0 Then fileDetails = "Enter additional info here"
            Dim newRow As DataRow = _newTbl.NewRow
            If Not newRow Is Nothing Then gBase.DefaultValuesApplyToRow(newRow, _defaultValues, _fldNames, _fldTypes, _fldCalcs, _tableName)
            Dim fAttach As Object = Nothing
            Dim compressFile As Boolean = False
            Dim fileSize As Integer = 0
            ' filePath is passed by reference. An empty path makes ReadFileAsByteArray show an
            ' open dialog, and the chosen path then flows into File_Name below.
            If ReadFileAsByteArray(fAttach, filePath, compressFile, fileSize) Then
                newRow("Attachment") = fAttach
                Dim fc As String = ""
                If Not newRow("File_Category") Is Nothing Then fc = newRow("File_Category").ToString
                ' A category filled in by the default values is kept. The fileCategory argument is
                ' only used when the defaults left it blank.
                If fc.Length = 0 Then newRow("File_Category") = fileCategory
                If fileDescription.Length = 0 Then fileDescription = Path.GetFileNameWithoutExtension(filePath)
                newRow("File_Name") = Path.GetFileName(filePath)
                newRow("File_Description") = fileDescription
                newRow("File_Details") = fileDetails
                newRow("File_Size") = fileSize
                Dim cmp As String = "No"
                If compressFile Then cmp = "Yes"
                newRow("Is_Compressed") = cmp
                newRow("SourceTable") = sourceTable
                newRow("SourceKeyID") = sourceKeyID
                ' When no parent is given, the parent table comes from the source table's design,
                ' and ParentKeyAndName is called for that table to fill the parent key.
                If parentTable.Length = 0 Then
                    parentTable = gApp.ParentTableByTableName(sourceTable)
                    If parentTable.Length > 0 Then
                        Dim parentRowName As String = ""
                        gBase.ParentKeyAndName(parentKeyID, parentRowName, parentTable)
                    End If
                End If
                newRow("Parent_Table") = parentTable
                newRow("Parent_KeyID") = parentKeyID
                'this adds a new record. The user then goes into the form to add another record to the table and updates are made
                Dim keyID As Integer = SaveDataRow(newRow, True, False, True)
                ' Only a result above zero counts as a save here. The key is read back from newRow
                ' and recorded in _pastedTextAttachKey for PasteFromClipboard.
                If keyID > 0 Then
                    _pastedTextAttachKey = newRow(_keyFld).ToString
                    attachKeyID = _pastedTextAttachKey
                End If
            End If
            newRow = Nothing
            fAttach = Nothing
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
            attachKeyID = ""
        End Try
        Return attachKeyID
    End Function

    ''' <summary>
    ''' Unlike AddAttachmentFromSourceTable, a SaveDataRow result of zero still counts as success
    ''' here.
    ''' </summary>
    Friend Function SaveAttachmentRow(ByRef attRow As DataRow, Optional isNewRecord As Boolean = False, Optional promptUser As Boolean = False) As Boolean
        Dim isOK As Boolean = False
        Try
            Dim keyID As Integer = SaveDataRow(attRow, isNewRecord, promptUser, True)
            isOK = keyID >= 0
        Catch ex As Exception
            isOK = False
            gLogs.WriteToLog(ex, True)
        End Try
        Return isOK
    End Function

    ''' <summary>
    ''' Reads the non-deleted rows of the old source key and gives each one a new unique key and the
    ''' new source key. The table is replaced only when newSourceTable is given. The parent fields
    ''' are cleared, and each row is saved with isNewRecord False. It returns how many saves
    ''' returned above zero.
    ''' </summary>
    Friend Function CopyAttachmentsToNewParent(oldParentKey As String, newParentKey As String, Optional newSourceTable As String = "") As Integer
        Dim attachCount As Integer = 0
        Dim newKeyID As String
        Dim newKeyVal As Integer = 0
        Try
            Dim attTbl As DataTable = ReadAttachmentsByParentKey(oldParentKey)
            If Not attTbl Is Nothing Then
                If attTbl.Rows.Count > 0 Then
                    For Each popRow As DataRow In attTbl.Rows
                        popRow.BeginEdit()
                        newKeyID = CreateUniqueID()
                        popRow(_keyFld) = newKeyID
                        popRow("SourceKeyID") = newParentKey
                        If newSourceTable.Length > 0 Then popRow("SourceTable") = newSourceTable
                        popRow("Parent_Table") = ""
                        popRow("Parent_KeyID") = ""
                        popRow.EndEdit()
                        newKeyVal = SaveDataRow(popRow, False, False, True)
                        If newKeyVal > 0 Then attachCount += 1
                    Next
                End If
                attTbl = Nothing
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
            attachCount = 0
        End Try
        Return attachCount
    End Function

    ''' <summary>
    ''' Extracts searchable text from non-image attachments by extension: plain read for .txt,
    ''' gMSWord for documents and PDFs, and a cell walk for spreadsheets. Any other type, or any
    ''' failure, returns "".
    ''' </summary>
    Friend Function ReadTextFromAttachment(ByRef dRow As DataRow, Optional textToFind As String = "") As String
        Dim rtrn As String = ""
        Dim tmp As String = ""
        Dim i As Integer = 0
        Try
            If Not dRow Is Nothing Then
                tmp = dRow("File_Name").ToString
                If dRow("Is_Image").ToString = "No" And tmp.Length > 0 Then
                    If tmp.Length > 0 Then
                        Dim ext As String = Path.GetExtension(dRow("File_Name").ToString)
                        ext = ext.ToLower
                        Select Case ext
                            Case ".txt"
                                'reads the attachment from the database, puts a copy in a temp sub-directory and returns the file name
                                tmp = DetachAttachmentFromDataRow(dRow, False, False, True)
                                If tmp.Length > 0 Then rtrn = File.ReadAllText(tmp)
                            Case ".doc", ".docx", ".rtf", ".pdf"
                                tmp = DetachAttachmentFromDataRow(dRow, False, False, True)
                                'get text from document. Specify textToFind as "" to get whole document.
                                If tmp.Length > 0 Then
                                    rtrn = gMSWord.ReadTextFromDocument(tmp, textToFind, 10, 35)
                                End If
                            Case ".xls", ".xlsx", ".xlsm"
                                tmp = DetachAttachmentFromDataRow(dRow, False, False, True)
                                'get text from document. Specify textToFind as "" to get whole document.
                                If tmp.Length > 0 Then
                                    ' The spreadsheet file is read as a table. Each row
                                    ' contributes its cells whose lowercased text contains
                                    ' textToFind, and an empty textToFind keeps every cell.
                                    Dim excelTbl As DataTable = gData.ReadDataTable(tmp, "", "")
                                    If Not excelTbl Is Nothing Then
                                        If excelTbl.Rows.Count > 0 Then
                                            For Each excelRow As DataRow In excelTbl.Rows
                                                For Each col As DataColumn In excelTbl.Columns
                                                    If Not excelRow(col.ColumnName) Is Nothing Then
                                                        Dim tmp2 As String = excelRow(col.ColumnName).ToString
                                                        If tmp2.ToLower.Contains(textToFind) Then
                                                            rtrn &= tmp2 & "|"
                                                        Else
                                                            rtrn &= "|"
                                                        End If
                                                    Else
                                                        rtrn &= "|"
                                                    End If
                                                Next
                                                ' The replacements run on the whole text built so
                                                ' far, not just the current row. A row with cells
                                                ' "A", "" and "B" builds "A||B|", which collapses to
                                                ' "A|B|" and then becomes "A B" plus a line break.
                                                rtrn = rtrn.Replace("||", "|")
                                                rtrn = rtrn.Replace("||", "|")
                                                rtrn = rtrn.Replace("|", " ").Trim
                                                rtrn &= vbCrLf
                                            Next
                                            excelTbl = Nothing
                                        End If
                                    End If
                                End If
                        End Select 'extension
                    End If
                End If
            End If
        Catch ex As Exception
            rtrn = ""
            gLogs.WriteToLog(ex, True)
        End Try
        Return rtrn
    End Function

    ''' <summary>
    ''' Offers to save tracked open files whose last-write time text differs from the recorded text.
    ''' Whatever the answer, all four tracking lists are cleared afterwards, so files left unsaved
    ''' stop being tracked. It returns False only when an exception occurs.
    ''' </summary>
    Friend Function CheckForOpenAttachments(Optional showMessage As Boolean = True, Optional altMessage As String = "", Optional removeFromListIfNotSaved As Boolean = False) As Boolean
        Dim isOK As Boolean = True
        Dim i As Integer = 0
        Try
            If altMessage.Length = 0 Then altMessage = "There are one or more Attachments that have been opened and have not been re-attached.  Do you want to save them before closing?"
            If Not _openFiles Is Nothing Then
                For i = 0 To _openFiles.Count - 1
                    Dim fullName As String = _openFiles(i).ToString
                    If fullName.Length > 0 Then
                        Dim fInfo As New IO.FileInfo(fullName)
                        If Not fInfo.LastWriteTime.ToString = _openFileLastEdit(i).ToString Then
                            'selected file has been modified. Reattach the attachment to the record
                            If showMessage Then
                                If MessageBox.Show(altMessage, "Save Attachments?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                    ReattachOpenFiles()
                                    ' A Yes reattaches every tracked file at once, so the loop
                                    ' stops here. After a No the loop keeps going and may ask
                                    ' again for the next changed file.
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                Next
                _openFiles.Clear()
                _openFileKeys.Clear()
                _openFileSrcKey.Clear()
                _openFileLastEdit.Clear()
            End If
        Catch ex As Exception
            isOK = False
            gLogs.WriteToLog(ex, False)
        End Try
        Return isOK
    End Function

    ''' <summary>
    ''' Reattaches the tracked copies of every attachment whose SourceKeyID matches. The count
    ''' includes each key that is no longer in the open list afterwards, which covers keys just
    ''' saved and keys that were never open. It returns -1 on an exception.
    ''' </summary>
    Friend Function ReattachAttachmentByParentKey(parentKeyID As String, Optional removeFromListIfNotSaved As Boolean = False, Optional compareDateTime As Boolean = True) As Integer
        Dim retNo As Integer = 0
        Try
            If parentKeyID.Length > 0 Then
                Dim parList As ArrayList = ReadFieldList(_keyFld, "SourceKeyID = '" & parentKeyID.Replace("'", "''") & "'")
                If Not parList Is Nothing Then
                    For Each parRecordKeyID As String In parList
                        ReattachOpenFiles(parRecordKeyID)
                        If Not _openFileKeys.Contains(parRecordKeyID) Then retNo += 1
                    Next
                    parList = Nothing
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False)
            retNo = -1
        End Try
        Return retNo
    End Function

    ''' <summary>
    ''' Passes straight to ReattachOpenFiles for one key, logging any exception without showing it.
    ''' </summary>
    Friend Sub ReattachAttachmentByKeyID(recordKeyID As String, Optional removeFromListIfNotSaved As Boolean = False, Optional compareDateTime As Boolean = True)
        Try
            ReattachOpenFiles(recordKeyID, removeFromListIfNotSaved, compareDateTime)
        Catch ex As Exception
            gLogs.WriteToLog(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Writes tracked open copies back into their rows. With a key it handles only that entry.
    ''' Without one it handles every entry whose file exists and has not aged since it was opened.
    ''' Saved entries are blanked rather than removed, so the four lists keep their shared indexes.
    ''' </summary>
    Private Sub ReattachOpenFiles(Optional ByVal reattachThisKeyIDOnly As String = "", Optional removeFromListIfNotSaved As Boolean = False, Optional compareDateTime As Boolean = True)
        Dim cnt As Integer = 0
        Dim i As Integer = 0
        Dim fi As IO.FileInfo

        Try
            If reattachThisKeyIDOnly.Length > 0 Then
                ' An untracked key ends the call before the tidy-up below, so the lists are left
                ' exactly as they were.
                If Not _openFileKeys.Contains(reattachThisKeyIDOnly) Then
                    Exit Sub
                End If
            End If
            For i = 0 To _openFileKeys.Count - 1
                Dim keyID As String = _openFileKeys(i).ToString
                If keyID.Length > 0 Then
                    Dim reattach As Boolean = True
                    If reattachThisKeyIDOnly.Length > 0 Then reattach = reattachThisKeyIDOnly = keyID
                    If reattach Then
                        Dim fPath As String = _openFiles(i).ToString
                        If fPath.Length > 0 Then
                            If IO.File.Exists(fPath) Then
                                fi = New IO.FileInfo(fPath)
                                Dim reattachFile As Boolean = True
                                ' The comparison uses >=, so a file whose write time equals the
                                ' recorded one is also written back. Passing compareDateTime False
                                ' skips the check.
                                If compareDateTime Then reattachFile = fi.LastWriteTime >= Date.Parse(_openFileLastEdit(i).ToString)
                                If reattachFile Then
                                    'selected file has been modified. Reattach the attachment to the record
                                    Dim popRow As DataRow = ReadDataRow(keyID, , , True)
                                    If Not popRow Is Nothing Then
                                        ' A copy of the row as read is kept in _origRow before the
                                        ' attachment fields are overwritten.
                                        _origRow = popRow.Table.NewRow
                                        _origRow.ItemArray = popRow.ItemArray

                                        Dim fAttach As Object = Nothing
                                        Dim compressFile As Boolean = False
                                        Dim fileSize As Integer = 0
                                        If ReadFileAsByteArray(fAttach, fPath, compressFile, fileSize) Then
                                            popRow("Attachment") = fAttach
                                            popRow("File_Name") = Path.GetFileName(fPath)
                                            popRow("File_Size") = fileSize
                                            Dim cmp As String = "No"
                                            If compressFile Then cmp = "Yes"
                                            popRow("Is_Compressed") = cmp
                                            Dim rec As Integer = SaveDataRow(popRow, False, False, True)
                                            If rec > 0 Then
                                                ' Only a save above zero blanks the entry. A failed
                                                ' save leaves it tracked for a later try.
                                                _openFileKeys(i) = ""
                                                _openFiles(i) = ""
                                                _openFileLastEdit(i) = ""
                                                _openFileSrcKey(i) = ""
                                            End If

                                            If reattachThisKeyIDOnly.Length > 0 Then Exit For
                                        End If
                                    End If
                                Else
                                    ' With removeFromListIfNotSaved, a copy older than its
                                    ' recorded time is dropped from tracking instead of being
                                    ' kept.
                                    If removeFromListIfNotSaved Then
                                        _openFileKeys(i) = ""
                                        _openFiles(i) = ""
                                        _openFileLastEdit(i) = ""
                                        _openFileSrcKey(i) = ""
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' Once every path is blank, all four lists are cleared so new entries start again at
            ' index zero.
            Dim addOK As Boolean = False
            For i = 0 To _openFiles.Count - 1
                If _openFiles(i).ToString.Length > 0 Then
                    addOK = True
                    Exit For
                End If
            Next
            If Not addOK Then
                _openFiles.Clear()
                _openFileKeys.Clear()
                _openFileLastEdit.Clear()
                _openFileSrcKey.Clear()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try

    End Sub

    ''' <summary>
    ''' Returns the file's bytes through attachAry. It prefers a zipped copy and sets compressFile
    ''' to show which form was stored. An empty fileName opens a dialog, and the chosen path is
    ''' handed back to the caller.
    ''' </summary>
    Friend Function ReadFileAsByteArray(ByRef attachAry As Object, ByRef fileName As String, ByRef compressFile As Boolean, ByRef fileSize As Integer) As Boolean
        Dim isOK As Boolean = False
        Dim ary() As Byte = Nothing
        Try
            If fileName.Length = 0 Then fileName = gDialogs.ShowOpenDialog("Select File To Attach", "*.*") 'this shows an open dialog to let the user choose file.
            If fileName.Length > 0 Then 'if the user chose a file, then add it to the attachment
                Dim tempFile As String = gFiles.CreateTempDirTempFile(".zip", fileName)
                ' If zipping fails, the raw file bytes are stored instead, so a file can always be
                ' attached.
                If gFileZip.CompressFile(fileName, tempFile) Then
                    ary = File.ReadAllBytes(tempFile)
                    compressFile = True
                Else
                    ary = File.ReadAllBytes(fileName)
                    compressFile = False
                End If
            End If
            isOK = Not ary Is Nothing
            If isOK Then
                ' fileSize is the length of whichever byte array is stored, not the size of the
                ' original file.
                fileSize = ary.Length
                attachAry = ary
            End If
        Catch ex As Exception
            ary = Nothing
            isOK = False
            gLogs.WriteToLog(ex, False)
        Finally
            ary = Nothing
        End Try
        Return isOK
    End Function

    ''' <summary>
    ''' Writes a PDF for each Word, Excel or PDF attachment in attTbl into writeToFolder and returns
    ''' the paths created. Other types are skipped, and an exception returns Nothing. writeToFolder
    ''' is joined by plain concatenation, so it must end with a separator.
    ''' </summary>
    Friend Function DetachAttachmentsConvertToPDF(ByRef attTbl As DataTable, writeToFolder As String) As List(Of String)
        Dim pdfList As List(Of String) = Nothing
        Dim fName1 As String = ""
        Dim pad As Integer = 0
        Dim i As Integer = 0
        Try
            pdfList = New List(Of String)
            If Not attTbl Is Nothing Then
                If attTbl.Rows.Count > 0 Then
                    For i = 0 To attTbl.Rows.Count - 1
                        Dim attachFileName As String = attTbl.Rows(i)("File_Name").ToString
                        If attachFileName.Length > 0 Then
                            gWait.ShowProgressBar("Converting " & attachFileName & "...")
                            'write out original attachment to temp file
                            Dim tempDir As String = gFiles.CreateTempDirectoryFolder
                            ' Each attachment is detached into its own new temp folder, keeping
                            ' its stored name.
                            Dim tempFilePath As String = DetachAttachmentFromDataRow(attTbl.Rows(i), False, False, True, tempDir)
                            If tempFilePath.Length > 0 Then
                                If IO.File.Exists(tempFilePath) Then
                                    'create PDF file from temp file and return the new path
                                    'convert every file (doc, docx, xls, xlsx, pdf, txt) to PDF
                                    'dont add to list of files without converting
                                    Dim ext As String = Path.GetExtension(tempFilePath)
                                    ' The target name swaps the extension for ".pdf". If the name
                                    ' is taken, a three-digit counter is added: "Budget.xlsx"
                                    ' gives "Budget.pdf", then "Budget_001.pdf".
                                    Dim fName2 As String = attachFileName.Replace(ext, ".pdf")
                                    fName2 = writeToFolder & fName2
                                    fName1 = Path.GetFileNameWithoutExtension(fName2)
                                    pad = 0
                                    Do Until File.Exists(fName2) = False
                                        pad += 1
                                        fName2 = writeToFolder & fName1 & "_" & pad.ToString.PadLeft(3, "0") & ".pdf"
                                    Loop
                                    Select Case ext.ToLower
                                        Case ".doc", ".docx", ".docm"
                                            If gMSWord.PrintWordDocToPDF(tempFilePath, fName2) Then pdfList.Add(fName2)
                                        Case ".xls", ".xlsx", ".xlsm"
                                            ' Excel files are printed from the range named
                                            ' "Print_Area".
                                            If gMSExcel.PrintRangeToPDF(tempFilePath, fName2, "Print_Area", False) Then pdfList.Add(fName2)
                                        Case ".pdf"
                                            File.Copy(tempFilePath, fName2)
                                            If File.Exists(fName2) Then pdfList.Add(fName2)
                                        Case Else
                                            'do not convert
                                    End Select
                                End If
                            End If
                            gWait.ShowProgressBar("")
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            pdfList = Nothing
        Finally
            gWait.ShowProgressBar("")
        End Try
        Return pdfList
    End Function

    ''' <summary>
    ''' Unpacks a row's key, bytes, file name, compression flag and source key, then hands them to
    ''' DetachAttachment with messages turned off. A missing row, or an Attachment that is Nothing
    ''' or DBNull, returns "".
    ''' </summary>
    Friend Function DetachAttachmentFromDataRow(ByRef dRow As DataRow, openFile As Boolean, printFile As Boolean, Optional writeOutFileOnly As Boolean = False, Optional writeToFolder As String = "", Optional useActualFileName As Boolean = True) As String
        Dim detachFullPath As String = ""
        'this function extracts a file from the attachment column and writes it out or opens it in its associated application.
        Dim keyID As String = ""
        Dim attachObj As Object = Nothing
        Dim fName As String = ""
        Dim isCompressed As Boolean = False
        Dim sourceKeyID As String = ""
        Try
            If Not dRow Is Nothing Then
                If Not dRow("Attachment") Is Nothing Then
                    If Not dRow("Attachment") Is DBNull.Value Then
                        keyID = dRow("KeyID").ToString
                        attachObj = dRow("Attachment")
                        fName = dRow("File_Name").ToString
                        isCompressed = dRow("Is_Compressed").ToString = "Yes"
                        sourceKeyID = dRow("SourceKeyID").ToString
                        If Not attachObj Is Nothing Then detachFullPath = DetachAttachment(attachObj, keyID, fName, isCompressed, openFile, printFile, writeOutFileOnly, writeToFolder, useActualFileName, False, sourceKeyID)
                    End If
                End If
            End If
        Catch ex As Exception
            detachFullPath = ""
            gLogs.WriteToLog(ex, True)
        End Try
        Return detachFullPath
    End Function

    ''' <summary>
    ''' Writes stored bytes to disk and returns the path used, or "" after an exception. The byte
    ''' array must be the one ReadFileAsByteArray produced, with isCompressed matching how it was
    ''' stored. Opening a file also records it in the tracking lists so later edits can be
    ''' reattached.
    ''' </summary>
    Friend Function DetachAttachment(ByRef attObj As Object, keyID As String, fileName As String, isCompressed As Boolean, openFile As Boolean, printFile As Boolean, Optional writeOutFileOnly As Boolean = False, Optional writeToFolder As String = "", Optional useActualFileName As Boolean = True, Optional showMessages As Boolean = True, Optional sourceKeyID As String = "") As String
        Dim tempDir As String = gFiles.CreateTempDirTempFile(".zip")
        Dim fileExists As Boolean = False
        Dim attachData() As Byte = Nothing
        Dim readInc As Integer = 0
        Dim inc As Integer = 0
        Try
            If Not attObj Is Nothing Then
                ' With all three flags False, the user picks the destination in a save dialog that
                ' starts in the documents folder.
                If Not openFile And Not printFile And Not writeOutFileOnly Then
                    Dim fPath As String = gFiles.MyDocumentsFolder & fileName
                    Dim fExt As String = Path.GetExtension(fPath)
                    fileName = gDialogs.ShowSaveDialog("Save File As...", fExt, fPath, fileName)
                Else
                    If writeToFolder.Length = 0 Then
                        Dim fPath As String = gFiles.GetTempDirectory()
                        ' Without the actual file name, a random "a<number>" subfolder that does
                        ' not exist yet is created under the temp directory.
                        If Not useActualFileName Then
                            Dim rng As New Random
                            Dim fName1 As String = fPath
                            Dim randNo As Integer
                            While IO.Directory.Exists(fName1)
                                randNo = rng.Next(100, 99999)
                                fName1 = fPath & "a" & randNo.ToString & "\"
                            End While
                            fPath = fName1
                            If Not IO.Directory.Exists(fPath) Then IO.Directory.CreateDirectory(fPath)
                            rng = Nothing
                        End If
                        ' A further subfolder named from eight characters of a unique ID keeps
                        ' each detach apart, so the real file name can be used without clashing.
                        Dim tmp As String = CreateUniqueID.Substring(0, 8)
                        fPath &= tmp & "\"
                        If Not IO.Directory.Exists(fPath) Then IO.Directory.CreateDirectory(fPath)
                        fileName = fPath & fileName
                    Else
                        fileName = writeToFolder & fileName
                    End If
                    ' If this attachment is already tracked as open under the same name and that
                    ' copy still exists, the copy is reused and not rewritten, so edits the user
                    ' has not reattached are kept.
                    If Not _openFiles Is Nothing Then
                        Dim sName As String
                        For inc = 0 To _openFiles.Count - 1
                            sName = Path.GetFileName(fileName)
                            If _openFiles(inc).EndsWith("\" & sName) Then
                                If _openFileKeys(inc).ToString = keyID Then
                                    If File.Exists(CStr(_openFiles(inc))) Then
                                        fileName = CStr(_openFiles(inc)) 'use existing file and dont resave
                                        fileExists = True
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' Any other name clash gets a three-digit counter: "report.pdf" becomes
                    ' "report_001.pdf", then "report_002.pdf".
                    If File.Exists(fileName) And Not fileExists Then
                        Dim fExt As String = Path.GetExtension(fileName)
                        Dim fOnly As String = Path.GetFileNameWithoutExtension(fileName)
                        Dim dir As String = Path.GetDirectoryName(fileName)
                        If Not dir.EndsWith("\") Then dir &= "\"
                        Dim pad As Integer = 0
                        Dim fName1 As String
                        Do Until File.Exists(fileName) = False
                            pad += 1
                            fName1 = fOnly & "_" & pad.ToString.PadLeft(3, "0") & fExt
                            fileName = dir & fName1
                        Loop
                    End If
                End If
            End If
            ' An empty name, such as a cancelled save dialog, writes nothing and is returned as
            ' "".
            If fileName.Length > 0 Then
                If Not fileExists Then
                    attachData = attObj
                    ' Compressed bytes go to a temp .zip file first and are unzipped to the target
                    ' name.
                    If isCompressed Then
                        File.WriteAllBytes(tempDir, attachData)
                        gFileZip.UncompressFile(tempDir, fileName)
                    Else
                        File.WriteAllBytes(fileName, attachData)
                    End If
                End If
                ' Waits two seconds once for a file that does not show up at once before treating
                ' the detach as failed.
                If Not File.Exists(fileName) Then
                    'attempting to reduce error
                    gUtils.WaitASec(2)
                End If
                If File.Exists(fileName) Then
                    ' The last-write time is read right after launching and stored as text.
                    ' ReattachOpenFiles and CheckForOpenAttachments compare against it later.
                    If openFile Then
                        Application.DoEvents()
                        gFiles.LaunchFile(fileName, 0)
                        Dim infoReader As IO.FileInfo
                        infoReader = New IO.FileInfo(fileName)
                        Dim lastEdit As Date = infoReader.LastWriteTime
                        If keyID.Length > 0 Then
                            ' A key that is already tracked keeps its index. Only its path, time
                            ' and source key are refreshed, so the four lists stay aligned.
                            If Not _openFileKeys.Contains(keyID) Then
                                'this adds the new attachment to the transaction
                                _openFileKeys.Add(keyID)
                                _openFiles.Add(fileName)
                                _openFileLastEdit.Add(lastEdit.ToString)
                                _openFileSrcKey.Add(sourceKeyID)
                            Else
                                'this is the same attachment from the transaction. Replace the path and date modified only here
                                For readInc = 0 To _openFileKeys.Count - 1
                                    If _openFileKeys(readInc).ToString = keyID Then
                                        _openFiles(readInc) = fileName
                                        _openFileLastEdit(readInc) = lastEdit.ToString
                                        _openFileSrcKey(readInc) = sourceKeyID
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    Else
                        ' Mode 1 asks gFiles.LaunchFile to print. When neither open nor print is
                        ' set, the file is only written.
                        If printFile Then
                            gFiles.LaunchFile(fileName, 1)
                        Else
                            'dont open or print
                        End If
                    End If
                Else
                    If showMessages Then
                        MessageBox.Show("An error occurred trying to detach this file.", "DetachAttachment Failed", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                End If
            End If
        Catch ex As Exception
            fileName = ""
            gLogs.WriteToLog(ex, True)
        Finally
            attachData = Nothing
        End Try
        Return fileName
    End Function

End Class
'__________  END OF FILE __________
