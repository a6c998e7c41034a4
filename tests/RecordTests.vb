''' <summary>
''' Records as the user keeps them: Inventory pages, photo markers and their items, Contacts with
''' notes, zip search, sales tax rates and sticky notes, each opened the way its button opens it.
''' </summary>
<Collection("App")>
Public Class RecordTests

    Private ReadOnly _app As AppFixture

    ''' <summary>
    ''' xUnit gives every test class in the "App" collection the same AppFixture instance, so all
    ''' these tests share one running application and database. The constructor only keeps that
    ''' fixture.
    ''' </summary>
    Public Sub New(app As AppFixture)
        _app = app
    End Sub

    <Fact>
    Public Sub InventoryRecordsAreAddedEditedCopiedDeletedUndeletedAndPurged()
        ' NewContact returns the Contacts_ID that lists show, while NewRecord returns the KeyID.
        ' The asserts below compare both forms against what Inventory stores.
        Dim owner = NewContact("Ida", "Rec5", "Reno", "NV", "89501")
        ' NewRecord picks "Insurer" from the Contact_Type list if the list holds it, and otherwise
        ' types it, so this contact can be named as an insurer.
        Dim insurer = NewRecord(Page("Contacts"), "First_Name", "Ike", "Last_Name", "Rec5", "City_Name", "Reno", "State_Name", "NV", "Zip_Code", "89501", "Contact_Type", "Insurer")
        Dim inv = Page("Inventory")
        ' One OK is queued for the message that saving an Inventory record with no Contacts_ID is
        ' expected to give. AllAnswered being true afterwards shows that the message appeared.
        ' Cancel then drops the unsaved record, so no row with that title may exist.
        Dialogs.Answer("OK")
        NewRecord(inv, "Group_Title", "Ownerless5")
        Assert.True(Dialogs.AllAnswered)
        inv._fPage.btnCancel.PerformClick()
        Assert.Equal(0, Rows("Inventory", "Group_Title = 'Ownerless5'").Count)

        ' Owner and insurer are given by their Contacts_ID names. The assert checks that the save
        ' turned them into the KeyIDs stored in Contacts_KeyID and InsurerKeyID.
        Dim desk = NewRecord(inv, "Contacts_ID", owner, "InsurerID", Row("Contacts", insurer)("Contacts_ID").ToString, "Location_Name", "Den5", "Group_Title", "Desk")
        Assert.Equal({Rows("Contacts", "Contacts_ID = '" & owner & "'").Single()("KeyID").ToString, insurer}, {Row("Inventory", desk)("Contacts_KeyID").ToString, Row("Inventory", desk)("InsurerKeyID").ToString})
        ' A second record for the same owner and location must get the next Reference_No. For
        ' example, a desk numbered 7 gives the shelf 8.
        Dim shelf = NewRecord(inv, "Contacts_ID", owner, "Location_Name", "Den5", "Group_Title", "Shelf")
        Assert.Equal(CInt(Row("Inventory", desk)("Reference_No")) + 1, CInt(Row("Inventory", shelf)("Reference_No")))

        ' The same edit is done twice. Cancel must leave the stored "Desk" untouched, and only
        ' Save writes "Oak desk".
        inv._cNav.SelectNavigatorItem(desk, True)
        inv._fPage.btnEdit.PerformClick()
        inv._cFlds.SetFieldValue("Oak desk", "Group_Title", "")
        inv._fPage.btnCancel.PerformClick()
        Assert.Equal("Desk", Row("Inventory", desk)("Group_Title"))
        inv._fPage.btnEdit.PerformClick()
        inv._cFlds.SetFieldValue("Oak desk", "Group_Title", "")
        inv._fPage.btnSave.PerformClick()
        Assert.Equal("Oak desk", Row("Inventory", desk)("Group_Title"))

        ' Copy uses both queued answers. The copy keeps the owner, takes the title with " - Copy
        ' 1" added, and takes the Reference_No after the shelf's.
        Dialogs.Answer("OK", "Yes")
        inv._fPage.btnCopy.PerformClick()
        Dim copy = Rows("Inventory", "Group_Title = 'Oak desk - Copy 1' AND Contacts_ID = '" & owner & "'").Single()
        Assert.Equal(CInt(Row("Inventory", shelf)("Reference_No")) + 1, CInt(copy("Reference_No")))

        ' Delete only marks the row (IsDeleted = Yes), so the row is still there. The "<Show
        ' Deleted>" view is needed to select it again and undelete it by editing IsDeleted back to
        ' No.
        inv._cNav.SelectNavigatorItem(shelf, True)
        Dialogs.Answer("Yes")
        inv._fPage.btnDelete.PerformClick()
        Assert.Equal("Yes", Row("Inventory", shelf)("IsDeleted"))
        NavView(inv, "<Show Deleted>")
        inv._cNav.SelectNavigatorItem(shelf, True)
        inv._fPage.btnEdit.PerformClick()
        inv._cFlds.SetFieldValue("No", "IsDeleted", "")
        inv._fPage.btnSave.PerformClick()
        Assert.Equal("No", Row("Inventory", shelf)("IsDeleted"))

        ' with a storage folder, purging the shelf removes its own files and keeps the desk's
        Dim store As String = IO.Path.Combine(IO.Path.GetTempPath(), "Store5") & IO.Path.DirectorySeparatorChar
        ' Each record gets a folder named by its KeyID under store\Inventory, holding one file.
        ' Only the shelf's folder should disappear on purge.
        For Each k In {shelf, desk}
            IO.File.WriteAllText(IO.Path.Combine(IO.Directory.CreateDirectory(IO.Path.Combine(store, "Inventory", k)).FullName, "photo.jpg"), k)
        Next
        ' The storage settings are set on the page object for this part only and cleared again
        ' before the asserts. Otherwise the next uses of the Inventory page would also touch the
        ' temp folder.
        inv._storageField = "Group_Title" : inv._storageFolder = store
        NavView(inv, "<Show All>")
        inv._cNav.SelectNavigatorItem(shelf, True)
        ' Two Yes answers serve the two deletes. The first delete marks the shelf deleted, and the
        ' second, made from the deleted view, purges the row and its storage folder.
        Dialogs.Answer("Yes", "Yes")
        inv._fPage.btnDelete.PerformClick()
        NavView(inv, "<Show Deleted>")
        inv._cNav.SelectNavigatorItem(shelf, True)
        inv._fPage.btnDelete.PerformClick()
        inv._storageField = "" : inv._storageFolder = ""
        NavView(inv, "<Show All>")
        Assert.True(Dialogs.AllAnswered)
        Assert.Null(Row("Inventory", shelf))
        Assert.False(IO.Directory.Exists(IO.Path.Combine(store, "Inventory", shelf)))
        Assert.True(IO.File.Exists(IO.Path.Combine(store, "Inventory", desk, "photo.jpg")))
    End Sub

    <Fact>
    Public Sub PhotoMarkersMakeItemsWhoseCountAndValueRollUp()
        Dim inv = Page("Inventory")
        Dim key = NewRecord(inv, "Contacts_ID", NewContact("Jo", "Rec6", "Reno", "NV", "89501"), "Location_Name", "Den6", "Group_Title", "Sofa")
        inv._cNav.SelectNavigatorItem(key, True)
        inv._fPage.btnEdit.PerformClick()
        Dim img = CType(inv._cFlds.FindMyControl("Image_1"), ctrlImage)
        ' The photo carries an EXIF date. The save is expected to copy it into Picture_Taken_Date,
        ' as the assert after the save shows.
        img.ImageBinary = PhotoJpeg("2020:05:06 07:08:09")
        ' Three clicks make markers 1, 2 and 3. DeleteMarker("2") does not drop item 2: its row is
        ' saved with IsDeleted = Yes, so three item rows exist.
        For Each p In {New Point(10, 10), New Point(30, 20), New Point(50, 30)}
            ClickPhoto(img, p)
        Next
        img.DeleteMarker("2")
        inv._fPage.btnSave.PerformClick()
        Dim items = Rows("Inventory_Items", "Inventory_KeyID = '" & key & "'")
        Assert.Equal({"1:No", "2:Yes", "3:No"}, items.Select(Function(r) r("Marker_No").ToString & ":" & r("IsDeleted").ToString).OrderBy(Function(s) s))
        Assert.All(items, Sub(r) Assert.Equal(Row("Inventory", key)("Inventory_ID"), r("Inventory_ID")))
        Assert.Equal(#5/6/2020 7:08:09 AM#, Row("Inventory", key)("Picture_Taken_Date"))

        ' OnForm must be registered before miEditRecord opens the fEdit form. The handler fills
        ' marker 1's item and presses OK on that form.
        Dim child = gApp.ReferenceToTableObject("Inventory_Items")
        child._sheet.SelectRowByKey(items.First(Function(r) r("Marker_No").ToString = "1")("KeyID").ToString, True)
        OnForm(Of fEdit)(Sub(d)
                               child._cFlds.SetFieldValue("Lamp", "Item_Description", "")
                               child._cFlds.SetFieldValue("2", "Item_Quantity", "")
                               child._cFlds.SetFieldValue("45.50", "Item_Value", "")
                               d.btnOK.PerformClick()
                           End Sub)
        child._sheet.miEditRecord.PerformClick()
        ' The parent's totals are refreshed only when the Inventory record is saved again, hence
        ' the empty edit and save. The expected 3 and 45.5 follow from marker 1 now having
        ' quantity 2 and value 45.50.
        inv._fPage.btnEdit.PerformClick()
        inv._fPage.btnSave.PerformClick()
        Assert.Equal(3, CInt(Row("Inventory", key)("Number_of_Items")))
        Assert.Equal(45.5, CDbl(Row("Inventory", key)("Total_Value")))

        inv._fPage.btnEdit.PerformClick()
        img = CType(inv._cFlds.FindMyControl("Image_1"), ctrlImage)
        ' With MarkerInfo emptied, Redraw Markers (confirmed by Yes) rebuilds the markers from the
        ' item rows not deleted, so only 1 and 3 come back.
        img.MarkerInfo = ""
        Dialogs.Answer("Yes")
        ClickOption(inv, "Redraw Markers")
        Assert.Equal({"1", "3"}, img.MarkerInfo.Split("#"c).Select(Function(m) m.Split("|"c)(0)))

        ' as stored once marker 1 was deleted, the photo reopened and marker 1 given out again
        inv._cFlds.SetImageMarkers("2|0.2|0.2#3|0.3|0.3#1|0.1|0.1", "Image_1")
        ' The stored markers are out of order (2, 3, 1). A new click must get 4, one past the
        ' highest number, rather than reuse a number, so 1 to 4 are all present.
        ClickPhoto(img, New Point(40, 40))
        Assert.Equal({"1", "2", "3", "4"}, img.MarkerInfo.Split("#"c).Select(Function(m) m.Split("|"c)(0)).OrderBy(Function(s) s))
        ' Cancel discards the marker changes made for this check.
        inv._fPage.btnCancel.PerformClick()
    End Sub

    <Fact>
    Public Sub DeletingAnInventoryRecordCarriesToItsItemsAndPurgeRemovesThem()
        Dim inv = Page("Inventory")
        Dim key = NewRecord(inv, "Contacts_ID", NewContact("Al", "Rec7", "Reno", "NV", "89501"), "Location_Name", "Den7", "Group_Title", "Chest")
        inv._cNav.SelectNavigatorItem(key, True)
        inv._fPage.btnEdit.PerformClick()
        Dim img = CType(inv._cFlds.FindMyControl("Image_1"), ctrlImage)
        img.ImageBinary = PhotoJpeg("2021:01:02 03:04:05")
        ClickPhoto(img, New Point(10, 10))
        ClickPhoto(img, New Point(20, 20))
        inv._fPage.btnSave.PerformClick()
        Dim itemsFilter = "Inventory_KeyID = '" & key & "'"

        ' Deleting the parent marks both of its item rows deleted too.
        Dialogs.Answer("Yes")
        inv._fPage.btnDelete.PerformClick()
        Assert.Equal({"Yes", "Yes"}, Rows("Inventory_Items", itemsFilter).Select(Function(r) r("IsDeleted").ToString))
        NavView(inv, "<Show Deleted>")
        inv._cNav.SelectNavigatorItem(key, True)
        ' Deleting again from the deleted view purges the parent, and its items go with it, so
        ' neither row nor items remain.
        Dialogs.Answer("Yes")
        inv._fPage.btnDelete.PerformClick()
        NavView(inv, "<Show All>")
        Assert.Null(Row("Inventory", key))
        Assert.Empty(Rows("Inventory_Items", itemsFilter))
    End Sub

    <Fact>
    Public Sub ImportImagesMakesOneRecordPerPhotoWithItsDate()
        Dim owner = NewContact("Mo", "Rec8", "Reno", "NV", "89501")
        ' A fresh GUID folder keeps photos from earlier runs out of the import.
        Dim folder = IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"), "Attic8")
        IO.Directory.CreateDirectory(folder)
        ' Each JPEG should become one record titled by its file name without extension and dated
        ' by its EXIF date. The .txt file must be skipped, so only two records appear.
        IO.File.WriteAllBytes(IO.Path.Combine(folder, "Lamp.jpg"), PhotoJpeg("2021:07:04 10:30:00"))
        IO.File.WriteAllBytes(IO.Path.Combine(folder, "Clock.jpg"), PhotoJpeg("2019:01:02 08:00:00"))
        IO.File.WriteAllText(IO.Path.Combine(folder, "notes.txt"), "not a photo")
        Dim inv = Page("Inventory")
        ' LastPath makes the import start in this folder. The dlgListbox handler then picks the
        ' owner the new records get.
        gPrefs.UserPrefSave("ImportImages-Inventory", "LastPath", folder, False)
        Dialogs.Answer("OK")
        OnForm(Of dlgListbox)(Sub(d)
                                    d.ListBox1.SelectedItem = owner
                                    d.btnOK.PerformClick()
                                End Sub)
        ClickOption(inv, "Import Images")
        Dim added = Rows("Inventory", "Location_Name = 'Attic8'").OrderBy(Function(r) r("Group_Title").ToString).ToList()
        Assert.Equal({"Clock", "Lamp"}, added.Select(Function(r) r("Group_Title").ToString))
        Assert.Equal({#1/2/2019 8:00:00 AM#, #7/4/2021 10:30:00 AM#}, added.Select(Function(r) CDate(r("Picture_Taken_Date"))))
        Assert.All(added, Sub(r) Assert.Equal(owner, r("Contacts_ID")))
        Assert.All(added, Sub(r) Assert.IsType(Of Byte())(r("Image_1")))
    End Sub

    <Fact>
    Public Sub ContactNotesFollowTheirContactAndBirthdaysRecalculate()
        Dim c = Page("Contacts")
        Dim key = NewRecord(c, "First_Name", "Ann", "Last_Name", "Rec9", "City_Name", "Boston", "State_Name", "MA", "Zip_Code", "02108", "Contact_Birthday", "04/10/1980")
        c._cNav.SelectNavigatorItem(key, True)
        Dim notes = gApp.ReferenceToTableObject("Contact_Notes")
        Dialogs.Answer("OK")
        ' The queued OK is for a message the first OK is expected to give before Person_Name is
        ' filled. The handler then fills it and presses OK again on the same form.
        OnForm(Of fEdit)(Sub(d)
                               notes._cFlds.SetFieldValue("Called about the lamp", "Contact_Subject", "")
                               d.btnOK.PerformClick()
                               notes._cFlds.SetFieldValue("Ann", "Person_Name", "")
                               d.btnOK.PerformClick()
                           End Sub)
        notes._sheet.btnNew.PerformClick()
        Dim note = Rows("Contact_Notes", "Contacts_KeyID = '" & key & "'").Single()
        Assert.Equal("Called about the lamp", note("Contact_Subject"))

        ' Changing the last name changes the contact's Contacts_ID. The note must take the new
        ' value, as the assert checks.
        c._fPage.btnEdit.PerformClick()
        c._cFlds.SetFieldValue("Rec9b", "Last_Name", "")
        c._fPage.btnSave.PerformClick()
        Assert.Equal(Row("Contacts", key)("Contacts_ID"), Row("Contact_Notes", note("KeyID").ToString)("Contacts_ID"))

        ' Deleting a note from the sheet only marks it: the row stays, with IsDeleted = Yes.
        notes._sheet.SelectRowByKey(note("KeyID").ToString, True)
        Dialogs.Answer("Yes")
        notes._sheet.miDeleteCurrent.PerformClick()
        Assert.Equal("Yes", Row("Contact_Notes", note("KeyID").ToString)("IsDeleted"))

        ' The age counts whole years since the birthday of April 10, 1980, one less if April 10
        ' has not come yet this year. For a year Y before April 10 the age is Y minus 1981 and the
        ' next birthday is April 10 of Y. Otherwise it falls in Y + 1.
        Dim age = Date.Today.Year - 1980 - If(Date.Today < New Date(Date.Today.Year, 4, 10), 1, 0)
        Dialogs.Answer("Yes", "OK")
        ClickOption(c, "Recalculate Birthdays")
        Assert.Equal(age, CInt(Row("Contacts", key)("Contact_Age")))
        Assert.Equal(New Date(1980 + age + 1, 4, 10), CDate(Row("Contacts", key)("Contact_Next_Birthday")))
    End Sub

    <Fact>
    Public Sub SearchByZipCodeListsContactsWithinTheRadiusNearestFirst()
        ' The search reads its zip table from ZipCodeLkup.txt in the resource folder. Without that
        ' file the rest of the test means nothing.
        Assert.True(IO.File.Exists(gFiles.ResourceFolder & "ZipCodeLkup.txt"), "Resource/ZipCodeLkup.txt is not in the output")
        Dim c = Page("Contacts")
        NewRecord(c, "First_Name", "Cy", "Last_Name", "Zip10", "City_Name", "Cambridge", "State_Name", "MA", "Zip_Code", "02139", "Country", "USA")
        NewRecord(c, "First_Name", "Di", "Last_Name", "Zip10", "City_Name", "Providence", "State_Name", "RI", "Zip_Code", "02903", "Country", "USA")
        NewRecord(c, "First_Name", "Ed", "Last_Name", "Zip10", "City_Name", "Reno", "State_Name", "NV", "Zip_Code", "89501", "Country", "USA")
        ' A ZIP+4 code must still match its five-digit area, which the "Fay Zip10" assert checks.
        NewRecord(c, "First_Name", "Fay", "Last_Name", "Zip10", "City_Name", "Cambridge", "State_Name", "MA", "Zip_Code", "02139-4307", "Country", "USA")
        ' The saved locator settings fill the search dialog, so the handler only has to press OK.
        ' Reno is outside the 50 radius from 02108, and Cambridge is expected before Providence.
        gPrefs.UserPrefSave("LocatorSettings", "LocatorZip", "02108", False)
        gPrefs.UserPrefSave("LocatorSettings", "LocatorDistance", "50", False)
        Dim result As String = ""
        ' Both handlers are registered before the click. The first accepts the zip dialog, and the
        ' second keeps the result text and closes the memo editor.
        OnForm(Of dlgZipSearch)(Sub(d) d.btnOK.PerformClick())
        OnForm(Of dlgMemoEditor)(Sub(d)
                                       result = d.TextBox1.Text
                                       d.btnCancel.PerformClick()
                                   End Sub)
        ClickOption(c, "Search by Zip Code")
        Assert.Contains("Cambridge, MA 02139", result)
        Assert.Contains("Fay Zip10", result)
        Assert.True(result.IndexOf("Cambridge") < result.IndexOf("Providence"), result)
        Assert.DoesNotContain("Reno", result)
    End Sub

    <Fact>
    Public Sub SalesTaxRatesUpdateTheContactsOfTheirStateAndFillANewContact()
        Dim c = Page("Contacts")
        Dim inState = NewRecord(c, "First_Name", "Fay", "Last_Name", "Tax11", "City_Name", "Boston", "State_Name", "MA", "Zip_Code", "02108")
        Dim other = NewRecord(c, "First_Name", "Gus", "Last_Name", "Tax11", "City_Name", "Reno", "State_Name", "NV", "Zip_Code", "89501")
        ' The Sales Tax Rates page is opened through the Contacts page's Tools option, the way the
        ' user reaches it.
        c.RunToolsOption("", "Sales Tax Rates", "", 0, "")
        Dim tax = gApp.ReferenceToTableObject("Sales_Tax_Rates")
        ' Rates are typed as percentages and stored on contacts as fractions: 6.25% becomes
        ' 0.0625. The NV contact keeps 0.
        NewRecord(tax, "Entity_Name", "Massachusetts", "Entity_Abbreviation", "MA", "Sales_Tax_Rate_1", "6.25%", "Sales_Tax_Rate_2", "1.5%")
        Dialogs.Answer("Yes", "OK")
        ClickOption(tax, "Update Tax Rates")
        Assert.Equal({0.0625, 0.015}, {CDbl(Row("Contacts", inState)("Sales_Tax_Rate_1")), CDbl(Row("Contacts", inState)("Sales_Tax_Rate_2"))})
        Assert.Equal(0.0, CDbl(Row("Contacts", other)("Sales_Tax_Rate_1")))

        ' Contacts reads the rates once; a new start of its page reads them again.
        gApp.CloseAppObject("Contacts")
        c = Page("Contacts")
        ' A new MA contact made after the page reopens gets its rate from the rates read then.
        Dim added = NewRecord(c, "First_Name", "Hal", "Last_Name", "Tax11", "City_Name", "Worcester", "State_Name", "MA", "Zip_Code", "01608")
        Assert.Equal(0.0625, CDbl(Row("Contacts", added)("Sales_Tax_Rate_1")))

        ' as on a machine whose decimal separator is a comma
        Dim culture = Threading.Thread.CurrentThread.CurrentCulture
        ' Under de-DE, "7,25%" must be read with the comma as decimal separator, giving 0.0725.
        ' The Finally restores the culture so later tests are not run in German.
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("de-DE")
        Try
            tax._cFlds.SetFieldValue("7,25%", "Sales_Tax_Rate_1", "")
            tax._cFlds.SetFieldValue("1,5%", "Sales_Tax_Rate_2", "")
            Dialogs.Answer("Yes", "OK")
            ClickOption(tax, "Update Tax Rates")
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        Assert.Equal({0.0725, 0.015}, {CDbl(Row("Contacts", inState)("Sales_Tax_Rate_1")), CDbl(Row("Contacts", inState)("Sales_Tax_Rate_2"))})
    End Sub

    <Fact>
    Public Sub StickyNoteIsKeptPerContactFollowsTheShownRecordAndListsAll()
        Dim c = Page("Contacts")
        Dim first = NewRecord(c, "First_Name", "Ivy", "Last_Name", "Note12", "City_Name", "Reno", "State_Name", "NV", "Zip_Code", "89501")
        Dim second = NewRecord(c, "First_Name", "Jon", "Last_Name", "Note12", "City_Name", "Reno", "State_Name", "NV", "Zip_Code", "89501")
        c._cNav.SelectNavigatorItem(first, True)
        ' The sticky note window stays open beside the page; Single fails if none or more than one
        ' is open. Its row in System_Notes is keyed by the contact's KeyID.
        ClickOption(c, "Sticky Notes")
        Dim dlg = Application.OpenForms.OfType(Of dlgStickyNote)().Single()
        dlg.txtNote.Text = "Bring the lamp back"
        dlg.btnSave.PerformClick()
        Assert.Equal({"Contacts", "Bring the lamp back"}, {Row("System_Notes", first)("Parent_Table_Name"), Row("System_Notes", first)("Note_Message")})

        ' Moving to another record shows that record's note, which is empty here. Moving away
        ' again saves the typed text under the record just left, so "Call on Monday" lands on the
        ' second contact.
        c._cNav.SelectNavigatorItem(second, True)
        Assert.Equal("", dlg.txtNote.Text)
        dlg.txtNote.Text = "Call on Monday"
        c._cNav.SelectNavigatorItem(first, True)
        Assert.Equal("Call on Monday", Row("System_Notes", second)("Note_Message"))

        Dim all As String = ""
        OnForm(Of dlgMemoEditor)(Sub(d)
                                       all = d.TextBox1.Text
                                       d.btnCancel.PerformClick()
                                   End Sub)
        ' View All lists every note in a memo editor, together with the Contacts_ID of its
        ' contact.
        dlg.btnViewAll.PerformClick()
        Assert.Contains("Bring the lamp back", all)
        Assert.Contains(Row("Contacts", first)("Contacts_ID").ToString, all)
        dlg.btnClose.PerformClick()
        Assert.Empty(Application.OpenForms.OfType(Of dlgStickyNote)())
    End Sub

    ''' <summary>Opens the table's page as its button does, after closing it if open, so its lists are read anew.</summary>
    Private Shared Function Page(tableName As String) As objTbl
        ' Closing first makes OpenNextPage build the page again, so lists and values read at
        ' start-up (such as tax rates) are fresh.
        Dim open = gApp.ReferenceToTableObject(tableName)
        If open IsNot Nothing AndAlso open._fPage IsNot Nothing Then open._fPage.btnClose.PerformClick()
        gBase.OpenNextPage(tableName)
        Return gApp.ReferenceToTableObject(tableName)
    End Function

    ''' <summary>New, the values typed or picked from their lists, Save; returns the key shown.</summary>
    Private Shared Function NewRecord(tbl As objTbl, ParamArray fieldValues() As String) As String
        tbl._fPage.btnNew.PerformClick()
        For i = 0 To fieldValues.Length - 1 Step 2
            ' A value found in a ComboBox's items is picked as the user would pick it. Anything
            ' else, including values not in the list, is set as typed text.
            Dim cbo = TryCast(tbl._cFlds.FindMyControl(fieldValues(i)), ComboBox)
            If cbo IsNot Nothing AndAlso cbo.Items.Contains(fieldValues(i + 1)) Then
                cbo.SelectedItem = fieldValues(i + 1)
            Else
                tbl._cFlds.SetFieldValue(fieldValues(i + 1), fieldValues(i), "")
            End If
        Next
        tbl._fPage.btnSave.PerformClick()
        ' The key is read from the page after Save, so it is the key of the record just saved.
        Return tbl._cFlds.GetFieldValue("KeyID")
    End Function

    ''' <summary>Adds a contact on the Contacts page and returns its name as lists show it.</summary>
    Private Shared Function NewContact(first As String, last As String, city As String, state As String, zip As String) As String
        Dim key = NewRecord(Page("Contacts"), "First_Name", first, "Last_Name", last, "City_Name", city, "State_Name", state, "Zip_Code", zip)
        Return Row("Contacts", key)("Contacts_ID").ToString
    End Function

    Private Shared Function Rows(tableName As String, filter As String) As List(Of DataRow)
        ' The filter is SQL WHERE text, and deleted rows are part of the result as well, since the
        ' tests read IsDeleted from them.
        Return gBase.ReadTableData(tableName, False, 0, filter, "", False, False).Rows.Cast(Of DataRow).ToList()
    End Function

    Private Shared Function Row(tableName As String, key As String) As DataRow
        ' SingleOrDefault gives Nothing when the key has no row, which is how a purge is checked.
        ' It throws if the key matched more than one row.
        Return Rows(tableName, "KeyID = '" & key & "'").SingleOrDefault()
    End Function

    Private Shared Sub ClickOption(tbl As objTbl, text As String)
        ' First throws if the Options menu has no item with exactly this text.
        tbl._cFlds.tsOptions.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = text).PerformClick()
    End Sub

    ''' <summary>A left click on the photo at this point, as picImage hands it to the control.</summary>
    Private Shared Sub ClickPhoto(img As ctrlImage, p As Point)
        ' The control's MouseUp handler is called through reflection with a left-button event at
        ' the point, the same arguments a real click on picImage would pass.
        GetType(ctrlImage).GetMethod("picImage_MouseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(img, {img.picImage, New MouseEventArgs(MouseButtons.Left, 1, p.X, p.Y, 0)})
    End Sub

    ''' <summary>Picks a view in the navigator's list and closes the list, as the user does.</summary>
    Private Shared Sub NavView(tbl As objTbl, view As String)
        ' Setting the text alone changes no view. The navigator acts when its list closes, so that
        ' handler is invoked too.
        tbl._cNav.cboNav.Text = view
        GetType(ctrlNav).GetMethod("cboNav_DropDownClosed", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).
            Invoke(tbl._cNav, {tbl._cNav.cboNav, EventArgs.Empty})
    End Sub

    ''' <summary>A small JPEG photo whose EXIF says when it was taken ("yyyy:MM:dd HH:mm:ss").</summary>
    Private Shared Function PhotoJpeg(dateTaken As String) As Byte()
        Dim jpg As Byte()
        ' A blank 64 by 48 bitmap gives a valid JPEG body to put the EXIF segment in front of.
        Using bmp As New Bitmap(64, 48), ms As New IO.MemoryStream
            bmp.Save(ms, Imaging.ImageFormat.Jpeg)
            jpg = ms.ToArray()
        End Using
        ' The fixed lengths in these tables assume dateTaken is exactly 19 characters. A date in
        ' another length would leave the segment's sizes wrong.
        Using ms As New IO.MemoryStream, w As New IO.BinaryWriter(ms)
            ' APP1 "Exif", little-endian TIFF: IFD0 points to the Exif IFD, which holds DateTimeOriginal.
            w.Write(New Byte() {&HFF, &HD8, &HFF, &HE1, 0, 72, 69, 120, 105, 102, 0, 0, 73, 73, 42, 0, 8, 0, 0, 0})
            For Each v In New Short() {1, &H8769S, 4, 1, 0, 26, 0, 0, 0, 1, &H9003S, 2, 20, 0, 44, 0, 0, 0}
                w.Write(v)
            Next
            w.Write(Text.Encoding.ASCII.GetBytes(dateTaken & Chr(0)))
            ' The first two bytes of the encoded JPEG are its start marker, which the new stream
            ' already begins with. They are skipped so the EXIF segment sits right after the
            ' single start marker.
            w.Write(jpg, 2, jpg.Length - 2)
            ' ToArray is taken inside the Using, before the stream is disposed.
            Return ms.ToArray()
        End Using
    End Function
End Class
