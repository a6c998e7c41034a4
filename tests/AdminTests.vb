''' <summary>
''' Settings and administration jobs run the way the program's buttons run them.
''' </summary>
<Collection("App")>
Public Class AdminTests
    ''' <summary>
    ''' The shared fixture of the "App" test collection, which xUnit passes to the constructor.
    ''' </summary>
    Private ReadOnly _app As AppFixture

    Public Sub New(app As AppFixture)
        _app = app
    End Sub

    ''' <summary>
    ''' Runs each step on the next visible window with the step's title, one window after the other.
    ''' </summary>
    Private Shared Sub OnWindows(ParamArray steps() As Tuple(Of String, Action(Of Form)))
        ' The steps run on a background thread that polls, because the windows they wait for are
        ' shown modally by the test thread after OnWindows returns. The caller must therefore
        ' start OnWindows before the call that opens the first window. IsBackground keeps a thread
        ' that is still waiting from holding the test process open.
        Dim th As New Threading.Thread(
            Sub()
                For Each st In steps
                    Dim f As Form = Nothing
                    ' Each window gets up to 150 polls of 200 ms, about 30 seconds. If the window
                    ' never appears, the thread returns and all the remaining steps are dropped
                    ' without an error.
                    For i As Integer = 1 To 150
                        Threading.Thread.Sleep(200)
                        Try
                            ' OpenForms is read from a non-UI thread, so it can change while it is
                            ' being enumerated and throw InvalidOperationException; the poll then
                            ' just tries again. IsHandleCreated is required because BeginInvoke
                            ' needs a window handle.
                            f = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.IsHandleCreated AndAlso x.Text = st.Item1)
                        Catch ex As InvalidOperationException
                        End Try
                        If f IsNot Nothing Then Exit For
                    Next
                    If f Is Nothing Then Return
                    ' BeginInvoke runs the action on the form's own UI thread, which is the only
                    ' thread that may touch its controls. The form itself is passed as the
                    ' action's argument.
                    f.BeginInvoke(st.Item2, f)
                    ' Waiting until this window is closed or hidden lets two steps with the same
                    ' title, such as the two "Add List Value" steps, match two successive windows
                    ' instead of the same one twice.
                    Do While Not f.IsDisposed AndAlso f.Visible
                        Threading.Thread.Sleep(100)
                    Loop
                Next
            End Sub) With {.IsBackground = True}
        th.Start()
    End Sub

    ''' <summary>
    ''' The search covers the whole control tree, taken depth first from the form. Typed text goes
    ''' into the first TextBox found in that order. Buttons match on their text with "&amp;"
    ''' removed, so "&amp;OK" matches "OK". First throws on the UI thread if no button matches.
    ''' </summary>
    Private Shared Function Press(buttonText As String, Optional typed As String = Nothing) As Action(Of Form)
        Return Sub(f)
                   Dim all As New List(Of Control)
                   ' The lambda calls itself through the captured variable add, which already
                   ' holds it by the time the first call runs.
                   Dim add As Action(Of Control) = Sub(c)
                                                       all.Add(c)
                                                       For Each k As Control In c.Controls
                                                           add(k)
                                                       Next
                                                   End Sub
                   add(f)
                   If typed IsNot Nothing Then all.OfType(Of TextBox).First().Text = typed
                   all.OfType(Of Button).First(Function(b) b.Text.Replace("&", "") = buttonText).PerformClick()
               End Sub
    End Function

    ''' <summary>
    ''' The program's own default instance of its main window (My.Forms.fMain).
    ''' </summary>
    Private Shared ReadOnly Property MainForm As fMain
        Get
            ' My.Forms is Friend inside the program's assembly, so reflection reads its non-public
            ' static Forms property. Reading the fMain property then returns the default instance
            ' that is already shown, not a new window.
            Dim forms As Object = GetType(fMain).Assembly.GetType("baseTalvelia.My.MyProject").GetProperty("Forms", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Static).GetValue(Nothing)
            Return CType(forms.GetType().GetProperty("fMain").GetValue(forms), fMain)
        End Get
    End Property

    ''' <summary>
    ''' Adds a user on the open System_Security page the way the New and Save buttons do.
    ''' </summary>
    Private Shared Sub AddUser(page As objTbl, name As String, pwd As String, email As String)
        ' Initials are the first two characters of the name, so a name shorter than two characters
        ' makes Substring throw.
        page._fPage.btnNew.PerformClick()
        page._cFlds.SetFieldValue(name, "User_Name")
        page._cFlds.SetFieldValue(name.Substring(0, 2), "User_Initials")
        page._cFlds.SetFieldValue(pwd, "User_Password")
        page._cFlds.SetFieldValue(email, "User_Email_Address")
        page._fPage.btnSave.PerformClick()
    End Sub

    Private Shared Sub PressOnPage(page As objTbl, buttonName As String)
        ' The control is searched for by name through all nested children. First throws if nothing
        ' has that name, and the cast fails if the control is not a Button.
        CType(page._cFlds.Controls.Find(buttonName, True).First(), Button).PerformClick()
    End Sub

    Private Shared Sub CheckAndOK(item As String)
        ' The item is found by its text. If it is not in the list, IndexOf gives -1 and
        ' SetItemChecked throws. As everywhere in these tests, OnForm is set up before the call
        ' that shows the form.
        OnForm(Of dlgChkListbox)(
            Sub(d)
                d.CheckedListBox1.SetItemChecked(d.CheckedListBox1.Items.IndexOf(item), True)
                d.btnOK.PerformClick()
            End Sub)
    End Sub

    ''' <summary>
    ''' OK is pressed once per password in the same dialog. For example, ("anna", "wrong", "anna1")
    ''' first tries a wrong password and then the right one.
    ''' </summary>
    Private Shared Sub LogIn(name As String, ParamArray passwords() As String)
        OnForm(Of dlgSecurity)(
            Sub(d)
                d.txtName.Text = name
                For Each pwd In passwords
                    d.txtPwd.Text = pwd
                    d.btnOK.PerformClick()
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub PreferencesAreWrittenToTheIniFileAndReadBack()
        ' The old values are kept so that Finally can restore them. RequiredFieldsBold is reset to
        ' True rather than to a saved value.
        Dim oldSize As String = gPrefs.PrefImageResize, oldSheets As String = gPrefs.PrefOpenAsWorksheets
        Try
            OnForm(Of dlgPrefs)(
                Sub(d)
                    d.cboImageSize.Text = "800 x 600"
                    d.chkReqFldsBold.Checked = False
                    d.chkTbls.SetItemChecked(d.chkTbls.Items.IndexOf("Contacts"), True)
                    d.btnOK.PerformClick()
                End Sub)
            gPrefs.ShowPreferences(False)
            ' The ini file stores the values in its own forms: "800 x 600" as 800, the unticked
            ' box as 0, and the ticked table by its name.
            Dim ini As String = IO.File.ReadAllText(gPrefs.PrefsFilePath)
            Assert.Contains("PrefImageResize=800", ini)
            Assert.Contains("PrefRequiredFieldsBold=0", ini)
            Assert.Contains("PrefOpenAsWorksheets=Contacts", ini)

            ' The second pass reads the dialog back, to prove the values load from the file. For
            ' example, it expects "800 x 600|False|True" for size, bold and Contacts ticked.
            Dim seen As String = ""
            OnForm(Of dlgPrefs)(
                Sub(d)
                    seen = d.cboImageSize.Text & "|" & d.chkReqFldsBold.Checked & "|" & d.chkTbls.CheckedItems.Contains("Contacts")
                    d.btnOK.PerformClick()
                End Sub)
            gPrefs.ShowPreferences(False)
            Assert.Equal("800 x 600|False|True", seen)
        Finally
            gPrefs.PrefImageResize = oldSize
            gPrefs.PrefOpenAsWorksheets = oldSheets
            gPrefs.PrefRequiredFieldsBold = True
        End Try
    End Sub

    <Fact>
    Public Sub PageFormatMenuSavesTabsToolbarAndValueLists()
        Dim oldTabs As String = gPrefs.PrefPageTabLocation(gApp._tblInventory)
        gBase.OpenNextPage(gApp._tblInventory)
        Dim tbl As objTbl = gBase.ReferenceToTableObject(True, gApp._tblInventory)
        Try
            ' After each menu click the setting is checked in the stored user preference and in
            ' what the page shows. "none" is the tab location, and "0" hides the toolbar and shows
            ' the options button instead.
            tbl._fPage.miTabsNone.PerformClick()
            Assert.Equal("none", gPrefs.PrefPageTabLocation(gApp._tblInventory))
            tbl._fPage.miMoreOptsBtn.PerformClick()
            Assert.Equal("0", gPrefs.UserPrefRead(gApp._tblInventory, "MoreOptionsToolbar"))
            Assert.True(tbl._cFlds.btnOpts.Visible)
            Assert.False(tbl._cFlds.tsOptions.Visible)

            OnForm(Of dlgAppSettings)(
                Sub(d)
                    d.ListBox1.Items.Add("Attic")
                    d.ListBox1.Items.Add("Garage")
                    d.btnOK.PerformClick()
                End Sub)
            ' The menu item's Tag names the field whose value list is edited. The items the dialog
            ' above adds, Attic and Garage, become that list.
            tbl._cFlds.miAppSettingsEdit.Tag = "Location_Group"
            tbl._cFlds.miAppSettingsEdit.PerformClick()
            Dim lst As ArrayList = gBase.SysLookupsCustomSetting(gBase.LKUP_FILLIST, gApp._tblInventory, "Location_Group")
            Assert.Equal({"Attic", "Garage"}, lst.Cast(Of String).ToArray())

            tbl._fPage.miMoreOptsToolbar.PerformClick()
            Assert.True(tbl._cFlds.tsOptions.Visible)
        Finally
            gPrefs.PrefPageTabLocationSave(gApp._tblInventory, oldTabs)
            gPrefs.UserPrefSave(gApp._tblInventory, "MoreOptionsToolbar", "1")
            gBase.CloseAppObject(gApp._tblInventory)
        End Try
    End Sub

    <Fact>
    Public Sub LookupsPageSavesNavigatorAndFieldColours()
        ' A value list is seeded first, so the lookups page has data to colour.
        gBase.SysSaveCustomSetting(gBase.LKUP_FILLIST, gApp._tblContacts, "Country", "", New ArrayList({"Finland", "Sweden"}))
        gBase.OpenNextPage(gBase._tblSysLkups)
        Dim tbl As objTbl = gBase.ReferenceToTableObject(True, gBase._tblSysLkups)
        OnForm(Of dlgNavColors)(
            Sub(d)
                d.ComboBox1.Text = "Yes"
                d.TextBox1.ForeColor = Color.Red
                d.btnOK.PerformClick()
            End Sub)
        tbl._fPage.miNavColors.PerformClick()
        Assert.Equal("Yes", gPrefs.UserPrefRead(gBase._tblSysLkups, "ColorFieldValues"))
        ' The colour is stored as its ARGB integer written as text.
        Assert.Equal(Color.Red.ToArgb.ToString, gPrefs.UserPrefRead(gBase._tblSysLkups, "ColorDisplayValues"))

        OnForm(Of dlgChkListbox)(
            Sub(d)
                ' Only the first item is ticked, and only a non-empty setting is asserted, since
                ' the item list depends on the data.
                d.CheckedListBox1.SetItemChecked(0, True)
                d.btnOK.PerformClick()
            End Sub)
        tbl._fPage.miColorFields.PerformClick()
        Assert.NotEqual("", gPrefs.UserPrefRead(gBase._tblSysLkups & "-FLDCOLOR", "ColoredFields"))
        gBase.CloseAppObject(gBase._tblSysLkups)
    End Sub

    <Fact>
    Public Sub SetupWizardSavesCompanyAndValueLists()
        ' The answer given here is checked by Dialogs.AllAnswered after the wizard returns.
        Dialogs.Answer("OK")
        ' Each of the two presses of btnLocation_Name below opens an "Add List Value" window,
        ' answered first with Kitchen and then with Cellar.
        OnWindows(Tuple.Create("Add List Value", Press("OK", "Kitchen")), Tuple.Create("Add List Value", Press("OK", "Cellar")))
        OnForm(Of dlgSetup)(
            Sub(d)
                d.txtCompanyName.Text = "Wizard Oy"
                ' The contact is saved once with only the company name and again after the address
                ' fields are filled. The check below expects the address under that company name.
                d.btnSaveContact.PerformClick()
                d.txtAddress.Text = "Kauppakatu 1"
                d.txtCity.Text = "Turku"
                d.cboState.Text = "NY"
                d.btnSaveContact.PerformClick()
                d.TabControl1.SelectedTab = d.TabPage3
                d.btnLocation_Name.PerformClick()
                d.btnLocation_Name.PerformClick()
                d.chkSecurityEnable.Checked = False
                d.CtrlCustomOpts1.Panel1.Controls("Website_TXT").Text = "Home Page"
                d.CtrlCustomOpts1.btnOK.PerformClick()
                d.btnOK.PerformClick()
            End Sub)
        Assert.True(New dlgSetup().ShowSetupWizard())
        Assert.True(Dialogs.AllAnswered)
        Assert.Equal("Kauppakatu 1", gBase.ReadFieldValueByFilter(gApp._tblContacts, "Address", "Is_Our_Company = 'Yes' AND Company_Name = 'Wizard Oy'", False))
        Dim contacts As objTbl = gBase.ReferenceToTableObject(True, gApp._tblContacts)
        contacts.InitializeDesign()
        Assert.Contains("|Home Page|", contacts._fldLabels)
        ' Kitchen was typed first, yet Cellar is expected first, so the list comes back in
        ' alphabetical order.
        Assert.Equal({"Cellar", "Kitchen"}, gBase.SysLookupsCustomSetting(gBase.LKUP_FILLIST, gApp._tblInventory, "Location_Name").Cast(Of String).ToArray())
    End Sub

    <Fact>
    Public Sub SetupWizardSavesTheLabelOfTheFirstListedField()
        Dim given As String = "", saved As String = ""
        ' The first label is changed and saved through the options control's own OK, read back
        ' from the design, then put back and saved again. The wizard is then cancelled, so
        ' ShowSetupWizard returns False while the label had still been saved.
        OnForm(Of dlgSetup)(
            Sub(d)
                Dim opts As ctrlCustomOpts = d.CtrlCustomOpts1
                given = opts.Textbox0.Text
                opts.Textbox0.Text = "First " & given
                opts.btnOK.PerformClick()
                Dim contacts As objTbl = gBase.ReferenceToTableObject(True, gApp._tblContacts)
                contacts.InitializeDesign()
                saved = contacts._fldLabels
                opts.Textbox0.Text = given
                opts.btnOK.PerformClick()
                d.btnCancel.PerformClick()
            End Sub)
        Assert.False(New dlgSetup().ShowSetupWizard())
        Assert.NotEqual("", given)
        ' Wrapping the saved labels in pipes lets a label at either end of the list still match
        ' "|First …|".
        Assert.Contains("|First " & given & "|", "|" & saved & "|")
    End Sub

    <Fact>
    Public Sub SystemSettingsOptionsSwitchSecurityPurgeAndMakeDictionary()
        gBase.OpenNextPage(gBase._tblSysSettings)
        Dim tbl As objTbl = gBase.ReferenceToTableObject(True, gBase._tblSysSettings)
        Try
            ' Enabling Windows auto-login also turns security on. Disabling security logins then
            ' turns both off. Finally writes "0" to both settings whatever happens.
            Dialogs.Answer("Yes", "OK")
            tbl.RunToolsOption("", "Enable/Disable Windows Auto-Login", "", 600, "")
            Assert.True(gBase.SecurityWindowsLoginEnabled)
            Assert.True(gBase.SecurityEnabled)
            Dialogs.Answer("Yes", "OK")
            tbl.RunToolsOption("", "Enable/Disable Security Logins", "", 600, "")
            Assert.False(gBase.SecurityEnabled)
            Assert.False(gBase.SecurityWindowsLoginEnabled)
        Finally
            gBase.SaveSystemSetting("NetBIOS", "0", False, "", False)
            gBase.SaveSystemSetting("WinBIOS", "0", False, "", False)
        End Try

        ' A lookup row is seeded and marked deleted by SQL. After the purge, looking up its KeyID
        ' gives "", meaning the row is gone.
        gBase.SysSaveCustomSetting(gBase.LKUP_FILLIST, "PurgeMe", "Fld", "", New ArrayList({"a"}))
        gData.ExecuteUpdateQuery(mData.CurrentConnectionString, "UPDATE System_Lookups SET IsDeleted = 'Yes' WHERE Table_Name = 'PurgeMe'", False, False)
        Dialogs.Answer("Yes", "OK")
        tbl.RunToolsOption("", "Purge Deleted Data", "", 600, "")
        Assert.Equal("", gBase.ReadFieldValueByFilter(gBase._tblSysLkups, "KeyID", "Table_Name = 'PurgeMe'", False))

        ' The start time is taken a second early to allow for file-time resolution. Dictionaries
        ' left in the temp folder by earlier runs are excluded by their write time.
        Dim started As Date = Date.Now.AddSeconds(-1)
        Dialogs.Answer("OK")
        tbl.RunToolsOption("", "Create Data Dictionary", "", 600, "")
        Dim made = IO.Directory.GetFiles(IO.Path.GetTempPath(), "System_Documentation_*.xlsx").Where(Function(f) IO.File.GetLastWriteTime(f) >= started)
        Assert.NotEmpty(made)

        tbl.RunToolsOption("", "System Listener (Auditor)", "", 600, "")
        Dim listener As objTbl = gBase.ReferenceToTableObject(True, gBase._tblSysListener)
        Assert.True(listener._frmIsOpen)
        gBase.CloseAppObject(gBase._tblSysListener)
        gBase.CloseAppObject(gBase._tblSysSettings)
    End Sub

    <Fact>
    Public Sub SecurityUsersRolesLoginPasswordAndChangeLogin()
        gBase.OpenNextPage(gBase._tblSysSecurity)
        Dim page As objTbl = gBase.ReferenceToTableObject(True, gBase._tblSysSecurity)
        Dialogs.Answer("OK")
        ' Anna is saved without an e-mail address, and the "OK" answered above is consumed by that
        ' save. Her address is filled in afterwards.
        AddUser(page, "Anna", "anna1", "")
        Assert.True(Dialogs.AllAnswered)
        page._cFlds.SetFieldValue("anna@example.com", "User_Email_Address")
        ' This is set up before the No_Access_Tables button is pressed, so the check list that
        ' button opens gets Contacts ticked.
        CheckAndOK(gApp._tblContacts)
        PressOnPage(page, "btnCustomNo_Access_Tables_0")
        page._fPage.btnSave.PerformClick()
        ' The password is stored encrypted and is decrypted here for the comparison.
        Assert.Equal("anna1", gText.UnencryptText(gBase.ReadFieldValueByFilter(gBase._tblSysSecurity, "User_Password", "User_Name = 'Anna'", False)))
        AddUser(page, "Bert", "bert1", "bert@example.com")
        page._fPage.btnEdit.PerformClick()
        PressOnPage(page, "btnCustomUser_Domain_Login")
        page._fPage.btnSave.PerformClick()
        ' With Anna selected, "Copy This Role" copies her role to the user ticked in the list,
        ' Bert, so his No_Access_Tables becomes Contacts.
        page._cNav.SelectNavigatorItem(gBase.ReadFieldValueByFilter(gBase._tblSysSecurity, "KeyID", "User_Name = 'Anna'", False), True)
        CheckAndOK("Bert")
        Dialogs.Answer("OK")
        page.RunToolsOption("", "Copy This Role", "", 600, "")
        Assert.Equal(gApp._tblContacts, gBase.ReadFieldValueByFilter(gBase._tblSysSecurity, "No_Access_Tables", "User_Name = 'Bert'", False))

        ' Security is switched on through the features dialog's security options, the way the
        ' button does it.
        Dim features As New dlgFeatures
        features.ShowFeatures()
        Try
            OnForm(Of dlgSecurityOpts)(
                Sub(d)
                    d.chkSecurityEnable.Checked = True
                    d.btnOK.PerformClick()
                End Sub)
            Dialogs.Answer("OK")
            features.TabControl1.SelectedIndex = 0
            features.btnSecurityOpts.PerformClick()
            Assert.True(gBase.SecurityEnabled)

            ' the login dialog takes the name in any case, but not a wrong password
            LogIn("anna", "wrong", "anna1")
            Dialogs.Answer("OK")
            gBase.SecurityLoginToDatabase(True, False)
            Assert.Equal("Anna", gBase.UserName)
            Assert.False(gBase.UserIsAdmin)
            ' Anna reads the charts whose reader list names her anywhere, not those of Annabel
            Dim readers As New DataTable : readers.Columns.Add("Security_List")
            For Each l In {"Bo; Anna; Cy", "Annabel"} : readers.Rows.Add(l) : Next
            ' Only the first row names Anna as a whole entry, so the result is "Bo; Anna; Cy"
            ' alone, and Annabel is not matched by the prefix.
            Assert.Equal("Bo; Anna; Cy", String.Join("|", readers.Select(gBase.SecurityFilterByUserKey(gBase._tblSysChartEx)).Select(Function(r) r(0))))
            ' Anna's role blocks Contacts but still allows Inventory.
            Assert.False(gBase.UserAccessByTable(False, False, False, gApp._tblContacts))
            Assert.True(gBase.UserAccessByTable(False, False, False, gApp._tblInventory))
            Dim offered As String = ""
            ' The preferences dialog offers only the tables the signed-in user may open, so System
            ' Security is missing for a non-admin.
            OnForm(Of dlgPrefs)(
                Sub(d)
                    offered = String.Join("|", d.chkTbls.Items.Cast(Of String))
                    d.btnOK.PerformClick()
                End Sub)
            gPrefs.ShowPreferences(False)
            Assert.Contains("Inventory", offered)
            Assert.DoesNotContain("System Security", offered)

            ' The first OK uses a wrong current password, anna0, and is refused. The current
            ' password is then corrected to anna1 and OK is pressed again, and the two answers
            ' cover the messages these two presses bring up.
            OnForm(Of dlgChgPwd)(
                Sub(d)
                    d.txtPwd1.Text = "anna0"
                    d.txtPwd2.Text = "anna2"
                    d.txtPwd3.Text = "anna2"
                    d.btnOK.PerformClick()
                    d.txtPwd1.Text = "anna1"
                    d.btnOK.PerformClick()
                End Sub)
            Dialogs.Answer("OK", "OK")
            gBase.PromptUserToChangePassword()
            Assert.True(Dialogs.AllAnswered)
            Assert.Equal("anna2", gText.UnencryptText(gBase.ReadFieldValueByFilter(gBase._tblSysSecurity, "User_Password", "User_Name = 'Anna'", False)))

            LogIn("Bert", "bert1")
            gBase.SecurityLoginToDatabase(True, True)
            Assert.Equal("Bert", gBase.UserName)
            ' Bert's role was copied from Anna, so Contacts is blocked for him too.
            Assert.False(gBase.UserAccessByTable(False, False, False, gApp._tblContacts))

            ' Windows auto-login signs Bert in by his domain login, without the dialog
            gBase.SaveSystemSetting("WinBIOS", "1", False, "", False)
            gBase.SecurityLoginToDatabase(True, False)
            Assert.Equal("Bert", gBase.UserName)
        Finally
            ' The login settings are reset and the login is run again with security off, so the
            ' assertion after Finally finds an admin user.
            gBase.SaveSystemSetting("NetBIOS", "0", False, "", False)
            gBase.SaveSystemSetting("WinBIOS", "0", False, "", False)
            gBase.SecurityLoginToDatabase(True, False)
            features.Close()
            gBase.CloseAppObject(gBase._tblSysSecurity)
        End Try
        Assert.True(gBase.UserIsAdmin)
    End Sub

    <Fact>
    Public Sub SupportTabWritesSystemInfoMailsLogAndMovesWindows()
        gBase.OpenNextPage(gApp._tblInventory)
        Dim features As New dlgFeatures
        features.ShowFeatures()
        Try
            ' Tab 3 is the page holding the support buttons pressed below.
            features.TabControl1.SelectedIndex = 3
            Dialogs.Answer("Yes")
            features.btnSystemInfo.PerformClick()
            Dim info As String = IO.File.ReadAllText(IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.Desktop), "SystemInfo.txt"))
            Assert.Contains("Generated By:  basicInventory", info)

            ' Files in the outbox are counted before the mail is sent. MSOutlookSupported is
            ' forced on only around the click. The newest file by write time is taken as the sent
            ' mail and deleted after the checks.
            Dim outbox As String = IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.UserProfile), "Documents", "basicInventory", "Outlook", "Outbox")
            Dim before As Integer = If(IO.Directory.Exists(outbox), IO.Directory.GetFiles(outbox).Length, 0)
            gPrefs.MSOutlookSupported = True
            Try
                features.btnLogFileEmail.PerformClick()
            Finally
                gPrefs.MSOutlookSupported = False
            End Try
            Dim sent As String = IO.Directory.GetFiles(outbox).OrderBy(Function(f) IO.File.GetLastWriteTime(f)).Last()
            Dim mail As String = IO.File.ReadAllText(sent)
            Assert.Equal(before + 1, IO.Directory.GetFiles(outbox).Length)
            IO.File.Delete(sent)
            Assert.Contains("support@selvizo.com", mail)
            Assert.Contains(IO.Path.GetFileName(gLogs.LogFilePath), mail)

            ' The dialog is moved away first, so the move button visibly brings it back to the
            ' top-left of the primary screen's working area.
            features.Location = New Point(300, 200)
            features.btnMoveWindows.PerformClick()
            Assert.Equal(Screen.PrimaryScreen.WorkingArea.Location, features.Location)

            ' Restarting closes the open pages, so the Inventory page opened at the start is no
            ' longer open.
            features.btnRestart.PerformClick()
            Assert.False(gBase.ReferenceToTableObject(True, gApp._tblInventory)._frmIsOpen)
        Finally
            features.Close()
        End Try
    End Sub

    <Fact>
    Public Sub CtrlSpaceInTheMainWindowMovesWindowsHome()
        Dim features As New dlgFeatures
        features.ShowFeatures()
        Try
            features.Location = New Point(300, 200)
            ' the keys as the focused report list of the main window receives them
            Dim tree As TreeView = MainForm.CtrlMainTab1.tvReports
            ' ProcessKeyMessage is protected, so reflection calls it directly with WM_KEYDOWN
            ' (&H100) messages for Ctrl and then Space, as if they came from the message loop.
            Dim keyMessage As Reflection.MethodInfo = GetType(Control).GetMethod("ProcessKeyMessage", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
            For Each key As Keys In {Keys.ControlKey, Keys.Space}
                keyMessage.Invoke(tree, {Message.Create(tree.Handle, &H100, New IntPtr(key), IntPtr.Zero)})
            Next
            Assert.Equal(Screen.PrimaryScreen.WorkingArea.Location, features.Location)
        Finally
            features.Close()
        End Try
    End Sub

    <Fact>
    Public Sub RegisterLicenceRefusesAWrongKey()
        ' the first start began the trial, so the main window offers Register
        Assert.True(gLicense.IsTrialVersion)
        ' The four windows are expected in order: the confirm prompt, key entry with a wrong key,
        ' the error message, and key entry again, which is cancelled. The licence therefore stays
        ' a trial that has not expired.
        OnWindows(Tuple.Create("Register basicInventory v1-0?", Press("Yes")),
                  Tuple.Create("Enter Product Registration Key", Press("OK", "ABCD-1234-WRONG")),
                  Tuple.Create("Incorrect Keycode", Press("OK")),
                  Tuple.Create("Enter Product Registration Key", Press("Cancel")))
        gLicense.RegisterLicense()
        Assert.True(gLicense.IsTrialVersion)
        Assert.False(gLicense.IsExpiredVersion)
    End Sub
End Class
