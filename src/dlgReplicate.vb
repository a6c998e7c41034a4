' Presents a modal dialog for two kinds of replication: partner replication over Outlook email,
' and local replication between the current database and a chosen file. Partner settings live in
' two places: the Rep* properties, and rows of the replication table (_dtRep) holding
' Setting_Name/Setting_Value pairs. Local settings live in user preferences under _sectionKey.
' ShowReplicationSettings is the entry point: it needs the Outlook account list first, fills the
' controls through ReadSettings, shows the dialog, and calls SaveSettings after it closes.
' Table-backed settings (tables, filter, host address) are not saved on close; each is written at
' once by its own button through SaveRepSetting.
Imports System.ComponentModel
Imports System.IO

Friend Class dlgReplicate
    Inherits baseDlg


    Private _repTables() As String = Nothing
    ''' <summary>
    ''' Preference section under which LocalTables, LocalRepDB and RepDirection are read in
    ''' ReadSettings and written in SaveSettings.
    ''' </summary>
    Private _sectionKey As String = "ReplicationSettings"
    ''' <summary>
    ''' Passed with _tblSysRep to gBase.ReferenceToTableObject; nothing else in this class reads it.
    ''' </summary>
    Private _wasInit As Boolean = False

    Private _objRep As objSystemRep = Nothing                               ' Saved Replication objects (Expiration Dates, etc...)
    ''' <summary>
    ''' Rows read by RepSettingByName and changed by SaveRepSetting; stays Nothing when the table
    ''' object is not found, so lookups return "" and saves are logged as errors.
    ''' </summary>
    Private _dtRep As DataTable = Nothing                       ' Replication data

    ''' <summary>
    ''' Outlook account names read when the dialog opens; used to decide whether the host address
    ''' belongs to this machine, and cleared on closing.
    ''' </summary>
    Private _allEmailAccts As List(Of String) = Nothing
    ''' <summary>
    ''' Keeps the third tab page (index 2) once captured, so it can be removed from TabControl1 and
    ''' added back on a later load; without this reference a removed tab could not be restored.
    ''' </summary>
    Private _hostTab As TabPage = Nothing

    ''' <summary>
    ''' SaveSettings runs after ShowDialog returns however the dialog was closed, so edited control
    ''' values are stored even without OK; if Outlook accounts cannot be read, the dialog is never
    ''' shown.
    ''' </summary>
    Friend Sub ShowReplicationSettings()

        Try
            ' The explanatory message is shown inside ReadEmailAccountNames, so this only stops.
            If ReadEmailAccountNames() = False Then Exit Sub
            _isClosing = False
            _myName = Me.Name & "."
            ReadSettings()
            _hasChanges = False
            gForms.LocateMe(Me, False, "", False, False)
            _isLoaded = True
            Me.ShowDialog()
            SaveSettings()
            gForms.LocateMeSave(Me, "")
        Catch ex As Exception
            gLogs.WriteErrorLog(_myName & "ShowReplicationSettings:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False only when _allEmailAccts is Nothing after the call; if the call throws, On
    ''' Error Resume Next skips the assignment and the check still catches it, because closing
    ''' resets the list to Nothing.
    ''' </summary>
    Private Function ReadEmailAccountNames() As Boolean
        On Error Resume Next
        ReadEmailAccountNames = True
        _allEmailAccts = gMSOutlook.ReadAllEmailAccounts(True)
        If _allEmailAccts Is Nothing Then
            MessageBox.Show("Replication requires Microsoft Outlook, which must be open (running) on your computer.  Please close this message, then open Outlook and try again.", "Can't Start Outlook", MessageBoxButtons.OK, MessageBoxIcon.Information)
            ReadEmailAccountNames = False
        End If
    End Function

    ''' <summary>
    ''' A later ShowReplicationSettings reads the account list again, so dropping it here loses
    ''' nothing.
    ''' </summary>
    Private Sub dlgReplicate_Closing(sender As Object, e As CancelEventArgs) Handles Me.Closing
        On Error Resume Next
        _isClosing = True
        If _allEmailAccts IsNot Nothing Then
            _allEmailAccts.Clear()
            _allEmailAccts = Nothing
        End If
    End Sub

    ' Read all current settings & save in case of revert
    Private Sub ReadSettings()

        Dim sAllTables() As String = gApp.AppAllTables(True).Split("|"c)
        Dim sReadMe As String = ""
        Dim sHostAddr As String = ""
        Dim iRow As Integer = 0 ' counter

        Try
            _objRep = gBase.ReferenceToTableObject(_wasInit, _tblSysRep)
            ' When the table object cannot be found, _dtRep stays Nothing, the host-address
            ' override is skipped, and setting lookups return "".
            If _objRep IsNot Nothing Then _dtRep = _objRep.ReadTableData(False, 0, FILTER_ACTIVE, "", False, False, False)


            ' Partner Replication
            txtMyEmail.Text = RepSendFromEmailAddress
            ' Editable by default; made read-only below only when a required host address replaces
            ' the partner address.
            txtPartnerEmail.ReadOnly = False

            sReadMe = RepSendToEmailAddress

            If _dtRep IsNot Nothing Then
                sHostAddr = RepSettingByName("Host Email Address")
                chkHostAddress.Checked = (RepSettingByName("Host Email Required") = "Yes")
            End If
            ' if not my own address, try and set host address
            If sReadMe <> txtMyEmail.Text Then
                ' The host address replaces the saved partner address only when that address
                ' differs from this user's own, the host is required and a host address is stored.
                ' Example: own a@x, saved partner b@x, required host h@x gives h@x, read-only; a
                ' saved partner of a@x stays a@x and editable.
                If _dtRep IsNot Nothing Then
                    If chkHostAddress.Checked Then
                        If sHostAddr.Length > 0 Then
                            sReadMe = sHostAddr
                            txtPartnerEmail.ReadOnly = True
                        End If
                    End If
                End If
            End If

            txtPartnerEmail.Text = sReadMe
            ' Host Address (set above)

            txtHostAddress.Text = sHostAddr
            txtOutlookFldr.Text = RepIncomingFolder
            txtArchiveFldr.Text = RepArchiveFolder
            txtNumDays.Text = RepDaysToRollBack
            chkEmptyPkg.Checked = RepSendEmptyPackage
            chkViewInOutlook.Checked = RepViewInOutlook

            sReadMe = RepClientReturnDate
            ' With no saved return date, the current date and time are used; IsDate keeps text
            ' that cannot be parsed from reaching CDate, leaving the picker as it was.
            If sReadMe.Length = 0 Then sReadMe = Date.Today.ToShortDateString & " " & Date.Now.ToShortTimeString
            If IsDate(sReadMe) Then dtRepDate.Value = CDate(sReadMe)

            sReadMe = RepMaxPackageSize
            With cboSize                                ' regular combo
                .Items.Clear()
                .Sorted = True
                ' Fills sizes 1 to 5; setting .Text afterwards selects the saved size when it is
                ' one of them.
                For iRow = 1 To 5                       ' 1 to 5 Mb
                    .Items.Add(iRow.ToString)
                Next
                .Text = sReadMe
            End With

            sReadMe = RepSettingByName("Replication Tables")
            ' The table stores names joined by "|" and the box shows one per line, so "A|B"
            ' becomes A and B on two lines; btnTables_Click reverses this.
            If sReadMe.Length > 0 Then sReadMe = sReadMe.Replace("|", vbCrLf)
            txtTables.Text = sReadMe

            txtFilter.Text = RepSettingByName("Replication Filter")

            ' LOCAL REPLICATION
            With cboDirection                           ' set combo items
                .Items.Clear()
                ' Unsorted so items keep this order; LocalReplicationStart compares
                ' cboDirection.Text with these exact strings.
                .Sorted = False
                .Items.Add("Both Directions")           ' first item - replicate both directions
                .Items.Add("Source to Target")          ' second item - replicate only from source to target
                .Items.Add("Target to Source")          ' third item - replicate only from target to source
            End With
            ' local replication
            sReadMe = gPrefs.UserPrefRead(_sectionKey, "RepDirection", False)
            If sReadMe.Length = 0 Then sReadMe = "Both Directions"
            cboDirection.Text = sReadMe     ' unknown will clear it...
            ' tab - hide depending on local DB as host...
            Dim bHostSame As Boolean = True
            If _allEmailAccts IsNot Nothing Then                    ' see if host replicator is same machine...
                If sHostAddr.Length > 0 Then
                    If _allEmailAccts.Contains(sHostAddr.ToLower) = False Then bHostSame = False
                End If
            End If
            ' Captured once, before any removal, so it is the original third tab; later loads
            ' reuse the saved reference because after a removal index 2 may hold another page or
            ' not exist.
            If _hostTab Is Nothing Then _hostTab = TabControl1.TabPages(2)
            If bHostSame Then                                       ' show local replication tab or not...
                If Not TabControl1.TabPages.Contains(_hostTab) Then TabControl1.TabPages.Add(_hostTab)
            Else
                TabControl1.TabPages.Remove(_hostTab)
            End If

            txtDBLocal.Text = gPrefs.UserPrefRead(_sectionKey, "LocalRepDB", False)    ' filepath (current db))
            txtDBSource.Text = CurrentDatabase

            sReadMe = gPrefs.UserPrefRead(_sectionKey, "LocalTables", False)

            ' all tables in DB...
            Dim allTables As ArrayList = gData.ReadTableNames(CurrentConnectionString)

            With lstTables                          ' always refresh list in case DB has changed...
                .Items.Clear()
                .Sorted = True
                .CheckOnClick = True
                For iRow = 0 To allTables.Count - 1
                    .Items.Add(allTables(iRow).ToString)
                Next

                ' An item is checked only if its name exactly matches one of the saved
                ' "|"-separated names; saved names no longer in the database are ignored. With
                ' nothing saved, every item stays unchecked because the list was just refilled.
                If sReadMe.Length > 0 Then
                    Dim aTable() As String = sReadMe.Split("|"c)
                    For iRow = 0 To .Items.Count - 1
                        If aTable.Contains(.Items(iRow).ToString) Then        ' IN CHECKBOX
                            .SetItemChecked(iRow, True)
                        Else
                            .SetItemChecked(iRow, False)
                        End If
                    Next
                    aTable = Nothing
                End If   ' no table in DB

            End With   ' CLB

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        Finally
            sAllTables = Nothing
        End Try

    End Sub

    ' grab setting from data table
    Private Function RepSettingByName(settingName As String) As String
        RepSettingByName = ""
        Try
            ' The first matching row wins; later rows with the same name are never read.
            For Each dr As DataRow In _dtRep.Rows
                If dr("Setting_Name") = settingName Then
                    RepSettingByName = dr("Setting_Value").ToString
                    Exit For
                End If
            Next
        Catch ex As Exception
            ' On any failure, such as _dtRep being Nothing, the error is logged and this returns
            ' "". A setting that is not found returns "".
            gLogs.WriteToLog(ex, False, "")
            RepSettingByName = ""
        End Try
    End Function

    Private Sub btnTables_Click(sender As Object, e As EventArgs) Handles btnTables.Click
        ' choose tables to replicate (put in SysRep table)
        Dim allTables As ArrayList = gData.ReadTableNames(CurrentConnectionString)  ' grabs ALL tables in the database
        Dim iRow As Integer = 0 ' counter

        Try
            ' Without table names there is nothing to choose from, so no dialog is shown.
            If allTables Is Nothing Then Exit Sub
            Dim sReadMe As String = txtTables.Text  ' selected tables
            Dim aSingle() As String = Nothing
            Dim aBefore As New ArrayList
            If sReadMe.Length > 0 Then
                ' The box holds one name per line: splitting on CR and removing LF turns "A" &
                ' vbCrLf & "B" into A and B for preselection.
                aSingle = sReadMe.Split(vbCr(0))
                aBefore = New ArrayList

                For iRow = 0 To aSingle.GetUpperBound(0)
                    aSingle(iRow) = aSingle(iRow).Replace(vbLf, "").Trim
                    aBefore.Add(aSingle(iRow))
                Next
                aBefore.Sort()
            End If
            aSingle = Nothing

            ' An empty box gives an empty aBefore, so nothing is preselected. A return of Nothing
            ' changes nothing, while an empty list clears the stored setting.
            Dim aAfter As ArrayList = gDialogs.ShowCheckListBox(allTables, aBefore, "Choose Which Tables to Replicate", False, False, False)
            If aAfter IsNot Nothing Then
                If aAfter.Count > 0 Then
                    sReadMe = ""    ' string gets passed to savesetting
                    For iRow = 0 To aAfter.Count - 1
                        ' Names are joined with "|" and the trailing bar trimmed, so A and B
                        ' become "A|B" for the table and "A", "B" on separate lines in the box.
                        sReadMe &= aAfter(iRow).ToString & "|"
                    Next
                    sReadMe = sReadMe.TrimEnd("|"c)
                    SaveRepSetting("Replication Tables", sReadMe)
                    txtTables.Text = sReadMe.Replace("|", vbCrLf)
                Else                                                ' none selected - will clear the repTable setting
                    txtTables.Text = ""
                    SaveRepSetting("Replication Tables", "")
                End If
                aAfter = Nothing
            End If
            aBefore = Nothing
            aSingle = Nothing
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The filter reaches the replication table only here; closing the dialog does not save it.
    ''' </summary>
    Private Sub btnFilter_Click(sender As Object, e As EventArgs) Handles btnFilter.Click
        On Error Resume Next
        SaveRepSetting("Replication Filter", txtFilter.Text)
    End Sub

    ''' <summary>
    ''' Both host settings are written together; the checkbox is stored as "Yes" or "No", and
    ''' ReadSettings tests for "Yes".
    ''' </summary>
    Private Sub btnHostAddress_Click(sender As Object, e As EventArgs) Handles btnHostAddress.Click
        On Error Resume Next
        Dim sReadMe As String = "No"
        SaveRepSetting("Host Email Address", txtHostAddress.Text)
        If chkHostAddress.Checked Then sReadMe = "Yes"
        SaveRepSetting("Host Email Required", sReadMe)
    End Sub

    ''' <summary>
    ''' Writes the Rep* properties and local preferences from the controls; settings kept in the
    ''' replication table are not touched here. Checked local tables are joined with "|" in list
    ''' order, e.g. "A|C", or "" when none are checked.
    ''' </summary>
    Private Sub SaveSettings()
        Dim sReadMe As String = "0"
        Try
            RepSendFromEmailAddress = txtMyEmail.Text
            RepSendToEmailAddress = txtPartnerEmail.Text
            RepIncomingFolder = txtOutlookFldr.Text
            RepArchiveFolder = txtArchiveFldr.Text
            ' Stored with Date.ToString; ReadSettings later parses it back with IsDate and CDate.
            RepClientReturnDate = dtRepDate.Value.ToString
            RepDaysToRollBack = txtNumDays.Text
            RepSendEmptyPackage = chkEmptyPkg.Checked
            RepViewInOutlook = chkViewInOutlook.Checked
            RepMaxPackageSize = cboSize.Text
            With lstTables
                sReadMe = ""
                For i As Integer = 0 To .CheckedItems.Count - 1
                    sReadMe &= .CheckedItems(i).ToString & "|"
                Next
                sReadMe = sReadMe.TrimEnd("|"c)
                gPrefs.UserPrefSave(_sectionKey, "LocalTables", sReadMe, False)
            End With
            gPrefs.UserPrefSave(_sectionKey, "LocalRepDB", txtDBLocal.Text, False)
            gPrefs.UserPrefSave(_sectionKey, "RepDirection", cboDirection.Text, False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Updates and saves the first row whose name matches; if none matches, a new row is created
    ''' and saved. When _dtRep is Nothing the loop throws and the error is logged, so nothing is
    ''' saved.
    ''' </summary>
    Private Sub SaveRepSetting(settingName As String, settingValue As String)
        ' This saves it in the Replication table, not the Preferences table

        Dim bDoneTable As Boolean = False
        Try
            For Each dr As DataRow In _dtRep.Rows
                If dr("Setting_Name") = settingName Then
                    dr.BeginEdit()
                    dr("Setting_Value") = settingValue
                    dr.EndEdit()
                    _objRep.SaveDataRow(dr, False, False, True)
                    bDoneTable = True
                    Exit For
                End If
            Next
            ' setting not found - add a new row...
            If bDoneTable = False Then
                Dim newDR As DataRow = _objRep.CreateNewRecord(True, False)
                newDR.Item("Setting_Name") = settingName
                newDR.Item("Setting_Value") = settingValue
                _objRep.SaveDataRow(newDR, True, False, True)
                ' Re-read because the new row was saved through _objRep, not added to _dtRep, and
                ' later lookups and updates scan _dtRep.
                _dtRep = _objRep.ReadTableData(False, 0, FILTER_ACTIVE, "", False, False, False)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Enterprise licenses pick a database type, preselecting the type of the current path; others
    ''' use SQLite. chkLocalNew's state goes to SelectDatabaseByType, and an empty type or empty
    ''' chosen path leaves the box unchanged.
    ''' </summary>
    Private Sub btnDBLocal_Click(sender As Object, e As EventArgs) Handles btnDBLocal.Click
        Dim sDB As String = txtDBLocal.Text
        Dim bCreate As Boolean = chkLocalNew.Checked
        Dim sReadMe As String = ""
        Dim sType As String = ""
        Try
            If gApp.LicenseIsEnterprise Then
                If sDB.Length > 0 Then sType = DatabaseTypeFromPath(sDB, False)   ' get file type of current selection
                sType = gDialogs.ShowListBox(ReplicationLocalTypes, sType, "Choose Database Type", False, False, False, False)
            Else
                sType = FileTypeSQLite
            End If
            If sType.Length > 0 Then
                sDB = SelectDatabaseByType(sReadMe, sType, bCreate, False, True, True)  ' display for user to select
                If sDB.Length > 0 Then
                    txtDBLocal.Text = sDB
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        LocalTablesSelect(True)
    End Sub

    Private Sub btnNone_Click(sender As Object, e As EventArgs) Handles btnNone.Click

        LocalTablesSelect(False)
    End Sub

    ''' <summary>
    ''' Sets every item in the local table list to checked or unchecked.
    ''' </summary>
    Private Sub LocalTablesSelect(selectAll As Boolean)
        On Error Resume Next
        Dim iRow As Integer = 0
        With lstTables
            If .Items.Count > 0 Then
                For iRow = 0 To .Items.Count - 1
                    .SetItemChecked(iRow, selectAll)
                Next
            End If

        End With

    End Sub

    Private Sub btnRepLocal_Click(sender As Object, e As EventArgs) Handles btnRepLocal.Click

        LocalReplicationStart()
    End Sub

    Private Sub LocalReplicationStart()

        ' Local Replication
        Dim sSourceDB As String = CurrentDatabase
        Dim sTargetDB As String = txtDBLocal.Text
        Dim sTables() As String = Nothing
        Dim sDirection As String = cboDirection.Text
        Dim sReadMe As String = ""
        Dim iToTarget As Long = 0             ' count records
        Dim iToSource As Long = 0           ' count records
        Dim iRow As Integer = 0         ' counter

        Try
            ' Checked in order: a target must be chosen, it must differ from the source path
            ' ignoring case, and at least one table must be checked; each failure shows a message
            ' and returns before any synchronizing.
            If sTargetDB.Length = 0 Then
                MessageBox.Show("Please choose the local database to Synchronize.", "No Database", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            ' txtDBSource holds CurrentDatabase, set in ReadSettings.
            If sTargetDB.ToLower = txtDBSource.Text.ToLower Then
                MessageBox.Show("Please choose another Target database.", "Source & Target Are The Same", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Sub
            End If
            With lstTables
                If .CheckedItems.Count = 0 Then
                    MessageBox.Show("Please check at least one table.", "No Tables Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Exit Sub
                Else
                    ReDim sTables(.CheckedItems.Count - 1)
                    For iRow = 0 To .CheckedItems.Count - 1
                        sTables(iRow) = .CheckedItems(iRow).ToString
                    Next
                End If

                ' Both Directions runs source-to-target first, then target-to-source, so the
                ' second pass runs after the first has finished. Example: 12 records to target and
                ' 3 to source report two lines and a total of 15. A direction text matching none
                ' of the items runs neither and reports a total of 0.
                If sDirection = "Both Directions" OrElse sDirection = "Source to Target" Then
                    iToTarget = SynchronizeDatabases(sSourceDB, sTargetDB, True, "", False, sTables, "", "", True)
                    sReadMe = FormatNumber(iToTarget, 0) & " Records Synched (Source to Target)" & vbCrLf
                End If
                If sDirection = "Both Directions" OrElse sDirection = "Target to Source" Then
                    iToSource = SynchronizeDatabases(sTargetDB, sSourceDB, True, "", False, sTables, "", "", True)
                    sReadMe &= FormatNumber(iToSource, 0) & " Records Synched (Target to Source)" & vbCrLf
                End If
                sReadMe &= "Total Records Synchronized: " & FormatNumber(iToTarget + iToSource, 0)

                MessageBox.Show(sReadMe, "Synchronization Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            sTables = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Settings are saved first so the stored properties match the controls; if
    ''' PartnerSearchIncoming leaves bClosing True, the main form is closed.
    ''' </summary>
    Private Sub btnIncoming_Click(sender As Object, e As EventArgs) Handles btnIncoming.Click
        ' partner replication
        Dim bClosing As Boolean = False
        Try
            SaveSettings()                   ' save changes (emails, etc) to registry for later
            PartnerSearchIncoming(bClosing)             ' search for incoming packages
            If bClosing Then My.Forms.fMain.Close()
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")  ' add to log
        End Try
    End Sub

    ''' <summary>
    ''' After the send call returns, the current time becomes the return date, in both the picker
    ''' and RepClientReturnDate, so a later SaveSettings keeps the same value.
    ''' </summary>
    Private Sub btnSendPkg_Click(sender As Object, e As EventArgs) Handles btnSendPkg.Click
        SaveSettings()             ' update registry file
        ' force replication NOW...
        PartnerSendPackage(True, "", "", "", False) ' has global "NOW" property set and dialog shows
        dtRepDate.Value = Date.Now 'mark the latest replication date
        RepClientReturnDate = dtRepDate.Value.ToString
    End Sub

    ''' <summary>
    ''' VerifyInbox gets the trimmed folder text; the box is updated only when it returns True. The
    ''' archive button below passes True instead of False.
    ''' </summary>
    Private Sub btnOutlookFldr_Click(sender As Object, e As EventArgs) Handles btnOutlookFldr.Click
        Dim sReadMe As String = txtOutlookFldr.Text.Trim
        Try
            If VerifyInbox(sReadMe, False) Then txtOutlookFldr.Text = sReadMe
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    Private Sub btnArchiveFldr_Click(sender As Object, e As EventArgs) Handles btnArchiveFldr.Click
        Dim sReadMe As String = txtArchiveFldr.Text.Trim
        Try
            If VerifyInbox(sReadMe, True) Then txtArchiveFldr.Text = sReadMe
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' The folder is opened in the shell only if it exists; otherwise nothing happens.
    ''' </summary>
    Private Sub miRepFolderOpen_Click(sender As Object, e As EventArgs) Handles miRepFolderOpen.Click
        Try
            Dim sReadMe As String = DefaultReplicationFolder()
            If Directory.Exists(sReadMe) Then Process.Start(sReadMe)

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    Private Sub miRepFolderOpen_MouseUp(sender As Object, e As MouseEventArgs) Handles miRepFolderOpen.MouseUp
        Try
            If e.Button = MouseButtons.Right Then Clipboard.SetText(_RepPkgPassword)

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    Private Sub miEmailLogs_Click(sender As Object, e As EventArgs) Handles miEmailLogs.Click
        EmailLogFile(False)
    End Sub

    ''' <summary>
    ''' The log file is launched only if it exists.
    ''' </summary>
    Private Sub miViewLogs_Click(sender As Object, e As EventArgs) Handles miViewLogs.Click
        Try
            Dim sReadMe As String = ReplicationLogFile()
            If File.Exists(sReadMe) Then gFiles.LaunchFile(sReadMe, 0, False)

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ValidateAndClose()
    End Sub

    ''' <summary>
    ''' Setting DialogResult to OK ends ShowDialog, after which ShowReplicationSettings saves the
    ''' settings and window position.
    ''' </summary>
    Private Sub ValidateAndClose()
        Try
            If ValidateInput() Then
                _isClosing = True
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Function ValidateInput() As Boolean
        ValidateInput = False
        Try
            ValidateInput = True
        Catch ex As Exception
            ValidateInput = False
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Function

End Class
