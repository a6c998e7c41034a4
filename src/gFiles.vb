Option Strict On
Imports System.IO
Imports System.Drawing.Imaging


Friend NotInheritable Class gFiles

    'NOTE: Application ALWAYS gets saved to My.Application.info.directorypath

    Private Shared _sectionKey As String = "FileSettings"
    ''' <summary>
    ''' The trailing "\" lets GetTempDirectory join this folder directly after UserFolderPath.
    ''' </summary>
    Private Shared _defaultTempFolder As String = "_temp\"
    Private Shared _defaultTempFileExt As String = ".tmp"
    Private Shared _userFolder As String = ""
    ''' <summary>
    ''' Must end with "\" because ResourceFolder appends gApp.AppTitleCustom directly after it. The
    ''' setter below keeps that rule with the caller.
    ''' </summary>
    Private Shared _removeableDriveDataPath As String = "MyData\"

    'these constants are used to find and open a File NOTE: LARGE files will still NOT be found correctly; 
    '      if the file in TOO large - none of these types will find the right file - perhaps readable properties change(?)
    Friend Const SearchTypeFirstModified As String = "File Modified Date is Oldest"
    Friend Const SearchDatedNewest As String = "File Modified Date is Newest"
    Friend Const SearchDated2ndNewest As String = "File Modified Date = 2nd Newest"
    Friend Const SearchDatedToday As String = "File Modified Date = Today"
    Friend Const SearchDatedYesterday As String = "File Modified Date = Yesterday"
    Friend Const SearchFirstOfMonth As String = "File Date is First Day of Current Month"
    Friend Const SearchLastOfMonth As String = "File Date is Last Day of Current Month"
    Friend Const SearchFirstOfNextMonth As String = "File Date is First Day of Next Month"
    Friend Const SearchLastOfLastMonth As String = "File Date is Last Day of Last Month"
    ''' <summary>
    ''' These texts are matched exactly in CompareFileDates, so changing a constant's wording
    ''' changes which search runs.
    ''' </summary>
    Friend Shared SearchTypesAll As String = SearchTypeFirstModified & "|" & SearchDatedNewest & "|" & SearchDated2ndNewest & "|" _
                                                          & SearchDatedToday & "|" & SearchDatedYesterday & "|" _
                                                          & SearchFirstOfMonth & "|" & SearchLastOfMonth _
                                                          & "|" & SearchFirstOfNextMonth & "|" & SearchLastOfLastMonth

    ''' <summary>
    ''' The block is a line break, 60 "=" characters and a line break, so a section title sits on
    ''' its own line above the rule.
    ''' </summary>
    Private Shared _breakMajor As String = vbCrLf & StrDup(60, "=") & vbCrLf 'two lines above and below
    ''' <summary>
    ''' Sixty dashes followed by three line breaks leave two empty lines before the next section.
    ''' </summary>
    Private Shared _breakMinor As String = StrDup(60, "-") & vbCrLf & vbCrLf & vbCrLf 'lines only, two empty lines between
    Private Shared _padSpace As Integer = 30
    ''' <summary>
    ''' Dividing twice converts bytes to MB. For example, 17,179,869,184 bytes become 16,777,216 KB
    ''' and then 16,384 MB. CULng rounds to the nearest whole number at each step.
    ''' </summary>
    Private Shared _byteDiv As Long = 1024


    Friend Shared Property RemoveableDriveFolder() As String
        Get
            Return _removeableDriveDataPath
        End Get
        Set(ByVal value As String)
            _removeableDriveDataPath = value
        End Set
    End Property

    Friend Shared Property UserFolder() As String
        Get
            Return _userFolder
        End Get
        Set(ByVal value As String)
            _userFolder = value
        End Set
    End Property

    Friend Shared ReadOnly Property ResourceFolder() As String
        Get
            Dim appPath As String = My.Application.Info.DirectoryPath
            If Not appPath.EndsWith("\") Then appPath &= "\"
            If IsDriveRemoveable(appPath) Then
                ' Substring(0, 3) keeps the drive root. For example, "E:\Apps\Tool\" on a
                ' removable drive becomes "E:\MyData\<AppTitleCustom>\Resource\"; on a fixed drive
                ' it becomes "E:\Apps\Tool\Resource\".
                appPath = appPath.Substring(0, 3) & _removeableDriveDataPath & gApp.AppTitleCustom & "\"
            End If
            appPath &= "Resource\"
            Return appPath
        End Get
    End Property

    Friend Shared Function ApplicationPath() As String
        On Error Resume Next
        Dim AppPath As String = My.Application.Info.DirectoryPath
        'ensure path ends with "\" before returning
        If Not AppPath.EndsWith("\") Then
            AppPath &= "\"
        End If
        Return AppPath
    End Function

    Friend Shared Function DesktopFolderPath() As String
        Return Environment.GetFolderPath(Environment.SpecialFolder.DesktopDirectory) & "\"
    End Function

    Friend Shared Function UserFolderPath() As String
        'FOR USB Drives, the top level IS the "User folder"
        Dim rtn As String = ""
        Dim saveFilesFolder As String = gApp.AppTitleCustom

        Try
            ' Data sits beside the executable on a removable drive and under Documents otherwise.
            ' Both forms end with "\".
            If IsDriveRemoveable(My.Application.Info.DirectoryPath) Then
                'CONSISTENT Abilities on removeable drives regardless of Windows version
                rtn = My.Application.Info.DirectoryPath & "\" & saveFilesFolder & "\"
            Else
                rtn = MyDocumentsFolder() & saveFilesFolder & "\"
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return rtn
    End Function

    Friend Shared Function IsDriveRemoveable(useThisPath As String) As Boolean
        Dim removeableDrive As Boolean = False
        Try
            ' When gUtils.IsThisMyComputer returns True, no drive is ever reported as removable.
            If Not gUtils.IsThisMyComputer() Then
                If useThisPath.Length = 0 Then useThisPath = My.Application.Info.DirectoryPath
                ' Only the first character is compared with drive letters. A UNC path starting
                ' with "\" matches no drive and yields False.
                Dim appPathDriveLetter As String = useThisPath.Substring(0, 1).ToUpper
                Dim HDDriveInfo As DriveInfo() = DriveInfo.GetDrives()
                Dim hd As DriveInfo
                For Each hd In HDDriveInfo
                    Dim driveFullName As String = hd.Name.ToString.ToUpper
                    Dim driveLetterOnly As String = driveFullName.Substring(0, 1)
                    If appPathDriveLetter = driveLetterOnly.ToUpper Then
                        If hd.DriveType = DriveType.Removable Then
                            removeableDrive = True
                        End If
                        ' The first drive with a matching letter decides the result.
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return removeableDrive
    End Function

    Friend Shared Function MyDocumentsFolder() As String
        'NOTE: SpecialFolder.MyDocuments may be BLOCKED BY POLICY in Windows 10 PROFESSIONAL 
        '        AND throw an ERROR ON READING:
        '           1. START MENU>Control Panel>Users (under USER ACCOUNTS not clickable)
        '           2. Group Policy Editor: User Configuration>Administrative Templates>
        '                           Windows Components>File Explorer>Remove My Documents icon from Start menu=ENABLED
        'So ALWAYS retrieve the USERPROFILE and read the "Documents" folder appended to it <USERPROFILE>\Documents\
        Dim userProfile As String = Environment.GetFolderPath(Environment.SpecialFolder.UserProfile) & "\Documents\"
        Try
            If Not Directory.Exists(userProfile) Then
                Directory.CreateDirectory(userProfile)
            End If
        Catch ex As Exception
            'as default - point to C:\Users\<user name>\ 
            userProfile = "C:\Users\" & Environment.UserName & "\Documents\"
        Finally
            ' The write test runs in Finally so it also checks the fallback path. An exception
            ' from WriteAllText is not caught here and passes to the caller; UserFolderPath
            ' catches it and returns "".
            If Not userProfile.EndsWith("\") Then userProfile &= "\"

            'perform WRITE test 
            Dim tstPath As String = userProfile & "Test.txt"
            File.WriteAllText(tstPath, "Test")
            If File.Exists(tstPath) Then File.Delete(tstPath)
        End Try
        Return userProfile
    End Function


    Friend Shared Function CreateTempDirectoryFolder() As String
        'make temp folder within TEMP directory
        Dim tstTempFolderName As String = mData.CreateUniqueID()
        ' The name is the first 10 characters of mData.CreateUniqueID, so that ID must be at least
        ' 10 characters long. The returned path never ends with "\", unlike GetTempDirectory. If
        ' the folder already exists it is returned as is.
        Dim tstTempFolderPth As String = GetTempDirectory() & tstTempFolderName.Substring(0, 10)

        Do While Not Directory.Exists(tstTempFolderPth)
            If Not Directory.Exists(tstTempFolderPth) Then
                'if directory does not exists then create the directory
                Directory.CreateDirectory(tstTempFolderPth)
                Exit Do
            Else
                tstTempFolderName = mData.CreateUniqueID()
                tstTempFolderPth = GetTempDirectory() & tstTempFolderName.Substring(0, 10) & "\"
            End If
        Loop

        Return tstTempFolderPth
    End Function

    ''' <summary>
    ''' Only a name is produced; no folder is created.
    ''' </summary>
    Friend Shared Function TempFolderName() As String
        Dim tstTempFolderName As String = mData.CreateUniqueID()
        Return tstTempFolderName.Substring(0, 10)
    End Function

    Friend Shared Function GetTempDirectory() As String
        ' The temp folder is <user folder>\_temp\ and is created on first use. It is not the
        ' Windows temp directory.
        Dim tempDir As String = UserFolderPath() & _defaultTempFolder
        Try
            'create new temp folder if it does not exist
            If Not Directory.Exists(tempDir) Then Directory.CreateDirectory(tempDir)
            If Not tempDir.EndsWith("\") Then tempDir &= "\"
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return tempDir
    End Function

    Friend Shared Function CreateTempDirTempFile(Optional fileExt As String = "",
                                                 Optional fileName As String = "",
                                                 Optional subFolderName As String = "") As String
        'Path Returned is to the Windows Temp Directory + _temp folder; if subFolderName is provided then provide it within the _temp folder
        'NOTE: fileName should be the value of the PASSWORD in the record
        Dim tempFilePath As String = ""
        Dim tempDir As String = GetTempDirectory()
        Dim intX As Integer = 0
        Try
            If subFolderName.Length > 0 Then tempDir &= subFolderName & "\"
            If Not Directory.Exists(tempDir) Then Directory.CreateDirectory(tempDir)
            If fileExt.Length > 0 Then
                If Not fileExt.StartsWith(".") Then fileExt = "." & fileExt
            End If

            ' With no name, 8 characters of a unique ID are used and ".tmp" if no extension was
            ' given. With a name but no extension, fileExt stays "" and the name is used as given.
            If fileName.Length = 0 Then
                Dim tempFileName As String = mData.CreateUniqueID()
                If fileExt.Length = 0 Then fileExt = _defaultTempFileExt
                fileName = tempFileName.Substring(0, 8)
            Else
                ' A full path keeps only its base name, so fileExt supplies the extension. For
                ' example, "C:\x\pic.png" with ".jpg" gives "<temp>\pic.jpg".
                If Path.IsPathRooted(fileName) Then
                    fileName = Path.GetFileNameWithoutExtension(fileName)
                End If
            End If
            ' This avoids a doubled extension when the name already carries it. For example,
            ' "Folder.txt" with ".txt" stays "Folder.txt".
            If fileName.ToLower.EndsWith(fileExt.ToLower) Then
                tempFilePath = tempDir & fileName
            Else
                tempFilePath = tempDir & fileName & fileExt
            End If

            ' A taken name gets a counter. For example, "report" with ".txt" gives "report.txt",
            ' then "report_1.txt", then "report_2.txt".
            Do While File.Exists(tempFilePath)
                intX += 1
                tempFilePath = tempDir & fileName & "_" & intX.ToString & fileExt
            Loop

            'can't create here or there will be MULTIPLE temp files, one for each time this is called with a NEW record GUID (i.e. NEW PW)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return tempFilePath
    End Function

    Friend Shared Function IsCurrentDirectoryOnRemoveableDrive(ByVal thisDirectory As String) As Boolean
        Dim blnResult As Boolean = False

        ' This runs before the Try, so an empty thisDirectory throws to the caller.
        Dim defaultDriveLetter As String = thisDirectory.Substring(0, 1).ToUpper

        Try
            Dim HDDriveInfo As DriveInfo() = DriveInfo.GetDrives()
            Dim hd As DriveInfo
            For Each hd In HDDriveInfo
                Dim driveFullName As String = hd.Name.ToString.ToUpper
                Dim driveLetterOnly As String = driveFullName.Substring(0, 1)
                If defaultDriveLetter = driveLetterOnly.ToUpper Then
                    If hd.DriveType = DriveType.Removable Then
                        blnResult = True
                    End If
                    Exit For
                End If
            Next

        Catch ex As Exception
            blnResult = False
            gLogs.WriteErrorLog("IsCurrentDirectoryOnRemoveableDrive: " & vbCrLf _
                                   & ex.Message, ex.ToString, False)
        End Try

        Return blnResult

    End Function

    Friend Shared Function PathIsWriteable(ByVal thisDirectory As String) As Boolean
        'this function is to test IF a path has Modify (Write) access, otherwise you will get the dreaded "ACCESS to the path <x> is blocked..." error

        Dim isWriteable As Boolean = False
        Dim testFile As String = "tmp.txt"
        Try

            If Not thisDirectory.EndsWith("\") Then
                testFile = thisDirectory & "\" & testFile
            Else
                testFile = thisDirectory & testFile
            End If

            ' An existing tmp.txt counts as writeable without a new write. The test file is left
            ' in place.
            If Not File.Exists(testFile) Then File.WriteAllText(testFile, "-----------")
            isWriteable = File.Exists(testFile)

        Catch ex As Exception
            isWriteable = False
        End Try

        Return isWriteable

    End Function

    Friend Shared Function FileTypeByFileExtension(fileName As String) As String
        Dim fType As String = ""
        Try
            If fileName.Length > 0 Then
                Dim fileExt As String = Path.GetExtension(fileName)
                ' A name with no extension returns "", not "Unknown Type".
                If fileExt.Length > 0 Then
                    fileExt = fileExt.Replace(".", "")
                    Select Case fileExt.ToLower
                        Case "doc" : fType = "Word Document"
                        Case "docx" : fType = "Word Document"
                        Case "xls" : fType = "Excel Workbook"
                        Case "xlsx" : fType = "Excel Workbook"
                        Case "xlsm" : fType = "Excel Workbook"
                        Case "xlsb" : fType = "Excel Workbook"
                        Case "ppt" : fType = "PowerPoint Deck"
                        Case "pptx" : fType = "PowerPoint Deck"
                        Case "mdb" : fType = "Access Database"
                        Case "accdb" : fType = "Access Database"
                        Case "pdf" : fType = "PDF Document"
                        Case "txt" : fType = "Text Document"
                        Case "log" : fType = "Text Document"
                        Case "csv" : fType = "Comma-Separated Values"
                        Case "htm" : fType = "Web Page"
                        Case "html" : fType = "Web Page"
                        Case "xml" : fType = "XML Document"
                        Case "dbf" : fType = "DBF Database"
                        Case "ini" : fType = "Configuration File"
                        Case "cfg" : fType = "Configuration File"
                        Case Else : fType = "Unknown Type"
                    End Select
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            fType = "Unknown Type"
        End Try
        Return fType
    End Function

    Friend Shared Sub ReadFolderFileNames(Optional ByVal saveFileNameWithoutExt As Boolean = True)
        Dim tFolder As String = gDialogs.ShowOpenFolder("Choose Folder", "")
        Dim fNames As String = ""
        Dim tPos As Integer = 0

        Try
            If tFolder.Length > 0 Then
                Dim tFiles() As String = Directory.GetFiles(tFolder)
                If tFiles IsNot Nothing Then
                    ' TrimEnd removes a trailing "\" so the last folder name becomes the list file
                    ' name. For example, "C:\Data\" gives "Data.txt".
                    Dim tFldr As String = tFolder.TrimEnd("\"c)
                    tFldr = tFldr.Substring(tFldr.LastIndexOf("\") + 1)
                    Dim tFileName As String = CreateTempDirTempFile(".txt", tFldr & ".txt", "")
                    Dim i As Integer = tFiles.GetUpperBound(0)
                    For tPos = 0 To i
                        Dim tFile As String = tFiles(tPos)
                        If saveFileNameWithoutExt Then
                            tFile = Path.GetFileNameWithoutExtension(tFile)
                        Else
                            tFile = Path.GetFileName(tFile)
                        End If
                        ' The array is overwritten with the short names so WriteAllLines writes
                        ' one short name per line. Only top-level files are listed.
                        tFiles(tPos) = tFile
                        fNames &= tFile & vbCrLf
                    Next
                    File.WriteAllLines(tFileName, tFiles)
                    If File.Exists(tFileName) Then
                        LaunchFile(tFileName, 0, False)
                    Else
                        gDialogs.ShowTextEditor(fNames, True, Nothing, 0, "All Files in " & tFolder, False, True, True, Int16.MaxValue)
                    End If
                End If
                tFiles = Nothing
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' intOption 0 opens, 10 opens to edit, and 1 prints. Any other value starts the file with
    ''' default settings. Returns False only when a failure is logged.
    ''' </summary>
    Friend Shared Function LaunchFile(ByVal filePath As String, ByVal intOption As Integer,
                                      Optional minimizeOpenFile As Boolean = False) As Boolean
        Dim fileOpened As Boolean = True
        Dim fOpen As New Process
        Dim procStarted As Boolean = False
        Try
            fOpen.StartInfo.FileName = filePath
            If intOption = 0 Then
                'open file -- first check to see if it is open already
                If Not FileIsOpen(filePath, True) Then
                    fOpen.StartInfo.UseShellExecute = True
                    ' A trailing "\" marks a folder, which always opens in a normal window
                    ' whatever minimizeOpenFile says.
                    If filePath.EndsWith("\") Then
                        fOpen.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                    Else
                        'minimize options - but not if existing file is to a folder
                        If minimizeOpenFile Then
                            fOpen.StartInfo.WindowStyle = ProcessWindowStyle.Minimized
                        Else
                            fOpen.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                        End If
                    End If
                End If
            ElseIf intOption = 10 Then 'Open File to Edit
                fOpen.StartInfo.UseShellExecute = True
                fOpen.StartInfo.WindowStyle = ProcessWindowStyle.Normal
            ElseIf intOption = 1 Then 'Print File
                fOpen.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                ' The "Print" verb needs shell execute, which is the .NET Framework default for
                ' ProcessStartInfo.
                fOpen.StartInfo.Verb = "Print"
                ' Mono has no shell verbs, so there the file goes to the CUPS print command (which takes
                ' the system's separator).
                If Type.GetType("Mono.Runtime") IsNot Nothing Then fOpen.StartInfo = New ProcessStartInfo("lp", """" & filePath.Replace("\"c, Path.DirectorySeparatorChar) & """") With {.UseShellExecute = False}
            End If

            procStarted = fOpen.Start()
        Catch ex As Exception
            ' The match is on message text, so it depends on the system's language. Other messages
            ' fall through to the logging branch.
            If ex.Message.ToLower.Contains("no application is associated") Then
                If filePath.ToLower.EndsWith(".png") Then
                    'No application is associated with PNG files here,
                    'so convert it to JPG to open in the picture viewer
                    Dim tFile As String = CreateTempDirTempFile(".jpg", Path.GetFileNameWithoutExtension(filePath), "")
                    ' The copy is a temp JPG with the same base name. The recursive launch cannot
                    ' loop, because a ".jpg" path never re-enters the PNG branch.
                    ConvertImageFileFormat(filePath, ImageFormat.Jpeg, tFile, ".jpg", True)
                    If File.Exists(tFile) Then LaunchFile(tFile, intOption, False)
                End If
            Else
                gLogs.WriteToLog(ex, False, "")
                fileOpened = False
            End If
        Finally
            'NOTE: If the option is PRINT AND the process HAS NOT EXITED then CLOSE THE WINDOW 
            '        or it is LEFT OPEN after printing is done (i.e. won't do JPEG printing cleanly)
            If intOption = 1 And procStarted Then
                'Print only
                ' lp has no window to close; closing it on Mono would end it before the job is queued.
                If fOpen.StartInfo.FileName = "lp" Then fOpen.WaitForExit()
                If Not fOpen.HasExited Then
                    ' A program without a window (or one that has just ended) cannot be waited on.
                    Try
                        fOpen.WaitForInputIdle()
                    Catch ex As InvalidOperationException
                    End Try
                    fOpen.CloseMainWindow()
                    fOpen.Close()
                End If
            End If
        End Try
        Return fileOpened
    End Function

    ''' <summary>
    ''' A file counts as open when a window title contains its short file name. Missing files and
    ''' any error give False.
    ''' </summary>
    Friend Shared Function FileIsOpen(fileName As String, bringWindowToFront As Boolean) As Boolean
        Dim fOpen As Boolean = False
        Dim fOpenShortFileName As String = ""
        Dim iCount As Integer = 0
        Try
            If fileName.Length > 0 Then
                If File.Exists(fileName) Then
                    fOpenShortFileName = Path.GetFileName(fileName)
                    If gUtils.FindWindowByPartialText(fOpenShortFileName) Then
                        If bringWindowToFront Then gUtils.WindowBringToFront(fOpenShortFileName)
                        fOpen = True
                    End If
                End If
            End If
        Catch ex As Exception
            fOpen = False
        End Try
        Return fOpen
    End Function

    ''' <summary>
    ''' newFilename is ByRef and returns the path chosen in the save dialog. Cancelling either
    ''' dialog returns False.
    ''' </summary>
    Friend Shared Function ConvertImageFileFormat(ByVal fileName As String,
                                                  ByVal newFormat As System.Drawing.Imaging.ImageFormat,
                                                  ByRef newFilename As String,
                                                  Optional ByVal defaultSaveAsTypeExt As String = "",
                                                  Optional ByVal showMessage As Boolean = True) As Boolean

        Dim success As Boolean = False

        'Set up filter for image files
        Dim fFilter As String = "Bitmap Image Files (*.bmp)|*.bmp|JPG Image Files (*.jpg)|*.jpg|GIF Image Files (*.gif)|*.gif|PNG Image Files (*.png)|*.png|TIFF Image Files (*.tiff)|*.tiff|WMF Image Files (*.wmf)|*.wmf"

        Try

            'If filename is NOT provided then get it -- otherwise bypass
            If fileName.Length = 0 Then
                fileName = gDialogs.ShowOpenDialog("Select Image File", fFilter, "", False)
                If fileName.Length = 0 Then Exit Function
            End If

            'Retrieve new FILE NAME -- If new file exists it will prompt for overwrite - 
            If newFilename.Length = 0 Then
                newFilename = gDialogs.ShowSaveDialog("Save Image File As...", fFilter, Path.GetFullPath(fileName), fileName, True, defaultSaveAsTypeExt)
                If newFilename.Length = 0 Then Exit Function
            Else
                'delete existing new file
                If File.Exists(newFilename) Then File.Delete(newFilename)
            End If

            'Get NEW SETTING based on extension selected -- IF newFormat is passed as Nothing
            If newFormat Is Nothing Then
                ' Only the listed extensions pick a format. Any other extension saves BMP data
                ' under the given name.
                Dim fileExt As String = Path.GetExtension(newFilename)
                fileExt = fileExt.Replace(".", "")
                Select Case fileExt.ToLower
                    Case "bmp" : newFormat = ImageFormat.Bmp
                    Case "jpg" : newFormat = ImageFormat.Jpeg
                    Case "gif" : newFormat = ImageFormat.Gif
                    Case "png" : newFormat = ImageFormat.Png
                    Case "ico" : newFormat = ImageFormat.Icon
                    Case "tiff" : newFormat = ImageFormat.Tiff
                    Case "wmf" : newFormat = ImageFormat.Wmf
                    Case Else : newFormat = ImageFormat.Bmp 'As DEFAULT
                End Select
            End If

            If newFormat IsNot Nothing Then
                ' Image.FromFile holds the source file open until Dispose, so the image is
                ' released right after saving. GDI+ takes the paths as they are (no MONO_IOMAP), so
                ' the program's backslashes become the system's separator.
                Dim currentImage As Image = Image.FromFile(fileName.Replace("\"c, Path.DirectorySeparatorChar))
                currentImage.Save(newFilename.Replace("\"c, Path.DirectorySeparatorChar), newFormat)
                currentImage.Dispose()
                currentImage = Nothing
                success = File.Exists(newFilename)
            End If
            If success Then
                If showMessage Then
                    MessageBox.Show("The image has been successfully converted.", "Image Converted", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
            End If

        Catch ex As Exception
            'SOMEHOW AN ERROR OCCURRED
            success = False
            gLogs.WriteErrorLog("ConvertImageFileFormat: " & vbCrLf _
                                & ex.Message, ex.ToString, False)
        End Try

        Return success

    End Function

    ''' <summary>
    ''' Nothing is renamed; this only returns the first free "&lt;name&gt;_N&lt;ext&gt;" path,
    ''' starting at 1. For example, "C:\a\log.txt" gives "C:\a\log_1.txt", or "log_2.txt" if that is
    ''' taken. An error returns "".
    ''' </summary>
    Friend Shared Function FileNameArchive(ByVal origFilePath As String) As String
        'this function will check if the file exists in the directory
        '     and archive the file accordingly
        Dim fileArchived As String = origFilePath
        Dim fileExt As String = Path.GetExtension(origFilePath)

        Dim filePart As String = origFilePath.Substring(0, origFilePath.Length - fileExt.Length)
        Dim fileArchive As String = ""

        Dim iSeq As Integer = 1
        Try
            fileArchive = filePart & "_1" & fileExt
            Do While File.Exists(fileArchive)
                iSeq += 1
                fileArchive = filePart & "_" & iSeq.ToString & fileExt
            Loop
            fileArchived = fileArchive

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            fileArchived = ""
        End Try

        Return fileArchived

    End Function

    Friend Shared Function ReadAllSubFolders(ByVal folderPath As String) As ArrayList
        'this function is ISSUED FIRST and then ReadAllSubFolders() is called for every subfolder found
        Dim tList As New ArrayList
        Dim retFile As String = ""
        Dim tPos As Integer = 0
        Try
            If folderPath.Length > 0 Then
                If Directory.Exists(folderPath) Then
                    Dim subFolders() As String = Directory.GetDirectories(folderPath)
                    If subFolders IsNot Nothing Then
                        Dim iUpper As Integer = subFolders.GetUpperBound(0)
                        For tPos = 0 To iUpper
                            If Not tList.Contains(subFolders(tPos)) Then
                                tList.Add(subFolders(tPos))
                                tList.AddRange(ReadAllSubFolders(subFolders(tPos))) 'Recursion - will also read subfolders of this subfolder (tPos)
                            End If
                        Next
                    End If
                    subFolders = Nothing
                End If
            End If
        Catch ex As Exception
            ' Any error returns an empty list rather than a partial one; an error in a nested folder
            ' only leaves out that folder's subfolders.
            tList = New ArrayList
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return tList
    End Function

    Friend Shared Function FileExistsInFolder(ByVal folderPath As String, ByVal fileName As String, Optional ByVal searchSubFolders As Boolean = True) As Boolean
        'this function will check if the file exists in the directory
        Dim fileFound As Boolean = False
        Dim retFile As String = ""
        Dim tPos As Integer = 0
        Try
            If folderPath.Length > 0 Then
                If Directory.Exists(folderPath) Then
                    ' folderPath must end with "\" because fileName is joined directly. Subfolders
                    ' are searched one level deep only.
                    retFile = folderPath & fileName
                    If File.Exists(retFile) Then 'Does exist within the root folder?
                        fileFound = True
                    ElseIf searchSubFolders Then
                        Dim subFolders() As String = Directory.GetDirectories(folderPath)
                        If subFolders IsNot Nothing Then
                            Dim iUpper As Integer = subFolders.GetUpperBound(0)
                            For tPos = 0 To iUpper
                                retFile = subFolders(tPos) & "\" & fileName
                                If File.Exists(retFile) Then 'Does exist within a subFolder of the root folder?
                                    fileFound = True
                                    Exit For
                                End If
                            Next
                        End If
                        subFolders = Nothing
                    End If
                End If
            End If
        Catch ex As Exception
            fileFound = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return fileFound
    End Function

    ''' <summary>
    ''' Returns the strings "Yes" or "No", not a Boolean. A file with no extension gives "No".
    ''' </summary>
    Friend Shared Function FileIsImageFile(ByVal filePath As String) As String
        'REVIEW: 4/3/2017
        'this function is used within the menu.vb file When DRAGGING/DROPPING
        'a file onto one of the pictureboxes into the menu...
        'this is NOT used when saving files in the MYDOCUMENTS folder (below SOURCE instead)

        Dim isImageFile As String = "No"

        Try
            If filePath.Length > 0 Then
                'NOTE: Sometimes an image (JPEG) file HAS NO EXTENSION
                Dim fileExt As String = Path.GetExtension(filePath).ToLower
                Select Case fileExt
                    Case ".bmp" : isImageFile = "Yes"
                    Case ".jpg" : isImageFile = "Yes"
                    Case ".jpeg" : isImageFile = "Yes"
                    Case ".gif" : isImageFile = "Yes"
                    Case ".tif" : isImageFile = "Yes" 'is TIFF now
                    Case ".tiff" : isImageFile = "Yes"
                    Case ".eps" : isImageFile = "Yes"
                    Case ".png" : isImageFile = "Yes"
                    Case Else : 'not an image that we can EDIT and SAVE
                End Select
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return isImageFile

    End Function

    ''' <summary>
    ''' Returns 0 for an empty path and on any error such as a missing file, so 0 does not tell an
    ''' empty file from an absent one.
    ''' </summary>
    Friend Shared Function FileSize(ByVal filePath As String) As Long
        Dim fSize As Long = 0
        Try
            If filePath.Length > 0 Then
                Dim fi As System.IO.FileInfo = New System.IO.FileInfo(filePath)
                fSize = fi.Length
                fi = Nothing
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return fSize
    End Function

    Friend Shared Function ReadBinaryFile(ByVal fileName As String) As Byte()
        ' A missing file returns this one-element array and an error returns Nothing, so callers
        ' must handle three outcomes.
        Dim bAry(0) As Byte
        Try
            If File.Exists(fileName) Then
                bAry = My.Computer.FileSystem.ReadAllBytes(fileName)
            End If
        Catch ex As Exception
            bAry = Nothing
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return bAry
    End Function

    Friend Shared Function WriteBinaryFile(ByVal fileName As String, ByRef bAry() As Byte) As Boolean
        'returns true if the file write was successful -- otherwise an ERROR is thrown (false)
        Dim bWritten As Boolean = True
        Try
            ' Append is False, so an existing file is overwritten.
            My.Computer.FileSystem.WriteAllBytes(fileName, bAry, False)
        Catch ex As Exception
            bWritten = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return bWritten
    End Function

    Friend Shared Sub FileChangeDate(ByVal filePath As String, ByVal newCreatedDate As String, ByVal newModifiedDate As String)
        Try
            If filePath.Length > 0 Then
                If newCreatedDate.Length > 0 Then
                    ' Text is parsed by IsDate and CDate in the current culture. Empty or
                    ' unparseable text leaves that date unchanged.
                    If IsDate(newCreatedDate) Then
                        File.SetCreationTime(filePath, CDate(newCreatedDate))
                    End If
                End If
                If newModifiedDate.Length > 0 Then
                    If IsDate(newModifiedDate) Then
                        File.SetLastWriteTime(filePath, CDate(newModifiedDate))
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Shared Sub DirectoryChangeDate(ByVal filePath As String, ByVal newModifiedDate As String)
        Try
            If filePath.Length > 0 Then
                If newModifiedDate.Length > 0 Then
                    If IsDate(newModifiedDate) Then
                        Directory.SetLastWriteTime(filePath, CDate(newModifiedDate))
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Shared Sub CleanupTempFiles(Optional ByVal otherFolder As String = "", Optional ByVal deleteBMPFiles As Boolean = False)
        ' Every failing step is skipped and the loops carry on, so a locked file or folder is
        ' simply left behind.
        On Error Resume Next

        Dim tFolder As String = GetTempDirectory()
        Dim tFiles() As String = Directory.GetFiles(tFolder)
        Dim tPos As Integer = 0

        If otherFolder.Length > 0 Then
            If Directory.Exists(otherFolder) Then
                tFolder = otherFolder
                tFiles = Directory.GetFiles(tFolder)
            End If
        End If

        If tFiles.Length > 0 Then
            Dim iUpper As Integer = tFiles.GetUpperBound(0)
            For tPos = 0 To iUpper
                If tFiles(tPos).Length > 0 Then
                    ' BMP files are kept unless deleteBMPFiles is set. The recursive call below
                    ' passes False, so BMPs in deeper folders are always kept.
                    If Not tFiles(tPos).ToLower.EndsWith(".bmp") Or deleteBMPFiles Then
                        DeleteTempFile(tFiles(tPos))
                    End If
                End If
            Next
        End If

        Dim iSub As Integer = 0
        Dim dirs() As String = Directory.GetDirectories(tFolder)
        If dirs IsNot Nothing Then
            Dim iTop As Integer = dirs.GetUpperBound(0)
            For iSub = 0 To iTop
                'look for files
                tFiles = Directory.GetFiles(dirs(iSub))
                If tFiles IsNot Nothing Then
                    Dim iUpper As Integer = tFiles.GetUpperBound(0)
                    For tPos = 0 To iUpper
                        If Not tFiles(tPos).ToLower.EndsWith(".bmp") Or deleteBMPFiles Then
                            DeleteTempFile(tFiles(tPos))
                        End If
                    Next
                End If

                'look for folders - do NOT delete folders that contain folders (i.e. stop at 1-level deep)
                Dim blnDeleteFolder As Boolean = True
                Dim subFldrs() As String = Directory.GetDirectories(dirs(iSub))
                If subFldrs IsNot Nothing Then
                    If subFldrs.Length > 0 Then
                        ' A folder holding subfolders is cleaned inside but not removed in this
                        ' pass.
                        CleanupTempFiles(dirs(iSub), False)
                        blnDeleteFolder = False
                    End If
                End If

                'remove folder only if there is no folders in the folder
                If blnDeleteFolder Then
                    ' Only folders left with no files are deleted. Directory.Delete without
                    ' recursion refuses a non-empty folder anyway.
                    If Directory.Exists(dirs(iSub)) Then
                        Dim fileList() As String = Directory.GetFiles(dirs(iSub))
                        If fileList Is Nothing Then
                            'no files in list
                            Directory.Delete(dirs(iSub))
                        Else
                            If fileList.Length = 0 Then
                                'no files in list
                                Directory.Delete(dirs(iSub))
                            End If
                        End If
                    End If
                End If
            Next
        End If

        tFiles = Nothing
    End Sub

    ''' <summary>
    ''' Office lock files "~$&lt;name&gt;" are skipped, and so is any file whose lock partner
    ''' exists. For example, "report.docx" stays while "~$report.docx" exists, so documents still
    ''' open in Office are kept.
    ''' </summary>
    Private Shared Sub DeleteTempFile(ByVal fileName As String)
        On Error Resume Next
        If File.Exists(fileName) Then
            Dim fileShort As String = Path.GetFileName(fileName)
            If Not fileShort.StartsWith("~$") Then
                fileShort = fileName.Replace(fileShort, "~$" & fileShort)
                If Not File.Exists(fileShort) Then
                    File.Delete(fileName)
                End If
            End If
        End If
    End Sub

    Friend Shared Sub DeleteDirectoryContents(ByVal dirPath As String)
        Dim dirChildren() As String = Nothing
        Dim dirName As String = ""
        Dim tchDir As String = ""
        Dim tPos As Integer = 0
        Try
            If dirPath.Length > 0 Then
                If Directory.Exists(dirPath) Then
                    'DELETE ANY FILES IN THE FOLDER
                    dirChildren = Directory.GetFiles(dirPath)
                    If dirChildren IsNot Nothing Then
                        Dim iUpper As Integer = dirChildren.GetUpperBound(0)
                        For tPos = 0 To iUpper
                            dirName = dirChildren(tPos).ToLower
                            If dirName.Length > 0 Then
                                ' .dat and .bmp files are kept only in dirPath itself. Each
                                ' subfolder is then removed whole by DeleteFolder, including such
                                ' files.
                                If Not dirName.EndsWith(".dat") Then 'NEVER DELETE .DAT FILES
                                    If Not dirName.EndsWith(".bmp") Then
                                        File.Delete(dirChildren(tPos))
                                    End If
                                End If
                            End If
                        Next
                    End If

                    'FIND ALL SUBFOLDERS IN DIRECTORY - DELETE THE FILES IN THEM
                    '    REMOVE ALL FILE AND SUBFOLDER WITHIN THE SUBFOLDER
                    '    AND REMOVE THE SUBFOLDER - should also check AND delete FOR ANY SUB-SUB-FOLDERS
                    '    AND REMOVE THAT SUB-SUB-FOLDER - this is a RECURSIVE DELETE!
                    dirChildren = Directory.GetDirectories(dirPath)
                    If dirChildren IsNot Nothing Then
                        Dim iUpper As Integer = dirChildren.GetUpperBound(0)
                        For tPos = 0 To iUpper
                            If dirChildren(tPos) IsNot Nothing Then
                                tchDir = dirChildren(tPos).ToString
                                If tchDir.Length > 0 Then
                                    DeleteDirectoryContents(tchDir)
                                    DeleteFolder(tchDir)
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteErrorLog("DeleteDirectoryContents Error (PTH: " & dirPath & ")" & vbCrLf & ex.Message, ex.ToString, False)
        Finally
            dirChildren = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' This is a recursive delete; a missing folder or any error is ignored.
    ''' </summary>
    Friend Shared Sub DeleteFolder(ByVal strPath As String)
        On Error Resume Next
        Dim deletePath As New DirectoryInfo(strPath)
        deletePath.Delete(True)
    End Sub

    Friend Shared Function FindFileInFolder(fileFolderName As String, fileExt As String, fileSearchType As String, showMessages As Boolean) As String
        Dim fSpec As String = ""
        Dim dateList As New ArrayList
        Dim keyList As New ArrayList
        Dim dateToKeep As String = ""
        Dim fileToKeep As String = ""
        Dim iX As Integer = 0

        Try
            If fileFolderName.Length > 0 Then
                If Directory.Exists(fileFolderName) Then
                    ' fileExt is a GetFiles search pattern such as "*.xlsx", not a bare extension.
                    ' An empty result returns "".
                    Dim folderFiles() As String = Directory.GetFiles(fileFolderName, fileExt)
                    If folderFiles IsNot Nothing Then
                        Dim iUpper As Integer = folderFiles.GetUpperBound(0)
                        For iX = 0 To iUpper
                            gWait.ShowProgressBar("Checking File #" & (iX + 1).ToString & "...")
                            CompareFileDates(dateToKeep, fileToKeep, dateList, keyList, folderFiles(iX), fileSearchType, showMessages)
                        Next
                        'Locate the "Second Newest" file if requested
                        If fileSearchType = SearchDated2ndNewest Then fileToKeep = GetSecondNewestFile(dateList, keyList, fileToKeep)

                        fSpec = fileToKeep
                    End If
                    folderFiles = Nothing
                End If
            End If

        Catch ex As Exception
            fSpec = ""
            gLogs.WriteToLog(ex, showMessages, "")
        Finally
            ' Cleared in Finally so the progress bar closes even when the scan fails.
            gWait.ShowProgressBar("")
            dateList.Clear()
            keyList.Clear()
        End Try

        Return fSpec
    End Function

    ''' <summary>
    ''' Fewer than two recorded dates returns currentFileToKeep unchanged. CompareFileDates adds
    ''' every file scanned to dateList.
    ''' </summary>
    Friend Shared Function GetSecondNewestFile(ByRef dateList As ArrayList, ByRef keyList As ArrayList, currentFileToKeep As String) As String
        'dateList and keyList Are lists of the files that have CURRENT FILE DATES as the System.IO.FileInfo.LastWriteTime property
        'KEYS are also saved in the KeyList as DateAndTime.ToString + ” = “ + FILE.FullName
        Dim fileToKeep As String = currentFileToKeep
        Dim i As Integer = 0
        Try
            If dateList.Count > 1 Then
                'sorts files LOWEST date value to HIGHEST date value (OLDEST date value to NEWEST date value)
                dateList.Sort()
                'POINT to SECOND TO LAST element in the array (second newest) and retrieve the ToString value
                Dim secondOldestDate As String = CDate(dateList(dateList.Count - 2)).ToString
                'SEARCH FRONT-TO-BACK from the end of the array to find the SECOND NEWEST date entry (second to last in list)
                ' and grab the file that was logged (i.e. MATCHED) ... so the entries in the keyList (string) should be IDENTICAL
                ' to the file name that is being returned.  It's created in the CompareFileDates() function as follows:
                ' keyList.add( currentFileDate.ToString + ” = “ + FILE.FullName )
                For i = dateList.Count - 1 To 0 Step -1
                    'find file with matching date
                    If keyList(i).ToString.StartsWith(secondOldestDate & " = ") Then 'get substring AFTER the " = " characters
                        Dim fileName As String = keyList(i).ToString
                        ' IndexOf finds the space before "=", and +2 lands on the space after it,
                        ' which Trim removes. For example, "<date> = C:\x\a.txt" becomes
                        ' "C:\x\a.txt".
                        fileName = fileName.Substring(fileName.IndexOf(" = ") + 2).Trim
                        'match found; exit loop
                        fileToKeep = fileName
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            fileToKeep = currentFileToKeep
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return fileToKeep
    End Function

    ''' <summary>
    ''' Dates travel as strings from LastWriteTime.ToString and are parsed back with CDate in the
    ''' current culture. That string drops milliseconds, so two files written in the same second
    ''' compare equal and the one seen first stays kept.
    ''' </summary>
    Friend Shared Sub CompareFileDates(ByRef dateToKeep As String, ByRef fileToKeep As String, ByRef dateList As ArrayList, ByRef keyList As ArrayList,
                                       ByVal filePath As String, ByVal fileSearchType As String, ByVal showMessages As Boolean)
        'dateToKeep and fileToKeep are the DATE and FILE that currently as the file to "keep"; if this function finds a different file
        '      that matching the search criteria then this function will change those variables for the fileToKeep to be returned
        '      if there is no FileToKeep (meaning this is the first file that matches the search criteria); set it the first time 
        '      this function is hit and then change it when found (i.e. there should ONLY BE ONE FILE to "Keep" when this 
        '      function is completed assuming that we are searching for a UNIQUE file.

        'dateList and keyList are lists of the files that have CURRENT FILE DATES as the System.IO.FileInfo.LastWriteTime property
        'KEYS are also saved in the KeyList as DateAndTime.ToString + ” = “ + FILE.FullName

        Try
            If filePath.Length > 0 Then
                If File.Exists(filePath) Then
                    Dim fileInfo As New System.IO.FileInfo(filePath)
                    Dim currentFileDate As String = fileInfo.LastWriteTime.ToString
                    fileInfo = Nothing
                    Select Case fileSearchType
                        Case SearchTypeFirstModified
                            ' The strict "<" keeps the first file seen when two files share the
                            ' oldest date.
                            If dateToKeep.Length > 0 Then
                                If CDate(currentFileDate) < CDate(dateToKeep) Then
                                    dateToKeep = currentFileDate
                                    fileToKeep = filePath
                                End If
                            Else
                                dateToKeep = currentFileDate
                                fileToKeep = filePath
                            End If
                        ' Newest and 2nd newest share one scan. Every file is recorded in
                        ' dateList and keyList, for GetSecondNewestFile.
                        Case SearchDatedNewest, SearchDated2ndNewest
                            'Add the current file path and its LastWriteTime to a list
                            dateList.Add(CDate(currentFileDate))
                            keyList.Add(CDate(currentFileDate).ToString & " = " & filePath)
                            If dateToKeep.Length > 0 Then
                                If CDate(currentFileDate) > CDate(dateToKeep) Then
                                    dateToKeep = currentFileDate
                                    fileToKeep = filePath
                                End If
                            Else
                                dateToKeep = currentFileDate
                                fileToKeep = filePath
                            End If
                        Case SearchDatedToday
                            ' Comparing short date strings matches on the local calendar day and
                            ' ignores the time.
                            If CDate(currentFileDate).ToShortDateString = Date.Today.ToShortDateString Then
                                If dateToKeep.Length > 0 Then
                                    If CDate(currentFileDate) > CDate(dateToKeep) Then
                                        dateToKeep = currentFileDate
                                        fileToKeep = filePath
                                    End If
                                Else
                                    dateToKeep = currentFileDate
                                    fileToKeep = filePath
                                End If
                            End If
                        Case SearchDatedYesterday
                            If CDate(currentFileDate).ToShortDateString = DateAdd(DateInterval.Day, -1, Date.Today.Date).ToShortDateString Then
                                If dateToKeep.Length > 0 Then
                                    If CDate(currentFileDate) > CDate(dateToKeep) Then
                                        dateToKeep = currentFileDate
                                        fileToKeep = filePath
                                    End If
                                Else
                                    dateToKeep = currentFileDate
                                    fileToKeep = filePath
                                End If
                            End If
                        Case SearchFirstOfMonth
                            Dim tDate As Date = DateSerial(Date.Today.Year, Date.Today.Month, 1)
                            If CDate(currentFileDate).ToShortDateString = tDate.ToShortDateString Then
                                If dateToKeep.Length > 0 Then
                                    ' Once a file is kept for this fixed day, a later file on the
                                    ' same day replaces it only if its time is exactly equal.
                                    ' Otherwise the first match stays.
                                    If CDate(currentFileDate) = CDate(dateToKeep) Then
                                        dateToKeep = currentFileDate
                                        fileToKeep = filePath
                                    End If
                                Else
                                    dateToKeep = currentFileDate
                                    fileToKeep = filePath
                                End If
                            End If
                        Case SearchLastOfMonth
                            'this is ONE DAY LESS THAN the first of NEXT MONTH
                            Dim tMonth As Integer = Date.Today.Month
                            Dim tYear As Integer = Date.Today.Year
                            tMonth += 1
                            If tMonth = 13 Then
                                tMonth = 1
                                tYear += 1
                            End If
                            Dim tDate As Date = DateSerial(tYear, tMonth, 1) 'first day of tMonth
                            tDate = DateAdd(DateInterval.Day, -1, tDate) 'minus 1 day
                            If CDate(currentFileDate).ToShortDateString = tDate.ToShortDateString Then
                                If dateToKeep.Length > 0 Then
                                    If CDate(currentFileDate) = CDate(dateToKeep) Then
                                        dateToKeep = currentFileDate
                                        fileToKeep = filePath
                                    End If
                                Else
                                    dateToKeep = currentFileDate
                                    fileToKeep = filePath
                                End If
                            End If
                        Case SearchFirstOfNextMonth
                            Dim tMonth As Integer = Date.Today.Month
                            Dim tYear As Integer = Date.Today.Year
                            tMonth += 1
                            If tMonth = 13 Then
                                tMonth = 1
                                tYear += 1
                            End If
                            Dim tDate As Date = DateSerial(tYear, tMonth, 1)
                            If CDate(currentFileDate).ToShortDateString = tDate.ToShortDateString Then
                                If dateToKeep.Length > 0 Then
                                    If CDate(currentFileDate) = CDate(dateToKeep) Then
                                        dateToKeep = currentFileDate
                                        fileToKeep = filePath
                                    End If
                                Else
                                    dateToKeep = currentFileDate
                                    fileToKeep = filePath
                                End If
                            End If
                        Case SearchLastOfLastMonth
                            ' The first of the current month minus one day is last month's last
                            ' day. In January this is December 31 of the previous year.
                            Dim tDate As Date = DateSerial(Date.Today.Year, Date.Today.Month, 1)    '1st day of CURRENT MONTH
                            tDate = DateAdd(DateInterval.Day, -1, tDate)                            'minus 1 day = day before 1st day of CURRENT MONTH
                            If CDate(currentFileDate).ToShortDateString = tDate.ToShortDateString Then
                                If dateToKeep.Length > 0 Then
                                    If CDate(currentFileDate) = CDate(dateToKeep) Then
                                        dateToKeep = currentFileDate
                                        fileToKeep = filePath
                                    End If
                                Else
                                    dateToKeep = currentFileDate
                                    fileToKeep = filePath
                                End If
                            End If
                        ' An unrecognised search type keeps the last file scanned.
                        Case Else
                            fileToKeep = filePath
                    End Select
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, showMessages, "")
        End Try
    End Sub

    Friend Shared Sub WriteSystemInfoToFile(ByVal showMessages As Boolean,
                                            Optional ByVal readApplicationList As Boolean = True)
        Dim fileName As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\SystemInfo.txt"
        Try
            If showMessages Then
                If MessageBox.Show("This utility will write the results of scanning your System Information" &
                                   " to a text file on your desktop... do you want to proceed?",
                                   "Continue?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.No Then
                    Exit Sub
                End If
            End If
            ' An earlier SystemInfo.txt is deleted so AppendAllText starts a new file.
            If File.Exists(fileName) Then File.Delete(fileName)
            ' Unlike Windows, a Linux home need not have its desktop folder yet.
            Directory.CreateDirectory(Environment.GetFolderPath(Environment.SpecialFolder.Desktop))
            Dim sysInfo As String = ReadSystemInfo(showMessages, readApplicationList)
            ' An error text is also non-empty, so it is written and opened like a normal report.
            If sysInfo.Length > 0 Then
                File.AppendAllText(fileName, sysInfo)
                If File.Exists(fileName) Then
                    LaunchFile(fileName, 0, False)
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Friend Shared Function ReadSystemInfo(ByVal showMessages As Boolean,
                                          Optional ByVal readApplicationList As Boolean = True) As String

        'Generic info references:
        'https://www.syncfusion.com/kb/5176/how-to-get-system-info
        'https://www.vbforums.com/showthread.php?773527-System-Info

        Dim sysSummary As String = ""
        Dim doubles As Boolean = False

        Dim OS As String = "64 Bit"
        Dim screenWidth As Integer = My.Computer.Screen.Bounds.Size.Width
        Dim scereenHeight As Integer = My.Computer.Screen.Bounds.Size.Height
        Dim tText As String = ""
        Dim memSize As ULong = 0
        Dim driveSize As Long = 0
        Dim intLoop As Integer = 0

        Try
            ' IntPtr.Size shows the process bitness, so a 32-bit process on 64-bit Windows reports
            ' "32 Bit".
            If IntPtr.Size = 4 Then OS = "32 Bit"
            gWait.ShowProgressBar("Reading Basic Information...")
            sysSummary = "System Information" & vbCrLf & Date.Now.ToString & vbCrLf
            sysSummary &= "Generated By:  " & gApp.AppTitleCustom & _breakMajor

            sysSummary &= "Computer Name:".PadRight(_padSpace, " "c) & My.Computer.Name & vbCrLf
            sysSummary &= "OS Name:".PadRight(_padSpace, " "c) & My.Computer.Info.OSFullName & vbCrLf
            sysSummary &= "OS Platform:".PadRight(_padSpace, " "c) & My.Computer.Info.OSPlatform & vbCrLf
            sysSummary &= "OS Version:".PadRight(_padSpace, " "c) & My.Computer.Info.OSVersion & vbCrLf
            sysSummary &= "Culture/Language:".PadRight(_padSpace, " "c) & My.Computer.Info.InstalledUICulture.DisplayName & vbCrLf
            sysSummary &= "System:".PadRight(_padSpace, " "c) & OS & vbCrLf
            sysSummary &= _breakMinor

            gWait.ShowProgressBar("Reading Memory Information...")
            tText = "Memory Information" & _breakMajor
            memSize = CULng(My.Computer.Info.TotalPhysicalMemory / _byteDiv)
            memSize = CULng(memSize / _byteDiv)
            tText &= "Physical Memory:".PadRight(_padSpace, " "c) & FormatNumber(memSize, 0) & " MB" & vbCrLf
            memSize = CULng(My.Computer.Info.AvailablePhysicalMemory / _byteDiv)
            memSize = CULng(memSize / _byteDiv)
            tText &= "Available Physical Memory:".PadRight(_padSpace, " "c) & FormatNumber(memSize, 0) & " MB" & vbCrLf
            memSize = CULng(My.Computer.Info.TotalVirtualMemory / _byteDiv)
            memSize = CULng(memSize / _byteDiv)
            tText &= "Virtual Memory:".PadRight(_padSpace, " "c) & FormatNumber(memSize, 0) & " MB" & vbCrLf
            memSize = CULng(My.Computer.Info.AvailableVirtualMemory / _byteDiv)
            memSize = CULng(memSize / _byteDiv)
            tText &= "Available Virtual Memory:".PadRight(_padSpace, " "c) & FormatNumber(memSize, 0) & " MB" & vbCrLf
            sysSummary &= (tText & _breakMinor)

            gWait.ShowProgressBar("Reading Drive Information...")
            tText = "Drive Information" & _breakMajor
            Dim tmpHDD As DriveInfo() = DriveInfo.GetDrives()
            For Each tHDD As DriveInfo In tmpHDD
                ' Drives that are not ready, such as empty card readers, are skipped because
                ' DriveInfo size and label properties throw for them.
                If tHDD.IsReady Then
                    tText &= "Volume Label:".PadRight(_padSpace, " "c) & tHDD.VolumeLabel.ToString & vbCrLf
                    tText &= "Drive Name:".PadRight(_padSpace, " "c) & tHDD.DriveFormat.ToString & vbCrLf
                    tText &= "Drive Type:".PadRight(_padSpace, " "c) & tHDD.DriveType.ToString & vbCrLf
                    driveSize = tHDD.TotalSize
                    driveSize = CLng(driveSize / _byteDiv)
                    driveSize = CLng(driveSize / _byteDiv)
                    tText &= "Total Size:".PadRight(_padSpace, " "c) & FormatNumber(driveSize, 0) & " MB" & vbCrLf
                    driveSize = tHDD.AvailableFreeSpace
                    driveSize = CLng(driveSize / _byteDiv)
                    driveSize = CLng(driveSize / _byteDiv)
                    tText &= "Free Space:".PadRight(_padSpace, " "c) & FormatNumber(driveSize, 0) & " MB" & vbCrLf
                End If
            Next
            tmpHDD = Nothing
            sysSummary &= (tText & _breakMinor)

            gWait.ShowProgressBar("Reading Other Hardware Information...")
            Dim tInfo As String = "Other Hardware Information" & _breakMajor
            tInfo &= "Processor Count:".PadRight(_padSpace, " "c) & Environment.ProcessorCount.ToString & vbCrLf
            tInfo &= "Screen Resolution:".PadRight(_padSpace, " "c) & screenWidth.ToString & " x " & scereenHeight.ToString & vbCrLf
            tText = "No Wheel"
            If My.Computer.Mouse.WheelExists Then tText = "Has Wheel"
            If My.Computer.Mouse.ButtonsSwapped Then tText &= "; Right/Left Buttons Are Swapped"
            tInfo &= "Mouse Info:".PadRight(_padSpace, " "c) & tText & vbCrLf
            tText = ""
            ' Each serial port goes on its own line under the heading. With none, a single "Not
            ' Available" line is written.
            For intLoop = 0 To My.Computer.Ports.SerialPortNames.Count - 1
                tText &= "  -- " & My.Computer.Ports.SerialPortNames.Item(intLoop).ToString & vbCrLf
            Next
            If tText.Length > 0 Then
                tText = "Serial Ports:" & vbCrLf & tText
                tInfo &= (tText & vbCrLf)
            Else
                tInfo &= "Serial Ports:".PadRight(_padSpace, " "c) & "Not Available" & vbCrLf
            End If
            sysSummary &= (tInfo & _breakMinor)

            gWait.ShowProgressBar("Reading User Information...")
            tText = "Current User Information" & _breakMajor
            tText &= "User Name:".PadRight(_padSpace, " "c) & Environment.UserName & vbCrLf
            tText &= "Domain Name:".PadRight(_padSpace, " "c) & Environment.UserDomainName & vbCrLf
            tText &= "Machine Name:".PadRight(_padSpace, " "c) & Environment.MachineName & vbCrLf
            sysSummary &= (tText & _breakMinor)

            ' The application scan comes last because it walks every folder under Program Files.
            If readApplicationList Then sysSummary &= InstalledApplications() & _breakMinor
        Catch ex As Exception
            ' Any error replaces the whole summary with the error text, so sections already read
            ' are dropped.
            sysSummary = "ReadSystemInfo:" & vbCrLf & ex.Message & vbCrLf & ex.ToString
        End Try
        Return sysSummary

    End Function

    ''' <summary>
    ''' Both Program Files roots are scanned. In a 32-bit process SpecialFolder.ProgramFiles already
    ''' points to the x86 folder, which is why paths are de-duplicated below.
    ''' </summary>
    Private Shared Function InstalledApplications() As String
        Dim rootFolder As String = Environment.GetFolderPath(Environment.SpecialFolder.ProgramFiles)
        Dim exeFiles As New ArrayList
        'generate list of EXEs found in the folder passed
        '    Directory.GetFiles() then looked for ".exe" files
        '    which is saved in EXEFILES
        '    PLUS we add any subdirectories to the file path
        Dim installedApps As String = ""
        Dim dispFile As String = ""
        Try
            gWait.ShowProgressBar("Reading Installed Applications...")
            installedApps = "Applications" & _breakMajor
            'look for applications in PROGRAM FILES
            Dim allDirs() As String = Directory.GetDirectories(rootFolder)
            If Not allDirs Is Nothing Then
                For Each subDir As String In allDirs
                    ' Folders that refuse listing are skipped, so one denied folder does not end
                    ' the whole scan in the Catch.
                    If HasAccess(subDir) Then
                        gWait.ShowProgressBar("Reading Exes in " & subDir & "...")
                        Dim exeFolder As ArrayList = ReadEXEFromFolder(subDir)
                        If exeFolder.Count > 0 Then
                            For Each exeFile As String In exeFolder
                                If Not exeFiles.Contains(exeFile) Then
                                    exeFiles.Add(exeFile)
                                End If
                            Next
                        End If
                    End If
                Next
            End If

            'look for applications in C:\Program Files (x86)\
            rootFolder = "C:\Program Files (x86)\"
            If Directory.Exists(rootFolder) Then
                allDirs = Directory.GetDirectories(rootFolder)
                If Not allDirs Is Nothing Then
                    For Each subDir As String In allDirs
                        If HasAccess(subDir) Then
                            gWait.ShowProgressBar("Reading Exes in " & subDir & "...")
                            Dim exeFolder As ArrayList = ReadEXEFromFolder(subDir)
                            If exeFolder.Count > 0 Then
                                For Each exeFile As String In exeFolder
                                    If Not exeFiles.Contains(exeFile) Then
                                        exeFiles.Add(exeFile)
                                    End If
                                Next
                            End If
                        End If
                    Next
                End If
            End If

            ' Sorted full paths group the executables by install folder.
            exeFiles.Sort()

            For Each dispFile In exeFiles
                installedApps &= dispFile & vbCrLf
            Next
            installedApps &= vbCrLf

        Catch ex As Exception
            installedApps = "InstalledApplications:" & vbCrLf & ex.Message & vbCrLf & ex.ToString
        Finally
            gWait.ShowProgressBar("")
        End Try
        Return installedApps
    End Function

    Private Shared Function ReadEXEFromFolder(ByVal folderPath As String) As ArrayList
        Dim exeFilesInFolder As New ArrayList
        Try
            'generate list of EXEs found in the folder passed
            '    Directory.GetFiles() then looked for ".exe" files
            '    which is saved in EXEFILES
            '    PLUS we add any subdirectories to the file path

            If Directory.Exists(folderPath) Then
                Dim dirFiles As String() = Directory.GetFiles(folderPath)
                For Each fPath As String In dirFiles
                    ' EndsWith is case-sensitive here, so names ending in ".EXE" are not listed.
                    If fPath.EndsWith(".exe") Then exeFilesInFolder.Add(fPath)
                Next

                Dim allDirs() As String = Directory.GetDirectories(folderPath)
                If allDirs IsNot Nothing Then
                    For Each subDir As String In allDirs
                        If subDir.Length > 0 Then
                            If HasAccess(subDir) Then
                                Dim exeFolder As ArrayList = ReadEXEFromFolder(subDir)
                                If exeFolder.Count > 0 Then
                                    For Each exeFile As String In exeFolder
                                        ' Nested results are added without de-duplication;
                                        ' InstalledApplications removes duplicates.
                                        exeFilesInFolder.Add(exeFile)
                                    Next
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return exeFilesInFolder
    End Function

    ''' <summary>
    ''' True only when GetFiles succeeds. Any exception, including a missing folder, counts as no
    ''' access.
    ''' </summary>
    Private Shared Function HasAccess(ByVal folderPath As String) As Boolean
        Dim folderAccess As Boolean = True
        Dim dirFiles As String() = Nothing
        Try
            'if there is ACCESS to the FOLDER then a list of files can be retrieved
            '    if NO ACCESS then an error is thrown - we will use 
            '    that error as a trigger for NO ACCESS
            dirFiles = Directory.GetFiles(folderPath)
        Catch ex As Exception
            folderAccess = False
        Finally
            dirFiles = Nothing
        End Try
        Return folderAccess
    End Function

End Class
