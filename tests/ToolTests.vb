Imports System.Data.SQLite

''' <summary>
''' System settings tools (Script Manager, Query Builder, query prompts), the Listener, Federal
''' Holidays and Label Printer pages, the Features calculators and converters, and the gates of the
''' edition-flagged and vendor tools.
''' </summary>
<Collection("App")>
Public Class ToolTests
    Private ReadOnly _app As AppFixture

    ''' <summary>
    ''' xUnit passes in the collection's shared fixture, and the constructor runs again for each
    ''' test.
    ''' </summary>
    Public Sub New(app As AppFixture)
        _app = app
    End Sub

    ''' <summary>
    ''' A fresh connection is opened for each call, and only the first column of the first row is
    ''' returned. SQLite gives COUNT(*) back as Int64, which is why callers compare with 0L or 1L.
    ''' </summary>
    Private Shared Function Sql(query As String) As Object
        Using conn As New SQLiteConnection(mData.CurrentConnectionString)
            conn.Open()
            Return New SQLiteCommand(query, conn).ExecuteScalar()
        End Using
    End Function

    ''' <summary>
    ''' The table object is cast so its tools menu (RunToolsOption) and its _optionBtns list can be
    ''' reached; every tool below is launched through it by caption.
    ''' </summary>
    Private Shared Function SysSettings() As objSysSettings
        Return CType(gBase.ReferenceToTableObject(False, gBase._tblSysSettings), objSysSettings)
    End Function

    <Fact>
    Public Sub ScriptManagerTestsAnUpdateAndRunsItOnlyWhenConfirmed()
        gBase.SaveSystemSetting("ScriptTestKey", "before")
        Dim upd As String = "UPDATE System_Settings SET SystemValue = 'after' WHERE System_Settings_ID = 'ScriptTestKey'"
        Dim declined As String = "", afterYes As String = "", results As String = "", gridRows As Integer = -1
        ' Answers are used up in order: the first Run is declined, so the setting still reads
        ' "before", and the second is confirmed.
        Dialogs.Answer("No", "Yes")
        ' The handler is registered before RunToolsOption opens the Script Manager and runs inside
        ' that dialog. This is why the captured values are asserted only after the call returns.
        OnForm(Of dlgScriptMgr)(
            Sub(d)
                d.txtScript.Text = upd
                d.btnRun.PerformClick()
                declined = gBase.ReadSystemSetting("ScriptTestKey")
                d.btnRun.PerformClick()
                afterYes = gBase.ReadSystemSetting("ScriptTestKey")
                results = d.txtResults.Text
                d.txtScript.Text = "SELECT * FROM System_Settings WHERE System_Settings_ID LIKE 'ScriptTest%'"
                d.btnRun.PerformClick()
                ' DoEvents lets the result sheet for the SELECT open before it is looked up. Last
                ' picks the newest form that hosts a ctrlSheet.
                Application.DoEvents()
                Dim sheet = Application.OpenForms.OfType(Of baseDlg)().Last(Function(f) f.Controls.OfType(Of ctrlSheet)().Any())
                gridRows = sheet.Controls.OfType(Of ctrlSheet)().First().DataGridView1.Rows.Count
                sheet.Close()
                d.btnOK.PerformClick()
            End Sub)
        SysSettings().RunToolsOption("", "Script Manager", "", 600, "")
        Assert.Equal("before", declined)
        Assert.Equal("after", afterYes)
        Assert.Contains("Query Successful!", results)
        Assert.True(gridRows >= 1, gridRows.ToString)

        ' on a resource (BDF) database a test run deletes nothing, and a confirmed DELETE does
        Dim bdf = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "ScriptTest", "ScriptTest.bdf")
        IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(bdf))
        gDataBDF.BDFCreateDatabase(bdf, True, False)
        Dim bdfConn = gDataBDF.BDFCreateConnectionString(bdf, True)
        Dim rows As New DataTable
        rows.Columns.Add("KeyID") : rows.Rows.Add(mData.CreateUniqueID)
        gDataBDF.BDFSaveDataTable(rows, bdfConn, "ScriptTestRows")
        Dim del As String = "DELETE FROM ScriptTestRows WHERE KeyID = '" & rows.Rows(0)(0).ToString & "'"
        ' With the final True argument, the DELETE reports one affected row. The first entry of
        ' bdfRows (1) shows that the row is still there afterward.
        Assert.Equal(1, gData.ExecuteUpdateQueryArray(bdfConn, {del}, True))
        Dim bdfRows As New List(Of Integer)
        ' On the resource database, the declined first Run leaves one row and the confirmed second
        ' Run removes it, which gives {1, 0}.
        Dialogs.Answer("No", "Yes")
        OnForm(Of dlgScriptMgr)(
            Sub(d)
                For i = 1 To 2
                    d.btnRun.PerformClick()
                    bdfRows.Add(gDataBDF.BDFReadData(bdfConn, "ScriptTestRows", "", "", False).Rows.Count)
                Next
                d.btnOK.PerformClick()
            End Sub)
        ' ShowScriptManager opens with the DELETE and the resource connection already filled in,
        ' so the handler only clicks Run.
        Call New dlgScriptMgr().ShowScriptManager(del, bdfConn, Nothing, "")
        Assert.Equal({1, 0}, bdfRows)
    End Sub

    <Fact>
    Public Sub ScriptManagerReportsAStatementThatChangesNoRowsAsDone()
        Dim results As String = ""
        OnForm(Of dlgScriptMgr)(
            Sub(d)
                ' No answer is queued, so CREATE TABLE runs without a confirmation. It changes no
                ' rows and is reported as "0 Record(s) Affected".
                d.txtScript.Text = "CREATE TABLE ScriptTestNew (Name TEXT)"
                d.btnRun.PerformClick()
                results = d.txtResults.Text
                d.btnOK.PerformClick()
            End Sub)
        SysSettings().RunToolsOption("", "Script Manager", "", 600, "")
        ' The table exists but is empty after the first run, so the CREATE really was applied.
        Assert.Equal(0L, CLng(Sql("SELECT COUNT(*) FROM ScriptTestNew")))
        Dialogs.Answer("Yes")
        OnForm(Of dlgScriptMgr)(
            Sub(d)
                ' The recursive CTE counts x from 1 to 9000, so a single INSERT statement adds
                ' 9000 rows.
                d.txtScript.Text = "INSERT INTO ScriptTestNew (Name) WITH RECURSIVE c(x) AS (SELECT 1 UNION ALL SELECT x + 1 FROM c WHERE x < 9000) SELECT 'n' FROM c"
                d.btnRun.PerformClick()
                d.btnOK.PerformClick()
            End Sub)
        SysSettings().RunToolsOption("", "Script Manager", "", 600, "")
        ' Clear throws away any unused answers so they cannot be picked up by prompts in later
        ' tests.
        Dialogs.Clear()
        Dim bulkRows As Long = CLng(Sql("SELECT COUNT(*) FROM ScriptTestNew"))
        ' The table is dropped before the assertions, so a failing assertion does not leave it in
        ' the shared database.
        Sql("DROP TABLE ScriptTestNew")
        Assert.Equal("0 Record(s) Affected", results)
        Assert.Equal(9000L, bulkRows)
    End Sub

    <Fact>
    Public Sub ScriptManagerRunsEachLineOfAScriptWithBlankLinesOnce()
        gBase.SaveSystemSetting("ScriptTestA", "before")
        gBase.SaveSystemSetting("ScriptTestB", "before")
        Dim results As String = ""
        ' A single Yes is enough. AllAnswered then shows that one confirmation covers the whole
        ' two-statement script.
        Dialogs.Answer("Yes")
        OnForm(Of dlgScriptMgr)(
            Sub(d)
                d.txtScript.Text = "UPDATE System_Settings SET SystemValue = 'after' WHERE System_Settings_ID = 'ScriptTestA'" & vbCrLf & vbCrLf &
                    "UPDATE System_Settings SET SystemValue = 'after' WHERE System_Settings_ID = 'ScriptTestB'"
                d.btnRun.PerformClick()
                results = d.txtResults.Text
                d.btnOK.PerformClick()
            End Sub)
        SysSettings().RunToolsOption("", "Script Manager", "", 600, "")
        Assert.Equal({"after", "after"}, {gBase.ReadSystemSetting("ScriptTestA"), gBase.ReadSystemSetting("ScriptTestB")})
        ' The blank line between the statements adds no entry: there is one "Updated" line per
        ' statement.
        Assert.Equal("1 Record(s) Updated." & vbCrLf & "1 Record(s) Updated." & vbCrLf, results)
        Assert.True(Dialogs.AllAnswered)
    End Sub

    <Fact>
    Public Sub QueryBuilderBuildsFilteredQueryAndTestsItWithCustomAction()
        Dim hol = gBase.ReferenceToTableObject(False, gBase._tblSysHolidays)
        ' Both names contain "QryBldr", so the LIKE filter built below matches exactly these two
        ' rows.
        For Each name In {"QryBldr Spring", "QryBldr Autumn"}
            Dim r = hol.CreateNewRecord(True)
            r("Holiday_Year") = "2031" : r("Holiday_Date") = New Date(2031, 4, 1) : r("Holiday_Name") = name
            Assert.True(hol.SaveDataRow(r, True, False) > 0)
        Next
        Dim built As String = "", calc As String = "", actionQry As String = "", rows As Integer = -1, cols As String = ""
        OnForm(Of dlgQryBldr)(
            Sub(d)
                calc = d.txtCalcFlds.Text
                ' Leftover calculated fields would skew the built query, so the dialog is
                ' cancelled and the later check that calc is empty reports the problem.
                If calc <> "" Then d.btnCancel.PerformClick() : Return
                d.cboMasterTbl.SelectedItem = gBase._tblSysHolidays
                d.lstMasterFlds.SetItemChecked(d.lstMasterFlds.Items.IndexOf("Holiday_Name"), True)
                ' Tab 1 holds the WHERE-clause controls. The LIKE value is wrapped in % signs when
                ' the query is built.
                d.TabControl1.SelectedIndex = 1
                d.cboWhereFlds.SelectedItem = "[System_Holidays].Holiday_Name"
                d.cboOps.SelectedItem = "LIKE"
                d.txtWhere.Text = "QryBldr"
                d.btnWhereAdd.PerformClick()
                d.btnCreateQry.PerformClick()
                built = d.txtDataQry.Text
                d.TabControl1.SelectedIndex = 2
                ' Merge-rows with value 2 on Holiday_Name is encoded as the action name, then
                ' "(FIELDS:Holiday_Name)", then "#2".
                d.CtrlCustomQry1.cboAction.SelectedItem = mData.CustomData_MergeRows
                d.CtrlCustomQry1.lstFields.SetItemChecked(d.CtrlCustomQry1.lstFields.Items.IndexOf("Holiday_Name"), True)
                d.CtrlCustomQry1.cboValue1.Text = "2"
                Application.DoEvents()
                actionQry = d.CtrlCustomQry1.CustomAction
                d.btnTestQry2.PerformClick()
                Application.DoEvents()
                Dim sheet = Application.OpenForms.OfType(Of baseDlg)().Last(Function(f) f.Controls.OfType(Of ctrlSheet)().Any())
                Dim grid = sheet.Controls.OfType(Of ctrlSheet)().First().DataGridView1
                rows = grid.Rows.Count
                cols = String.Join("|", grid.Columns.Cast(Of DataGridViewColumn).Select(Function(c) c.Name))
                sheet.Close()
                d.btnOK.PerformClick()
            End Sub)
        SysSettings().RunToolsOption("", "Query Builder", "", 600, "")
        Assert.Equal("", calc)
        Assert.Equal("SELECT [System_Holidays].Holiday_Name FROM [System_Holidays] WHERE [System_Holidays].Holiday_Name LIKE '%QryBldr%'", built.Trim)
        Assert.Equal(mData.CustomData_MergeRows & "(FIELDS:Holiday_Name)#2", actionQry)
        ' Merging two rows at a time turns the two matching holidays into one row, with the second
        ' name in a Holiday_Name_2 column.
        Assert.Equal(1, rows)
        Assert.Contains("Holiday_Name_2", cols)
    End Sub

    <Fact>
    Public Sub QueryBuilderBuildsAQueryOfAuditFieldsOnly()
        Dim built As String = ""
        OnForm(Of dlgQryBldr)(
            Sub(d)
                d.cboMasterTbl.SelectedItem = gBase._tblSysHolidays
                ' Only the IsActive column is checked, so the SELECT has that single column and no
                ' key field is added.
                d.lstMasterFlds.SetItemChecked(d.lstMasterFlds.Items.IndexOf("IsActive"), True)
                d.btnCreateQry.PerformClick()
                built = d.txtDataQry.Text
                d.btnCancel.PerformClick()
            End Sub)
        SysSettings().RunToolsOption("", "Query Builder", "", 600, "")
        Assert.Equal("SELECT [System_Holidays].IsActive FROM [System_Holidays]", built.Trim)
    End Sub

    <Fact>
    Public Sub QueryWithNoTableLeavesKeyFieldAndCalculationsAlone()
        Dim keys As New List(Of String), scriptAfter As String = "x", calc As String = "x", built As String = "x"
        Try
            OnForm(Of dlgScriptMgr)(
                Sub(d)
                    d.txtScript.Text = "SELECT 1"
                    ' The nested handler is queued inside the outer one before btnQryBldr opens
                    ' the builder from the Script Manager. With no table chosen, OK leaves the
                    ' script as "SELECT 1".
                    OnForm(Of dlgQryBldr)(Sub(q)
                                              q.btnCreateQry.PerformClick()
                                              q.btnOK.PerformClick()
                                          End Sub)
                    d.btnQryBldr.PerformClick()
                    scriptAfter = d.txtScript.Text
                    d.btnCancel.PerformClick()
                End Sub)
            SysSettings().RunToolsOption("", "Script Manager", "", 600, "")
            ' FLD_KEYID is sampled after each builder run to show that neither run changes it.
            keys.Add(mData.FLD_KEYID)
            Dialogs.Answer("Yes")
            OnForm(Of dlgQryBldr)(
                Sub(q)
                    calc = q.txtCalcFlds.Text
                    q.btnCreateQry.PerformClick()
                    built = q.txtDataQry.Text
                    q.btnOK.PerformClick()
                End Sub)
            SysSettings().RunToolsOption("", "Query Builder", "", 600, "")
            keys.Add(mData.FLD_KEYID)
        Finally
            ' The key field name is restored even on failure, so a change cannot leak into other
            ' tests that share the app.
            mData.FLD_KEYID = "KeyID"
        End Try
        Assert.Equal({"KeyID", "KeyID"}, keys)
        Assert.Equal("SELECT 1", scriptAfter)
        Assert.Equal("", calc)
        Assert.Equal("", built)
        Assert.True(Dialogs.AllAnswered)
    End Sub

    <Fact>
    Public Sub QueryPromptPutsTheChosenValueIntoTheQueryAndCancelMarksIt()
        Dim hol = gBase.ReferenceToTableObject(False, gBase._tblSysHolidays)
        Dim r = hol.CreateNewRecord(True)
        r("Holiday_Year") = "2032" : r("Holiday_Date") = New Date(2032, 7, 4) : r("Holiday_Name") = "QryPrompt Founder's Day"
        Assert.True(hol.SaveDataRow(r, True, False) > 0)
        ' Each placeholder gets its own control: @TEXT uses ComboBox1 and @NUMBER uses TextBox2.
        Dim qry As String = "SELECT Holiday_Name FROM System_Holidays WHERE Holiday_Name = @TEXT AND Reference_No >= @NUMBER"
        Dim offered As Boolean
        OnForm(Of dlgQryPrompt)(
            Sub(p)
                offered = p.ComboBox1.Items.Contains("QryPrompt Founder's Day")
                p.ComboBox1.Text = "QryPrompt Founder's Day"
                ' "one" is not a number, so the first OK raises a message (answered OK) and the
                ' prompt stays open until "0" is accepted.
                p.Panel1.Controls("TextBox2").Text = "one"
                Dialogs.Answer("OK")
                p.btnOK.PerformClick()
                p.Panel1.Controls("TextBox2").Text = "0"
                p.btnOK.PerformClick()
            End Sub)
        Dim q1 As String = qry
        Assert.True(mData.ShowQueryPrompt(q1, mData.CurrentConnectionString))
        Assert.True(offered)
        ' The apostrophe in the chosen name is doubled so the value can go inside a SQL string
        ' literal.
        Assert.Contains("Holiday_Name = 'QryPrompt Founder''s Day'", q1)
        Assert.Contains("Reference_No >= 0", q1)
        Assert.Equal("QryPrompt Founder's Day", CStr(gData.ReadDataTable(mData.CurrentConnectionString, q1, "", "", "", "", "", "", "", 0, False).Rows(0)(0)))

        OnForm(Of dlgQryPrompt)(Sub(p) p.btnCancel.PerformClick())
        Dim q2 As String = qry
        Assert.False(mData.ShowQueryPrompt(q2, mData.CurrentConnectionString))
        ' On cancel, the method returns False and overwrites the query text with "CANCELLED".
        Assert.Equal("CANCELLED", q2)

        OnForm(Of dlgQryPrompt)(
            Sub(p)
                ' With nothing checked, the first OK is refused. Checking one name is then refused
                ' because the number is "one", and the third OK succeeds.
                For i = 0 To p.CheckedListBox1.Items.Count - 1
                    p.CheckedListBox1.SetItemChecked(i, False)
                Next
                p.Panel1.Controls("TextBox2").Text = "0"
                Dialogs.Answer("OK")
                p.btnOK.PerformClick()
                For i = 0 To p.CheckedListBox1.Items.Count - 1
                    p.CheckedListBox1.SetItemChecked(i, p.CheckedListBox1.Items(i).ToString = "QryPrompt Founder's Day")
                Next
                p.Panel1.Controls("TextBox2").Text = "one"
                Dialogs.Answer("OK")
                p.btnOK.PerformClick()
                p.Panel1.Controls("TextBox2").Text = "0"
                p.btnOK.PerformClick()
            End Sub)
        Dim q3 As String = "SELECT Holiday_Name FROM System_Holidays WHERE Holiday_Name = @TEXT-OR AND Reference_No >= @NUMBER"
        Assert.True(mData.ShowQueryPrompt(q3, mData.CurrentConnectionString))
        ' With a single checked item, @TEXT-OR becomes one plain equality.
        Assert.Contains("Holiday_Name = 'QryPrompt Founder''s Day' AND", q3)

        OnForm(Of dlgQryPrompt)(
            Sub(p)
                p.ComboBox1.Text = "July"
                ' The year is taken from the topmost ComboBox2 in the panel.
                p.Panel1.Controls.OfType(Of ComboBox).Where(Function(c) c.Name = "ComboBox2").OrderBy(Function(c) c.Top).First().Text = "2032"
                p.btnOK.PerformClick()
            End Sub)
        Dim q4 As String = "SELECT Holiday_Name FROM System_Holidays WHERE System_Holidays.Holiday_Date = @MONTHYEAR"
        Assert.True(mData.ShowQueryPrompt(q4, mData.CurrentConnectionString))
        ' July 2032 becomes a range on the same field, from the first to the last day of the
        ' month: 2032-07-01 to 2032-07-31.
        Assert.Contains(">= '2032-07-01 00:00:00' AND System_Holidays.Holiday_Date <= '2032-07-31 00:00:00'", q4)
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM (" & q4 & ") WHERE Holiday_Name LIKE 'QryPrompt%'"))

        OnForm(Of dlgQryPrompt)(
            Sub(p)
                ' July 4, 2032 falls on a Sunday, so @WEEK-SUNDAY gives the week from 07-04 to
                ' Saturday 07-10.
                p.TextBox1.Text = New Date(2032, 7, 4).ToShortDateString
                p.btnOK.PerformClick()
            End Sub)
        Dim q5 As String = "SELECT Holiday_Name FROM System_Holidays WHERE System_Holidays.Holiday_Date >= @WEEK-SUNDAY"
        Assert.True(mData.ShowQueryPrompt(q5, mData.CurrentConnectionString))
        Assert.EndsWith(">= '2032-07-04 00:00:00' AND System_Holidays.Holiday_Date <= '2032-07-10 00:00:00'", q5)
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM (" & q5 & ") WHERE Holiday_Name LIKE 'QryPrompt%'"))
        OnForm(Of dlgQryPrompt)(
            Sub(p)
                p.ComboBox1.Text = New Date(2032, 7, 4).ToShortDateString
                p.btnOK.PerformClick()
            End Sub)
        Dim q10 As String = "SELECT Holiday_Name FROM System_Holidays WHERE Holiday_Date = @DATE AND Holiday_Name LIKE 'QryPrompt%'"
        Assert.True(mData.ShowQueryPrompt(q10, mData.CurrentConnectionString))
        Assert.Equal("QryPrompt Founder's Day", Sql(q10))

        ' No dlgQryPrompt handler is queued here. @KEYID is filled from the "k1" argument, and a
        ' single OK answer is queued.
        Dialogs.Answer("OK")
        Dim q6 As String = "SELECT Holiday_Name FROM System_Holidays WHERE KeyID = @KEYID OR Holiday_Name = '@PROMPT(Name?)'"
        Assert.True(mData.ShowQueryPrompt(q6, mData.CurrentConnectionString, "k1"))
        Assert.DoesNotContain("@PROMPT", q6)

        ' The same dialog instance is used for a three-field query and then a one-field query. The
        ' second panel must hold only one set of controls, not the earlier ones added to.
        Dim reused As New dlgQryPrompt, names As String = ""
        OnForm(Of dlgQryPrompt)(Sub(p) p.btnOK.PerformClick())
        Dim q7 As String = "SELECT Holiday_Name FROM System_Holidays WHERE Holiday_Name LIKE @TEXT AND Holiday_Name LIKE @TEXT AND Holiday_Name LIKE @TEXT"
        Assert.True(reused.PromptUserWithQuery(q7, mData.CurrentConnectionString, "", ""))
        OnForm(Of dlgQryPrompt)(
            Sub(p)
                names = String.Join(",", p.Panel1.Controls.Cast(Of Control).Select(Function(c) c.Name).OrderBy(Function(n) n))
                p.btnCancel.PerformClick()
            End Sub)
        Dim q8 As String = "SELECT Holiday_Name FROM System_Holidays WHERE Holiday_Name LIKE @TEXT"
        reused.PromptUserWithQuery(q8, mData.CurrentConnectionString, "", "")
        Assert.Equal("CheckedListBox1,ComboBox1,Label1,TextBox1", names)
    End Sub

    <Fact>
    Public Sub ListenerRecordsNewHolidaysAndHolidayYearIsRequired()
        Dim lis = gBase.ReferenceToTableObject(False, gBase._tblSysListener)
        Dim hol = gBase.ReferenceToTableObject(False, gBase._tblSysHolidays)
        ' The listener starts off and is switched on by a confirmed "Change Listener Settings";
        ' the same call with Yes switches it back off before the assertions.
        Assert.False(gBase.ListenerEnabled)
        Dialogs.Answer("Yes")
        lis.RunToolsOption("", "Change Listener Settings", "", 600, "")
        Assert.True(gApp.AppEnableListener)
        Dim keys As New List(Of String)
        For Each d In {New Date(2033, 1, 1), New Date(2033, 12, 25)}
            Dim r = hol.CreateNewRecord(True)
            r("Holiday_Year") = "2033" : r("Holiday_Date") = d : r("Holiday_Name") = "Listener " & d.Month
            Assert.True(hol.SaveDataRow(r, True, False) > 0)
            keys.Add(r("KeyID").ToString)
        Next
        Dim bad = hol.CreateNewRecord(True)
        bad("Holiday_Date") = New Date(2033, 5, 1) : bad("Holiday_Name") = "Listener no year"
        Dialogs.Answer("OK")
        ' A row with no Holiday_Year fails to save (0 or less), and the message it raises takes
        ' the queued OK.
        Assert.True(hol.SaveDataRow(bad, True, True) <= 0)
        Dialogs.Answer("Yes")
        lis.RunToolsOption("", "Change Listener Settings", "", 600, "")
        Assert.False(gBase.ListenerEnabled)

        Assert.Equal(0L, Sql("SELECT COUNT(*) FROM System_Holidays WHERE Holiday_Name = 'Listener no year'"))
        ' The ID is built as "year: name". Year 2033 and the name "Listener " plus month 12 give
        ' "2033: Listener 12".
        Assert.Equal("2033: Listener 12", Sql("SELECT System_Holidays_ID FROM System_Holidays WHERE KeyID = '" & keys(1) & "'"))
        For Each k In keys
            ' Each new holiday leaves one listener row with action New, change text "New Record",
            ' and editor root.
            Assert.Equal("New|New Record|root", Sql("SELECT Edit_Action || '|' || Field_Changes || '|' || Editor_Name FROM System_Listener WHERE Table_Name = 'System_Holidays' AND Record_KeyID = '" & k & "'"))
            Assert.DoesNotContain("([", Sql("SELECT System_Listener_ID FROM System_Listener WHERE Table_Name = 'System_Holidays' AND Record_KeyID = '" & k & "'"))
        Next
    End Sub

    <Fact>
    Public Sub LabelFromContactIsAddedOnceAndEditedAfterwards()
        Dim con = gBase.ReferenceToTableObject(False, gApp._tblContacts)
        Dim c = con.CreateNewRecord(True)
        c("First_Name") = "Wen" : c("Last_Name") = "LabelTest" : c("Address") = "1 Main St"
        c("City_Name") = "Springfield" : c("State_Name") = "IL" : c("Zip_Code") = "62701"
        Assert.True(con.SaveDataRow(c, True, False) > 0)
        Dim conKey As String = c("KeyID").ToString
        Dim pick As Action(Of dlgListbox) =
            Sub(l)
                l.ListBox1.SelectedItem = l.ListBox1.Items.Cast(Of Object).First(Function(i) i.ToString.StartsWith("LabelTest, Wen"))
                l.btnOK.PerformClick()
            End Sub
        gBase.OpenNextPage(gBase._tblSysLabels)
        Dim lbl = gBase.ReferenceToTableObject(False, gBase._tblSysLabels)
        ' Each run of the tool uses up one queued handler, so the same pick action is queued again
        ' before the second run.
        OnForm(pick)
        lbl.RunToolsOption("", "Add/Edit Label from Contacts", "", 600, "")
        c("Address") = "9 Elm Rd"
        Assert.True(con.SaveDataRow(c, False, False) > 0)
        OnForm(pick)
        lbl.RunToolsOption("", "Add/Edit Label from Contacts", "", 600, "")
        gBase.CloseAppObject(gBase._tblSysLabels)
        ' The second run, made after the address change, updates the existing label instead of
        ' adding one. The count stays at 1 and Line_2 shows the new address.
        Assert.Equal(1L, Sql("SELECT COUNT(*) FROM System_Labels WHERE Source_KeyID = '" & conKey & "'"))
        Assert.Equal("Wen LabelTest|9 Elm Rd|Springfield, IL 62701|Contacts", Sql("SELECT Line_1 || '|' || Line_2 || '|' || Line_3 || '|' || Label_Category FROM System_Labels WHERE Source_KeyID = '" & conKey & "'"))
    End Sub

    ''' <summary>
    ''' Opens the Features window on a calculator tab, as the user does.
    ''' </summary>
    Private Shared Function Features(calcTab As Integer) As dlgFeatures
        Dim f As New dlgFeatures
        f.ShowFeatures()
        ' Tab 1 holds the calculators. In tabCalc, 0 is loan, 1 is payoff time, 2 is savings and 3
        ' is future value.
        f.TabControl1.SelectedIndex = 1
        f.tabCalc.SelectedIndex = calcTab
        Return f
    End Function

    <Fact>
    Public Sub LoanAmortizationCalculatesCopiesAndPrints()
        Dim f = Features(0)
        f.txtLoanAmt.Text = "10000" : f.txtIntRate.Text = "6" : f.txtYears.Text = "1"
        f.btnCalc.PerformClick()
        ' The monthly rate is 0.005 over 12 months: 10000 × 0.005 ÷ (1 − 1.005^−12) = 860.66.
        Assert.Equal("860.66", f.txtPayment.Text)
        Assert.Equal("12", f.txtMonths.Text)
        Dialogs.Answer("OK")
        f.btnCopy.PerformClick()
        Dim copied As String = Clipboard.GetText()
        Assert.Contains("Amortization Schedule", copied)
        Assert.Contains("TOTALS:", copied)
        Dim pages As Boolean
        ' The print preview is closed from inside its handler once it has been checked that a
        ' document is attached.
        OnForm(Of dlgPrintPreview)(Sub(p)
                                      pages = p.Document IsNot Nothing
                                      p.Close()
                                  End Sub)
        f.btnPrint.PerformClick()
        f.Close()
        Assert.True(pages)
        Assert.True(Dialogs.AllAnswered)
    End Sub

    <Fact>
    Public Sub CalculatorFormulasGiveTheKnownResults()
        Dim f = Features(0)
        f.txtLoanAmt.Text = ""
        Dialogs.Answer("OK")
        ' An empty loan amount raises a message, which takes the queued OK, before switching tabs.
        f.btnCalc.PerformClick()
        f.tabCalc.SelectedIndex = 1
        f.txtTimeAmount.Text = "10000" : f.txtTimeIntRate.Text = "6" : f.txtTimeMonthPymt.Text = "500"
        f.btnCalc.PerformClick()
        ' The number of months is −ln(1 − 10000 × 0.005 ÷ 500) ÷ ln(1.005) = 21.12.
        Assert.Equal("21.12", f.txtTimeMonths.Text)
        f.tabCalc.SelectedIndex = 2
        f.txtSaveAmount.Text = "10000" : f.txtSaveIntRate.Text = "6" : f.txtSaveYears.Text = "1"
        f.btnCalc.PerformClick()
        ' The monthly deposit needed to reach 10000 is 10000 × 0.005 ÷ (1.005^12 − 1) = 810.66.
        Assert.Equal("810.66", f.txtSaveMonthlyAmt.Text)
        f.tabCalc.SelectedIndex = 3
        f.txtFVPresentValue.Text = "1000" : f.txtFVIntRate.Text = "12" : f.txtFVYears.Text = "1" : f.txtFVMonthlyAmt.Text = "100"
        f.btnCalc.PerformClick()
        ' The result is 1000 × 1.01^12 + 100 × (1.01^12 − 1) ÷ 0.01 = 1126.83 + 1268.25 =
        ' 2,395.08, shown with a thousands separator.
        Assert.Equal("2,395.08", f.txtFVAmount.Text)
        f.Close()
        Dim again As New dlgFeatures
        again.ShowFeatures()
        Dim reopened = {again.TabControl1.SelectedIndex, again.tabCalc.SelectedIndex}
        again.Close()
        ' Reopening the window restores the last tab and calculator used, {1, 3}.
        Assert.Equal({1, 3}, reopened)
        Assert.True(Dialogs.AllAnswered)
    End Sub

    <Theory>
    <InlineData("Volume", "Cup(s)", "Milliliter(s)", "2", "473")>
    <InlineData("Volume", "Cubic Feet", "Cup(s)", "1", "119.6")>
    <InlineData("Volume", "Cubic Feet", "Fluid Ounce(s)", "1", "956.8")>
    <InlineData("Temperature", "Degrees Centigrade", "Degrees Fahrenheit", "100", "212")>
    <InlineData("Length", "Feet", "Meter(s)", "10", "3.048")>
    Public Sub MeasurementConverterGivesTheRightAmount(kind As String, fromUnit As String, toUnit As String, amount As String, expected As String)
        Dim f As New dlgFeatures
        f.ShowFeatures()
        f.TabControl1.SelectedIndex = 2
        f.cboType.SelectedItem = kind
        f.cboFrom.SelectedItem = fromUnit
        f.cboTo.SelectedItem = toUnit
        f.txtNumber.Text = amount
        f.btnConvert.PerformClick()
        Dim result As Double = CDbl(f.txtResults.Text)
        f.Close()
        ' Both values are rounded to six decimals before being compared, so the displayed result
        ' must match the expected text to that precision, for example exactly 473.
        Assert.Equal(CDbl(expected), result, 6)
    End Sub

    <Fact>
    Public Sub ImageConverterWritesTheChosenFormat()
        Dim dir As String = IO.Path.Combine(IO.Path.GetTempPath(), "imgconvert")
        IO.Directory.CreateDirectory(dir)
        Dim src As String = IO.Path.Combine(dir, "photo.png")
        Using bmp As New Bitmap(40, 30)
            bmp.SetPixel(5, 5, Color.Red)
            bmp.Save(src, Imaging.ImageFormat.Png)
        End Using
        Dim target As String = IO.Path.Combine(dir, "photo.jpg")
        Dialogs.Answer("OK")
        ' The target format comes from the .jpg extension of the target path. The check on width
        ' shows the size is kept.
        Assert.True(gImages.ConvertImageFormat(src, Nothing, target))
        Using img = Image.FromFile(target)
            Assert.Equal(Imaging.ImageFormat.Jpeg.Guid, img.RawFormat.Guid)
            Assert.Equal(40, img.Width)
        End Using
    End Sub

    <Fact>
    Public Sub TicTacToeCountsAWinAndADraw()
        Dim score As String = ""
        OnForm(Of dlgTicTacToe)(
            Sub(t)
                Dim sq = {t.btnTTT0, t.btnTTT1, t.btnTTT2, t.btnTTT3, t.btnTTT4, t.btnTTT5, t.btnTTT6, t.btnTTT7, t.btnTTT8}
                Dialogs.Answer("OK", "OK")
                ' Moves alternate, so the first player takes 0, 1 and 2 and wins along the top
                ' row.
                For Each i In {0, 3, 1, 4, 2}
                    sq(i).PerformClick()
                Next
                ' Whichever player starts, the split is {0, 2, 3, 7, 8} against {1, 4, 5, 6}.
                ' Neither set holds a line, so the game is a draw, giving "1|0|1|2".
                For Each i In {0, 1, 2, 4, 3, 5, 7, 6, 8}
                    sq(i).PerformClick()
                Next
                score = String.Join("|", t.txtScore1.Text, t.txtScore2.Text, t.txtDraws.Text, t.txtGames.Text)
                t.btnOK.PerformClick()
            End Sub)
        gDialogs.ShowTicTacToeGame()
        Assert.Equal("1|0|1|2", score)
    End Sub

    <Fact>
    Public Sub EditionAndVendorToolsStayBehindTheirGates()
        Dim f As New dlgFeatures
        f.ShowFeatures()
        Dim gated = {f.btnReplication.Enabled, f.btnConvertDB.Enabled, f.btnSQLSettings.Enabled}
        f.Close()
        Assert.Equal({False, False, False}, gated)
        Dim opts As String = SysSettings()._optionBtns
        Assert.DoesNotContain("Copy SQL Database", opts)
        Assert.DoesNotContain("Open Developer Utilities", opts)
        Assert.False(gBase.SupportAdminIsLoggedIn)
        Dialogs.Answer("Cancel")
        mData.ShowDeveloperUtilities(mData.CurrentConnectionString)
        ' With Cancel answered and no support admin logged in, no toolkit window is left open.
        Assert.False(Application.OpenForms.OfType(Of dlgToolkit)().Any())
        Assert.True(Dialogs.AllAnswered)
    End Sub
End Class
