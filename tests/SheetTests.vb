Imports System.Reflection

''' <summary>
''' Search and filters, the worksheet, field helpers, attachments and de-duplication, run through
''' the program's pages, menus and dialogs on records of their own.
''' </summary>
<Collection("App")>
Public Class SheetTests
    Implements IDisposable

    Private ReadOnly _app As AppFixture
    Private ReadOnly _formsBefore As List(Of Form)
    ''' <summary>
    ''' Shared across every test instance, so each call to Tag gets the next letter: the first call
    ''' gives "a" from Chr(97), the second "b", and so on. After 26 calls the letter runs past "z"
    ''' into the characters that follow it.
    ''' </summary>
    Private Shared _seq As Integer = 0

    ''' <summary>
    ''' xUnit builds a new instance for each test, so this runs before every test. It closes pages
    ''' and worksheets left by earlier tests first, then takes the snapshot, so that Dispose closes
    ''' only what this test opened.
    ''' </summary>
    Public Sub New(app As AppFixture)
        _app = app
        ' Only a control placed directly on the form counts here, because OfType reads the form's
        ' own Controls and not nested ones.
        ClosePages(Function(f) TypeOf f Is fPage OrElse f.Controls.OfType(Of ctrlSheet).Any())
        ' A copy taken now; forms opened later are not in it and are the ones Dispose closes.
        _formsBefore = Application.OpenForms.Cast(Of Form).ToList()
    End Sub

    ' Closes what the test opened, the way its Close buttons do, so later tests start clean.
    Public Sub Dispose() Implements IDisposable.Dispose
        ' Queued steps are dropped before any window is closed. Otherwise a step the test never
        ' used could answer a prompt raised while closing, or a dialog in the next test.
        Steps.Clear()
        ClosePages(Function(f) Not _formsBefore.Contains(f))
    End Sub

    ' Pages and worksheets are closed with their own Close buttons; other windows are closed.
    Private Shared Sub ClosePages(which As Func(Of Form, Boolean))
        ' The matching forms are copied with ToArray before any are closed, because closing
        ' changes OpenForms during the loop. Reverse visits the most recently opened forms first.
        For Each f In Application.OpenForms.Cast(Of Form).Where(which).Reverse().ToArray()
            Dim sheet = f.Controls.OfType(Of ctrlSheet).FirstOrDefault()
            If TypeOf f Is fPage Then
                CType(f, fPage).btnClose.PerformClick()
            ElseIf sheet IsNot Nothing Then
                sheet.btnClose.PerformClick()
            End If
            ' A Close button may leave its form open, and other windows have no such button, so
            ' anything still undisposed is closed directly.
            If Not f.IsDisposed Then f.Close()
        Next
        ' Lets pending window messages run, so the closes finish before the next test starts.
        Application.DoEvents()
    End Sub

    Private Shared Function Tbl(name As String) As objTbl
        Dim wasOpen As Boolean
        ' The flag that says whether the table object was already open is not used; only the
        ' returned table object matters.
        Return gBase.ReferenceToTableObject(wasOpen, name)
    End Function

    Private Shared Function Value(table As String, key As String, field As String) As String
        ' The order differs from this helper's own parameters: the library call takes the field
        ' before the key, and this helper swaps them back.
        Return gBase.ReadFieldValueByKey(table, field, key, False)
    End Function

    ' A saved Inventory record of Alice's kitchen with the given title; returns its key.
    Private Shared Function NewInventory(title As String, Optional description As String = "") As String
        ' Each record gets the same contact, owner and location, so tests tell their records apart
        ' only by title and description.
        Dim r = Tbl("Inventory").CreateNewRecord(True)
        r("Contacts_ID") = "Alice - 1"
        r("Owner_Name") = "Alice"
        r("Location_Name") = "Kitchen"
        r("Group_Title") = title
        r("Group_Description") = description
        ' SaveDataRow must report one saved row. This stops the test at the save rather than later
        ' at an assert that reads a missing key.
        Assert.Equal(1, Tbl("Inventory").SaveDataRow(r, True, False))
        Return r("KeyID").ToString
    End Function

    Private Shared Function NewContact(first As String, last As String, Optional year As String = "") As String
        Dim r = Tbl("Contacts").CreateNewRecord(True)
        r("First_Name") = first
        r("Last_Name") = last
        r("Main_Email_Address") = first.ToLower & "@example.com"
        r("Customer_Year") = year
        Assert.Equal(1, Tbl("Contacts").SaveDataRow(r, True, False))
        Return r("KeyID").ToString
    End Function

    ' A prefix no other test uses, so a filter on it shows this test's records only.
    Private Shared Function Tag() As String
        _seq += 1
        ' Worked example: the second call at 14:05:09 returns "sheetb140509". The letter separates
        ' calls made within one run, and the clock time separates runs.
        Return "sheet" & Chr(96 + _seq) & DateTime.Now.ToString("HHmmss")
    End Function

    Private Shared Function OpenSheet(table As String, filter As String) As ctrlSheet
        ' The True argument is expected to show the table as a worksheet, because the next lines
        ' read the table's _sheet. DoEvents lets the grid fill before the caller reads its rows.
        gBase.OpenNextPage(table, "", True, filter)
        Application.DoEvents()
        Return Tbl(table)._sheet
    End Function

    Private Shared Function SheetKeys(sheet As ctrlSheet) As List(Of String)
        ' Keys come back in the grid's display order, and tests that need a set sort them first.
        ' Each row must hold a KeyID value, since ToString on an empty cell would throw.
        Return sheet.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("KeyID").Value.ToString).ToList()
    End Function

    Private Shared Sub Raise(ctrl As Control, eventName As String, Optional e As EventArgs = Nothing)
        ' Windows Forms raises an event by calling the control's protected On<Event> method. This
        ' helper calls that method by name through reflection, so the program's handlers run as if
        ' a user had acted. A missing method makes GetMethod return Nothing, and Invoke then
        ' throws. A null argument is sent as EventArgs.Empty.
        ctrl.GetType().GetMethod("On" & eventName, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(ctrl, {If(e, EventArgs.Empty)})
        Application.DoEvents()
    End Sub

    Private Shared Sub RightClick(ctrl As Control)
        ' A right-button release at point (4, 4). The field-menu tests send this before each menu
        ' command, as a user would open the menu on that control.
        Raise(ctrl, "MouseUp", New MouseEventArgs(MouseButtons.Right, 1, 4, 4, 0))
    End Sub

    Private Shared Function FormTitled(start As String) As Form
        ' Returns Nothing when no visible window's caption starts with the text. Callers assert on
        ' that.
        Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(f) f.Visible AndAlso f.Text.StartsWith(start))
    End Function

    '===== search and filters

    <Fact>
    Public Sub NavigatorSearchUserFilterAndTableSearchFindTheRecords()
        Dim t = Tag()
        ' Two records share the tag, so the tag filter lists exactly these two. The item below is
        ' stored on the chair only, under a separate table.
        Dim lamp = NewInventory(t & " lamp"), chair = NewInventory(t & " chair")
        Dim item = Tbl("Inventory_Items").CreateNewRecord(True)
        item("Inventory_KeyID") = chair
        ' The item carries both the chair's key and its display ID, copied from the saved record.
        item("Inventory_ID") = Value("Inventory", chair, "Inventory_ID")
        item("Item_Description") = t & " zebra cushion"
        Assert.Equal(1, Tbl("Inventory_Items").SaveDataRow(item, True, False))
        ' Opens the page on the lamp record. False here shows a single-record page rather than a
        ' worksheet.
        gBase.OpenNextPage("Inventory", lamp, False, "")
        Dim inv = Tbl("Inventory"), nav = inv._cNav
        Try
            ' Clicking the menu item opens a modal dialog, and PerformClick does not return until
            ' it closes. So the answer is queued first, and the background watcher in Steps fills
            ' the dialog while the test thread waits.
            Steps.Queue(Steps.OnForm(Of dlgFilterMini)(Sub(d)
                                                          d.cboWhereFlds.Text = "Group_Title"
                                                          d.cboOps.Text = "LIKE"
                                                          d.txtWhere.Text = t
                                                          d.btnOK.PerformClick()
                                                      End Sub))
            nav.miUserFilterUpdate.PerformClick()
            ' Only the two Inventory records match the title; the item with the tag in its text is
            ' in another table.
            Assert.Equal(2, nav.NavigatorList().Count)
            ' The user filter is saved per table with % added around the text, and it is compared
            ' trimmed.
            Assert.Equal("Group_Title LIKE '%" & t & "%'", gPrefs.UserFilterByTable("Inventory").Trim)

            ' a field filter of the navigator narrows the user filter's list further
            Dim chairStatus = "sheet " & t
            ' The status is written straight to the database for the chair alone. It includes the
            ' tag, so the list step below finds exactly this value.
            gData.ExecuteUpdateQuery(mData.CurrentConnectionString, "UPDATE Inventory SET Current_Status = '" & chairStatus & "' WHERE KeyID = '" & chair & "'", False, False)
            ' The filter dialog is confirmed unchanged. The next window then has the chair's
            ' status picked in whichever shown list holds it, and Continue is pressed.
            Steps.Queue(Steps.OnForm(Of dlgFilterMini)(Sub(d) d.btnOK.PerformClick()), Steps.Pick(chairStatus), Steps.Click("Continue"))
            nav.miUserFilterUpdate.PerformClick()
            ' Setting Text does not raise DropDownClosed, so the event is raised by hand to run
            ' the handler that applies the choice.
            nav.cboNav.Text = "Current Status"
            Raise(nav.cboNav, "DropDownClosed")
            ' With the status field chosen, the list keeps only the chair, whose status was set
            ' above.
            Assert.Equal({Value("Inventory", chair, "Inventory_ID")}, nav.NavigatorList().Cast(Of String).ToArray())
            nav.cboNav.Text = "<Show All>"
            Raise(nav.cboNav, "DropDownClosed")

            nav.txtSearch.Text = "chair"
            ' An Enter key press runs the navigator search; "chair" matches only the chair's title
            ' among the tagged records.
            Raise(nav.txtSearch, "KeyDown", New KeyEventArgs(Keys.Enter))
            Assert.Equal(chair, nav.CurrentRecordKey)

            ' the search of the page finds the chair through its item's text
            Steps.Queue(Steps.Type(t & " zebra"))
            ' The button asks for text in an input box, which the queued Type step answers.
            inv._fPage.btnSearch.PerformClick()
            ' The chair is found although its own fields do not contain "zebra"; only its item's
            ' description does.
            Assert.Equal({Value("Inventory", chair, "Inventory_ID")}, nav.NavigatorList().Cast(Of String).ToArray())

            ' an underscore in the searched text is matched as itself, not as any character
            Steps.Queue(Steps.Type(t & "_lamp"))
            inv._fPage.btnSearch.PerformClick()
            ' The lamp's title has a space where the search has "_", so nothing matches.
            Assert.Empty(nav.NavigatorList())
        Finally
            ' In Finally, so a failed assert still leaves the Inventory table without a saved user
            ' filter for later tests.
            gPrefs.UserFilterClearByTable("Inventory")
        End Try
    End Sub

    <Fact>
    Public Sub FullTextSearchListsEveryMatchingField()
        Dim t = Tag()
        ' The tag appears in both the title and the description, so several fields of one record
        ' match.
        NewInventory(t & " quokka", "a " & t & " in the garden")
        Steps.Queue(Steps.Type(t))
        ' Asks for the search text in an input box, answered by the queued Type step.
        gTextSearch.RunTextSearch(False)
        Dim results = FormTitled("Search Results For '" & t & "'")
        Assert.NotNull(results)
        Dim rows = results.Controls.OfType(Of ctrlSheet).First().DataGridView1.Rows.Cast(Of DataGridViewRow)
        ' Names are sorted so the grid's row order does not matter. Display_Value and Inventory_ID
        ' match as well, so these fields hold text that contains the title.
        Assert.Equal({"Display_Value", "Group_Description", "Group_Title", "Inventory_ID"}, rows.Select(Function(r) r.Cells("Field_Name").Value.ToString).OrderBy(Function(s) s).ToArray())
    End Sub

    <Fact>
    Public Sub UserFilterDialogQuotesTextAndLeavesNumbersBare()
        ' The helper answers the dialog, then reads the clause that ShowFiltersDialog writes back
        ' into where. Field names and types are separated by "|" and paired by position:
        ' Owner_Name is VARCHAR and Number_of_Items is INT.
        Dim clause = Function(field As String, op As String, text As String) As String
                         Dim where = ""
                         Steps.Queue(Steps.OnForm(Of dlgFilterMini)(Sub(d)
                                                                       d.cboWhereFlds.Text = field
                                                                       d.cboOps.Text = op
                                                                       d.txtWhere.Text = text
                                                                       d.btnOK.PerformClick()
                                                                   End Sub))
                         Assert.True(mData.ShowFiltersDialog(where, "Owner_Name|Number_of_Items", "VARCHAR|INT"))
                         Return where.Trim
                     End Function
        ' LIKE wraps the text in % and doubles the apostrophe, so O'Brien becomes 'O''Brien'.
        Assert.Equal("Owner_Name LIKE '%O''Brien%'", clause("Owner_Name", "LIKE", "O'Brien"))
        Assert.Equal("Owner_Name = 'Alice'", clause("Owner_Name", "=", "Alice"))
        ' On the INT field, numeric text stays bare, while the text "five" below is quoted
        ' instead.
        Assert.Equal("Number_of_Items > 5", clause("Number_of_Items", ">", "5"))
        Assert.Equal("Number_of_Items = 'five'", clause("Number_of_Items", "=", "five"))
    End Sub

    <Fact>
    Public Sub CustomNumberFilterTakesAThousandsSeparator()
        Dim t = Tag()
        Dim few = NewInventory(t & " few"), many = NewInventory(t & " many")
        ' Only the "many" record gets 2500 items, written directly by SQL.
        gData.ExecuteUpdateQuery(mData.CurrentConnectionString, "UPDATE Inventory SET Number_of_Items = 2500 WHERE KeyID = '" & many & "'", False, False)
        Dim sheet = OpenSheet("Inventory", "Group_Title LIKE '" & t & "%'")
        ' The current cell picks the column the filter works on; any row in that column will do.
        sheet.DataGridView1.CurrentCell = sheet.DataGridView1.Rows(0).Cells("Number_of_Items")
        ' "1,000" is read as one thousand. Only 2500 is greater, so the "few" record drops out.
        Steps.Queue(Steps.Type("1,000"))
        sheet.miFilterGreater.PerformClick()
        Assert.Equal({many}, SheetKeys(sheet))
    End Sub

    <Fact>
    Public Sub UserFilterDialogKeepsAnExistingFilterWithAnApostrophe()
        Dim where = "Owner_Name = 'O''Brien' "
        ' OK is pressed without edits, which checks that loading and saving the clause keeps the
        ' doubled apostrophe as it was. The trailing space is removed by Trim.
        Steps.Queue(Steps.OnForm(Of dlgFilterMini)(Sub(d) d.btnOK.PerformClick()))
        Assert.True(mData.ShowFiltersDialog(where, "Owner_Name|Number_of_Items", "VARCHAR|INT"))
        Assert.Equal("Owner_Name = 'O''Brien'", where.Trim)
    End Sub

    '===== worksheet

    <Fact>
    Public Sub WorksheetShowsRowsTogglesActiveAndFiltersColumns()
        Dim t = Tag()
        Dim keys = {NewInventory(t & " one"), NewInventory(t & " two"), NewInventory(t & " three")}
        Dim sheet = OpenSheet("Inventory", "Group_Title LIKE '" & t & "%'")
        Assert.True(sheet.DataGridView1.Columns.Contains("Group_Title"))
        Assert.Equal(keys.OrderBy(Function(k) k), SheetKeys(sheet).OrderBy(Function(k) k))
        ' The quote key on the grid shows "'" in the message label.
        Raise(sheet.DataGridView1, "KeyDown", New KeyEventArgs(Windows.Forms.Keys.OemQuotes))
        Assert.Equal("'", sheet.lblMessage.Text)

        sheet.SelectRowByKey(keys(0), False)
        sheet.miToggleActive.PerformClick()
        ' The toggle is stored at once, as the text "No" in IsActive.
        Assert.Equal("No", Value("Inventory", keys(0), "IsActive"))

        sheet.miFilterActive.PerformClick()
        ' The active-only view hides the first record, which was toggled off.
        Assert.Equal(keys.Skip(1).OrderBy(Function(k) k), SheetKeys(sheet).OrderBy(Function(k) k))
        sheet.miViewCurrent.PerformClick()
        ' The current view shows all three again, inactive or not.
        Assert.Equal(3, SheetKeys(sheet).Count)

        ' filter by the value of the chosen cell
        sheet.SelectRowByKey(keys(2), False)
        sheet.DataGridView1.CurrentCell = sheet.DataGridView1.SelectedRows(0).Cells("Group_Title")
        ' A menu item is a ToolStripItem and not a Control, so Raise cannot reach it. OnMouseUp is
        ' called through the ToolStripItem type, with a left click, to filter on the current
        ' cell's value.
        GetType(ToolStripItem).GetMethod("OnMouseUp", BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(sheet.miFilter, {New MouseEventArgs(MouseButtons.Left, 1, 4, 4, 0)})
        Assert.Equal({keys(2)}, SheetKeys(sheet))
        sheet.miViewCurrent.PerformClick()

        ' statistics of a number column are shown and copied
        sheet.DataGridView1.CurrentCell = sheet.DataGridView1.Rows(0).Cells("Number_of_Items")
        ' The statistics window is closed with OK. Its text is copied to the clipboard, where
        ' "Count: 3" stands for the three rows shown.
        Steps.Queue(Steps.Click("OK"))
        sheet.miColStats.PerformClick()
        Assert.Contains("Count: 3", Clipboard.GetText())
        ' The summary asks twice for fields: each time every item is selected, then Continue is
        ' pressed.
        Steps.Queue(Steps.Click("Select All"), Steps.Click("Continue"), Steps.Click("Select All"), Steps.Click("Continue"))
        sheet.miSummary.PerformClick()
        Assert.NotNull(FormTitled("Inventory Summary"))
    End Sub

    <Fact>
    Public Sub WorksheetFormatsTextReplacesAndShowsDeletedRows()
        Dim t = Tag()
        Dim keys = {NewInventory(t & " bowl", "blue bowl"), NewInventory(t & " cup", "blue cup")}
        Dim sheet = OpenSheet("Inventory", "Group_Title LIKE '" & t & "%'")
        ' The step checks only the named column in the column list and confirms. Other items are
        ' left as the dialog shows them.
        Dim onlyColumn = Function(name As String) Steps.OnForm(Of dlgChkListbox)(Sub(d)
                                                                                    d.CheckedListBox1.SetItemChecked(d.CheckedListBox1.FindStringExact(name), True)
                                                                                    d.btnOK.PerformClick()
                                                                                End Sub)
        Steps.Queue(onlyColumn("Group_Title"))
        sheet.miUpperCase.PerformClick()
        ' The tag is lower case, so the whole stored title comes back upper-cased.
        Assert.Equal((t & " BOWL").ToUpper, Value("Inventory", keys(0), "Group_Title"))

        ' Steps run in this order: choose the column, type the text to find, then type its
        ' replacement. "blue cup" becomes "red cup".
        Steps.Queue(onlyColumn("Group_Description"), Steps.Type("blue"), Steps.Type("red"))
        sheet.miFindReplace.PerformClick()
        Assert.Equal("red cup", Value("Inventory", keys(1), "Group_Description"))
        ' A dotted number is written directly by SQL, and the parenthesis format turns
        ' 555.123.4567 into (555) 123-4567.
        gData.ExecuteUpdateQuery(mData.CurrentConnectionString, "UPDATE Inventory SET Group_Description = '555.123.4567' WHERE KeyID = '" & keys(0) & "'", False, False)
        Steps.Queue(onlyColumn("Group_Description"))
        sheet.miFormatPhoneParen.PerformClick()
        Assert.Equal("(555) 123-4567", Value("Inventory", keys(0), "Group_Description"))

        sheet.SelectRowByKey(keys(1), False)
        ' Yes confirms the delete. The record stays readable with IsDeleted set to "Yes".
        Steps.Queue(Steps.Click("Yes"))
        sheet.miDeleteSelected.PerformClick()
        Assert.Equal("Yes", Value("Inventory", keys(1), "IsDeleted"))
        sheet.miViewDeleted.PerformClick()
        ' The deleted view lists only the deleted record, and the current view then lists only the
        ' other one.
        Assert.Equal({keys(1)}, SheetKeys(sheet))
        sheet.miViewCurrent.PerformClick()
        Assert.Equal({keys(0)}, SheetKeys(sheet))
    End Sub

    <Fact>
    Public Sub WorksheetBatchEditSetsCommentsOfSelectedRows()
        Dim t = Tag()
        Dim keys = {NewInventory(t & " one"), NewInventory(t & " two")}
        Dim sheet = OpenSheet("Inventory", "Group_Title LIKE '" & t & "%'")
        sheet.DataGridView1.SelectAll()
        ' Fill sets the control named Comments in the edit window. "Save & Close" is then pressed
        ' through Press's toolbar match.
        Steps.Queue(Steps.Fill("Comments", "batch " & t), Steps.Click("Save & Close"))
        ' The extra confirmation is queued only when the preference asks for one, and it comes
        ' after the save.
        If gPrefs.PrefPromptOnBatchEdit Then Steps.Queue(Steps.Click("Yes"))
        sheet.miBatchEdit.PerformClick()
        Assert.All(keys, Sub(k) Assert.Equal("batch " & t, Value("Inventory", k, "Comments")))
    End Sub

    <Fact>
    Public Sub WorksheetMovesRowsDownAndRenumbers()
        Dim t = Tag(), rep = Tbl("System_Reports")
        ' Three reports share one category, so the worksheet filter shows exactly these three.
        For i = 1 To 3
            Dim r = rep.CreateNewRecord(True)
            r("Report_Category") = t
            r("Report_Title") = t & " report " & i
            r("Menu_Table") = "Inventory"
            r("Data_Query") = "SELECT * FROM Inventory"
            Assert.Equal(1, rep.SaveDataRow(r, True, False))
        Next
        Dim sheet = OpenSheet("System_Reports", "Report_Category = '" & t & "'")
        Dim numbers = Function() sheet.DataGridView1.Rows.Cast(Of DataGridViewRow).Select(Function(r) r.Cells("Item_No").Value.ToString).ToArray()
        ' Keys are taken in grid order, so "first" is the top row before the move.
        Dim first = SheetKeys(sheet)(0), second = SheetKeys(sheet)(1)
        Dim before = {Value("System_Reports", first, "Item_No"), Value("System_Reports", second, "Item_No")}
        sheet.SelectRowByKey(first, False)
        sheet.btnDown.PerformClick()
        ' Moving the top row down swaps its Item_No with the row below, so the two stored numbers
        ' trade places.
        Assert.Equal(before.Reverse(), {Value("System_Reports", first, "Item_No"), Value("System_Reports", second, "Item_No")})

        ' Renumbering follows the grid order, then is confirmed.
        Steps.Queue(Steps.Pick("Current Grid Order"), Steps.Click("Continue"), Steps.Click("Yes"))
        sheet.miRenum5.PerformClick()
        ' Renumbering by five from 1 gives 1, 6 and 11, written with three digits.
        Assert.Equal({"001", "006", "011"}, numbers())
    End Sub

    <Fact>
    Public Sub WorksheetCopiesEmailAddresses()
        Dim t = Tag()
        NewContact(t & "ann", "SheetMail")
        NewContact(t & "bob", "SheetMail")
        Dim sheet = OpenSheet("Contacts", "First_Name LIKE '" & t & "%'")
        sheet.miEmailCopyClipboard.PerformClick()
        ' Each address is followed by "; ", including the last. The order follows the grid.
        Assert.Equal(t & "ann@example.com; " & t & "bob@example.com; ", Clipboard.GetText())
    End Sub

    '===== field helpers

    <Fact>
    Public Sub FieldMenuRefreshesAndSearchesListsAndSetsAndClearsDefaults()
        Dim t = Tag()
        Dim key = NewInventory(t & " menu")
        gBase.OpenNextPage("Inventory", key, False, "")
        Dim inv = Tbl("Inventory")
        inv._fPage.btnEdit.PerformClick()
        ' The Contacts_ID field is a ComboBox in edit mode; the cast would throw otherwise.
        Dim cf = inv._cFlds, owner = CType(cf.FindMyControl("Contacts_ID"), ComboBox)
        ' an option with no suffix is off outside edit mode, while its menu button and toolbar stay on
        Dim plain = cf.mnuOpts.Items.Add("Plain"), plainTs = cf.tsOptions.Items.Add("Plain")
        Try
            ' The contact is made after the page loaded, so the owner list lacks it until it is
            ' refreshed.
            Dim newOwner = Value("Contacts", NewContact(t & "heath", "SheetMenu"), "Contacts_ID")
            RightClick(owner)
            cf.miRefreshList.PerformClick()
            Assert.Contains(newOwner, owner.Items.Cast(Of Object).Select(Function(i) i.ToString))

            RightClick(owner)
            ' The tag is typed in upper case while the name was stored in lower case, so a match
            ' shows the list search ignores case.
            Steps.Queue(Steps.Type(t.ToUpper & "HEATH"))
            cf.miSearchList.PerformClick()
            Assert.Equal(newOwner, owner.Text)

            RightClick(owner)
            cf.miDefaultSet.PerformClick()
            ' A new record takes the default that was set from the field's current value.
            Assert.Equal(newOwner, inv.CreateNewRecord(True)("Contacts_ID").ToString)
            RightClick(owner)
            cf.miDefaultClear.PerformClick()
            Assert.Equal("", inv.CreateNewRecord(True)("Contacts_ID").ToString)
            ' Clearing the default empties the stored preference under the "Contacts_ID-DEF" key.
            Assert.Equal("", gPrefs.UserPrefRead("Inventory", "Contacts_ID-DEF", False))
        Finally
            ' Resets the default and leaves edit mode even if an assert failed, so later new
            ' records do not inherit this contact.
            gPrefs.UserPrefSave("Inventory", "Contacts_ID-DEF", "", False)
            inv._fPage.btnCancel.PerformClick()
        End Try
        ' These checks run after Cancel, that is, outside edit mode.
        Assert.True(cf.btnOpts.Enabled AndAlso cf.tsOptions.Enabled)
        Assert.False(plain.Enabled OrElse plainTs.Enabled)
    End Sub

    <Fact>
    Public Sub DoubleClickOpensCalculatorCalendarAndTextEditor()
        Dim key = NewContact(Tag(), "SheetHelper")
        gBase.OpenNextPage("Contacts", key, False, "")
        Dim con = Tbl("Contacts")
        con._fPage.btnEdit.PerformClick()
        Try
            Dim miles = con._cFlds.FindMyControl("Distance_Miles")
            ' The calculator computes 7 + 5 = 12, and OK writes the result into the field.
            Steps.Queue(Steps.OnForm(Of dlgCalculator)(Sub(d)
                                                          d.Button7.PerformClick()
                                                          d.btnPlus.PerformClick()
                                                          d.Button5.PerformClick()
                                                          d.btnEquals.PerformClick()
                                                          d.btnOK.PerformClick()
                                                      End Sub))
            Raise(miles, "DoubleClick")
            Assert.Equal("12", miles.Text)
            ' a number typed after a result starts a new sum
            Steps.Queue(Steps.OnForm(Of dlgCalculator)(Sub(d)
                                                          d.Button7.PerformClick()
                                                          d.btnPlus.PerformClick()
                                                          d.Button5.PerformClick()
                                                          d.btnEquals.PerformClick()
                                                          ' After 7 + 5 = 12, pressing 3 starts a new entry
                                                          ' rather than making 123, so 3 + 1 = 4 is what OK
                                                          ' writes.
                                                          d.Button3.PerformClick()
                                                          d.btnPlus.PerformClick()
                                                          d.Button1.PerformClick()
                                                          d.btnEquals.PerformClick()
                                                          d.btnOK.PerformClick()
                                                      End Sub))
            Raise(miles, "DoubleClick")
            Assert.Equal("4", miles.Text)

            Dim birthday = con._cFlds.FindMyControl("Contact_Birthday")
            ' Continue accepts the calendar's date, which the assert expects to be today.
            Steps.Queue(Steps.Click("Continue"))
            Raise(birthday, "DoubleClick")
            ' CDate parses the field's text with the current culture.
            Assert.Equal(Date.Today, CDate(birthday.Text))

            Dim comments = con._cFlds.FindMyControl("Comments")
            Steps.Queue(Steps.OnForm(Of dlgMemoEditor)(Sub(d)
                                                          ' The first line ends in "?" and the second starts
                                                          ' with "?" and a tab. Only the second one is turned
                                                          ' into four spaces, the Chr(149) character and a
                                                          ' space.
                                                          d.TextBox1.Text = "called twice?" & vbCrLf & "?" & vbTab & "yes"
                                                          d.miReplaceBullets.PerformClick()
                                                          d.btnOK.PerformClick()
                                                      End Sub))
            Raise(comments, "DoubleClick")
            Assert.Equal("called twice?" & vbCrLf & "    " & Chr(149) & " yes", comments.Text)
        Finally
            con._fPage.btnCancel.PerformClick()
        End Try
    End Sub

    <Fact>
    Public Sub ImageFieldStoresTheBrowsedPicture()
        Dim key = NewInventory(Tag() & " photo")
        ' A 40 by 30 red PNG at a fixed name in the temp folder is used as the browsed picture.
        Dim png = IO.Path.Combine(IO.Path.GetTempPath(), "sheet-red.png")
        Using bmp As New Bitmap(40, 30)
            Using g = Graphics.FromImage(bmp)
                g.Clear(Color.Red)
            End Using
            bmp.Save(png, Imaging.ImageFormat.Png)
        End Using
        gBase.OpenNextPage("Inventory", key, False, "")
        Dim inv = Tbl("Inventory")
        inv._fPage.btnEdit.PerformClick()
        Steps.Queue(Steps.File(png, "Open"))
        CType(inv._cFlds.FindMyControl("Image_1"), ctrlImage).miBrowseImg.PerformClick()
        inv._fPage.btnSave.PerformClick()
        ' The stored column holds the image bytes. The decoded size of 40 by 30 shows the browsed
        ' picture was saved, whatever encoding it was stored in.
        Dim stored = gBase.ReadTableData("Inventory", False, 0, "KeyID = '" & key & "'", "", False, False).Rows(0)("Image_1")
        Using ms As New IO.MemoryStream(CType(stored, Byte()))
            Assert.Equal(New Size(40, 30), Image.FromStream(ms).Size)
        End Using
    End Sub

    <Fact>
    Public Sub EmailFieldSendsThroughOutlook()
        Dim t = Tag()
        Dim key = NewContact(t & "mail", "SheetEmail")
        Dim outlookBefore = gPrefs.MSOutlookSupported
        ' Outlook support is forced on for this test and restored in Finally.
        gPrefs.MSOutlookSupported = True
        Try
            gBase.OpenNextPage("Contacts", key, False, "")
            ' The double-click asks for the message text, which Type answers.
            Steps.Queue(Steps.Type("Hello " & t))
            Raise(Tbl("Contacts")._cFlds.FindMyControl("Main_Email_Address"), "DoubleClick")
            Dim outbox = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "Documents", "basicInventory", "Outlook", "Outbox")
            ' Some file in the outbox folder must hold both the typed text and the contact's
            ' address. GetFiles throws if the folder does not exist.
            Assert.Contains(IO.Directory.GetFiles(outbox), Function(f) IO.File.ReadAllText(f).Contains("Hello " & t) AndAlso IO.File.ReadAllText(f).Contains(t & "mail@example.com"))
        Finally
            gPrefs.MSOutlookSupported = outlookBefore
        End Try
    End Sub

    <Fact>
    Public Sub LinksFieldLinksRecordsAndCleanupRemovesOrphans()
        Dim t = Tag()
        Dim keys = {NewContact(t & "one", "SheetLink"), NewContact(t & "two", "SheetLink"), NewContact(t & "three", "SheetLink")}
        gBase.OpenNextPage("Contacts", keys(0), False, "")
        Dim con = Tbl("Contacts")
        Dim links = CType(con._cFlds.FindMyControl("Contact_Links"), ctrlLinks)
        ' Only the items naming the second and third contacts are checked. "two" does not match
        ' the text "three".
        Steps.Queue(Steps.OnForm(Of dlgChkListbox)(Sub(d)
                                                      For i = 0 To d.CheckedListBox1.Items.Count - 1
                                                          If d.CheckedListBox1.Items(i).ToString.Contains(t & "two") OrElse d.CheckedListBox1.Items(i).ToString.Contains(t & "three") Then d.CheckedListBox1.SetItemChecked(i, True)
                                                      Next
                                                      d.btnOK.PerformClick()
                                                  End Sub))
        links.btnAdd.PerformClick()
        ' Contact_Links holds the number of links as text.
        Assert.Equal("2", Value("Contacts", keys(0), "Contact_Links"))
        Assert.Equal(2, links.lst.Items.Count)

        ' Deleting the second contact directly leaves its link rows pointing at a record that is
        ' gone.
        con.DeleteRecord(keys(1), False, False, False, "", False)
        Steps.Queue(Steps.Click("Yes"), Steps.Click("Yes"), Steps.Click("OK"))
        con._fPage.miLinkOrphans.PerformClick()
        ' The orphan cleanup drops the link to the deleted contact, so the count falls to 1. No
        ' link row naming it in either column remains.
        Assert.Equal("1", Value("Contacts", keys(0), "Contact_Links"))
        Assert.Equal(0, gBase.ReadTableData("System_Links", False, 0, "Record1_KeyID = '" & keys(1) & "' OR Record2_KeyID = '" & keys(1) & "'", "", False, False).Rows.Count)
    End Sub

    '===== attachments

    <Fact>
    Public Sub AttachmentsAreAddedOpenedReattachedDetachedAndChanged()
        Dim t = Tag()
        Dim key = NewInventory(t & " receipt")
        gBase.OpenNextPage("Inventory", key, False, "")
        Dim page = Tbl("Inventory")._fPage
        Clipboard.SetText(t & " paid in full")
        ' Attaches the clipboard text as a note.
        page.miAttachText.PerformClick()
        Dim invoice = IO.Path.Combine(IO.Path.GetTempPath(), t & "-invoice.txt")
        IO.File.WriteAllText(invoice, "invoice " & t)
        Dim drop As New DataObject()
        drop.SetData(DataFormats.FileDrop, New String() {invoice})
        ' A file-drop list on the clipboard is what the attach-files command reads here. True
        ' keeps the data on the clipboard.
        Clipboard.SetDataObject(drop, True)
        page.miAttachFiles.PerformClick()
        Dim files = Function() gBase.ReadTableData("System_Attachments", False, 0, "SourceKeyID = '" & key & "'", "File_Name", False, False).Rows.Cast(Of DataRow).ToList()
        ' Both attachments come in under the "Clipboard" category, in File_Name order.
        Assert.Equal({"Clipboard", "Clipboard"}, files().Select(Function(r) r("File_Category").ToString))
        Dim note = files().First(Function(r) r("File_Description").ToString = "Clipboard Notes")("KeyID").ToString

        page.miAttachOpen.PerformClick()
        Dim att = CType(Tbl("System_Attachments"), objSysAttach)
        ' The attachment page opened from this record lists only this record's two attachments.
        Assert.Equal(2, att._cNav.NavigatorList().Count)
        att._cNav.SelectNavigatorItem(note, True)
        Application.DoEvents()
        ' First throws if no option has that exact text.
        Dim opt = Function(text As String) att._cFlds.mnuOpts.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = text)
        opt("Open File").PerformClick()
        ' The path of the copy the page opened is read from its private _openFiles list.
        Dim opened = CType(GetType(objSysAttach).GetField("_openFiles", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(att), ArrayList)(0).ToString
        Assert.Equal(t & " paid in full", IO.File.ReadAllText(opened))
        ' Waits over a second before rewriting, so the copy's last-write time moves by a full
        ' second.
        Threading.Thread.Sleep(1100)
        IO.File.WriteAllText(opened, t & " paid, with tip")
        ' opening it again while it is being edited keeps the edited copy
        opt("Open File").PerformClick()
        att._fPage.btnEdit.PerformClick()
        ' Re-attaching in edit mode stores the edited copy, and saving writes it to the database.
        opt("Re-Attach File").PerformClick()
        att._fPage.btnSave.PerformClick()

        Dim saved = IO.Path.Combine(IO.Path.GetTempPath(), t & "-saved.txt")
        ' Detaching writes the stored content to the named path. An edited text there shows the
        ' re-attach kept the edit.
        Steps.Queue(Steps.File(saved, "Save"), Steps.Click("OK"))
        opt("Detach File").PerformClick()
        Assert.Equal(t & " paid, with tip", IO.File.ReadAllText(saved))

        att._fPage.btnEdit.PerformClick()
        Steps.Queue(Steps.File(invoice, "Open"))
        ' Swapping in the invoice file changes the attachment's File_Name to that file's name.
        opt("Change Attachment").PerformClick()
        att._fPage.btnSave.PerformClick()
        Assert.Equal(IO.Path.GetFileName(invoice), Value("System_Attachments", note, "File_Name"))
    End Sub

    '===== de-duplicate, resave, reload, update from lookup

    <Fact>
    Public Sub DeduplicateAsksForAFieldThenDeletesTheNewerCopies()
        Dim t = Tag()
        Dim first = NewInventory(t & " pot")
        ' The pause gives the copy a later time than the first record, so "Oldest Record" keeps
        ' the first.
        Threading.Thread.Sleep(1100)
        Dim copy = NewInventory(t & " pot"), other = NewInventory(t & " pan")
        Dim sheet = OpenSheet("Inventory", "Group_Title LIKE '" & t & "%'")
        ' Continue with no field checked is refused first
        Steps.Queue(Steps.Click("Yes"), Steps.OnForm(Of dlgDeDuplicate)(Sub(d)
                                                                           For i = 0 To d.lstFlds.Items.Count - 1
                                                                               d.lstFlds.SetItemChecked(i, False)
                                                                           Next
                                                                           d.cboKeep.Text = "Oldest Record"
                                                                           d.btnOK.PerformClick()
                                                                       End Sub),
                    Steps.Click("OK"), Steps.OnForm(Of dlgDeDuplicate)(Sub(d)
                                                                          d.lstFlds.SetItemChecked(d.lstFlds.FindStringExact("Group_Title"), True)
                                                                          d.btnOK.PerformClick()
                                                                      End Sub),
                    Steps.Click("Yes"), Steps.Click("Yes"), Steps.Click("OK"))
        sheet.miDeduplicate.PerformClick()
        ' Only the newer record with the same title is deleted; the one with a different title
        ' stays.
        Assert.Equal({"No", "Yes", "No"}, {first, copy, other}.Select(Function(k) Value("Inventory", k, "IsDeleted")))
        Assert.DoesNotContain(copy, SheetKeys(sheet))
        Assert.Contains(other, SheetKeys(sheet))
    End Sub

    <Fact>
    Public Sub ResaveReloadAndUpdateFromLookupRewriteRecords()
        Dim t = Tag()
        Dim key = NewInventory(t & " vase")
        Dim navText = Value("Inventory", key, "Inventory_ID")
        ' Inventory_ID is made stale by SQL; resaving the record writes the computed value again.
        gData.ExecuteUpdateQuery(mData.CurrentConnectionString, "UPDATE Inventory SET Inventory_ID = 'stale' WHERE KeyID = '" & key & "'", False, False)
        Dim sheet = OpenSheet("Inventory", "Group_Title LIKE '" & t & "%'")
        Steps.Queue(Steps.Click("Yes"), Steps.Click("OK"))
        sheet.miResave.PerformClick()
        Assert.Equal(navText, Value("Inventory", key, "Inventory_ID"))
        gData.ExecuteUpdateQuery(mData.CurrentConnectionString, "UPDATE Inventory SET Comments = 'reloaded' WHERE KeyID = '" & key & "'", False, False)
        ' Reload reads the database again, so a change made outside the worksheet shows in the
        ' grid.
        sheet.miReload.PerformClick()
        Assert.Equal("reloaded", sheet.DataGridView1.Rows.Cast(Of DataGridViewRow).First(Function(r) r.Cells("KeyID").Value.ToString = key).Cells("Comments").Value.ToString)

        Dim csv = IO.Path.Combine(IO.Path.GetTempPath(), t & "lookup.csv")
        ' A one-row CSV keyed by the record's Reference_No. Its Comments value has no comma, so it
        ' stays one field.
        IO.File.WriteAllText(csv, "Reference_No,Comments" & vbCrLf & Value("Inventory", key, "Reference_No") & "," & t & " appraised" & vbCrLf)
        gBase.OpenNextPage("Inventory", key, False, "")
        ' Steps: confirm, choose CSV, continue, open the file, match Reference_No to Reference_No,
        ' connect Comments to Comments, confirm, then close the result.
        Steps.Queue(Steps.Click("Yes"), Steps.Pick(mData.FileTypeCSV), Steps.Click("Continue"), Steps.File(csv, "Open"),
                    Steps.OnForm(Of dlgUpdateFields)(Sub(d)
                                                        d.cboTarget.Text = "Reference_No"
                                                        d.cboSource.Text = "Reference_No"
                                                        d.btnMatchAdd.PerformClick()
                                                        d.lstTarget.SelectedItem = "Comments"
                                                        d.lstSource.SelectedItem = "Comments"
                                                        d.btnConnect.PerformClick()
                                                        d.btnOK.PerformClick()
                                                    End Sub),
                    Steps.Click("Yes"), Steps.Click("OK"))
        Tbl("Inventory")._fPage.miUpdateFieldByLkup.PerformClick()
        Assert.Equal(t & " appraised", Value("Inventory", key, "Comments"))
    End Sub
End Class

''' <summary>
''' Acts on the program's modal dialogs in turn, as a user would: each queued step waits until a
''' visible window lets it act (fill a field, pick an item, click a button or a toolbar button).
''' </summary>
Friend NotInheritable Class Steps
    ''' <summary>
    ''' Steps run first in, first out. Each one returns True when it acted on the given window. The
    ''' lock is shared by the test thread that queues steps and the watcher that runs them.
    ''' </summary>
    Private Shared ReadOnly _steps As New Queue(Of Func(Of Form, Boolean))
    ''' <summary>
    ''' One background thread, started by the first Queue call and never stopped. IsBackground keeps
    ''' it from holding the process open.
    ''' </summary>
    Private Shared _watcher As Threading.Thread

    Friend Shared Sub Queue(ParamArray steps() As Func(Of Form, Boolean))
        SyncLock _steps
            For Each s In steps
                _steps.Enqueue(s)
            Next
        End SyncLock
        If _watcher Is Nothing Then
            _watcher = New Threading.Thread(AddressOf Watch) With {.IsBackground = True}
            _watcher.Start()
        End If
    End Sub

    Friend Shared Sub Clear()
        SyncLock _steps
            _steps.Clear()
        End SyncLock
    End Sub

    ''' <summary>
    ''' Matches only a window of type T. The action is posted with BeginInvoke, so it runs after the
    ''' watcher's Invoke returns. A dialog that the action opens then does not block the watcher.
    ''' The step counts as done before the action runs.
    ''' </summary>
    Friend Shared Function OnForm(Of T As Form)(act As Action(Of T)) As Func(Of Form, Boolean)
        Return Function(f)
                   If Not TypeOf f Is T Then Return False
                   f.BeginInvoke(New MethodInvoker(Sub() act(CType(f, T))))
                   Return True
               End Function
    End Function

    Friend Shared Function Click(text As String) As Func(Of Form, Boolean)
        Return Function(f) Press(f, text)
    End Function

    ' Types into the window's first text box and confirms it (an InputBox).
    Friend Shared Function Type(text As String) As Func(Of Form, Boolean)
        Return Function(f)
                   Dim box = All(Of TextBox)(f).FirstOrDefault(Function(b) b.Visible AndAlso b.Enabled)
                   If box Is Nothing OrElse Not All(Of Button)(f).Any(Function(b) b.Text = "OK") Then Return False
                   box.Text = text
                   Return Press(f, "OK")
               End Function
    End Function

    ''' <summary>
    ''' Finds the control by Name anywhere in the window and sets its text without pressing
    ''' anything.
    ''' </summary>
    Friend Shared Function Fill(controlName As String, text As String) As Func(Of Form, Boolean)
        Return Function(f)
                   Dim c = All(Of Control)(f).FirstOrDefault(Function(x) x.Name = controlName)
                   If c Is Nothing Then Return False
                   c.Text = text
                   Return True
               End Function
    End Function

    ''' <summary>
    ''' A CheckedListBox is a ListBox too. FindStringExact ignores case, and the first list holding
    ''' the item gets it selected.
    ''' </summary>
    Friend Shared Function Pick(item As String) As Func(Of Form, Boolean)
        Return Function(f)
                   Dim list = All(Of ListBox)(f).FirstOrDefault(Function(l) l.FindStringExact(item) >= 0)
                   If list Is Nothing Then Return False
                   list.SelectedIndex = list.FindStringExact(item)
                   Return True
               End Function
    End Function

    ' Names a file in an open or save dialog and presses its button.
    Friend Shared Function File(path As String, button As String) As Func(Of Form, Boolean)
        Return Function(f)
                   Dim name = All(Of ComboBox)(f).FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown AndAlso Not c.Text.Contains("("))
                   If name Is Nothing OrElse Not All(Of Label)(f).Any(Function(l) l.Text = "File name:") Then Return False
                   name.Text = path
                   Return Press(f, button)
               End Function
    End Function

    Private Shared Function Press(f As Form, text As String) As Boolean
        ' Button texts lose every "&", so "&Yes" matches "Yes".
        Dim b = All(Of Button)(f).FirstOrDefault(Function(x) x.Visible AndAlso x.Text.Replace("&", "") = text)
        If b IsNot Nothing Then f.BeginInvoke(New MethodInvoker(AddressOf b.PerformClick)) : Return True
        ' Toolbar items turn "&&" into "&", so an item shown as "Save && Close" matches the step
        ' text "Save & Close".
        Dim item = All(Of ToolStrip)(f).SelectMany(Function(s) s.Items.Cast(Of ToolStripItem)).FirstOrDefault(Function(i) i.Available AndAlso i.Text.Replace("&&", "&") = text)
        If item Is Nothing Then Return False
        ' clicked after this look has returned, so a window the click opens can be answered too
        f.BeginInvoke(New MethodInvoker(AddressOf item.PerformClick))
        Return True
    End Function

    ''' <summary>
    ''' Depth first, each control before its children. The parent itself is not included. ToArray
    ''' copies each control list before it is walked.
    ''' </summary>
    Private Shared Function All(Of T As Control)(parent As Control) As List(Of T)
        Dim found As New List(Of T)
        For Each c As Control In parent.Controls.Cast(Of Control).ToArray()
            If TypeOf c Is T Then found.Add(CType(c, T))
            found.AddRange(All(Of T)(c))
        Next
        Return found
    End Function

    ''' <summary>
    ''' Every 250 ms it looks at the head step and offers it to visible windows, newest first. A
    ''' step no window accepts stays at the head, so the steps after it wait until it matches or
    ''' Clear empties the queue. Only one step is used per pass.
    ''' </summary>
    Private Shared Sub Watch()
        Do
            Threading.Thread.Sleep(250)
            Dim s As Func(Of Form, Boolean)
            SyncLock _steps
                If _steps.Count = 0 Then Continue Do
                s = _steps.Peek()
            End SyncLock
            Try
                For Each f In Application.OpenForms.Cast(Of Form).Where(Function(x) x.Visible).Reverse().ToArray()
                    ' Invoke runs the step on the window's own thread, which Windows Forms
                    ' controls require.
                    If CBool(f.Invoke(Function() s(f))) Then
                        SyncLock _steps
                            ' The head is removed only if it is still this step, since Clear or a
                            ' test may have changed the queue meanwhile.
                            If _steps.Count > 0 AndAlso _steps.Peek() Is s Then _steps.Dequeue()
                        End SyncLock
                        Exit For
                    End If
                Next
            Catch ex As Exception
                ' the window closed or the list of windows changed while it was read; look again
            End Try
        Loop
    End Sub
End Class
