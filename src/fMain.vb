''' <summary>
''' Main window of the application, built on baseMain, which opens a database when no session is
''' active and then shows the database path, version and license state. OpenPage runs first and
''' calls SetSecurity. SetSecurity enables menu buttons by user role, then calls
''' RegisterLicenseShowMenu, which can disable them again for an expired trial. It then calls
''' InitializeMainTabs, which reads the expiry flag that RegisterLicenseShowMenu set just before.
''' One dlgFeatures instance is created on demand and shared between the utilities button,
''' SetSecurity and the closing handler, which also runs the configured backups.
''' </summary>
Friend Class fMain
    Inherits baseMain
    '=================================================================================
    '   fMain.vb -   class properties, events, and methods
    '=================================================================================
    Private _dlgFeatures As dlgFeatures = Nothing
    ''' <summary>
    ''' Stays False in the code shown here.
    ''' </summary>
    Private _canEditDesigns As Boolean = False
    ''' <summary>
    ''' Set by a Ctrl key press and cleared by any other key, so Me_KeyDown can detect Ctrl followed
    ''' by Space.
    ''' </summary>
    Private _ctrlKey As Boolean = False

    Friend Overrides Sub OpenPage()
        '... Opens form and set initial parameters  
        Try
            ' The window stays hidden while it loads, and MyBase.Show makes it visible only after
            ' it has been placed and secured.
            Me.Hide()
            ' With no border, the form has no system title bar, so the label mouse handlers below
            ' forward dragging to the base class.
            Me.FormBorderStyle = FormBorderStyle.None
            _isLoggedIn = gBase.ApplicationOpen
            _curDatabase = mData.CurrentDatabase
            If Not _isLoggedIn Then
                ' Runs only when no session is open yet, so the user can pick a database before
                ' the path and security are shown.
                OpenDBFromList()
            End If
            lblVersion.Text = gText.VersionBuild(True)
            ' Called after any database choice in OpenDBFromList, so the label shows the database
            ' that is now current.
            ShowCurrentPath(mData.CurrentDatabase)
            SetSecurity()
            Me.TopMost = False
            gForms.LocateMe(Me, False, "", False, False)
            Me.BringToFront()
            MyBase.Show()
            ' Set only if every step above succeeded; a failure is logged instead.
            _isloaded = True
        Catch ex As Exception
            gLogs.WriteErrorLog("OpenPage Failed:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
    End Sub
    Friend Overrides Sub ShowLoginName(loginName As String)
        lblLogin.Text = "Logged In As " & loginName
    End Sub
    Friend Overrides Sub OpenCustomSettings()
        OpenTablePage(gBase._tblSysLkups, False)
    End Sub
    Friend Sub ShowCurrentPath(currentPath As String)
        On Error Resume Next
        lblDB.Cursor = Cursors.Default
        If currentPath.Length > 0 Then
            ' TrimEnd removes every trailing backslash, so "C:\Data\" is shown as "C:\Data".
            If currentPath.EndsWith("\") = True Then currentPath = currentPath.TrimEnd("\"c)
            ' The cursor doubles as a flag: lblDB_Click opens a folder only when the cursor is
            ' Hand, so paths of SQL server types are not clickable.
            Select Case mData.CurrentDatabaseType
                Case mData.FileTypeSQL, mData.FileTypeSQLEXP
                    lblDB.Cursor = Cursors.Default
                Case Else
                    lblDB.Cursor = Cursors.Hand
            End Select
            lblDB.Text = currentPath
        Else
            lblDB.Text = "No Database Connection"
        End If
    End Sub
    Private Sub lblDB_Click(sender As Object, e As EventArgs) Handles lblDB.Click
        On Error Resume Next
        If lblDB.Cursor = Cursors.Hand Then
            Dim curDB As String = mData.CurrentDatabase
            Dim folderPath As String = System.IO.Path.GetDirectoryName(curDB)
            If folderPath.Length > 0 Then
                If Not folderPath.EndsWith("\") Then folderPath &= "\"
                If IO.Directory.Exists(folderPath) Then
                    gFiles.LaunchFile(folderPath, 0, False)
                End If
            End If
        End If
    End Sub
    Private Sub btnClose_Click(sender As Object, e As EventArgs) Handles btnClose.Click, picClose.Click
        On Error Resume Next
        ' The form closes only when gBase.ApplicationClose agrees, so a refused close leaves the
        ' window open.
        If gBase.ApplicationClose Then Me.Close()
    End Sub
    Private Sub fMain_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        ' Resume Next lets each backup and cleanup step run even if an earlier one raises.
        On Error Resume Next
        If _backupToFolder Then gBase.BackupDatabase(False, False)
        If _backupToCloud Then gBase.BackupDatabase(True, False)
        ' Closing the shared features dialog here means it does not outlive the main window.
        If FeaturesLoaded Then _dlgFeatures.Close()
        Me.CtrlMainTab1.CloseControl()
    End Sub
    Private Sub Me_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblVersion.MouseDown, lblTitle.MouseDown
        FormMouseDown(sender, e)
    End Sub
    Private Sub Me_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblVersion.MouseUp, lblTitle.MouseUp
        FormMouseUp(sender, e)
    End Sub
    Private Sub Me_MouseMove(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles lblVersion.MouseMove, lblTitle.MouseMove
        FormMouseMove(sender, e)
    End Sub
    Private Sub picMinimize_Click(sender As Object, e As EventArgs) Handles picMinimize.Click
        Me.WindowState = FormWindowState.Minimized
    End Sub
    Private Sub btnSetupWizard_Click(sender As Object, e As EventArgs) Handles btnSetupWizard.Click
        Dim dSetup As New dlgSetup
        Try
            ' App objects are closed before the wizard runs, and preferences are reapplied only
            ' when the wizard returns True.
            gBase.CloseAllAppObjects(False)
            If dSetup.ShowSetupWizard() = True Then
                Me.PreferencesUpdated()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dSetup = Nothing
        End Try
    End Sub

    '=====================================================================================================================
    '       CUSTOM SECURITY, MENUS, AND PICTURES
    '=====================================================================================================================
    Friend Overrides Sub SetSecurity()
        ' These pipe-separated control names are handed to the base security routine as one
        ' string.
        Dim menuControls As String = "btnUtilities|btnSupport|btnPrefs|btnClose"
        Dim canAccess As Boolean = False
        Dim userGroup As Integer = 0
        Try
            SetBaseSecurity(menuControls)
            ' Everything is disabled first, so a user who is not logged in keeps contacts,
            ' inventory and the wizard unavailable.
            Me.btnInventory.Enabled = False
            Me.btnContacts.Enabled = False
            Me.btnSetupWizard.Visible = False
            If _isLoggedIn Then
                If _userIsAdmin Then
                    Me.btnContacts.Enabled = True
                    Me.btnInventory.Enabled = True
                    Me.btnSetupWizard.Visible = True
                    Me.btnSetupWizard.Enabled = True
                Else
                    ' Non-admins get each button from table access checks on contacts and
                    ' inventory, and the setup wizard stays hidden for them.
                    canAccess = gBase.UserAccessByTable(False, False, True, gApp._tblContacts, "")
                    Me.btnContacts.Enabled = canAccess
                    canAccess = gBase.UserAccessByTable(False, False, True, gApp._tblInventory, "")
                    Me.btnInventory.Enabled = canAccess
                End If
            End If
            If _featuresLoaded Then
                _dlgFeatures.EnableDisableOptions()
            End If
            ' This has to follow the role checks, because an expired trial turns off buttons that
            ' were just enabled.
            Me.RegisterLicenseShowMenu()
            ' Must come after RegisterLicenseShowMenu, which refreshes _isExpiredVersion, the flag
            ' this method reads.
            Me.InitializeMainTabs()
        Catch ex As Exception
            gLogs.WriteErrorLog("SetSecurity Failed:" & vbCrLf & ex.Message, ex.ToString, False)
        End Try
    End Sub
    Private Sub btnRegisterLicense_Click(sender As Object, e As EventArgs) Handles btnRegisterLicense.Click
        gLicense.RegisterLicense()
        ' SetSecurity is re-run so the new license state updates the labels, buttons and tabs.
        Me.SetSecurity()
    End Sub
    Friend Sub RegisterLicenseShowMenu()
        Dim canShow As Boolean = False
        Dim showMsg As String = ""
        Try
            _isTrialVersion = gLicense.IsTrialVersion
            _isExpiredVersion = gLicense.IsExpiredVersion
            Me.lblLicense.Visible = False
            If _isTrialVersion = True Then
                Dim daysLeft As Integer = gLicense.TrialDaysRemaining
                ' With 5 days left the label reads "TRIAL VERSION" and "5 Days Remaining" on two
                ' lines; at 0 or fewer no message is built, so the label and register button stay
                ' hidden.
                If daysLeft > 0 Then
                    showMsg = "TRIAL VERSION" & vbCrLf & daysLeft.ToString & " Days Remaining"
                End If
            ElseIf _isExpiredVersion = True Then
                showMsg = "TRIAL VERSION" & vbCrLf & "Is Expired"
                Me.btnPrefs.Enabled = False
                Me.btnUtilities.Enabled = False
                Me.btnSetupWizard.Visible = False
                Me.btnContacts.Enabled = False
                Me.btnInventory.Enabled = False
            End If
            If showMsg.Length > 0 Then
                Me.lblLicense.Text = showMsg
                Me.lblLicense.Visible = True
                canShow = True
            End If
            ' The register button is shown only when a trial or expiry message is displayed.
            Me.btnRegisterLicense.Visible = canShow
            Me.Text = gApp.AppTitleCustom & " - " & gText.VersionBuild(True)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub InitializeMainTabs()
        Dim showCategories As String = ""
        ' Limits the tabs to the three named menu tables, and to active rows only.
        Dim tableFilter As String = "Menu_Table IN ('Inventory', 'Contacts', 'Sales_Tax_Rates' ) AND " & mData.FILTER_ACTIVE
        ' An expired version passes False for both middle flags, which restricts the tab control
        ' together with the disabled buttons.
        Me.CtrlMainTab1.InitializeControl(True, False, Not _isExpiredVersion, Not _isExpiredVersion, showCategories, tableFilter, Color.Silver.ToArgb().ToString())
    End Sub
    Private Sub CtrlMainTab1__BackDoorOpen() Handles CtrlMainTab1._BackDoorOpen
        On Error Resume Next
        ' Only an admin's back-door request raises the support-admin flag; for other users the
        ' event is ignored.
        If _userIsAdmin Then gBase.SupportAdminIsLoggedIn = True
    End Sub
    Private Sub CtrlMainTab1__ShowReport(reportName As String) Handles CtrlMainTab1._ShowReport
        On Error Resume Next
        If reportName.Length > 0 Then
            ' Single quotes are doubled for the filter literal, so "Bob's List" becomes 'Bob''s
            ' List'.
            Dim sFilter As String = "Report_Title = '" & reportName.Replace("'", "''") & "' AND " & mData.FILTER_ACTIVE
            Dim sReportKey As String = gBase.ReadFieldValueByFilter(gBase._tblSysReports, "KeyID", sFilter, False)
            ' Prints only when an active report with that exact title returns a key; otherwise
            ' nothing happens.
            If sReportKey.Length > 0 Then gBase.PrintReportByKey(sReportKey, "", "", 0, True, False, "", False, False)
        End If
    End Sub

    Private Sub btnPrefs_MouseEnter(sender As Object, e As EventArgs) Handles btnSetupWizard.MouseEnter, btnSupport.MouseEnter, btnPrefs.MouseEnter, btnUtilities.MouseEnter
        ' All four hooked buttons must be Labels, or the cast fails.
        Dim senderLabel As Label = CType(sender, Label)
        Dim oldFont As Font = senderLabel.Font
        senderLabel.Font = New Font(oldFont.Name, 9, FontStyle.Bold Or FontStyle.Italic)
        ' The replaced font is disposed because each hover creates a new one; leaving drops the
        ' bold but keeps size 9 italic.
        oldFont.Dispose()
    End Sub
    Private Sub btnPrefs_MouseLeave(sender As Object, e As EventArgs) Handles btnSetupWizard.MouseLeave, btnSupport.MouseLeave, btnPrefs.MouseLeave, btnUtilities.MouseLeave
        Dim senderLabel As Label = CType(sender, Label)
        Dim oldFont As Font = senderLabel.Font
        senderLabel.Font = New Font(oldFont.Name, 9, FontStyle.Italic)
        oldFont.Dispose()
    End Sub
    Private Sub btnUtilities_Click(sender As Object, e As EventArgs) Handles btnUtilities.Click
        ' Only one features dialog is created; later clicks bring the existing one to the front.
        If _featuresLoaded = False Then
            _dlgFeatures = New dlgFeatures
            _dlgFeatures.ShowFeatures()
        Else
            _dlgFeatures.BringToFront()
        End If
        _featuresLoaded = True
    End Sub
    Private Sub btnGuides_Click(sender As Object, e As EventArgs) Handles btnSupport.Click
        gUtils.OpenWebSite(gApp.AppSupportAddress)
    End Sub
    Private Sub btnPrefs_Click(sender As Object, e As EventArgs) Handles btnPrefs.Click
        ShowPreferences(False)
    End Sub
    Private Sub ShowPreferences(showBackup As Boolean)
        ' TopMost is cleared so the preferences dialog can appear above this window, then restored
        ' afterwards.
        Dim onTop As Boolean = Me.TopMost
        Try
            Me.TopMost = False
            gPrefs.ShowPreferences(showBackup)
            PreferencesUpdated()
            Me.TopMost = onTop
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnContacts_Click(sender As Object, e As EventArgs) Handles btnContacts.Click
        OpenTablePage(gApp._tblContacts, False)
    End Sub
    Private Sub btnInventory_Click(sender As Object, e As EventArgs) Handles btnInventory.Click
        OpenTablePage(gApp._tblInventory, False)
    End Sub

    Private Sub Me_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown, lblTitle.KeyDown
        On Error Resume Next
        ' A held Ctrl key repeats this event and keeps the flag True; any other key clears it, so
        ' only Ctrl followed directly by Space calls MoveWindowsHome.
        If e.KeyCode = Keys.ControlKey Then
            _ctrlKey = True
        Else
            If e.KeyCode = Keys.Space Then
                If _ctrlKey = True Then
                    MoveWindowsHome()
                End If
            End If
            _ctrlKey = False
        End If
    End Sub

End Class
