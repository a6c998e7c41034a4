' Drives Outlook through late-bound COM for the rest of the program: it detects and launches
' Outlook, composes and forwards mail, reads selected or searched messages into a DataTable, saves
' attachments and moves items between folders. Detection results are cached in shared fields, so
' the COM probe and the connection-failure message run at most once per process. Many entry points
' call InitializeOutTalker first, then CreateObject("Outlook.Application") with one retry on error
' 429. AddMailItemRowData and CleanupBodyText build the rows for CreateDataTableFromOutlook and
' SearchFoldersByTextValue, and the Copy routines export them. ParseOutlookMessage reads back the
' header text that AddMailItemRowData writes.
Imports System.IO

''' <summary>
''' Every member is Shared or Const, so there is no per-instance state. The cached detection flags
''' below are seen by every caller in the process.
''' </summary>
Friend NotInheritable Class gMSOutlook

  'If FALSE, all Outlook Integration features are disabled; 
  'if TRUE, the program checks if Outlook is installed on this system.
  Friend Const USE_OUTLOOK As Boolean = True

  ''' <summary>
  ''' Prefix placed before method names in error-log text. While it is empty, log entries start
  ''' directly with the method name, for example "InitializeOutTalker:".
  ''' </summary>
  Private Shared _myName As String = ""

#Region " Outlook Routines Based on Regulatory Monitoring System (RMS) "

  ''' <summary>
  ''' Set True after the first COM probe in OutlookExists or the first ShowNoConnectMessage call.
  ''' Once it is set, neither the probe nor the connection message runs again in this process.
  ''' </summary>
  Private Shared _outlookVerified As Boolean = False
  ''' <summary>
  ''' Value returned by OutlookExists. It is seeded from the user preference, and the COM probe can
  ''' only set it to True, never lower it.
  ''' </summary>
  Private Shared _outlookExists As Boolean = False
  ''' <summary>
  ''' Tri-state cache for OutlookIsEnabled: empty means not checked yet, "0" means the check failed,
  ''' "1" means it passed. Once it is non-empty, nothing in this class resets it.
  ''' </summary>
  Private Shared _outlookActive As String = "" '"" is not configured yet
  ''' <summary>
  ''' Full path of the first outlook.exe found by LaunchOutlookEXE. It stays empty until a search
  ''' succeeds, so a failed search is repeated on the next call.
  ''' </summary>
  Private Shared _outlookExePath As String = ""

  ''' <summary>
  ''' Folder names delimited by pipes, with a pipe before the first name and after the last one as
  ''' well.
  ''' </summary>
  Private Shared _skipFolders As String =
      "|Deleted Items|Outbox|Junk E-Mail|Drafts|Calendar|Tasks|Yammer Root|Files|" & _
      "ExternalContacts|Contacts|Sync Issues|RSS Feeds|Quick Step Settings|" & _
      "Conversation Action Settings|Conversation History|Journal|Notes|"

  Private Shared _sectionKey As String = "OutlookPrefs"
  ''' <summary>
  ''' Column names of the message table, pipe-delimited and parallel by position to OutlookTblTypes,
  ''' twelve entries each. AddMailItemRowData writes rows by these exact names, and
  ''' CreateTextSearchFilter and SearchFoldersByTextValue pick columns by them, so a rename here
  ''' must be made in those places too.
  ''' </summary>
  Friend Shared OutlookTblFields As String =
      "KeyID|Outlook_KeyID|Full_Date|Importance_Tag|Read_Status|Sender_Name|Sender_Email_Address|" &
      "Subject_Text|Received_Date|Email_Message|File_Name_Text|Attached_Files"

  ''' <summary>
  ''' Type of the column at the same position in OutlookTblFields. For example, the third entry,
  ''' DATETIME, belongs to Full_Date and the ninth to Received_Date.
  ''' </summary>
  Friend Shared OutlookTblTypes As String =
      "VARCHAR|VARCHAR|DATETIME|VARCHAR|VARCHAR|VARCHAR|VARCHAR|" &
      "VARCHAR|DATETIME|TEXT|TEXT|TEXT"

#End Region 'ADDED from RMS

  ''' <summary>
  ''' Holds the most recent review dialog. ShowOutlookReviewDialog replaces it with a new instance
  ''' on every call.
  ''' </summary>
  Private Shared WithEvents _dlgOutlook As dlgOutlook = Nothing

#Region " Outlook Routines Based on Regulatory Monitoring System (RMS)"

  ''' <summary>
  ''' Runs the Outlook check only on the first read and caches the outcome in _outlookActive; later
  ''' reads just compare the cached flag with "1". The check calls InitializeOutTalker without
  ''' messages and without launching Outlook. Unlike OutlookIsActive, this property does not consult
  ''' gPrefs.MSOutlookSupported itself.
  ''' </summary>
  Friend Shared ReadOnly Property OutlookIsEnabled() As Boolean
    Get
      Dim ok As Boolean = True
      If _outlookActive.Length = 0 Then
        ' The flag is marked as failed before the check runs, so a failing check is not retried on
        ' later reads.
        _outlookActive = "0"
        If (InitializeOutTalker(False, False) = True) Then
          _outlookActive = "1"
        End If
      End If
      Return (_outlookActive = "1")
    End Get
  End Property

  ''' <summary>
  ''' Nothing is cached here. Every call re-reads the preference and, when it allows Outlook, calls
  ''' InitializeOutTalker again, which may show messages or launch Outlook depending on the two
  ''' flags.
  ''' </summary>
  Friend Shared Function OutlookIsActive(Optional ByVal showErrorMsg As Boolean = True, Optional ByVal openOutlookIfNotOpen As Boolean = False) As Boolean
    Dim ok As Boolean = gPrefs.MSOutlookSupported
    If (ok = True) Then
      ok = InitializeOutTalker(showErrorMsg, openOutlookIfNotOpen)
    End If
    Return ok
  End Function

  ''' <summary>
  ''' Returns False only when OutlookExists reports no Outlook or an exception is caught. A failed
  ''' launch attempt only shows the "not open" message when allowed, and the result stays True. True
  ''' therefore means Outlook is available on the system, not that it is running.
  ''' </summary>
  Friend Shared Function InitializeOutTalker(Optional ByVal showErrorMsg As Boolean = True,
      Optional ByVal openOutlookIfNotOpen As Boolean = False) As Boolean

    Dim ok As Boolean = True
    Try
      ' OutlookExists caches its probe, so after the first call this test reflects the user
      ' preference plus that earlier probe.
      If (OutlookExists() = False) Then
        ok = False
        If (showErrorMsg = True) Then
          MessageBox.Show("Outlook is required, but not found, on this system; " &
              "all integrated Outlook features will be disabled.", "Outlook Not Found",
              MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
      Else
        If (openOutlookIfNotOpen = True) Then
          ' A launch is attempted only on request. SendEmailMessage passes True here, while the
          ' reading routines in this class pass False.
          If (LaunchOutlookEXE() = False) Then
            If (showErrorMsg = True) Then
              MessageBox.Show("Outlook must be open to send Email Messages; " &
                  "please open Outlook on your desktop to ensure the email(s) will be sent.", "Outlook Not Open",
                  MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
          End If
        End If
      End If
    Catch ex As Exception
      ok = False
      ' The caller's showErrorMsg flag is handed on to the logger along with the method name and
      ' exception text.
      gLogs.WriteErrorLog(_myName & "InitializeOutTalker:" & vbCrLf & ex.Message & vbCrLf & ex.ToString, showErrorMsg, False)
    End Try
    Return ok

  End Function

  ''' <summary>
  ''' Finds outlook.exe once and starts it when no running instance answers. Returns True whenever a
  ''' path is known, whether or not a launch was needed. Returns False when no path is found or when
  ''' any exception occurs during the search or the launch.
  ''' </summary>
  Private Shared Function LaunchOutlookEXE() As Boolean

    Dim ok As Boolean = False
    Dim i As Integer = 0

    Try
      If (_outlookExePath.Length = 0) Then
        ' Candidate roots in search order, joined with pipes and split below: the per-user
        ' WindowsApps folder first, then the 64-bit and 32-bit Office folders. Each root is
        ' searched with all of its subdirectories, so the first match in the first root that
        ' yields one wins.
        Dim docPaths As String = Environment.GetFolderPath(Environment.SpecialFolder.LocalApplicationData) & "\Microsoft\WindowsApps\|" &
            "C:\Program Files\Microsoft Office\|C:\Program Files (x86)\Microsoft Office\"
        Dim docList() As String = docPaths.Split("|"c)
        Dim upper As Integer = docList.GetUpperBound(0)
        For i = 0 To upper
          Dim folder As String = docList(i)
          If (Directory.Exists(folder) = True) Then
            Dim origFList() As String = Directory.GetFiles(folder, "outlook.exe", SearchOption.AllDirectories)
            If (origFList IsNot Nothing) Then
              If (origFList.Length > 0) Then
                _outlookExePath = origFList(0)
              End If
              origFList = Nothing
            End If
          End If
          ' Stops at the first root that produced a path. A later root is searched only when every
          ' earlier one was missing or had no match.
          If (_outlookExePath.Length > 0) Then Exit For
        Next
        docList = Nothing
      End If
      If (_outlookExePath.Length > 0) Then
        ' IsOutlookRunning attaches to a running instance, and the executable is started only when
        ' that fails, so this routine does not start a second copy while one is registered.
        If (IsOutlookRunning() = False) Then
          'Only launch the program if it is not in the RUNNING PROCESSES list.
          gFiles.LaunchFile(_outlookExePath, 0, True)
        End If
        ok = True
      End If
    Catch ex As Exception
      ok = False
    End Try
    Return ok

  End Function

  ''' <summary>
  ''' GetObject with no path only attaches to an already registered Outlook instance and never
  ''' starts one, so True means Outlook is currently running.
  ''' </summary>
  Private Shared Function IsOutlookRunning() As Boolean

    Dim ok As Boolean = False

    Try
      Dim olApp As Object = GetObject(Nothing, "Outlook.Application")
      If (olApp IsNot Nothing) Then
        ok = True
      End If
    Catch ex As Exception
      'Not found, probably returned Error 429 - Cannot create Active X component.
      ok = False
    End Try
    Return ok

  End Function

  ''' <summary>
  ''' Combines the user preference with a one-time COM probe. The "IsInstalled" value under
  ''' "Outlook" defaults to "1" when missing, and "0" makes the result False without probing. When
  ''' gPrefs.MSOutlookSupported is True and no probe has run yet, the code attaches to or creates
  ''' Outlook.Application; a failed attempt beeps and logs the connection message.
  ''' </summary>
  Private Shared Function OutlookExists() As Boolean

    ' Errors from the COM calls are passed over, so a failed GetObject or CreateObject leaves
    ' olApp as Nothing instead of throwing.
    On Error Resume Next
    Dim ok As Boolean = False

    Dim setting As String = gPrefs.UserPrefRead("Outlook", "IsInstalled", False)
    If (setting.Length = 0) Then setting = "1" 'default, if not specified
    ok = (setting = "1") 'check if Outlook is enabled
    ' Seeds the cached result from the preference; the probe below can only confirm it, so a
    ' failed probe still returns the preference-based value.
    _outlookExists = ok
    If (gPrefs.MSOutlookSupported = True) Then
      If (_outlookVerified = False) Then
        If (ok = True) Then
          Dim olApp As Object = GetObject(Nothing, "Outlook.Application")
          If (olApp Is Nothing) Then olApp = CreateObject("Outlook.Application") 'ErrorNum 429
          If (olApp IsNot Nothing) Then
            _outlookExists = True
          Else
            Beep()
            ' This call happens while _outlookVerified is still False, so the troubleshooting text
            ' is logged. The False argument keeps its message box from appearing here.
            ShowNoConnectMessage(False)   'Don't need to show a generic error message
          End If
          ' Only the local reference is dropped; the probe keeps no Outlook object.
          olApp = Nothing
        End If
        ' Set even when the preference said "0", so later calls return the preference-based result
        ' without probing.
        _outlookVerified = True
      End If
    End If
    Return _outlookExists

  End Function

  ''' <summary>
  ''' Builds one MailItem and either shows it for editing or sends it. The To, CC and BCC arguments
  ''' are semicolon-delimited address lists. bodyFormat "HTML" (an exact, case-sensitive match)
  ''' fills the HTML body, and any other value fills the plain body. Returns False when
  ''' InitializeOutTalker fails or no Outlook object is obtained, otherwise True once Display or
  ''' Send has been called.
  ''' </summary>
  Friend Shared Function SendEmailMessage(ByVal mailToList As String, ByVal mailSubject As String,
      ByVal mailBody As String, ByVal fileAttachmentList As ArrayList,
      Optional ByVal ccEmailList As String = "", Optional ByVal bccEmailList As String = "",
      Optional ByVal displayMessage As Boolean = True, Optional ByVal bodyFormat As String = "HTML",
      Optional ByVal sendFromEmail As String = "") As Boolean

    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
    ' * CC(readonly) As String (list of email address (delimited by semicolons))
    '   The display name and email address of each recipient contained in the 
    '   CC property.
    ' * Display Method: Displays the MailItem object in an inspector window.
    ' * Send Method: Sends the MailItem using the associated e-mail account or 
    '   profile so recipients get a copy of the message.
    ' * SentOnBehalfOfName(read-write) As String - Specifies the display 
    '   name of the person that an item was sent on behalf of.
    ' * To(read-write) As String (list of email address (delimited by semicolons).
    '   When assigned a string value, Microsoft Outlook automatically
    '   parses the display name and email address into the corresponding Recipient 
    '   object.
    ' * Display/Send - displays/sends the outgoing document.
    '+++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++

    On Error Resume Next

    Dim ok As Boolean = True
    Dim n As Integer = 0

    ' Passing True as the second flag lets InitializeOutTalker start Outlook first. No message box
    ' appears on failure because the first flag is False.
    If (InitializeOutTalker(False, True) = False) Then Return False
    Dim olApp As Object = Nothing
    olApp = CreateObject("Outlook.Application")
    ' Under On Error Resume Next a failed CreateObject leaves Err set. Error 429 gets one more
    ' attempt, and any other error leaves olApp as Nothing, which leads to ShowNoConnectMessage.
    If (Err.Number = 429) Then olApp = CreateObject("Outlook.Application") 'ErrorNum 429
    If (olApp Is Nothing) Then
      ShowNoConnectMessage()
    Else
      Dim oMsg As Object = Nothing
      oMsg = olApp.CreateItem(0) '=Outlook.MailItem
      If (sendFromEmail.Length > 0) Then
        ' Left unset when sendFromEmail is empty.
        oMsg.SentOnBehalfOfName = sendFromEmail
      End If
      oMsg.To = mailToList
      oMsg.CC = ccEmailList
      oMsg.BCC = bccEmailList
      oMsg.Subject = mailSubject
      ' In both branches mailBody is placed in front of the body Outlook already created for the
      ' item, so whatever Outlook inserted stays below the caller's text.
      If (bodyFormat = "HTML") Then
        ' olApp is reused to hold the Inspector; the application reference is not used after this
        ' point.
        olApp = oMsg.GetInspector ' -- Optional... activates Word engine.
        'this allows me to get access to the .htmlBody property, otherwise empty!
        oMsg.HTMLBody = mailBody & oMsg.HTMLBody
      Else
        oMsg.Body = mailBody & oMsg.Body
      End If
      If (fileAttachmentList IsNot Nothing) Then
        'Attach each file in the list...
        If (fileAttachmentList.Count > 0) Then
          'Loop through attachment list.
          Dim upper As Integer = fileAttachmentList.Count - 1
          For n = 0 To upper
            ' Each entry is converted with ToString and trimmed, so the list may hold strings or
            ' other objects. Blank entries are skipped rather than passed to Attachments.Add.
            Dim filePath As String = fileAttachmentList(n).ToString.Trim
            If (filePath.Length > 0) Then
              oMsg.Attachments.Add(filePath)
            End If
          Next
        End If
      End If
      ' True leaves the item open for the user to edit and send; False sends it at once without
      ' showing it.
      If (displayMessage = True) Then
        oMsg.Display() ' or .Save or .Send
      Else
        oMsg.Send()
      End If
      ' Errors from property sets, attachments, Display or Send are passed over by On Error Resume
      ' Next, so reaching here only means an Outlook object was obtained.
      ok = True
      Return ok
    End If
    Return False

  End Function

  ''' <summary>
  ''' Logs, and optionally shows, a fixed troubleshooting text at most once per process. The guard
  ''' and the flag both use _outlookVerified, which OutlookExists also sets after its probe. Once
  ''' that flag is True, later calls do nothing at all, so after a completed probe this routine
  ''' stays silent.
  ''' </summary>
  Private Shared Sub ShowNoConnectMessage(Optional ByVal showMessage As Boolean = True)

    On Error Resume Next

    If (_outlookVerified = False) Then
      _outlookVerified = True
      Dim msg As String = "Unable to connect to Outlook; this may " &
              "be caused by a Windows update that Is currently running Or waiting to start. " &
              "If an update Is pending Or in progress, please close this application until " &
              "the update Is finished, then restart your computer And try again." & vbCrLf & vbCrLf &
              "If no update Is running, close all applications, right-click on your Outlook shortcut " &
              "(on the Start Or Taskbar menu Or on your desktop) choose Properties, Compatibility (tab) And " &
              "make sure the 'Run this application as administrator' checkbox is NOT CHECKED." & vbCrLf & vbCrLf &
          "If still not working, close all applications and reinstall Microsoft Office (or " &
          "Outlook, if a single install), using the 'Repair' option."
      gLogs.WriteErrorLog(msg, "", False)
      'This message is non-critical, as the user is going to see another error right 
      'behind it when the Email doesn't get sent.
      If (showMessage = True) Then
        MessageBox.Show(msg, "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If
    End If

  End Sub

  ''' <summary>
  ''' Looks for a folder named inboxFolder directly under the first top-level folder in
  ''' Session.Folders and adds it there when it is absent. The outer loop always leaves after its
  ''' first pass, so later stores are never examined. Both names are lowercased before comparing, so
  ''' "Reports" matches an existing "reports" and returns 0.
  ''' </summary>
  Friend Shared Function CreateInboxFolder(ByVal inboxFolder As String) As Integer

    '0=Already Exists, 1=Folder Created Successfully, -1=Error Occured

    On Error Resume Next
    Dim result As Integer = -1

    ' -1 is returned when Outlook is not available.
    If (InitializeOutTalker(False, False) = False) Then Return -1
    Dim olApp As Object
    Dim leaveOpen As Boolean = False
    olApp = CreateObject("Outlook.Application")
    ' leaveOpen records that the Outlook object came from the retry after error 429. Only in that
    ' case is the reference cleared before returning.
    If (Err.Number = 429) Then olApp = CreateObject("Outlook.application") : leaveOpen = True
    If (olApp Is Nothing) Then
      ShowNoConnectMessage()
    Else
      Dim folders, subFolders As Object
      Dim ok As Boolean = False
      Dim j As Integer = 0
      Dim i As Integer = 0
      folders = olApp.Session.Folders
      If (folders IsNot Nothing) Then
        Dim subFullCount As Integer = folders.Count
        For i = 1 To subFullCount
          subFolders = folders(i).Folders
          Dim subSubFullCount As Integer = subFolders.Count
          For j = 1 To subSubFullCount
            Dim fname As String = subFolders(j).Name.tolower
            If (fname.ToLower = inboxFolder.ToLower) Then
              ok = True
              result = 0
              Exit For
            End If
          Next j
          If (ok = False) Then
            ' The folder is added under the same first store whose folders were just scanned.
            ' Errors from Add are passed over, so a result of 1 means the Add call was reached.
            subFolders.Add(inboxFolder)
            result = 1
          End If
          Exit For
        Next i
      End If
      folders = Nothing
      subFolders = Nothing
      If (leaveOpen = True) Then olApp = Nothing
      Return result
    End If
    Return -1

  End Function

  ''' <summary>
  ''' Scans the folder named inboxFolder in every store for messages whose subject contains
  ''' subjectKey, ignoring case. For each match with attachments, it derives a subfolder of
  ''' packageFolder from the subject and saves the attachments there, unpacking attached .msg files.
  ''' It then marks the message read and moves it to the Outlook folder outlookFolder in the same
  ''' store. packageFolder is joined by plain concatenation, so it needs a trailing backslash.
  ''' </summary>
  Friend Shared Sub SearchInboxForRepPkgs(ByVal packageFolder As String,
      ByVal outlookFolder As String, ByVal subjectKey As String,
      Optional ByVal inboxFolder As String = "Inbox")

    '++docs
    ' http://www.homeandlearn.co.uk/net/nets8p2.html
    '++

    On Error Resume Next

    ' Outlook is never launched here, and no message appears when it is unavailable; the routine
    ' simply returns.
    If (InitializeOutTalker(False, False) = False) Then Exit Sub
    Dim leaveOpen As Boolean = False
    Dim olApp As Object = CreateObject("Outlook.Application")
    If (Err.Number = 429) Then olApp = CreateObject("Outlook.application") : leaveOpen = True
    If (olApp Is Nothing) Then
      ShowNoConnectMessage()
      Exit Sub
    End If
    Dim foundSubj As Boolean = False
    Dim oFolders, oFolderSub, oAttach, oItemsSub, movingItem, oMsgAttach As Object
    Dim fName, foldName As String
    fName = "" : foldName = ""
    Dim i As Integer = 0
    Dim k As Integer = 0
    Dim j As Integer = 0
    oFolders = olApp.Session.Folders
    If (oFolders IsNot Nothing) Then
      Dim upper As Integer = oFolders.Count
      For i = 1 To upper
        oFolderSub = oFolders(i).Folders
        If (oFolderSub IsNot Nothing) Then
          Dim mfolder As Object = oFolderSub(inboxFolder)
          If (mfolder IsNot Nothing) Then
            If (mfolder.Items.Count > 0) Then
              Dim upperSub As Integer = mfolder.Items.Count
              For k = 1 To upperSub
                oItemsSub = mfolder.Items(k)
                ' Subject and key are both uppercased, so the match ignores case, and the folder
                ' name derived below is uppercase as well.
                Dim foldSub As String = oItemsSub.Subject.ToString.ToUpper
                If (foldSub.Contains(subjectKey.ToUpper) = True) Then
                  'Get folder name from subject line of email message & create folder if necessary...
                  If (oItemsSub.Attachments.Count > 0) Then
                    ' The folder name is the text before the first "*", with the character just
                    ' before the star dropped; anything up to the first colon is then removed.
                    ' Example: "PKG: ALPHA *1 OF 2*" gives starPos 11 and Substring(0, 10) "PKG:
                    ' ALPHA"; after the colon this leaves "ALPHA", and the folder becomes
                    ' packageFolder & "ALPHA\". A subject with no star, or one starting with "*",
                    ' gives an empty name, and no attachments are saved.
                    Dim starPos As Integer = foldSub.IndexOf("*"c)
                    If (starPos > 0) Then foldName = foldSub.Substring(0, starPos - 1).Trim Else foldName = ""
                    If (foldName.Contains(":") = True) Then foldName = foldName.Substring(foldName.IndexOf(":"c) + 1).Trim
                    ' IsPlainName rejects names that have a directory part, which keeps the
                    ' derived folder directly inside packageFolder.
                    If (foldName.Length > 0) AndAlso (IsPlainName(foldName) = True) Then
                      foldName = packageFolder & foldName & "\"
                      If (Directory.Exists(foldName) = False) Then
                        Directory.CreateDirectory(foldName)
                      End If
                      For Each oAttach In oItemsSub.Attachments
                        Dim attName As String = ""
                        attName = oAttach.FileName()
                        ' Attachment names that contain a path part are not saved.
                        If (IsPlainName(attName) = True) Then
                          fName = foldName & attName
                        Else
                          fName = ""
                        End If
                        If (fName.Length > 0) Then
                          ' Existing files are kept, so another pass over the same message does
                          ' not overwrite earlier copies.
                          If (File.Exists(fName) = False) Then
                            oAttach.SaveAsFile(fName)
                          End If
                          ' An attached .msg is saved, opened as an item with
                          ' CreateItemFromTemplate, and each of its plain-named attachments is
                          ' saved beside it. The saved .msg file is then deleted, so only its
                          ' inner files remain. Only one level is unpacked: a .msg inside the .msg
                          ' is saved as a file and kept.
                          If (fName.ToLower.EndsWith(".msg")) Then
                            Dim fNameOrig As String = fName
                            movingItem = oAttach.Application.CreateItemFromTemplate(fName)
                            For Each oMsgAttach In movingItem.Attachments
                              Dim innerName As String = ""
                              innerName = oMsgAttach.FileName()
                              If (IsPlainName(innerName) = True) Then
                                fName = foldName & innerName
                                If (File.Exists(fName) = False) Then
                                  oMsgAttach.SaveAsFile(fName)
                                End If
                              End If
                            Next
                            If (File.Exists(fNameOrig) = True) Then File.Delete(fNameOrig)
                          End If
                        End If
                      Next
                    End If
                  End If
                  ' The destination is looked up in the same store's folder collection. When that
                  ' lookup comes back empty, the folder is added and looked up again.
                  Dim myFolder As Object = oFolderSub(outlookFolder)
                  If (myFolder Is Nothing) Then oFolderSub.Add(outlookFolder)
                  myFolder = oFolderSub(outlookFolder)
                  Dim itemMoved As Boolean = False
                  If (myFolder IsNot Nothing) Then
                    ' Marked read before the move, so the item arrives in outlookFolder already
                    ' read.
                    oItemsSub.UnRead = False
                    ' Err is cleared so that Err.Number afterwards reflects only the Move call.
                    Err.Clear()
                    oItemsSub.Move(myFolder)
                    itemMoved = (Err.Number = 0)
                  End If
                  ' The subject was uppercased at the top of the loop, so this test uses the
                  ' text "*1 OF 1*". A moved match without that text ends this pass. The
                  ' recursive call at the end then scans the folder again from the start, because
                  ' moving items shifts the indexes of the Items collection.
                  If (itemMoved = True) AndAlso (foldSub.Contains("*1 OF 1*") = False) Then
                    foundSubj = True
                    Exit For
                  End If
                End If
              Next k
            End If
          End If
        End If
        ' Leaving both loops here passes control to the cleanup and the recursive call.
        If (foundSubj = True) Then
          Exit For
        End If
      Next i
    End If
    oFolders = Nothing
    oFolderSub = Nothing
    oAttach = Nothing
    oItemsSub = Nothing
    movingItem = Nothing
    oMsgAttach = Nothing
    If (leaveOpen = True) Then olApp = Nothing
    ' Each recursive pass starts again with InitializeOutTalker and a new Outlook object. Every
    ' moved match has left the inbox, so the passes end once one completes without moving a match
    ' that lacks "*1 OF 1*".
    If (foundSubj = True) Then SearchInboxForRepPkgs(packageFolder, outlookFolder, subjectKey, inboxFolder)

  End Sub

  ''' <summary>
  ''' True only for a bare file name: Path.GetFileName must return the name unchanged, so any
  ''' directory part fails. "report.pdf" passes, while "sub\report.pdf" gives "report.pdf" and
  ''' fails; "." and ".." are refused explicitly. An empty name passes, so callers test its length
  ''' separately. Any exception from Path.GetFileName counts as not plain.
  ''' </summary>
  Private Shared Function IsPlainName(ByVal name As String) As Boolean
    Try
      If (name = "." OrElse name = "..") Then Return False
      Return (name = Path.GetFileName(name))
    Catch ex As Exception
      Return False
    End Try
  End Function

  ''' <summary>
  ''' Turns arbitrary text into a table or column identifier. Punctuation is removed; "@", "&amp;"
  ''' and spaces become "_"; the two "__" passes collapse runs of up to four underscores into one; a
  ''' leading digit gets "T" in front. Examples: "Q1 Sales (Net)" becomes "Q1_Sales_Net", and "3D
  ''' Report" becomes "T3D_Report". Text that cleans down to nothing gives "Field1" or "Table1"
  ''' depending on isFieldName.
  ''' </summary>
  Friend Shared Function CleanupTableName(ByVal origName As String, Optional ByVal isFieldName As Boolean = False) As String

    Dim Newname As String = origName
    Try
      Newname = Newname.Replace("(", "")
      Newname = Newname.Replace(")", "")
      Newname = Newname.Replace("-", "")
      Newname = Newname.Replace(",", "")
      Newname = Newname.Replace(".", "")
      Newname = Newname.Replace(";", "")
      Newname = Newname.Replace(":", "")
      Newname = Newname.Replace("!", "")
      Newname = Newname.Replace("@", "_")
      Newname = Newname.Replace("$", "")
      Newname = Newname.Replace("%", "")
      Newname = Newname.Replace("#", "")
      Newname = Newname.Replace("?", "")
      Newname = Newname.Replace("&", "_")
      Newname = Newname.Replace("^", "")
      Newname = Newname.Replace("&", "")
      Newname = Newname.Replace("[", "")
      Newname = Newname.Replace("]", "")
      Newname = Newname.Replace("{", "")
      Newname = Newname.Replace("}", "")
      Newname = Newname.Replace("|", "")
      Newname = Newname.Replace("/", "")
      Newname = Newname.Replace("\", "")
      Newname = Newname.Replace("*", "")
      Newname = Newname.Replace("'", "")
      Newname = Newname.Replace("""", "")
      Newname = Newname.Replace(" ", "_")
      Newname = Newname.Replace("__", "_")
      Newname = Newname.Replace("__", "_")
      Newname = Newname.Replace(">", "")
      Newname = Newname.Replace("<", "")
      Newname = Newname.Replace("~", "")
      If (Newname.Length > 0) Then
        If (IsNumeric(Newname.Substring(0, 1)) = True) Then Newname = "T" & Newname
      Else
        If (isFieldName = True) Then
          Newname = "Field1"
        Else
          Newname = "Table1"
        End If
      End If
    Catch ex As Exception
      ' On an exception, the text as processed up to that point is returned rather than origName.
      gLogs.WriteToLog(ex, False, "")
    End Try
    Return Newname

  End Function

  ''' <summary>
  ''' Sends one forwarded copy per non-empty address by calling SendSelectedMessage with the
  ''' matching entries of the parallel arrays, and returns how many calls reported a message. Any
  ''' exception is logged and gives -1, discarding the count so far. Empty addresses are skipped but
  ''' still use up their index in the other arrays. The ByRef arrays are only read here.
  ''' </summary>
  Friend Shared Function MassEmailSelectedMessage(ByRef emailAddresses As String(),
      ByRef keyCodes As String(), ByRef emailSubject As String(), ByVal versionNo As String(),
      Optional ByVal displayMessage As Boolean = True, Optional ByVal emailTemplateIDs As String() = Nothing) As Integer

    'Call program to SEND each selected message via Outlook.
    'This program actually calls the "SendSelectedMessage" routine, which does the actual 
    'editing/saving of each email sent to a specific USER within the FOR/NEXT loop.
    'Don't convert 'emailAddresses' to an ArrayList because if the user picks multiple
    'different messages to send to the same user, we don't actually want the data
    'stacked and send multiple identical messages, as they know what they are sending.
    Dim nCount As Integer = 0
    Dim i As Integer = 0
    Dim mCount As Integer = 0

    Try
      ' A Nothing emailAddresses array makes GetUpperBound throw, which lands in the Catch and
      ' returns -1.
      Dim upper As Integer = emailAddresses.GetUpperBound(0)
      For i = 0 To upper
        If (emailAddresses(i).Length > 0) Then
          ' The arrays are parallel by index. Each of keyCodes, emailSubject, versionNo and
          ' emailTemplateIDs must have at least as many elements as emailAddresses. Left as
          ' Nothing, emailTemplateIDs gives an empty template ID for every address.
          mCount = SendSelectedMessage(emailAddresses(i), keyCodes(i), emailSubject(i),
              versionNo(i), displayMessage, If(emailTemplateIDs Is Nothing, "", emailTemplateIDs(i)))
          If (mCount > 0) Then
            'Keep track of number of emails successfully sent.
            nCount = nCount + 1
          End If
        End If
      Next
    Catch ex As Exception
      gLogs.WriteErrorLog(_myName & "MassEmailSelectedMessage:" & vbCrLf & ex.Message & vbCrLf & ex.ToString, True, False)
      nCount = -1 'Error Occurred
    End Try
    Return nCount

  End Function

  Friend Shared Function SendSelectedMessage(ByVal emailAddress As String, ByVal keyCode As String,
      ByVal emailSubject As String, ByVal versionNo As String,
      Optional ByVal displayMessage As Boolean = True, Optional ByVal mailItemID As String = "") As Integer

    On Error Resume Next

    '++documentation
    'Tutorial on how to extract attachments:
    '   http://www.computerperformance.co.uk/vba/email-attachments.htm
    '++

    Dim result As Integer = 0
    ' Return Nothing from an Integer function yields 0, the same value as "no message sent".
    If (InitializeOutTalker(False, False) = False) Then Return Nothing
    Dim leaveOpen As Boolean = False
    Dim olApp As Object = CreateObject("Outlook.Application")
    If (Err.Number = 429) Then olApp = CreateObject("Outlook.application") : leaveOpen = True
    If (olApp Is Nothing) Then
      ShowNoConnectMessage()
      Exit Function
    End If
    Dim oExpl, oSel, oMsg As Object
    Dim selItem As Object = Nothing
    Dim attachItem As Object
    Dim cntr As Integer = 0
    Dim pic As Integer = 0
    Dim messageBody As String = ""
    Dim messageBodyHTML As String = ""

    ' Errors from GetItemFromID are passed over and leave selItem as Nothing, so the selection in
    ' the active explorer is used instead.
    If (mailItemID.Length > 0) Then
      Dim oNS As Object = Nothing
      oNS = olApp.GetNamespace("MAPI")
      selItem = oNS.GetItemFromID(mailItemID)
    End If

    'Get selected message item from user display...
    If (selItem Is Nothing) Then
      If (olApp.ActiveExplorer IsNot Nothing) Then
        oExpl = olApp.ActiveExplorer
        oSel = oExpl.Selection
        If (oSel.Count > 0) Then
          selItem = oSel.Item(1)  'As of 11-1-11 added item=1 to get first selected item.
        End If
      End If
    End If
    If (selItem IsNot Nothing) Then
      Dim sender As String = emailAddress
      ' An empty address ends here with a result of 0, even when a source item was found.
      If (sender.Length > 0) Then
        oMsg = olApp.CreateItem(0) '=Outlook.MailItem
        oMsg.To = sender
        ' This overwrites only the ByVal parameter, so the subject the caller passed in is
        ' replaced by the source item's subject and the caller's value is unchanged.
        emailSubject = selItem.Subject
        oMsg.Subject = emailSubject
        oMsg.SendFrom = selItem.SendFrom

        If (selItem.Attachments.Count > 0) Then
          'copy each attachment into the attachment list... if they aren't already!
          Dim tDir1 As String = gFiles.CreateTempDirectoryFolder()
          For Each attachItem In selItem.Attachments
            If (attachItem Is Nothing) = False Then
              Dim attachName As String = attachItem.FileName
              Dim attachFile As String = tDir1 & System.IO.Path.GetFileName(attachName)
              If (attachFile.Length > 0) Then
                ' A file that already exists is neither overwritten nor attached again, so two
                ' source attachments with the same name give a single attachment on the new
                ' message.
                If (File.Exists(attachFile) = False) Then
                  attachItem.SaveAsFile(attachFile)
                  If (File.Exists(attachFile) = True) Then
                    oMsg.attachments.add(attachFile)
                  End If
                End If
              End If
            End If
          Next

        End If

        messageBody = ""
        messageBodyHTML = ""
        ' The Inspector is read first so that htmlBody can be read, as in SendEmailMessage. olApp
        ' is reused to hold it and is not used as the application afterwards.
        olApp = selItem.GetInspector 'Activates Word engine
        messageBody = selItem.Body
        messageBodyHTML = selItem.htmlBody
        ' When the item has no HTML body, the plain text is used as the HTML body as well.
        If (messageBodyHTML Is Nothing) = True Then messageBodyHTML = messageBody

        ' Placeholders are replaced in the HTML and plain bodies independently. Example: with
        ' versionNo "4.2" and keyCode "", the body "Build @VERSION, key @KEYCODE" becomes "Build
        ' 4.2, key @KEYCODE". An empty keyCode leaves its token in place, while @VERSION is always
        ' replaced, even by an empty version.
        If (messageBodyHTML.Contains("@VERSION") = True) And (messageBodyHTML.Length > 0) Then
          messageBodyHTML = messageBodyHTML.Replace("@VERSION", versionNo)
        End If
        If (messageBodyHTML.Contains("@KEYCODE") = True) Then
          If (keyCode.Length > 0) Then
            messageBodyHTML = messageBodyHTML.Replace("@KEYCODE", keyCode)
          End If
        End If
        If (messageBody.Contains("@VERSION") = True) And (messageBody.Length > 0) Then
          messageBody = messageBody.Replace("@VERSION", versionNo)
        End If
        If (messageBody.Contains("@KEYCODE") = True) Then
          If (keyCode.Length > 0) Then
            messageBody = messageBody.Replace("@KEYCODE", keyCode)
          End If
        End If

        oMsg.Body = messageBody
        oMsg.HTMLBody = messageBodyHTML

        cntr = cntr + 1 'Keep track of number of emails successfully sent.

        If (displayMessage = True) Then
          oMsg.Display() ' or .Save or .Send
          leaveOpen = False 'Keep Outlook while the message is displayed.
        Else
          oMsg.Send()
        End If
      End If
    End If
    ' result is 1 when the message was built and 0 otherwise. Errors from Display or Send are
    ' passed over and do not change it.
    result = cntr
    oSel = Nothing
    selItem = Nothing
    If (leaveOpen = True) Then olApp = Nothing
    Return result

  End Function

  ''' <summary>
  ''' Returns the EntryID of the first selected item in the active Outlook window, the value
  ''' SendSelectedMessage and OpenMailItem use to find the item again. With returnStatusMsgs True,
  ''' an empty result is replaced by a bracketed status text. Otherwise every failure, including
  ''' Outlook being unavailable, returns "".
  ''' </summary>
  Friend Shared Function SelectedMessageID(Optional ByVal returnStatusMsgs As Boolean = False) As String

    On Error Resume Next

    Dim result As String = ""
    Dim statMsg As String = ""
    Dim leaveOpen As Boolean
    Dim olApp, oExpl, oSel, selectedMessage As Object

    If (InitializeOutTalker(False, False) = True) Then
      leaveOpen = False
      olApp = CreateObject("Outlook.Application")
      If (Err.Number = 429) Then olApp = CreateObject("Outlook.application") : leaveOpen = True
      If (olApp Is Nothing) Then
        ShowNoConnectMessage()
      Else
        'Returns entryID property
        If (olApp.ActiveExplorer Is Nothing = False) Then
          oExpl = olApp.ActiveExplorer
          oSel = oExpl.Selection
          If (oSel.Count > 0) Then
            selectedMessage = oSel.Item(1)  'As of 11-1-11 added item=1 to get first selected item.
            If (selectedMessage Is Nothing) = False Then result = selectedMessage.EntryID.ToString
          Else
            statMsg = "<No Messages Selected>"
          End If
        Else
          statMsg = "<Outlook Is Not Open>"
        End If
        ' statMsg stays empty when a selection exists but its first item could not be read, so the
        ' result is "" then even with returnStatusMsgs.
        If (result.Length = 0) Then
          If (returnStatusMsgs) Then
            result = statMsg
          End If
        End If
      End If
    End If
    oSel = Nothing
    selectedMessage = Nothing
    If (leaveOpen = True) Then olApp = Nothing
    Return result

  End Function

  ''' <summary>
  ''' Follows the same flow as SelectedMessageID but returns the Subject of the first selected item,
  ''' with the same status texts when returnStatusMsgs is True.
  ''' </summary>
  Friend Shared Function SelectedMessageSubject(Optional ByVal returnStatusMsgs As Boolean = False) As String

    On Error Resume Next

    Dim result As String = ""
    Dim statMsg As String = ""
    Dim leaveOpen As Boolean
    Dim olApp, oExpl, oSel, selectedMessage As Object

    If (InitializeOutTalker(False, False) = True) Then
      leaveOpen = False
      olApp = CreateObject("Outlook.Application")
      If (Err.Number = 429) Then olApp = CreateObject("Outlook.application") : leaveOpen = True
      If (olApp Is Nothing) Then
        ShowNoConnectMessage()
      Else
        If (olApp.ActiveExplorer Is Nothing = False) Then
          oExpl = olApp.ActiveExplorer
          oSel = oExpl.Selection
          If (oSel.Count > 0) Then
            selectedMessage = oSel.Item(1)  'As of 11-1-11 added item=1 to get first selected item.
            If (selectedMessage Is Nothing) = False Then result = selectedMessage.Subject
          Else
            statMsg = "<No Messages Selected>"
          End If
        Else
          statMsg = "<Outlook Is Not Open>"
        End If
        If (result.Length = 0) Then
          If (returnStatusMsgs) Then
            result = statMsg
          End If
        End If
      End If
    End If
    oSel = Nothing
    selectedMessage = Nothing
    If (leaveOpen = True) Then olApp = Nothing
    Return result

  End Function

  ''' <summary>
  ''' Reads every mail item in the current Outlook selection into a new table with the
  ''' OutlookTblFields layout, cleaning each body with CleanupBodyText. Items whose Class is not 43,
  ''' and items AddMailItemRowData fails on, are left out. With nothing selected, it shows a prompt
  ''' when showMessages is True and returns the empty table. Any exception returns Nothing, and the
  ''' progress display is cleared in Finally.
  ''' </summary>
  Friend Shared Function CreateDataTableFromOutlook(Optional ByVal includeEmailChain As Boolean = False,
      Optional ByVal includeParagraphSpacing As Boolean = True, Optional ByVal saveAttachmentsToTempFolder As Boolean = False,
      Optional ByVal showMessages As Boolean = True) As DataTable

    Dim msgData As DataTable = Nothing
    Dim origID As String = ""
    Dim lineDelim As String = Environment.NewLine
    Dim origSndr As String = ""
    Dim origFlds As String = OutlookTblFields
    Dim origFlTp As String = OutlookTblTypes

    Dim msgCount As Integer = 0

    Dim leaveOpen As Boolean = False
    Dim olApp As Object = CreateObject("Outlook.Application")
    If (olApp Is Nothing) Then Return Nothing
    If (Err.Number = 429) Then olApp = CreateObject("Outlook.application") : leaveOpen = True
    Dim oMail As Object = Nothing
    Dim oNsp As Object = Nothing
    Dim oExpl As Object = Nothing
    Dim oSel As Object = Nothing
    Dim foldName As String = ""

    Try
      gWait.ShowProgressBar("Please wait... reading selected Outlook messages...")
      msgData = mData.CreateEmptyTable(origFlds, origFlTp, "Outlook_Messages", False)

      ' Looked up once for the whole selection and handed to each AddMailItemRowData call.
      origSndr = ServerCurrentUser(olApp)

      If (olApp.ActiveExplorer Is Nothing = False) Then
        oExpl = olApp.ActiveExplorer
        If (oExpl.Selection Is Nothing = False) Then
          oSel = oExpl.Selection
          If (oSel.Count > 0) Then
            ' The count text is captured once for the "Reading Message n of m" progress text;
            ' selection indexes start at 1.
            Dim tmpMsg As String = oSel.Count.ToString
            Dim upper As Integer = oSel.Count
            For msgCount = 1 To upper
              If (oSel(msgCount).Class = 43) Then 'olMail is message class 43
                gWait.ShowProgressBar("Reading Message " & msgCount.ToString & " of " & tmpMsg & "...")
                oMail = oSel.Item(msgCount)
                ' The parent folder name becomes the MESSAGE FOLDER line in the header built by
                ' AddMailItemRowData.
                foldName = oMail.Parent.Name.ToString
                Dim newRow As DataRow = msgData.NewRow
                ' cleanMessageText is True here, so each row holds the cleaned body; a False
                ' return leaves the row out of the table.
                If (AddMailItemRowData(oMail, newRow, origSndr, True,
                    includeEmailChain, includeParagraphSpacing, foldName, saveAttachmentsToTempFolder) = True) Then
                  msgData.Rows.Add(newRow)
                End If
              End If
            Next
          Else
            If (showMessages = True) Then
              MessageBox.Show("Please select as least ONE message in an Outlook view.", "No Selected Messages",
                  MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
          End If
        End If
      End If
    Catch ex As Exception
      msgData = Nothing
    Finally
      oNsp = Nothing
      oExpl = Nothing
      oSel = Nothing
      oMail = Nothing
      If (leaveOpen = True) Then olApp = Nothing
      gWait.ShowProgressBar("")
    End Try
    Return msgData

  End Function

  ''' <summary>
  ''' Returns the name of the account the Outlook session is logged on as, falling back to the
  ''' Windows user name when Outlook returns an empty name.
  ''' </summary>
  Private Shared Function ServerCurrentUser(ByRef olApp As Object) As String

    On Error Resume Next
    Dim srvrUser As String = olApp.Session.CurrentUser.Name
    If (srvrUser.Length = 0) Then srvrUser = Environment.UserName
    Return srvrUser

  End Function

  ''' <summary>
  ''' Reduces a mail body to readable text. It normalizes line breaks, drops separator rules, link
  ''' lines, mail-service footers and lines wrapped in angle brackets, sets off From: and Subject:
  ''' lines, and stops at the first line that starts a quoted section unless includeEmailChain is
  ''' True. On any exception, the trimmed original text is returned.
  ''' </summary>
  Private Shared Function CleanupBodyText(ByVal origText As String, ByVal senderName As String,
      Optional ByVal includeEmailChain As Boolean = False,
      Optional ByVal includeParagraphSpacing As Boolean = True) As String

    Dim cleanText As String = ""
    Dim origTextList() As String = Nothing
    ' Marker placed in the line list for breaks that must survive; it passes through the CRLF
    ' collapsing unchanged and only becomes a line break at the very end.
    Dim ParagraphDelim As String = "##!!$$!!##"
    ' True while lines after a quoted-section line are being skipped in chain mode; a From: line
    ' resets it.
    Dim EmailChain As Boolean = False
    ' Index of the last filled entry in origTextList; -1 means nothing has been added yet.
    Dim textIdx As Integer = -1
    Dim textLine As Integer = 0
    Dim textCleanUp As Integer = 0

    Try
      origText = origText.Trim
      If (origText.Length > 0) Then
        'Normalize line breaks and tabs.
        ReDim origTextList(0) : origTextList(0) = ""
        cleanText = origText
        cleanText = cleanText.Replace(Chr(13) & Chr(10), vbCrLf)
        cleanText = cleanText.Replace(Chr(10), vbCrLf)
        cleanText = cleanText.Replace(Chr(9), " ")

        ' Splitting on CR and trimming each piece strips any remaining LF, so every element holds
        ' one line of text or is empty.
        Dim txtMessages() As String = cleanText.Split(vbCr)
        If (txtMessages IsNot Nothing) Then
          Dim upper As Integer = txtMessages.GetUpperBound(0)
          For textLine = 0 To upper
            txtMessages(textLine) = txtMessages(textLine).Trim
            '* ADDED 12/15/15 to remove missing vbCrLfs from some lines.
            txtMessages(textLine) = txtMessages(textLine).Replace("vblf &", "").Trim

            If (txtMessages(textLine).Length > 0) Then
              Dim txtCompare As String = txtMessages(textLine)
              ' A line made only of dashes, five or more, becomes blank. Dashes inside ordinary
              ' text are kept because the test works on a copy.
              If (txtCompare.Contains("-----") = True) Then
                txtCompare = txtCompare.Replace("-", "")
                If (txtCompare.Length = 0) Then
                  txtMessages(textLine) = "" 'new blank line
                End If
              End If

              txtCompare = txtMessages(textLine)
              ' A rule of six or more underscores is blanked, and the following line is blanked
              ' too when it contains an http or https link.
              If (txtCompare.Contains("______") = True) Then
                txtCompare = txtCompare.Replace("_", "")
                If (txtCompare.Length = 0) Then
                  'ELIMINATE Line and ONE after it if it is a link!
                  txtMessages(textLine) = "" 'new blank line

                  If (textLine < txtMessages.GetUpperBound(0)) Then
                    If (txtMessages(textLine + 1).ToLower.Contains("http://") = True) Or
                        (txtMessages(textLine + 1).ToLower.Contains("https://") = True) Then
                      txtMessages(textLine + 1) = ""
                    End If
                  End If
                End If
              End If

              'Strip out devices and services used to send the email.
              If (txtMessages(textLine).Contains("Hotmail ") Or txtMessages(textLine).ToLower.Contains("microsoft live")) Then
                txtMessages(textLine) = ""
              End If

              'Place address line on separate solid line.
              If (txtMessages(textLine).ToLower.StartsWith("from:")) Then
                txtMessages(textLine) = vbCrLf & vbCrLf & txtMessages(textLine)
              End If
              'Place subject line on separate solid line.
              If (txtMessages(textLine).ToLower.StartsWith("subject:")) Then
                txtMessages(textLine) = txtMessages(textLine) & vbCrLf & vbCrLf
              End If
              ' Everything from the end-of-forward marker to the last line is blanked, so trailing
              ' forwarded content never reaches the output.
              If (txtMessages(textLine).ToLower.Contains("- end of forwarded message") = True) Then
                txtMessages(textLine) = ""
                For textCleanUp = textLine + 1 To txtMessages.GetUpperBound(0)
                  txtMessages(textCleanUp) = ""
                Next
              End If

              ' Keeps the text before the first "<http" and after the last ">", dropping
              ' everything in between. Example: "See <http…> here" gives "See" and "here", joined
              ' as "See here".
              If (txtMessages(textLine).ToLower.Contains("<http") = True) Then
                txtCompare = txtMessages(textLine).ToLower.Trim
                Dim txtPart1 As String = ""
                Dim txtPart2 As String = ""
                If (txtCompare.StartsWith("<http") = False) Then
                  txtPart1 = txtMessages(textLine).Substring(0, txtCompare.IndexOf("<http")).Trim
                End If
                If (txtCompare.EndsWith(">") = False) Then
                  txtPart2 = txtMessages(textLine).Substring(txtCompare.LastIndexOf(">") + 1).Trim
                End If
                txtCompare = txtPart1 & " " & txtPart2
                txtMessages(textLine) = txtCompare.Trim

              End If
              ' A line that both starts with "<" and ends with ">" is removed.
              If (txtMessages(textLine).StartsWith("<") = True And txtMessages(textLine).EndsWith(">") = True) Then
                txtMessages(textLine) = ""
              End If
            End If

            txtMessages(textLine) = txtMessages(textLine).Trim
            If (txtMessages(textLine).Length > 0) Then
              'MUST CHECK FOR SENDER NAME, not just "<http://>" because that chops off
              'the FWD message.
              If (txtMessages(textLine).ToLower.Contains("<http://>") = True And (senderName.Length > 0 AndAlso txtMessages(textLine).Contains(senderName) = True)) Or
                  (senderName.Length > 0 AndAlso txtMessages(textLine).StartsWith(senderName) = True) Or txtMessages(textLine).StartsWith("<http://>") Then
                'Only show the first section of the chain
                txtMessages(textLine) = txtMessages(textLine).Replace("<http://>", "").Trim
                Dim tmpText As String = txtMessages(textLine) & vbCrLf
                If (textIdx >= 0) AndAlso (origTextList(textIdx).Length > 0 And origTextList(textIdx) <> vbCrLf And
                    origTextList(textIdx).EndsWith(vbCrLf & vbCrLf) = False) Then
                  tmpText = ParagraphDelim & tmpText
                End If
                textIdx = textIdx + 1
                ReDim Preserve origTextList(textIdx)
                origTextList(textIdx) = tmpText
                ' Without includeEmailChain, processing ends at this first section line and
                ' everything after it is dropped. With it, a dashed rule 30 characters longer than
                ' the line plus its CRLF is added, and the following lines are skipped until a
                ' From: line. Example: a 20-character line gives tmpText of 22 characters and a
                ' rule of 52 dashes.
                If (includeEmailChain = False) Then
                  Exit For
                Else
                  EmailChain = True
                  textIdx = textIdx + 1
                  ReDim Preserve origTextList(textIdx)
                  origTextList(textIdx) = StrDup(tmpText.Length + 30, "-") & ParagraphDelim
                End If

              Else
                ' A From: line always ends a skipped chain section, so the next quoted message's
                ' header and body are kept.
                If (txtMessages(textLine).ToLower.StartsWith("from:")) Then
                  EmailChain = False
                End If
                If (EmailChain = False) Then 'Dimension string (if necessary)
                  textIdx = textIdx + 1
                  ReDim Preserve origTextList(textIdx)
                  ' With paragraph spacing, every kept line ends in CRLF, so the join produces a
                  ' blank line between lines. Without it, Subject: lines are wrapped in
                  ' ParagraphDelim so that they still stand on their own line after the collapsing
                  ' below.
                  If (includeParagraphSpacing = True) Then
                    origTextList(textIdx) = txtMessages(textLine) & vbCrLf
                  Else
                    origTextList(textIdx) = txtMessages(textLine)
                    If (txtMessages(textLine).ToLower.StartsWith("subject:")) Then
                      origTextList(textIdx) = ParagraphDelim & origTextList(textIdx) & ParagraphDelim
                    End If
                  End If

                End If
              End If

            Else
              ' A blank input line adds a CRLF to the entry before the newest one. This is skipped
              ' when that entry is empty, a lone CRLF, or already ends with a double CRLF or
              ' ParagraphDelim, while chain lines are being skipped, and before two entries exist.
              If (textIdx > 0 And EmailChain = False) Then
                If (origTextList(textIdx - 1).Length > 0 And
                    origTextList(textIdx - 1) <> vbCrLf And
                    origTextList(textIdx - 1).EndsWith(vbCrLf & vbCrLf) = False And
                    origTextList(textIdx - 1).EndsWith(ParagraphDelim) = False) Then
                  origTextList(textIdx - 1) = origTextList(textIdx - 1) & vbCrLf
                End If
              End If
            End If

          Next
        End If
        ' Joining puts one more CRLF between entries, and one pass turns triple breaks into double
        ' ones. Without paragraph spacing, a further pass reduces double breaks to single. Only
        ' then are the ParagraphDelim markers turned into CRLF, so the breaks they mark are not
        ' collapsed.
        cleanText = String.Join(vbCrLf, origTextList)
        cleanText = cleanText.Replace(vbCrLf & vbCrLf & vbCrLf, vbCrLf & vbCrLf)
        If (includeParagraphSpacing = False) Then
          cleanText = cleanText.Replace(vbCrLf & vbCrLf & vbCrLf, vbCrLf & vbCrLf)
          cleanText = cleanText.Replace(vbCrLf & vbCrLf, vbCrLf)
        End If
        cleanText = cleanText.Replace(ParagraphDelim, vbCrLf)

        txtMessages = Nothing
        origTextList = Nothing
      End If
    Catch ex As Exception
      cleanText = origText
    End Try
    Return cleanText

  End Function

  ''' <summary>
  ''' Fills one table row from a mail item. Returns True on success; any exception is logged and
  ''' returns False with the row partly filled. Email_Message gets a header block followed by the
  ''' body, which is cleaned by CleanupBodyText only when cleanMessageText is True. Attachments are
  ''' either saved to a fresh temp folder and listed by full path, or only listed by name.
  ''' </summary>
  Private Shared Function AddMailItemRowData(ByRef mItem As Object, ByRef nRow As DataRow,
      ByVal currentUserName As String, Optional ByVal cleanMessageText As Boolean = True,
      Optional ByVal includeEmailChain As Boolean = False, Optional ByVal includeParagraphSpacing As Boolean = True,
      Optional ByVal mailItemFolder As String = "",
      Optional ByVal saveAttachmentsToTempFolder As Boolean = False) As Boolean

    Dim result As Boolean = False
    Dim olMsgID As String = ""
    Dim imprtnc As String = ""
    Dim unread As String = ""
    Dim subText As String = ""
    Dim msgRecd As String = ""
    Dim sentDate As String = ""
    Dim msgText As String = ""
    Dim destFolder As String = ""
    Dim msgAttch As String = ""
    Dim attachItem As Object = Nothing
    Dim senderRep As String = ""
    Dim attMaxSize As Long = 0

    Try
      'Identify where the attachments will be saved...
      If (saveAttachmentsToTempFolder = True) Then
        ' Each call gets its own folder inside the temp directory, named by the first 8 characters
        ' of a new unique ID, so attachments of different messages do not overwrite each other.
        destFolder = mData.CreateUniqueID()
        destFolder = destFolder.Substring(0, 8)
        destFolder = gFiles.GetTempDirectory() & destFolder & "\"
        If (Directory.Exists(destFolder) = False) Then Directory.CreateDirectory(destFolder)
        'AND... check for maximum attachment size from preferences.
        If (gPrefs.PrefCheckAttachFileSize = True) Then
          ' The preference value is multiplied by 1024 before it is compared with gFiles.FileSize;
          ' a setting of 500 gives a limit of 512000. Zero or less means no limit.
          attMaxSize = gPrefs.PrefAttachmentSize
          If (attMaxSize > 0) Then
            attMaxSize = attMaxSize * 1024
          End If
        End If
      End If

      'ITEMS: Attachments,ReceivedTime,SenderName,SenderEmailAddress,Body,HTMLBody,To,Cc,Bcc,EntryID,MessageClass,Subject,UnRead
      Dim msgSndr As String = mItem.SenderName
      Dim origSndr As String = mItem.To
      Dim msgSndrAddr As String = mItem.SenderEmailAddress
      senderRep = ""
      ' For Exchange senders ("EX"), SenderEmailAddress is not an SMTP address, so the Exchange
      ' user's primary SMTP address replaces it when one is available.
      If (mItem.SenderEmailType IsNot Nothing) Then
        If (mItem.SenderEmailType = "EX") Then
          Dim exchSender As Object = mItem.Sender
          If exchSender IsNot Nothing Then
            If exchSender.GetExchangeUser() IsNot Nothing Then
              msgSndrAddr = exchSender.GetExchangeUser().PrimarySmtpAddress
            End If
          End If
        End If
      End If
      ' Importance values 0 and 2 become "Low" and "High", and every other value, including 1,
      ' becomes "Normal". SearchFoldersByTextValue uses the same mapping for its importance
      ' filter.
      Dim msgImprtnc As String = mItem.Importance.ToString
      Select Case msgImprtnc
        Case "0"
          msgImprtnc = "Low"
        Case "2"
          msgImprtnc = "High"
        Case Else
          msgImprtnc = "Normal"
      End Select
      imprtnc = msgImprtnc
      olMsgID = mItem.EntryID.ToString 'use ID when finding the message!
      subText = mItem.Subject.ToString
      msgRecd = mItem.ReceivedTime.ToString
      ' Full_Date keeps only the date part: the received time text is parsed with CDate, shortened
      ' with ToShortDateString and parsed again when stored, so the stored time is midnight.
      ' File_Name_Text joins the sender name and this short date with "_".
      sentDate = CDate(msgRecd).ToShortDateString
      senderRep = msgSndr & "_" & sentDate
      ' Read_Status is "Yes" for a read item and "No" for an unread one; the filter in
      ' SearchFoldersByTextValue compares against the same words.
      unread = "Yes"
      If (mItem.Unread = True) Then unread = "No"
      msgText = mItem.Body
      'Clean up message text when requested, but not when displaying/searching the message list.
      If (cleanMessageText = True) Then msgText = CleanupBodyText(msgText, msgSndr, includeEmailChain, includeParagraphSpacing)
      If (mItem.Attachments.Count > 0) Then
        Dim attachCnt As Integer = 0
        For Each attachItem In mItem.Attachments
          If (attachItem Is Nothing = False) Then
            Dim fileName As String = attachItem.FileName
            If (fileName.Length > 0) Then
              If (saveAttachmentsToTempFolder = True) Then 'Save attachments to temporary folder only.
                ' Only when saving: names that start with "image" and end in .png or .jpg, in any
                ' case, are neither saved nor listed.
                If (fileName.ToLower.StartsWith("image") = True) Then
                  If (fileName.ToLower.EndsWith(".png") Or fileName.ToLower.EndsWith(".jpg")) Then
                    fileName = "" 'drop this file from the list.
                  End If
                End If
                If (fileName.Length > 0) AndAlso (IsPlainName(fileName) = True) Then
                  Dim attachFile As String = destFolder & fileName
                  ' A file over the size limit has already been written to the temp folder; it is
                  ' only left out of the list.
                  attachItem.SaveAsFile(attachFile)
                  If (File.Exists(attachFile) = True) Then
                    'Check file size for this file only; drop the attachment if over limit.
                    If (attMaxSize > 0) Then
                      Dim attchSize As Long = gFiles.FileSize(attachFile)
                      If (attchSize > attMaxSize) Then
                        attachFile = ""
                      End If
                    End If
                    If (attachFile.Length > 0) Then
                      ' Saved files are listed as full paths, each followed by "|", which is the
                      ' form CopyMessagesToClipboard and CopyMessagesToFolder split on. The final
                      ' pipe is trimmed below.
                      msgAttch = msgAttch & attachFile & "|"
                    End If
                  End If
                End If
              Else
                ' Without saving, only names are listed, each followed by a blank line, so the
                ' column then holds display text rather than paths.
                msgAttch = msgAttch & fileName & vbCrLf & vbCrLf
              End If
            End If
          End If
        Next
      End If

      ' ParseOutlookMessage reads this header layout back. With a sender name, it starts "MESSAGE
      ' FROM <name> (<address>)" followed by a "RECEIVED <time>." line. Without one, it starts
      ' "MESSAGE RECEIVED <time> FROM <address>.". SENT TO, SUBJECT, IMPORTANCE and MESSAGE FOLDER
      ' lines follow, then a blank line and the body.
      Dim msgFull As String = ""
      If (msgSndr.Length > 0) Then
        msgFull = "MESSAGE FROM " & msgSndr
        If (msgSndrAddr.Length > 0) Then
          msgFull = msgFull & " (" & msgSndrAddr & ")"
        End If
        If (msgRecd.Length > 0) Then
          msgFull = msgFull & vbCrLf & "RECEIVED " & msgRecd & "."
        End If
      Else
        If (msgRecd.Length > 0) Then
          msgFull = "MESSAGE RECEIVED " & msgRecd
          If (msgSndrAddr.Length > 0) Then
            msgFull = msgFull & " FROM " & msgSndrAddr & "."
          Else
            msgFull = msgFull & "."
          End If
        End If
      End If
      If (origSndr.Length > 0) Then msgFull = msgFull & vbCrLf & "SENT TO: " & origSndr
      msgFull = msgFull & vbCrLf & vbCrLf & "SUBJECT: " & subText
      If (imprtnc.Length > 0) Then msgFull = msgFull & vbCrLf & "IMPORTANCE: " & imprtnc.ToUpper
      If (mailItemFolder.Length > 0) Then msgFull = msgFull & vbCrLf & "MESSAGE FOLDER: " & mailItemFolder
      If (msgText.Length > 0) Then msgFull = msgFull & vbCrLf & vbCrLf & msgText

      msgText = msgFull

      If (msgAttch.EndsWith("|")) Then
        msgAttch = msgAttch.TrimEnd("|"c) 'Trim EndOf File Name Delimiter
      End If

      ' KeyID is a new unique ID on every call, so reading the same message twice gives two rows
      ' with different KeyID values but the same Outlook_KeyID.
      nRow("KeyID") = mData.CreateUniqueID()
      nRow("Outlook_KeyID") = olMsgID
      nRow("Full_Date") = CDate(sentDate)
      nRow("Importance_Tag") = imprtnc
      nRow("Read_Status") = unread
      nRow("Sender_Name") = msgSndr
      nRow("Sender_Email_Address") = msgSndrAddr
      nRow("Subject_Text") = subText
      nRow("Received_Date") = msgRecd
      nRow("Email_Message") = msgText
      nRow("File_Name_Text") = senderRep
      nRow("Attached_Files") = msgAttch
      result = True

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
    Return result

  End Function

  ''' <summary>
  ''' Reads the selection through CreateDataTableFromOutlook without paragraph spacing and puts all
  ''' message texts on the clipboard, separated by blank lines. When there is more than one row,
  ''' each text gets a numbered banner. With saveAttachmentsFolder set, attachments are saved to
  ''' temp folders first and then copied into it. Returns True only when some text was placed on the
  ''' clipboard.
  ''' </summary>
  Friend Shared Function CopyMessagesToClipboard(ByVal includeEmailChain As Boolean,
      Optional ByVal saveAttachmentsFolder As String = "", Optional ByVal showMessages As Boolean = True) As Boolean

    Dim result As Boolean = False

    Dim saveAttachInFolder As Boolean = (saveAttachmentsFolder.Length > 0)
    Dim clipText As String = ""
    Dim msgCtr As Integer = 0
    Dim sepChars As String = StrDup(50, "=") & vbCrLf
    Dim currRow As Integer = 0

    Try
      Dim msgData As DataTable = CreateDataTableFromOutlook(includeEmailChain, False, saveAttachInFolder, showMessages)
      If (msgData Is Nothing = False) Then
        'Attachments are saved in the attachment(s) folder as well as appended to the email text...
        saveAttachmentsFolder = saveAttachmentsFolder.Trim
        saveAttachInFolder = (saveAttachmentsFolder.Length > 0)
        If (saveAttachInFolder = True) Then
          'Check and verify destination folder.
          If (saveAttachmentsFolder.EndsWith("\") = False) Then
            saveAttachmentsFolder = saveAttachmentsFolder & "\"
          End If
          If (Directory.Exists(saveAttachmentsFolder) = False) Then
            Directory.CreateDirectory(saveAttachmentsFolder)
          End If
        End If
        For currRow = 0 To msgData.Rows.Count - 1
          Dim msgText As String = msgData.Rows(currRow).Item("Email_Message").ToString
          If (msgText.Length > 0) Then
            msgCtr = msgCtr + 1
            If (msgData.Rows.Count > 1) Then
              ' Banner for the second of several messages: a line of 50 "=", then "MESSAGE No. 2",
              ' another line of 50 "=", a blank line and the text. msgCtr counts only rows that
              ' have text, so the numbers stay consecutive when a row has none.
              msgText = sepChars & "MESSAGE No. " & msgCtr.ToString & vbCrLf & sepChars & vbCrLf & msgText
            End If
            If (clipText.Length = 0) Then
              'This is the first message---add text to clipboard text.
              clipText = msgText
            Else
              clipText = clipText & vbCrLf & vbCrLf & msgText
            End If
          End If
          If (saveAttachInFolder = True) Then
            Dim attchList As String = msgData.Rows(currRow).Item("Attached_Files").ToString
            If (attchList.Length > 0) Then
              Dim attachments() As String = attchList.Split("|"c)
              For Each filePath As String In attachments
                If (filePath.Length > 0) Then
                  Dim fName As String = Path.GetFileName(filePath)
                  ' Copies from the temp path stored in Attached_Files and overwrites a file of
                  ' the same name, so of two attachments named alike only the one copied last
                  ' remains.
                  File.Copy(filePath, saveAttachmentsFolder & fName, True)
                End If
              Next
              attachments = Nothing
            End If
          End If
        Next
        msgData = Nothing
      End If
      If (clipText.Length > 0) Then
        result = True
        ' Clipboard.SetText does not accept an empty string, and the length test above rules that
        ' out.
        Clipboard.SetText(clipText)
        clipText = ""
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
    Return result

  End Function

  ''' <summary>
  ''' Writes each selected message to a .txt file in targetFolder and copies its saved attachments
  ''' there too. Attachments are always saved to temp folders first, since the third argument is
  ''' True. Returns True when at least one row was read, even if no text file was written.
  ''' </summary>
  Friend Shared Function CopyMessagesToFolder(ByVal includeEmailChain As Boolean,
      ByVal targetFolder As String, Optional ByVal showMessages As Boolean = True) As Boolean

    Dim result As Boolean = False

    Dim msgCtr As Integer = 0
    Dim currRow As Integer = 0

    Try
      Dim msgData As DataTable = CreateDataTableFromOutlook(includeEmailChain, False, True, showMessages)
      If (msgData Is Nothing = False) Then
        'Create each email message as a text file; export attachments to folder too.
        If (targetFolder.EndsWith("\") = False) Then
          targetFolder = targetFolder & "\"
        End If
        If (Directory.Exists(targetFolder) = False) Then
          Directory.CreateDirectory(targetFolder)
        End If
        For currRow = 0 To msgData.Rows.Count - 1
          msgCtr = msgCtr + 1
          Dim msgSubj As String = msgData.Rows(currRow).Item("Subject_Text").ToString
          Dim msgDate As String = msgData.Rows(currRow).Item("Received_Date").ToString
          Dim msgTEXT As String = msgData.Rows(currRow).Item("Email_Message").ToString
          If (msgTEXT.Length > 0) Then
            ' The file name is the subject, ": " and the received time, passed through
            ' gText.CleanupFileName. Two messages that give the same cleaned name overwrite each
            ' other, because File.WriteAllText replaces an existing file.
            Dim fName As String = msgSubj & ": " & msgDate
            fName = gText.CleanupFileName(fName)
            fName = targetFolder & fName & ".txt"
            File.WriteAllText(fName, msgTEXT)
          End If
          Dim attchList As String = msgData.Rows(currRow).Item("Attached_Files").ToString
          If (attchList.Length > 0) Then
            Dim attachments() As String = attchList.Split("|"c)
            For Each filePath As String In attachments
              If (filePath.Length > 0) Then
                Dim fName As String = Path.GetFileName(filePath)
                ' Same overwrite rule as in CopyMessagesToClipboard: a file of the same name in
                ' targetFolder is replaced.
                File.Copy(filePath, targetFolder & fName, True)
              End If
            Next
            attachments = Nothing
          End If
        Next
        msgData = Nothing
      End If
      result = (msgCtr > 0)
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
    Return result

  End Function

  ''' <summary>
  ''' Creates a fresh dialog on each call and keeps it in _dlgOutlook; any exception from creating
  ''' or running it is logged.
  ''' </summary>
  Friend Shared Sub ShowOutlookReviewDialog()
    Try
      _dlgOutlook = New dlgOutlook
      _dlgOutlook.ReviewOutlookMessages()
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub

  ''' <summary>
  ''' Finds mail items in one Outlook folder and filters them. An empty folderToSearch lets the user
  ''' pick a folder, which is searched with its direct subfolders. A named folder, matched exactly
  ''' against store names and then first-level folders, is searched alone. Filters apply in order:
  ''' sender, received date, importance, read status, then a case-insensitive text search over five
  ''' columns. Returns Nothing when no folder is found or picked.
  ''' </summary>
  Friend Shared Function SearchFoldersByTextValue(ByVal textToFind As String, Optional ByVal senderName As String = "",
      Optional ByVal emailIsRead As String = "", Optional ByVal emailImportance As String = "",
      Optional ByVal dateReceived As String = "", Optional ByVal showMessages As Boolean = True,
      Optional ByVal includeEmailChain As Boolean = False, Optional ByVal folderToSearch As String = "",
      Optional ByVal includeParagraphSpacing As Boolean = False) As DataTable

    '++docs
    'Reads the indicated Outlook folder (or one picked by the user) and its subfolders.
    '   https://msdn.microsoft.com/en-us/library/office/ff866394.aspx#Anchor_6
    '++

    Dim leaveOpen As Boolean = False
    Dim olApp As Object = CreateObject("Outlook.Application")
    If (olApp Is Nothing) Then Return Nothing
    If (Err.Number = 429) Then olApp = CreateObject("Outlook.application") : leaveOpen = True
    Dim oMail As Object = Nothing
    Dim oFlds As Object = Nothing
    Dim oInbx As Object = Nothing
    Dim selFolder As Object = Nothing

    Dim msgTable As DataTable = Nothing
    Dim folderName As String = ""
    Dim delimText As String = ""
    Dim origFlds As String = OutlookTblFields
    Dim origFlTp As String = OutlookTblTypes
    Dim searchFields() As String = "Sender_Name|Sender_Email_Address|Subject_Text|Email_Message|Attached_Files".Split("|"c)
    Dim sendFolders As ArrayList = New ArrayList
    Dim origSndr As String = ""
    Dim localFolder As Object = Nothing
    Dim foundFolder As Boolean = False

    Dim msgCount As Integer = 0
    Dim pstCount As Integer = 0
    Dim fmlCount As Integer = 0

    Try
      Dim oNsp As Object = Nothing
      oNsp = olApp.GetNamespace("MAPI")
      ' PickFolder returns Nothing when the user cancels, which leads straight to returning
      ' Nothing.
      If (folderToSearch.Length = 0) Then
        'Pick a folder using Outlook's built-in Folder Picker.
        localFolder = oNsp.PickFolder
      Else
        oFlds = olApp.Session.Folders
        If (oFlds Is Nothing = False) Then
          Dim upper As Integer = oFlds.Count
          For fmlCount = 1 To upper
            oInbx = oFlds(fmlCount)
            If (oInbx Is Nothing = False) Then
              Dim ckFld As String = oInbx.Name
              If (ckFld = folderToSearch) Then
                localFolder = oInbx
                foundFolder = True
                Exit For
              End If
            End If
            ' A store's first-level folders are searched only when the store name itself did not
            ' match; deeper folders are never matched by name.
            If (localFolder Is Nothing = True) Then
              Dim subFlds As Object = oFlds(fmlCount).folders
              If (subFlds Is Nothing = False) Then
                Dim pstUpper As Integer = subFlds.Count
                For pstCount = 1 To pstUpper
                  oInbx = subFlds(pstCount)
                  If (oInbx Is Nothing = False) Then
                    Dim ckFld As String = oInbx.Name
                    If (ckFld = folderToSearch) Then
                      localFolder = oInbx
                      foundFolder = True
                      Exit For
                    End If
                  End If
                Next
              End If
            End If
            If (localFolder Is Nothing = False) Then Exit For
          Next fmlCount
        End If
      End If

      If (localFolder Is Nothing = False) Then
        origSndr = ServerCurrentUser(olApp)

        Dim selDate As DateTime = Nothing
        Dim delimType As String = ""
        ' dateReceived has the form operator, "|", date, for example ">=|" followed by a date.
        ' Without a "|", or with an empty operator, no date filter applies. An operator other than
        ' =, >, >=, < or <= lets every message pass. If the date part cannot be parsed, selDate
        ' keeps its default value while the operator is still applied.
        If (dateReceived.Length > 0) Then
          If (dateReceived.Contains("|") = True) Then
            delimType = dateReceived.Substring(0, dateReceived.IndexOf("|"))
            dateReceived = dateReceived.Substring(dateReceived.IndexOf("|") + 1)
            If (delimType.Length > 0) Then
              If (IsDate(dateReceived) = True) Then
                selDate = CDate(dateReceived)
              End If
            End If
          End If
        End If

        msgTable = mData.CreateEmptyTable(origFlds, origFlTp, "Outlook_Messages", False)
        textToFind = textToFind.ToLower
        ' Index 0 is the folder itself and 1 to Count are its direct subfolders. The loop leaves
        ' after index 0 when the folder was found by name.
        Dim multiLevels As Integer = localFolder.Folders.Count
        For pstCount = 0 To multiLevels
          Dim selFolders As Object = Nothing
          If (pstCount = 0) Then
            selFolders = localFolder
          Else
            If (foundFolder = True) Then Exit For
            selFolders = localFolder.folders(pstCount)
          End If

          gWait.ShowProgressBar("Checking items in " & selFolders.Name & "...")
          If (selFolders.Items.Count > 0) Then
            Dim upper As Integer = selFolders.Items.Count
            ' Items are read from the last index down to the first.
            For msgCount = upper To 1 Step -1
              oMail = selFolders.Items(msgCount)
              If (oMail.Class = 43) Then 'olMail is message class 43
                Dim chkMsg As Boolean = True
                If (senderName.Length > 0) Then
                  If (oMail.SenderName <> senderName) Then chkMsg = False
                End If
                If (chkMsg = True) And (delimType.Length > 0) Then
                  ' Only the date part is compared, so "=" matches every message received on that
                  ' day, whatever the time.
                  Dim checkDate As Date = CDate(oMail.ReceivedTime.ToString)
                  checkDate = CDate(checkDate.ToShortDateString)
                  Select Case delimType
                    Case "="
                      If (checkDate <> selDate) Then
                        chkMsg = False
                      End If
                    Case ">"
                      If (checkDate <= selDate) Then
                        chkMsg = False
                      End If
                    Case ">="
                      If (checkDate < selDate) Then
                        chkMsg = False
                      End If
                    Case "<"
                      If (checkDate >= selDate) Then
                        chkMsg = False
                      End If
                    Case "<="
                      If (checkDate > selDate) Then
                        chkMsg = False
                      End If
                  End Select
                End If
                If (chkMsg = True) And (emailImportance.Length > 0) Then
                  Dim msgImprtnc As String = oMail.Importance.ToString
                  Select Case msgImprtnc
                    Case "0"
                      msgImprtnc = "Low"
                    Case "2"
                      msgImprtnc = "High"
                    Case Else
                      msgImprtnc = "Normal"
                  End Select
                  If (msgImprtnc <> emailImportance) Then
                    chkMsg = False
                  End If
                End If
                If (chkMsg = True) And (emailIsRead.Length > 0) Then
                  Dim hasRead As String = "Yes"
                  If (oMail.Unread = True) Then hasRead = "No"
                  If (hasRead <> emailIsRead) Then
                    chkMsg = False
                  End If
                End If
                If (chkMsg = True) Then
                  Dim newRow As DataRow = msgTable.NewRow
                  ' Rows are built without cleaning so the search sees the raw header and body
                  ' text; only matching rows get their body cleaned below.
                  If (AddMailItemRowData(oMail, newRow, origSndr, False,
                      includeEmailChain, includeParagraphSpacing, "Folder: " & selFolders.Name, False) = True) Then
                    Dim strMatch As Boolean = False
                    If (textToFind.Length = 0) Then
                      strMatch = True
                    Else
                      ' Example: textToFind "Invoice" was lowercased to "invoice" and matches the
                      ' subject "Re: INVOICE 12", because each column value is lowercased too. An
                      ' empty textToFind accepts every row.
                      For Each searchItem As String In searchFields
                        Dim colValue As String = newRow.Item(searchItem).ToString.ToLower
                        If (colValue = textToFind) Or (colValue.Contains(textToFind) = True) Then
                          strMatch = True
                          Exit For
                        End If
                      Next
                    End If
                    If (strMatch = True) Then
                      Dim mailSender As String = oMail.SenderName
                      Dim origText As String = newRow.Item("Email_Message").ToString
                      newRow.Item("Email_Message") = CleanupBodyText(origText, mailSender, includeEmailChain, False)
                      msgTable.Rows.Add(newRow)
                    End If
                  End If
                End If
              End If
            Next
          End If
        Next

      End If

    Catch ex As Exception
      ' Rows added before the exception stay in msgTable and are returned.
      gLogs.WriteToLog(ex, showMessages, "")

    Finally
      gWait.ShowProgressBar("")
      sendFolders = Nothing
      searchFields = Nothing

    End Try

    Return msgTable

  End Function

  ''' <summary>
  ''' Opens each listed EntryID in its own Outlook window and returns True when at least one item
  ''' was displayed. Empty IDs are skipped. An exception, such as an ID Outlook cannot resolve, ends
  ''' the loop, and the items already displayed stay open.
  ''' </summary>
  Friend Shared Function OpenMailItem(ByVal outlookKeyList As List(Of String)) As Boolean

    Dim result As Boolean = False

    Dim olApp As Object = CreateObject("Outlook.Application")
    If (olApp Is Nothing) Then Return False
    Dim oNsp As Object = Nothing
    Dim selMail As Object = Nothing
    Dim cntr As Integer = 0

    Try
      oNsp = olApp.GetNamespace("MAPI")
      oNsp.Logon() '<--- require username/password the first time

      Dim upper As Integer = outlookKeyList.Count - 1
      For cntr = 0 To upper
        Dim olMsgID As String = outlookKeyList(cntr)
        If (olMsgID.Length > 0) Then
          selMail = oNsp.GetItemFromID(olMsgID)
          If (selMail Is Nothing = False) Then
            selMail.Display()
            result = True
          End If
        End If
      Next

    Catch ex As Exception
      gLogs.WriteErrorLog(ex.Message, ex.ToString, False)

    Finally
      oNsp = Nothing
      selMail = Nothing
      gWait.ShowProgressBar("")
    End Try

    Return result

  End Function

  ''' <summary>
  ''' Moves each listed item into the first folder named targetFolder, searching store names and
  ''' then their first-level folders with an exact, case-sensitive match. Items are marked read
  ''' before moving. Returns the number moved, 0 when the folder is not found, and -1 on any
  ''' exception, even if some items had already moved.
  ''' </summary>
  Friend Shared Function MoveItemsToFolder(ByRef outlookKeyList As List(Of String), ByVal targetFolder As String,
      Optional ByVal updateKeyValue As Boolean = True) As Integer

    '++docs
    'Search folders by name
    'Move item to folder
    '   http://www.outlookcode.com/article.aspx?ID=41
    '++
    Dim nCount As Integer = 0

    Dim olApp As Object = CreateObject("Outlook.Application")
    If (olApp Is Nothing) Then Return 0
    Dim oNsp As Object = Nothing
    Dim selMail As Object = Nothing
    Dim folder As Object = Nothing
    Dim cntr As Integer = 0

    Try
      Dim folders As Object = olApp.Session.Folders
      If (folders IsNot Nothing) Then
        Dim i, j As Object
        For i = 1 To folders.Count
          Dim f As Object = folders(i)
          If (f IsNot Nothing) Then
            Dim fname As String = f.Name
            If (fname = targetFolder) Then
              folder = f
              Exit For
            End If
          End If
          If (folder Is Nothing) Then
            Dim sf As Object = folders(i).folders
            If (sf IsNot Nothing) Then
              For j = 1 To sf.Count
                Dim selFld As Object = sf(j)
                If (selFld Is Nothing = False) Then
                  Dim findFld As String = selFld.Name
                  If (findFld = targetFolder) Then
                    folder = selFld
                    Exit For
                  End If
                End If
              Next j
            End If
          End If
          If (folder IsNot Nothing) Then
            Exit For
          End If
        Next i
      End If

      If (folder Is Nothing = False) Then
        oNsp = olApp.GetNamespace("MAPI")
        oNsp.Logon() '<--- require username/password the first time

        Dim upper As Integer = outlookKeyList.Count - 1
        For cntr = 0 To upper
          Dim olMsgID As String = outlookKeyList(cntr)
          If (olMsgID.Length > 0) Then
            selMail = oNsp.GetItemFromID(olMsgID)
            If (selMail Is Nothing = False) Then
              selMail.UnRead = False
              If (updateKeyValue = True) Then
                ' Move returns the item in its new folder, and its EntryID is written back into
                ' the caller's list at the same index, so later lookups with OpenMailItem use the
                ' moved item's ID.
                outlookKeyList(cntr) = selMail.move(folder).EntryID.ToString
              Else
                selMail.Move(folder)
              End If
              nCount = nCount + 1
            End If
          End If
        Next

      End If
    Catch ex As Exception
      gLogs.WriteErrorLog(ex.Message, ex.ToString, False)
      nCount = -1 'error

    Finally
      oNsp = Nothing
      selMail = Nothing
      folder = Nothing
      gWait.ShowProgressBar("")
    End Try

    Return nCount

  End Function

  ''' <summary>
  ''' Shows Outlook's folder picker and returns only the chosen folder's name, or "" on cancel.
  ''' MoveItemsToFolder and SearchFoldersByTextValue match folders by this kind of bare name.
  ''' </summary>
  Friend Shared Function SelectOutlookFolder() As String

    Dim leaveOpen As Boolean = False
    Dim result As String = ""
    Dim olApp As Object = CreateObject("Outlook.Application")
    If (olApp Is Nothing) Then Return Nothing
    If (Err.Number = 429) Then olApp = CreateObject("Outlook.application") : leaveOpen = True
    Dim oNsp As Object = Nothing
    Dim selFold As Object = Nothing

    Try
      oNsp = olApp.GetNamespace("MAPI")
      selFold = oNsp.PickFolder
      If (selFold Is Nothing = False) Then
        result = selFold.Name.ToString
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    Finally
      gWait.ShowProgressBar("")
    End Try
    Return result

  End Function

  ''' <summary>
  ''' Builds a LIKE filter over the five text columns in their OutlookTblFields order. Example:
  ''' "it's" gives "(Sender_Name LIKE '%it''s%' OR Sender_Email_Address LIKE '%it''s%' OR
  ''' Subject_Text LIKE '%it''s%' OR Email_Message LIKE '%it''s%' OR Attached_Files LIKE
  ''' '%it''s%')". The quote is doubled so it stays inside the string literal. On an exception the
  ''' result is "".
  ''' </summary>
  Friend Shared Function CreateTextSearchFilter(ByVal textToFind As String) As String

    Dim result As String = ""
    Dim searchFields() As String = OutlookTblFields.Split("|"c)
    Dim fldCount As Integer = 0

    Try
      If (textToFind IsNot Nothing) Then textToFind = textToFind.Replace("'", "''")
      Dim upper As Integer = searchFields.GetUpperBound(0)
      For fldCount = 0 To upper
        Select Case searchFields(fldCount)
          Case "Sender_Name", "Sender_Email_Address", "Subject_Text", "Email_Message", "Attached_Files"
            result = result & searchFields(fldCount) & " LIKE '%" & textToFind & "%' OR "
        End Select
      Next
      result = result.Trim
      ' The last field leaves a trailing " OR "; after Trim the text ends in "OR", and these two
      ' characters are cut here.
      If (result.EndsWith("OR") = True) Then result = result.Substring(0, result.Length - 2)
      result = result.Trim
      result = "(" & result & ")"

    Catch ex As Exception
      result = ""

    Finally
      searchFields = Nothing

    End Try

    Return result

  End Function

  ''' <summary>
  ''' Lists the names of the top-level folders in the Outlook session, one per store, without
  ''' duplicates. With returnAsLowerCase, the names are lowercased before the duplicate check, so
  ''' names that differ only in case merge into one. Returns Nothing on any exception.
  ''' </summary>
  Friend Shared Function ReadAllEmailAccounts(Optional ByVal returnAsLowerCase As Boolean = False) As List(Of String)

    Dim leaveOpen As Boolean = False
    Dim olApp As Object = CreateObject("Outlook.Application")
    If (olApp Is Nothing) Then Return Nothing
    If (Err.Number = 429) Then olApp = CreateObject("Outlook.application") : leaveOpen = True
    Dim emailAccounts As New List(Of String)
    Dim oFlds As Object = Nothing
    Dim oInbx As Object = Nothing
    Dim fmlCount As Integer = 0

    Try
      oFlds = olApp.Session.Folders
      If (oFlds Is Nothing = False) Then
        Dim upper As Integer = oFlds.Count
        For fmlCount = 1 To upper
          oInbx = oFlds(fmlCount)
          If (oInbx Is Nothing = False) Then
            Dim ckFld As String = oInbx.Name
            If (returnAsLowerCase = True) Then ckFld = ckFld.ToLower
            If (emailAccounts.Contains(ckFld) = False) Then
              emailAccounts.Add(ckFld)
            End If
          End If
        Next fmlCount
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
      emailAccounts = Nothing
    Finally
      oFlds = Nothing
      oInbx = Nothing
      If (leaveOpen = True) Then olApp = Nothing
    End Try
    Return emailAccounts

  End Function

  ''' <summary>
  ''' Reads back the header written by AddMailItemRowData and registers attachment files.
  ''' messageToParse is appended to messageText, after a blank line when messageText already has
  ''' text. messagePerson, messageDate and messageSubject come from the header lines, and every file
  ''' in attachmentFolder goes through gBase.AddAttachmentFromSourceTable. Returns True whenever
  ''' messageToParse is non-empty and no exception occurs.
  ''' </summary>
  Friend Shared Function ParseOutlookMessage(ByRef messageText As String, ByRef messageSubject As String,
      ByRef messagePerson As String, ByRef messageDate As String, ByRef messageNotes As String,
      ByVal messageToParse As String, ByVal attachmentKey As String, ByVal attachmentTable As String,
      ByVal attachmentFolder As String, ByVal parentTable As String, ByVal parentKeyID As String) As Boolean

    Dim result As Boolean = False
    Dim msgLine() As String = Nothing
    Dim attchCtr As Integer = 0
    Dim i As Integer = 0

    Try
      If (messageToParse.Length > 0) Then
        If (messageText.Length > 0) Then
          messageText = messageText & vbCrLf & vbCrLf & messageToParse
        Else
          messageText = messageToParse
        End If
        msgLine = messageToParse.Split(vbCr)
        Dim upper As Integer = msgLine.GetUpperBound(0)
        For i = 0 To upper
          msgLine(i) = msgLine(i).Trim
          ' The person is taken from the lowercased line and cut before "(", so "MESSAGE FROM
          ' <name> (<address>)" yields the name in lowercase.
          If (msgLine(i).ToLower.StartsWith("message from") = True) Then
            messagePerson = msgLine(i).ToLower.Substring("message from".Length)
            If (messagePerson.Contains("(") = True) Then messagePerson = messagePerson.Substring(0, messagePerson.IndexOf("("))
            messagePerson = messagePerson.Trim
          End If
          ' Any line containing "received" sets the date from the text after that word, and the
          ' last such line before the subject wins. For the header without a sender, "MESSAGE
          ' RECEIVED <time> FROM <address>." gives "<time> FROM <address>".
          If (msgLine(i).ToLower.Contains("received") = True) Then
            messageDate = msgLine(i).Substring(msgLine(i).ToLower.IndexOf("received") + 8).Trim
            If (messageDate.EndsWith(".")) Then messageDate = messageDate.TrimEnd("."c)
          End If
          ' Scanning stops at the first subject line, so body lines further down cannot overwrite
          ' the person or the date.
          If (msgLine(i).ToLower.Contains("subject:") = True) Then
            messageSubject = msgLine(i).Substring(msgLine(i).ToLower.IndexOf("subject:") + 8).Trim
            Exit For 'have subject line
          End If
        Next

        'If any files were saved to a temporary directory, save them as attachments
        'on the NOTES (RBD and CBD) tables.
        msgLine = Nothing
        ' Attachments are processed only when both a key and an existing folder are given; each
        ' file in the folder is passed by its full path.
        If (attachmentKey.Length > 0) And (attachmentFolder.Length > 0) Then
          If (Directory.Exists(attachmentFolder) = True) Then
            msgLine = Directory.GetFiles(attachmentFolder)
            If (msgLine IsNot Nothing) Then
              If (msgLine.Length > 0) Then
                upper = msgLine.GetUpperBound(0)
                For i = 0 To upper
                  If (msgLine(i).Length > 0) Then
                    Dim attachID As String = gBase.AddAttachmentFromSourceTable(msgLine(i), messageSubject, attachmentKey,
                        attachmentTable, "Outlook Attachment", "", parentTable, parentKeyID)
                    If (attachID.Length > 0) Then
                      attchCtr = attchCtr + 1
                    End If
                  End If
                Next
              End If
            End If
            msgLine = Nothing
          End If
        End If

        ' FormatNumber with no decimals gives text such as "3 Attachments Added". The line follows
        ' a blank line when messageNotes already has text.
        If (attchCtr > 0) Then
          If (messageNotes.Length > 0) Then
            messageNotes = messageNotes & vbCrLf & vbCrLf & FormatNumber(attchCtr, 0) & " Attachments Added"
          Else
            messageNotes = FormatNumber(attchCtr, 0) & " Attachments Added"
          End If
        End If
        result = True
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
    Return result

  End Function

#End Region 'ADDED from RMS

End Class
