' Runs the Features window: a tabbed dialog whose buttons open other parts of the program, plus
' financial calculators, converters and about information. ShowFeatures restores the last tab and
' last calculator from saved settings, gates buttons by license and user rights, and then shows
' the form. On closing, the location is saved and SaveAllSettings writes back the tab caption and
' _utilType, which must be strings that ShowFeatures and InitializeCalculators recognise when
' reading them back. The calculator tabs share _utilType, which tabCalc_Selecting sets and which
' Copy, Print and Clear use to pick their result buffer and text boxes. EnableDisableOptions
' recomputes every button's state and then colours the buttons to match.
Imports System.ComponentModel

Partial Friend Class dlgFeatures
    Inherits baseDlg

#Region "Features Window"

    Friend Sub ShowFeatures()

        ' Holds True when the copy is a trial or has expired, which is exactly when the Register
        ' button and its separator are shown.
        Dim licensed As Boolean = False

        Try
            ' The name is used as the prefix of error log entries.
            _myName = "Features."                                           'this names the module
            _allowEnterToCloseForm = False
            _isClosing = False
            _backcolorDark = gPrefs.PrefFormBackColor

            Dim lastTab As String
            LocateMe(Me, False, "", False, False)
            Me.DoubleBuffered = True                                       'no flickering

            'if Trial or Expired Version show Register icon
            licensed = (gLicense.IsTrialVersion Or gLicense.IsExpiredVersion)
            btnRegister.Visible = licensed
            sepCustom.Visible = licensed

            ' The default "General" matches no Case label and lands on the first tab, as does any
            ' unknown caption. For example, a saved "Converters" selects index 2.
            lastTab = GetSetting(_myAppName, "AllFeatures", "LastTab", "General")
            Select Case lastTab
                Case "Financial Calculators"
                    Me.TabControl1.SelectTab(1)
                Case "Converters"
                    Me.TabControl1.SelectTab(2)
                Case "Support"
                    Me.TabControl1.SelectTab(3)
                Case Else
                    Me.TabControl1.SelectTab(0)
            End Select

            ' Mail Merge stays hidden here and in EnableDisableOptions, so its empty click handler
            ' is never reachable.
            btnMailMerge.Visible = False
            btnChartDesigner.Enabled = gBase.UserCanEditCharts()
            btnAppSettings.Enabled = gBase.UserCanEditAppSettings()
            btnReportDesigner.Enabled = gBase.UserCanEditReports()

            ' The calculator setup sets _utilType before the form is shown, so Copy, Print and
            ' Clear act on the restored tab from the first click.
            InitializeCalculators()
            InitializeConverters()
            LoadAboutInfo()

            _hasChanges = False                         'reset bool
            LocateMe(Me, False, "", False, False)
            _isLoaded = True
            Me.Show()
            ' The form is pulled back only when one screen is attached and its restored position
            ' is off the primary screen. With several screens, any saved position is kept.
            If Screen.AllScreens.Count = 1 Then
                If Not AmIOnThePrimaryScreen(Me) Then
                    Dim rectMain As New Rectangle
                    MoveToPrimaryScreen(rectMain, Me)
                End If
            End If
            Me.BringToFront()
        Catch ex As Exception
            gLogs.WriteErrorLog(_myName & "ShowFeatures:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            ' Runs on every path, including after an error, with an empty caption.
            gWait.ShowProgressBar("")
        End Try

    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Me.Close()
    End Sub

    Private Sub dlgFeatures_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        ' The position is saved before the settings are written. Resetting FeaturesLoaded tells
        ' the main form that this window is gone.
        LocateMeSave(Me, "")                            'save form location
        SaveAllSettings()   'save the last tab and last calculator
        fMain.FeaturesLoaded = False
    End Sub

    Private Sub SaveAllSettings()
        ' With Resume Next, a failing read or write is skipped and the close still goes ahead.
        On Error Resume Next
        Dim lastTab As String
        ' The saved value is the tab's caption, not its index. It must keep matching the Case
        ' labels in ShowFeatures ("Financial Calculators", "Converters", "Support"), or the next
        ' open falls back to the first tab.
        lastTab = Me.TabControl1.SelectedTab.Text
        Interaction.SaveSetting(_myAppName, "AllFeatures", "LastTab", lastTab)
        ' _utilType is "" when the calculator tab index was outside 0 to 3. InitializeCalculators
        ' reads that back as Loans.
        Interaction.SaveSetting(_myAppName, "Financials", "LastCalculator", _utilType)
    End Sub

    ''' <summary>
    ''' Refreshes the cached security and login flags from preferences and the main form first,
    ''' because every enabled state below is derived from them.
    ''' </summary>
    Friend Sub EnableDisableOptions()
        On Error Resume Next
        Dim reportsAllowed As Boolean = False

        _outlookEnabled = gPrefs.MSOutlookSupported
        _securityEnabled = gBase.SecurityEnabled()
        _userIsAdmin = fMain._userIsAdmin
        _isLoggedIn = fMain._isLoggedIn

        btnBackup.Enabled = _isLoggedIn
        btnDBOpen.Enabled = True
        btnDBOpenList.Enabled = True
        btnDBNew.Enabled = True
        btnConvertDB.Enabled = (_userIsAdmin And gApp.LicenseIsEnterprise)
        btnSQLSettings.Enabled = (gApp.LicenseIsEnterprise And _isLoggedIn)
        btnChgPwd.Enabled = (_securityEnabled And _isLoggedIn)
        btnChgLogin.Enabled = (_securityEnabled And _isLoggedIn)
        btnReplication.Enabled = (gApp.LicenseHasReplication And _isLoggedIn)
        btnAppSettings.Enabled = gBase.UserCanEditAppSettings()
        btnSystemSettings.Enabled = _userIsAdmin
        btnSecurityOpts.Enabled = _userIsAdmin
        btnSecurity.Enabled = _userIsAdmin
        btnScriptMgr.Enabled = _userIsAdmin

        ' Starts disabled, and becomes enabled only when the license allows the listener, a user
        ' is logged in, and table access is granted.
        btnListener.Enabled = False
        If gApp.LicenseEnableListener And _isLoggedIn Then
            btnListener.Enabled = gBase.UserAccessByTable(False, False, True, _tblSysListener, "")
        End If

        btnTextSearch.Enabled = _isLoggedIn
        lblSupport.Enabled = _outlookEnabled
        btnSearchOutlook.Enabled = _outlookEnabled
        btnHolidays.Enabled = gBase.UserAccessByTable(False, False, True, _tblSysHolidays, "")
        reportsAllowed = gBase.UserCanEditReports()
        btnReportDesigner.Enabled = reportsAllowed
        btnRptRestore.Enabled = reportsAllowed
        btnCompanyInfo.Enabled = reportsAllowed
        reportsAllowed = gBase.UserCanEditCharts()
        btnChartDesigner.Enabled = reportsAllowed
        btnChartRestore.Enabled = reportsAllowed
        btnMailMerge.Visible = False
        btnAttach.Enabled = gBase.UserAccessByTable(False, False, True, _tblSysAttach, "")
        btnMailbox.Enabled = True
        btnLabelPrinter.Enabled = gBase.UserAccessByTable(False, False, True, _tblSysLabels, "")
        btnUpdater.Visible = False

        ' Must run after every Enabled assignment above, because colour mirrors state: enabled is
        ' WhiteSmoke and disabled is DarkGray. Only direct children of tblPanel1 whose names start
        ' with "btn" are visited.
        For Each ctl As Control In Me.tblPanel1.Controls
            If ctl.Name.StartsWith("btn") Then
                If ctl.Enabled Then
                    ctl.BackColor = Color.WhiteSmoke
                    ' An enabled control whose name contains "Updater" is painted LightGreen
                    ' instead of WhiteSmoke. Hiding a control does not change its Enabled value.
                    If ctl.Name.Contains("Updater") Then
                        ctl.BackColor = Color.LightGreen
                    End If
                Else
                    ctl.BackColor = Color.DarkGray
                End If
            End If
        Next

    End Sub

    Private Sub btnRegister_Click(sender As Object, e As EventArgs) Handles btnRegister.Click
        ' Errors are ignored, so the main form's security is refreshed even when registration
        ' fails.
        On Error Resume Next
        gLicense.RegisterLicense()
        fMain.SetSecurity()
    End Sub

    Private Sub btnSQLSettings_Click(sender As Object, e As EventArgs) Handles btnSQLSettings.Click
        PromptUserToUpdateServerInfo(False)
    End Sub

    Private Sub btnDBOpen_Click(sender As Object, e As EventArgs) Handles btnDBOpen.Click
        ' False opens an existing database; the New button passes True to create one.
        fMain.OpenOrCreateDatabase(False)
    End Sub

    Private Sub btnDBOpenList_Click(sender As Object, e As EventArgs) Handles btnDBOpenList.Click
        fMain.OpenDBFromList()
    End Sub

    Private Sub btnDBNew_Click(sender As Object, e As EventArgs) Handles btnDBNew.Click
        fMain.OpenOrCreateDatabase(True)
    End Sub

    Private Sub btnBackup_Click(sender As Object, e As EventArgs) Handles btnBackup.Click
        gPrefs.ShowPreferences(True)
    End Sub

    Private Sub btnConvertDB_Click(sender As Object, e As EventArgs) Handles btnConvertDB.Click
        gBase.ConvertDatabase()
    End Sub

    Private Sub btnTextSearch_Click(sender As Object, e As EventArgs) Handles btnTextSearch.Click
        gTextSearch.RunTextSearch(False)
    End Sub

    Private Sub btnLabelPrinter_Click(sender As Object, e As EventArgs) Handles btnLabelPrinter.Click
        gBase.OpenNextPage(_tblSysLabels, "", False, "")
    End Sub

    Private Sub btnMailbox_Click(sender As Object, e As EventArgs) Handles btnMailbox.Click
        gMailbox.AddFileToMailbox("", "", "")
    End Sub

    Private Sub btnSearchOutlook_Click(sender As Object, e As EventArgs) Handles btnSearchOutlook.Click
        gMSOutlook.ShowOutlookReviewDialog()
    End Sub

    Private Sub btnChgPwd_Click(sender As Object, e As EventArgs) Handles btnChgPwd.Click
        gBase.PromptUserToChangePassword()
    End Sub

    Private Sub btnChgLogin_Click(sender As Object, e As EventArgs) Handles btnChgLogin.Click
        'now allow user to login as different User  ********************************************************************
        gBase.SecurityLoginToDatabase(True, True)
        'now reset the Main Form's security code based on whether the current database is secured
        fMain.SetSecurity()
    End Sub

    Private Sub btnReportDesigner_Click(sender As Object, e As EventArgs) Handles btnReportDesigner.Click
        gBase.OpenNextPage(_tblSysReports, "", False, "")
    End Sub

    Private Sub btnCompanyInfo_Click(sender As Object, e As EventArgs) Handles btnCompanyInfo.Click
        gBase.ShowCustomReportSettings()
    End Sub

    Private Sub btnAppSettings_Click(sender As Object, e As EventArgs) Handles btnAppSettings.Click
        gBase.OpenNextPage(_tblSysLkups, "", False, "")
    End Sub

    Private Sub btnSystemSettings_Click(sender As Object, e As EventArgs) Handles btnSystemSettings.Click
        gBase.OpenNextPage(_tblSysSettings, "", False, "")
    End Sub

    Private Sub btnSecurity_Click(sender As Object, e As EventArgs) Handles btnSecurity.Click
        gBase.OpenNextPage(_tblSysSecurity, "", False, "")
    End Sub

    Private Sub btnScriptMgr_Click(sender As Object, e As EventArgs) Handles btnScriptMgr.Click
        ' The script manager is handed the current connection string.
        ShowScriptManager("", CurrentConnectionString, "")
    End Sub

    Private Sub btnAttach_Click(sender As Object, e As EventArgs) Handles btnAttach.Click
        gBase.OpenNextPage(_tblSysAttach, "", False, "")
    End Sub

    Private Sub btnReplication_Click(sender As Object, e As EventArgs) Handles btnReplication.Click
        gApp.ShowClientRepDialog()
    End Sub

    Private Sub btnSecurityOpts_Click(sender As Object, e As EventArgs) Handles btnSecurityOpts.Click

        Dim gdlg As New dlgSecurityOpts
        Try
            ' Only a True result from the options dialog re-checks security. The Security button's
            ' state and colour are then updated by hand with the same palette as
            ' EnableDisableOptions, because that pass is not rerun here.
            If gdlg.ShowSecurityOptions() Then
                If SecurityEnabled() Then
                    btnSecurity.Enabled = True
                    btnSecurity.BackColor = Color.WhiteSmoke
                    MessageBox.Show("Please close Features and restart " & gApp.AppTitleCustom &
                                    " to apply your changes to Security.  If you have not yet setup a Security record for yourself AS ADMINISTRATOR, click the 'Security / User Logins' button now and add yourself so you will have access to make Security changes.",
                                    "Restart Required", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Else
                    btnSecurity.Enabled = False
                    btnSecurity.BackColor = Color.DarkGray
                End If
            End If
        Catch ex As Exception
            ' Errors are logged rather than shown in a dialog, and the Finally block still clears
            ' the reference.
            gLogs.WriteToLog(ex, True, "")
        Finally
            gdlg = Nothing
        End Try

    End Sub

    Private Sub btnListener_Click(sender As Object, e As EventArgs) Handles btnListener.Click
        gBase.ShowListener("")
    End Sub

    Private Sub btnRptRestore_Click(sender As Object, e As EventArgs) Handles btnRptRestore.Click
        ' A failed restore is ignored silently, with no message or log entry.
        On Error Resume Next
        gResource.UpdateReportsFromResourceFile()
    End Sub

    Private Sub btnChartRestore_Click(sender As Object, e As EventArgs) Handles btnChartRestore.Click
        On Error Resume Next
        gResource.UpdateChartsFromResourceFile()
    End Sub

    Private Sub btnHolidays_Click(sender As Object, e As EventArgs) Handles btnHolidays.Click
        gBase.OpenNextPage(_tblSysHolidays, "", False, "")
    End Sub

    Private Sub btnChartDesigner_Click(sender As Object, e As EventArgs) Handles btnChartDesigner.Click
        gBase.OpenNextPage(_tblSysChartEx, "", False, "")
    End Sub

    Private Sub btnMailMerge_Click(sender As Object, e As EventArgs) Handles btnMailMerge.Click
    End Sub

    ''' <summary>
    ''' Maps the saved calculator name to a tab index. The default "Loans" and any unknown name fall
    ''' to index 0, while "Savings", for example, selects index 2.
    ''' </summary>
    Private Sub InitializeCalculators()
        Try
            Dim util As String
            util = GetSetting(_myAppName, "Financials", "LastCalculator", "Loans")
            Select Case util
                Case "Time"
                    Me.tabCalc.SelectTab(1)
                Case "Savings"
                    Me.tabCalc.SelectTab(2)
                Case "Future"
                    Me.tabCalc.SelectTab(3)
                Case Else
                    Me.tabCalc.SelectTab(0)
            End Select
            ' SelectTab raises no selection change when the target tab is already selected, as
            ' index 0 usually is. Calling the handler directly makes sure _utilType matches the
            ' visible tab either way.
            tabCalc_Selecting(Me.tabCalc, New TabControlCancelEventArgs(Me.tabCalc.SelectedTab, Me.tabCalc.SelectedIndex, False, TabControlAction.Selecting))

        Catch ex As Exception
            gLogs.WriteErrorLog("InitializeCalculators" & vbCrLf & ex.Message & vbCrLf & ex.ToString, True, False)
        End Try

    End Sub

    ''' <summary>
    ''' Selects the whole contents of an input box when it gets focus, so typing replaces the old
    ''' value.
    ''' </summary>
    Private Sub SelectAllText(sender As Object, e As EventArgs) Handles txtYears.GotFocus, txtIntRate.GotFocus, txtLoanAmt.GotFocus, txtTimeIntRate.GotFocus, txtTimeAmount.GotFocus
        ' Implicit conversion that relies on every handled sender being a TextBox, which holds for
        ' the five boxes listed.
        Dim txt As TextBox = sender
        Try
            With txt
                .Select()
                .SelectionStart = 0
                .SelectionLength = .Text.Length
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Typed characters are kept out of these result boxes, which show calculated figures only.
    ''' </summary>
    Private Sub SuppressKeyStroke(sender As Object, e As KeyEventArgs) Handles txtBalance.KeyDown, txtPayment.KeyDown, txtTotalPymts.KeyDown, txtMonths.KeyDown, txtTotalInt.KeyDown, txtTimeYears.KeyDown, txtTimeMonths.KeyDown, txtSaveMonthlyAmt.KeyDown
        e.SuppressKeyPress = True
    End Sub

    ''' <summary>
    ''' Maps the tab index to the calculator name. These names are the keys Copy, Print and Clear
    ''' switch on, and the value SaveAllSettings stores. Any index beyond 3 gives "", which makes
    ''' those three buttons do nothing.
    ''' </summary>
    Private Sub tabCalc_Selecting(sender As Object, e As TabControlCancelEventArgs) Handles tabCalc.Selecting
        Try
            'set utilType based on selected tab
            Select Case e.TabPageIndex
                Case 0
                    _utilType = "Loans"
                Case 1
                    _utilType = "Time"
                Case 2
                    _utilType = "Savings"
                Case 3
                    _utilType = "Future"
                Case Else
                    _utilType = ""
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Copies the current calculator's result buffer to the clipboard. An empty buffer does nothing
    ''' and shows no message.
    ''' </summary>
    Private Sub btnCopy_Click(sender As Object, e As EventArgs) Handles btnCopy.Click
        Dim textData As String = ""
        Try
            'set the textdata string for the type of calculator we are using, this is the variable that is
            'set to the results of the Amortization List generated for that tab
            Select Case _utilType
                Case "Loans"
                    textData = _textDataLoans
                Case "Time"
                    textData = _textDataTime
                Case "Savings"
                    textData = _textDataSavings
                Case "Future"
                    textData = _textDataFuture
            End Select
            'if we have results put it on the clipboard
            If textData.Length > 0 Then
                'set the clipboard to the data in the results box
                My.Computer.Clipboard.SetText(textData)
                'tell the user where the info is and what we recommend he do next
                Dim mText As String = ""
                ' The message uses the same four names as the buffer choice. Because textData is
                ' non-empty only for one of those names, a message is always shown once data is
                ' copied.
                Select Case _utilType
                    Case "Loans"
                        mText = "The Amortization information is on the Windows Clipboard. "
                    Case "Time"
                        mText = "The Time To Pay information is on the Windows Clipboard. "
                    Case "Savings"
                        mText = "The Monthly Savings information is on the Windows Clipboard. "
                    Case "Future"
                        mText = "The Future Value information is on the Windows Clipboard. "
                End Select
                If mText.Length > 0 Then
                    mText = mText & "Open another application, such as Word or NotePad and Paste (Ctrl+V) the data into an open document or file."
                    MessageBox.Show(mText, "FYI")
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Prints the current calculator's buffer under a title chosen by _utilType. An empty buffer
    ''' prints nothing.
    ''' </summary>
    Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
        Dim textData As String = ""
        Dim reportTitle As String = ""
        Try
            'set the textdata string for the type of calculator we are using, this is the variable that is
            'set to the results of the Amortization List generated for that tab
            Select Case _utilType
                Case "Loans"
                    textData = _textDataLoans
                    reportTitle = "Loan Amortization"
                Case "Time"
                    textData = _textDataTime
                    reportTitle = "Time To Pay Loan"
                Case "Savings"
                    textData = _textDataSavings
                    reportTitle = "Savings Goal"
                Case "Future"
                    textData = _textDataFuture
                    reportTitle = "Future Value"
            End Select
            'if we have results make the textdata
            If textData.Length > 0 Then
                ' A fixed-width font gives every character equal width. The Using block disposes
                ' the font after PrintText returns.
                Using font As New Font("Courier New", 9, FontStyle.Regular)
                    PrintText(textData, font, False, reportTitle, "", 0)
                End Using
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears only the current calculator's inputs, results and buffer. After this, Copy and Print
    ''' do nothing on that tab until it is recalculated.
    ''' </summary>
    Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
        Try
            Select Case _utilType
                Case "Loans"
                    txtLoanAmt.Text = ""
                    txtIntRate.Text = ""
                    txtYears.Text = ""
                    txtMonths.Text = ""
                    txtTotalPymts.Text = ""
                    txtTotalInt.Text = ""
                    txtPayment.Text = ""
                    txtBalance.Text = ""
                    _textDataLoans = ""
                Case "Time"
                    txtTimeAmount.Text = ""
                    txtTimeIntRate.Text = ""
                    txtTimeMonthPymt.Text = ""
                    txtTimeMonths.Text = ""
                    txtTimeYears.Text = ""
                    _textDataTime = ""
                Case "Savings"
                    txtSaveAmount.Text = ""
                    txtSaveIntRate.Text = ""
                    txtSaveYears.Text = ""
                    txtSaveMonthlyAmt.Text = ""
                    _textDataSavings = ""
                Case "Future"
                    txtFVPresentValue.Text = ""
                    txtFVIntRate.Text = ""
                    txtFVYears.Text = ""
                    txtFVMonthlyAmt.Text = ""
                    txtFVAmount.Text = ""
                    _textDataFuture = ""
            End Select
            ' Reset on every path, even when _utilType matches no calculator.
            _isCalculated = False
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub


#End Region
End Class
