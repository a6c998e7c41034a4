Imports System.Data.SQLite
Imports System.IO
Imports System.IO.Compression

''' <summary>
''' Export, import and e-mail, run the way the program's menus run them: the dialogs
''' on the way are answered as a user would, file dialogs included.
''' </summary>
<Collection("App")>
Public Class ExchangeTests
    Implements IDisposable
    Private ReadOnly _app As AppFixture
    ''' <summary>
    ''' Each instance gets its own temp folder with a random six-character suffix. The trailing "/"
    ''' lets a file name be appended directly, so _dir &amp; "all.csv" is a full path. Dispose
    ''' deletes the folder and everything in it.
    ''' </summary>
    Private ReadOnly _dir As String = Path.Combine(Path.GetTempPath(), "xchg" & Guid.NewGuid.ToString("N").Substring(0, 6)) & "/"
    ''' <summary>
    ''' Collects the captions of the windows whose buttons Click pressed, so a test can check which
    ''' messages appeared. It is locked because Click runs on the answering thread.
    ''' </summary>
    Private ReadOnly _answered As New List(Of String)
    ''' <summary>
    ''' Holds the number of Answer steps not yet clicked. Answer sets it, the answering thread
    ''' counts it down, and Done waits for it to reach zero.
    ''' </summary>
    Private _pending As Integer
    ''' <summary>
    ''' This counter is shared across instances, so a new Answer call, even from the next test, ends
    ''' any older answering thread that is still waiting. That thread would otherwise click buttons
    ''' meant for the new steps.
    ''' </summary>
    Private Shared _generation As Integer

    ''' <summary>
    ''' xUnit supplies the fixture shared by the "App" collection, and the constructor creates the
    ''' temp folder before the test body runs.
    ''' </summary>
    Public Sub New(app As AppFixture)
        _app = app
        Directory.CreateDirectory(_dir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(_dir, True)
    End Sub

    ''' <summary>
    ''' Answers the next dialogs in order. A step "Save=/x.csv" types "/x.csv" into the dialog's entry
    ''' box (a file name, an input box) and clicks "Save"; a plain step only clicks the button or tool
    ''' strip item with that text. The captions of the answered dialogs are kept in _answered.
    ''' </summary>
    Private Sub Answer(ParamArray steps As String())
        ' This is set before the thread starts, so a Done that follows right away waits for every
        ' step.
        _pending = steps.Length
        _generation += 1
        ' The generation is captured here, and the loop below compares it with the shared counter
        ' to notice that a newer Answer call began.
        Dim mine As Integer = _generation
        Dim t As New Threading.Thread(
            Sub()
                For Each s As String In steps
                    ' Splitting at the first "=" only keeps any "=" in the entry:
                    ' "Save=/t/a=b.csv" gives "Save" and "/t/a=b.csv". A step without "=" gives
                    ' one part, so no text is typed.
                    Dim parts As String() = s.Split(New Char() {"="c}, 2)
                    Dim deadline As Date = Date.Now.AddSeconds(60)
                    Dim f As Form = Nothing
                    ' The wait ends when a window's button was clicked, after 60 seconds, or when
                    ' a newer Answer call has started.
                    Do Until f IsNot Nothing OrElse Date.Now > deadline OrElse mine <> _generation
                        Threading.Thread.Sleep(250)
                        f = Click(parts(0), If(parts.Length > 1, parts(1), Nothing))
                    Loop
                    ' When a step is never matched, the remaining steps are dropped and _pending
                    ' stays above zero, so Done's assertion fails instead of the test hanging.
                    If f Is Nothing Then Exit For
                    _pending -= 1
                    ' The thread waits up to two seconds for the clicked window to hide or close.
                    ' Without this, two equal steps in a row, such as "OK", "OK", could both press
                    ' the first window's button.
                    deadline = Date.Now.AddSeconds(2)
                    Do While f.Visible AndAlso Not f.IsDisposed AndAlso Date.Now < deadline
                        Threading.Thread.Sleep(100)
                    Loop
                Next
            End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    ''' <summary>
    ''' Windows are searched newest first, since Reverse puts the last opened form at the front, so
    ''' the dialog on top wins. The caption is recorded and the form is returned at once. Typing and
    ''' clicking are queued to the form's own thread with BeginInvoke, so the click happens after
    ''' Click returns.
    ''' </summary>
    Private Function Click(text As String, entry As String) As Form
        Try
            For Each f As Form In Application.OpenForms.Cast(Of Form).Reverse().ToArray()
                If Not f.Visible Then Continue For
                Dim target As Object = Find(f, text)
                If target Is Nothing Then Continue For
                SyncLock _answered
                    _answered.Add(f.Text)
                End SyncLock
                f.BeginInvoke(New MethodInvoker(
                    Sub()
                        ' The entry text is set before the click, so the dialog reads the typed
                        ' value when its button handler runs.
                        If entry IsNot Nothing Then EntryBox(f).Text = entry
                        If TypeOf target Is Button Then CType(target, Button).PerformClick() Else CType(target, ToolStripItem).PerformClick()
                    End Sub))
                Return f
            Next
        Catch ex As Exception
            ' a window changed or closed while it was read; look again
        End Try
        ' Nothing is returned both when no window has the button and after a caught exception, so
        ' the caller sleeps 250 ms and looks again.
        Return Nothing
    End Function

    ''' <summary>
    ''' Find searches depth first. Hidden controls are skipped together with all their children.
    ''' Buttons match on visibility and text, while tool strip items match only if they are enabled.
    ''' </summary>
    Private Shared Function Find(parent As Control, text As String) As Object
        For Each c As Control In parent.Controls.Cast(Of Control).ToArray()
            If Not c.Visible Then Continue For
            If TypeOf c Is Button AndAlso Plain(c.Text) = Plain(text) Then Return c
            If TypeOf c Is ToolStrip Then
                ' Tool strip items are not controls and never appear in Controls, so each strip's
                ' Items list is searched on its own.
                Dim item = CType(c, ToolStrip).Items.Cast(Of ToolStripItem).FirstOrDefault(Function(i) i.Enabled AndAlso Plain(i.Text) = Plain(text))
                If item IsNot Nothing Then Return item
            End If
            Dim inner = Find(c, text)
            If inner IsNot Nothing Then Return inner
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' Plain removes every "&amp;" and line break from both sides before comparing. For example,
    ''' the step "Save &amp; Close" and a button whose text is "Save &amp;&amp; Close" both become
    ''' "Save  Close" and so match. Nothing is read as "".
    ''' </summary>
    Private Shared Function Plain(text As String) As String
        Return If(text, "").Replace("&", "").Replace(vbCrLf, "")
    End Function

    ''' <summary>The editable combo box of a file dialog, else the first visible text box.</summary>
    Private Shared Function EntryBox(parent As Control) As Control
        ' Every descendant is collected, hidden ones included. Visibility is then checked only for
        ' text boxes, not for the combo box.
        Dim all As New List(Of Control)
        Dim walk As Action(Of Control) = Sub(p)
                                             For Each c As Control In p.Controls
                                                 all.Add(c)
                                                 walk(c)
                                             Next
                                         End Sub
        walk(parent)
        ' The first editable combo box wins, which is the file-name box of a file dialog.
        ' Otherwise the first visible text box is used, as in an input box.
        Return If(all.FirstOrDefault(Function(c) TypeOf c Is ComboBox AndAlso CType(c, ComboBox).DropDownStyle <> ComboBoxStyle.DropDownList),
                  all.FirstOrDefault(Function(c) TypeOf c Is TextBox AndAlso c.Visible))
    End Function

    ''' <summary>
    ''' Done pumps messages on the test thread, so the BeginInvoke calls and the windows they close
    ''' can run. It gives the steps 10 seconds, then asserts that each was answered.
    ''' </summary>
    Private Sub Done()
        Dim deadline As Date = Date.Now.AddSeconds(10)
        Do While _pending > 0 AndAlso Date.Now < deadline
            Application.DoEvents()
            Threading.Thread.Sleep(100)
        Loop
        Assert.Equal(0, _pending)
    End Sub

    ''' <summary>Adds contacts through the table object's own save; returns their last name.</summary>
    Private Shared Function AddContacts(tbl As objTbl, ParamArray people As String()) As String
        ' Each call uses a fresh tag as the start of the last name, so the rows it adds can be
        ' found again with LIKE tag%. For example, "Ann|, Jr.|12.5" gives Last_Name tag & ", Jr.",
        ' the e-mail ann@<tag lower>.example.com and a distance of 12.5.
        Dim tag As String = "Zq" & Guid.NewGuid.ToString("N").Substring(0, 6)
        For Each p In people.Select(Function(x) x.Split("|"c))
            Dim r As DataRow = tbl.CreateNewRecord(True)
            r("First_Name") = p(0) : r("Last_Name") = tag & p(1) : r("City_Name") = "Reno" : r("State_Name") = "NV"
            r("Zip_Code") = "89501" : r("Main_Email_Address") = p(0).ToLower & "@" & tag.ToLower & ".example.com" : r("Distance_Miles") = CDbl(p(2))
            ' SaveDataRow must report exactly one saved row for each person.
            Assert.Equal(1, tbl.SaveDataRow(r, True, False))
        Next
        Return tag
    End Function

    Private Shared Function ContactRows(tag As String) As DataTable
        ' Rows are matched by the tag prefix, soft-deleted rows are left out, and the result is
        ' ordered by First_Name, so later indexes are stable: "Cy" comes before "Di".
        Return gBase.ReadTableData("Contacts", False, 0, "Last_Name LIKE '" & tag & "%' AND IsDeleted = 'No'", "First_Name", False, False)
    End Function

    Private Shared Function OpenContacts() As objTbl
        ' The Contacts page is opened first, then its table object is fetched. The tests reach
        ' menu items and close the page through that object's _fPage.
        gBase.OpenNextPage("Contacts", "", False)
        Return gBase.ReferenceToTableObject(False, "Contacts")
    End Function

    Private Sub Export(tbl As objTbl, type As String, file As String)
        ' The export type comes from the saved preference, so no dialog asks for it. The four
        ' answers then follow the export's prompts, with the file name typed into the save dialog.
        gPrefs.UserPrefSave("Exports", "LastExportType", type, False)
        Answer("Yes", "Continue", "Save=" & file, "OK")
        ' PerformClick runs the menu handler on the test thread. Its modal dialogs block there
        ' while the answering thread clicks through them.
        tbl._fPage.miExport.PerformClick()
        Done()
    End Sub

    <Fact>
    Public Sub ExportAllRecordsToCsvXmlAndExcel()
        Dim tbl = OpenContacts()
        Dim tag = AddContacts(tbl, "Ann|, Jr.|12.5", "Bob|Lee|7")
        For Each ext In {"csv", "xml", "xlsx"}
            Dim type As String = If(ext = "csv", mData.FileTypeCSV, If(ext = "xml", mData.FileTypeXML, mData.FileTypeExcel))
            Dim file As String = _dir & "all." & ext
            Export(tbl, type, file)
            Assert.True(IO.File.Exists(file), file)
        Next
        ' CSV: no quotes; commas and line breaks in a value become spaces, so each record is one line
        Dim csv As String() = File.ReadAllLines(_dir & "all.csv")
        ' The comma in ", Jr." becomes a space, which leaves two spaces: tag & "  Jr.".
        Dim ann As String = csv.Single(Function(l) l.Contains(tag & "  Jr."))
        ' The same number of commas as the header line shows the value did not split the record.
        Assert.Equal(csv(0).Split(","c).Length, ann.Split(","c).Length)
        ' The XML export keeps the original comma.
        Assert.Contains("<Last_Name>" & tag & ", Jr.</Last_Name>", File.ReadAllText(_dir & "all.xml"))
        tbl._fPage.Close()
    End Sub

    <Fact>
    Public Sub ExcelExportOverAnExistingFileWritesTheNewRecords()
        Dim tbl = OpenContacts()
        Dim file As String = _dir & "again.xlsx"
        AddContacts(tbl, "Ed|Fox|2")
        Export(tbl, mData.FileTypeExcel, file)
        Dim tag = AddContacts(tbl, "Flo|Gay|3")
        ' The second export writes over the file from the first, and the new record must appear in
        ' the sheet.
        Export(tbl, mData.FileTypeExcel, file)
        ' An .xlsx file is a zip archive, so the worksheet XML is read straight from it.
        Using zip As New ZipArchive(IO.File.OpenRead(file)), r As New StreamReader(zip.GetEntry("xl/worksheets/sheet1.xml").Open())
            Assert.Contains(tag & "Gay", r.ReadToEnd())
        End Using
        tbl._fPage.Close()
    End Sub

    <Fact>
    Public Sub ImportedRecordsComeBackFromXmlExcelCsvAndSQLite()
        Dim tbl = OpenContacts()
        Dim tag = AddContacts(tbl, "Cy|Day|3.25", "Di|Eng|4")
        ' a city of the field's full length, 20 characters, comes back whole
        gData.ExecuteUpdateQuery(mData.CurrentConnectionString, "UPDATE Contacts SET City_Name = 'North Las Vegas East' WHERE Last_Name = '" & tag & "Eng'", False, False)
        Dim sources As New Dictionary(Of String, String) From {
            {_dir & "rt.xml", mData.FileTypeXML}, {_dir & "rt.xlsx", mData.FileTypeExcel}, {_dir & "rt.csv", mData.FileTypeCSV}}
        For Each src In sources
            Export(tbl, src.Value, src.Key)
        Next
        ' A temp SQLite database holding a copy of the two tagged rows becomes the fourth source,
        ' keyed by its file name.
        Dim copyConn As String = mData.TempDatabaseCreate("rt")
        Assert.True(mData.TempTableCreate(ContactRows(tag), copyConn, "Contacts"))
        sources.Add(mData.DatabaseNameFromConnStr(copyConn), mData.FileTypeSQLite)

        For Each src In sources
            Using conn As New SQLiteConnection(mData.CurrentConnectionString)
                conn.Open()
                Dim del As New SQLiteCommand("DELETE FROM Contacts WHERE Last_Name LIKE @tag", conn)
                del.Parameters.AddWithValue("@tag", tag & "%")
                ' Both tagged rows are removed directly before each import, so the later checks
                ' can only pass if that import recreated them.
                Assert.Equal(2, del.ExecuteNonQuery())
            End Using
            gPrefs.UserPrefSave("Contacts", "LastImport", src.Value, False)
            ' The "Open=" step types the source path into the open dialog.
            Answer("Continue", "Open=" & src.Key, "Continue", "Yes", "OK")
            tbl._fPage.miImport.PerformClick()
            Done()
            Dim rows As DataTable = ContactRows(tag)
            Assert.Equal({"Cy", "Di"}, rows.Rows.Cast(Of DataRow).Select(Function(r) r("First_Name").ToString))
            ' The fractional 3.25 and the whole 4 must both survive each source's round trip.
            Assert.Equal({3.25, 4.0}, rows.Rows.Cast(Of DataRow).Select(Function(r) CDbl(r("Distance_Miles"))))
            Assert.Equal("di@" & tag.ToLower & ".example.com", rows.Rows(1)("Main_Email_Address"))
            ' The 20-character city set by the update above must come back whole, not cut short.
            Assert.Equal("North Las Vegas East", rows.Rows(1)("City_Name"))
        Next
        tbl._fPage.Close()
    End Sub

    <Fact>
    Public Sub AccessExportAndImportEndInTheProgramsMessagesWithoutAnOleDbObject()
        Dim tbl = OpenContacts()
        Dim tag = AddContacts(tbl, "Ed|Fox|1")
        Dim mdb As String = _dir & "old.mdb"
        ' The .mdb file holds plain text, not a database, so the Access export and import run into
        ' the program's error messages.
        File.WriteAllText(mdb, "an older database")
        Export(tbl, mData.FileTypeAccess, mdb)
        gPrefs.UserPrefSave("Contacts", "LastImport", mData.FileTypeAccess, False)
        Answer("Continue", "Open=" & mdb, "OK", "OK", "No")
        tbl._fPage.miImport.PerformClick()
        Done()
        Assert.Contains("Required Files Not Found", _answered)
        Assert.Contains("Requires Password?", _answered)
        ' a half-made OleDb object would end the whole process from its finalizer here
        GC.Collect()
        GC.WaitForPendingFinalizers()
        ' After the failed import, the one tagged contact is still there, neither duplicated nor
        ' removed.
        Assert.Single(ContactRows(tag).Rows)
        tbl._fPage.Close()
    End Sub

    <Fact>
    Public Sub FieldMapsConvertSourceTextToTheTargetTypes()
        ' No page is opened here. The table object only supplies the field names and types for an
        ' empty target table.
        Dim tbl = gBase.ReferenceToTableObject(False, "Contacts")
        Dim targ As DataTable = mData.CreateEmptyTable(tbl._fldNames, tbl._fldTypes, "Contacts", False)
        Dim src As New DataTable
        For Each c In {"Key", "Name", "Dist", "Age", "Born"}
            src.Columns.Add(c)
        Next
        src.Rows.Add("K1", "Gil", "12.5", "2.5", "")
        src.Rows.Add("K2", "Hal", "n/a", "41", "3/4/1990")
        src.Rows.Add("K1", "Gil Two", "1", "1", "")
        src.Rows.Add("K3", "Ida", "1", "1", "031524")
        Dim dups As Integer = 0
        ' Each map entry reads "target = source", with entries separated by "|". A value in braces
        ' is a constant, and KeyID is the key that finds repeats. The expected results: K1
        ' repeats, so dups is 1 and its row ends with "Gil Two", 1 and 1. "n/a" becomes 0, an
        ' empty date becomes DBNull, and "031524" becomes 15 March 2024. All four source rows
        ' count, but only three target rows exist.
        Dim n As Integer = gImport.CopyDataByFieldMaps(src, targ, dups, "KeyID = Key|Last_Name = [Name]|Distance_Miles = Dist|Contact_Age = Age|Contact_Birthday = Born|Country = {USA}", "KeyID")
        Assert.Equal(4, n)
        Assert.Equal(1, dups)
        Assert.Equal(3, targ.Rows.Count)
        Dim k1 = targ.Rows(0)
        Dim k2 = targ.Rows(1)
        Assert.Equal({"Gil Two", "Hal"}, {k1("Last_Name"), k2("Last_Name")})
        Assert.Equal({1.0, 0.0}, {CDbl(k1("Distance_Miles")), CDbl(k2("Distance_Miles"))})
        Assert.Equal({1, 41}, {k1("Contact_Age"), k2("Contact_Age")})
        Assert.Equal(DBNull.Value, k1("Contact_Birthday"))
        Assert.Equal(New Date(1990, 3, 4), k2("Contact_Birthday"))
        Assert.Equal(New Date(2024, 3, 15), targ.Rows(2)("Contact_Birthday"))
        Assert.Equal("USA", k2("Country"))
    End Sub

    <Fact>
    Public Sub RepeatedKeyWithACommaUpdatesTheRowItFirstAdded()
        Dim tbl = gBase.ReferenceToTableObject(False, "Contacts")
        Dim targ As DataTable = mData.CreateEmptyTable(tbl._fldNames, tbl._fldTypes, "Contacts", False)
        Dim src As New DataTable
        src.Columns.Add("Key") : src.Columns.Add("Name")
        src.Rows.Add("Lee, Ann", "Lee")
        src.Rows.Add("Lee, Ann", "Lee Two")
        Dim dups As Integer = 0
        ' A key that contains a comma must still match its earlier row, so the second source row
        ' updates it instead of adding a second row.
        Assert.Equal(2, gImport.CopyDataByFieldMaps(src, targ, dups, "KeyID = Key|Last_Name = [Name]", "KeyID"))
        Assert.Equal(1, dups)
        Assert.Equal("Lee Two", targ.Rows.Cast(Of DataRow).Single()("Last_Name"))
    End Sub

    <Fact>
    Public Sub SQLiteExportWithNoKeyFieldGoesOnPastARowAlreadyThere()
        Dim conn As String = mData.TempDatabaseCreate("ex")
        Dim rows As New DataTable
        rows.Columns.Add("KeyID") : rows.Columns.Add("Name")
        rows.Rows.Add("K1", "Ann")
        Assert.True(mData.TempTableCreate(rows, conn, "People"))
        ' The DataTable now holds K1, which is already in the database, and the new K2.
        rows.Rows.Add("K2", "Bob")
        ' as the export to SQLite saves a table when no key field was entered
        Assert.Equal(1, gData.SaveDataTable(rows, conn, "People", "KeyID|Name", "VARCHAR|VARCHAR", True, False, "", ""))
        Using c As New SQLiteConnection(conn)
            c.Open()
            Assert.Equal("Bob", New SQLiteCommand("SELECT Name FROM People WHERE KeyID = 'K2'", c).ExecuteScalar())
        End Using
    End Sub

    Private Shared Function Mail(toAddress As String) As String
        Dim outbox As String = Path.Combine(Global.Outlook.OutlookNamespace.StoreFolder, "Outbox")
        ' Every .eml file in the Outbox folder of the Outlook store is read. Single requires
        ' exactly one message whose To header line equals the address.
        Return Directory.GetFiles(outbox, "*.eml").Select(Function(f) File.ReadAllText(f)).Single(Function(m) m.Contains("To: " & toAddress & vbCrLf))
    End Function

    <Fact>
    Public Sub EmailButtonAndLogGoThroughOutlookWhenItIsInUse()
        Dim tbl = OpenContacts()
        Dim tag = AddContacts(tbl, "Jo|Lin|1")
        gPrefs.MSOutlookSupported = True
        Try
            tbl.ShowRowOnPage(ContactRows(tag).Rows(0)("KeyID").ToString, "")
            Dim box As Control = tbl._cFlds.Controls.Find("Main_Email_Address", True).First()
            Answer("OK=Hello " & tag)
            ' OnDoubleClick is protected, so reflection calls it to raise DoubleClick on the
            ' e-mail box, as a user's double-click would. The "OK=" step then types the subject
            ' into the box that opens.
            GetType(Control).GetMethod("OnDoubleClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {EventArgs.Empty})
            Done()
            Assert.Contains("Subject: Hello " & tag, Mail("jo@" & tag.ToLower & ".example.com"))
            gLogs.LogFileEmail()
            ' The log e-mail goes to the program's own address, with root.txt attached.
            Assert.Contains("filename=""root.txt""", Mail(gApp.AppEmailAddress))
        Finally
            gPrefs.MSOutlookSupported = False
            tbl._fPage.Close()
        End Try
    End Sub

    <Fact>
    Public Sub EmailerSendsTheSelectedOutlookMessageToTheCheckedContacts()
        Dim tbl = OpenContacts()
        Dim tag = AddContacts(tbl, "Kay|Moe|1", "Lou|Ng|2")
        ' The message is placed in the Inbox folder of the Outlook store, with the tag in its file
        ' name and subject so the test can recognize it.
        Dim inbox As String = Path.Combine(Global.Outlook.OutlookNamespace.StoreFolder, "Inbox", "0000-" & tag & ".eml")
        Directory.CreateDirectory(Path.GetDirectoryName(inbox))
        File.WriteAllText(inbox, "From: Pat <pat@example.com>" & vbCrLf & "Subject: Offer " & tag & vbCrLf & vbCrLf & "Our spring offer." & vbCrLf)
        gPrefs.MSOutlookSupported = True
        Try
            gBase.OpenNextPage("Contacts", "", True)
            ' The emailer's steps are answered in order, ending with "Close".
            Answer("Select All", "4. Send Message to Selected Addresses", "Yes", "OK", "Close")
            tbl._sheet.btnTools.DropDownItems.Cast(Of ToolStripItem).First(Function(i) i.Text = "Open Marketing Emailer").PerformClick()
            Done()
            For Each who In {"kay", "lou"}
                Dim sent As String = Mail(who & "@" & tag.ToLower & ".example.com")
                Assert.Contains("Subject: Offer " & tag, sent)
                Assert.Contains("Our spring offer.", sent)
            Next
        Finally
            gPrefs.MSOutlookSupported = False
            File.Delete(inbox)
            tbl._dlg.Close()
        End Try
    End Sub

    <Fact>
    Public Sub NoteTakesItsEmailMessageFromOutlook()
        Dim tbl = OpenContacts()
        Dim contact As DataRow = ContactRows(AddContacts(tbl, "May|Orr|1")).Rows(0)
        Dim inbox As String = Path.Combine(Global.Outlook.OutlookNamespace.StoreFolder, "Inbox", "0000-" & contact("KeyID").ToString & ".eml")
        Directory.CreateDirectory(Path.GetDirectoryName(inbox))
        ' The subject carries the contact's KeyID, so the note's subject can be compared exactly.
        File.WriteAllText(inbox, "From: May <may@example.com>" & vbCrLf & "Subject: Visit " & contact("KeyID").ToString & vbCrLf & vbCrLf & "See you on Monday." & vbCrLf)
        gPrefs.MSOutlookSupported = True
        Try
            Answer("Outlook", "Save & Close")
            ' A Contact_Notes record is added for the contact, linked by both its KeyID and its
            ' Contacts_ID. The "Outlook" step fills the note from the message, and "Save & Close"
            ' stores it.
            gBase.AddEditRecord("", True, False, False, "Contact_Notes", contact("KeyID").ToString, contact("Contacts_ID").ToString)
            Done()
            Dim note As DataRow = gBase.ReadTableData("Contact_Notes", False, 0, "Contacts_KeyID = '" & contact("KeyID").ToString & "'", "", False, False).Rows(0)
            Assert.Equal("Visit " & contact("KeyID").ToString, note("Contact_Subject"))
            Assert.Contains("See you on Monday.", note("Email_Messages").ToString)
            Assert.Equal("Email", note("Communication_Type"))
        Finally
            gPrefs.MSOutlookSupported = False
            File.Delete(inbox)
            tbl._fPage.Close()
        End Try
    End Sub

    <Fact>
    Public Sub WordAttachmentIsPrintedToPdfBesideTheReport()
        Dim tbl = OpenContacts()
        Dim key As String = ContactRows(AddContacts(tbl, "Pia|Quan|1")).Rows(0)("KeyID").ToString
        Dim doc As String = _dir & "Terms.docx"
        ' The smallest Word file used here is a zip archive holding only word/document.xml with
        ' one paragraph.
        Using zip As New ZipArchive(File.Create(doc), ZipArchiveMode.Create), w As New StreamWriter(zip.CreateEntry("word/document.xml").Open())
            w.Write("<w:document xmlns:w=""http://schemas.openxmlformats.org/wordprocessingml/2006/main""><w:body><w:p><w:r><w:t>Pay within 30 days</w:t></w:r></w:p></w:body></w:document>")
        End Using
        gBase.AddAttachmentFromSourceTable(doc, "Terms", key, "Contacts", "Contacts Documents")
        Dim outDir As String = _dir & "out/"
        Directory.CreateDirectory(outDir)
        ' The attachments stored for the contact are written to outDir and converted to PDF.
        Dim pdfs = gBase.DetachAttachmentsConvertToPDF(gBase.ReadTableData("System_Attachments", False, 0, "SourceKeyID = '" & key & "'", "", False, False), outDir)
        ' The PDF takes its name from the attachment's name, "Terms", not from the file's name.
        Assert.Equal(outDir & "Terms.pdf", pdfs.Single())
        Using pdf = PdfSharp.Pdf.IO.PdfReader.Open(pdfs(0), PdfSharp.Pdf.IO.PdfDocumentOpenMode.Import)
            ' The one paragraph has to fit on a single page.
            Assert.Equal(1, pdf.PageCount)
        End Using
        tbl._fPage.Close()
    End Sub
End Class
