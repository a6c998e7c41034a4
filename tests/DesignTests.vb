Imports System.IO
Imports System.Windows.Forms.DataVisualization.Charting
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

''' <summary>
''' The report designer page, charts and the mailbox, run through the pages, options
''' and dialogs the user clicks; each test makes its own contacts, reports and charts.
''' </summary>
<Collection("App")>
Public Class DesignTests
    Private ReadOnly _app As AppFixture
    ''' <summary>
    ''' Ends in "/", so callers append a subfolder and file name directly, for example _work &amp;
    ''' "prompted/" &amp; "Prompted Contacts.pdf".
    ''' </summary>
    Private Shared ReadOnly _work As String = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "DesignTests") & "/"

    ''' <summary>
    ''' Each test class in the "App" collection gets the same AppFixture, so the program has been
    ''' opened once, with its licence prompt answered, before any test here runs.
    ''' </summary>
    Public Sub New(app As AppFixture)
        _app = app
    End Sub

#Region "Helpers"
    ''' <summary>
    ''' Walks every control of the window depth-first, gathers the top-level items of each ToolStrip
    ''' found, and returns the first item whose Name matches. Items nested in drop-downs are not
    ''' searched. First throws InvalidOperationException when no item matches, which fails the
    ''' calling test.
    ''' </summary>
    Private Shared Function Tool(f As Form, name As String) As ToolStripItem
        Return AllControls(f).OfType(Of ToolStrip).SelectMany(Function(ts) ts.Items.Cast(Of ToolStripItem)).First(Function(i) i.Name = name)
    End Function

    ''' <summary>
    ''' Types text into the text or file-name box of the window titled title and clicks button.
    ''' </summary>
    Private Shared Sub TypeInto(title As String, text As String, button As String)
        ' The title must match exactly here, not just its start. The action finds the first
        ' visible TextBox in depth-first order, or a control whose exact type is ComboBox in
        ' DropDown style (the name box of a file dialog), and types the text there. The button's
        ' text is compared with its "&" mnemonic removed, so "&Open" matches "Open".
        OnForm(Function(f) f.Text = title,
               Sub(f)
                   AllControls(f).First(Function(c) c.Visible AndAlso (TypeOf c Is TextBox OrElse (c.GetType Is GetType(ComboBox) AndAlso CType(c, ComboBox).DropDownStyle = ComboBoxStyle.DropDown))).Text = text
                   AllControls(f).OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = button).PerformClick()
               End Sub)
    End Sub

    ''' <summary>
    ''' Each entry is "First|City", for example "Ann|Boston". An entry without "|" makes
    ''' Split(...)(1) throw. Each test passes its own last name, and its queries filter on
    ''' Last_Name, so rows made by other tests never show up in its reports or charts.
    ''' </summary>
    Private Shared Sub MakeContacts(lastName As String, ParamArray firstAndCity As String())
        Dim c = Page("Contacts")
        For Each person In firstAndCity
            ' DoEvents lets the page finish setting up the new blank record before its fields are
            ' filled. After Save it lets the record be written before the next person is added.
            c._fPage.btnNew.PerformClick() : Application.DoEvents()
            c._cFlds.SetFieldValue(person.Split("|"c)(0), "First_Name", "")
            c._cFlds.SetFieldValue(lastName, "Last_Name", "")
            c._cFlds.SetFieldValue(person.Split("|"c)(1), "City_Name", "")
            c._cFlds.SetFieldValue("MA", "State_Name", "")
            c._cFlds.SetFieldValue("02108", "Zip_Code", "")
            c._fPage.btnSave.PerformClick() : Application.DoEvents()
        Next
    End Sub

    ''' <summary>
    ''' Adds a Contacts report on the System_Reports page, gives it a layout of the given fields (as
    ''' Import Design stores a layout file) and leaves it shown on the page.
    ''' </summary>
    Private Shared Function MakeReport(title As String, query As String, ParamArray fields As String()) As String
        ' The row is first saved through the page, so it gets its KeyID and defaults. It is then
        ' read back by title. The title is placed between single quotes in the filter, so titles
        ' passed here contain no quote.
        Dim r = Page("System_Reports")
        r._fPage.btnNew.PerformClick() : Application.DoEvents()
        r._cFlds.SetFieldValue("Lists", "Report_Category", "")
        r._cFlds.SetFieldValue(title, "Report_Title", "")
        r._cFlds.SetFieldValue("Contacts", "Menu_Table", "")
        r._cFlds.SetFieldValue(query, "Data_Query", "")
        r._fPage.btnSave.PerformClick() : Application.DoEvents()
        Dim row As DataRow = r.ReadDataRow("", "", "Report_Title = '" & title & "'", False)
        ' Builds the layout from the field names. For example, ("First_Name", "City_Name") gives
        ' <Report><Field DataField="First_Name"/><Field DataField="City_Name"/></Report>, stored
        ' as UTF-8 bytes.
        row("Report_Template") = Text.Encoding.UTF8.GetBytes("<Report>" & String.Concat(fields.Select(Function(f) "<Field DataField=""" & f & """/>")) & "</Report>")
        r.SaveDataRow(row, False, False, True)
        ' Showing the saved row leaves it as the page's current record, which later options clicks
        ' such as the layout designer or batch print act on.
        r.ShowRowOnForm(r._cFlds, row)
        ' The KeyID string is what PrintReportByKey and ReadDataRow take to find this report
        ' again.
        Return row("KeyID").ToString
    End Function

    ''' <summary>
    ''' Options are matched by their exact menu text. DoEvents lets the window opened by the click
    ''' be handled before the test goes on.
    ''' </summary>
    Private Shared Sub ClickOption(t As objTbl, text As String)
        t._cFlds.mnuOpts.Items.Cast(Of ToolStripItem).First(Function(i) i.Text = text).PerformClick()
        Application.DoEvents()
    End Sub

    ''' <summary>
    ''' The text the PDF's pages draw, page by page (PDFsharp writes it as literal strings).
    ''' </summary>
    Private Shared Function PdfPages(filePath As String) As List(Of String)
        ' Each page's content elements are references to stream dictionaries. Their unfiltered
        ' bytes are decoded as code page 1252 and joined, so drawn text shows up as literal
        ' strings such as "(Bob)". The assertions search for this form.
        Using pdf = PdfReader.Open(filePath, PdfDocumentOpenMode.Import)
            Return pdf.Pages.Cast(Of PdfPage).Select(Function(p) String.Concat(p.Contents.Elements.Select(Function(el) Text.Encoding.GetEncoding(1252).GetString(CType(CType(el, Advanced.PdfReference).Value, PdfDictionary).Stream.UnfilteredValue)))).ToList
        End Using
    End Function

    ''' <summary>
    ''' Produces "label=firstY" for every point of every series, joined by commas. City counts of 1
    ''' and 2 give "Boston=1,Denver=2".
    ''' </summary>
    Private Shared Function Points(c As Chart) As String
        Return String.Join(",", c.Series.Cast(Of Series).SelectMany(Function(s) s.Points.Select(Function(p) p.AxisLabel & "=" & p.YValues(0).ToString)))
    End Function
#End Region

    <Fact>
    Public Sub LayoutDesignerSavesTheTickedFieldsIntoTheReport()
        MakeContacts("Layout", "Ann|Boston")
        Dim key = MakeReport("Layout Contacts", "SELECT * FROM Contacts WHERE Last_Name = 'Layout'", "First_Name")
        Dim r = Page("System_Reports")
        Dim offered As String = ""
        ' This is set up before the Edit and option clicks that open the layout dialog. The first
        ' three list items are recorded with "*" on ticked ones, then City_Name is ticked and the
        ' designer is closed.
        OnForm(Function(f) TypeOf f Is dlgRptLayout,
               Sub(f)
                   Dim fieldList = AllControls(f).OfType(Of ListView).First()
                   offered = String.Join(",", fieldList.Items.Cast(Of ListViewItem).Take(3).Select(Function(i) i.Text & If(i.Checked, "*", "")))
                   fieldList.Items.Cast(Of ListViewItem).First(Function(i) i.Text = "City_Name").Checked = True
                   Tool(f, "btnClose").PerformClick()
               End Sub)
        ' The report is put into edit mode before the designer opens and saved after it, so the
        ' chosen fields are written back into Report_Template.
        r._fPage.btnEdit.PerformClick() : Application.DoEvents()
        ClickOption(r, "Open Layout Designer")
        r._fPage.btnSave.PerformClick() : Application.DoEvents()

        ' The field already in the stored layout is listed first and ticked, ahead of the table's
        ' other fields.
        Assert.Equal("First_Name*,KeyID,IsActive", offered)
        Dim layout = Text.Encoding.UTF8.GetString(CType(r.ReadDataRow(key, "", "", False)("Report_Template"), Byte()))
        ' The expected " />" has a space that MakeReport's layout lacked. This shows the template
        ' was rewritten by the designer's save, not left as first stored.
        Assert.Contains("<Field DataField=""First_Name"" />", layout)
        Assert.Contains("<Field DataField=""City_Name"" />", layout)
    End Sub

    <Fact>
    Public Sub ReportPdfShowsReportSettingsAndOnlyThePromptedRows()
        MakeContacts("Prompted", "Ann|Boston", "Bob|Denver", "Cy|Denver")
        ' The @TEXT marker in the query makes printing ask for a value through the prompt dialog.
        ' The chosen city replaces the marker, so only that city's rows are printed.
        Dim key = MakeReport("Prompted Contacts", "SELECT * FROM Contacts WHERE Last_Name = 'Prompted' AND City_Name = '@TEXT'", "First_Name", "City_Name")
        Dim r = CType(Page("System_Reports"), objSysReports)
        ' The dialog opened by "Report Designer Options" takes the text that the report then
        ' draws. The test looks for it in the PDF as "(Prompted Household Ltd)".
        OnForm(Function(f) TypeOf f Is dlgRptInfo,
               Sub(f)
                   AllControls(f).First(Function(c) c.Name = "txtInfo").Text = "Prompted Household Ltd"
                   Tool(f, "btnOK").PerformClick()
               End Sub)
        ClickOption(r, "Report Designer Options")
        Dim outDir = _work & "prompted/"
        ' cancelling the prompt writes no report and shows no message
        OnForm(Function(f) TypeOf f Is dlgQryPrompt, Sub(f) Tool(f, "btnCancel").PerformClick())
        ' Runs with the prompt cancelled first, so the next assertion checks that a cancelled
        ' prompt leaves no PDF in the output folder.
        r.PrintReportByKey(key, "", "Contacts", 1, False, True, outDir, False, False)
        Assert.False(File.Exists(outDir & "Prompted Contacts.pdf"))
        Dim offered As String = ""
        OnForm(Function(f) TypeOf f Is dlgQryPrompt,
               Sub(f)
                   ' The prompt's city box lists the values it offers. "Denver" is typed in, so
                   ' the report should hold Bob and Cy but not Ann.
                   Dim city = AllControls(f).OfType(Of ComboBox).First(Function(c) c.Visible)
                   offered = String.Join(",", city.Items.Cast(Of Object))
                   city.Text = "Denver"
                   Tool(f, "btnOK").PerformClick()
               End Sub)
        r.PrintReportByKey(key, "", "Contacts", 1, False, True, outDir, False, True)
        ' Saves an empty value at index 1 after printing, so the text typed into the info dialog
        ' does not reach later tests' reports.
        gBase.CompanyInfoByIndexSave(1, "")

        Assert.Contains("Boston", offered)
        ' Single also checks that three short rows fit on exactly one page.
        Dim pdf = PdfPages(outDir & "Prompted Contacts.pdf").Single()
        Assert.Contains("(Prompted Household Ltd)", pdf)
        ' The report prints the prompted condition with the field's underscore shown as a space.
        Assert.Contains("(City Name = Denver)", pdf)
        Assert.Contains("(Bob)", pdf)
        Assert.Contains("(Cy)", pdf)
        Assert.DoesNotContain("(Ann)", pdf)
    End Sub

    <Fact>
    Public Sub SingleRecordReportPrintsOnlyThatRecord()
        MakeContacts("Single", "Ann|Boston", "Bob|Denver")
        Dim key = MakeReport("Single Contact", "SELECT * FROM Contacts WHERE Last_Name = 'Single'", "First_Name")
        Dim bob As String = Page("Contacts").ReadDataRow("", "", "Last_Name = 'Single' AND First_Name = 'Bob'", False)("KeyID").ToString
        ' Passing Bob's KeyID as the record argument limits the printed rows to that one record,
        ' even though the query matches both Single contacts.
        CType(Page("System_Reports"), objSysReports).PrintReportByKey(key, bob, "Contacts", 1, False, True, _work & "single/", False, True)

        Dim pdf = PdfPages(_work & "single/Single Contact.pdf").Single()
        Assert.Contains("(Bob)", pdf)
        Assert.DoesNotContain("(Ann)", pdf)
        ' a query whose WHERE holds an OR still prints only the record asked for
        MakeContacts("Solo", "Cy|Austin")
        ' This query's OR matches Bob and Cy. The record limit must still apply to the whole
        ' condition, so Cy must not appear.
        Dim either = MakeReport("Single Or Solo", "SELECT * FROM Contacts WHERE Last_Name = 'Single' OR Last_Name = 'Solo'", "First_Name")
        CType(Page("System_Reports"), objSysReports).PrintReportByKey(either, bob, "Contacts", 1, False, True, _work & "single/", False, True)
        pdf = PdfPages(_work & "single/Single Or Solo.pdf").Single()
        Assert.Contains("(Bob)", pdf)
        Assert.DoesNotContain("(Cy)", pdf)
    End Sub

    <Fact>
    Public Sub BatchPrintWritesOnePdfPerListRowWithTheAppendedFiles()
        MakeContacts("Batch", "Ann|Boston", "Bob|Denver")
        MakeReport("Batch Contacts", "SELECT * FROM Contacts WHERE Last_Name = 'Batch'", "First_Name", "City_Name")
        Dim outDir = _work & "batch/"
        Directory.CreateDirectory(_work & "terms")
        ' A one-page PDF placed in the append folder is added to each report, so each output has
        ' two pages: the report, then the terms.
        Using terms As New PdfDocument
            terms.AddPage()
            terms.Save(_work & "terms/Terms.pdf")
        End Using
        Dim r = Page("System_Reports")
        OnForm(Function(f) TypeOf f Is dlgReportBatch,
               Sub(f)
                   Dim box = AllControls(f).OfType(Of TextBox).ToDictionary(Function(t) t.Name)
                   box("txtDupCheckQry").Text = "SELECT First_Name FROM Contacts WHERE Last_Name = 'Batch'"
                   ' Bracketed field names are filled in from each row of the duplicate-check
                   ' query. "[First_Name] Contacts" gives "Ann Contacts.pdf" and "Bob
                   ' Contacts.pdf".
                   box("txtRptFileName").Text = "[First_Name] Contacts"
                   box("txtAppendFilesFolder").Text = _work & "terms"
                   Tool(f, "btnOK").PerformClick()   ' no folder yet: the dialog asks for one and stays
                   box("txtReportFolder").Text = outDir
                   Tool(f, "btnOK").PerformClick()
               End Sub)
        ' These are the three answers the batch run is expected to ask for. AllAnswered below
        ' checks that each was used.
        Dialogs.Answer("OK", "Yes", "OK")
        ClickOption(r, "Batch Print Report")

        Assert.True(Dialogs.AllAnswered)
        For Each name In {"Ann", "Bob"}
            Dim pages = PdfPages(outDir & name & " Contacts.pdf")
            Assert.Equal(2, pages.Count)
            Assert.Contains("(" & name & ")", pages(0))
        Next
        ' Besides being empty, the temp subfolder must exist, since GetFiles throws on a missing
        ' folder.
        Assert.Empty(Directory.GetFiles(outDir & "temp"))
    End Sub

    <Fact>
    Public Sub UpdateReportsUpdatesReportsByTitleAndAddsNewOnes()
        MakeContacts("Pack", "Ann|Boston")
        Dim key = MakeReport("Pack Contacts", "SELECT * FROM Contacts WHERE Last_Name = 'Pack'", "First_Name")
        ' a report pack: a zip holding a folder of its name with a resource database, as the
        ' program's resource file builder writes it
        Dim pack = gData.ReadDataTable(mData.CurrentConnectionString, "SELECT * FROM System_Reports WHERE KeyID = '" & key & "'", "", "System_Reports", "", "", "", "", "", 0, False)
        pack.Rows(0)("Report_Description") = "From the pack"
        ' ItemArray copies the first row's values into a second row. Its KeyID is then replaced so
        ' the pack holds two distinct reports: one matching an existing title, one new.
        pack.Rows.Add(pack.Rows(0).ItemArray)
        pack.Rows(1)("KeyID") = mData.CreateUniqueID
        pack.Rows(1)("Report_Title") = "Pack Contacts Two"
        ' The description uses a bare line feed, to check that importing turns it into CR LF.
        pack.Rows(1)("Report_Description") = "First line" & vbLf & "Second line"
        Dim bdf = _work & "pack/DesignPack/Resource.bdf"
        Directory.CreateDirectory(Path.GetDirectoryName(bdf))
        gDataBDF.BDFCreateDatabase(bdf, True, False)
        gDataBDF.BDFSaveDataTable(pack, gDataBDF.BDFCreateConnectionString(bdf, True), "System_Reports")
        ' The zip holds a "DesignPack" folder with Resource.bdf in it. TypeInto, set up next,
        ' answers the file dialog that the update opens.
        gFileZip.CompressFolder(_work & "pack", _work & "DesignPack.zip")
        TypeInto("Choose Zipped Reports File", _work & "DesignPack.zip", "Open")
        Dialogs.Answer("Yes", "OK")
        gResource.UpdateReportsFromResourceFile()

        Assert.True(Dialogs.AllAnswered)
        Dim reports = Page("System_Reports").ReadTableData(False, 0, "Report_Title LIKE 'Pack Contacts%'", "", False, False, False).Rows.Cast(Of DataRow)
        ' The existing report keeps its KeyID and takes the pack's description, so a matching
        ' title updates the record in place rather than adding a copy.
        Assert.Equal("From the pack", reports.Single(Function(row) row("KeyID").ToString = key)("Report_Description").ToString)
        Dim two = Assert.Single(reports, Function(row) row("Report_Title").ToString = "Pack Contacts Two")
        Assert.Equal("First line" & vbCrLf & "Second line", two("Report_Description").ToString)
    End Sub

    <Fact>
    Public Sub ChartDesignerCountsRowsPerCategoryAndThePrintDialogShowsIt()
        MakeContacts("Charted", "Ann|Boston", "Bob|Denver", "Cy|Denver")
        Dim ch = Page("System_ChartEx")
        ch._fPage.btnNew.PerformClick() : Application.DoEvents()
        ch._cFlds.SetFieldValue("Contacts per City", "Chart_Name", "")
        ch._cFlds.AddValueToList("Contacts", "Table_Menus", True)
        Dim openDesigner = AllControls(ch._cFlds).OfType(Of Button).First(Function(b) b.Name.StartsWith("btnCustomChart_Design"))
        ' With no Data_Query set, opening the designer only shows a message, answered OK, and no
        ' designer window.
        Dialogs.Answer("OK")   ' no query yet: "No Data"
        openDesigner.PerformClick() : Application.DoEvents()
        Assert.True(Dialogs.AllAnswered)

        ch._cFlds.SetFieldValue("SELECT * FROM Contacts WHERE Last_Name = 'Charted'", "Data_Query", "")
        Dim designed As String = "", yFormat As String = ""
        OnForm(Function(f) TypeOf f Is dlgChartDesigner,
               Sub(f)
                   Dim d = CType(f, dlgChartDesigner)
                   ' Grouping by City_Name and counting First_Name gives Boston 1 (Ann) and Denver
                   ' 2 (Bob, Cy).
                   d.Series_Field_1.Text = "City_Name"
                   d.Value_Fields.SetItemChecked(d.Value_Fields.Items.IndexOf("First_Name"), True)
                   d.btnApply.PerformClick()
                   designed = Points(d.Chart1)
                   yFormat = d.Chart1.ChartAreas(0).AxisY.LabelStyle.Format
                   d.btnOK.PerformClick()
               End Sub)
        openDesigner.PerformClick() : Application.DoEvents()
        ch._fPage.btnSave.PerformClick() : Application.DoEvents()
        Assert.Equal("Boston=1,Denver=2", designed)
        Assert.Equal("{0:G}", yFormat)
        ' The design is saved as text in Chart_Design, with settings written as "name = value".
        Assert.Contains("Series_Field_1 = City_Name", ch.ReadDataRow("", "", "Chart_Name = 'Contacts per City'", False)("Chart_Design").ToString)

        Dim shown As String = ""
        ' This is set up before the Contacts page's Print button. The nested wait for the chart
        ' designer is set up inside it, before View is clicked, so both windows are handled in
        ' order.
        OnForm(Function(f) TypeOf f Is dlgPrint,
               Sub(f)
                   Dim p = CType(f, dlgPrint)
                   Dim charts = AllControls(p).OfType(Of TabPage).First(Function(t) t.Text = "Charts")
                   CType(charts.Parent, TabControl).SelectedTab = charts
                   p.lstCharts.SelectedItem = "Contacts per City"
                   OnForm(Function(d) TypeOf d Is dlgChartDesigner,
                          Sub(d)
                              shown = Points(CType(d, dlgChartDesigner).Chart1)
                              CType(d, dlgChartDesigner).btnCancel.PerformClick()
                          End Sub)
                   p.btnChtView.PerformClick()
               End Sub)
        Page("Contacts")._fPage.btnPrint.PerformClick() : Application.DoEvents()
        Assert.Equal("Boston=1,Denver=2", shown)

        ' Spreading an integer label into columns keeps the decimal values.
        ch._fPage.btnEdit.PerformClick() : Application.DoEvents()
        ' Every row gets the constant Yr 2024 and Amount 2.5. With the spread rule in Custom_Info,
        ' each Yr value becomes a column named "T" plus the value, here T2024, holding Amount.
        ch._cFlds.SetFieldValue("SELECT City_Name, First_Name, 2024 AS Yr, 2.5 AS Amount FROM Contacts WHERE Last_Name = 'Charted'", "Data_Query", "")
        ch._cFlds.SetFieldValue("Unrelationalize(FIELDS:Yr)#Amount", "Custom_Info", "")
        Dim spread As String = ""
        OnForm(Function(f) TypeOf f Is dlgChartDesigner,
               Sub(f)
                   ' _origTbl is private, so it is read through reflection. The three Charted rows
                   ' should each hold 2.5 in T2024, not a rounded integer.
                   Dim data = CType(GetType(dlgChartDesigner).GetField("_origTbl", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).GetValue(f), DataTable)
                   spread = String.Join(",", data.Rows.Cast(Of DataRow).Select(Function(r) r("T2024").ToString))
                   CType(f, dlgChartDesigner).btnCancel.PerformClick()
               End Sub)
        openDesigner.PerformClick() : Application.DoEvents()
        ' Listed among other tables, the chart is found for the middle one, and not for a table
        ' whose name begins another listed name.
        ch._cFlds.AddValueToList("Contact_Notes", "Table_Menus", False)
        ' After this the list holds Contacts, Contact_Notes and Inventory_Items, so Contacts sits
        ' between two others.
        ch._cFlds.AddValueToList("Inventory_Items", "Table_Menus", False)
        ch._fPage.btnSave.PerformClick() : Application.DoEvents()
        Assert.Equal("2.5,2.5,2.5", spread)
        Dim listed As ArrayList = Nothing
        gBase.ActiveCharts(listed, "Contacts")
        Assert.Contains("Contacts per City", listed.Cast(Of String))
        ch._fPage.btnEdit.PerformClick() : Application.DoEvents()
        ch._cFlds.RemoveListValue("Contact_Notes", "Table_Menus")
        ch._cFlds.RemoveListValue("Contacts", "Table_Menus")
        ch._fPage.btnSave.PerformClick() : Application.DoEvents()
        ' Removing two entries leaves only Inventory_Items, which starts with "Inventory".
        Assert.Equal("Inventory_Items", ch.ReadDataRow("", "", "Chart_Name = 'Contacts per City'", False)("Table_Menus").ToString)
        gBase.ActiveCharts(listed, "Inventory")
        Assert.DoesNotContain("Contacts per City", listed.Cast(Of String))
        ' Starts True so the assertion fails if the print dialog never appears.
        Dim onInventory As Boolean = True
        OnForm(Function(f) TypeOf f Is dlgPrint,
               Sub(f)
                   onInventory = CType(f, dlgPrint).lstCharts.Items.Contains("Contacts per City")
                   CType(f, dlgPrint).btnCancel.PerformClick()
               End Sub)
        Page("Inventory")._fPage.btnPrint.PerformClick() : Application.DoEvents()
        Assert.False(onInventory)
    End Sub

    <Fact>
    Public Sub MailboxMergesReportPdfsInListOrderAndEmailsTheMergedFile()
        MakeContacts("Mailed", "Ann|Boston", "Bob|Denver")
        Dim names = MakeReport("Mailed Names", "SELECT * FROM Contacts WHERE Last_Name = 'Mailed'", "First_Name", "Last_Name")
        Dim cities = MakeReport("Mailed Cities", "SELECT * FROM Contacts WHERE Last_Name = 'Mailed'", "First_Name", "City_Name")
        Dim r = CType(Page("System_Reports"), objSysReports)
        ' Closing first makes each mailbox test start with an empty mailbox and a fresh dialog.
        ' Printing with the mailbox argument set opens that dialog and adds each PDF to it.
        gMailbox.CloseMailbox()
        r.PrintReportByKey(names, "", "Contacts", 1, False, False, "", True, True)
        r.PrintReportByKey(cities, "", "Contacts", 1, False, False, "", True, True)
        Dim mailbox = Application.OpenForms.OfType(Of dlgMailbox).Single()
        Try
            ' Both PDFs are listed and checked in the order they were printed.
            Assert.Equal({"Mailed Names.pdf", "Mailed Cities.pdf"}, mailbox.lstFiles.CheckedItems.Cast(Of String))
            ' Moving the second file up puts Mailed Cities first. The merged PDF should then start
            ' with the City_Name page.
            mailbox.lstFiles.SelectedIndex = 1
            mailbox.btnUp.PerformClick()
            mailbox.lstFiles.SetItemChecked(0, True)   ' the moved file comes back unchecked
            ' An empty name at the prompt cancels the merge, so both files stay listed.
            TypeInto("New Filename", "", "OK")    ' no name: nothing is merged
            mailbox.btnCombine.PerformClick() : Application.DoEvents()
            Assert.Equal(2, mailbox.lstFiles.Items.Count)
            TypeInto("New Filename", "Mailed Lists", "OK")
            mailbox.btnCombine.PerformClick() : Application.DoEvents()
            ' Spaces in the typed name become underscores. The merged file replaces the two
            ' sources in the list.
            Assert.Equal({"Mailed_Lists.pdf"}, mailbox.lstFiles.Items.Cast(Of String))
            Dim pages = PdfPages(gFiles.GetTempDirectory() & "Mailed_Lists.pdf")
            Assert.Equal(2, pages.Count)
            Assert.Contains("(City_Name)", pages(0))
            Assert.Contains("(Last_Name)", pages(1))

            ' The file count is taken before sending, so the check that follows needs exactly one
            ' new file. A missing outbox counts as 0.
            Dim outbox = Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Documents", "basicInventory", "Outlook", "Outbox")
            Dim before = If(Directory.Exists(outbox), Directory.GetFiles(outbox).Length, 0)
            mailbox.lstFiles.SetItemChecked(0, True)
            mailbox.btnEmail.PerformClick() : Application.DoEvents()
            ' The newest file by write time is taken as the message just sent. It must attach the
            ' merged PDF by name.
            Dim mail = Directory.GetFiles(outbox).OrderBy(Function(f) File.GetLastWriteTime(f)).Last()
            Assert.Equal(before + 1, Directory.GetFiles(outbox).Length)
            Assert.Contains("filename=""Mailed_Lists.pdf""", File.ReadAllText(mail))
        Finally
            gMailbox.CloseMailbox()
        End Try
    End Sub

    <Fact>
    Public Sub MailboxRenameThatKeepsTheNameKeepsTheFile()
        ' A time stamp down to milliseconds keeps the name apart from files left by earlier runs.
        Dim name = "Kept " & DateTime.Now.ToString("HHmmssfff")
        Directory.CreateDirectory(_work)
        File.WriteAllText(_work & name & ".txt", "kept")
        gMailbox.CloseMailbox()
        gMailbox.AddFileToMailbox(_work & name & ".txt")
        Dim mailbox = Application.OpenForms.OfType(Of dlgMailbox).Single()
        Try
            mailbox.lstFiles.SelectedIndex = 0
            ' Set up before Rename is clicked. The dialog is given the same name the file already
            ' has.
            TypeInto("Rename File", name, "OK")
            mailbox.miRename.PerformClick() : Application.DoEvents()
            Assert.Equal({name & ".txt"}, mailbox.lstFiles.Items.Cast(Of String))
            ' Exactly one such file under the temp folder, searched in all subfolders, shows the
            ' unchanged rename neither lost nor copied the file.
            Assert.Single(Directory.GetFiles(gFiles.GetTempDirectory(), name & ".txt", SearchOption.AllDirectories))
        Finally
            gMailbox.CloseMailbox()
        End Try
    End Sub

End Class
