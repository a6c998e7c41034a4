' Provides shared helpers for a desktop app: finding and raising other programs' windows, reading
' text from a browser's edit control, checking the installed framework release, and reading photo
' and shortcut metadata. It also parses email lists, opens mail and web links, queries printers,
' and lays out list box rows as aligned columns. The window helpers turn a caption into a handle
' through FindWindowByCaption and then act on that handle. GetCurrentURL goes down through
' EditInfo and WindowText, which use GetClassName, GetWindow and SendMessage, and
' ValidateRequiredDotNetVersion relies on GetVersion and CheckFor45PlusVersion. Almost every
' method catches its own exceptions, logs them, and returns an empty or false default instead of
' throwing.
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports Microsoft.Win32
Friend NotInheritable Class gUtils

    ''' <summary>
    ''' Command codes for GetWindow that choose which related window is returned; EditInfo walks a
    ''' window's children with the child code and then the next-sibling code.
    ''' </summary>
    Private Const GW_HWNDFIRST = 0
    Private Const GW_HWNDLAST = 1
    Private Const GW_HWNDNEXT = 2
    Private Const GW_HWNDPREV = 3
    Private Const GW_OWNER = 4
    Private Const GW_CHILD = 5

    ''' <summary>
    ''' WindowText uses these in order: the length message first, so the buffer for the copy message
    ''' can be sized from the result.
    ''' </summary>
    Private Const WM_GETTEXT = &HD         ' Copy Windowtext to Other Process' Space
    Private Const WM_GETTEXTLENGTH = &HE   ' Get Length of Windowtext

    ''' <summary>
    ''' The VBByRefStr marshalling passes the string as a writable buffer the window can fill during
    ''' WM_GETTEXT, so the caller must pad the string to the needed size first.
    ''' </summary>
    Friend Declare Auto Function SendMessage Lib "user32" (ByVal hWnd As Integer,
                                                     ByVal Msg As Integer,
                                                     ByVal wParam As Integer,
                                                     <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lParam As String) As Integer

    ''' <summary>
    ''' Writes the class name into a caller-sized buffer and returns the number of characters
    ''' copied, which EditInfo uses to cut off the padding.
    ''' </summary>
    Friend Declare Ansi Function GetClassName Lib "user32" Alias "GetClassNameA" (ByVal hwnd As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef lpClassName As String, ByVal nMaxCount As Integer) As Integer

    ''' <summary>
    ''' Passing a zero first argument leaves the window class unmatched, so only an exact caption
    ''' decides the match; a zero result means no window was found.
    ''' </summary>
    Private Declare Auto Function FindWindowByCaption Lib "user32.dll" Alias "FindWindow" (ByVal zero As IntPtr, ByVal lpWindowName As String) As IntPtr

    Friend Declare Ansi Function GetForegroundWindow Lib "user32" Alias "GetForegroundWindow" () As Integer
    Friend Declare Ansi Function SetForegroundWindow Lib "user32" Alias "SetForegroundWindow" (ByVal hWnd As Integer) As Integer
    Private Declare Ansi Function GetWindow Lib "user32" Alias "GetWindow" (ByVal hWnd As Integer, ByVal wCmd As Integer) As Integer
    Private Declare Ansi Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.VBByRefStr)> ByRef wMsg As String, ByVal wParam As Integer, ByVal lParam As Integer) As Integer


    ''' <summary>
    ''' Returns True only when a top-level window whose caption equals windowText exists, and in
    ''' that case brings that window to the foreground; no match or any exception gives False.
    ''' </summary>
    Friend Shared Function FindWindow(windowText As String) As Boolean
        Dim foundWindow As Boolean = False
        Dim intzHwnd As Integer = 0
        Dim z As IntPtr
        Try
            ' z is never assigned, so it stays a zero pointer and the lookup is by caption alone.
            intzHwnd = FindWindowByCaption(z, windowText)
            If intzHwnd > 0 Then
                foundWindow = True
                SetForegroundWindow(intzHwnd)
            End If

        Catch ex As Exception
            foundWindow = False
            WriteToLog(ex, False, "")
        End Try

        Return foundWindow

    End Function

    ''' <summary>
    ''' Does the same exact-caption lookup as FindWindow but returns the raw handle without
    ''' activating the window; callers get 0 when nothing matches or the call throws.
    ''' </summary>
    Friend Shared Function FindWindowHandle(windowText As String) As Integer
        Dim intzHwnd As Integer = 0
        Dim z As IntPtr

        Try
            intzHwnd = FindWindowByCaption(z, windowText)

        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

        Return intzHwnd

    End Function

    ''' <summary>
    ''' Scans the running processes without regard to case and activates the first one whose main
    ''' window title contains captionText. Each process is tested twice: first the text must appear
    ''' in both the process name and the title, then, if that failed, a non-empty title containing
    ''' it is enough. Example: the text "notepad" matches a process named "notepad" titled "a.txt -
    ''' Notepad" on the first test. The full title is then handed to FindWindow, whose exact-caption
    ''' lookup finds the handle.
    ''' </summary>
    Friend Shared Function FindWindowByPartialText(captionText As String) As Boolean
        Dim foundWindow As Boolean = False
        Dim processName As String = ""
        Dim captionMain As String = ""
        Dim p As Process() = Nothing                      ' for all available processes
        Dim itemProc As New Process                       ' for extracting info

        Try

            ' Get all processes
            p = Process.GetProcesses()

            ' Loop through each processes
            For Each itemProc In p

                ' Get process name
                processName = itemProc.ProcessName

                ' Check if process name is valid
                If processName.Length > 0 Then
                    ' Check if captionText is running
                    If processName.ToLower.Contains(captionText.ToLower) Then
                        ' Get main window title
                        captionMain = itemProc.MainWindowTitle

                        ' Check if main title is valid
                        If captionMain.ToLower.Contains(captionText.ToLower) Then
                            ' Found it!
                            foundWindow = FindWindow(captionMain)
                            Exit For
                        End If
                    End If
                End If

                ' Reached for every process not already picked above, whether or not its name
                ' matched, so a title containing the text is enough on its own.
                If foundWindow = False Then
                    captionMain = itemProc.MainWindowTitle
                    ' Check if main title is valid
                    If captionMain.Length > 0 Then
                        ' Check if captionText is running at main title?
                        If captionMain.ToLower.Contains(captionText.ToLower) Then
                            ' Found it!
                            foundWindow = FindWindow(captionMain)
                            Exit For
                        End If
                    End If
                End If

            Next
        Catch ex As Exception
            ' The searched text is included in the log entry; the Finally block drops the process
            ' array on every path.
            WriteErrorLog("FindWindowByPartialText:" & vbCrLf & "(TEXT: " & captionText & ")" & vbCrLf & ex.Message, ex.ToString, False)
            foundWindow = False
        Finally
            p = Nothing
        End Try

        Return foundWindow
    End Function

    ''' <summary>
    ''' Raises the main window of the first process whose name contains captionText, ignoring case,
    ''' by looking that window up through its exact title. Titles are not compared with captionText.
    ''' The scan stops at the first name match even when no window is found for it, so later
    ''' processes with the same name part are never tried.
    ''' </summary>
    Friend Shared Sub WindowBringToFront(captionText As String)
        Dim processName As String = ""
        Dim captionMain As String = ""
        Dim p As Process() = Nothing                      ' for all available processes
        Dim itemProc As New Process                       ' for extracting info
        Dim windowIntHandle As Integer = 0
        Try

            ' Get all processes
            p = Process.GetProcesses()

            ' Loop through each processes
            For Each itemProc In p

                ' Get process name
                processName = itemProc.ProcessName

                ' Check if process name is valid
                If processName.Length > 0 Then
                    ' Check if captionText is running
                    If processName.ToLower.Contains(captionText.ToLower) Then
                        ' Get main window title
                        captionMain = itemProc.MainWindowTitle
                        ' A zero handle means no top-level window carries that title, and the
                        ' foreground call is skipped.
                        windowIntHandle = FindWindowByCaption(CType(0, IntPtr), captionMain)
                        If windowIntHandle <> 0 Then
                            SetForegroundWindow(windowIntHandle)
                        End If
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            WriteErrorLog("WindowBringToFront:" & vbCrLf & "(TEXT: " & captionText & ")" & vbCrLf & ex.Message, ex.ToString, False)
        Finally
            p = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Compares the number from GetVersion against requiredVersion, on the same scale that
    ''' CheckFor45PlusVersion produces. A detected value of 0 (key missing, release below every
    ''' threshold, or an error) always gives False. Example: requiredVersion 472 with a detected 480
    ''' returns True; with a detected 471 it returns False.
    ''' </summary>
    Friend Shared Function ValidateRequiredDotNetVersion(requiredVersion As Integer) As Boolean
        Dim versionIsGood As Boolean = False
        Dim currentVersion As Integer = 0
        Try
            currentVersion = GetVersion()

            If currentVersion > 0 Then
                If currentVersion >= requiredVersion Then
                    versionIsGood = True
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

        Return versionIsGood
    End Function
    ''' <summary>
    ''' Reads the Release value from the 64-bit view of HKEY_LOCAL_MACHINE, so a 32-bit process sees
    ''' the same key as a 64-bit one, and converts it through CheckFor45PlusVersion. A missing key
    ''' or value leaves 0. The number is returned as text and converted back by the caller.
    ''' </summary>
    Private Shared Function GetVersion() As String
        Dim releaseKey As Integer = 0
        Try
            Using ndpKey As RegistryKey = RegistryKey.OpenBaseKey(Microsoft.Win32.RegistryHive.LocalMachine, Microsoft.Win32.RegistryView.Registry64).OpenSubKey("SOFTWARE\Microsoft\NET Framework Setup\NDP\v4\Full\")
                If ndpKey IsNot Nothing Then
                    Dim regValue = ndpKey.GetValue("Release")
                    If regValue IsNot Nothing Then
                        releaseKey = CheckFor45PlusVersion(CInt(regValue))
                    End If
                End If
            End Using
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
        Return releaseKey
    End Function
    ''' <summary>
    ''' Thresholds are tested from highest to lowest, and Select Case True takes the first true
    ''' case, so the largest threshold not above releaseKey wins. Example: 461000 is below 461308
    ''' but at least 460798, so it gives 470. Any value below 378389 leaves 0.
    ''' </summary>
    Private Shared Function CheckFor45PlusVersion(releaseKey As Integer) As Integer
        Dim versionNum As Integer = 0
        Try
            ' Checking the version using >= will enable forward compatibility.
            Select Case True

                Case releaseKey >= 533320
                    versionNum = 481
                Case releaseKey >= 528040
                    versionNum = 480
                Case releaseKey >= 461808
                    versionNum = 472
                Case releaseKey >= 461308
                    versionNum = 471
                Case releaseKey >= 460798
                    versionNum = 470
                Case releaseKey >= 394802
                    versionNum = 462
                Case releaseKey >= 394254
                    versionNum = 461
                Case releaseKey >= 393295
                    versionNum = 460
                Case releaseKey >= 379893
                    versionNum = 452
                Case releaseKey >= 378675
                    versionNum = 451
                Case releaseKey >= 378389
                    versionNum = 450
                Case Else
                    ' No 4.5 or later version detected.
            End Select
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
        Return versionNum
    End Function
    ''' <summary>
    ''' Converts a point size to pixels using the control's vertical DPI, at 72 points per inch.
    ''' Example: 12 points at 96 DPI gives 12 * (96 / 72) = 16. The Using block disposes the
    ''' Graphics object even though Return runs inside it.
    ''' </summary>
    Friend Shared Function PointsToPixels(ByRef thisControl As Control, points As Single) As Single
        Using g As Graphics = thisControl.CreateGraphics
            Dim dpi As Single = g.DpiY
            Return (points * (dpi / 72))
        End Using
    End Function
    ''' <summary>
    ''' Holds the caller for about secondsToWait seconds while pumping the message loop, so the form
    ''' keeps repainting and handling input. It loops without sleeping, and a zero or negative value
    ''' returns almost at once.
    ''' </summary>
    Friend Shared Sub WaitASec(ByVal secondsToWait As Integer)
        'wait the given seconds (so startup of processes that depend on queue can finish)
        On Error Resume Next
        Dim waitUntil As DateTime = DateAdd(DateInterval.Second, secondsToWait, DateTime.Now)
        Do Until DateTime.Now > waitUntil
            Application.DoEvents()
        Loop
    End Sub

    ''' <summary>
    ''' Returns the photo's date-taken tag as a short date in the current culture followed by the
    ''' raw time text, or an empty string when the tag is absent or reading fails. Example:
    ''' "2020:06:05 08:11:29" gives the time "08:11:29" and the parts "2020", "06", "05 08"; the day
    ''' part is cut at its space to "05", and DateSerial(2020, 6, 5) plus the time is returned. Date
    ''' parts that cannot be read keep today's values.
    ''' </summary>
    Friend Shared Function PhotoDateTaken(imageFile As String) As String
        Dim pic As System.Drawing.Image
        Dim propItem As System.Drawing.Imaging.PropertyItem
        Dim dateTakenText As String = ""
        ' Load a picture from disk.
        pic = System.Drawing.Image.FromFile(imageFile.Replace("\"c, IO.Path.DirectorySeparatorChar))

        Try
            ' Get information about date taken [property item 36867, "Date taken"]
            For Each propItem In pic.PropertyItems
                Select Case propItem.Id
                    Case 36867
                        ' The tag is stored as ASCII bytes ending in a null character, which the
                        ' TrimEnd below strips.
                        dateTakenText = System.Text.Encoding.ASCII.GetString(propItem.Value)
                        Exit For
                End Select
            Next propItem

            If dateTakenText.Length > 0 Then
                ' trim extra characters
                dateTakenText = dateTakenText.TrimEnd(Chr(0)).Trim
                Dim tmTxt As String = ""
                If dateTakenText.Contains(" ") Then
                    ' Everything after the first space is kept as the time; a value without a
                    ' space gets no time appended.
                    tmTxt = dateTakenText.Substring(dateTakenText.IndexOf(" ")).Trim
                End If
                ' extract date parts
                Dim dtParts As String() = dateTakenText.Split(":"c)
                ' 2020:06:05 08:11:29
                '  "2020", "06", "05 08", "11", "29"
                Dim yr As Integer = Date.Today.Year
                Dim mo As Integer = Date.Today.Month
                Dim dy As Integer = Date.Today.Day
                If IsNumeric(dtParts(0)) And dtParts.GetUpperBound(0) >= 2 Then
                    yr = CInt(dtParts(0))
                    If IsNumeric(dtParts(1)) Then
                        mo = CInt(dtParts(1))
                        Dim dy2 As String = dtParts(2).ToString
                        If dy2.Contains(" ") Then
                            dy2 = dy2.Substring(0, dy2.IndexOf(" "))
                        End If
                        If IsNumeric(dy2) Then
                            dy = CInt(dy2)
                        End If
                    End If
                End If
                ' create date
                dateTakenText = DateSerial(yr, mo, dy).ToShortDateString

                If tmTxt.Length > 0 Then
                    dateTakenText = dateTakenText & " " & tmTxt
                End If

                dtParts = Nothing
            End If

        Catch ex As Exception
            dateTakenText = ""
            mData.WriteErrorLog("PhotoDateTaken:" & vbCrLf & ex.Message, ex.ToString, False)
        Finally
            ' gWait.ShowProgressBar is called with empty text on every path, including failures,
            ' before the image is disposed.
            gWait.ShowProgressBar("")
            pic.Dispose()
        End Try
        Return dateTakenText
    End Function
    Friend Shared Function IsThisMyComputer() As Boolean
        Dim isMe As Boolean = False
        Dim compName As String = CurrentUserDomainLoginName.ToLower
        Try
            If (compName.Contains("ownerpc") And (compName.Contains("unitone") Or compName.Contains("unittwo") Or compName.Contains("unitthree") Or compName.Contains("unitfour") Or compName.Contains("unitfive") Or compName.Contains("unitsix"))) Then isMe = True
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
        Return isMe
    End Function
    Friend Shared ReadOnly Property CurrentUserDomainLoginName() As String
        Get
            Return Environment.UserDomainName & "\" & Environment.UserName
        End Get
    End Property

    ''' <summary>
    ''' Scrolls the list box toward the row at selectedIdx, estimating how many rows fit from the
    ''' box height and the measured height of that row's text. Example: a height of 100 and a text
    ''' height of 13 give CInt(7.69) = 8 visible rows. An index at or beyond the item count does
    ''' nothing, and a negative index throws and is logged.
    ''' </summary>
    Friend Shared Sub ListboxEnsureVisible(ByRef lstBox As ListBox, ByVal selectedIdx As Integer)
        Try
            With lstBox
                'ensures the selected row is  visible to the user
                If selectedIdx < .Items.Count Then
                    Dim itemText As String = .Items(selectedIdx).ToString
                    Dim itemHeight As Integer = TextRenderer.MeasureText(itemText, .Font).Height
                    Dim listBoxHeight As Integer = .Height
                    Dim visibleRows As Integer = CInt(listBoxHeight / itemHeight)
                    Dim listBoxFirstRow As Integer = .TopIndex
                    If (listBoxFirstRow + visibleRows) > selectedIdx Or (listBoxFirstRow < selectedIdx) Then
                        ' Setting TopIndex makes the selected row the first visible line, as far
                        ' as the list can scroll.
                        .TopIndex = selectedIdx
                    End If
                End If
            End With
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Looks through running processes whose names match one of the listed browser names and finds
    ''' each one's top-level window by its exact main title. It returns the text of the first edit
    ''' control found inside that window and stops searching once a non-empty text appears. Returns
    ''' an empty string when nothing matches or an error occurs.
    ''' </summary>
    Friend Shared Function GetCurrentURL() As String
        Dim url As String = ""
        Dim processName As String = ""
        Dim p As Process() = Nothing                       ' for all available processes
        Dim itemProc As New Process                        ' for extracting info
        Dim url2 As String = ""
        Dim intNumChars As Integer = 256
        Dim intBrowseHndl As Integer = 0
        Dim skipIt As Boolean = False
        Try
            ' Get all processes
            p = Process.GetProcesses()
            For Each itemProc In p

                processName = itemProc.ProcessName
                skipIt = False
                If processName.ToLower.Contains("iexplore") Or processName.ToLower.Contains("microsoft internet explorer") Or processName.ToLower.Contains("internet explorer") Or processName.ToLower.Contains("netscape") Then

                    processName = itemProc.MainWindowTitle
                    intBrowseHndl = FindWindowByCaption(CType(0, IntPtr), processName)

                    If intBrowseHndl > 0 Then url = EditInfo(intBrowseHndl)

                    If url.Length > 0 Then
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            WriteToLog(ex, False, "")
            url = ""
        End Try
        Return url
    End Function
    ''' <summary>
    ''' Searches depth-first from intHandle: if the window's class is exactly "Edit", its text is
    ''' read; otherwise each child is searched in turn, in sibling order, until one gives non-empty
    ''' text. An empty result means no edit control in that subtree had text.
    ''' </summary>
    Private Shared Function EditInfo(ByRef intHandle As Integer) As String
        Dim url As String = ""
        Dim intBuff As String = ""
        Dim intNumChars As Integer = 256
        Dim intChildWnd As Integer = 0
        Dim arrWndHndls(1000) As Integer, intI As Integer = 0
        Dim intJ As Long = 0
        Try

            intBuff = Space(intNumChars - 1)
            ' GetClassName returns how many characters it wrote, and Left$ drops the unused
            ' padding so the comparison with "Edit" is exact.
            intNumChars = GetClassName(intHandle, intBuff, intNumChars)
            intBuff = Left$(intBuff, intNumChars)
            If intBuff = "Edit" Then url = WindowText(intHandle)

            ' Process only if not yet located.
            If (url.Length = 0) Then
                intI = 0
                ' The first child comes from GW_CHILD and each next sibling from GW_HWNDNEXT.
                ' Handles are stored from index 1, and recursion starts only after the whole
                ' sibling chain has been collected.
                intChildWnd = GetWindow(intHandle, GW_CHILD)
                Do While intChildWnd <> 0
                    intI = intI + 1
                    arrWndHndls(intI) = intChildWnd
                    intChildWnd = GetWindow(intChildWnd, GW_HWNDNEXT)
                Loop
                For intJ = 1 To intI
                    If arrWndHndls(intJ) > 0 Then url = EditInfo(arrWndHndls(intJ))
                    If url.Length > 0 Then Exit For
                Next intJ
            End If
        Catch ex As Exception
            url = ""
            WriteToLog(ex, False, "")
        End Try
        Return url
    End Function

    ''' <summary>
    ''' Reads a window's text in two steps: WM_GETTEXTLENGTH gives the length, then WM_GETTEXT
    ''' copies the text into a buffer one character longer, leaving room for the terminating null.
    ''' Example: 10 characters give an 11-character buffer, the copy returns 10, and Left$ keeps
    ''' those 10. A handle of zero or below, or empty text, returns an empty string.
    ''' </summary>
    Private Shared Function WindowText(ByRef intHandle As Integer) As String
        Dim retVal As Integer = 0
        Dim strBuff As String = ""
        Dim textOfWindow As String = ""
        Try
            'Get the WindowText for a given Window's handle
            If intHandle > 0 Then
                retVal = SendMessage(intHandle, WM_GETTEXTLENGTH, 0, "")
                If retVal > 0 Then
                    retVal = retVal + 1
                    strBuff = Space$(retVal)
                    retVal = SendMessage(intHandle, WM_GETTEXT, retVal, strBuff)
                    textOfWindow = Left$(strBuff, retVal)
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
            textOfWindow = ""
        End Try
        Return textOfWindow
    End Function

    ''' <summary>
    ''' Fills three parallel lists with one entry per bookmark at the same index: the name from the
    ''' file name, the target from URLFromPath, and a category. Files directly in the Favorites
    ''' folder get defaultCategory, files in each immediate subfolder get that folder's name, and
    ''' deeper folders are not scanned. Files whose target reads as empty are skipped. The lists are
    ''' replaced with new ones first, so they are empty when the folder is missing, and the result
    ''' is True only when the folder exists and no exception occurred.
    ''' </summary>
    Friend Shared Function ReadBookmarks(ByRef nameList As ArrayList, ByRef urlList As ArrayList, ByRef categoryList As ArrayList, Optional defaultCategory As String = "Favorite Bookmark") As Boolean
        Dim successfull As Boolean = False
        Dim bookMarkName As String
        Dim bookMarkUrl As String
        Dim folderBase As String = Environment.GetFolderPath(Environment.SpecialFolder.Favorites) & "\"
        Try
            nameList = New ArrayList
            urlList = New ArrayList
            categoryList = New ArrayList

            If (IO.Directory.Exists(folderBase)) Then

                ' get main folder first
                Dim filePaths() As String = IO.Directory.GetFiles(folderBase)
                If filePaths IsNot Nothing Then
                    For Each filePath As String In filePaths
                        bookMarkUrl = URLFromPath(filePath)
                        If bookMarkUrl.Length > 0 Then ' don't grab junk
                            bookMarkName = IO.Path.GetFileNameWithoutExtension(filePath).Trim
                            nameList.Add(bookMarkName)
                            urlList.Add(bookMarkUrl)
                            categoryList.Add(defaultCategory)
                        End If
                    Next
                    filePaths = Nothing
                    successfull = True
                End If

                Dim folderPaths() As String = IO.Directory.GetDirectories(folderBase)
                If folderPaths IsNot Nothing Then
                    For Each folderPath As String In folderPaths
                        filePaths = IO.Directory.GetFiles(folderPath)
                        If filePaths IsNot Nothing Then
                            Dim thisCat As String = folderPath
                            ' The last path segment becomes the category; for example, a folder
                            ' path ending in "\News" gives "News".
                            thisCat = thisCat.TrimEnd("\")
                            If thisCat.Contains("\") Then thisCat = thisCat.Substring(thisCat.LastIndexOf("\") + 1).Trim
                            For Each filePath As String In filePaths
                                bookMarkUrl = URLFromPath(filePath)
                                If bookMarkUrl.Length > 0 Then ' don't grab junk
                                    bookMarkName = IO.Path.GetFileNameWithoutExtension(filePath).Trim
                                    nameList.Add(bookMarkName)
                                    urlList.Add(bookMarkUrl)
                                    categoryList.Add(thisCat)
                                End If
                            Next
                            filePaths = Nothing
                        End If
                    Next

                    folderPaths = Nothing
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
            successfull = False
        End Try
        Return successfull
    End Function
    ''' <summary>
    ''' Opens the file as a shortcut through the late-bound WScript.Shell COM object and returns its
    ''' TargetPath; an empty path or any failure gives an empty string.
    ''' </summary>
    Friend Shared Function URLFromPath(filePath As String) As String
        'https://www.pc-tools.net/win32/read-url/
        Dim url As String = ""
        Dim shell As Object = CreateObject("WScript.Shell")
        Dim shortcut As Object = Nothing
        Try
            If filePath.Length > 0 Then
                If shell IsNot Nothing Then
                    shortcut = shell.CreateShortcut(filePath)
                    url = shortcut.TargetPath
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        Finally
            shell = Nothing
            shortcut = Nothing
        End Try
        Return url
    End Function

    ''' <summary>
    ''' Collects the trimmed values of each named column in every row, row by row and then column by
    ''' column, keeping only the first occurrence of each value; duplicates are matched
    ''' case-sensitively. A null table gives an empty list, and a column name missing from the table
    ''' throws, which empties the whole result.
    ''' </summary>
    Friend Shared Function ReadEmailAddressesFromTable(ByRef dtTbl As DataTable, emailAddressFlds As ArrayList) As ArrayList
        Dim foundEmails As New ArrayList
        Try
            If dtTbl IsNot Nothing Then
                For Each rw As DataRow In dtTbl.Rows
                    For Each emailAddFld As String In emailAddressFlds
                        Dim em As String = (rw.Item(emailAddFld).ToString.Trim)

                        If em.Length > 0 Then
                            If Not foundEmails.Contains(em) Then
                                foundEmails.Add(em)
                            End If
                        End If
                    Next
                Next
            End If
        Catch ex As Exception
            foundEmails.Clear()
            WriteToLog(ex, True, "")
        End Try

        Return foundEmails
    End Function

    Friend Shared Function ReadEmailAddressesFromText(listText As String) As ArrayList
        Dim foundEmails As New ArrayList
        Dim separatedEmails() As String = Nothing
        Try
            If listText.Length > 0 Then
                If listText.Contains(vbCrLf) Then
                    separatedEmails = listText.Split(New String() {vbCrLf}, StringSplitOptions.None)
                ElseIf listText.Contains(vbLf) Then
                    separatedEmails = listText.Split(vbLf)
                ElseIf listText.Contains(";") Then
                    listText = listText.Replace("; ", ";")
                    separatedEmails = listText.Split(";")
                ElseIf listText.Contains(",") Then
                    listText = listText.Replace(", ", ",")
                    separatedEmails = listText.Split(",")
                ElseIf listText.Contains("|") Then
                    ' Doubled pipes are merged first, so "a||b" gives two entries rather than an
                    ' empty one between them.
                    listText = listText.Replace("||", "|")
                    separatedEmails = listText.Split("|")
                Else
                    Dim sp As String = InputBox("How are these email addresses separated (delimiter)?", "Unable to Determine Delimiter", "")
                    If sp.Length > 0 Then
                        separatedEmails = listText.Split(sp)
                    Else
                        'exit early
                        Return foundEmails
                    End If
                End If
                If separatedEmails IsNot Nothing Then
                    For Each em As String In separatedEmails
                        foundEmails.Add(em)
                    Next
                Else
                    foundEmails.Clear()
                End If
            End If
        Catch ex As Exception
            foundEmails.Clear()
            WriteToLog(ex, True, "")
        Finally
            separatedEmails = Nothing
        End Try

        Return foundEmails
    End Function

    ''' <summary>
    ''' Opens the system's mailto handler with the subject and body percent-encoded, so spaces and
    ''' symbols survive in the link; the recipient is inserted as given. Example: the subject "Hi
    ''' there" becomes "Hi%20there".
    ''' </summary>
    Friend Shared Sub SendEmailNote(emailTo As String, emailSubject As String, emailBody As String)
        ' Create a new process
        ' Set the email options
        Dim htmlLink As String = "mailto:" & emailTo & "?subject=" & Uri.EscapeDataString(emailSubject) & "&body=" & Uri.EscapeDataString(emailBody)
        Dim psi As New System.Diagnostics.ProcessStartInfo
        Try
            psi.FileName = htmlLink
            ' Start the default mail client
            System.Diagnostics.Process.Start(psi)
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Does nothing for an empty recipient. When OutlookIsActive(True, False) returns True, the
    ''' message goes through SendEmailMessage in HTML format with displayMessage passed on.
    ''' Otherwise it falls back to a mailto link through SendEmailNote, which does not use
    ''' displayMessage.
    ''' </summary>
    Friend Shared Sub RequestSendEmail(emailTo As String, subjectTxt As String, Optional bodyText As String = "", Optional displayMessage As Boolean = True)
        Try

            ' templates are inserted into as html
            If emailTo.Length > 0 Then
                If OutlookIsActive(True, False) Then
                    SendEmailMessage(emailTo, subjectTxt, bodyText, Nothing, "", "", displayMessage, "HTML", "")
                Else
                    SendEmailNote(emailTo, subjectTxt, bodyText)
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub


    Friend Shared Sub OpenWebSite(webUrl As String)
        Try
            If webUrl.Length > 0 Then
                If Not webUrl.ToLower.StartsWith("http") Then
                    If Not webUrl.ToLower.StartsWith("ftp") Then
                        webUrl = "http://" & webUrl
                    End If
                End If
                Process.Start(webUrl)

            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Shared Function TextIsWebsite(thisText As String) As Boolean
        Dim isText = False
        Try
            thisText = thisText.ToLower
            If thisText.StartsWith("https://") Or thisText.StartsWith("http://") Or thisText.StartsWith("ftp://") Or thisText.Contains("www.") Then
                isText = True
            End If
        Catch ex As Exception
            isText = False
            WriteToLog(ex, True, "")
        End Try
        Return isText
    End Function

    ''' <summary>
    ''' Treats text as an email address when it contains "@" and ends with one of eleven listed
    ''' domain suffixes, compared without regard to case. Other suffixes, or trailing spaces, give
    ''' False.
    ''' </summary>
    Friend Shared Function TextIsEmailAddress(thisText As String) As Boolean
        Dim isEmail = False
        Try
            thisText = thisText.ToLower
            If thisText.Contains("@") Then
                If thisText.EndsWith(".com") Or thisText.EndsWith(".net") Or
                    thisText.EndsWith(".info") Or thisText.EndsWith(".me") Or thisText.EndsWith(".org") Or
                    thisText.EndsWith(".co") Or thisText.EndsWith(".mobi") Or
                    thisText.EndsWith(".us") Or thisText.EndsWith(".tv") Or thisText.EndsWith(".ca") Or thisText.EndsWith(".biz") Then
                    isEmail = True
                End If
            End If
        Catch ex As Exception
            isEmail = False
            WriteToLog(ex, True, "")
        End Try
        Return isEmail
    End Function


    ''' <summary>
    ''' Returns True when at least one printer is installed; a failure reading the list is logged
    ''' and gives False.
    ''' </summary>
    Friend Shared Function PrinterExists() As Boolean

        Dim printerExist As Boolean = False
        Dim total_printers As Integer = 0

        Try
            total_printers = System.Drawing.Printing.PrinterSettings.InstalledPrinters.Count
            If total_printers > 0 Then
                printerExist = True
            End If

        Catch ex As Exception
            WriteErrorLog("PrinterExists Failed" & vbCrLf & ex.Message, ex.ToString, True)
            printerExist = False
        End Try
        Return printerExist
    End Function

    ''' <summary>
    ''' Returns the installed printer names joined with "|", with no trailing separator; no
    ''' printers, or an error, gives an empty string.
    ''' </summary>
    Friend Shared Function ReadInstalledPrintersList() As String

        Dim pName As String = ""
        Dim pList As String = ""
        Dim x As Integer = 0

        Try
            For x = 0 To PrinterSettings.InstalledPrinters.Count - 1
                pName = PrinterSettings.InstalledPrinters(x)
                pList &= pName & "|"
            Next
            pList = pList.TrimEnd("|"c)
        Catch ex As Exception
            WriteErrorLog("ReadInstalledPrintersList Failed" & vbCrLf & ex.Message, ex.ToString, True)
            pList = ""
        End Try
        Return pList
    End Function

    ''' <summary>
    ''' Rebuilds the list box as space-aligned columns, adding valuesToAdd as a new last row.
    ''' Existing rows are turned back into "|"-separated values and every row is split on "|". Each
    ''' column's width is its longest value, and each value is padded to that width plus colSpaces
    ''' before the row is joined with single spaces. Example with colSpaces 2 and the rows "ab|c"
    ''' and "abcd|e": the widths are 4 and 1, giving "ab     c" and "abcd   e", so the second column
    ''' starts at the same position.
    ''' </summary>
    Friend Shared Sub ListboxAddColumns(ByRef lstBox As ListBox, valuesToAdd As List(Of String), colSpaces As Integer)

        Dim lstBoxVals As New List(Of String)
        Dim aryList() As Integer = Nothing
        Dim x As Integer = 0
        Dim y As Integer = 0
        Try
            If valuesToAdd IsNot Nothing And lstBox IsNot Nothing Then
                Dim strVal As String
                Dim spcVal As String
                If lstBox.Items.Count > 0 Then
                    For x = 0 To lstBox.Items.Count - 1
                        strVal = lstBox.Items(x).ToString
                        ' remove extra spaces
                        y = colSpaces + 20
                        Do Until y = (colSpaces)
                            spcVal = Space(y)
                            If strVal.Contains(spcVal) Then
                                strVal = strVal.Replace(spcVal, Space(colSpaces))
                            End If
                            y -= 1
                        Loop
                        If strVal.Contains(Space(colSpaces)) Then
                            strVal = strVal.Replace(Space(colSpaces), "|")
                        End If
                        lstBoxVals.Add(strVal)
                    Next
                End If
                If valuesToAdd.Count > 0 Then
                    Dim newVal As String = ""
                    For x = 0 To valuesToAdd.Count - 1
                        newVal &= (valuesToAdd(x) & "|")
                    Next
                    ' trim xtra 
                    newVal = newVal.Substring(0, newVal.Length - 1)
                    lstBoxVals.Add(newVal.Trim) ' list until ds is filled

                End If

                For x = 0 To lstBoxVals.Count - 1
                    Dim values() As String = lstBoxVals(x).Split("|")

                    ' The width array starts with the first row's column count and grows, with new
                    ' slots set to zero, whenever a later row has more columns, so every row's
                    ' values have a slot.
                    If aryList Is Nothing Then
                        ReDim aryList(values.GetUpperBound(0))
                        For y = 0 To aryList.GetUpperBound(0)
                            aryList(y) = 0
                        Next
                    ElseIf aryList.Length < values.Length Then
                        Dim oldLen As Integer = aryList.Length
                        ReDim Preserve aryList(values.GetUpperBound(0))
                        For y = oldLen To aryList.GetUpperBound(0)
                            aryList(y) = 0
                        Next
                    End If

                    For y = 0 To values.GetUpperBound(0)
                        If aryList(y) < values(y).Length Then
                            aryList(y) = values(y).Length
                        End If
                    Next
                Next
                'NOTE: this method MUST be used when using a spaced font (like in controlsDesigner) or this method will not work
                For x = 0 To lstBoxVals.Count - 1
                    Dim values() As String = lstBoxVals(x).Split("|")
                    If values IsNot Nothing Then
                        For y = 0 To values.GetUpperBound(0)
                            Dim thisVal As String = values(y).Trim

                            ' Values already at least as long as the width plus colSpaces are left
                            ' unchanged.
                            If thisVal.Length < (aryList(y)) + colSpaces Then
                                ' this size works for tahoma but not courier new
                                values(y) = (thisVal.PadRight((aryList(y)) + colSpaces, " "))
                            End If
                        Next
                        ' The single join space on top of the padding leaves at least colSpaces+1
                        ' spaces between columns, which the collapse step reduces again on a later
                        ' call; Trim removes the padding after the last column.
                        lstBoxVals(x) = String.Join(" ", values) ' Tree => Artist Name1 etc
                        lstBoxVals(x) = lstBoxVals(x).Trim
                    End If
                Next
                lstBox.Items.Clear()
                ' Sorting is switched off before refilling, so the rows keep the order built here,
                ' with the new row last.
                lstBox.Sorted = False ' don't allow sort
                For x = 0 To lstBoxVals.Count - 1
                    lstBox.Items.Add(lstBoxVals(x)) ' list until ds is filled
                Next

            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            aryList = Nothing
            lstBoxVals = Nothing
        End Try
    End Sub


End Class
