Imports DataReports.Viewer

''' <summary>
''' Reports, labels, calendar and the Field: Value text report, run from a Contacts page the
''' way its Print button runs them. The previews of labels and calendar render through Mono's print
''' preview, which needs an installed printer (the CUPS PDF printer of .ci/run).
''' </summary>
<Collection("App")>
Public Class PrintTests
    Private ReadOnly _app As AppFixture
    Private Shared ReadOnly Tag As String = Guid.NewGuid.ToString("N").Substring(0, 6)

    Public Sub New(app As AppFixture)
        _app = app
        ' The fixture's answer for a start-up message that a new database may not show stays queued
        ' and would be given to the next dialog: a form with that button takes it first.
        If Not Dialogs.AllAnswered Then
            Using f As New Form With {.Text = "unused start-up answer"}
                f.Controls.Add(New Button With {.Text = "OK"})
                f.Show()
                For i As Integer = 1 To 30
                    If Dialogs.AllAnswered Then Exit For
                    Threading.Thread.Sleep(100) : Application.DoEvents()
                Next
            End Using
        End If
    End Sub

    ''' <summary>Adds a contact on the Contacts page (New, fields, Save) and returns its key.</summary>
    Private Shared Function AddContact(first As String, city As String, Optional birthday As String = "") As String
        Dim c As objTbl = Page("Contacts")
        c._fPage.btnNew.PerformClick() : Application.DoEvents()
        c._cFlds.SetFieldValue(first, "First_Name", "")
        c._cFlds.SetFieldValue("Lee" & Tag, "Last_Name", "")
        c._cFlds.SetFieldValue(city, "City_Name", "")
        c._cFlds.SetFieldValue("MA", "State_Name", "")
        c._cFlds.SetFieldValue("02108", "Zip_Code", "")
        If birthday.Length > 0 Then c._cFlds.SetFieldValue(birthday, "Contact_Birthday", "")
        c._fPage.btnSave.PerformClick() : Application.DoEvents()
        Return gBase.ReadFieldValueByFilter("Contacts", "KeyID", "First_Name = '" & first & "'", False)
    End Function

    ''' <summary>
    ''' Adds a Contacts report on the System_Reports page and gives it a layout the way Designer
    ''' Utilities' Import Design stores one (Open Layout Designer first asks for a sample in a list).
    ''' </summary>
    Private Shared Function AddReport(title As String, isSingle As Boolean, Optional isActive As Boolean = True) As String
        Dim r As objTbl = Page("System_Reports")
        r._fPage.btnNew.PerformClick() : Application.DoEvents()
        r._cFlds.SetFieldValue("Print Tests", "Report_Category", "")
        r._cFlds.SetFieldValue(title, "Report_Title", "")
        r._cFlds.SetFieldValue("Contacts", "Menu_Table", "")
        r._cFlds.SetFieldValue("SELECT * FROM Contacts", "Data_Query", "")
        r._fPage.btnSave.PerformClick() : Application.DoEvents()
        Dim key As String = gBase.ReadFieldValueByFilter(gBase._tblSysReports, "KeyID", "Report_Title = '" & title & "'", False)
        Dim row As DataRow = r.ReadDataRow(key, "", "", False)
        row("Report_Template") = Text.Encoding.UTF8.GetBytes("<Report><Field DataField=""First_Name""/><Field DataField=""City_Name""/></Report>")
        row("Is_SingleReport") = If(isSingle, "Yes", "No")
        row("IsActive") = If(isActive, "Yes", "No")
        r.SaveDataRow(row, False, False, True)
        Return key
    End Function

    ''' <summary>The rows of the report preview window the last report opened; the window is closed.</summary>
    Private Shared Function PreviewRowsAndClose() As List(Of String())
        Dim dlg As dlgRptPreview = Application.OpenForms.OfType(Of dlgRptPreview)().Last()
        Dim viewer As PrintViewer = AllControls(dlg).OfType(Of PrintViewer)().First()
        Dim rows As List(Of String()) = viewer.Document.Rows
        dlg.btnClose.PerformClick() : Application.DoEvents()
        Return rows
    End Function

    ''' <summary>
    ''' When the print preview (labels, calendar, text) is shown, reads its document's grid into
    ''' cells and closes the preview, as a user reading it would.
    ''' </summary>
    Private Shared Function CaptureNextPreview() As Func(Of String(,))
        Dim cells As String(,) = Nothing
        OnForm(Of dlgPrintPreview)(
            Sub(f)
                Dim grid As DataGridView = If(TypeOf f.Document Is cPrintLabels, CType(f.Document, cPrintLabels).DataGridView,
                                              If(TypeOf f.Document Is cPrintCalendar, CType(f.Document, cPrintCalendar).DataGridView, New DataGridView))
                Dim got(grid.RowCount - 1, grid.ColumnCount - 1) As String
                For r As Integer = 0 To grid.RowCount - 1
                    For c As Integer = 0 To grid.ColumnCount - 1
                        got(r, c) = If(grid.Rows(r).Cells(c).Value Is Nothing, Nothing, grid.Rows(r).Cells(c).Value.ToString)
                    Next
                Next
                cells = got
                f.Close()
            End Sub)
        Return Function() cells
    End Function

    Private Shared Sub RememberPrintChoices(tab As String, ParamArray keyValues() As String)
        gPrefs.PrefPrintSelections = True
        gPrefs.UserPrefSave("Contacts", "PrintTabSelected", tab, False)
        For i As Integer = 0 To keyValues.Length - 1 Step 2
            gPrefs.UserPrefSave("Contacts", keyValues(i), keyValues(i + 1), False)
        Next
    End Sub

    ''' <summary>Once the queued answers are given, closes the print dialog as its Close button does.</summary>
    Private Shared Function CloseDialogWhenAnswered() As Threading.Thread
        Dim closer As New Threading.Thread(
            Sub()
                For i As Integer = 1 To 100
                    If Dialogs.AllAnswered Then Exit For
                    Threading.Thread.Sleep(200)
                Next
                Threading.Thread.Sleep(800)
                Dim d As Form = Application.OpenForms.OfType(Of dlgPrint)().FirstOrDefault()
                If d IsNot Nothing Then d.BeginInvoke(New MethodInvoker(Sub() d.DialogResult = DialogResult.Cancel))
            End Sub) With {.IsBackground = True}
        closer.Start()
        Return closer
    End Function

    <Fact>
    Public Sub PrintButtonPreviewsTheCheckedReportAndItExportsAsPdf()
        Dim annKey As String = AddContact("Ann" & Tag, "Boston")
        AddContact("Bob" & Tag, "Denver")
        Dim title As String = "All Contacts " & Tag
        AddReport(title, False)
        Dim contacts As objTbl = Page("Contacts")

        ' a harmless mistake first: nothing checked gives a message and no report
        RememberPrintChoices("Reports", "AllReports", "", "SingleReports", "")
        Dialogs.Answer("  Preview Reports", "OK")
        Dim closer As Threading.Thread = CloseDialogWhenAnswered()
        contacts.PrintReports(annKey, "", "")
        closer.Join()
        Assert.Empty(Application.OpenForms.OfType(Of dlgRptPreview)())

        RememberPrintChoices("Reports", "AllReports", title, "SingleReports", "")
        Dialogs.Answer("  Preview Reports")
        contacts.PrintReports(annKey, "", "")
        Dim rows As List(Of String()) = PreviewRowsAndClose()
        Assert.Contains(rows, Function(r) r(0) = "Ann" & Tag AndAlso r(1) = "Boston")
        Assert.Contains(rows, Function(r) r(0) = "Bob" & Tag AndAlso r(1) = "Denver")

        ' the PDF that Send to Mailbox and e-mail export
        Dim folder As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Personal), "printtests" & Tag)
        gBase.RunReports(New ArrayList, New ArrayList From {title}, annKey, "Contacts", False, True, folder, False, False)
        Dim pdf As String = IO.Path.Combine(folder, title & ".pdf")
        Assert.True(IO.File.Exists(pdf), pdf)
        Assert.Equal("%PDF", Text.Encoding.ASCII.GetString(IO.File.ReadAllBytes(pdf), 0, 4))
    End Sub

    <Fact>
    Public Sub PrintButtonOfTheAlternateWorksheetPreviewsTheReport()
        Dim key As String = AddContact("Jon" & Tag, "Tampa")
        Dim title As String = "Sheet Contacts " & Tag
        AddReport(title, False)
        Dim contacts As objTbl = Page("Contacts")
        ' a worksheet opened as a child tab's Worksheet button opens one, with no main worksheet open
        contacts.OpenAlternateWorksheet("First_Name = 'Jon" & Tag & "'")
        Try
            contacts._altSheet.SelectRowByKey(key, False)
            RememberPrintChoices("Reports", "AllReports", title, "SingleReports", "")
            Dialogs.Answer("  Preview Reports")
            contacts._altSheet.btnPrint.PerformClick()
            Assert.Contains(PreviewRowsAndClose(), Function(r) r(0) = "Jon" & Tag AndAlso r(1) = "Tampa")
        Finally
            contacts._altSheet.btnClose.PerformClick() : Application.DoEvents()
        End Try
    End Sub

    <Fact>
    Public Sub ReportListsKeepSingleAndInactiveReportsApart()
        Dim annKey As String = AddContact("Cid" & Tag, "Salem")
        AddContact("Dot" & Tag, "Provo")
        Dim listTitle As String = "Contact Cities " & Tag, cardTitle As String = "Contact Card " & Tag, oldTitle As String = "Old Cities " & Tag
        AddReport(listTitle, False)
        AddReport(cardTitle, True)
        AddReport(oldTitle, False, False)

        Dim sng As ArrayList = Nothing, full As ArrayList = Nothing
        Assert.True(gBase.ActiveReports(sng, full, "Contacts"))
        Assert.Contains(cardTitle, sng.Cast(Of String))
        Assert.Contains(listTitle, full.Cast(Of String))
        Assert.DoesNotContain(cardTitle, full.Cast(Of String))
        Assert.DoesNotContain(oldTitle, sng.Cast(Of String).Concat(full.Cast(Of String)))

        ' the main window's list, with fMain's filter: multiple-record reports under their category
        Dim tab As New ctrlMainTab
        tab.InitializeControl(True, False, True, True, "", "Menu_Table IN ('Inventory', 'Contacts', 'Sales_Tax_Rates' ) AND " & mData.FILTER_ACTIVE, Color.Silver.ToArgb().ToString())
        Dim titles = tab.tvReports.Nodes.Cast(Of TreeNode).Where(Function(n) n.Text = "Print Tests").SelectMany(Function(n) n.Nodes.Cast(Of TreeNode)).Select(Function(n) n.Text).ToList()
        Assert.Contains(listTitle, titles)
        Assert.DoesNotContain(cardTitle, titles)
        Assert.DoesNotContain(oldTitle, titles)

        ' a single-record report prints the current record only
        gBase.RunReports(New ArrayList From {cardTitle}, New ArrayList, annKey, "Contacts", True, False, "", False, False)
        Dim rows As List(Of String()) = PreviewRowsAndClose()
        Assert.Equal({"Cid" & Tag, "Salem"}, Assert.Single(rows))
    End Sub

    <Fact>
    Public Sub LabelsFillTheSheetFromTheChosenSlot()
        Dim key As String = AddContact("Eve" & Tag, "Akron")
        Dim contacts As objTbl = Page("Contacts")

        ' a harmless mistake first: no field and no text on any line
        RememberPrintChoices("Labels", "LabelTemplate", "")
        Dialogs.Answer("  Preview Labels", "OK")
        Dim closer As Threading.Thread = CloseDialogWhenAnswered()
        Dim shown As Func(Of String(,)) = CaptureNextPreview()
        contacts.PrintReports(key, "", "")
        closer.Join()

        ' two copies of the current record's label from slot 5 of a mailing sheet (3 x 10)
        RememberPrintChoices("Labels", "LabelTemplate", "[First_Name] [Last_Name]|[City_Name]", "LabelType", "Mailing",
                             "LabelIndex", "5", "LabelStartNo", "5", "LabelCopyCount", "2", "LabelUseCurrent", "1")
        Dialogs.Answer("  Preview Labels")
        contacts.PrintReports(key, "", "")
        Dim cells As String(,) = shown()
        Assert.NotNull(cells)
        Assert.Equal(10, cells.GetLength(0))
        Dim label As String = "Eve" & Tag & " Lee" & Tag & vbCrLf & "Akron"
        Assert.Equal({"", "", "", "", label, label, "", "", "", ""}, Enumerable.Range(0, 10).Select(Function(r) cells(r, 0)))
        Assert.Equal("", cells(9, 2))
    End Sub

    <Fact>
    Public Sub CalendarShowsTheSubjectUnderItsDay()
        Dim key As String = AddContact("Fay" & Tag, "Tulsa", "3/15/1990")
        RememberPrintChoices("Calendars", "CalendarDateField", "Contact_Birthday", "CalendarSubjectField", "First_Name",
                             "CalendarTitle1", "Birthdays", "CalendarFooterText", "||")
        Dim shown As Func(Of String(,)) = CaptureNextPreview()
        Dialogs.Answer("  Preview Calendar")
        Page("Contacts").PrintReports(key, "", "")
        Dim cells As String(,) = shown()
        Assert.NotNull(cells)
        Dim day = (From r In Enumerable.Range(0, cells.GetLength(0)) From c In Enumerable.Range(0, 7)
                   Where If(cells(r, c), "").Contains("Fay" & Tag) Select r, c).Single()
        Assert.Equal("15" & vbCrLf & "Fay" & Tag, cells(day.r, day.c))
        Assert.Equal(4, day.c) ' Thursday, with Sunday in the first column

        ' the same calendar on a day-first machine
        shown = CaptureNextPreview()
        Dialogs.Answer("  Preview Calendar")
        Dim culture As Globalization.CultureInfo = Threading.Thread.CurrentThread.CurrentCulture
        Threading.Thread.CurrentThread.CurrentCulture = New Globalization.CultureInfo("en-GB")
        Try
            Page("Contacts").PrintReports(key, "", "")
        Finally
            Threading.Thread.CurrentThread.CurrentCulture = culture
        End Try
        cells = shown()
        Assert.NotNull(cells)
        Assert.Equal("15" & vbCrLf & "Fay" & Tag, cells(day.r, day.c))

        ' a subject field with no value in the record, as an import leaves it: the day shows its number alone
        gData.ExecuteUpdateQuery(mData.CurrentConnectionString, "UPDATE Contacts SET Company_Name = NULL WHERE KeyID = '" & key & "'", False, False)
        RememberPrintChoices("Calendars", "CalendarSubjectField", "Company_Name")
        shown = CaptureNextPreview()
        Dialogs.Answer("  Preview Calendar")
        Page("Contacts").PrintReports(key, "", "")
        cells = shown()
        Assert.NotNull(cells)
        Assert.Equal("15", cells(day.r, day.c))

        ' two months on a grid four pages wide, printed unshrunk: every column slice of a month shades
        ' that month's weeks (the first week of March, the last two of April)
        Dim grid As New DataGridView With {.ColumnCount = 7}
        For c As Integer = 0 To 6
            grid.Columns(c).Width = 300
        Next
        For r As Integer = 0 To 12
            grid.Rows.Add(Enumerable.Range(0, 7).Select(Function(c) If(r = 6, If(c = 0, "[[NEW PAGE]]", ""), If(r < 6, "20", "1"))).ToArray())
        Next
        Dim preview As New Printing.PreviewPrintController
        Using wide As New cPrintCalendar(grid) With {.CompressToPage = False, .StartMonth = 3, .StartYear = 1990, .PrintController = preview}
            wide.Print()
        End Using
        Dim shading As Func(Of Printing.PreviewPrintController, String()) = Function(pp) pp.GetPreviewPageInfo().Select(Function(p) CType(p.Image, Bitmap)).Select(
            Function(b) Text.RegularExpressions.Regex.Replace(String.Concat(Enumerable.Range(0, b.Height).Select(Function(y) If(b.GetPixel(b.Width \ 4, y).R = 245, "S", "-"))), "(.)\1+", "$1")).ToArray()
        Assert.Equal({"-S-", "-S-", "-S-", "-S-", "-S-S-", "-S-S-", "-S-S-", "-S-S-"}, shading(preview))

        ' a week taller than the room left on its page starts the next page, shaded there as its first week
        Dim tall As New DataGridView With {.ColumnCount = 7}
        For r As Integer = 0 To 5
            tall.Rows.Add(Enumerable.Repeat(If(r = 3, "20", "1"), 7).ToArray())
        Next
        tall.Rows(3).Height = 400
        preview = New Printing.PreviewPrintController
        Using cal As New cPrintCalendar(tall) With {.CompressToPage = True, .PrintController = preview}
            cal.Print()
        End Using
        Assert.Equal({"-", "-S-"}, shading(preview))
    End Sub

    <Fact>
    Public Sub CalendarPrintsAndRemembersTheUserDefinedFooter()
        Dim key As String = AddContact("Ida" & Tag, "Tulsa", "3/16/1990")
        RememberPrintChoices("Calendars", "CalendarDateField", "Contact_Birthday", "CalendarSubjectField", "First_Name",
                             "CalendarTitle1", "Birthdays", "CalendarFooterText", "||")
        Dim footer As String = Nothing
        OnForm(Of dlgPrintPreview)(
            Sub(f)
                footer = CType(f.Document, cPrintCalendar).FooterText
                f.Close()
            End Sub)
        OnForm(Of dlgPrint)(
            Sub(d)
                d.cboCalF1.SelectedItem = "User-Defined"
                d.txtCalF1.Text = "Family"
                d.btnCalPreview.PerformClick()
            End Sub)
        Page("Contacts").PrintReports(key, "", "")
        Assert.Equal("Family||", footer)
        Assert.Equal("Family||", gPrefs.UserPrefRead("Contacts", "CalendarFooterText", False))
    End Sub

    <Fact>
    Public Sub FieldValueTextReportListsEveryFieldOfTheRecord()
        Dim key As String = AddContact("Gus" & Tag, "Omaha")
        Dim contacts As objTbl = Page("Contacts")
        Dim shown As Func(Of String(,)) = CaptureNextPreview()
        gBase.RunPrintOption("Contacts", key, 180, "50|50|50|50", 0, "")
        Assert.NotNull(shown())

        Dim dt As DataTable = contacts.ReadTableData(False, 0, "KeyID = '" & key & "'", "", False, False, False)
        Dim text As String = gText.ConvertDataToText(dt, contacts._fldNames, contacts._fldTypes, contacts._fldFormats, 9, 0, "Contacts Information", True, 0)
        Dim lines As String() = text.Split({vbCrLf}, StringSplitOptions.None)
        Assert.Contains(lines, Function(l) l.StartsWith("First Name:") AndAlso l.EndsWith("Gus" & Tag))
        Assert.Contains(lines, Function(l) l.StartsWith("City Name:") AndAlso l.EndsWith("Omaha"))
        Assert.Contains(lines, Function(l) l.Length > 40 AndAlso l.Trim("-"c) = "")
        ' the same report at 12 pt
        lines = gText.ConvertDataToText(dt, contacts._fldNames, contacts._fldTypes, contacts._fldFormats, 12, 0, "Contacts Information", True, 0).Split({vbCrLf}, StringSplitOptions.None)
        Assert.Contains(lines, Function(l) l.StartsWith("First Name:") AndAlso l.EndsWith("Gus" & Tag))
    End Sub

    <Fact>
    Public Sub FieldValueReportPrintsFromItsPreview()
        Dim key As String = AddContact("Hal" & Tag, "Utica")
        ' CUPS' PDF printer writes to ~/PDF of the printing user, in the home folder that the system gives it
        Dim home As String = IO.File.ReadAllLines("/etc/passwd").Select(Function(l) l.Split(":"c)).First(Function(f) f(0) = Environment.UserName)(5)
        Dim folder As String = IO.Path.Combine(home, "PDF"), since As Date = Date.Now.AddSeconds(-1)
        OnForm(Of dlgPrintPreview)(
            Sub(f)
                ' the preview toolbar's Print button, as a click raises it
                Dim bar As ToolBar = f.Controls.OfType(Of ToolBar)().First()
                GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(bar, {New ToolBarButtonClickEventArgs(bar.Buttons(0))})
                f.Close()
            End Sub)
        gBase.RunPrintOption("Contacts", key, 180, "50|50|50|50", 0, "")
        Dim printed As IO.FileInfo = Nothing
        For i As Integer = 1 To 60
            If IO.Directory.Exists(folder) Then printed = New IO.DirectoryInfo(folder).GetFiles("*.pdf").FirstOrDefault(Function(p) p.LastWriteTime >= since)
            If printed IsNot Nothing Then Exit For
            Threading.Thread.Sleep(500)
        Next
        Assert.NotNull(printed)
    End Sub
End Class
