''' <summary>
''' Shared wrappers around the standard dialogs and the program's own picker forms. Each wrapper
''' creates the form, calls it, and logs any exception through gLogs. It then returns a neutral
''' value ("" , False, the input value or an empty list) so callers do not need their own Try
''' blocks.
''' </summary>
Friend NotInheritable Class gDialogs
    '----------------------------------------------------------------
    '   Contains wrapper methods to call dialogs such
    '   as color, font, listbox, calendar, etc..
    '   Last Modified:
    '   9/01/2021
    '----------------------------------------------------------------
    Friend Const AllImageExtensions As String = _filterBMP & "|" &
        _filterJPG & "|" & _filterGIF & "|" &
        _filterPNG & "|" & _filterICON & "|" &
        _filterTIFF & "|" & _filterWMF
    ''' <summary>
    ''' The same list as AllImageExtensions without the icon pair.
    ''' </summary>
    Friend Const AllImageExtensionsForConversion As String = _filterBMP & "|" &
        _filterJPG & "|" & _filterGIF & "|" &
        _filterPNG & "|" & _filterTIFF & "|" & _filterWMF

    ''' <summary>
    ''' Each filter constant is one or more "description|pattern" pairs, the format the file
    ''' dialogs' Filter property expects. Joining constants with "|" keeps the pairs aligned.
    ''' _filterWord and _filterAccess each hold two pairs.
    ''' </summary>
    Private Const _filterAllFiles As String = "All Files (*.*)|*.*"
    Private Const _filterPDF As String = "PDF Documents (*.pdf)|*.pdf"
    Private Const _filterWord As String = "Word 2007 - 2010 Documents (*.docx)|*.docx" & "|" & "Word Documents (*.doc)|*.doc"
    Private Const _filterExcel As String = "Excel Workbooks (*.xls*)|*.xls*"
    Private Const _filterAccess As String = "Access Databases (*.mdb)|*.mdb" & "|" & "Access 2007/2010 Database (*.accdb)|*.accdb"
    Private Const _filterSQLite As String = "SQLite Databases (*.sdb)|*.sdb"
    Private Const _filterSQLCE As String = "SQL Compact Edition Databases (*.sdf)|*.sdf"
    Private Const _filterDBF As String = "DBF Files (*.dbf)|*.dbf"
    Private Const _filterBDF As String = "Basic Database Files (*.bdf)|*.bdf"
    Private Const _filterText As String = "Text Files (*.txt)|*.txt"
    ''' <summary>
    ''' Uses the *.txt pattern, so choosing this entry lists the same files as _filterText.
    ''' </summary>
    Private Const _filterTSV As String = "Tab Separated Values (*.txt)|*.txt"
    Private Const _filterCSV As String = "Comma Separated Values (*.csv)|*.csv"
    Private Const _filterXML As String = "XML Documents (*.xml)|*.xml"
    Private Const _filterRTF As String = "Rich Text Documents (*.rtf)|*.rtf"
    Private Const _filterINI As String = "Configuration Files (*.ini)|*.ini"
    Private Const _filterBAK As String = "Backup Files (*.bak)|*.bak"
    Private Const _filterBMP As String = "Bitmap Image Files (*.bmp)|*.bmp"
    Private Const _filterJPG As String = "JPG Image Files (*.jpg)|*.jpg"
    Private Const _filterGIF As String = "GIF Image Files (*.gif)|*.gif"
    Private Const _filterPNG As String = "PNG Image Files (*.png)|*.png"
    Private Const _filterTIFF As String = "TIFF Image Files (*.tiff)|*.tiff"
    Private Const _filterWMF As String = "WMF Image Files (*.wmf)|*.wmf"
    Private Const _filterICON As String = "ICON Image Files (*.ico)|*.ico"

    Private Shared _delimPipe As String = "|" 'pipe = | symbol
    ''' <summary>
    ''' Shared across every call to ShowOpenDialog, it limits how often a failing open dialog is
    ''' retried. Each failure adds one, and a new attempt is made only while it is below 3. Any call
    ''' that returns resets it to 0, so one failing chain makes at most three attempts before
    ''' returning "".
    ''' </summary>
    Private Shared z As Integer 'determines a time out when showing dialogs

#Region " Open/Save/Folder Dialogs "
    ''' <summary>
    ''' Shows the open-file dialog. It returns one path, or with allowSelectMultiple several paths
    ''' joined by "|". On cancel, and after the retries in the Catch are used up, it returns "".
    ''' Each chosen path is remembered under "lastpathopen-&lt;ext&gt;" for ShowSaveDialog.
    ''' </summary>
    Friend Shared Function ShowOpenDialog(Optional ByVal userPrompt As String = "Open File", Optional ByVal fileExtensions As String = "*.*", Optional ByVal currentPath As String = "", Optional ByVal allowSelectMultiple As Boolean = False) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowOpenDialog
        ' DateTime  : 1/1/2020
        ' Purpose   : Wrapper method, returns the filename of the selected file,
        '               or empty string ("") if file not selected (i.e. user selecting file
        '               to open, selecting the Cancel button).
        '
        '             UserPrompt is the OpenFileDialog caption (default= "Open File").
        '             FileExtensions is the supported file types (e.g. "*.xls").
        '             CurrentPath is the default path to open if populated.
        '                - Note that dialog will open to your My Documents folder by default,
        '                  and if filename is already passed, it will open to that folder.
        '           NOTE: on failure the dialog is retried with an empty path,
        '                 at most a few times.
        ' Updates   : 1/23/2020 - Updated to include RTF files
        ' Called by : calling procedures
        ' Inputs    : see above
        ' Outputs   : string
        '---------------------------------------------------------------------------------------
        '
        Dim f As New OpenFileDialog
        Dim filePath As String = ""
        Dim p As String = ""
        Dim ext As String = ""

        Try
            If IsValidFile(currentPath) Then
                p = IO.Path.GetDirectoryName(currentPath)
            Else
                ' A path ending in "\" is taken as a folder. "*.*" is appended so GetFileName
                ' below yields "*.*" as the file name. For example, "C:\Data\" opens in "C:\Data\"
                ' with "*.*" in the name box. A path that is neither an existing file nor ends in
                ' "\" leaves p empty. Only its file name part is placed in the name box, with no
                ' start folder.
                If currentPath.EndsWith("\") Then
                    p = currentPath
                    currentPath = p & "*.*"
                End If
            End If

            If userPrompt.Length = 0 Then userPrompt = "Open File"

            With f
                .FileName = If(currentPath.Length > 0, IO.Path.GetFileName(currentPath), "")
                If p.Length > 0 Then .InitialDirectory = p
                .Title = userPrompt
                If fileExtensions.Length() > 0 Then
                    ' DefaultExt is the text before the first "|", or else before the first "/",
                    ' or else the whole string. "*.docx|*.doc" gives "*.docx" and "xlsx/xlsm/xls"
                    ' gives "xlsx".
                    .DefaultExt = If(fileExtensions.Contains("|"), fileExtensions.Substring(0, fileExtensions.IndexOf("|"c)), If(fileExtensions.Contains("/"), fileExtensions.Substring(0, fileExtensions.IndexOf("/"c)), fileExtensions))
                    .Filter = GetFilterFromExtensions(fileExtensions)
                Else
                    .DefaultExt = ".*"
                    .Filter = _filterAllFiles
                End If
                .Multiselect = allowSelectMultiple

                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    If allowSelectMultiple Then
                        If Not .FileNames Is Nothing Then
                            If .FileNames.Length > 0 Then
                                Dim selectedFiles() As String = .FileNames
                                ' Windows file names cannot contain "|", so callers can split the
                                ' result on "|" to recover each selected path.
                                If Not selectedFiles Is Nothing Then filePath = String.Join("|", selectedFiles)
                                selectedFiles = Nothing
                            End If
                        End If
                    Else
                        filePath = .FileName
                    End If
                End If
            End With

            If filePath.Length > 0 Then
                ' The key is the text after the last dot. For "C:\Data\stock.csv" the variable is
                ' "lastpathopen-csv". With several files selected, the key comes from the last
                ' file and the stored value is that last file's path. A path with no dot
                ' uses the whole path as the key.
                ext = filePath.Substring(filePath.LastIndexOf(".") + 1)
                ' With no target given, SetEnvironmentVariable writes only to the current process.
                ' These remembered paths therefore last only until the program exits.
                ' ShowSaveDialog reads them back through the same "lastpath..." names.
                Environment.SetEnvironmentVariable("lastpathopen-" & ext, filePath.Substring(filePath.LastIndexOf("|") + 1))
            End If
        Catch ex As Exception
            filePath = ""
            ' 'to err is human... but it makes good code!
            ' 'gets here when dialog is selected, user updates folder favorites,
            ' 'then tries to click enter/ok/cancel --> tries to access at C drive?/USB drive?
            ' 'trick is to empty path variable, then call the same proc again to try again.
            ' 'Using a z counter to short circuit this, otherwise runaway code annoys me.
            gLogs.WriteErrorLog("gDialogs.ShowOpenDialog: Failed:" & vbCrLf & ex.Message, ex.ToString, False)
            ' Retries with an empty start path but keeps the caller's prompt, filters and
            ' multi-select setting. When the third attempt in the chain also fails, z reaches 3,
            ' no further attempt is made and "" is returned.
            z = z + 1
            If z < 3 Then filePath = ShowOpenDialog(userPrompt, fileExtensions, "", allowSelectMultiple)
        Finally
            f.Dispose()
        End Try

        If filePath Is Nothing Then
            filePath = ""
        Else
            ' filePath cannot be Nothing at this point, so this reset always runs. Every frame of
            ' a retry chain sets z back to 0, and the next independent call starts with a fresh
            ' limit.
            z = 0
        End If
        Return filePath

    End Function


    ''' <summary>
    ''' True only for a non-empty path naming an existing file. Nothing or any exception is logged
    ''' and gives False.
    ''' </summary>
    Private Shared Function IsValidFile(ByVal filePath As String) As Boolean
        '---------------------------------------------------------------------------------------
        ' Procedure : IsValidFile
        ' DateTime  : 8/9/2020
        ' Purpose   : true if the file exists
        ' Outputs   : Boolean
        '---------------------------------------------------------------------------------------
        '
        Dim ret As Boolean = False

        Try
            If filePath.Length > 0 Then
                If IO.File.Exists(filePath) Then
                    ret = True
                End If
            End If
        Catch ex As Exception
            ret = False
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' Shows the save-file dialog and returns the chosen path, or "" on cancel or error. The start
    ''' folder comes from currentPath when it is given and no defaultSaveAsTypeExt is passed.
    ''' Otherwise it comes from the last save, then the last open, path remembered for the
    ''' extension.
    ''' </summary>
    Friend Shared Function ShowSaveDialog(Optional ByVal userPrompt As String = "Save File As", Optional ByVal fileExtensions As String = "*.*", Optional ByVal currentPath As String = "", Optional ByVal saveFileName As String = "", Optional ByVal promptToOverwrite As Boolean = True, Optional ByVal defaultSaveAsTypeExt As String = "") As String
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowSaveDialog
        ' DateTime  : 10/14/2018 09:19
        ' Purpose   : Wrapper method, returns the filename or empty string ("") of cancel.
        '             UserPrompt is the SaveFileDialog caption (default= "Save File As").
        '             FileExtensions is the supported file types (e.g. "*.mdb").
        '             Will default to first extension among multiple extension list.
        '             CurrentPath is the default path to open if populated, otherwise defaults
        '             to the My Documents folder.
        '             SaveFileName is the default filename, that may be editted.
        '             PromptToOverwrite default is True, or prompt on the save dialog.
        '             SaveFileName should contain the filename and path.
        ' Updates   : 1/23/2020 - Updated to include RTF files
        ' Called by : calling procedures
        ' Inputs    : see above
        ' Outputs   : string
        '---------------------------------------------------------------------------------------
        '
        Dim f As New SaveFileDialog
        Dim ext As String = ""
        Dim extIdx As Integer = 0
        Dim split() As String

        ' A path is used only when no default type is given. Only a dot four characters from the
        ' end counts as an extension, so only three-letter extensions are recognised. For example,
        ' "C:\Out\data.csv" gives "csv". Any other path has "*.*" appended so that
        ' GetDirectoryName below returns the path itself. "C:\Out\" becomes "C:\Out\*.*", which
        ' opens in "C:\Out". A folder path must end with "\" to open in that folder.
        If currentPath.Length > 0 And defaultSaveAsTypeExt.Length = 0 Then
            ext = Right(currentPath, 4)
            If ext.Substring(0, 1) = "." Then
                ext = ext.TrimStart("."c)
            Else
                currentPath = currentPath & "*.*"
            End If
        Else
            ' Without a path or default type, the extension comes from the first entry of the
            ' list, with the dots and asterisks removed. For example, "*.mdb|*.accdb" gives "mdb". A
            ' single "csv" stays "csv".
            If defaultSaveAsTypeExt.Length = 0 Then
                ext = fileExtensions
                If fileExtensions.Contains("|") Then ext = fileExtensions.Substring(0, fileExtensions.IndexOf("|"c))
                ext = ext.Replace(".", "").Replace("*", "")
            Else
                ext = defaultSaveAsTypeExt
            End If
            ' Prefers the folder last saved to for this extension, then the folder last opened for
            ' it. Both lookups may return Nothing when neither dialog has been used in this
            ' process. The Nothing check below covers that case.
            currentPath = Environment.GetEnvironmentVariable("lastpathsave-" & ext)
            If currentPath Is Nothing Then currentPath = Environment.GetEnvironmentVariable("lastpathopen-" & ext)
        End If

        Dim saveFilePath As String = ""
        If userPrompt.Length = 0 Then userPrompt = "Save File As..."

        Try
            With f
                .FileName = saveFileName
                If Not currentPath Is Nothing Then
                    If currentPath.Length > 0 Then .InitialDirectory = IO.Path.GetDirectoryName(currentPath)
                End If
                .Title = userPrompt
                .OverwritePrompt = promptToOverwrite
                .Filter = GetFilterFromExtensions(fileExtensions)
                .DefaultExt = ext

                ' IndexOf and LastIndexOf differ only when the list holds at least two "|"
                ' characters, so FilterIndex is changed only for lists of three or more entries.
                ' The first entry that contains ext wins.
                If Not fileExtensions.IndexOf("|") = fileExtensions.LastIndexOf("|") Then
                    split = .Filter.Split("|"c)
                    For extIdx = 0 To split.GetUpperBound(0)
                        If split(extIdx).Contains(ext) Then
                            .FilterIndex = extIdx \ 2 + 1
                            Exit For
                        End If
                    Next
                End If

                If .ShowDialog = Windows.Forms.DialogResult.OK Then saveFilePath = .FileName()

            End With

            If saveFilePath.Length > 0 Then
                'save the directory for quick access
                ext = saveFilePath.Substring(saveFilePath.LastIndexOf(".") + 1)
                Environment.SetEnvironmentVariable("lastpathsave-" & ext, saveFilePath)
            End If
        Catch ex As Exception
            saveFilePath = ""
            gLogs.WriteErrorLog("gDialogs.ShowSaveDialog: Failed:" & vbCrLf & ex.Message, ex.ToString, False)
        Finally
            f.Dispose()
        End Try

        If saveFilePath Is Nothing Then saveFilePath = ""
        Return saveFilePath

    End Function


    ''' <summary>
    ''' Shows the folder browser. On OK it returns the folder with a trailing "\" and remembers it
    ''' in "lastpath". On Cancel it returns "". On an exception it returns the starting folder.
    ''' </summary>
    Friend Shared Function ShowOpenFolder(Optional ByVal userPrompt As String = "Open Folder", Optional ByVal currentPath As String = "") As String
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowOpenFolder
        ' Purpose   : shows the folder browser dialog.
        '             Returns the path of the selected folder, or empty if cancelled.
        ' Inputs    : userPrompt default is "Open Folder".
        '             currentPath - the initial folder
        ' ... if omitted or not found, last saved path from lastpath environment variable.
        ' Called by : calling procedures
        '---------------------------------------------------------------------------------------
        '
        Dim f As New FolderBrowserDialog

        'determine initial folder
        If currentPath.Length > 0 Then
            ' A folder that does not exist falls back to the remembered "lastpath". That value is
            ' Nothing if no folder has been chosen in this process.
            If Not System.IO.Directory.Exists(currentPath) Then
                currentPath = Environment.GetEnvironmentVariable("lastpath")
            End If
        Else
            currentPath = Environment.GetEnvironmentVariable("lastpath")
        End If
        Dim folderPath As String = currentPath

        Try
            With f
                .ShowNewFolderButton = True
                .SelectedPath = currentPath
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    folderPath = f.SelectedPath
                    ' The trailing "\" lets callers append a file name directly. ShowSaveDialog
                    ' also needs this "\" to treat a path as a folder.
                    If Not folderPath.EndsWith("\") Then folderPath = folderPath & "\"
                Else
                    'user cancelled
                    folderPath = ""
                End If
            End With

            If folderPath Is Nothing Then folderPath = ""
            If folderPath.Length > 0 Then
                Environment.SetEnvironmentVariable("lastpath", folderPath)
            End If
        Catch ex As Exception
            ' Returns the starting folder, which can be Nothing when it came from an unset
            ' "lastpath" variable.
            folderPath = currentPath
            gLogs.WriteErrorLog("gDialogs.ShowOpenFolder: Failed:" & vbCrLf & ex.Message, ex.ToString, False)
        Finally
            f.Dispose()
        End Try

        Return folderPath

    End Function
#End Region

    ''' <summary>
    ''' Returns the chosen color, or currentColor unchanged on Cancel or error.
    ''' </summary>
    Friend Shared Function ShowColorDialog(currentColor As Color, Optional ByVal showFullDialog As Boolean = True) As Color
        '--------------------------------------------------------------------------------
        '   Wrapper method to show standard colors on a ColorDialog
        '   Returns the new [System.Drawing] Color
        '  Last Modified:
        '   9/01/2021
        '--------------------------------------------------------------------------------
        Dim dlgColor As New ColorDialog
        Dim newColor As Color = currentColor

        Try
            With dlgColor
                .AllowFullOpen = True
                .FullOpen = showFullDialog
                .AnyColor = True
                .Color = currentColor
                If .ShowDialog = Windows.Forms.DialogResult.OK Then newColor = .Color
            End With
        Catch ex As Exception
            gLogs.WriteErrorLog("ShowColorDialog" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlgColor.Dispose()
        End Try

        Return newColor

    End Function

    ''' <summary>
    ''' Applies the chosen font and color straight to txtBox. It returns True only when the user
    ''' pressed OK; Cancel or an error leaves the textbox as it was.
    ''' </summary>
    Friend Shared Function ShowFontDialog(ByRef txtBox As TextBox, Optional showColorOptions As Boolean = True, Optional showEffectOptions As Boolean = True) As Boolean
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowFontDialog
        ' DateTime  : 9/5/2021
        ' Purpose   : Wrapper method to show standard font dialog on a textbox
        ' Inputs    : txtbox - the actual textbox to change font style.
        '           : showColorOptions - the option to show/hide color options.
        '           : showEffectOptions - the option to show/hide effects options.
        ' Outputs   : Boolean - true if changes are made, false for no changes
        '                       or user selects cancel.
        '---------------------------------------------------------------------------------------
        '
        Dim fontDlg As New FontDialog
        Dim ret As Boolean = False

        Try

            With fontDlg
                .ShowColor = showColorOptions
                .ShowEffects = showEffectOptions
                .Font = txtBox.Font
                .Color = txtBox.ForeColor

                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    txtBox.Font = .Font
                    txtBox.ForeColor = .Color
                    ret = True
                End If
            End With

        Catch ex As Exception
            ret = False
            gLogs.WriteErrorLog("ShowFontDialog" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            fontDlg.Dispose()
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' Builds the dialog Filter string from a "|"-separated list of extensions. Recognised entries
    ''' are matched without regard to case and joined with "|". For example, "*.pdf|*.csv" gives
    ''' _filterPDF &amp; "|" &amp; _filterCSV. "*.docx|*.doc" gives the Word pair list twice,
    ''' because both entries map to _filterWord. Any exception returns All Files.
    ''' </summary>
    Private Shared Function GetFilterFromExtensions(ByVal fileExtensions As String) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : GetFilterFromExtensions
        ' DateTime  : 9/1/2021
        ' Purpose   : returns formatted OFD file filters for each extension passed
        ' Called By : calling procedures
        ' Inputs    : fileExtensions - an extension or multiple extensions separated
        ' ... by a pipe (|) char (e.g. *.docx|*.doc).
        ' Output    : formatted OFD file filters.
        '---------------------------------------------------------------------------------------
        '
        Dim aryExt() As String = Nothing
        Dim filters As String = ""
        Dim ext As String = ""

        Dim i As Integer = 0

        Try
            If fileExtensions.Length > 0 Then
                aryExt = fileExtensions.Split("|"c)

                For i = 0 To aryExt.GetUpperBound(0)
                    ext = ""
                    ' Removes every "*" and "." so that "*.pdf", ".pdf" and "pdf" all match the
                    ' same case below. Combined forms such as "docx/doc" keep their slash and must
                    ' appear in a case exactly as written.
                    Dim filter As String = aryExt(i).Replace("*", "")
                    filter = filter.Replace(".", "")
                    Select Case filter.ToLower
                        Case "pdf"
                            ext = _filterPDF
                        Case "doc", "docx", "docx/doc", "doc/docx"
                            ext = _filterWord
                        Case "xls", "xlsm", "xlsx", "xlsx/xlsm/xls"
                            ext = _filterExcel
                        Case "mdb", "accdb", "mdb/accdb"
                            ext = _filterAccess
                        Case "sdb"
                            ext = _filterSQLite
                        Case "sdf"
                            ext = _filterSQLCE
                        Case "txt"
                            ext = _filterText
                        Case "tsv"
                            ext = _filterTSV
                        Case "csv"
                            ext = _filterCSV
                        Case "dbf"
                            ext = _filterDBF
                        Case "bdf"
                            ext = _filterBDF
                        Case "xml"
                            ext = _filterXML
                        Case "rtf"
                            ext = _filterRTF
                        Case "ini"
                            ext = _filterINI
                        Case "bak"
                            ext = _filterBAK
                        Case "bmp"
                            ext = _filterBMP
                        Case "jpg"
                            ext = _filterJPG
                        Case "gif"
                            ext = _filterGIF
                        Case "png"
                            ext = _filterPNG
                        Case "tiff"
                            ext = _filterTIFF
                        Case "wmf"
                            ext = _filterWMF
                        Case "ico"
                            ext = _filterICON
                        ' A "*.*" entry strips down to "" and returns All Files for the whole
                        ' list, dropping any filters already built. A trailing "|" in the input
                        ' also leaves an empty entry and does the same. This is why the default
                        ' "*.*" passed by the open and save dialogs shows All Files.
                        Case ""
                            Return _filterAllFiles
                        ' Unknown extensions are skipped without a message. If no entry is
                        ' recognised, the function returns "", not the All Files filter.
                        Case Else
                            ext = ""
                    End Select

                    If ext.Length > 0 Then
                        If filters.Length > 0 Then
                            filters &= _delimPipe & ext
                        Else
                            filters = ext
                        End If
                    End If

                Next
            Else
                filters = _filterAllFiles
            End If
        Catch ex As Exception
            filters = _filterAllFiles
            gLogs.WriteErrorLog("GetFilterFromExtensions" & vbCrLf & ex.Message, ex.ToString, False)
        End Try

        Return filters

    End Function

    ''' <summary>
    ''' Returns the dialog's PrinterSettings on OK. On Cancel or error it returns the object that
    ''' was passed in.
    ''' </summary>
    Friend Shared Function ShowPrintSetupDialog(ByVal currentSettings As System.Drawing.Printing.PrinterSettings) As System.Drawing.Printing.PrinterSettings
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowPrintSetupDialog
        ' DateTime  : 2/19/2021
        ' Purpose   : wrapper method to show the printer setup dialog.
        '             Returns the printer settings object.
        ' Called by : calling procedures
        ' Inputs    : currentSettings - the current [System.Drawing.Printing.PrinterSettings] object
        ' Outputs   : [System.Drawing.Printing.PrinterSettings] object
        '---------------------------------------------------------------------------------------
        '
        Dim ret As System.Drawing.Printing.PrinterSettings = currentSettings
        Dim pdlg As New PrintDialog

        Try
            With pdlg
                .PrinterSettings = currentSettings
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ret = pdlg.PrinterSettings
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            pdlg.Dispose()
        End Try

        Return ret

    End Function

    ''' <summary>
    ''' Returns the dialog's PageSettings on OK. On Cancel or error it returns the object that was
    ''' passed in.
    ''' </summary>
    Friend Shared Function ShowPageSetupDialog(ByVal currentSettings As System.Drawing.Printing.PageSettings) As System.Drawing.Printing.PageSettings
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowPageSetupDialog
        ' DateTime  : 2/19/2021
        ' Purpose   : Wrapper method to show the page setup dialog.
        ' Called by : calling procedures
        ' Inputs    : currentSettings - the PageSettings object
        ' Outputs   : [System.Drawing.Printing.PageSettings ] object.
        '---------------------------------------------------------------------------------------
        '
        Dim ret As System.Drawing.Printing.PageSettings = currentSettings
        Dim pgdlg As New PageSetupDialog

        Try
            With pgdlg
                .PageSettings = ret
                If .ShowDialog = Windows.Forms.DialogResult.OK Then
                    ret = pgdlg.PageSettings
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            pgdlg = Nothing
        End Try

        Return ret

    End Function
    Friend Shared Sub ShowPreferences(Optional showBackup As Boolean = False)
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowPreferences
        ' DateTime  : 10/14/2018 09:22
        ' Purpose   : wrapper method for user preferences
        ' Called by : gApp
        ' Inputs    : showBackup - optionally show the backup options
        ' Outputs   : opens dlgPrefs dialog
        '---------------------------------------------------------------------------------------
        '
        Dim dlg As New dlgPrefs

        Try
            dlg.ShowUserPrefs(showBackup)
        Catch ex As Exception
            gLogs.WriteErrorLog("ShowPreferences:" & vbCrLf & ex.Message, ex.ToString, False)
        Finally
            dlg = Nothing
        End Try

    End Sub

#Region " Dialog Wrapper Methods "
    Friend Shared Sub ShowTicTacToeGame()
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowTicTacToeGame
        ' DateTime  : 1/1/2020
        ' Purpose   : Wrapper method to show a TicTacToe game on a control of
        '             the dlgTicTacToe form.
        ' Called by : calling procedures
        ' Inputs    : none
        ' Outputs   : none
        '---------------------------------------------------------------------------------------
        '
        Dim dlg As New dlgTicTacToe

        dlg.ShowTicTacToeGame()

    End Sub

    ''' <summary>
    ''' Returns the calculator result, or "" when the calculator throws.
    ''' </summary>
    Friend Shared Function ShowStdCalculator(ByRef currentValue As String) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowStdCalculator
        ' DateTime  : 1/1/2020
        ' Purpose   : wrapper method to show the standard calculator
        ' Called by : standard calling procedures
        ' Inputs    : currentValue - the current string entry
        ' Outputs   : string
        '---------------------------------------------------------------------------------------
        '
        Dim newValue As String = ""
        Dim dlg As New dlgCalculator

        Try
            newValue = dlg.ShowCalculator(currentValue)
        Catch ex As Exception
            newValue = ""
            gLogs.WriteErrorLog("ShowStdCalculator" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing
        End Try

        Return newValue

    End Function

    ''' <summary>
    ''' A non-empty endDate lets the calendar return a range. An exception gives "".
    ''' </summary>
    Friend Shared Function ShowCalendar(ByVal currentDate As String, Optional ByVal endDate As String = "") As String
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowCalendar
        ' DateTime  : 9/25/2018
        ' Purpose   : wrapper method to return a date from the calendar dialog.
        ' Called by : calling procedures
        ' Inputs    : currentDate - the current value
        '           : endDate - the terminal date range. If passed, a date range
        '             may be selected.  Otherwise, returned is only a single date.
        '
        ' Outputs   : string - the selected date or empty if none is selected.
        '---------------------------------------------------------------------------------------
        '
        Dim cal As New dlgCalendar
        Dim newDate As String = ""

        Try
            newDate = cal.ShowCalendar(currentDate, endDate)
        Catch ex As Exception
            newDate = ""
            gLogs.WriteErrorLog("ShowCalendar" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            cal = Nothing
        End Try

        Return newDate
    End Function

    ''' <summary>
    ''' Picks one row from dtTbl. When colIdx2 is given, the value from that hidden column is
    ''' returned with the selection, comma separated.
    ''' </summary>
    Friend Shared Function ShowListBox(ByRef dtTbl As DataTable, ByVal selectedItem As String, ByVal prompt As String, ByVal colIdx As Integer, Optional sortList As Boolean = True, Optional colIdx2 As Integer = -1, Optional ByVal showUpDownButtons As Boolean = False, Optional ByVal useScriptFont As Boolean = False, Optional showAddDeleteButtons As Boolean = False) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowListBox
        ' DateTime  : 9/2021
        ' Purpose   : wrapper method for list box form [dlgListbox]
        ' Changes   : 9/25/2018 - updated selectedItem to a String
        ' Called by : calling procedures to show the listbox form to select
        '             a single item
        ' Inputs    : dtTbl - a data table with the list values
        ' ... selectedItem - the current item if any
        ' ... prompt - the form caption
        ' ... colIdx - a zero-based column index number, thus, the first column is
        '      index 0, it controls the column of data that gets formatted.
        ' ... sortList - optional parameter on sorting the list, default is True.
        ' ... colIdx2 - a zero-based column index number, thus, the first column is
        ' ...           index 0.  This column is not seen in the listbox, but if
        ' ...           present, is returned in the selected values, comma separated.
        ' ... showUpDownButtons - optional parameter to show Up and Down buttons to
        ' ...                      move items.  Up and Down arrows are not present
        ' ...                      in standard or goebel fonts, so default here is False
        ' ...                      and only set to true when using the Windings or
        ' ...                      ScriptS fonts
        ' ... useScriptFont - font to load listbox
        ' Outputs   : return values - fld=value the selected item(s) comma delimited
        '                     if colIdx2 is passed.
        '---------------------------------------------------------------------------------------
        '
        Dim dlg As New dlgListbox
        Dim newValue As String = ""

        Try
            ' dlgListbox.ShowListBox takes colIdx before selectedItem, the reverse of this
            ' wrapper's parameter order.
            newValue = dlg.ShowListBox(dtTbl, colIdx, selectedItem, prompt, sortList, colIdx2, showUpDownButtons, useScriptFont, showAddDeleteButtons)
        Catch ex As Exception
            newValue = ""
            gLogs.WriteErrorLog("ShowListBox" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing
        End Try

        Return newValue

    End Function

    Friend Shared Function ShowListBox(listItems As String, selectedItem As String, prompt As String, Optional ByVal sortList As Boolean = False, Optional ByVal showUpDownButtons As Boolean = False, Optional ByVal useScriptFont As Boolean = False, Optional showAddDeleteButtons As Boolean = False) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowListBox
        ' DateTime  : 9/2021
        ' Purpose   : wrapper method to shows listbox single data selector form.
        '             will display a list, specifically for filenames [c:\myfile.txt] in which
        '             case only the name of the file itself is seen.
        ' Called by : calling procedures
        ' Inputs    : listitems - the values to populate the listbox
        '           : selectedItem - the current string entry
        '           : prompt - a caption for the list
        ' ... sortList - a bool option to sort list box
        ' ... showUpDownButtons - optional parameter to show Up and Down buttons to
        ' ...                      move items.  Up and Down arrows are not present
        ' ...                      in standard or goebel fonts, so default here is False
        ' ...                      and only set to true when using the Windings or
        '                          ScriptS fonts
        '           : useScriptFont - font to load listbox
        ' Outputs   : string - the selection
        '---------------------------------------------------------------------------------------
        '
        Dim dlg As New dlgListbox
        Dim newValue As String = ""

        Try
            newValue = dlg.ShowListBox(listItems, selectedItem, prompt, sortList, showUpDownButtons, useScriptFont, showAddDeleteButtons)
        Catch ex As Exception
            newValue = ""
            gLogs.WriteErrorLog("ShowListBox" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing
        End Try

        Return newValue

    End Function

    Friend Shared Function ShowListBox(listItems() As String, selectedItem As String, prompt As String, Optional ByVal sortList As Boolean = False, Optional ByVal showUpDownButtons As Boolean = False, Optional ByVal useScriptFont As Boolean = False, Optional showAddDeleteButtons As Boolean = False) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowListBox
        ' DateTime  : 9/2021
        ' Purpose   : wrapper method to shows listbox single data selector form
        ' Changes   : 8/15/2021 - changed to wrapper method
        ' Called by : calling procedures
        ' Inputs    : listitems - the values being added to the listbox
        '           : selectedItem - the current string entry
        '           : prompt - a caption for the list
        '           : sortList - optional parameter to sort the listbox values
        ' ... showUpDownButtons - optional parameter to show Up and Down buttons to
        ' ...                      move items.  Up and Down arrows are not present
        ' ...                      in standard or goebel fonts, so default here is False
        ' ...                      and only set to true when using the Windings or scriptS fonts
        ' Outputs   : string - the selection
        '---------------------------------------------------------------------------------------
        '
        Dim dlg As New dlgListbox
        Dim newValue As String = ""

        Try
            newValue = dlg.ShowListBox(listItems, selectedItem, prompt, sortList, showUpDownButtons, useScriptFont, showAddDeleteButtons)
        Catch ex As Exception
            newValue = ""
            gLogs.WriteErrorLog("ShowListBox" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing
        End Try

        Return newValue

    End Function

    Friend Shared Function ShowListBox(ByRef arrData As String(,), selectedItem As String, prompt As String, colIdx As Integer, Optional ByVal sortList As Boolean = True, Optional ByVal showUpDownButtons As Boolean = False, Optional ByVal useScriptFont As Boolean = False, Optional showAddDeleteButtons As Boolean = False) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowListBox
        ' DateTime  : 9/2021
        ' Purpose   : wrapper method for list box form [dlgListbox]
        ' Changes   : 9/25/2018 - updated selectedItem to a String
        ' Called by : calling procedures to show the listbox form to select
        '             a single item
        ' Inputs    : arrData - a two-dimensional array with the list values
        ' ... selectedItem - the current item if any
        ' ... prompt - the form caption
        ' ... colIdx - a zero-based column index number, thus, the first column is
        '      index 0, it controls the column of data that gets formatted.
        ' ... sortList - optional parameter on sorting the list, default is True.
        ' ... showUpDownButtons - optional parameter to show Up and Down buttons to
        ' ...                      move items.  Up and Down arrows are not present
        ' ...                      in standard or goebel fonts, so default here is False
        ' ...                      and only set to true when using the Windings or scriptS fonts
        ' ... useScriptFont - font to load listbox
        ' Outputs   : the selected item
        '---------------------------------------------------------------------------------------
        '
        Dim dlg As New dlgListbox
        Dim newValue As String = ""

        Try
            ' colIdx comes before selectedItem here as well, unlike this wrapper's own signature.
            newValue = dlg.ShowListBox(arrData, colIdx, selectedItem, prompt, sortList, showUpDownButtons, useScriptFont, showAddDeleteButtons)
        Catch ex As Exception
            newValue = ""
            gLogs.WriteErrorLog("ShowListBox" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing
        End Try

        Return newValue

    End Function

    Friend Shared Function ShowListBox(ByVal itemList As ArrayList, selectedItem As String, prompt As String, Optional ByVal sortList As Boolean = True, Optional ByVal showUpDownButtons As Boolean = False, Optional ByVal useScriptFont As Boolean = False, Optional showAddDeleteButtons As Boolean = False) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowListBox
        ' DateTime  : 9/2021
        ' Purpose   : shows listbox from values in an arraylist.  A string array
        ' ... is passed to the general listbox procedure.
        ' Changes   : 3/30/2021 convert to wrapper method.
        ' Called by : calling procedures
        ' Inputs    : itemList - the ArrayList to show all values
        '           : selectedItem - the selected value (only one)
        '           : sortList - optional parameter to sort the items in the listbox
        ' ... showUpDownButtons - optional parameter to show Up and Down buttons to
        ' ...                      move items.  Up and Down arrows are not present
        ' ...                      in standard or goebel fonts, so default here is False
        ' ...                      and only set to true when using the Windings or scriptS fonts
        ' ... useScriptFont - font to load listbox
        ' Outputs   : string - the selected item
        '---------------------------------------------------------------------------------------
        '
        Dim newValue As String = ""
        Dim dlg As New dlgListbox
        ' This conversion runs before the Try. A Nothing list, or any element that is not a
        ' String, raises an exception to the caller instead of being logged, because
        ' ArrayList.ToArray(Type) throws InvalidCastException on a mismatched element.
        Dim aryList() As String = itemList.ToArray(Type.GetType("System.String"))

        Try
            newValue = dlg.ShowListBox(aryList, selectedItem, prompt, sortList, showUpDownButtons, useScriptFont, showAddDeleteButtons)
        Catch ex As Exception
            newValue = ""
            gLogs.WriteErrorLog("ShowListBox" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing
            aryList = Nothing
        End Try

        Return newValue

    End Function

    ''' <summary>
    ''' Returns the whole list from the dialog, not only one selection. An exception gives Nothing,
    ''' so callers must check for Nothing.
    ''' </summary>
    Friend Shared Function ShowListBoxAll(ByVal itemList As ArrayList, prompt As String, Optional ByVal sortList As Boolean = True, Optional ByVal showUpDownButtons As Boolean = False, Optional ByVal useScriptFont As Boolean = False, Optional showAddDeleteButtons As Boolean = False) As ArrayList
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowListBoxAll
        ' DateTime  : 9/2021
        ' Purpose   : Wrapper method, shows listbox from values in an arraylist.
        '
        ' Called by : calling procedures
        ' Inputs    : itemList - the ArrayList to show all values
        '           : sortList - optional parameter to sort the items in the listbox
        ' ... showUpDownButtons - optional parameter to show Up and Down buttons to
        ' ...                      move items.  Up and Down arrows are not present
        ' ...                      in standard or goebel fonts, so default here is False
        ' ...                      and only set to true when using the Windings or scriptS fonts
        ' ... useScriptFont - font to load listbox
        ' Outputs   : Arraylist - the list returned by the dialog.
        '---------------------------------------------------------------------------------------
        '
        Dim retList As ArrayList = Nothing
        Dim dlg As New dlgListbox
        ' Runs outside the Try for the same reason as in ShowListBox: a Nothing list or a
        ' non-String element throws to the caller.
        Dim aryList() As String = itemList.ToArray(Type.GetType("System.String"))

        Try
            retList = dlg.ShowListBoxAll(aryList, prompt, sortList, showUpDownButtons, useScriptFont, showAddDeleteButtons)
        Catch ex As Exception
            retList = Nothing
            gLogs.WriteErrorLog("ShowListBoxAll" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing

        End Try

        Return retList

    End Function

    ''' <summary>
    ''' Returns the dialog's list of checked items. The list starts as an empty ArrayList and the
    ''' dialog call replaces it, so an exception from that call returns an empty list.
    ''' </summary>
    Friend Shared Function ShowCheckListBox(ByRef dtTbl As DataTable, selectedItems As ArrayList, ByVal prompt As String, ByVal colIdx As Integer, Optional colIdx2 As Integer = -1, Optional sortListBox As Boolean = False, Optional multiColumnDelimiter As String = "") As ArrayList
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowCheckListBox
        ' DateTime  : 3/2020
        ' Purpose   : wrapper method to show a Check List Box from a data table.
        '             Returns an ArrayList of the selected items.
        ' Called by : calling procedures.
        ' Inputs    : dtTbl - the current data table containing the column values to load
        ' ... into the checklistbox.
        ' ... selectedItems = an ArrayList of selected items to check in the listbox
        ' ... prompt - the form caption
        ' ... colIdx int - a zero-based column index number, thus, the first
        ' ...              column is index 0.  The column of data that gets
        ' ...              formatted, and the 1st column value of selected
        ' ...              values returned.
        ' ... colIdx2 - similar to colIdx, except this column values are delimited with a comma and
        '     concatenated to the primary value from colIdx.
        ' ... sortListBox - default is False, this determines whether to pre-sort the list
        ' ... multiColumnDelimiter is an optional param
        '         to append the table column values to convert multiples to a single value.
        ' Outputs   : function is an arraylist
        '---------------------------------------------------------------------------------------
        '
        Dim selList As New ArrayList
        Dim dlg As New dlgChkListbox

        Try
            selList = dlg.ShowCheckListBox(dtTbl, selectedItems, prompt, colIdx, colIdx2, sortListBox, multiColumnDelimiter)
        Catch ex As Exception
            selList.Clear()
            gLogs.WriteErrorLog("ShowCheckListBox" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing
        End Try

        Return selList

    End Function

    ''' <summary>
    ''' With returnOrigListOnCancel, the dialog is asked to hand back the incoming list when the
    ''' user cancels.
    ''' </summary>
    Friend Shared Function ShowCheckListBox(ByVal listItems As ArrayList, selectedItems As ArrayList, ByVal prompt As String, Optional ByVal returnOrigListOnCancel As Boolean = False, Optional ByVal useScriptFont As Boolean = False, Optional ByVal showColorButton As Boolean = False) As ArrayList
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowCheckListBox
        ' DateTime  : 9/2021
        ' Purpose   : Wrapper method to list a dialog for multi-select listboxes.
        '             The listbox is populated with ALL items, checked items show
        '             the selected items only.
        '
        ' Called by : calling procedures
        ' Inputs    : listitems - an arraylist object to sort and populate the listbox.
        ' ... selectedItems = an ArrayList of selected items to check in the listbox
        ' ... prompt - the prompt to the caption on the list
        ' ... returnOrigListOnCancel - default is False, when passed, the
        ' ...                          incoming list is returned if user selects cancel.
        ' ... useScriptFont - font to load listbox
        ' ... showColorButton - the option to control the showing of the color button
        ' Outputs   : selected values are an ArrayList object.
        '---------------------------------------------------------------------------------------
        '
        Dim selList As ArrayList = Nothing
        Dim dlg As New dlgChkListbox

        Try
            selList = dlg.ShowCheckListBox(listItems, selectedItems, prompt, returnOrigListOnCancel, useScriptFont, showColorButton)
        Catch ex As Exception
            selList = New ArrayList
            gLogs.WriteErrorLog("ShowCheckListBox" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing
        End Try

        Return selList

    End Function

    ''' <summary>
    ''' Takes the same options as the ArrayList overload but gets its items from a String array.
    ''' </summary>
    Friend Shared Function ShowCheckListBox(listAry() As String, selectedItems As ArrayList, ByVal prompt As String, Optional ByVal returnOrigListOnCancel As Boolean = False, Optional ByVal useScriptFont As Boolean = False, Optional ByVal showColorButton As Boolean = False) As ArrayList
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowCheckListBox
        ' DateTime  : 9/2021
        ' Purpose   : wrapper method for a general checklist value dialog
        ' Changes   : 3/30/2021 reconfigure to just a wrapper method.
        ' Called by : calling procedures
        ' Inputs    : listAry - an array object to sort and populate the listbox.
        '           : selectedItems - the selected items to mark as checked
        '           : prompt - a caption to the calling form
        '           : returnOrigListOnCancel - set to true when the incoming listbox
        '             values are to be returned when the user clicks Cancel.
        ' ... useScriptFont - font to load listbox
        ' ... showColorButton - the option to control the showing of the color button
        ' Outputs   : Arraylist - the selected data
        '---------------------------------------------------------------------------------------
        '
        Dim selList As ArrayList = Nothing
        Dim dlg As New dlgChkListbox

        Try
            selList = dlg.ShowCheckListBox(listAry, selectedItems, prompt, returnOrigListOnCancel, useScriptFont, showColorButton)
        Catch ex As Exception
            selList = New ArrayList
            gLogs.WriteErrorLog("ShowCheckListBox" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing
        End Try

        Return selList

    End Function

    ''' <summary>
    ''' Returns the edited text. When the editor throws, it returns "", the same value a cleared
    ''' editor could return.
    ''' </summary>
    Friend Shared Function ShowTextEditor(originalText As String, Optional allowEdit As Boolean = True, Optional textFont As Font = Nothing, Optional textColor As Integer = 0, Optional ByVal dialogCaption As String = "", Optional ByVal clearValuesOnCancel As Boolean = False, Optional ByVal showPrintButton As Boolean = True, Optional ByVal showEmailButton As Boolean = True, Optional ByVal maxTextLength As Integer = 32767) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowTextEditor
        ' DateTime  : 10/14/2018 11:51
        ' Purpose   : shows the text editor dialog.
        ' Called by : calling procedures
        '           : originalText - the text to edit
        '           : allowEdit - optional param, default is True, enables the editing
        '           : textFont - the optional font to set
        '           : textColor is the optional color
        '           : dialogCaption is the optional caption
        '           : clearValuesOnCancel - optional, if true, clears the viewer
        '                                   or editor of any current values.
        '           : showPrintButton - optional param (default=True) to allow
        '                               printing.
        '           : showEmailButton - optional param (default=True) to allow
        '                               emailing of the text contents
        '           : maxTextLength - optional param (default=32767) max length
        '                             of the text including CRLF characters.
        '---------------------------------------------------------------------------------------
        '
        Dim newText As String = ""
        Dim dlg As New dlgMemoEditor

        Try
            newText = dlg.ShowTextEditor(originalText, allowEdit, textFont, textColor, dialogCaption, clearValuesOnCancel, showPrintButton, showEmailButton, maxTextLength)
        Catch ex As Exception
            newText = ""
            gLogs.WriteErrorLog("ShowTextEditor" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing
        End Try

        Return newText

    End Function

    ''' <summary>
    ''' Returns the image file name from the clipper, or "" on Cancel. An exception is logged and
    ''' returns whatever name had been set so far.
    ''' </summary>
    Friend Shared Function ShowClipper(Optional displayOnFloaterDialog As Boolean = True, Optional ByVal allowEdit As Boolean = True) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowClipper
        ' DateTime  : 4/20/2020 10:18
        ' Purpose   : wrapper method to show the image clipper dialog.
        '           : By default will show the image on a floater dialog with its
        '           : copy to file and paste from clipboard commands.
        ' Called by : calling procedures.
        ' Inputs    : displayOnFloaterDialog - optional parameter which when set to true
        '           : (default value) displays the image on a floater dialog.
        '           : allowEdit - allows editing on the floater dialog.
        ' Outputs   : Name of the file containing the image, or an empty string if
        '           : cancel is pressed.
        '---------------------------------------------------------------------------------------
        '
        Dim dlg As New dlgClipper
        Dim newImage As String = ""

        Try
            ' newImage is passed to dlgClipper.ShowClipper and forced back to "" whenever that
            ' call returns False. A False result therefore never leaves a partial name behind.
            If Not dlg.ShowClipper(newImage) Then newImage = ""

            ' The floater is shown only for a non-empty image name. Otherwise the name, or "",
            ' goes straight back to the caller.
            If newImage.Length > 0 And displayOnFloaterDialog Then
                'this is only done if the interactive save/open/print/clipboard copy/paste
                'options are enabled.  Otherwise, the image is simply returned to the caller
                ShowFloaterImage(newImage, "New Image", allowEdit)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dlg = Nothing
        End Try

        Return newImage

    End Function

    ''' <summary>
    ''' Returns False when the image could not be loaded or when an exception was logged.
    ''' </summary>
    Friend Shared Function ShowImageOnClipper(ByVal fileName As String) As Boolean
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowImageOnClipper
        ' DateTime  : 10/11/2021
        ' Purpose   : load image to the clipper control.  Wrapper method is primarily
        '             used to handle exceptions.
        ' Called by : calling procedures
        '           : fileName - path to image
        ' Outputs   : Boolean to determine load/error condition
        '---------------------------------------------------------------------------------------
        '
        Dim isLoaded As Boolean = False
        Dim dlg As New dlgClipper

        Try
            isLoaded = dlg.ShowImageOnClipper(fileName)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dlg = Nothing
        End Try

        Return isLoaded

    End Function

    ''' <summary>
    ''' The byte array is passed on as it stands. An exception is logged and gives False.
    ''' </summary>
    Friend Shared Function ShowImageOnClipper(ByRef imageByte() As Byte) As Boolean
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowImageOnClipper
        ' DateTime  : 10/11/2021
        ' Purpose   : load image from a byte array to the clipper control.  Wrapper method
        '             handles exceptions.
        ' Called by : calling procedures
        '           : ImageByte() - byte array of the image
        ' Outputs   : Boolean to determine load/error condition
        '
        Dim isLoaded As Boolean = False
        Dim dlg As New dlgClipper

        Try
            isLoaded = dlg.ShowImageOnClipper(imageByte)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dlg = Nothing
        End Try

        Return isLoaded

    End Function

    ''' <summary>
    ''' fileName is passed ByRef to the floater form. Exceptions are logged rather than raised.
    ''' </summary>
    Friend Shared Sub ShowFloaterImage(ByRef fileName As String, formCaption As String, allowEdit As Boolean)
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowFloaterImage
        ' DateTime  : 4/27/2020 09:38
        ' Purpose   :  calls the floater form to show the clipped image, populates
        '              the floater form using the image filename.
        ' Called by : [gDialogs.ShowClipper]
        ' Inputs    : fileName - optionally empty, otherwise the image filename
        '           : formCaption - the caption for the floater form
        '           : allowEdit - allows editing on the floater form
        ' Outputs   : a floater window with greater interaction and customization.
        '---------------------------------------------------------------------------------------
        '
        Dim dlg As New dlgFloater

        Try
            dlg.ShowFloaterImageBox(fileName, formCaption, allowEdit)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dlg = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Round-trips a navigator color field through the color dialog. It writes the new ARGB number
    ''' back to the field and recolours the field's text.
    ''' </summary>
    Friend Shared Sub ShowNavigatorColorDialog(ByRef fldCtrl As ctrlFlds, fieldName As String, fieldValue As String)
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowNavigatorColorDialog
        ' DateTime  : 3/2020
        ' Purpose   : populates the navigator control with the new color value based
        '             on the current color value from the field, loaded into a
        '             color dialog, then returned changes are reset back to the
        '             control.
        ' Called by : when a navigator color button is clicked.
        ' Inputs    : fldCtrl - the control to exchange color values
        '           : fieldName - the name of the color field
        '           : fieldValue - the current value (an argb color number)
        ' Outputs   : returns the new color in an argb number to the navigator
        '             field from which it was called.
        '---------------------------------------------------------------------------------------
        '
        Dim initColor As Color = Color.Black
        Dim newColor As Color

        Try

            If IsNumeric(fieldValue) Then
                ' The field holds a signed 32-bit ARGB number as text. For example, "-16777216" is
                ' 0xFF000000, opaque black. CLng accepts any numeric text, but CInt throws
                ' OverflowException above 2147483647. That exception is logged below and the field
                ' is left unchanged. Non-numeric or empty text starts the dialog at black.
                initColor = Color.FromArgb(CInt(CLng(fieldValue)))
            End If

            'show dialog
            newColor = ShowColorDialog(initColor, True)

            'callback current navigator control object from the form for the calling fieldname
            fldCtrl.SetFieldValue(newColor.ToArgb.ToString, fieldName, "nt")
            fldCtrl.SetFieldTextColor(newColor, fieldName, False)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' fileSavePath is passed to the floater so the text can be saved there. An empty value is
    ''' passed through unchanged.
    ''' </summary>
    Friend Shared Sub ShowFloaterText(ByRef parentForm As Form, textData As String, allowEdit As Boolean, Optional fileSavePath As String = "", Optional formCaption As String = "", Optional textFont As Font = Nothing, Optional documentName As String = "", Optional useWordWrap As Boolean = True)
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowFloaterText
        ' DateTime  : 9/20/2018 09:48
        ' Purpose   : Show the Textbox floater dialog for general viewing and
        '             (optionally) editing of multi-line TextBox document (a memo).
        ' Inputs    : parentForm - the calling form
        '           : textData - the text to view
        '           : allowEdit - determines whether editing of text is allowed.
        '           : fileSavePath - optionally provide a full path to allow for saving
        ' ... useWordWrap - whether wordwrap is used.  Default is True.
        '
        ' Outputs   : shows the floater dialog form.
        '---------------------------------------------------------------------------------------
        '
        Dim dlg As New dlgFloater

        Try
            dlg.ShowFloaterTextbox(parentForm, textData, allowEdit, fileSavePath, formCaption, textFont, documentName, useWordWrap)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dlg = Nothing
        End Try

    End Sub

    Friend Shared Sub ShowFloaterRTFBox(fileNameToLoad As String, formCaption As String, allowEdit As Boolean)
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowFloaterRTFBox
        ' DateTime  : 1/23/2020
        ' Purpose   : Shows the floater form with the RTF Box object.
        ' Called by : calling form
        ' Inputs    : fileNameToLoad - an rtf file to open on load.
        ' ... formCaption - text for the floater form passed
        ' ... allowEdit - toggles the editing options on the form.
        ' Outputs   : Nothing is returned to the calling form.
        '---------------------------------------------------------------------------------------
        '
        Dim dlg As New dlgFloater

        Try
            dlg.ShowFloaterRTFBox(fileNameToLoad, formCaption, allowEdit)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dlg = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Builds the About text from the assembly name, the assembly description, the version from
    ''' gText and the contact values from gApp.
    ''' </summary>
    Friend Shared Sub ShowAboutDialog(appTitle As String, currentDatabase As String, userIsLoggedIn As Boolean)
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowAboutDialog
        ' DateTime  : 1/1/2020
        ' Purpose   : Wrapper method call to show the About MessageBox
        '             dialog with name, description, version and contact details.
        ' Called by : calling procedures
        ' Outputs   : messagebox
        '---------------------------------------------------------------------------------------
        '
        Dim aboutText As String = ""
        Dim ver As String = gText.VersionBuild(True)
        Dim rTab As String = vbCrLf & vbCrLf

        Dim appName As String = My.Application.Info.AssemblyName

        Try
            aboutText = "Welcome to... " & rTab &
                        appName & vbCrLf &
                        My.Application.Info.Description & vbCrLf &
                        "Version: " & ver & rTab &
                        "Contact us at " & gApp.AppEmailAddress & vbCrLf &
                        "or visit us online at " & gApp.AppWebAddress

            MessageBox.Show(aboutText, "About " & appName, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' lowRange and highRange are passed ByRef to the range dialog, so the values entered come back
    ''' through them. The return value is False when an exception is logged.
    ''' </summary>
    Friend Shared Function PromptForValueRange(ByRef lowRange As String, ByRef highRange As String, isNumberRange As Boolean) As Boolean
        '---------------------------------------------------------------------------------------
        ' Procedure : PromptForValueRange
        ' DateTime  : 2/20/2021
        ' Purpose   : Wrapper method to show the choose range form
        ' Called by : typically called from the [ctrlFind] search class
        ' Inputs    : lowRange - lowvalue  (either a text or number value entered as a string)
        ' ... highrange - highvalue (either a text or number value entered as a string)
        ' ... isNumberRange - if true, then the number style
        ' ... range selector is used, otherwise text based range is done.
        ' Outputs   : Boolean
        '---------------------------------------------------------------------------------------
        '
        Dim dlg As New dlgChooseRange
        Dim isValid As Boolean = False

        Try
            isValid = dlg.PromptForValueRange(lowRange, highRange, isNumberRange)
        Catch ex As Exception
            isValid = False
            gLogs.WriteErrorLog("PromptForValueRange Failed:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing
        End Try

        Return isValid

    End Function

    ''' <summary>
    ''' The final argument to the dialog is always False from this wrapper. entry1 and entry2 come
    ''' back ByRef.
    ''' </summary>
    Friend Shared Function ShowTwoFieldDataEntry(ByRef entry1 As String, ByRef entry2 As String,
                Optional ByVal caption1 As String = "Enter First Value",
                Optional ByVal caption2 As String = "Enter Secon Value",
                Optional validateFindReplace As Boolean = False) As Boolean
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowTwoFieldDataEntry
        ' DateTime  : 3/1/2020
        ' Purpose   : Wrapper method to show Two simple field data entry form
        ' Called by : procedures requiring two data entries
        ' Inputs    : entry1 - variable containing new values entered
        '           : entry2 - variable containing new values entered
        ' ... caption1 - label caption above entry 1
        ' ... caption2 - label caption above entry 2
        ' ... validateFindReplace - optional param, used to validate find replace entries.
        ' Outputs   : Boolean for success (true) or failure (false or user
        '             selects cancel.
        '---------------------------------------------------------------------------------------
        '
        Dim dlg As New dlgDataEntry2
        Dim isValid As Boolean = False

        Try
            isValid = dlg.ShowTwoFieldDataEntry(entry1, entry2, caption1, caption2, validateFindReplace, False)
        Catch ex As Exception
            isValid = False
            gLogs.WriteErrorLog("ShowTwoFieldDataEntry Failed:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing
        End Try

        Return isValid

    End Function

    ''' <summary>
    ''' Passes columnIdx on to the dialog together with sortList.
    ''' </summary>
    Friend Shared Function ShowListGrid(ByRef listTbl As DataTable, ByVal selectedItem As String, ByVal prompt As String, Optional ByVal sortList As Boolean = False, Optional columnIdx As Integer = 0) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowListGrid
        ' DateTime  : 5/19/2020
        ' Purpose   : Wrapper method to call the listGrid dialog form
        '             [dlgListGrid] which contains a DataGridview to display and/or
        '             select items from a list.
        ' Called by : calling procedures
        ' Inputs    : listtbl - a data table to populate the list
        ' ... selectedItem - the last selected item if any
        ' ... prompt - form caption
        ' ... sortList - on initial load, sort values
        ' ... columnIdx - optionally sort by a column number, requires sortlist=true
        ' ... otherwise the values are sorted by the first column.
        ' Outputs   : string
        '---------------------------------------------------------------------------------------
        '
        Dim dlg As New dlgListGrid
        Dim newVal As String = ""

        Try
            newVal = dlg.ShowListGrid(listTbl, selectedItem, prompt, sortList, columnIdx)
        Catch ex As Exception
            newVal = ""
            gLogs.WriteErrorLog("ShowListGrid Failed:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing
        End Try

        Return newVal

    End Function

    Friend Shared Function ShowListGrid(ByVal thisList As ArrayList, ByVal selectedItem As String, ByVal prompt As String, Optional ByVal sortList As Boolean = False) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowListGrid
        ' DateTime  : 1/30/2021
        ' Purpose   : Wrapper method to call the listGrid dialog form
        '             [dlgListGrid] which contains a DataGridview to display and/or
        '             select items from a list.
        ' Called by : calling procedures
        ' Inputs    : thisList - an ArrayList to populate the list
        ' ... selectedItem - the last selected item if any
        ' ... prompt - form caption
        ' ... sortList - on initial load, sort values
        ' Outputs   : string
        '---------------------------------------------------------------------------------------
        '
        Dim dlg As New dlgListGrid
        Dim newVal As String = ""

        Try
            newVal = dlg.ShowListGrid(thisList, selectedItem, prompt, sortList)
        Catch ex As Exception
            newVal = ""
            gLogs.WriteErrorLog("ShowListGrid Failed:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing
        End Try

        Return newVal

    End Function

    ''' <summary>
    ''' listItems is passed to the dialog as a single delimited string.
    ''' </summary>
    Friend Shared Function ShowListGrid(ByVal listItems As String, ByVal selectedItem As String, ByVal prompt As String, Optional ByVal sortList As Boolean = False) As String
        '---------------------------------------------------------------------------------------
        ' Procedure : ShowListGrid
        ' DateTime  : 11/25/2020
        ' Purpose   : Wrapper method to call the listGrid dialog form
        '             [dlgListGrid] which contains a DataGridview to display and/or
        '             select items from a list.
        ' Called by : calling procedures
        ' Inputs    : listitems - a delimited text of the items to populate the list
        ' ... selectedItem - the last selected item if any
        ' ... prompt - form caption
        ' ... sortList - on initial load, sort values
        ' Changes   : 11/26/2020 - added list of items
        ' Outputs   : string
        '---------------------------------------------------------------------------------------
        '
        Dim dlg As New dlgListGrid
        Dim newVal As String = ""

        Try
            newVal = dlg.ShowListGrid(listItems, selectedItem, prompt, sortList)
        Catch ex As Exception
            newVal = ""
            gLogs.WriteErrorLog("ShowListGrid Failed:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            dlg = Nothing
        End Try

        Return newVal

    End Function

    ''' <summary>
    ''' Returns what the password form returns, or "" when it throws.
    ''' </summary>
    Friend Shared Function PromptToEnterPassword() As String
        '---------------------------------------------------------------------------------------
        ' Procedure : PromptToEnterPassword
        ' DateTime  : 6/4/2020
        ' Purpose   : wrapper method to call the change password form (dlgChgPwd) in
        '             "Enter Password Mode" ONLY.
        ' Called by : calling procedures
        ' Inputs    : none
        ' Outputs   : string - the entered password
        '---------------------------------------------------------------------------------------
        '
        Dim retPwd As String = ""
        Dim frm As New dlgChgPwd

        Try
            retPwd = frm.PromptToEnterPassword()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            frm = Nothing
        End Try

        Return retPwd

    End Function

#End Region

End Class
