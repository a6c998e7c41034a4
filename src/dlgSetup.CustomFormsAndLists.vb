' Lets the setup dialog preview and customize the data-entry forms and drop-down value lists of
' four tables: contacts, contact notes, inventory and inventory items. Each table's field names,
' labels and visibility flags are kept as parallel arrays split from pipe-delimited strings.
' ReadCustomSettings fills these arrays when a form is picked, and FieldOptionsUpdated fills them
' when an options editor reports changes. UpdateListBoxControls then uses them to relabel, enable
' or grey the label, button and list box that pnlLists holds for each list field, found by name.
' The add-item handlers append values to those list boxes and set per-table changed flags, which
' Cancel reads to warn about unsaved work, while OK saves everything through ValidateInput and
' SaveAllSettings before closing.
Partial Friend Class dlgSetup
    Inherits baseDlg

    ''' <summary>
    ''' Receives edited field options as pipe-delimited strings and replaces the matching table's
    ''' three parallel arrays, so "Name|City" becomes {"Name","City"} and an empty string becomes a
    ''' single empty element.
    ''' </summary>
    Private Sub FieldOptionsUpdated(settingsWereUpdated As Boolean, tableName As String, sectionTag As String,
                                    fldNames As String, customLabels As String, customVisible As String)
        Dim idx As Integer = 0

        Try
            ' When nothing was updated the arrays and controls are left exactly as they were.
            If settingsWereUpdated Then
                Select Case tableName
                    Case _contactsTblName
                        _contactFields = fldNames.Split("|"c)
                        _contactLabels = customLabels.Split("|"c)
                        _contactVisible = customVisible.Split("|"c)
                    Case _contactNotesTblName
                        _contactNotesFields = fldNames.Split("|"c)
                        _contactNotesLabels = customLabels.Split("|"c)
                        _contactNotesVisible = customVisible.Split("|"c)
                    Case _inventoryTblName
                        _inventoryFields = fldNames.Split("|"c)
                        _inventoryLabels = customLabels.Split("|"c)
                        _inventoryVisible = customVisible.Split("|"c)
                    Case _inventoryItmsTblName
                        _inventoryItmsFields = fldNames.Split("|"c)
                        _inventoryItmsLabels = customLabels.Split("|"c)
                        _inventoryItmsVisible = customVisible.Split("|"c)
                    Case Else

                End Select
                ' Runs even for a table name no case matched; UpdateListBoxControls then finds no
                ' matching block and changes nothing, because the name is not empty.
                UpdateListBoxControls(tableName)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click
        PreviewForm()
    End Sub

    ''' <summary>
    ''' Opens the chosen table's form in design view so the user sees the current customization;
    ''' unlike ReadCustomSettings, the table object is not closed afterwards.
    ''' </summary>
    Private Sub PreviewForm()
        Dim wasInitialized As Boolean = False
        Dim tblName As String = cboFormName.Text

        ' Turns the combo caption into a table name, so "Contact Notes Form" becomes "Contact
        ' Notes" and then "Contact_Notes", which is then compared with the table-name fields.
        tblName = tblName.Replace(" Form", "").Trim
        tblName = tblName.Replace(" ", "_")

        Try
            ' A name that matches no table falls through to Case Else and nothing is shown.
            Select Case tblName
                Case _contactsTblName
                    ' InitializeDesign runs before ViewRecord in each branch, so the form is laid
                    ' out from the current design settings before a record view is opened.
                    Dim contacts As objContacts = gBase.ReferenceToTableObject(wasInitialized, tblName)
                    If contacts IsNot Nothing Then
                        contacts.InitializeDesign()
                        contacts.ViewRecord("", Nothing)
                    End If

                Case _contactNotesTblName
                    Dim contactnotes As objContactNotes = gBase.ReferenceToTableObject(wasInitialized, tblName)
                    If contactnotes IsNot Nothing Then
                        contactnotes.InitializeDesign()
                        contactnotes.ViewRecord("", Nothing)
                    End If

                Case _inventoryTblName
                    Dim inventory As objInventory = gBase.ReferenceToTableObject(wasInitialized, tblName)
                    If inventory IsNot Nothing Then
                        inventory.InitializeDesign()
                        inventory.ViewRecord("", Nothing)
                    End If

                Case _inventoryItmsTblName
                    Dim inventory_items As objInventoryItems = gBase.ReferenceToTableObject(wasInitialized, tblName)
                    If inventory_items IsNot Nothing Then
                        inventory_items.InitializeDesign()
                        inventory_items.ViewRecord("", Nothing)
                    End If

                Case Else

            End Select

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Errors are ignored here so that closing the drop-down can never raise an error dialog;
    ''' ShowHelpText suppresses its own errors as well.
    ''' </summary>
    Private Sub cboFormName_DropDownClosed(sender As Object, e As EventArgs) Handles cboFormName.DropDownClosed

        On Error Resume Next
        ShowHelpText()
    End Sub

    ''' <summary>
    ''' Refreshes the editor for the form named in the combo box: the title, then the per-table
    ''' arrays and list controls, then the form editor.
    ''' </summary>
    Private Sub ShowHelpText()

        On Error Resume Next
        Dim form_name As String = cboFormName.Text

        ' The title uses the caption as displayed, before it is turned into a table name below.
        lblFormTitle.Text = "About " & form_name
        form_name = form_name.Replace(" Form", "").Trim
        form_name = form_name.Replace(" ", "_")

        ' Reads settings before LoadFormEditor runs, so the field, label and visible arrays and
        ' the list controls already match the selected table when the editor loads.
        ReadCustomSettings(form_name, "")
        LoadFormEditor(form_name, "")
    End Sub

    ''' <summary>
    ''' Loads one table's design settings into the dialog's arrays by opening its table object,
    ''' letting InitializeDesign fill _fldNames, _fldLabels and _fldVisible, splitting each on "|"
    ''' and closing the object again.
    ''' </summary>
    Private Sub ReadCustomSettings(tableName As String, Optional sectionTag As String = "")
        Dim wasInitialized As Boolean = False

        Try
            Select Case tableName
                Case _contactsTblName
                    Dim contacts As objContacts = gBase.ReferenceToTableObject(wasInitialized, tableName)
                    If contacts IsNot Nothing Then
                        ' The _fld strings are read only after this call, so they reflect the
                        ' table's current design.
                        contacts.InitializeDesign()

                        _contactFields = contacts._fldNames.Split("|"c)                '08.31.2020 change add dynamic dropdown lists
                        _contactLabels = contacts._fldLabels.Split("|"c)
                        _contactVisible = contacts._fldVisible.Split("|"c)

                        ' The table object is needed only long enough to read its settings, so it
                        ' is closed once the arrays hold copies of them.
                        gApp.CloseAppObject(tableName)
                    End If

                Case _contactNotesTblName
                    Dim contactnotes As objContactNotes = gBase.ReferenceToTableObject(wasInitialized, tableName)
                    If contactnotes IsNot Nothing Then
                        contactnotes.InitializeDesign()

                        _contactNotesFields = contactnotes._fldNames.Split("|"c)                '08.31.2020 change add dynamic dropdown lists
                        _contactNotesLabels = contactnotes._fldLabels.Split("|"c)
                        _contactNotesVisible = contactnotes._fldVisible.Split("|"c)

                        gApp.CloseAppObject(tableName)
                    End If

                Case _inventoryTblName
                    Dim inventory As objInventory = gBase.ReferenceToTableObject(wasInitialized, tableName)
                    If inventory IsNot Nothing Then
                        inventory.InitializeDesign()

                        _inventoryFields = inventory._fldNames.Split("|"c)                '08.31.2020 change add dynamic dropdown lists
                        _inventoryLabels = inventory._fldLabels.Split("|"c)
                        _inventoryVisible = inventory._fldVisible.Split("|"c)

                        gApp.CloseAppObject(tableName)
                    End If

                Case _inventoryItmsTblName
                    Dim inventory_items As objInventoryItems = gBase.ReferenceToTableObject(wasInitialized, tableName)
                    If inventory_items IsNot Nothing Then
                        inventory_items.InitializeDesign()

                        _inventoryItmsFields = inventory_items._fldNames.Split("|"c)                '08.31.2020 change add dynamic dropdown lists
                        _inventoryItmsLabels = inventory_items._fldLabels.Split("|"c)
                        _inventoryItmsVisible = inventory_items._fldVisible.Split("|"c)

                        gApp.CloseAppObject(tableName)
                    End If
                Case Else

            End Select
            ' Called for every table name; an empty name refreshes all four groups of controls,
            ' and a name that matched no case refreshes none.
            UpdateListBoxControls(tableName)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Handles the add buttons of the contacts and contact notes lists; each button's name minus
    ''' "btn" is the name of its list box, so btnCounty adds to the list box named County.
    ''' </summary>
    Private Sub ContactsAddItem(sender As Object, e As EventArgs) Handles btnCounty.Click, btnCountry.Click, btnCommunication_Type.Click

        Dim btn As Button = CType(sender, Button)
        Dim ctlName As String = btn.Name.Replace("btn", "")
        Dim lblText As String = ctlName.Replace("_", " ")
        Dim itmText As String = ""
        Dim segMsg As String = ""

        Try
            ' The caption of the matching lbl control, when there is one, replaces the
            ' underscore-to-space fallback in the prompt.
            Dim lbl As Control = pnlLists.Controls("lbl" & ctlName)
            If lbl IsNot Nothing Then
                lblText = lbl.Text
            End If

            itmText = InputBox("Enter a new " & lblText & ":", "Add List Value", "", -1, -1)
            ' InputBox returns an empty string when the user cancels or enters nothing, and
            ' nothing is added in that case.
            If itmText.Length > 0 Then

                Dim ctl As Control = pnlLists.Controls(ctlName)
                If ctl IsNot Nothing Then
                    Dim ctlSection As ListBox = CType(ctl, ListBox)
                    With ctlSection
                        ' Items.Contains compares strings exactly, so "Spain" and "spain" both go
                        ' in, but a second "Spain" is ignored and marks nothing changed.
                        If Not .Items.Contains(itmText) Then
                            .Items.Add(itmText)

                            ' Communication_Type belongs to contact notes; every other list
                            ' handled here belongs to contacts, and the flag decides which warning
                            ' Cancel shows.
                            Select Case ctlName
                                Case "Communication_Type"
                                    _contactNotesChanged = True

                                Case Else
                                    _contactsChanged = True

                            End Select

                        End If
                    End With
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        Finally
            ' Runs whether or not an item was added or an error occurred, so the button states
            ' always follow the changed flags.
            EnableDisableButtons()

        End Try
    End Sub

    ''' <summary>
    ''' Works the same way as ContactsAddItem for the inventory and inventory items lists.
    ''' </summary>
    Private Sub InventorysAddItem(sender As Object, e As EventArgs) Handles btnCurrent_Status.Click, btnItem_Unit.Click, btnItem_Category.Click _
        , btnItem_Condition.Click, btnLocation_Name.Click, btnLocation_Group.Click

        Dim btn As Button = CType(sender, Button)
        Dim ctlName As String = btn.Name.Replace("btn", "")
        Dim lblText As String = ctlName.Replace("_", " ")
        Dim itmText As String = ""

        Try

            Dim lbl As Control = pnlLists.Controls("lbl" & ctlName)
            If lbl IsNot Nothing Then
                lblText = lbl.Text
            End If

            itmText = InputBox("Enter a new " & lblText & ":", "Add List Value", "", -1, -1)
            If itmText.Length > 0 Then

                Dim ctl As Control = pnlLists.Controls(ctlName)
                If ctl IsNot Nothing Then
                    Dim ctlSection As ListBox = CType(ctl, ListBox)
                    With ctlSection
                        If Not .Items.Contains(itmText) Then
                            .Items.Add(itmText)

                            ' Current_Status, Location_Name and Location_Group count as inventory
                            ' changes; Item_Unit, Item_Category and Item_Condition count as
                            ' inventory items changes.
                            Select Case ctlName
                                Case "Current_Status", "Location_Name", "Location_Group"
                                    _inventoryChanged = True

                                Case Else
                                    _inventoryItmsChanged = True

                            End Select

                        End If
                    End With
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        Finally
            EnableDisableButtons()

        End Try
    End Sub

    ''' <summary>
    ''' Syncs the list controls in pnlLists with the field arrays of one table, or of all four when
    ''' tableName is empty. Each label, visible and field array must have at least as many entries
    ''' as its field array, or an index error ends the whole refresh in the Catch.
    ''' </summary>
    Private Sub UpdateListBoxControls(Optional tableName As String = "")

        Dim fldList As String = ""
        Dim idx As Integer = 0

        Try
            'update dropdown list button labels
            If tableName = _contactsTblName Or tableName.Length = 0 Then
                ' Wrapping the list in pipes lets the Contains test below match whole names only:
                ' with "|County|Country|", a field "Count" is looked up as "|Count|" and is not
                ' found.
                fldList = "|" & _contactListFields & "|"
                ' Only fields named in the list-field string and having a lbl control on the panel
                ' are touched; all others are skipped.
                For idx = 0 To _contactFields.GetUpperBound(0)
                    Dim fld As String = _contactFields(idx)
                    If fldList.Contains("|" & fld & "|") Then

                        Dim lbl As Control = pnlLists.Controls("lbl" & fld)
                        If lbl IsNot Nothing Then

                            ' A field counts as visible only when its flag is exactly "x"; any
                            ' other value disables its label, button and list box.
                            Dim lFldVisible As Boolean = _contactVisible(idx) = "x"
                            Dim lblColor As Color = btnLists.ForeColor
                            ' Enabled is the dialog's own property, so every list caption is drawn
                            ' grey while the whole dialog is disabled.
                            If Not Enabled Then
                                lblColor = Color.Gray
                            End If
                            ' May split a combined "A / B" label across this entry and the next
                            ' before the text is read, which changes the shared label array
                            ' itself.
                            SplitMultipleLabels(_contactLabels, idx)
                            lbl.Text = _contactLabels(idx)
                            lbl.Enabled = lFldVisible
                            lbl.ForeColor = lblColor

                            ' The add button is found by the same naming rule, "btn" plus the
                            ' field name, and turns light grey when its field is hidden.
                            Dim btn As Control = pnlLists.Controls("btn" & fld)
                            If btn IsNot Nothing Then
                                btn.Enabled = lFldVisible
                                btn.ForeColor = lblColor
                                If lFldVisible Then
                                    btn.BackColor = btnLists.BackColor
                                Else
                                    btn.BackColor = Color.LightGray
                                End If
                            End If

                            ' The list box carries the bare field name, matching the name the
                            ' add-item handlers derive from their buttons.
                            Dim ctl As Control = pnlLists.Controls(fld)
                            If ctl IsNot Nothing Then
                                ctl.Enabled = lFldVisible
                                ctl.ForeColor = lblColor
                            End If

                        End If

                    End If
                Next
            End If

            ' Same steps for contact notes, using its own list-field string and arrays.
            If tableName = _contactNotesTblName Or tableName.Length = 0 Then
                fldList = "|" & _contactNotesListFields & "|"           '08.31.2020 change add dynamic dropdown lists
                For idx = 0 To _contactNotesFields.GetUpperBound(0)
                    Dim fld As String = _contactNotesFields(idx)
                    If fldList.Contains("|" & fld & "|") Then

                        Dim lbl As Control = pnlLists.Controls("lbl" & fld)
                        If lbl IsNot Nothing Then

                            Dim lFldVisible As Boolean = _contactNotesVisible(idx) = "x"
                            Dim lblColor As Color = btnLists.ForeColor
                            If Not Enabled Then
                                lblColor = Color.Gray
                            End If
                            SplitMultipleLabels(_contactNotesLabels, idx)
                            lbl.Text = _contactNotesLabels(idx)
                            lbl.Enabled = lFldVisible
                            lbl.ForeColor = lblColor

                            Dim btn As Control = pnlLists.Controls("btn" & fld)
                            If btn IsNot Nothing Then
                                btn.Enabled = lFldVisible
                                btn.ForeColor = lblColor
                                If lFldVisible Then
                                    btn.BackColor = btnLists.BackColor
                                Else
                                    btn.BackColor = Color.LightGray
                                End If
                            End If

                            Dim ctl As Control = pnlLists.Controls(fld)
                            If ctl IsNot Nothing Then
                                ctl.Enabled = lFldVisible
                                ctl.ForeColor = lblColor
                            End If
                        End If

                    End If
                Next
            End If

            ' Same steps for inventory.
            If tableName = _inventoryTblName Or tableName.Length = 0 Then
                fldList = "|" & _inventoryListFields & "|"                  '08.31.2020 change add dynamic dropdown lists
                For idx = 0 To _inventoryFields.GetUpperBound(0)
                    Dim fld As String = _inventoryFields(idx)
                    If fldList.Contains("|" & fld & "|") Then

                        Dim lbl As Control = pnlLists.Controls("lbl" & fld)
                        If lbl IsNot Nothing Then

                            Dim lFldVisible As Boolean = _inventoryVisible(idx) = "x"
                            Dim lblColor As Color = btnLists.ForeColor
                            If Not Enabled Then
                                lblColor = Color.Gray
                            End If
                            SplitMultipleLabels(_inventoryLabels, idx)
                            lbl.Text = _inventoryLabels(idx)
                            lbl.Enabled = lFldVisible
                            lbl.ForeColor = lblColor

                            Dim btn As Control = pnlLists.Controls("btn" & fld)
                            If btn IsNot Nothing Then
                                btn.Enabled = lFldVisible
                                btn.ForeColor = lblColor
                                If lFldVisible Then
                                    btn.BackColor = btnLists.BackColor
                                Else
                                    btn.BackColor = Color.LightGray
                                End If
                            End If

                            Dim ctl As Control = pnlLists.Controls(fld)
                            If ctl IsNot Nothing Then
                                ctl.Enabled = lFldVisible
                                ctl.ForeColor = lblColor
                            End If
                        End If

                    End If
                Next
            End If

            ' Same steps for inventory items.
            If tableName = _inventoryItmsTblName Or tableName.Length = 0 Then
                fldList = "|" & _inventoryItmsListFields & "|"                  '08.31.2020 change add dynamic dropdown lists
                For idx = 0 To _inventoryItmsFields.GetUpperBound(0)
                    Dim fld As String = _inventoryItmsFields(idx)
                    If fldList.Contains("|" & fld & "|") Then

                        Dim lbl As Control = pnlLists.Controls("lbl" & fld)
                        If lbl IsNot Nothing Then

                            Dim lFldVisible As Boolean = _inventoryItmsVisible(idx) = "x"
                            Dim lblColor As Color = btnLists.ForeColor
                            If Not Enabled Then
                                lblColor = Color.Gray
                            End If
                            SplitMultipleLabels(_inventoryItmsLabels, idx)
                            lbl.Text = _inventoryItmsLabels(idx)
                            lbl.Enabled = lFldVisible
                            lbl.ForeColor = lblColor

                            Dim btn As Control = pnlLists.Controls("btn" & fld)
                            If btn IsNot Nothing Then
                                btn.Enabled = lFldVisible
                                btn.ForeColor = lblColor
                                If lFldVisible Then
                                    btn.BackColor = btnLists.BackColor
                                Else
                                    btn.BackColor = Color.LightGray
                                End If
                            End If

                            Dim ctl As Control = pnlLists.Controls(fld)
                            If ctl IsNot Nothing Then
                                ctl.Enabled = lFldVisible
                                ctl.ForeColor = lblColor
                            End If
                        End If

                    End If
                Next
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Spreads a combined label written as "First / Second" over two neighbouring entries in place,
    ''' so two fields that share one stored label each get their own caption.
    ''' </summary>
    Private Sub SplitMultipleLabels(ByRef lblArray() As String, ByVal idx As Integer)
        Dim lbl1 As String, lbl2 As String
        Dim remStg As String

        Try
            ' Forward case: when the entry has a following slot that is empty or holds the same
            ' text, the label is split in two. {"City / State", ""} at idx 0 becomes {"City",
            ' "State"}.
            If idx < lblArray.GetUpperBound(0) AndAlso lblArray(idx).Contains(" / ") AndAlso (lblArray(idx + 1).Length = 0 Or lblArray(idx) = lblArray(idx + 1)) Then
                If idx < lblArray.GetUpperBound(0) Then
                    remStg = lblArray(idx)
                    lbl1 = remStg.Substring(0, remStg.IndexOf(" / ")).Trim
                    lblArray(idx) = lbl1
                    ' The +3 skips the whole " / " separator, and Trim removes any extra spaces
                    ' around each part.
                    lbl2 = remStg.Substring(remStg.IndexOf(" / ") + 3).Trim
                    lblArray(idx + 1) = lbl2
                End If
            End If
            ' Backward case: an empty entry takes the second half of a combined label in the entry
            ' before it, so {"City / State", ""} at idx 1 also becomes {"City", "State"}.
            If idx > 0 AndAlso lblArray(idx).Length = 0 Then
                If lblArray(idx - 1).Length > 0 Then
                    If lblArray(idx - 1).Contains(" / ") Then
                        remStg = lblArray(idx - 1)
                        lbl1 = remStg.Substring(0, remStg.IndexOf(" / ")).Trim
                        lblArray(idx - 1) = lbl1
                        lbl2 = remStg.Substring(remStg.IndexOf(" / ") + 3).Trim
                        lblArray(idx) = lbl2
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' OK closes the dialog only if saving succeeds; see TryOKClick.
    ''' </summary>
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        TryOKClick()
    End Sub

    ''' <summary>
    ''' Gathers the name of every section whose changed flag is set and asks before discarding; with
    ''' no changes the dialog closes at once.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Dim lCloseOK As Boolean = True
        Const msgStart As String = "There are unsaved changes for: " + vbCrLf + vbCrLf
        Dim msg As String = ""

        Try
            If _generalChanged Then
                msg = "General Settings" & vbCrLf
            End If
            If _contactsChanged Then
                msg = msg & "Contacts Drop-Down Lists" & vbCrLf
            End If
            If _contactNotesChanged Then
                msg = msg & "Contact Notes Drop-Down List" & vbCrLf
            End If
            If _inventoryChanged Then
                msg = msg & "Inventory List" & vbCrLf
            End If
            If _inventoryItmsChanged Then
                msg = msg & "Inventory Items Lists"
            End If

            ' An empty msg means no flag was set, so no question is asked.
            If msg.Length > 0 Then
                msg = msgStart & msg & vbCrLf
                ' Answering No keeps the dialog open and leaves every change in place.
                If MessageBox.Show(msg & "Do you want to close the Setup Wizard without saving these changes?", "Close?",
                       MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
                    lCloseOK = False
                End If
            Else
                lCloseOK = True
            End If

            ' _isClosing is set before DialogResult, because assigning DialogResult is what closes
            ' a modal form.
            If lCloseOK Then
                _isClosing = True
                Me.DialogResult = DialogResult.Cancel
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets DialogResult to OK only when ValidateInput succeeds, so a failed save leaves the dialog
    ''' open for another try.
    ''' </summary>
    Private Sub TryOKClick()
        Try
            If ValidateInput() Then
                _isClosing = True
                Me.DialogResult = DialogResult.OK
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the general settings first and then each table in _listTables in order. The result
    ''' comes only from the table loop, which stops at the first table that fails and leaves the
    ''' later ones unsaved.
    ''' </summary>
    Private Function SaveAllSettings() As Boolean
        Dim lSuccess As Boolean = False
        Dim idx As Integer = 0

        Try
            SaveSettings("General")

            lSuccess = True
            For idx = 0 To _listTables.Count - 1
                If Not SaveSettings(_listTables(idx)) Then
                    lSuccess = False
                    Exit For
                End If
            Next

        Catch ex As Exception
            lSuccess = False
            gLogs.WriteToLog(ex, True, "")

        End Try

        Return lSuccess
    End Function

    ''' <summary>
    ''' Returns True without saving when the dialog's data was never loaded, so OK can still close
    ''' it. An exception returns False and is written to the error log under this method's name.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Dim lSuccess As Boolean = False
        Dim msg As String = ""

        Try
            If _isLoaded Then
                '------------------------------------------------------------------
                ' save all data to tables in this form
                '------------------------------------------------------------------
                lSuccess = SaveAllSettings()

            Else
                '------------------------------------------------------------------
                ' data has not been loaded so nothing to save
                '------------------------------------------------------------------
                lSuccess = True
            End If

        Catch ex As Exception
            lSuccess = False
            gLogs.WriteErrorLog("ValidateInput" + vbCrLf + ex.Message, ex.ToString, False)
        End Try

        Return lSuccess
    End Function


End Class
