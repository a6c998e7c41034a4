' Exchanges database changes with a partner installation by email through Outlook, and keeps the
' replication preferences and a text log. To send, PartnerSendPackage sets a date filter and calls
' SendPackage, which copies tables into a fresh BDF replica, zips each table folder, and mails the
' zips in size-limited batches, each with an info text file. To receive, PartnerSearchIncoming
' pulls matching emails into temp folders, validates and unzips them, merges the replica into the
' current database, then sends a return package. Shared fields cache the settings table, the email
' size limit and a busy flag that blocks re-entry.
Imports System.IO
Friend NotInheritable Class gReplication

    ''' <summary>
    ''' Keys of the info text file. CreateInfoFile writes each as a "Key=value" line and
    ''' ReadItemFromInfoFile finds a line by the prefix key &amp; "=", so sender and receiver must
    ''' use the same key text or the values read back as empty.
    ''' </summary>
    Private Const Info_RepCode As String = "RepCode"
    Private Const Info_ClientSendDate As String = "ClientSendDate"
    Private Const Info_ClientReturnDate As String = "ClientReturnDate"
    Private Const Info_ClientEmail As String = "ClientEmail"
    Private Const Info_UserName As String = "UserName"
    Private Const Info_UserKeyID As String = "UserKeyID"
    Private Const Info_RepID As String = "RepID"
    Private Const Info_AppID As String = "AppID"
    Private Const Info_DBVersion As String = "DBVersion"
    Private Const Info_FileNames As String = "FileNames"
    Private Const Info_IsEmptyPackage As String = "IsEmptyPkg"

    ''' <summary>
    ''' Preference section under which every replication preference of this class is read and saved
    ''' through gPrefs.
    ''' </summary>
    Private Shared _sectionKey As String = "Replication"

#Region " Replication User Preferences "

    ''' <summary>
    ''' Stored as text. PartnerSendPackage accepts either a date string or an OLE Automation day
    ''' number here and turns it into the EditDate cut-off for an outgoing package.
    ''' </summary>
    Friend Shared Property RepClientReturnDate As String
        Get
            Return gPrefs.UserPrefRead(_sectionKey, "RepClientReturnDate", False)
        End Get
        Set(ByVal value As String)
            gPrefs.UserPrefSave(_sectionKey, "RepClientReturnDate", value, False)
        End Set
    End Property

    ''' <summary>
    ''' Target of outgoing packages and of EmailLogFile. PartnerSendPackage keeps only the text
    ''' after the first colon, so a value written as "Label: address" still works there;
    ''' EmailLogFile uses the stored text unchanged.
    ''' </summary>
    Friend Shared Property RepSendToEmailAddress As String
        Get
            Return gPrefs.UserPrefRead(_sectionKey, "RepSendToEmailAddress", False)
        End Get
        Set(ByVal value As String)
            gPrefs.UserPrefSave(_sectionKey, "RepSendToEmailAddress", value, False)
        End Set
    End Property

    ''' <summary>
    ''' In-memory fallback for the archive folder. It starts empty, so the getter returns "" until
    ''' either the setter or PartnerSearchForIncomingPackages has assigned it.
    ''' </summary>
    Private Shared _moveToFolder As String = ""
    ''' <summary>
    ''' The saved preference wins; the in-memory value is returned only when nothing has been saved.
    ''' The setter writes both, so they agree after any assignment in this process.
    ''' </summary>
    Friend Shared Property RepArchiveFolder As String
        Get
            Dim fldr As String = gPrefs.UserPrefRead(_sectionKey, "RepArchiveFolder", False)
            If fldr.Length = 0 Then fldr = _moveToFolder
            Return fldr
        End Get
        Set(value As String)
            gPrefs.UserPrefSave(_sectionKey, "RepArchiveFolder", value, False)
            _moveToFolder = value
        End Set
    End Property

    ''' <summary>
    ''' When no sender address is saved, the user's own address from gBase is returned, so outgoing
    ''' packages always name some sender.
    ''' </summary>
    Friend Shared Property RepSendFromEmailAddress As String
        Get
            Dim tmpVal As String = gPrefs.UserPrefRead(_sectionKey, "RepSendFromEmailAddress", False)
            If tmpVal.Length = 0 Then tmpVal = gBase.UserEmailAddress()
            Return tmpVal
        End Get
        Set(value As String)
            gPrefs.UserPrefSave(_sectionKey, "RepSendFromEmailAddress", value, False)
        End Set
    End Property

    ''' <summary>
    ''' Defaults to "5". PartnerSendPackage converts this text with CDbl, so a saved value that
    ''' isn't a number throws there and is written to the replication log instead of sending.
    ''' </summary>
    Friend Shared Property RepDaysToRollBack As String
        Get
            Dim tmpVal As String = gPrefs.UserPrefRead(_sectionKey, "RepDaysToRollBack", False)
            If tmpVal.Length = 0 Then tmpVal = "5"
            Return tmpVal
        End Get
        Set(value As String)
            gPrefs.UserPrefSave(_sectionKey, "RepDaysToRollBack", value, False)
        End Set
    End Property

    ''' <summary>
    ''' Defaults to "3". SendPackage multiplies it by 1024000 to get the byte limit per email, so
    ''' "3" gives 3,072,000 bytes; CInt there fails on text that isn't a whole number.
    ''' </summary>
    Friend Shared Property RepMaxPackageSize As String
        Get
            Dim tmpVal As String = gPrefs.UserPrefRead(_sectionKey, "RepMaxPackageSize", False)
            If tmpVal.Length = 0 Then tmpVal = "3"
            Return tmpVal
        End Get
        Set(value As String)
            gPrefs.UserPrefSave(_sectionKey, "RepMaxPackageSize", value, False)
        End Set
    End Property

    ''' <summary>
    ''' Defaults to "Inbox", the name VerifyInbox treats as already present and does not try to
    ''' create.
    ''' </summary>
    Friend Shared Property RepIncomingFolder As String
        Get
            Dim fldr As String = gPrefs.UserPrefRead(_sectionKey, "RepIncomingFolder", False)
            If fldr.Length = 0 Then fldr = "Inbox"
            Return fldr
        End Get
        Set(value As String)
            gPrefs.UserPrefSave(_sectionKey, "RepIncomingFolder", value, False)
        End Set
    End Property

    ''' <summary>
    ''' Booleans are stored as "1" or "0"; an empty value reads as "0", and any text other than "1"
    ''' reads as False.
    ''' </summary>
    Friend Shared Property RepSendEmptyPackage As Boolean
        Get
            Dim tmpVal As String = gPrefs.UserPrefRead(_sectionKey, "RepSendEmptyPackage", False)
            If tmpVal.Length = 0 Then tmpVal = "0"
            Return tmpVal = "1"
        End Get
        Set(value As Boolean)
            Dim tmpVal As String = "0"
            If value Then tmpVal = "1"
            gPrefs.UserPrefSave(_sectionKey, "RepSendEmptyPackage", tmpVal, False)
        End Set
    End Property

    ''' <summary>
    ''' Same "1"/"0" storage as RepSendEmptyPackage; the getter returns True only for a stored "1".
    ''' </summary>
    Friend Shared Property RepViewInOutlook As Boolean
        Get
            Dim tmpVal As String = gPrefs.UserPrefRead(_sectionKey, "RepViewInOutlook", False)
            If tmpVal.Length = 0 Then tmpVal = "0"
            Return tmpVal = "1"
        End Get
        Set(value As Boolean)
            Dim tmpVal As String = "0"
            If value Then tmpVal = "1"
            gPrefs.UserPrefSave(_sectionKey, "RepViewInOutlook", tmpVal, False)
        End Set
    End Property

#End Region

    ''' <summary>
    ''' Subject tag for package emails. CreateSubjectText appends "." plus the replication code
    ''' inside square brackets, and PartnerSearchForIncomingPackages searches for the same tag with
    ''' ".PTP", so both sides must use the same custom app title. It is computed once, when the
    ''' shared fields are initialized.
    ''' </summary>
    Friend Shared _subjectKey As String = gApp.AppTitleCustom & "-REP-PKG"
    Friend Shared RC_PartnerToPartner As String = "PTP"
    ''' <summary>
    ''' Copied from mData once, when the shared fields are initialized; later changes to the mData
    ''' value are not reflected in this field.
    ''' </summary>
    Friend Shared _RepPkgPassword As String = mData.RepPkgPassword

    Private Shared _repLogFile As String = "RepLogs.txt"
    Private Shared _defaultRepFolder As String = ""
    ''' <summary>
    ''' Re-entry guard for PartnerSearchIncoming; it is set before packages are fetched and cleared
    ''' both on normal completion and in the exception handler.
    ''' </summary>
    Private Shared _repIsBusy As Boolean = False
    ''' <summary>
    ''' Cached active rows of the system replication table. VerifyRepSettings loads it on first use,
    ''' and no code in this class resets it, so settings changed later in the same process are not
    ''' seen.
    ''' </summary>
    Private Shared _repTbl As DataTable = Nothing

#Region " Setup and Open Dialogs "

    ''' <summary>
    ''' Shows the replication settings dialog; any exception it raises is written to the replication
    ''' log rather than shown.
    ''' </summary>
    Friend Shared Sub OpenReplicationDialog()
        Dim dlgRep As New dlgReplicate
        Try
            dlgRep.ShowReplicationSettings()
        Catch ex As Exception
            WriteToRepLogs(ex.Message & vbCrLf & ex.ToString)
        Finally
            dlgRep = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Makes sure an Outlook folder for incoming or archived packages exists. The name "inbox" in
    ''' any letter case returns True with no action. Otherwise Outlook is asked to create the
    ''' folder: code 1 means created, 0 means already there, anything else means unverified and
    ''' returns False. On 0 or 1 the name is saved as the archive or incoming preference, and the
    ''' subject tag goes to the clipboard. inboxName is passed by reference but never changed here.
    ''' </summary>
    Friend Shared Function VerifyInbox(ByRef inboxName As String, ByVal isArchiveFolder As Boolean) As Boolean
        VerifyInbox = True
        Dim subjVal As String = ""
        Dim msg As String = ""
        Dim infoMsg As String = ""
        Try
            If inboxName.ToLower <> "inbox" Then
                'Create inbox folder
                Dim createCode As Integer = gMSOutlook.CreateInboxFolder(inboxName)
                'Set property in memory (save it in the close event of Setup form)
                If createCode = 0 Or createCode = 1 Then
                    If isArchiveFolder Then
                        RepArchiveFolder = inboxName
                    Else
                        RepIncomingFolder = inboxName
                    End If
                    subjVal = _subjectKey
                    ' Puts the subject tag on the clipboard so the user can paste it straight into
                    ' an Outlook rule that routes package emails into this folder.
                    My.Computer.Clipboard.SetText(subjVal)
                    ' The rule advice is added only for the incoming folder; the archive folder
                    ' receives messages moved by the package search, not by a rule.
                    If Not isArchiveFolder Then infoMsg = "If you have not already done so, " &
                        "please set up a 'Rule' in Outlook to automatically place all email " &
                        "messages with this text: '" & subjVal & "', in the Subject field, " &
                        "into this folder. (" & subjVal & " is on the Windows Clipboard.)"
                End If
                Select Case createCode
                    Case 1 : msg = "The folder, '" & inboxName & "', " &
                            "was successfully created. "
                    Case 0 : msg = "The folder, '" & inboxName & "', " &
                            "already exists. "
                    Case Else : msg = "The folder, '" & inboxName & "', " &
                        "could not be verified; " &
                        "please look in Outlook and create the folder manually " &
                        "if it's not already there."
                        ' Only this branch returns False; the message box below is still shown so
                        ' the user knows to create the folder by hand.
                        VerifyInbox = False
                End Select
                ' The rule advice is appended only when the folder was confirmed, so a failure
                ' message never suggests a rule for a folder that may not exist.
                If VerifyInbox Then
                    If infoMsg.Length > 0 Then msg &= vbCrLf & vbCrLf & infoMsg
                End If
                MessageBox.Show(msg, "Setup Inbox", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception : VerifyInbox = False : WriteToRepLogs(ex.Message & vbCrLf & ex.ToString)
        End Try
    End Function

#End Region

#Region " Read User Settings from Replication Table "

    ''' <summary>
    ''' Loads the replication settings once, reading only the Setting_Name and Setting_Value columns
    ''' of rows that match mData.FILTER_ACTIVE. Returns True when the cached table is present; a
    ''' failed read is logged and returns False, and the next call tries the read again because the
    ''' cache is still Nothing.
    ''' </summary>
    Private Shared Function VerifyRepSettings() As Boolean
        VerifyRepSettings = False
        Try
            If _repTbl Is Nothing Then
                _repTbl = gData.ReadDataTable(mData.CurrentConnectionString, "SELECT " &
                    "Setting_Name, Setting_Value FROM " & gBase._tblSysRep &
                    " WHERE " & mData.FILTER_ACTIVE, "", gBase._tblSysRep, "", "", "", "", "", 0, False)
            End If
            VerifyRepSettings = (_repTbl IsNot Nothing)
        Catch ex As Exception : VerifyRepSettings = False : WriteToRepLogs(ex.Message & vbCrLf & ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Looks a setting up by a linear scan of the cached rows and returns the first match's value
    ''' as text. A missing setting, an unloadable table or any error all give "", which callers such
    ''' as SendPackage and SynchronizeDatabases treat as "no setting".
    ''' </summary>
    Friend Shared Function RepSettingByName(ByVal settingName As String) As String
        RepSettingByName = ""
        Try
            If VerifyRepSettings() Then
                For Each dr As DataRow In _repTbl.Rows
                    If dr("Setting_Name") = settingName Then
                        RepSettingByName = dr("Setting_Value").ToString()
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            RepSettingByName = ""
        End Try
    End Function

#End Region

#Region " Get / Send Packages "

    ''' <summary>
    ''' Receives partner packages. A fresh BDF replica is created first and its table folder path is
    ''' used as the unzip target. Each validated package folder has its info file read and every
    ''' other file unzipped into a subfolder named after the file; the replica is then merged into
    ''' the current database for the table names collected so far, and the package folder is
    ''' deleted. Finally a return package is sent when anything arrived or an empty package was
    ''' received.
    ''' </summary>
    Friend Shared Sub PartnerSearchIncoming(ByVal isSendingManually As Boolean)
        Dim lstPkg() As String = Nothing
        Dim bdfPath As String = CreateBDFReplica()
        Dim tmpDir As String = gDataBDF.BDFCreateConnectionString(bdfPath, False, False, False, False)
        Dim msg As String = ""
        Dim sendDate As String = "", returnDate As String = "", email As String = ""
        Dim isEmptyPackage As Boolean = False
        Dim allPkgNames() As String = Nothing
        Dim pkgLoop As Long = 0
        Dim repSize As Long = 0, repCount As Long = 0
        Dim tableCount As Long = 0
        Dim tableLoop As Integer = 0
        Try
            ' A call made while another is running does nothing at all, with no message, so
            ' overlapping timer or button calls cannot process the same folders twice.
            If _repIsBusy = False Then
                _repIsBusy = True
                ' Entries rejected by validation come back as "" and are skipped below; Nothing
                ' means there was no usable package at all.
                lstPkg = PartnerSearchForIncomingPackages(True)
                If lstPkg IsNot Nothing Then
                    ReDim allPkgNames(0)
                    ' allPkgNames starts with one empty slot and tableLoop at -1, so the first
                    ' name found overwrites slot 0. For zips T1 and T2 it ends as {"T1", "T2"}; a
                    ' name already present is not added twice.
                    tableLoop = -1
                    For pkgLoop = 0 To lstPkg.GetUpperBound(0)
                        If lstPkg(pkgLoop).Length = 0 Then Continue For
                        Dim fils() As String = Directory.GetFiles(lstPkg(pkgLoop))
                        If fils IsNot Nothing Then
                            For Each fil In fils
                                ' The info values are overwritten for each package, so after the
                                ' loop the return package uses the dates and address from the last
                                ' info file read.
                                If fil.ToLower.EndsWith(".txt") Then
                                    sendDate = ReadItemFromInfoFile(fil, Info_ClientSendDate)
                                    returnDate = ReadItemFromInfoFile(fil, Info_ClientReturnDate)
                                    email = ReadItemFromInfoFile(fil, Info_ClientEmail)
                                    Dim tmpVal As String = ReadItemFromInfoFile(fil, Info_IsEmptyPackage)
                                    isEmptyPackage = tmpVal = "1"
                                Else
                                    ' The zip's base name is the table name, matching SendPackage,
                                    ' which names each zip after its table folder; the name is
                                    ' also the subfolder inside the replica folder.
                                    Dim srcFile As String = Path.GetFileNameWithoutExtension(fil)
                                    Dim tmpFolder As String = tmpDir & srcFile & "\"
                                    'Unzip it to tmp rep folder created above
                                    If Not gFileZip.UncompressFolder(fil, tmpFolder) Then
                                        WriteToRepLogs(tmpFolder & " - Unzipping failed!")
                                    Else
                                        ' repSize counts successfully unzipped files, not bytes.
                                        ' It is not reset between packages, so once any file has
                                        ' unzipped, every later package also runs a merge.
                                        repSize += 1
                                        If Not allPkgNames.Contains(srcFile) Then
                                            tableLoop += 1
                                            ReDim Preserve allPkgNames(tableLoop)
                                            allPkgNames(tableLoop) = srcFile
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        fils = Nothing
                        If repSize > 0 Then
                            Dim orgDbName As String = mData.CurrentDatabase
                            ' The replica is the source and the current database the target. With
                            ' isNewReplica False, an existing row is only overwritten when the
                            ' incoming EditDate is newer, and missing rows are added. A result of
                            ' -1 means the merge hit an exception.
                            Dim rowCount As Long = SynchronizeDatabases(bdfPath, orgDbName, True, "", False, allPkgNames, "", "", False)
                            ' This default message is the one kept when the merge returns a
                            ' negative count.
                            msg = "One or more errors occurred during replication. Please check the logs for more information."
                            If rowCount > 0 Then
                                repCount += rowCount
                                msg = rowCount.ToString & " records were successfully added or updated in " & orgDbName & "."
                            ElseIf rowCount = 0 Then
                                msg = "No records were updated in " & orgDbName & "."
                            End If
                            WriteToRepLogs(Date.Today.ToShortDateString & " " & Now.ToShortTimeString & " - " & msg)
                        End If
                        'Reset folder so it's empty for next incoming package
                        If Directory.Exists(lstPkg(pkgLoop)) Then
                            ' The contents are removed before the folder itself, so the next
                            ' search does not meet this package's files again.
                            gFiles.DeleteDirectoryContents(lstPkg(pkgLoop))
                            gFiles.DeleteFolder(lstPkg(pkgLoop))
                        End If
                    Next
                    ' The sender address is the one read from the last info file, even when
                    ' several packages came from different senders.
                    WriteToRepLogs(repCount.ToString & " records were successfully replicated/received from " & email & ".")
                    'Send package to represent incoming exists (empty or not)
                    If repSize > 0 Or isEmptyPackage Then PartnerSendPackage(isSendingManually, returnDate, sendDate, email, True)
                End If
                ' Cleared here only inside the guarded block; a call that found the flag set
                ' leaves it as it was.
                _repIsBusy = False
            End If
        Catch ex As Exception
            _repIsBusy = False
            WriteToRepLogs(ex.Message & vbCrLf & ex.ToString)
        Finally
            lstPkg = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Asks Outlook to search the incoming folder for emails whose subject carries the partner tag,
    ''' save their attachments into one subfolder per email under a new temp directory, and move
    ''' them to the archive folder. It returns those subfolder paths with a trailing backslash after
    ''' validation, or Nothing when none survive or an error occurs.
    ''' </summary>
    Private Shared Function PartnerSearchForIncomingPackages(ByVal showMessages As Boolean) As String()
        Dim tmpDir As String = gFiles.CreateTempDirectoryFolder
        Dim fromFolder As String = RepIncomingFolder
        Dim tmpFolderList As New ArrayList
        Dim msg As String = ""
        Dim lst() As String = Nothing
        Dim tmpFolderLoop As Integer = 0
        Try
            'Search INBOX for replication package emails
            _moveToFolder = RepArchiveFolder
            gMSOutlook.SearchInboxForRepPkgs(tmpDir, _moveToFolder, _subjectKey & "." & RC_PartnerToPartner, fromFolder)
            'Get list of folders (one for each replication email found)
            lst = Directory.GetDirectories(tmpDir)
            If lst IsNot Nothing Then
                For tmpFolderLoop = 0 To lst.GetUpperBound(0)
                    ' Paths must end in a backslash because the validation step and
                    ' PartnerSearchIncoming append file names straight onto them.
                    If Not lst(tmpFolderLoop).EndsWith("\") Then lst(tmpFolderLoop) &= "\"
                Next
                ' Validation blanks rejected entries in place through the ByRef array; only when
                ' no entry is left is the whole list dropped.
                If Not PartnerValidateAllFilesAreIn(lst, showMessages) Then
                    lst = Nothing
                End If
            Else
                If showMessages Then MessageBox.Show("No Replication packages found.", "No Incoming Packages", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception : lst = Nothing
            WriteToRepLogs(ex.Message & vbCrLf & ex.ToString)
        End Try
        Return lst
    End Function

    ''' <summary>
    ''' Checks each package folder against its info file, stopping at the first .txt file found in
    ''' the folder. The entry is blanked when the application ID or replication ID differs from this
    ''' installation's, or when any file named in FileNames is missing. An empty-package flag keeps
    ''' the entry without checking files. Returns True when at least one entry remains, False when
    ''' none remain or an error occurs; the array is changed in place.
    ''' </summary>
    Private Shared Function PartnerValidateAllFilesAreIn(ByRef fldrList() As String, showMessages As Boolean) As Boolean
        PartnerValidateAllFilesAreIn = True
        Dim lstFiles() As String = Nothing
        Dim lstFileNames() As String = Nothing
        Dim str As String = ""
        Dim tmpFile As String = ""
        Dim repIsMissing As Boolean = False
        Dim appID As String = gBase.ApplicationID()
        Dim repID As String = gBase.ReplicationID()
        Dim fldrIndex As Integer = 0
        Dim fileIndex As Integer = 0
        Dim nameIndex As Integer = 0
        Try
            For fldrIndex = 0 To fldrList.GetUpperBound(0)
                If fldrList(fldrIndex).Length > 0 Then
                    lstFiles = Directory.GetFiles(fldrList(fldrIndex))
                    If lstFiles IsNot Nothing Then
                        ' Reset per folder so a missing file in one package does not reject the
                        ' next one.
                        repIsMissing = False
                        For fileIndex = 0 To lstFiles.GetUpperBound(0)
                            If lstFiles(fileIndex).Length > 0 Then
                                If lstFiles(fileIndex).ToLower.EndsWith(".txt") Then
                                    str = ReadItemFromInfoFile(lstFiles(fileIndex), Info_AppID)
                                    ' A package from a different application is dropped silently,
                                    ' without a message.
                                    If str <> appID Then
                                        fldrList(fldrIndex) = ""
                                        Exit For
                                    Else
                                        str = ReadItemFromInfoFile(lstFiles(fileIndex), Info_RepID)
                                        ' A package for another replication set is dropped
                                        ' silently, like an application ID mismatch.
                                        If str <> repID Then
                                            fldrList(fldrIndex) = ""
                                            Exit For
                                        Else
                                            'No file is listed...
                                            str = ReadItemFromInfoFile(lstFiles(fileIndex), Info_IsEmptyPackage)
                                            ' An empty package ends the checks for its own folder
                                            ' and keeps its folder entry.
                                            If str = "1" Then
                                                'Empty rep package, jump out, do not delete
                                                PartnerValidateAllFilesAreIn = True
                                                Exit For
                                            End If
                                            ' FileNames is empty only for an empty package, and
                                            ' that case has already left the loop above, so the
                                            ' check here runs for packages that claim files.
                                            str = ReadItemFromInfoFile(lstFiles(fileIndex), Info_FileNames)
                                            If str.Length > 0 Then
                                                ' SendPackage writes the list as "T1.zip; T2.zip";
                                                ' splitting on ";" and trimming gives "T1.zip" and
                                                ' "T2.zip", and empty pieces are skipped.
                                                lstFileNames = str.Split(";")
                                                For nameIndex = 0 To lstFileNames.GetUpperBound(0)
                                                    lstFileNames(nameIndex) = lstFileNames(nameIndex).Trim
                                                    If lstFileNames(nameIndex).Length > 0 Then
                                                        ' Each name is appended to the folder path, which
                                                        ' ends in a backslash, to test whether that
                                                        ' attachment arrived.
                                                        If Not File.Exists(fldrList(fldrIndex) & lstFileNames(nameIndex)) Then
                                                            WriteToRepLogs("ValidateAllFilesAreIn Failed" & vbCrLf &
                                                                           "FILE: " & CurDir() & lstFileNames(nameIndex) & " Missing.")
                                                            repIsMissing = True
                                                            Exit For
                                                        End If
                                                    End If
                                                Next
                                            End If
                                        End If
                                    End If
                                    ' Only the first .txt file decides the folder; files listed
                                    ' after it in the directory order are not examined.
                                    Exit For 'Get out, the text file is the last one
                                End If
                            End If
                        Next
                        ' A missing file usually means a package split across several emails is
                        ' not complete yet; its entry is blanked, so PartnerSearchIncoming skips
                        ' it without deleting the folder.
                        If repIsMissing Then
                            fldrList(fldrIndex) = ""
                            If showMessages Then MessageBox.Show("One or more replication emails have not yet arrived; " &
                                                                 "please try again later.", "Missing Files", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        End If
                    End If
                End If
            Next
            ' The result is recomputed from the final array, so per-folder outcomes, including the
            ' empty-package branch above, only count if their entry is still non-empty.
            PartnerValidateAllFilesAreIn = False
            For fldrIndex = 0 To fldrList.GetUpperBound(0)
                If fldrList(fldrIndex).Length > 0 Then
                    PartnerValidateAllFilesAreIn = True
                    Exit For
                End If
            Next
        Catch ex As Exception : WriteToRepLogs(ex.Message & vbCrLf & ex.ToString) : PartnerValidateAllFilesAreIn = False
        Finally
            lstFiles = Nothing
            lstFileNames = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds and mails an outgoing package. A normal send takes the sender and return date from
    ''' the preferences; a return package (isReturnPackage True) keeps the values received from the
    ''' partner. The return date is normalized to an OLE Automation day number and becomes an
    ''' EditDate clause; when no send date is given, one is derived by moving the return date back
    ''' RepDaysToRollBack days. Then SendPackage does the work, and the result is logged or
    ''' reported.
    ''' </summary>
    Friend Shared Sub PartnerSendPackage(ByVal isSendingManually As Boolean, Optional clientReturnDate As String = "", Optional clientSendDate As String = "",
                                         Optional sendFromEmail As String = "", Optional isReturnPackage As Boolean = False)
        Dim appWhere As String = ""
        Dim filterText As String = RepDaysToRollBack
        Dim clientEmail As String = RepSendToEmailAddress
        Dim recsUpdated As Integer = 0
        Try
            ' Keeps only the text after the first colon, so a stored "Label: address" value
            ' becomes just the address.
            If clientEmail.Contains(":") Then clientEmail = clientEmail.Substring(clientEmail.IndexOf(":") + 1).Trim
            If Not isReturnPackage Then
                sendFromEmail = RepSendFromEmailAddress
                clientReturnDate = RepClientReturnDate
            End If
            If sendFromEmail.Contains(":") Then sendFromEmail = sendFromEmail.Substring(sendFromEmail.IndexOf(":") + 1).Trim
            'Make sure the returnDate is numeric
            '   1) First convert string to date if it is a date
            '       but is not a valid decimal date
            If clientReturnDate.Length > 0 Then
                ' A date text becomes its OLE Automation day number (whole days plus a time
                ' fraction); numeric text is left unchanged; anything else is cleared, which
                ' leaves the package without an EditDate clause.
                If IsDate(clientReturnDate) Then
                    clientReturnDate = CDate(clientReturnDate).ToOADate.ToString
                End If
                If Not IsNumeric(clientReturnDate) Then clientReturnDate = ""
            End If

            If clientReturnDate.Length > 0 Then
                'Backdate same number of days as packageDate
                If clientSendDate.Length = 0 Then
                    '   Get the same number of days backward as the user set
                    If CDbl(filterText) > 0 Then
                        Dim tmpDate As Date = Date.FromOADate(clientReturnDate)
                        tmpDate = DateAdd(DateInterval.Day, -CDbl(filterText), tmpDate)
                        clientSendDate = tmpDate.ToOADate.ToString
                    End If
                End If
                'Filter tables based on the edit date
                appWhere = "EditDate >= " & clientReturnDate
            End If
            ' isSendingManually is passed as showInOutlook, so a manual send displays each email
            ' in Outlook rather than sending it silently, and an empty package is never sent from
            ' here.
            recsUpdated = SendPackage(appWhere, RC_PartnerToPartner, clientEmail, sendFromEmail, isSendingManually, False, clientReturnDate, clientSendDate)
            If recsUpdated > 0 Then
                WriteToRepLogs(recsUpdated.ToString & " Records Sent To " & clientEmail & " from " & sendFromEmail & " on " & Date.Today.ToShortDateString & " " & Now.ToShortTimeString)
            Else
                ' Automatic sends with no matching rows stay silent; only manual sends tell the
                ' user.
                If isSendingManually Then MessageBox.Show("No data matching your selections was found.", "No Package Sent", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception : WriteToRepLogs(ex.Message & vbCrLf & ex.ToString)
        End Try
    End Sub

#End Region

#Region " Synchronization Functions "

    ''' <summary>
    ''' Per-email byte limit for SendPackage, computed once from the preference and then kept for
    ''' the life of the process.
    ''' </summary>
    Private Shared _maxEmailSize As Long = 0
    ''' <summary>
    ''' Copies the replication tables from the current database into a fresh BDF replica, then zips
    ''' each table folder of the replica, sorts the zips by size and emails them in batches under
    ''' the size limit. Every email carries the same info file, so the receiver can check each one
    ''' on its own. When nothing was copied, an info-only email is sent if sendIfEmpty is set.
    ''' Returns the number of records copied.
    ''' </summary>
    Private Shared Function SendPackage(ByVal filterText As String, ByVal repCode As String, ByVal sendToEmail As String,
                                        ByVal sendFromEmail As String, ByVal showInOutlook As Boolean,
                                        ByVal sendIfEmpty As Boolean, clientReturnDate As String, clientSendDate As String) As Integer
        Dim tblList As String = ""
        Dim filterDate As String = ""
        Dim serverEmail As String = sendFromEmail
        'Create new replica
        Dim bdfPath As String = CreateBDFReplica()
        Dim recsUpdated As Long = 0
        Dim lstTables() As String = Nothing
        Dim counter As Long = 0
#Region " Set parameters "
        ' Only the first call reads the preference; "3" gives 3 * 1024000 = 3,072,000 bytes.
        If _maxEmailSize = 0 Then
            Dim maxSize As String = RepMaxPackageSize
            If maxSize.Length = 0 Then maxSize = "3"
            _maxEmailSize = CInt(maxSize) * 1024000
        End If
#End Region
        Try
            If bdfPath.Length > 0 Then
#Region " Read Tables To Replicate into Replication Replica "
                ' The setting holds table names separated by "|". The system replication table is
                ' always added, so a list "A|B" becomes {"A", "B", system table}, and an empty
                ' setting sends only the system table.
                tblList = RepSettingByName("Replication Tables")

                If tblList.Length = 0 Then
                    ReDim lstTables(0)
                    lstTables(0) = gBase._tblSysRep
                Else
                    tblList &= "|" & gBase._tblSysRep
                    lstTables = tblList.Split("|")
                End If
                Dim dbName As String = mData.CurrentDatabase
                ' The current database is the source and the new replica the target. The replica
                ' starts empty, so every row read is added as new. The database name is restored
                ' afterwards because it is passed by reference.
                recsUpdated = SynchronizeDatabases(dbName, bdfPath, True, filterText, False, lstTables, "", "", False)
                mData.CurrentDatabase = dbName
#End Region
                Dim fileTitle As String = Path.GetFileNameWithoutExtension(bdfPath)
                ' The message text is built even when no rows were copied, because the
                ' empty-package email below reuses it.
                Dim msgText As String = CreateMessageText(CInt(recsUpdated))
                If recsUpdated > 0 Then
                    'Package replica file
                    Dim tmpDir As String = gDataBDF.BDFCreateConnectionString(bdfPath, False, False, False, False)
                    Dim lstFolders() As String = Directory.GetDirectories(tmpDir)
                    Dim allZipFiles As New System.Collections.ArrayList
                    Dim allZipSize As New System.Collections.ArrayList
                    Dim allZipKeys As New System.Collections.ArrayList
                    If lstFolders IsNot Nothing Then
                        '1) Create a ZIP file of each table in tmp folder
                        '2) Save the ZIP file path in "allZipFiles" array
                        '3) Save the ZIP file length in "allZipSize"
                        '   This allows us to ZIP each table, and sort the
                        '   ZIP's by size from SMALLEST TO LARGEST (below)
                        '   It lets up to send multiple med/large zip files 
                        '   together if they're all smaller than one option.  
                        For counter = 0 To lstFolders.GetUpperBound(0)
                            ' GetDirectoryName on the folder plus a separator returns the folder
                            ' path itself, so the zip sits next to its folder, e.g. ".../T1" gives
                            ' ".../T1.zip".
                            Dim zipName As String = Path.GetDirectoryName(lstFolders(counter) & "\") & ".zip"
                            If gFileZip.CompressFolder(lstFolders(counter), zipName) Then
                                allZipFiles.Add(zipName)
                                Dim fInfo As New FileInfo(zipName)
                                allZipSize.Add(fInfo.Length)
                                ' The key joins path and size, e.g. "T1.zip-2048", so SortZipFiles
                                ' can map each sorted size back to its file.
                                allZipKeys.Add(zipName & "-" & fInfo.Length.ToString)
                            End If
                        Next
                        'Sort all ZIP files by FILE SIZE (smallest to largest)
                        SortZipFiles(allZipFiles, allZipSize, allZipKeys)
                        '4) Create a INFO (.txt) file (to send with the ZIP file's
                        '   being sent - to determine things upon receiving)
                        Dim lstFileNames As String = ""
                        ' The list is built from the table folders, not the zips, so it names
                        ' every table folder whether or not its zip was created.
                        For Each folderName In lstFolders
                            lstFileNames &= Path.GetFileName(folderName) & ".zip; "
                        Next
                        ' Trim drops the trailing space and TrimEnd the final semicolon: "T1.zip;
                        ' T2.zip; " becomes "T1.zip; T2.zip".
                        lstFileNames = lstFileNames.Trim
                        lstFileNames = lstFileNames.TrimEnd(";")
                        Dim totalFiles As Integer = lstFolders.Length
                        Dim zipFileSet As String = ""
                        ' The info file shares the replica's base name, so every email of one
                        ' package carries the same info file name.
                        Dim infoFilePath As String = bdfPath.Replace(".bdf", ".txt")
                        Dim infoFileText As String = CreateInfoFile(repCode,
                                                                    serverEmail, lstFileNames,
                                                                    clientReturnDate, clientSendDate)
                        If infoFileText.Length > 0 Then File.WriteAllText(infoFilePath, infoFileText)
                        '5) Send email for each ZIP individually unless they are
                        '   small enough (multiple files summed together) so they
                        '   can be sent together
                        Dim allZipFileNames As New ArrayList
                        ' The info file is always first in each batch and its size is counted in
                        ' each batch total.
                        allZipFileNames.Add(infoFilePath)
                        Dim infoFileSize As FileInfo = New FileInfo(infoFilePath)
                        Dim oneZipSize As Long = infoFileSize.Length
                        Dim allZipsSize As Long = oneZipSize
                        ' Zips are added smallest first, and a batch is sent as soon as its
                        ' running total reaches the limit, so a batch can exceed the limit by the
                        ' last file added. With an info file of 500 bytes, four zips of 2,000,000
                        ' each and a 3,072,000 limit, files 1 and 2 go in one email at 4,000,500
                        ' bytes and files 3 and 4 in a second.
                        For counter = 0 To allZipFiles.Count - 1
                            allZipFileNames.Add(allZipFiles(counter).ToString)
                            allZipsSize += allZipSize(counter)
                            ' Numbers are 1-based positions in the sorted order, giving subjects
                            ' such as "File(s) 1-2 of 4".
                            zipFileSet &= (counter + 1).ToString & "-"
                            If allZipsSize >= _maxEmailSize Then
                                zipFileSet = "File(s) " & zipFileSet.TrimEnd("-")
                                Dim subjText As String = CreateSubjectText(fileTitle, repCode, zipFileSet, totalFiles, sendFromEmail)
                                gMSOutlook.SendEmailMessage(sendToEmail, subjText, msgText, allZipFileNames, "", "", showInOutlook, "HTML", sendFromEmail)
                                allZipsSize = oneZipSize
                                zipFileSet = ""
                                allZipFileNames.Clear()
                                allZipFileNames.Add(infoFilePath)
                            End If
                        Next
                        ' More than one entry means at least one zip is still pending besides the
                        ' info file, so the leftover batch is sent.
                        If allZipFileNames.Count > 1 Then
                            zipFileSet = "File(s) " & zipFileSet.TrimEnd("-")
                            Dim subjText As String = CreateSubjectText(fileTitle, repCode, zipFileSet, totalFiles, sendFromEmail)
                            gMSOutlook.SendEmailMessage(sendToEmail, subjText, msgText, allZipFileNames, "", "", showInOutlook, "HTML", sendFromEmail)
                        End If
                        allZipFileNames.Clear()
                    End If
                    allZipFiles.Clear()
                    allZipSize.Clear()
                    allZipKeys.Clear()
                    lstFolders = Nothing
                Else
                    ' An empty package's info file has an empty FileNames value and therefore
                    ' IsEmptyPkg=1, which PartnerValidateAllFilesAreIn accepts without looking for
                    ' attachments.
                    If sendIfEmpty Then
                        Dim zipPath As String = gFiles.CreateTempDirTempFile(".txt", "", "")
                        Dim infoFileText As String = CreateInfoFile(repCode, serverEmail, "", clientReturnDate, clientSendDate)
                        If infoFileText.Length > 0 Then
                            File.WriteAllText(zipPath, infoFileText)
                            Dim subjText As String = CreateSubjectText(fileTitle, repCode, "No Files", 0, sendFromEmail)
                            Dim lstFiles As New ArrayList
                            lstFiles.Add(zipPath)
                            gMSOutlook.SendEmailMessage(sendToEmail, subjText, msgText, lstFiles, "", "", showInOutlook, "", "")
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToRepLogs(ex.Message & vbCrLf & ex.ToString)
        Finally
            lstTables = Nothing
        End Try
        ' The Long count is narrowed to Integer for the caller.
        Return CInt(recsUpdated)
    End Function

    ''' <summary>
    ''' Reorders the zip files to match ascending size. After sorting the sizes, each one is matched
    ''' to the first unused key ending in "-" plus that size; a matched key is blanked so two files
    ''' of equal size map to different files. The lists are replaced only when every file was
    ''' matched; otherwise the original order stays. The keys list is left with blanked entries.
    ''' </summary>
    Private Shared Sub SortZipFiles(ByRef zipFiles As ArrayList, ByRef zipSize As ArrayList, ByRef zipKeys As ArrayList)
        Dim sortZipFiles As New ArrayList
        Dim sortZipSize As New ArrayList
        Dim counter As Integer = 0
        Dim xCounter As Integer = 0
        Try
            zipSize.Sort()
            For counter = 0 To zipSize.Count - 1
                For xCounter = 0 To zipKeys.Count - 1
                    If zipKeys(xCounter).ToString.EndsWith("-" & zipSize(counter).ToString) Then
                        sortZipFiles.Add(zipFiles(xCounter))
                        sortZipSize.Add(zipSize(counter))
                        zipKeys(xCounter) = ""
                        Exit For
                    End If
                Next
            Next
            ' A partial match leaves both lists as they were, so the file order and the size order
            ' never get out of step.
            If sortZipFiles.Count = zipFiles.Count Then
                zipFiles.Clear()
                zipSize.Clear()
                For counter = 0 To sortZipFiles.Count - 1
                    zipFiles.Add(sortZipFiles(counter))
                    zipSize.Add(sortZipSize(counter))
                Next
            End If
        Catch ex As Exception : gLogs.WriteToLog(ex, False, "")
        Finally
            sortZipFiles.Clear()
            sortZipSize.Clear()
        End Try
    End Sub

    ''' <summary>
    ''' Creates an empty BDF database under a temp file name in the given folder, or in the default
    ''' temp folder when none is given. Returns its path, or "" when creation fails or throws;
    ''' callers check for "" before using it.
    ''' </summary>
    Private Shared Function CreateBDFReplica(Optional ByVal tmpDir As String = "") As String
        CreateBDFReplica = ""
        If tmpDir.Length = 0 Then tmpDir = gFiles.TempFolderName()
        Dim bdfPath As String = gFiles.CreateTempDirTempFile(".bdf", tmpDir, tmpDir)
        Try
            If gDataBDF.BDFCreateDatabase(bdfPath, True, False) Then
                CreateBDFReplica = bdfPath
            End If
        Catch ex As Exception : CreateBDFReplica = ""
            WriteToRepLogs(ex.Message & vbCrLf & ex.ToString)
        End Try
    End Function

#End Region

#Region " Create Msg, Info File, and Subject "

    ''' <summary>
    ''' Builds the info file text as CRLF-separated "Key=value" lines, ending without a final line
    ''' break. IsEmptyPkg is "1" exactly when no file names are given. The user, replication and
    ''' application IDs and the version are read from gBase and gText at call time.
    ''' </summary>
    Private Shared Function CreateInfoFile(ByVal repCode As String, ByVal clientEmail As String, ByVal fileNames As String,
                                           ByVal clientReturnDate As String, clientSendDate As String) As String
        CreateInfoFile = ""
        Dim isEmptyPackage = "0"
        If fileNames.Length = 0 Then isEmptyPackage = "1"
        Try
            CreateInfoFile = Info_RepCode & "=" & repCode & vbCrLf &
                       Info_ClientSendDate & "=" & clientSendDate & vbCrLf &
                       Info_ClientReturnDate & "=" & clientReturnDate & vbCrLf &
                       Info_ClientEmail & "=" & clientEmail & vbCrLf &
                       Info_UserName & "=" & gBase.UserName() & vbCrLf &
                       Info_UserKeyID & "=" & gBase.UserKeyID() & vbCrLf &
                       Info_RepID & "=" & gBase.ReplicationID() & vbCrLf &
                       Info_AppID & "=" & gBase.ApplicationID() & vbCrLf &
                       Info_DBVersion & "=" & gText.VersionBuild(False) & vbCrLf &
                       Info_FileNames & "=" & fileNames & vbCrLf &
                       Info_IsEmptyPackage & "=" & isEmptyPackage
        Catch ex As Exception : CreateInfoFile = ""
        End Try
    End Function

    ''' <summary>
    ''' Returns the text after the first "=" of the first line that starts with the key and "=", or
    ''' "" when no line matches. The comparison is case-sensitive, and values may contain further
    ''' "=" signs. The file is read before the Try, so a missing or unreadable file throws to the
    ''' caller.
    ''' </summary>
    Private Shared Function ReadItemFromInfoFile(ByVal infoFilePath As String, ByVal keyValue As String) As String
        ReadItemFromInfoFile = ""
        Dim lines() As String = File.ReadAllLines(infoFilePath)
        Try
            If lines IsNot Nothing Then
                For Each line In lines
                    ' Appending "=" keeps one key from matching a longer key with the same start,
                    ' e.g. "RepID" cannot match a line beginning "RepIDx=".
                    If line.StartsWith(keyValue & "=") Then
                        ReadItemFromInfoFile = line.Substring(line.IndexOf("=") + 1)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception : ReadItemFromInfoFile = ""
        Finally : lines = Nothing
        End Try
    End Function

    ''' <summary>
    ''' Builds the subject "&lt;name&gt; *&lt;files&gt; of &lt;total&gt;* &lt;sender&gt; -
    ''' &lt;date&gt; &lt;time&gt; [&lt;tag&gt;.&lt;code&gt;]". The sender is lower-cased, and the
    ''' bracketed tag is what PartnerSearchForIncomingPackages searches for, so it must stay in this
    ''' form.
    ''' </summary>
    Private Shared Function CreateSubjectText(folderName As String, repCode As String, fileNos As String,
                                              totalCount As Integer, senderEmail As String) As String
        CreateSubjectText = ""
        Try
            CreateSubjectText = folderName & " *" & fileNos & " of " & totalCount.ToString & "* " &
                                senderEmail.ToLower & " - " & Date.Today.ToShortDateString & " " &
                                Now.ToShortTimeString & " [" & _subjectKey & "." & repCode & "]"
        Catch ex As Exception : CreateSubjectText = ""
            WriteToRepLogs(ex.Message & vbCrLf & ex.ToString)
        End Try
    End Function

    ''' <summary>
    ''' Builds the email body; the count is formatted with no decimals, e.g. 1234 as "1,234" under a
    ''' culture that groups digits with commas.
    ''' </summary>
    Friend Shared Function CreateMessageText(ByVal recordCount As Integer) As String
        CreateMessageText = ""
        Dim count As String = FormatNumber(recordCount, 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
        Try
            ' Zero or a negative count is shown as "Unknown Number of".
            If recordCount < 1 Then count = "Unknown Number of"
            CreateMessageText = "Contents: " & count & " Change(s) Attached: PLEASE CHECK THE 'SEND TO' " &
                    "ADDRESS; CLICK 'SEND' IF READY" & vbCrLf & vbCrLf & "Email Sent from " &
                    gApp.AppTitleCustom & ", " & gText.VersionBuild(True)
        Catch ex As Exception : CreateMessageText = ""
            WriteToRepLogs(ex.Message & vbCrLf & ex.ToString)
        End Try
    End Function

#End Region

#Region " Synchronize Functions "

    ''' <summary>
    ''' Copies rows table by table from a source database to a target. Names missing on either side
    ''' are taken from the given connection strings, and when the target name is still empty the
    ''' user is asked to create or open one, returning 0 on cancel. Connection strings not given are
    ''' built, reusing the current one when a name matches the current database. The "Replication
    ''' Filter" setting is applied to every table. Returns the total rows saved, or -1 on an
    ''' exception; the names are updated through ByRef.
    ''' </summary>
    Friend Shared Function SynchronizeDatabases(ByRef srcDBName As String,
                                                ByRef targDBName As String,
                                                Optional ByVal showProgressBar As Boolean = True,
                                                Optional ByVal whereClause As String = "",
                                                Optional ByVal isNewReplica As Boolean = False,
                                                Optional ByVal tblsToReplicate() As String = Nothing,
                                                Optional ByVal srcConnStr As String = "",
                                                Optional ByVal targConnStr As String = "",
                                                Optional ByVal showMessage As Boolean = False) As Long
        SynchronizeDatabases = 0
        Dim orgDBName As String = mData.CurrentDatabase
        Dim searchVal As String = ""
        Dim defaultName As String = ""
        Dim cmdCreateNew As String = "Create Replica"
        Dim lstAppTables As New ArrayList
        Dim total As Long = 0
        Dim syncCount As Integer = 0
        Try
            ' Open application objects are closed first so the table objects used below start from
            ' a fresh state.
            gBase.CloseAllAppObjects(False)
            If srcConnStr.Length > 0 Then If srcDBName.Length = 0 Then srcDBName = mData.DatabaseNameFromConnStr(srcConnStr)
            If targConnStr.Length > 0 Then If targDBName.Length = 0 Then targDBName = mData.DatabaseNameFromConnStr(targConnStr)
            If targDBName.Length = 0 Then
                targDBName = mData.CreateOrOpenDatabaseByUser(defaultName, isNewReplica, showMessage)
                If targDBName.Length = 0 Then Exit Function
            End If
            If targDBName.Length = 0 Then
                Dim dbType As String = mData.PromptUserForDatabaseType(mData.CurrentDatabaseType, False, isNewReplica)
                If dbType.Length > 0 Then
                    targDBName = mData.CreateOrOpenDatabaseByUser(isNewReplica, showMessage, False)
                    If targDBName.Length = 0 Then Exit Function
                End If
            End If
            If srcDBName.Length > 0 And targDBName.Length > 0 Then
                ' A name equal to the current database, ignoring case, reuses the live connection
                ' string instead of building a new one.
                If srcConnStr.Length = 0 Then If srcDBName.ToLower = orgDBName.ToLower Then srcConnStr = mData.CurrentConnectionString Else srcConnStr = mData.CreateConnectionString(srcDBName, "", "", False, True, False, True, False)
                If targConnStr.Length = 0 Then If targDBName.ToLower = orgDBName.ToLower Then targConnStr = mData.CurrentConnectionString Else targConnStr = mData.CreateConnectionString(targDBName, "", "", False, False, False, False, False)
                If srcConnStr.Length > 0 And targConnStr.Length > 0 Then
#Region " Export each table "
                    searchVal = RepSettingByName("Replication Filter")
                    If isNewReplica Then lstAppTables = gData.ReadTableNames(targConnStr)
                    If lstAppTables Is Nothing Then
                        lstAppTables = New ArrayList
                        lstAppTables.Add("")
                    End If
                    ' With no explicit list, all application tables from gBase are synchronized.
                    If tblsToReplicate Is Nothing Then
                        Dim tblList As String = gBase.AppAllTables(True)
                        tblsToReplicate = tblList.Split("|")
                    End If
                    For Each tblName In tblsToReplicate
                        tblName = tblName.Trim
                        If tblName.Length > 0 Then
                            ' -9 stops the whole run after logging, -1 is logged and the next
                            ' table is still tried, and any other value is added to the total.
                            syncCount = CInt(SynchronizeTable(srcDBName, srcConnStr, targDBName, targConnStr, tblName, searchVal, isNewReplica, showProgressBar, showMessage))
                            If syncCount = -9 Then
                                gLogs.WriteErrorLog("No function to import data into " & tblName & ".",
                                                    cmdCreateNew & " to " & targDBName & " Exception", False)
                                Exit For
                            ElseIf syncCount = -1 Then
                                gLogs.WriteErrorLog("Error noted importing data into " & tblName & " using SearchVal '" & searchVal & "'.",
                                                    cmdCreateNew & " to " & targDBName & " Exception", False)
                            Else
                                total += syncCount
                            End If
                        End If
                    Next
#End Region
                End If
            End If
            lstAppTables.Clear()
            SynchronizeDatabases = total
        Catch ex As Exception : SynchronizeDatabases = -1 : mData.WriteToLog(ex, showMessage, "")
        Finally
            If showProgressBar Then gWait.ShowProgressBar("")
        End Try
    End Function

    ''' <summary>
    ''' Copies one table from source to target through the table object for that name, pointed at
    ''' the target connection. Only fields present in both the source columns and the target design
    ''' are read. Each source row is matched on KeyID: missing rows are added, and existing rows are
    ''' overwritten only when the source EditDate is strictly greater; a new replica adds every row.
    ''' Values are coerced to the target field type. Returns the saved row count or -1 on error.
    ''' </summary>
    Friend Shared Function SynchronizeTable(ByVal srcDBName As String, ByVal srcConnStr As String,
                                            ByVal targDBName As String, ByVal targConnStr As String,
                                            ByVal tableName As String, ByVal tableFilter As String,
                                            ByVal isNewReplica As Boolean,
                                            Optional ByVal showProgressBar As Boolean = True,
                                            Optional ByVal showMessage As Boolean = False) As Long
        SynchronizeTable = 0
        Dim fields As String = "", fieldTypes As String = "", fieldLengths As String = ""
        Dim isSrcBDF As Boolean = False
        Dim isTargBDF As Boolean = False
        Dim sysTblNames As String = "|" & gBase.TABLES_SYSTEM & "|"
        Dim dscTbls As New ArrayList, dscFlds As New ArrayList
        Dim defFldName As String = mData.FLD_KEYID
        Dim spName As String = ""
        Dim counter As Integer = 0, savedCount As Integer = 0, recCount As Integer = 0
        Dim tableObj As objTbl = Nothing
        Dim recsUpdated As Long = 0
        Try
            gBase.CloseAllAppObjects(False)
            ' A SQL source is read through a stored procedure, whose name is passed to
            ' ReadDataTable below; other sources use plain SQL.
            If srcConnStr.Length > 0 Then If mData.IsConnStrSQL(srcConnStr) Then spName = gDataSQL.SP_READBYTBL
            If srcConnStr.Length > 0 And targConnStr.Length > 0 Then
#Region " Transfer Records "
                isSrcBDF = gDataBDF.IsBDFType(srcDBName)
                isTargBDF = gDataBDF.IsBDFType(targDBName)
                tableName = tableName.Trim
                If tableName.Length > 0 Then
                    Dim wasInitialized As Boolean = False
                    tableObj = gBase.ReferenceToTableObject(wasInitialized, tableName)
                    If tableObj IsNot Nothing Then
                        ' The table object is aimed at the target, so the ReadDataRow,
                        ' CreateNewRecord and SaveDataRow calls below all act on the target
                        ' database.
                        tableObj._connString = targConnStr
                        tableObj.InitializeDesign()
                        tableObj._isBatchEditing = True
                        Dim tableExists As Boolean = False
                        ' The target table must pass validation against the table object's field
                        ' names, types and lengths before anything is copied; otherwise the table
                        ' is skipped with a count of 0.
                        If gData.ValidateTable(tableExists, targConnStr, tableName, tableObj._fldNames, tableObj._fldTypes, tableObj._fldLengths, True, False) Then
                            fields = ""
                            fieldTypes = ""
                            fieldLengths = ""
                            Dim lstFlds() As String = tableObj._fldNames.Split("|")
                            Dim lstTypes() As String = tableObj._fldTypes.Split("|")
                            Dim colLst(,) As Object = gData.ReadFieldNames(srcConnStr, tableName, True, True)

                            If colLst IsNot Nothing Then
                                ' Columns of the returned array hold name at index 1, type at 2
                                ' and length at 3; a source column is kept only when the target
                                ' design also has it, in the source order.
                                For counter = 0 To colLst.GetUpperBound(0)
                                    If lstFlds.Contains(colLst(counter, 1).ToString) Then
                                        fields &= (colLst(counter, 1).ToString & "|")
                                        fieldTypes &= (colLst(counter, 2).ToString & "|")
                                        fieldLengths &= (colLst(counter, 3).ToString & "|")
                                    End If
                                Next
                            End If
                            colLst = Nothing
                            If fields.Length > 0 Then
                                ' Removes the trailing "|" left by the loop, e.g. "A|B|" becomes
                                ' "A|B".
                                fields = fields.Substring(0, fields.Length - 1)
                                fieldTypes = fieldTypes.Substring(0, fieldTypes.Length - 1)
                                fieldLengths = fieldLengths.Substring(0, fieldLengths.Length - 1)
                            End If
#Region " Read data "
                            If showProgressBar Then gWait.ShowProgressBar("Processing " &
                                           tableName.Replace("_", " ") & "...")
                            Dim readSql As String = "SELECT * FROM " & tableName

                            Dim fltr As String = tableFilter
                            ' The filter is split only on " OR "; each part that names a field
                            ' missing from this table is dropped and the rest are rejoined. For "A
                            ' = 1 OR Z = 2" on a table without Z, the filter becomes "A = 1"; if
                            ' every part is dropped, no WHERE clause is added.
                            If tableFilter.Length > 0 Then
                                Dim allFlds As ArrayList = gBase.ReadFieldList(tableName, "", "", "", True, True)
                                Dim allFltr() As String = Nothing
                                If fltr.Contains(" OR ") Then
                                    allFltr = fltr.Split(New String() {" OR "}, StringSplitOptions.None)
                                Else
                                    ReDim allFltr(0)
                                    allFltr(0) = fltr
                                End If

                                'Filter out all filters pointing to fields NOT in the 
                                'destination table.  This is important when REPLICA DB
                                'is an OLDER MASTER - in the UPDATE creation process,
                                'the REPLICA is created as an older NEWMASTER so that
                                'the replaceMaster.bat batch file only needs to swap.
                                'If we don't filter these out, the read statement crashes
                                'due to the older replica not having all the columns.
                                For index1 = 0 To allFltr.GetUpperBound(0)
                                    Dim tmpFltr As String = allFltr(index1).Trim
                                    Dim fltrFlds() As String = mData.ReadFieldNamesFromFilter(tmpFltr)
                                    For Each fld In fltrFlds
                                        If Not allFlds.Contains(fld) Then
                                            allFltr(index1) = ""
                                            Exit For
                                        End If
                                    Next
                                    fltrFlds = Nothing
                                Next
                                allFlds = Nothing
                                fltr = ""
                                For index1 = 0 To allFltr.GetUpperBound(0)
                                    If allFltr(index1).Length > 0 Then
                                        If fltr.Length > 0 Then
                                            fltr &= (" OR " & allFltr(index1))
                                        Else
                                            fltr = allFltr(index1)
                                        End If
                                    End If
                                Next
                                allFltr = Nothing
                            End If

                            If fltr.Length > 0 Then
                                If readSql.Contains(" WHERE ") Then
                                    readSql &= " AND (" & fltr & ")"
                                Else
                                    readSql &= " WHERE (" & fltr & ")"
                                End If
                            End If

                            dscTbls.Clear()
                            dscFlds.Clear()

                            ' Non-system tables read from a non-BDF source are fetched in sixteen
                            ' slices by the first character of the key field, 0–9 then A–F, and
                            ' a last slice for every other key, instead of in one query. System
                            ' tables and BDF sources are always read in a single query with an
                            ' empty section tag.
                            If Not sysTblNames.Contains("|" & tableName & "|") And Not isSrcBDF Then
                                For index1 = 0 To 16
                                    If showProgressBar Then gWait.ShowProgressBar("Please wait... reading " &
                                                            tableName & ", Section " & index1.ToString & "+")

                                    ' Slices 0 to 9 use the digit itself and 10 to 15 use the
                                    ' letters A to F, so every KeyID starting with a hexadecimal
                                    ' digit falls into exactly one of these slices.
                                    Dim keyStartingHex = index1.ToString
                                    Select Case index1
                                        Case 10 : keyStartingHex = "A"
                                        Case 11 : keyStartingHex = "B"
                                        Case 12 : keyStartingHex = "C"
                                        Case 13 : keyStartingHex = "D"
                                        Case 14 : keyStartingHex = "E"
                                        Case 15 : keyStartingHex = "F"
                                    End Select
                                    Dim sliceSql = readSql
                                    ' Slice 16 catches keys that start with no hexadecimal digit
                                    ' through mData.KeyNotHexFilter. Slice 10 of table T with
                                    ' filter f reads "SELECT * FROM T WHERE (f) AND KeyID LIKE
                                    ' 'A%'".
                                    Dim keyFilter As String = If(index1 = 16, mData.KeyNotHexFilter(defFldName), defFldName & " LIKE '" & keyStartingHex & "%'")
                                    If readSql.Contains(" WHERE ") Then
                                        sliceSql &= " AND " & keyFilter
                                    Else
                                        sliceSql &= " WHERE " & keyFilter
                                    End If

                                    dscTbls.Add(sliceSql)
                                    ' The section tag is passed to ReadDataTable alongside the
                                    ' slice query; single-query reads pass an empty tag.
                                    dscFlds.Add(keyStartingHex)
                                Next
                            Else
                                dscTbls.Add(readSql)
                                dscFlds.Add("")
                            End If

                            For index1 = 0 To dscTbls.Count - 1
                                Dim recs As DataTable = gData.ReadDataTable(srcConnStr,
                                                                               dscTbls(index1).ToString,
                                                                               spName, tableName,
                                                                               "",
                                                                               fields, fieldTypes,
                                                                               dscFlds(index1).ToString, "", 0, False)
                                If recs IsNot Nothing Then
                                    If recs.Rows.Count > 0 Then
                                        For recCount = 0 To recs.Rows.Count() - 1
                                            Dim searchVal As String = recs.Rows(recCount).Item(mData.FLD_KEYID).ToString
                                            Dim recRow As DataRow = Nothing
                                            Dim NewRecord As Boolean = False
                                            Dim doAddEdit As Boolean = False
                                            ' For an existing target, the row is looked up by
                                            ' KeyID in the target; a new replica skips the lookup
                                            ' and always creates a record.
                                            If Not isNewReplica Then
                                                'Attempt to find the keyID record in the target database table
                                                recRow = tableObj.ReadDataRow(searchVal, "", "", True)
                                                If recRow Is Nothing Then
                                                    'Record wasn't found so create a new one
                                                    recRow = tableObj.CreateNewRecord(False, True)
                                                    NewRecord = True
                                                    doAddEdit = True
                                                Else
                                                    ' Both EditDate values are read as Double; a DBNull
                                                    ' in either throws, which ends the whole table with
                                                    ' -1 through the outer handler.
                                                    Dim tmpEditDate As Double = recs.Rows(recCount).Item(mData.FLD_EDITDATE)

                                                    Dim dtsEditDate As Double = recRow(mData.FLD_EDITDATE)
                                                    ' Equal edit dates leave the target row untouched,
                                                    ' so rerunning the same package changes nothing.
                                                    If tmpEditDate > dtsEditDate Then doAddEdit = True
                                                End If
                                            Else
                                                recRow = tableObj.CreateNewRecord(False, True)
                                                NewRecord = True
                                                doAddEdit = True
                                            End If

                                            If doAddEdit Then

                                                'For each field in replica table, get value, and add to current
                                                '...database's data record for updating
                                                For fldCount = 0 To lstFlds.GetUpperBound(0)
                                                    If recs.Columns.Contains(lstFlds(fldCount)) Then
                                                        Dim fldValue As Object =
                                                    recs.Rows(recCount).Item(lstFlds(fldCount))
                                                        Dim fldType As String = lstTypes(fldCount)
                                                        If fldType = mData.FLDTYPE_INT Or
                                                    fldType = mData.FLDTYPE_BIGINT Or
                                                    fldType = mData.FLDTYPE_NUMERIC Then
                                                            ' Null, DBNull or non-numeric values become 0, then
                                                            ' are converted by the exact type: CInt for int,
                                                            ' CLng for bigint, CDbl for numeric.
                                                            If fldValue IsNot Nothing Then
                                                                If fldValue IsNot DBNull.Value Then
                                                                    If Not IsNumeric(fldValue) Then fldValue = 0
                                                                Else : fldValue = 0
                                                                End If
                                                            Else : fldValue = 0
                                                            End If
                                                            If lstTypes(fldCount) = mData.FLDTYPE_INT Then
                                                                recRow(lstFlds(fldCount)) = CInt(fldValue)
                                                            ElseIf lstTypes(fldCount) = mData.FLDTYPE_BIGINT Then
                                                                recRow(lstFlds(fldCount)) = CLng(fldValue)
                                                            Else
                                                                recRow(lstFlds(fldCount)) = CDbl(fldValue)
                                                            End If
                                                        ElseIf fldType = mData.FLDTYPE_DATE Then
                                                            If fldValue IsNot Nothing Then
                                                                If fldValue IsNot DBNull.Value Then
                                                                    ' A value that isn't a date becomes DBNull; a DBNull
                                                                    ' value stays DBNull.
                                                                    If IsDate(fldValue) Then
                                                                        fldValue = CDate(fldValue)
                                                                    Else : fldValue = DBNull.Value
                                                                    End If
                                                                End If
                                                            Else : fldValue = DBNull.Value
                                                            End If
                                                            recRow(lstFlds(fldCount)) = fldValue
                                                        ElseIf fldType = mData.FLDTYPE_IMAGE Then
                                                            'The fldValue is the path to the image
                                                            If fldValue IsNot Nothing Then
                                                                If fldValue IsNot DBNull.Value Then
                                                                    ' Image values hold a path: when the file exists its
                                                                    ' bytes are stored; numeric text is copied as is;
                                                                    ' empty, null or missing-file values leave the field
                                                                    ' untouched.
                                                                    If fldValue.length > 0 Then
                                                                        If Not IsNumeric(fldValue) Then
                                                                            If File.Exists(fldValue.ToString) Then
                                                                                Dim imgBits() As Byte =
                                                                            File.ReadAllBytes(fldValue.ToString)
                                                                                recRow(lstFlds(fldCount)) = imgBits
                                                                                imgBits = Nothing
                                                                            End If
                                                                        Else : recRow(lstFlds(fldCount)) = fldValue
                                                                        End If
                                                                    End If
                                                                End If
                                                            End If
                                                        ElseIf fldType = mData.FLDTYPE_VARCHAR Then
                                                            If fldValue IsNot Nothing Then
                                                                If fldValue IsNot DBNull.Value Then
                                                                    ' Text longer than 255 characters is cut to its
                                                                    ' first 254; null becomes "" and DBNull is written
                                                                    ' as its text form.
                                                                    If fldValue.ToString.Length > 255 Then
                                                                        fldValue = fldValue.ToString.Substring(0, 254)
                                                                    End If
                                                                End If
                                                            Else : fldValue = ""
                                                            End If
                                                            recRow(lstFlds(fldCount)) = fldValue.ToString
                                                        ElseIf fldType = mData.FLDTYPE_MEMO Then
                                                            If fldValue IsNot Nothing Then
                                                                ' Null or DBNull memo values are written as "", so
                                                                ' memo fields never receive a null from this copy.
                                                                If fldValue Is DBNull.Value Then
                                                                    fldValue = ""
                                                                End If
                                                            Else : fldValue = ""
                                                            End If
                                                            recRow(lstFlds(fldCount)) = fldValue.ToString
                                                        End If
                                                    End If
                                                Next
                                                ' A key of -1 or lower means the save failed; only
                                                ' other results count as saved.
                                                Dim keyID As Integer = tableObj.SaveDataRow(recRow, NewRecord, False,
                                                                                             True)
                                                If keyID > -1 Then savedCount += 1
                                            End If
                                        Next
                                    End If
                                    recs = Nothing
                                End If
                                ' The per-slice count is added to the table total and reset, so
                                ' each slice is counted once.
                                If savedCount > 0 Then
                                    recsUpdated += savedCount
                                    savedCount = 0
                                End If
                            Next
#End Region
                            lstFlds = Nothing
                            lstTypes = Nothing
                            ' The table object is released so the next table or caller starts
                            ' fresh.
                            gBase.CloseAppObject(tableName)
                        End If
                    End If
                End If
#End Region
            End If
            dscTbls.Clear()
            dscFlds.Clear()
            SynchronizeTable = recsUpdated
        Catch ex As Exception : SynchronizeTable = -1 : mData.WriteToLog(ex, showMessage, "")
        Finally
            If showProgressBar Then gWait.ShowProgressBar("")
        End Try
    End Function

#End Region

#Region " Logs, Error Logs and Backup "

    ''' <summary>
    ''' Appends the message under a "Logged &lt;date&gt; &lt;time&gt;:" header, followed by a blank
    ''' line, to the replication log; empty messages are ignored. A failure to write goes to the
    ''' general log rather than being thrown, so callers can log from their own exception handlers.
    ''' </summary>
    Friend Shared Sub WriteToRepLogs(ByVal message As String)
        Try
            If message.Length > 0 Then
                Dim repLogFile As String = ReplicationLogFile()
                message = "Logged " & Date.Today.ToShortDateString & " " & Now.ToShortTimeString & ":" & vbCrLf & message & vbCrLf & vbCrLf
                File.AppendAllText(repLogFile, message)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Builds the replication folder under My Documents from the custom app title and caches the
    ''' path for the process; the folder is created when missing, even when the path was cached, and
    ''' a creation failure is logged and the path still returned.
    ''' </summary>
    Friend Shared Function DefaultReplicationFolder() As String
        Try
            If _defaultRepFolder.Length = 0 Then
                Dim appTitle As String = gApp.AppTitleCustom
                _defaultRepFolder = gFiles.MyDocumentsFolder() & appTitle & "\_replication\"
            End If
            If Not Directory.Exists(_defaultRepFolder) Then
                Directory.CreateDirectory(_defaultRepFolder)
            End If
        Catch ex As Exception : gLogs.WriteToLog(ex, False, "")
        End Try
        Return _defaultRepFolder
    End Function

#End Region

#Region "  REPLICATE FOLDERS AND LOG FILES"

    Friend Shared Function ReplicationLogFile() As String
        ' The log file lives in the default replication folder, so asking for its path also
        ' creates that folder when needed.
        Return DefaultReplicationFolder() & _repLogFile
    End Function

    Friend Shared Function TempFolderName() As String
        Dim uniqueId As String = mData.CreateUniqueID()
        ' Substring throws when the unique ID has fewer than 8 characters.
        Return uniqueId.Substring(0, 8) 'Take first 8 digits only
    End Function

#End Region

#Region " Email Log File - Offsite Browser, ASP File"

    ''' <summary>
    ''' Emails the replication log through Outlook, showing the message before sending. From a
    ''' server, it goes to the application's address with a fixed subject; otherwise
    ''' RepSendToEmailAddress is required, and a missing address stops with a message. A "Sent this
    ''' log on" line with the UTC time and user name is appended to the log before attaching, so the
    ''' attached copy includes it.
    ''' </summary>
    Friend Shared Sub EmailLogFile(Optional ByVal sendingFromServer As Boolean = False)
        Dim toEmail As String = RepSendToEmailAddress
        Dim fromName As String = gBase.UserName()
        Dim logFilePath As String = ReplicationLogFile()
        Dim sentTimeIntro As String = vbCrLf & "Sent this log on "
        Dim msgText As String = ""
        Dim subjText As String = ""
        Dim sentTime As DateTime = Date.Now()
        ' The sent time is converted to UTC, so log lines written from different time zones can be
        ' compared.
        sentTime = sentTime.ToUniversalTime()
        msgText = sentTimeIntro & sentTime.ToString & " from " & fromName
        Try
            If Not File.Exists(logFilePath) Then
                MessageBox.Show("The replication log file cannot be found.",
                                "No Log File", MessageBoxButtons.OK,
                                MessageBoxIcon.Information)
                Exit Sub
            End If
            If sendingFromServer Then
                toEmail = gApp.AppEmailAddress
                subjText = "Logs from Replication Server"
            Else
                If toEmail.Length = 0 Then
                    MessageBox.Show("There is no Server Email address; please " &
                                    "contact your System Administrator and ask to have " &
                                    "a Server Email address defined in the " &
                                    "Administration settings.",
                                    "No Log File", MessageBoxButtons.OK,
                                    MessageBoxIcon.Information)
                    Exit Sub
                End If
                subjText = "Error Logs for " & fromName
            End If
            msgText &= " via Outlook." & vbCrLf
            File.AppendAllText(logFilePath, msgText)
            Dim lstFiles As New ArrayList
            lstFiles.Add(logFilePath)
            gMSOutlook.SendEmailMessage(toEmail, subjText,
                                        "Please see the attached Replication & Error Log file.",
                                        lstFiles, "", "", True, "HTML", "")
        Catch ex As Exception
            WriteToRepLogs(ex.Message & vbCrLf & ex.ToString)
            ' The exception is written both to the replication log and to the general log.
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

#End Region

End Class
