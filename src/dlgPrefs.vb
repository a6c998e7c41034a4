' Loads the user's preferences from gPrefs into a two-page dialog, lets the user edit them, and
' writes them back through gPrefs. ShowUserPrefs drives the sequence: ReadSettings fills every
' control, ShowDialog runs the form modally, and SaveSettings runs only when ValidateInput accepts
' the attachment size and the dialog returns OK. Multi-table settings are either a pipe-delimited
' string or one entry per table, with table names shown with spaces and stored with underscores.
' The backup-page buttons save the backup settings at once and call gBase to back up or restore,
' while EnableDisableBackupControl keeps that page's controls in step with the chosen folders and
' the database type. The colour, Outlook and scanner buttons act immediately instead of waiting
' for OK.
Imports System.IO

Friend Class dlgPrefs
    Private _reloadToolbar As Boolean = False
    ' display the form
    Friend Sub ShowUserPrefs(Optional ByVal showBackup As Boolean = False)

        ' Opens the dialog modally, and passing showBackup = True starts it on the second tab. The
        ' location is saved after the form closes whether it was accepted or cancelled, but
        ' preferences are saved only on OK. An exception is logged with the form name as prefix,
        ' such as "dlgPrefs.ShowUserPrefs:".
        Try
            _isClosing = False
            _myName = Me.Name & "."

            ' read form settings from db table
            ReadSettings()
            ' Reset after ReadSettings so that values loaded into the controls don't count as user
            ' changes.
            _hasChanges = False

            ' position the form
            gForms.LocateMe(Me, False, "", False, False)

            _isLoaded = True
            ' The tab page is looked up by its key name and selected before ShowDialog, so the
            ' form opens already on it.
            If showBackup Then Me.TabControl1.SelectedTab = Me.TabControl1.TabPages("TabPage2")

            ' display the form
            If Me.ShowDialog() = DialogResult.OK Then
                ' save form settings
                SaveSettings()
            End If

            ' now save the location and description

            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            gLogs.WriteErrorLog(_myName & "ShowUserPrefs:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

    End Sub

    ''' <summary>
    ''' Copies stored preferences into the controls on both pages, then calls
    ''' EnableDisableBackupControl so the backup buttons match the loaded paths. SaveSettings reads
    ''' these same controls back, so the item captions added here are the formats it parses. An
    ''' exception is logged and leaves the remaining controls unfilled.
    ''' </summary>
    Private Sub ReadSettings()
        Dim aFullList() As String = Nothing
        Dim sExclude As String = gBase.TABLES_SYSTEM
        Dim lAdmin As Boolean = gBase.UserIsAdmin
        Dim sPrefs As String = ""
        Dim iPos As Integer = 0

        ' Setting chkUseOutlook.Checked raises its CheckedChanged handler when the value differs
        ' from the designer value, and that handler writes the same value straight back to gPrefs.
        Try
            ' PAGE 1:  USER PREFERENCES

            chkUseOutlook.Checked = gPrefs.MSOutlookSupported

            ' Checks	
            chkReqFldsBold.Checked = gPrefs.PrefRequiredFieldsBold
            chkShowColors.Checked = gPrefs.PrefShowFieldColors
            chkBatchAdd.Checked = gPrefs.PrefBatchAddHideFields

            Dim iResize As Long

            ' Progress Bar location
            With cboProgBar
                .Items.Clear()
                .Sorted = False
                .Items.Add("Top Left")
                .Items.Add("Top Middle")
                .Items.Add("Top Right")
                .Items.Add("Center Screen")
                .Items.Add("Bottom Left")
                .Items.Add("Bottom Middle")
                .Items.Add("Bottom Right")
                ' The stored location string becomes the combo text, and SaveSettings writes
                ' cboProgBar.Text back unchanged, so these captions are the stored values.
                .Text = gPrefs.PrefProgBarLocation
            End With

            ' Open table as worksheet when viewing
            sPrefs = gPrefs.PrefOpenAsWorksheets
            ' Wrapping in bars lets each table match as a whole token, so "Orders|Order_Lines"
            ' becomes "|Orders|Order_Lines|" and "|Orders|" is found in it. An empty preference
            ' stays empty, so nothing matches.
            If sPrefs.Length > 0 Then sPrefs = "|" & sPrefs & "|"
            ' The system table list is wrapped the same way so that non-admins can be kept from
            ' seeing those tables.
            sExclude = "|" & sExclude & "|"

            ' Add the active tables to the list box and select those already set in PrefOpenAsWorksheets
            aFullList = gApp.AppAllTables(True).Split("|")
            ' Empty pieces from the split are skipped. Display names swap underscores for spaces,
            ' so "Order_Lines" shows as "Order Lines". Admins see every table, and others don't
            ' see names listed in TABLES_SYSTEM.
            With chkTbls
                .Items.Clear()
                ' populate the dropdown and then let the user modify it
                .Sorted = True
                ' with multi-select box checkboxes should automatically be selected
                .CheckOnClick = True
                Dim iListEnd As Integer = aFullList.GetUpperBound(0)
                For iPos = 0 To iListEnd
                    If aFullList(iPos).Length > 0 Then
                        Dim sName As String = aFullList(iPos).Replace("_", " ")
                        ' exclude system tables
                        If Not lAdmin Then
                            ' The check uses the name before underscores are replaced.
                            If Not sExclude.Contains("|" & aFullList(iPos) & "|") Then
                                .Items.Add(sName)
                            End If
                        Else
                            .Items.Add(sName)
                        End If
                    End If
                Next
                ' assign values to the listbox ("selected" items)
                Dim iEnd As Integer = (.Items.Count - 1)
                For iPos = 0 To iEnd
                    ' Items are sorted by now, so indexes follow the sorted list. Each caption is
                    ' turned back into the stored key, so "Order Lines" becomes "|Order_Lines|".
                    Dim sKey As String = "|" & .Items(iPos).ToString.Replace(" ", "_") & "|"
                    Dim bSelected As Boolean = sPrefs.Contains(sKey)
                    ' save the value
                    .SetItemChecked(iPos, bSelected)
                Next
            End With
            aFullList = Nothing

            chkPromptBatchEdit.Checked = gPrefs.PrefPromptOnBatchEdit

            ' Parent displayed on Tab
            sPrefs = ""
            sPrefs = gPrefs.PrefDisplayParentOnTab
            If sPrefs.Length > 0 Then sPrefs = "|" & sPrefs & "|"
            sExclude = "|" & sExclude & "|"

            ' Exclude attachments smaller than (#) KB 
            chkAttachSize.Checked = gPrefs.PrefCheckAttachFileSize
            ' Shown as a plain number. ValidateInput and SaveSettings accept the text back only
            ' when it is numeric.
            iResize = gPrefs.PrefAttachmentSize
            txtAttachSize.Text = iResize.ToString

            ' Max image size to resize when adding images to record
            sPrefs = gPrefs.PrefImageResize
            ' The stored value is the width alone, and each caption starts with it. "640" selects
            ' "640 x 480" and "0" selects "Don't Resize", while any other value, empty included,
            ' falls back to "480 x 320". SaveSettings reverses this by taking the text up to the
            ' first space.
            With cboImageSize
                .Items.Clear()
                .Sorted = False
                .Items.Add("Don't Resize")
                .Items.Add("320 x 200")
                .Items.Add("480 x 320")
                .Items.Add("640 x 480")
                .Items.Add("800 x 600")
                .Items.Add("1024 x 768")

                Select Case sPrefs
                    Case "320"
                        .Text = "320 x 200"
                    Case "480"
                        .Text = "480 x 320"
                    Case "640"
                        .Text = "640 x 480"
                    Case "800"
                        .Text = "800 x 600"
                    Case "1024"
                        .Text = "1024 x 768"
                    Case "0"
                        .Text = "Don't Resize"
                    Case Else
                        .Text = "480 x 320"
                End Select
            End With

            ' Select first BLANK field in a record upon adding/editing
            chkSelectEmptyField.Checked = gPrefs.PrefSelectFirstEmptyField

            ' Options Toolbar: list the tables and check those that show the toolbar
            Dim sTbl As String


            ' A second pass over the same table list with the same exclusion rules, this time for
            ' the per-table options toolbar flag.
            aFullList = gApp.AppAllTables(True).Split("|")
            With chkListOpts
                .Items.Clear()
                .Sorted = True
                ' with multi-select box, checkboxes should automatically be selected
                .CheckOnClick = True
                Dim iListEnd As Integer = aFullList.GetUpperBound(0)
                For iPos = 0 To iListEnd
                    If aFullList(iPos).Length > 0 Then
                        sTbl = aFullList(iPos).Replace("_", " ")
                        ' exclude system tables
                        If Not lAdmin Then
                            If Not sExclude.Contains("|" & aFullList(iPos) & "|") Then
                                .Items.Add(sTbl)
                            End If
                        Else
                            .Items.Add(sTbl)
                        End If
                    End If
                Next
                ' assign values to the listbox ("selected" items)
                Dim iEnd As Integer = (.Items.Count - 1)
                For iPos = 0 To iEnd
                    sTbl = .Items(iPos).ToString.Replace(" ", "_")
                    ' The flag is stored per table under "MoreOptionsToolbar", keyed by the
                    ' underscore name.
                    sPrefs = gPrefs.UserPrefRead(sTbl, "MoreOptionsToolbar", False)
                    ' A table with no stored toolbar setting defaults to off if its name appears
                    ' in gBase.TABLES_SYSTEM, and on otherwise. SaveSettings writes an explicit
                    ' "0" or "1" for every listed table, so this default only applies until the
                    ' dialog is first closed with OK.
                    If sPrefs.Length = 0 Then
                        If ("|" & gBase.TABLES_SYSTEM & "|").Contains("|" & sTbl & "|") Then
                            sPrefs = "0"
                        Else
                            sPrefs = "1"
                        End If
                    End If

                    ' Only "1" checks an item, and "0" or any other stored value leaves it
                    ' unchecked.
                    .SetItemChecked(iPos, (sPrefs = "1"))

                Next
            End With
            aFullList = Nothing

            ' PAGE 2: BACKUP SETTINGS
            sPrefs = "No Database Connection"
            If gBase.UserIsLoggedIn Then
                sPrefs = mData.CurrentDatabase
            End If
            txtCurDatabase.Text = sPrefs

            ' locations for backup
            sPrefs = gPrefs.UserPrefRead("Backup", "BackupFolder", False)
            ' A stored folder that no longer exists is shown blank. That disables its buttons in
            ' EnableDisableBackupControl, and closing with OK then saves the blank value.
            If sPrefs.Length > 0 Then
                If Not System.IO.Directory.Exists(sPrefs) Then
                    sPrefs = ""
                End If
            End If
            txtBackupFolder.Text = sPrefs
            sPrefs = gPrefs.UserPrefRead("Backup", "BackupCloud", False)
            If sPrefs.Length > 0 Then
                If Not System.IO.Directory.Exists(sPrefs) Then
                    sPrefs = ""
                End If
            End If
            txtBackupCloud.Text = sPrefs

            sPrefs = gPrefs.UserPrefRead("Backup", "AppendDate", False)
            ' Only "1" checks these boxes, and a missing or other value leaves them clear.
            chkAppendDate.Checked = (sPrefs = "1")
            sPrefs = gPrefs.UserPrefRead("Backup", "BackupFolderOnClose", False)
            chkBackup1.Checked = (sPrefs = "1")
            sPrefs = gPrefs.UserPrefRead("Backup", "BackupCloudOnClose", False)
            chkBackup2.Checked = (sPrefs = "1")

            ' Enable or Disable buttons based on the type of database
            EnableDisableBackupControl()

            ' ======================================================================================================================================================
            ' FORM DISPLAY STYLE
            With cboTablet
                .Items.Clear()
                .Sorted = False
                .Items.Add("<Default Design>")
                .Items.Add("Single Column")
                .Items.Add("Tablet Style")

                ' An empty stored style is shown as "<Default Design>". SaveSettings turns any
                ' text starting with "<" back into empty, so the value survives a round trip.
                sPrefs = gPrefs.PrefFormStyle
                If sPrefs.Length = 0 Then
                    sPrefs = "<Default Design>"
                End If
                .Text = sPrefs

            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Writes control values to gPrefs. With backupSettingsOnly = True only the backup page is
    ''' written. The backup buttons use that mode so paths and flags are stored before they act,
    ''' without committing page-one edits. An exception is logged and stops the rest of the save.
    ''' </summary>
    Private Sub SaveSettings(Optional backupSettingsOnly As Boolean = False)
        Dim sPrefs As String = ""
        Dim a As Integer = 0
        ' =================================================================================================
        ' PAGE 1 & 2 SETTINGS
        Try
            If backupSettingsOnly = False Then

                ' document general
                gPrefs.PrefProgBarLocation = Me.cboProgBar.Text
                gPrefs.PrefRequiredFieldsBold = Me.chkReqFldsBold.Checked
                gPrefs.PrefSelectFirstEmptyField = Me.chkSelectEmptyField.Checked
                gPrefs.PrefPromptOnBatchEdit = Me.chkPromptBatchEdit.Checked
                gPrefs.PrefShowFieldColors = chkShowColors.Checked
                gPrefs.PrefBatchAddHideFields = chkBatchAdd.Checked
                gPrefs.MSOutlookSupported = chkUseOutlook.Checked

                ' attachment prefs
                gPrefs.PrefCheckAttachFileSize = Me.chkAttachSize.Checked
                sPrefs = Me.txtAttachSize.Text
                ' Non-numeric text leaves the stored size unchanged. CLng rounds a decimal, so
                ' "5.5" is stored as 6.
                If IsNumeric(sPrefs) Then
                    gPrefs.PrefAttachmentSize = CLng(sPrefs)
                End If

                ' image resize
                sPrefs = Me.cboImageSize.Text
                ' The width is the caption up to its first space: in "1024 x 768", IndexOf(" ") is
                ' 4, which gives "1024". "Don't Resize" maps to "0".
                If sPrefs.StartsWith("Don't") Then
                    sPrefs = "0"
                Else
                    sPrefs = sPrefs.Substring(0, sPrefs.IndexOf(" ")).Trim
                End If
                gPrefs.PrefImageResize = sPrefs

                ' Open as worksheets
                sPrefs = ""
                ' Rebuilds the pipe list from the checked items in sorted order, with spaces
                ' turned back into underscores. Checking "Customers" and "Order Lines" gives
                ' "Customers|Order_Lines", and checking none gives "".
                With chkTbls
                    Dim iEnd As Integer = (.CheckedItems.Count - 1)
                    For a = 0 To iEnd
                        Dim sTbl As String = .CheckedItems.Item(a).ToString
                        sTbl = sTbl.Replace(" ", "_")
                        sPrefs &= (sTbl & "|")
                    Next a
                End With
                sPrefs = sPrefs.TrimEnd("|")
                gPrefs.PrefOpenAsWorksheets = sPrefs

                ' Options Toolbar
                With chkListOpts
                    ' Every listed table gets an explicit "0" or "1". An unchecked table is
                    ' therefore stored as off instead of falling back to the default in
                    ' ReadSettings.
                    Dim iEnd As Integer = .Items.Count - 1
                    For a = 0 To iEnd
                        Dim sTbl As String = .Items(a).ToString
                        ' always add to the toolbar but check the value to see if it should be displayed
                        sPrefs = "0"
                        ' CheckedItems is matched on the caption before its underscores are
                        ' restored.
                        If .CheckedItems.Contains(sTbl) Then sPrefs = "1"
                        sTbl = sTbl.Replace(" ", "_")
                        ' this pref is stored by Table

                        gPrefs.UserPrefSave(sTbl, "MoreOptionsToolbar", sPrefs, False)
                    Next
                End With

            End If

            ' backup settings
            ' locations for backup
            sPrefs = Me.txtBackupFolder.Text
            If sPrefs.Length > 0 Then
                gPrefs.UserPrefSave("Backup", "BackupFolder", sPrefs, False)
            End If
            gPrefs.UserPrefSave("Backup", "BackupFolder", sPrefs, False)
            sPrefs = Me.txtBackupCloud.Text
            If sPrefs.Length > 0 Then
                gPrefs.UserPrefSave("Backup", "BackupCloud", sPrefs, False)
            End If
            gPrefs.UserPrefSave("Backup", "BackupCloud", sPrefs, False)

            ' append date
            sPrefs = "0"
            ' Flags are stored as "0" or "1", the values ReadSettings tests for.
            If chkAppendDate.Checked Then sPrefs = "1"
            gPrefs.UserPrefSave("Backup", "AppendDate", sPrefs, False)
            ' Backup (folder) on Close form
            sPrefs = "0"
            If chkBackup1.Checked Then sPrefs = "1"
            gPrefs.UserPrefSave("Backup", "BackupFolderOnClose", sPrefs, False)
            ' Backup (cloud) on Close form
            sPrefs = "0"
            If chkBackup2.Checked Then sPrefs = "1"
            gPrefs.UserPrefSave("Backup", "BackupCloudOnClose", sPrefs, False)

            sPrefs = Me.cboTablet.Text
            ' "<Default Design>" is saved as an empty style.
            If sPrefs.StartsWith("<") Then
                sPrefs = ""
            End If
            gPrefs.PrefFormStyle = sPrefs

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

#Region " Backup/Restore Methods "


    ' Select backup file location  sets the Default Backup directory 
    Private Sub btnBackupFldrBrowse_Click(sender As Object, e As EventArgs) Handles btnBackupFldrBrowse.Click
        ' Uses a save-file dialog to pick a folder. A line is appended to the chosen file, which
        ' creates the file if it is absent. Then only the directory is kept, with a trailing
        ' backslash, so "D:\Bk\App_Backup.txt" becomes "D:\Bk\". An empty result changes nothing.
        ' The path is stored only when OK or a backup or clear button calls SaveSettings.
        Dim sPath As String = txtBackupFolder.Text
        Dim sFile As String = gDialogs.ShowSaveDialog("Select Folder for Backup", "*.txt", sPath, gApp.AppTitleCustom & "_Backup.txt", False, "")
        If sFile.Length > 0 Then
            File.AppendAllText(sFile, vbCrLf & gApp.AppTitleCustom & " Backup Location - " & Date.Today.ToShortDateString & vbCrLf)
            sFile = Path.GetDirectoryName(sFile)
            If Not sFile.EndsWith("\") Then
                sFile &= "\"
            End If
            txtBackupFolder.Text = sFile
            ' Enable or Disable buttons based on the type of database
            EnableDisableBackupControl()
        End If
    End Sub

    Private Sub btnBackupFldrGo_Click(sender As Object, e As EventArgs) Handles btnBackupFldrGo.Click
        ' On Error Resume Next sends any runtime error on to the next statement, so a failing
        ' validation, save or backup doesn't raise out of the click.
        On Error Resume Next

        If ValidateBackupRestore("backup-f") Then
            ' Backup settings are saved first, so the stored folder and flags match the text boxes
            ' before BackupDatabase runs, while page-one settings stay unsaved. The cloud handler
            ' passes True instead of False.
            SaveSettings(True)
            gBase.BackupDatabase(False, True)
        End If

    End Sub

    Private Sub btnBackupFldrRestore_Click(sender As Object, e As EventArgs) Handles btnBackupFldrRestore.Click
        On Error Resume Next
        ' The restore runs only when the folder holds at least one .sdb file, as
        ' ValidateBackupRestore checks. No settings are saved first.
        If ValidateBackupRestore("restore-f") Then
            gBase.RestoreDatabase(False)
        End If

    End Sub


    ' Select COPY backup file location
    Private Sub btnBackupCloudBrowse_Click(sender As Object, e As EventArgs) Handles btnBackupCloudBrowse.Click
        Dim sPath As String = txtBackupCloud.Text
        ' Works the same as the folder browse, but writes its own marker file and fills the cloud
        ' path.
        Dim sFile As String = gDialogs.ShowSaveDialog("Select Cloud Folder for Backup", "*.txt", sPath, gApp.AppTitleCustom & "_CloudBackup.txt", False, "")
        If sFile.Length > 0 Then
            File.AppendAllText(sFile, vbCrLf & gApp.AppTitleCustom & " Cloud Backup Location - " & DateTime.Today.ToShortDateString & vbCrLf)
            sFile = Path.GetDirectoryName(sFile)
            If Not sFile.EndsWith("\") Then
                sFile &= "\"
            End If
            txtBackupCloud.Text = sFile
            EnableDisableBackupControl()
        End If
    End Sub

    Private Sub btnBackupCloudGo_Click(sender As Object, e As EventArgs) Handles btnBackupCloudGo.Click
        On Error Resume Next
        If ValidateBackupRestore("backup-c") Then
            SaveSettings(True)
            gBase.BackupDatabase(True, True)
        End If

    End Sub

    Private Sub btnBackupCloudRestore_Click(sender As Object, e As EventArgs) Handles btnBackupCloudRestore.Click
        On Error Resume Next
        If ValidateBackupRestore("restore-c") Then
            gBase.RestoreDatabase(True)
        End If
    End Sub

    Private Sub btnBackupCloudClear_Click(sender As Object, e As EventArgs) Handles btnBackupCloudClear.Click
        On Error Resume Next
        ' Clearing saves the backup settings at once, so the empty path stays stored even if the
        ' dialog is then cancelled.
        If txtBackupCloud.Text.Length > 0 Then
            If MessageBox.Show("Do you want to remove this Folder Location for Cloud Backup?", "Clear Path?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                txtBackupCloud.Text = ""
                SaveSettings(True)
                EnableDisableBackupControl()
            End If
        End If

    End Sub

    Private Sub btnBackupFldrClear_Click(sender As Object, e As EventArgs) Handles btnBackupFldrClear.Click
        On Error Resume Next

        If txtBackupFolder.Text.Length > 0 Then
            If MessageBox.Show("Do you want to remove this Folder Location for Folder Backup?", "Clear Path?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                txtBackupFolder.Text = ""
                SaveSettings(True)
                EnableDisableBackupControl()
            End If
        End If
    End Sub

    Private Sub txtBackupFolder_DoubleClick(sender As Object, e As EventArgs) Handles txtBackupFolder.DoubleClick, txtBackupCloud.DoubleClick
        On Error Resume Next

        ' Shared by both backup path boxes, with sender giving the one clicked. A trailing
        ' backslash is added, and the folder opens only if it exists.
        Dim oText As TextBox = CType(sender, TextBox)
        Dim sPath As String = oText.Text
        If sPath.Length > 0 Then
            If Not sPath.EndsWith("\") Then
                sPath &= "\"
            End If
            If System.IO.Directory.Exists(sPath) Then
                ' open the folder
                gFiles.LaunchFile(sPath, 0, False)
            End If
        End If
    End Sub

    Private Sub txtCurDatabase_DoubleClick(sender As Object, e As EventArgs) Handles txtCurDatabase.DoubleClick
        On Error Resume Next

        Dim sPath As String = txtCurDatabase.Text
        If sPath.Length > 0 Then
            ' Only a path ending in ".sdb" is treated as a file, and its folder is opened, so
            ' "C:\Data\app.sdb" opens "C:\Data\".
            If sPath.EndsWith(".sdb") Then
                sPath = Path.GetDirectoryName(sPath)
                If Not sPath.EndsWith("\") Then
                    sPath &= "\"
                End If
                If System.IO.Directory.Exists(sPath) Then
                    ' open the folder
                    gFiles.LaunchFile(sPath, 0, False)
                End If
            End If
        End If

    End Sub

    ' disable buttons if user is logged in to a database that is not SQLite
    Private Sub EnableDisableBackupControl()
        ' When logged in to a non-SQLite database, every control in the backup panel is disabled.
        ' Otherwise the browse buttons stay enabled, and each path's Go, Clear and Restore buttons
        ' and its on-close box follow whether its text box is non-empty. Go also needs a logged-in
        ' SQLite database. The method is called after loading and after each path change.
        Dim lLoggedIn As Boolean = gBase.UserIsLoggedIn
        Dim lIsSQLite As Boolean = (mData.CurrentDatabaseType = mData.FileTypeSQLite)
        Dim lPathExists As Boolean = False

        Try

            ' Not being logged in takes the else branch. Paths can then still be chosen, and
            ' Restore works, but both Go buttons stay disabled.
            If lLoggedIn And Not lIsSQLite Then
                ' disable ALL buttons for a non-SQLite database
                For Each oControl As Control In Me.tblPanelBackup.Controls
                    oControl.Enabled = False
                Next

            Else

                ' always enable these buttons
                Me.btnBackupFldrBrowse.Enabled = True
                Me.chkAppendDate.Enabled = True
                Me.btnBackupCloudBrowse.Enabled = True

                ' enable the other buttons if path is valid
                lPathExists = (Me.txtBackupFolder.Text.Length > 0)
                ' Only the text length is tested here. ReadSettings and ValidateBackupRestore
                ' check whether the folder exists.
                Me.btnBackupFldrGo.Enabled = (lLoggedIn And lIsSQLite And lPathExists)

                Me.btnBackupFldrClear.Enabled = lPathExists
                Me.chkBackup1.Enabled = lPathExists
                ' This replaces the True set above, so the append-date box ends up following the
                ' folder path alone.
                Me.chkAppendDate.Enabled = lPathExists
                Me.btnBackupFldrRestore.Enabled = lPathExists

                lPathExists = (Me.txtBackupCloud.Text.Length > 0)
                Me.btnBackupCloudGo.Enabled = (lLoggedIn And lIsSQLite And lPathExists)

                Me.btnBackupCloudClear.Enabled = lPathExists
                Me.chkBackup2.Enabled = lPathExists
                Me.btnBackupCloudRestore.Enabled = lPathExists

                ' change backcolor of control to reflect disabled status
                For Each oControl As Control In Me.tblPanelBackup.Controls
                    ' Only controls whose names start with "btn" are recoloured, and only in this
                    ' branch.
                    If oControl.Name.StartsWith("btn") Then
                        If oControl.Enabled Then
                            oControl.BackColor = Color.WhiteSmoke
                        Else
                            oControl.BackColor = Color.Silver
                        End If
                    End If

                Next
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try


    End Sub
#End Region


    ' validate that a folder and/or path has been selected for backup and/or restore before executing
    Private Function ValidateBackupRestore(ByVal actionName As String) As Boolean
        ' The action's suffix picks the path: a name ending in "f" uses the folder box, and any
        ' other uses the cloud box. A backup passes when a database name is set and the folder
        ' exists. A restore passes when the folder exists and holds at least one *.sdb file. A
        ' failure shows a message and returns False, while an unknown action or an exception
        ' returns False with no message.
        Dim lOK As Boolean = False
        Dim sDatabase As String = mData.CurrentDatabase
        Dim sPath As String = ""

        Try
            actionName = actionName.ToLower
            If actionName.EndsWith("f") Then
                sPath = txtBackupFolder.Text
            Else
                sPath = txtBackupCloud.Text
            End If

            Select Case actionName
                Case "backup-f", "backup-c"
                    If (sDatabase.Length > 0) And System.IO.Directory.Exists(sPath) Then
                        lOK = True
                    Else
                        MessageBox.Show("You are not currently connected to a database.", "No Database Connected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Function
                    End If

                Case "restore-f", "restore-c"
                    If System.IO.Directory.Exists(sPath) Then
                        ' ensure there is a backup database in that folder
                        Dim aFiles() As String = System.IO.Directory.GetFiles(sPath, "*.sdb")
                        Dim lFound As Boolean = False
                        If Not aFiles Is Nothing Then
                            If aFiles.Length > 0 Then
                                ' there is at least ONE backup file in this folder
                                lFound = True
                                lOK = True
                                Return lOK
                            End If
                        End If
                        If Not lFound Then
                            MessageBox.Show("There are no backup files in " & sPath & ".", "No Databases Found", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            Exit Function
                        End If

                    Else
                        MessageBox.Show("There is no 'Restore' folder selected.", "No Restore Location", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Function
                    End If
            End Select

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return lOK
    End Function
    ' ===================================================================================================================
    ' PAGE 1 BUTTONS
    ' ===================================================================================================================

    Private Sub chkUseOutlook_CheckedChanged(sender As Object, e As EventArgs) Handles chkUseOutlook.CheckedChanged
        ' Writes at once on every toggle, so this setting is stored even if the dialog is
        ' cancelled. SaveSettings writes it again on OK.
        gPrefs.MSOutlookSupported = chkUseOutlook.Checked

    End Sub

    Private Sub btnScanner_Click(sender As Object, e As EventArgs) Handles btnScanner.Click
        gImages.SelectScanner()

    End Sub

    Private Sub btnBackColorDef_Click(sender As Object, e As EventArgs) Handles btnBackColorDef.Click
        ' The default colour goes to gPrefs at once, whatever the dialog's result. _backcolorDark
        ' keeps it as the starting colour for the custom picker, and Refresh repaints the form.
        Dim oColor As System.Drawing.Color = gPrefs.DefaultFormBackColor
        Try
            gPrefs.PrefFormBackColor = oColor
            _backcolorDark = oColor
            Me.Refresh()
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    Private Sub btnBackColorCustom_Click(sender As Object, e As EventArgs) Handles btnBackColorCustom.Click
        ' The colour dialog starts from the current colour, and its result is stored immediately.
        Dim oColor As Color = gDialogs.ShowColorDialog(_backcolorDark, True)
        Try
            gPrefs.PrefFormBackColor = oColor
            _backcolorDark = oColor
            ' save the argb value to the clipboard in case it is needed for other purposes
            Clipboard.SetText(_backcolorDark.ToArgb.ToString)
            Me.Refresh()
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub


    Private Sub btnGridSelColorDef_Click(sender As Object, e As EventArgs) Handles btnGridSelColorDef.Click
        ' The grid, required-field and batch-edit colours are also written straight to gPrefs, not
        ' through SaveSettings.
        gPrefs.PrefGridSelectionColor = gPrefs.DefaultGridSelectionColor
    End Sub

    Private Sub btnGridSelColorCustom_Click(sender As Object, e As EventArgs) Handles btnGridSelColorCustom.Click
        Dim oColor As System.Drawing.Color = gDialogs.ShowColorDialog(gPrefs.PrefGridSelectionColor, True)
        gPrefs.PrefGridSelectionColor = oColor
    End Sub

    Private Sub btnOptsAll_Click(sender As Object, e As EventArgs) Handles btnOptsAll.Click
        SelectMoreOptionTables(True)
    End Sub

    Private Sub btnOptsNone_Click(sender As Object, e As EventArgs) Handles btnOptsNone.Click
        SelectMoreOptionTables(False)
    End Sub

    ''' <summary>
    ''' Checks or unchecks every item. The result is stored only when OK runs SaveSettings.
    ''' </summary>
    Private Sub SelectMoreOptionTables(selectAll As Boolean)
        Dim iPos As Integer = 0

        With chkListOpts
            Dim iEnd As Integer = (.Items.Count - 1)
            For iPos = 0 To iEnd
                .SetItemChecked(iPos, selectAll)
            Next
        End With

    End Sub

    Private Sub btnWSAll_Click(sender As Object, e As EventArgs) Handles btnWSAll.Click
        SelectShowTablesAsWorksheets(True)

    End Sub

    Private Sub btnWSNone_Click(sender As Object, e As EventArgs) Handles btnWSNone.Click
        SelectShowTablesAsWorksheets(False)
    End Sub

    Private Sub SelectShowTablesAsWorksheets(selectAll As Boolean)
        Dim iPos As Integer = 0

        With chkTbls
            Dim iEnd As Integer = (.Items.Count - 1)
            For iPos = 0 To iEnd
                .SetItemChecked(iPos, selectAll)
            Next
        End With

    End Sub

    Private Sub btnReqFldsDefClr_Click(sender As Object, e As EventArgs) Handles btnReqFldsDefClr.Click
        gPrefs.PrefRequiredFieldBackColor = gPrefs._defaultReqFldColor
    End Sub

    ' Select/change Required Field backcolor
    Private Sub btnReqFldsColor_Click(sender As Object, e As EventArgs) Handles btnReqFldsColor.Click
        Dim oColor As System.Drawing.Color = gDialogs.ShowColorDialog(gPrefs.PrefRequiredFieldBackColor, True)
        gPrefs.PrefRequiredFieldBackColor = oColor
    End Sub

    Private Sub btnBatchEditColor_Click(sender As Object, e As EventArgs) Handles btnBatchEditColor.Click
        Dim oColor As System.Drawing.Color = gDialogs.ShowColorDialog(gPrefs.PrefBatchEditFormColor, True)
        gPrefs.PrefBatchEditFormColor = oColor
    End Sub
    Private Sub btnBatchEditColorDef_Click(sender As Object, e As EventArgs) Handles btnBatchEditColorDef.Click
        gPrefs.PrefBatchEditFormColor = Color.WhiteSmoke
    End Sub

    ''' <summary>
    ''' Marks a change each time the list closes, even when the same item is kept.
    ''' </summary>
    Private Sub cboImageSize_DropDownClosed(sender As Object, e As EventArgs) Handles cboImageSize.DropDownClosed
        _hasChanges = True
    End Sub

    ' ===================================================================================================================
    ' TOOLBAR BUTTONS
    ' ===================================================================================================================
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        ValidateAndClose()
    End Sub

    ''' <summary>
    ''' Setting DialogResult on the modal form closes it, and ShowDialog then returns OK, which
    ''' leads to SaveSettings. If validation fails, the form stays open.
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
    ' validate critical form input values.  if they are not entered then display a message to inform the user
    Private Function ValidateInput() As Boolean
        ' Checks only the attachment size, and only when its box is checked. Empty or non-numeric
        ' text shows a message, focuses the box and returns False. When the box is unchecked any
        ' text passes, and SaveSettings keeps the old size if the text isn't numeric.
        Dim lValid As Boolean = False
        Dim sVal As String = txtAttachSize.Text
        Try

            If Me.chkAttachSize.Checked Then
                If sVal.Length = 0 Then
                    MessageBox.Show("Please enter the smallest attachment size to attach (Default = 5 KB).", "No Value", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.txtAttachSize.Select()
                    Exit Function
                End If
                If Not IsNumeric(sVal) Then
                    MessageBox.Show("Please enter a number only in the attachment size setting.", "Invalid Entry", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.txtAttachSize.Select()
                    Exit Function
                End If
            End If

            lValid = True

        Catch ex As Exception
            lValid = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return lValid
    End Function

End Class
