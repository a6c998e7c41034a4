''' <summary>
''' Stores and retrieves per-user preferences in a Windows INI file through the Win32
''' private-profile calls, and finds or creates that file at startup. InitializePrefsFile chooses a
''' folder under the documents folder, or on the removable drive the program runs from. It moves an
''' older versioned prefs folder across when one exists, and sets the shared _prefsFilePath that
''' every read and write depends on. Every typed preference funnels through UserPrefRead and
''' UserPrefSave into ReadSetting and SaveSetting, storing booleans as "1"/"0", colors as signed
''' ARGB integers and lists as pipe-delimited text. While _prefsFilePath is empty, reads return ""
''' and writes do nothing, so getters fall back to their defaults.
''' </summary>
Friend NotInheritable Class gPrefs
    ' Used for calls to read from ini file
    Private Const MAX_NSIZE As Integer = 32767
    Private Const EQDELIM As String = "="

    ''' <summary>
    ''' INI section for the general preferences below; per-table settings use the table name as the
    ''' section, and saved filters use "UserFilters".
    ''' </summary>
    Private Shared _sectionKey As String = "UserPrefs"
    ''' <summary>
    ''' Form background fallback taken from gApp; PrefFormBackColorByTable also treats a stored
    ''' color equal to it as having no per-table override.
    ''' </summary>
    Friend Shared _defaultBackcolor As Color = gApp.AppDefaultBackcolor
    ''' <summary>
    ''' Used by PrefViewBackColor whenever no numeric value is stored.
    ''' </summary>
    Friend Shared _defaultViewBackcolor As Color = Color.FromArgb(-2105377)
    ''' <summary>
    ''' Used by PrefGridSelectionColor whenever no numeric value is stored.
    ''' </summary>
    Friend Shared _defaultGridSelColor As Color = Color.Yellow
    ''' <summary>
    ''' Used by PrefRequiredFieldBackColor whenever no numeric value is stored.
    ''' </summary>
    Friend Shared _defaultReqFldColor As Color = Color.Aqua
    ''' <summary>
    ''' Full path of the INI file; while it is empty, ReadSetting returns "" and SaveSetting and
    ''' DeleteSetting write nothing.
    ''' </summary>
    Private Shared _prefsFilePath As String = ""

    ''' <summary>
    ''' Computes _prefsFilePath from the folder rules below, so preferences can only be read or
    ''' saved after this runs or after the PrefsFilePath setter is used. It also sets
    ''' gFiles.UserFolder and gLogs.LogFilePath, placing the log beside the prefs file with the same
    ''' Windows user name as its base name.
    ''' </summary>
    Friend Shared Sub InitializePrefsFile()
        Dim strPrefName As String = Environment.UserName
        Dim strAppEXEPath As String = My.Application.Info.DirectoryPath
        Dim strPathToUse As String = gFiles.MyDocumentsFolder

        Try
            ' Add Application title as sub-folder
            _prefsFilePath = ""
            ' _prefsFilePath is emptied before any path work, so a failure before the final path
            ' is built leaves reads and writes disabled; the default folder is AppTitleCustom
            ' under the documents folder.
            strPathToUse = strPathToUse & gApp.AppTitleCustom & "\"

            ' If app is run from a flash drive (removeable media), 
            ' we need to use the app title on this folder so it doesn't 
            ' overwrite some other app's files!
            If gFiles.IsDriveRemoveable(strAppEXEPath) Then
                ' The first three characters of the executable folder give the drive root, such as
                ' E:\ on a lettered path; the documents-based path is then discarded entirely.
                Dim strRDrive As String = strAppEXEPath.Substring(0, 3)
                strPathToUse = strRDrive & gFiles.RemoveableDriveFolder & gApp.AppTitleCustom & "\"
            End If

            If Not IO.Directory.Exists(strPathToUse) Then
                ' CreateDirectory also builds any missing parent folders, so a nested
                ' removable-drive folder is made in one call.
                IO.Directory.CreateDirectory(strPathToUse)
            End If

            gFiles.UserFolder = strPathToUse
            ' For a Windows user name of <user>, the log becomes <user>.txt and the prefs file
            ' <user>.ini in the same folder.
            gLogs.LogFilePath = strPathToUse & strPrefName & ".txt"

            _prefsFilePath = strPathToUse & strPrefName & ".ini"

            ' If there isn't a user pref file, check the upper-level folder for
            ' the version for more than one old version.  We are looking for an older
            ' pref file that should be in the "OLD" folder (thus the "OLD" version is left alone)!
            If Not IO.File.Exists(_prefsFilePath) Then
                ' Versioned folder name, for example an AppTitleCustom of "Notes" with major
                ' version 3 gives "Notes v3\".
                Dim strPrefFilePath As String = gApp.AppTitleCustom & " v" & _
                    My.Application.Info.Version.Major.ToString & "\"

                ' Migration is skipped when the current path already runs through that versioned
                ' folder (compared case-insensitively), because old and new locations would
                ' coincide.
                If Not _prefsFilePath.ToLower.Contains(strPrefFilePath.ToLower) Then
                    Dim strUpperFolderPath As String = gFiles.MyDocumentsFolder & strPrefFilePath
                    ' don't do this if we have already changed the path to use of the App uses something else instead of MyDocs.

                    If IO.Directory.Exists(strUpperFolderPath) Then
                        ' Got an older version pref file - get the newest past version one here if we can!
                        ' ********************************************************************************
                        Dim strOldPrefsFilePath As String = strUpperFolderPath & strPrefName & ".ini"

                        If IO.File.Exists(strOldPrefsFilePath) Then
                            ' Copies only when the paths differ ignoring case; the copy overwrites
                            ' anything already at the new path.
                            If strOldPrefsFilePath.ToLower <> _prefsFilePath.ToLower Then
                                IO.File.Copy(strOldPrefsFilePath, _prefsFilePath, True)

                                ' transfer any text files (user logs) here too
                                Dim fileEntries As String() = IO.Directory.GetFiles(strUpperFolderPath, "*.txt")
                                If fileEntries IsNot Nothing Then
                                    ' Each .txt file in the old folder is copied by file name into
                                    ' the new folder, replacing any same-named file there.
                                    For Each sFile As String In fileEntries
                                        strOldPrefsFilePath = IO.Path.GetFileName(sFile)
                                        IO.File.Copy(sFile, strPathToUse & strOldPrefsFilePath, True)
                                    Next
                                    fileEntries = Nothing
                                End If

                                ' Delete this folder and its contents
                                If IO.File.Exists(_prefsFilePath) Then
                                    ' The old folder is removed only after the prefs file is
                                    ' confirmed at its new path; a failed copy throws before
                                    ' reaching here and leaves the old folder intact.
                                    gFiles.DeleteDirectoryContents(strUpperFolderPath)
                                    gFiles.DeleteFolder(strUpperFolderPath)
                                End If
                            End If
                        End If
                    End If
                End If
            End If

            ' Writing any key makes the profile API create the file, so the file exists from the
            ' first run; the value is the short date and short time.
            If Not IO.File.Exists(_prefsFilePath) Then
                ' make one - entry will be cleaned up automatically - no need to delete it
                UserPrefSave(_sectionKey, "Created", Date.Today.ToShortDateString & " " & _
                    Date.Now.ToShortTimeString)
            End If
        Catch ex As Exception
            ' Folder creation, copy and delete errors are all logged and swallowed, so
            ' _prefsFilePath may be empty, or may name a file that was never created, after a
            ' failure.
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Lets callers point the class at a different INI file; a non-empty path has its folder
    ''' created, while "" disables all reads and writes.
    ''' </summary>
    Public Shared Property PrefsFilePath() As String
        Get
            Return _prefsFilePath
        End Get
        Set(ByVal value As String)
            _prefsFilePath = value
            If _prefsFilePath.Length > 0 Then
                ' GetDirectoryName strips the file name, so only the containing folder is made;
                ' the file itself appears on the first save.
                Dim strPathToUse As String = IO.Path.GetDirectoryName(_prefsFilePath)
                strPathToUse = mData.CheckSeparator(strPathToUse)
                If Not IO.Directory.Exists(strPathToUse) Then
                    IO.Directory.CreateDirectory(strPathToUse)
                End If
            End If
        End Set
    End Property

    ''' <summary>
    ''' Afterwards every getter returns its default and saves are ignored until the path is set
    ''' again.
    ''' </summary>
    Friend Shared Sub ClearPrefsFilePath()
        On Error Resume Next
        _prefsFilePath = ""
    End Sub

    ''' <summary>
    ''' Returns "" when the key is missing, the prefs path is unset or the read fails.
    ''' </summary>
    Friend Shared Function UserPrefRead(ByVal sectionKey As String, ByVal settingKey As String, Optional ByVal decryptValue As Boolean = False) As String
        Return ReadSetting(sectionKey, settingKey, decryptValue)
    End Function

    ''' <summary>
    ''' The Boolean from SaveSetting is dropped, so callers of this wrapper cannot see whether the
    ''' write succeeded.
    ''' </summary>
    Friend Shared Sub UserPrefSave(ByVal sectionKey As String, ByVal settingKey As String, ByVal setting As String, Optional ByVal encryptValue As Boolean = False)
        SaveSetting(sectionKey, settingKey, setting, encryptValue)
    End Sub

    Friend Shared Sub UserPrefDelete(ByVal sectionKey As String, ByVal settingKey As String)
        DeleteSetting(sectionKey, settingKey)
    End Sub

    Friend Shared Sub ShowPreferences(Optional ByVal showBackup As Boolean = False)
        gDialogs.ShowPreferences(showBackup)
    End Sub

    ''' <summary>
    ''' Decryption is attempted only when decryptValue is set and text was found; UnencryptText
    ''' returns text that does not fit the scrambled pattern as it was stored.
    ''' </summary>
    Friend Shared Function ReadSetting(ByVal section As String, _
                                ByVal keyValue As String, Optional ByVal decryptValue As Boolean = False) As String
        Dim sResult As String = ""
        Try
            If _prefsFilePath.Length > 0 Then
                sResult = ReadConfigFile(_prefsFilePath, section, keyValue)
            End If
            If sResult.Length > 0 And decryptValue Then
                sResult = UnencryptText(sResult)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return sResult
    End Function

    Private Shared Function ReadConfigFile(ByVal configFilePath As String, _
                                ByVal section As String, ByVal keyValue As String) As String
        ' Buffer pre-filled with MAX_NSIZE spaces for the API to write into; longer stored values
        ' come back cut to fit.
        Dim reply As String = Space(MAX_NSIZE)

        Try
            Dim positionOfEqual As Integer
            'Read the value from the ini file
            Dim strDefault As String = ""
            ' The return value is the count of characters copied into reply, so cutting the buffer
            ' to that count drops the padding; a missing key copies the empty default and yields
            ' "".
            positionOfEqual = GetPrivateProfileString(section, keyValue, strDefault, reply, _
                        reply.Length, configFilePath)
            reply = reply.Substring(0, positionOfEqual)

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            reply = ""
        End Try

        Return reply
    End Function

    ''' <summary>
    ''' Returns True only when a path is set and WriteConfigFile succeeds; with encryptValue the
    ''' text is scrambled first unless IsEncrypted already accepts it.
    ''' </summary>
    Friend Shared Function SaveSetting(ByVal section As String, ByVal keyValue As String, _
        ByVal valueToSave As String, Optional ByVal encryptValue As Boolean = False) As Boolean
        Dim reply As Boolean = False
        Try
            If _prefsFilePath.Length > 0 Then
                'Write the setting to an ini file called prefsFile
                If encryptValue Then
                    valueToSave = EncryptText(valueToSave)
                End If
                reply = WriteConfigFile(_prefsFilePath, section, keyValue, valueToSave)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return reply
    End Function

    ''' <summary>
    ''' A zero result from the API shows a modal message box naming the file and returns False; an
    ''' exception is only logged and also returns False.
    ''' </summary>
    Private Shared Function WriteConfigFile(ByVal configFilePath As String, ByVal section As String, _
            ByVal keyValue As String, ByVal valueToSave As String) As Boolean
        Dim reply As Boolean = True

        Try
            Dim returnValue As Integer = WritePrivateProfileString(section, keyValue, valueToSave, configFilePath)
            If returnValue = 0 Then
                MessageBox.Show("An error occurred trying to write to the configuration file called '" & configFilePath & _
                    "'.", "Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                reply = False
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            reply = False
        End Try

        Return reply
    End Function

    ''' <summary>
    ''' Removal relies on passing Nothing as the value, which the Win32 write call treats as a
    ''' request to delete the key; encryption is not requested, so Nothing reaches WriteConfigFile
    ''' unchanged.
    ''' </summary>
    Friend Shared Sub DeleteSetting(ByVal section As String, _
        ByVal keyValue As String)
        Try
            If _prefsFilePath.Length > 0 Then
                'Delete specified key of prefsFile - null indicates to just delete  
                SaveSetting(section, keyValue, Nothing)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Filters live in the UserFilters section keyed by table name; "" means no saved filter.
    ''' </summary>
    Friend Shared Function UserFilterByTable(ByVal tableName As String) As String
        Return UserPrefRead("UserFilters", tableName)
    End Function

    Friend Shared Sub UserFilterClearByTable(ByVal tableName As String)
        ' Clearing writes an empty value instead of deleting the key, so the key stays in the file
        ' but reads back as "".
        UserPrefSave("UserFilters", tableName, "")
    End Sub

    ''' <summary>
    ''' fldNames, fldTypes and fldVisible are parallel pipe-delimited lists read by the same index,
    ''' so the types and visibility lists need at least as many entries as the names. Returns True
    ''' when the filter text differs from the one read at the start.
    ''' </summary>
    Friend Shared Function SetUserFilter(ByVal tableName As String, _
                                         ByVal fldNames As String, _
                                         ByVal fldTypes As String, _
                                         ByVal fldVisible As String, _
                                         ByVal filterFields As String) As Boolean
        Dim changesMade As Boolean = False
        Dim origUserFilter As String = UserPrefRead("UserFilters", tableName)
        Dim databaseType As String = mData.CurrentDatabaseType
        Dim userFilter As String = origUserFilter
        Dim filterFldNames As String = ""
        Dim filterFldTypes As String = ""
        Dim fldNm() As String = fldNames.Split("|"c)
        Dim fldTp() As String = fldTypes.Split("|"c)
        Dim fldVsb() As String = fldVisible.Split("|"c)
        ' Wrapped in pipes so membership tests match whole names only: "|ID|" finds ID but not
        ' UserID.
        Dim sysFieldList As String = "|" & mData.SystemFields & "|"
        Dim filterFields_string() As String = Nothing
        Dim n As Integer = 0

        Try
            If filterFields.Length > 0 Then
                filterFields_string = filterFields.Split("|"c)
            Else
                ' A one-element array holding "" keeps the Contains test usable when no filter
                ' fields are passed; it then matches only an empty field name.
                filterFields_string = New String() {""}
            End If

            ' IsActive is taken out of the system list so it stays available for filtering while
            ' the other system fields are excluded.
            sysFieldList = sysFieldList.Replace("IsActive|", "")

            For n = 0 To fldNm.GetUpperBound(0)
                ' A field is a candidate if its visibility entry is non-empty or it is already
                ' named in filterFields. It is then dropped if it is a system field, ends in
                ' _KeyID, or is an image or memo field. For example, visible names
                ' "Name|Photo|Cust_KeyID", with Photo typed as image, leave just "Name".
                If (fldVsb(n).Length > 0) Or filterFields_string.Contains(fldNm(n)) Then
                    If sysFieldList.Contains("|" & fldNm(n) & "|") = False Then
                        If fldNm(n).EndsWith("_KeyID") = False Then
                            Select Case fldTp(n)
                                Case mData.FLDTYPE_IMAGE, mData.FLDTYPE_MEMO
                                    ' Don't allow any images or memo fields in user filters
                                Case Else
                                    ' On SQLite databases date fields are left out too; on any
                                    ' other database every remaining type is kept.
                                    If databaseType = mData.FileTypeSQLite Then
                                        If fldTp(n) <> mData.FLDTYPE_DATE Then
                                            ' SQLite chokes on dates without squigglies
                                            ' so we just can't filter on dates for now
                                            filterFldNames &= fldNm(n) & "|"
                                            filterFldTypes &= fldTp(n) & "|"
                                        End If
                                    Else
                                        filterFldNames &= fldNm(n) & "|"
                                        filterFldTypes &= fldTp(n) & "|"
                                    End If
                            End Select
                        End If
                    End If
                End If
            Next

            ' Each kept entry was appended with a trailing pipe, so "Name|City|" trims to
            ' "Name|City".
            filterFldNames = filterFldNames.TrimEnd("|"c)
            filterFldTypes = filterFldTypes.TrimEnd("|"c)

            ' userFilter goes in as the current filter; it is written only when the dialog returns
            ' True and the text has actually changed, avoiding needless writes.
            If mData.ShowFiltersDialog(userFilter, filterFldNames, filterFldTypes, False) Then
                If userFilter <> origUserFilter Then
                    UserPrefSave("UserFilters", tableName, userFilter)
                End If
            End If
            ' Compares the filter after the dialog call with the original, regardless of the
            ' dialog's result.
            changesMade = (userFilter <> origUserFilter)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            fldNm = Nothing
            fldTp = Nothing
            fldVsb = Nothing
            filterFields_string = Nothing
        End Try

        Return changesMade
    End Function

    Friend Shared ReadOnly Property DefaultFormBackColor() As Color
        Get
            Return _defaultBackcolor
        End Get
    End Property

    Friend Shared ReadOnly Property DefaultViewBackColor() As Color
        Get
            Return _defaultViewBackcolor
        End Get
    End Property

    Friend Shared Property PrefBatchAddHideFields() As Boolean
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefBatchAddHideFields")
            ' An absent value reads as True; any stored text other than "1" reads as False.
            If strPref.Length = 0 Then strPref = "1"
            Return (strPref = "1")
        End Get
        Set(ByVal value As Boolean)
            Dim strValue As String = "0"
            If value = True Then strValue = "1"
            UserPrefSave(_sectionKey, "PrefBatchAddHideFields", strValue)
        End Set
    End Property

    Friend Shared Property PrefPrintSelections() As Boolean
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefPrintSelections")
            ' There is no default here: an absent value reads as False.
            Return (strPref = "1")
        End Get
        Set(ByVal value As Boolean)
            Dim strValue As String = "0"
            If value = True Then strValue = "1"
            UserPrefSave(_sectionKey, "PrefPrintSelections", strValue)
        End Set
    End Property

    Friend Shared Property PrefPromptOnBatchEdit() As Boolean
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefPromptOnBatchEdit")
            ' An absent value reads as False, the same as a stored "0".
            If strPref.Length = 0 Then strPref = "0'"
            Return strPref = "1"
        End Get
        Set(ByVal Value As Boolean)
            Dim strValue As String = "0"
            If Value Then strValue = "1"
            UserPrefSave(_sectionKey, "PrefPromptOnBatchEdit", strValue)
        End Set
    End Property

    Friend Shared Property PrefBatchEditFormColor() As Color
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefBatchEditFormColor")
            Dim useDefault As Boolean = False
            If strPref.Length = 0 Then
                useDefault = True
            Else
                If Not IsNumeric(strPref) Then useDefault = True
            End If
            ' Falls back to the current PrefFormBackColor rather than a fixed color, so an unset
            ' batch-edit color follows the user's form color.
            If useDefault Then strPref = PrefFormBackColor.ToArgb.ToString
            ' Colors are stored as the signed 32-bit ARGB integer in text; for example
            ' Color.Yellow is saved as -256, and FromArgb rebuilds it with full alpha.
            Return Color.FromArgb(CType(strPref, Integer))
        End Get
        Set(ByVal Value As Color)
            Dim intColor As Integer = Value.ToArgb
            UserPrefSave(_sectionKey, "PrefBatchEditFormColor", intColor.ToString)
        End Set
    End Property

    Friend Shared Property PrefDisplaySetting() As String
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefDisplaySetting")
            If strPref.Length = 0 Then
                strPref = "100%"
            End If
            Return strPref
        End Get
        Set(ByVal value As String)
            ' Empty text is never stored: both the getter and the setter substitute "100%".
            If value.Length = 0 Then value = "100%"
            UserPrefSave(_sectionKey, "PrefDisplaySetting", value)
        End Set
    End Property

    Friend Shared Property PrefProgBarLocation() As String
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefProgBarLocation")
            If strPref.Length = 0 Then strPref = "Bottom Right"
            Return strPref
        End Get
        Set(ByVal value As String)
            ' Empty text is replaced with "Bottom Right" both when saving and when reading.
            If value.Length = 0 Then value = "Bottom Right"
            UserPrefSave(_sectionKey, "PrefProgBarLocation", value)
        End Set
    End Property

    Friend Shared Property PrefFormBackColor() As Color
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefFormBackColor")
            Dim useDefault As Boolean = False
            If strPref.Length = 0 Then
                useDefault = True
            Else
                ' Non-numeric text is ignored in favour of the default color, so the conversion
                ' below only sees numeric text.
                If Not IsNumeric(strPref) Then useDefault = True
            End If
            If useDefault Then strPref = _defaultBackcolor.ToArgb.ToString
            Return Color.FromArgb(CType(strPref, Integer))
        End Get
        Set(ByVal value As Color)
            Dim intColor As Integer = value.ToArgb
            UserPrefSave(_sectionKey, "PrefFormBackColor", intColor.ToString)
        End Set
    End Property

    ''' <summary>
    ''' The per-table color sits in a section named after the table. A missing, non-numeric or
    ''' default-equal value all fall through to the global PrefFormBackColor, so a table color equal
    ''' to _defaultBackcolor behaves as no override.
    ''' </summary>
    Friend Shared Function PrefFormBackColorByTable(ByVal tableName As String) As Color
        Dim intColor As Color = _defaultBackcolor

        Try
            Dim strPref As String = UserPrefRead(tableName, "CustomFormBackColor")
            If strPref.Length > 0 AndAlso IsNumeric(strPref) Then intColor = Color.FromArgb(CType(strPref, Integer))

            If intColor = _defaultBackcolor Then
                intColor = PrefFormBackColor()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return intColor
    End Function

    Friend Shared Sub PrefFormBackColorByTableSave(ByVal tableName As String, ByVal curColor As String)
        ' curColor must be the ARGB integer as text for PrefFormBackColorByTable to use it;
        ' non-numeric text is ignored when read.
        UserPrefSave(tableName, "CustomFormBackColor", curColor)
    End Sub

    Friend Shared Property PrefViewBackColor() As Color
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefViewBackColor")
            Dim useDefault As Boolean = False
            If strPref.Length = 0 Then
                useDefault = True
            Else
                If Not IsNumeric(strPref) Then useDefault = True
            End If
            ' Same fallback rule as the other colors, using _defaultViewBackcolor.
            If useDefault Then strPref = _defaultViewBackcolor.ToArgb.ToString
            Return Color.FromArgb(CType(strPref, Integer))
        End Get
        Set(ByVal value As Color)
            Dim intColor As Integer = value.ToArgb
            UserPrefSave(_sectionKey, "PrefViewBackColor", intColor.ToString)
        End Set
    End Property

    Friend Shared ReadOnly Property DefaultGridSelectionColor() As Color
        Get
            Return _defaultGridSelColor
        End Get
    End Property

    Friend Shared Property PrefGridSelectionColor() As Color
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefGridSelectionColor")
            Dim useDefault As Boolean = False
            If strPref.Length = 0 Then
                useDefault = True
            Else
                If Not IsNumeric(strPref) Then useDefault = True
            End If
            ' Same fallback rule, using _defaultGridSelColor.
            If useDefault Then strPref = _defaultGridSelColor.ToArgb.ToString
            Return Color.FromArgb(CType(strPref, Integer))
        End Get
        Set(ByVal value As Color)
            Dim intColor As Integer = value.ToArgb
            UserPrefSave(_sectionKey, "PrefGridSelectionColor", intColor.ToString)
        End Set
    End Property

    Friend Shared Property PrefShowFieldColors() As Boolean
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefShowFieldColors")
            ' An absent value reads as True, so field colors are on until the user turns them off.
            If strPref.Length = 0 Then strPref = "1"
            Return strPref = "1"
        End Get
        Set(ByVal value As Boolean)
            Dim strValue As String = "0"
            If value = True Then strValue = "1"
            UserPrefSave(_sectionKey, "PrefShowFieldColors", strValue)
        End Set
    End Property

    Friend Shared Property PrefRequiredFieldsBold() As Boolean
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefRequiredFieldsBold")
            If strPref.Length = 0 Then strPref = "1"
            Return strPref = "1"
        End Get
        Set(ByVal value As Boolean)
            Dim strValue As String = "0"
            If value = True Then strValue = "1"
            UserPrefSave(_sectionKey, "PrefRequiredFieldsBold", strValue)
        End Set
    End Property

    Friend Shared Property PrefRequiredFieldBackColor() As Color
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefRequiredFieldBackColor")
            Dim useDefault As Boolean = False
            If strPref.Length = 0 Then
                useDefault = True
            Else
                If Not IsNumeric(strPref) Then useDefault = True
            End If
            ' Same fallback rule, using _defaultReqFldColor.
            If useDefault Then strPref = _defaultReqFldColor.ToArgb.ToString
            Return Color.FromArgb(CType(strPref, Integer))
        End Get
        Set(ByVal value As Color)
            Dim intColor As Integer = value.ToArgb
            UserPrefSave(_sectionKey, "PrefRequiredFieldBackColor", intColor.ToString)
        End Set
    End Property

    Friend Shared Property PrefChartUseRandomColors() As Boolean
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefChartUseRandomColors")
            If strPref.Length = 0 Then strPref = "1"
            Return strPref = "1"
        End Get
        Set(ByVal value As Boolean)
            Dim strValue As String = "0"
            If value = True Then strValue = "1"
            UserPrefSave(_sectionKey, "PrefChartUseRandomColors", strValue)
        End Set
    End Property

    Friend Shared Property PrefDatabaseList() As ArrayList
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefDatabaseList")
            Dim listItems As New ArrayList

            ' Stored as one pipe-delimited string; empty items are dropped, so "a||b" reads back
            ' as two entries in their original order.
            If strPref.Length > 0 Then
                Dim listData() As String = strPref.Split("|"c)

                For Each item As String In listData
                    If item.Length > 0 Then
                        listItems.Add(item)
                    End If
                Next
                listData = Nothing
            End If

            Return listItems
        End Get
        Set(ByVal value As ArrayList)
            Dim strListString As String = ""

            ' Empty strings are skipped, and an entry containing a pipe would read back as several
            ' entries; an empty list saves "" and reads back as an empty list.
            If value.Count > 0 Then
                For Each item As String In value
                    If item.Length > 0 Then
                        strListString &= item & "|"
                    End If
                Next
            End If

            strListString = strListString.TrimEnd("|"c)
            UserPrefSave(_sectionKey, "PrefDatabaseList", strListString)
        End Set
    End Property

    Friend Shared Property PrefImageResize() As String
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefImageResize")
            ' Kept as text with no validation; "480" is returned when nothing is stored.
            If strPref.Length = 0 Then strPref = "480"
            Return strPref
        End Get
        Set(ByVal value As String)
            UserPrefSave(_sectionKey, "PrefImageResize", value)
        End Set
    End Property

    Friend Shared Property PrefCheckAttachFileSize() As Boolean
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefCheckAttachFileSize")
            If strPref.Length = 0 Then strPref = "1"
            Return strPref = "1"
        End Get
        Set(ByVal value As Boolean)
            Dim strValue As String = "0"
            If value = True Then strValue = "1"
            UserPrefSave(_sectionKey, "PrefCheckAttachFileSize", strValue)
        End Set
    End Property

    Friend Shared Property PrefAttachmentSize() As Long
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefAttachmentSize")
            If strPref.Length = 0 Then strPref = "40"
            ' Empty or non-numeric text gives 40; CLng rounds, so "12.6" becomes 13.
            If Not IsNumeric(strPref) Then strPref = "40"
            Return CLng(strPref)
        End Get
        Set(ByVal value As Long)
            UserPrefSave(_sectionKey, "PrefAttachmentSize", value.ToString)
        End Set
    End Property

    Friend Shared Property PrefCopyStatistics() As Boolean
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefCopyStatistics")
            If strPref.Length = 0 Then strPref = "1"
            Return strPref = "1"
        End Get
        Set(ByVal value As Boolean)
            Dim strValue As String = "0"
            If value = True Then strValue = "1"
            UserPrefSave(_sectionKey, "PrefCopyStatistics", strValue)
        End Set
    End Property

    Friend Shared Property PrefMinimizeQuickViewGrid() As Boolean
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefMinimizeQuickViewGrid")
            ' An absent value reads as False.
            If strPref.Length = 0 Then strPref = "0"
            Return strPref = "1"
        End Get
        Set(ByVal value As Boolean)
            Dim strValue As String = "0"
            If value = True Then strValue = "1"
            UserPrefSave(_sectionKey, "PrefMinimizeQuickViewGrid", strValue)
        End Set
    End Property

    Friend Shared Property PrefOutlookDocumentOpt() As String
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefOutlookDocumentOpt")
            ' Returned as text; "0" when nothing is stored.
            If strPref.Length = 0 Then strPref = "0"
            Return strPref
        End Get
        Set(ByVal value As String)
            UserPrefSave(_sectionKey, "PrefOutlookDocumentOpt", value)
        End Set
    End Property

    Friend Shared Property PrefOutlookDocumentsize() As Long
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefOutlookDocumentsize")
            If strPref.Length = 0 Then strPref = "5"
            ' An absent value gives 5 and a stored "0" is raised to 1.
            If strPref = "0" Then strPref = "1"
            Return CLng(strPref)
        End Get
        Set(ByVal value As Long)
            ' Zero or negative values are not written, leaving the previous stored value in place.
            If value > 0 Then UserPrefSave(_sectionKey, "PrefOutlookDocumentsize", value.ToString)
        End Set
    End Property

    Friend Shared Property PrefMailboxAutoClear() As Boolean
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefMailboxAutoClear")
            ' An absent value reads as False.
            Return strPref = "1"
        End Get
        Set(ByVal value As Boolean)
            Dim strValue As String = "0"
            If value = True Then strValue = "1"
            UserPrefSave(_sectionKey, "PrefMailboxAutoClear", strValue)
        End Set
    End Property

    Friend Shared Property PrefImageFeaturesEnabled() As Boolean
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefImageFeaturesEnabled")
            Return strPref = "1"
        End Get
        Set(ByVal value As Boolean)
            Dim strValue As String = "0"
            If value = True Then strValue = "1"
            UserPrefSave(_sectionKey, "PrefImageFeaturesEnabled", strValue)
        End Set
    End Property

    Friend Shared Property PrefLastOpenWindow() As String
        Get
            ' Returns "" when nothing has been saved; there is no default.
            Return UserPrefRead(_sectionKey, "PrefLastOpenWindow")
        End Get
        Set(ByVal value As String)
            UserPrefSave(_sectionKey, "PrefLastOpenWindow", value)
        End Set
    End Property

    Friend Shared Property PrefDefaultOpenWindow() As String
        Get
            Return UserPrefRead(_sectionKey, "PrefDefaultOpenWindow")
        End Get
        Set(ByVal value As String)
            UserPrefSave(_sectionKey, "PrefDefaultOpenWindow", value)
        End Set
    End Property

    Friend Shared Property PrefOpenAsWorksheets() As String
        Get
            Return UserPrefRead(_sectionKey, "PrefOpenAsWorksheets")
        End Get
        Set(ByVal value As String)
            UserPrefSave(_sectionKey, "PrefOpenAsWorksheets", value)
        End Set
    End Property

    Friend Shared Property PrefDisplayParentOnTab() As String
        Get
            ' Holds the pipe-delimited table names that PrefDisplayParentOnTabByTable searches.
            Return UserPrefRead(_sectionKey, "PrefDisplayParentOnTab")
        End Get
        Set(ByVal value As String)
            UserPrefSave(_sectionKey, "PrefDisplayParentOnTab", value)
        End Set
    End Property

    Friend Shared Function PrefDisplayParentOnTabByTable(ByVal tableName As String) As Boolean
        Dim reply As Boolean = False
        Dim tableList As String = PrefDisplayParentOnTab

        Try
            If tableList.Length > 0 Then
                ' Wrapping in pipes makes only whole table names match: with "Orders|Items",
                ' "Orders" matches but "Order" does not; the comparison is case-sensitive.
                tableList = "|" & tableList & "|"
                reply = tableList.Contains("|" & tableName & "|")
            End If
        Catch ex As Exception
            reply = False
        End Try

        Return reply
    End Function

    Friend Shared Function PrefPageTabLocation(ByVal tableName As String) As String
        ' Stored in the table's own section, with "bottom" returned when nothing is saved.
        Dim strPref As String = UserPrefRead(tableName, "PrefPageTabLocation")
        If strPref.Length = 0 Then strPref = "bottom"
        Return strPref
    End Function

    Friend Shared Sub PrefPageTabLocationSave(ByVal tableName As String, ByVal tabLocation As String)
        ' Empty locations are not written, so the previous value remains.
        If tabLocation.Length > 0 Then UserPrefSave(tableName, "PrefPageTabLocation", tabLocation)
    End Sub

    Friend Shared Property MSOutlookSupported() As Boolean
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "MSOutlookSupported")
            Return strPref = "1"
        End Get
        Set(ByVal value As Boolean)
            Dim strValue As String = "0"
            If value = True Then strValue = "1"
            UserPrefSave(_sectionKey, "MSOutlookSupported", strValue)
        End Set
    End Property

    Friend Shared Property PrefRTFBackupEnable() As Boolean
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefRTFBackupEnable")
            If strPref.Length = 0 Then strPref = "1"
            Return strPref = "1"
        End Get
        Set(ByVal value As Boolean)
            Dim strValue As String = "0"
            If value = True Then strValue = "1"
            UserPrefSave(_sectionKey, "PrefRTFBackupEnable", strValue)
        End Set
    End Property

    Friend Shared Property PrefRTFBackupClear() As Boolean
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefRTFBackupClear")
            If strPref.Length = 0 Then strPref = "0"
            Return strPref = "1"
        End Get
        Set(ByVal value As Boolean)
            Dim strValue As String = "0"
            If value = True Then strValue = "1"
            UserPrefSave(_sectionKey, "PrefRTFBackupClear", strValue)
        End Set
    End Property

    Friend Shared Property PrefRTFBackupMinutes() As Integer
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefRTFBackupMinutes")
            ' An absent value gives 5.
            If strPref.Length = 0 Then strPref = "5"
            Return CInt(strPref)
        End Get
        Set(ByVal value As Integer)
            UserPrefSave(_sectionKey, "PrefRTFBackupMinutes", value.ToString)
        End Set
    End Property

    Friend Shared ReadOnly Property PrefRTFBackupFolder() As String
        Get
            ' The RTFBackups folder under gFiles.UserFolderPath() is created on demand each time
            ' this is read.
            Dim strFolderPath As String = gFiles.UserFolderPath() & "RTFBackups\"

            If Not IO.Directory.Exists(strFolderPath) Then
                IO.Directory.CreateDirectory(strFolderPath)
            End If
            Return strFolderPath
        End Get
    End Property

    Friend Shared Property PrefSelectFirstEmptyField() As Boolean
        Get
            Dim strPref As String = UserPrefRead(_sectionKey, "PrefSelectFirstEmptyField")
            If strPref.Length = 0 Then strPref = "1"
            Return strPref = "1"
        End Get
        Set(ByVal value As Boolean)
            Dim strValue As String = "0"
            If value = True Then strValue = "1"
            UserPrefSave(_sectionKey, "PrefSelectFirstEmptyField", strValue)
        End Set
    End Property

    Friend Shared Property PrefFormStyle() As String
        Get
            Return UserPrefRead(_sectionKey, "PrefFormStyle")
        End Get
        Set(ByVal value As String)
            UserPrefSave(_sectionKey, "PrefFormStyle", value)
        End Set
    End Property

    ''' <summary>
    ''' Values that IsEncrypted already accepts are returned as they are, so encrypting twice gives
    ''' the same text; a plain all-digit value whose length is a multiple of 3, such as "123456", is
    ''' also stored unchanged. On error the input is returned and the error logged.
    ''' </summary>
    Friend Shared Function EncryptText(ByVal originalValue As String) As String
        Dim reply As String = originalValue

        Try
            If IsEncrypted(reply) = False Then
                reply = ScrambleText(reply)
            End If
        Catch ex As Exception
            reply = originalValue
            gLogs.WriteErrorLog("EncryptText:" & vbCrLf & ex.Message & vbCrLf & ex.ToString, "", False)
        End Try
        Return reply
    End Function

    ''' <summary>
    ''' Empty text and text failing IsEncrypted are returned as given; an error during unscrambling
    ''' also returns the input.
    ''' </summary>
    Friend Shared Function UnencryptText(ByVal originalValue As String) As String
        Dim reply As String = originalValue

        ' OK to call this anytime
        Try
            If reply.Length > 0 Then
                If IsEncrypted(reply) Then
                    reply = UnscrambleText(reply)
                End If
            End If
        Catch ex As Exception
            reply = originalValue
            gLogs.WriteErrorLog("UnencryptText:" & vbCrLf & ex.Message & vbCrLf & ex.ToString, "", False)
        End Try
        Return reply
    End Function

    ''' <summary>
    ''' True when the length is a multiple of 3 and every 3-character chunk passes IsNumeric. An
    ''' empty string passes because it has no chunks, while "12a" fails on its first chunk.
    ''' </summary>
    Friend Shared Function IsEncrypted(ByVal valueText As String) As Boolean
        Dim chunk As String = ""
        Dim reply As Boolean = True
        Dim t As Integer = 0
        Dim length As Integer = valueText.Length

        Try
            ' Verify encrypted text consists of three-digit numbers!
            If length Mod 3 = 0 Then
                For t = 1 To valueText.Length Step 3
                    chunk = Mid(valueText, t, 3)
                    If IsNumeric(chunk) = False Then
                        reply = False
                        Exit For
                    End If
                Next

            Else
                reply = False
            End If
        Catch ex As Exception
            reply = False
            gLogs.WriteErrorLog("IsEncrypted:" & vbCrLf & ex.Message & vbCrLf & ex.ToString, "", False)
        End Try
        Return reply
    End Function

    ''' <summary>
    ''' Each character becomes its Asc code padded to three digits, and the digits are joined, so
    ''' "AB" gives "065" and "066", joined as "065066".
    ''' </summary>
    Private Shared Function ScrambleText(ByVal valueText As String) As String
        Dim reply As String = ""
        Dim originalText As String = valueText
        Dim byteString As String = ""
        Dim newText As String = ""
        Dim charValue As Integer = 0
        Dim ndx As Integer = 0

        Try
            For ndx = 1 To valueText.Length
                byteString = Mid(valueText, ndx, 1)
                charValue = Asc(CChar(byteString))
                newText = charValue.ToString

                ' Make sure ASC code is 3 digits - this is the key to the one-to-one unscrambling
                If newText.Length = 1 Then newText = "0" & newText
                ' The padding keeps every code exactly three characters, so UnscrambleText can
                ' split on fixed 3-digit boundaries.
                If newText.Length = 2 Then newText = "0" & newText
                reply &= newText

            Next
            ' The whole digit string is reversed last, so "065066" is stored as "660560";
            ' UnscrambleText must reverse before splitting.
            reply = StrReverse(reply)
        Catch ex As Exception
            reply = originalText
            gLogs.WriteErrorLog("ScrambleText:" & vbCrLf & ex.Message & vbCrLf & ex.ToString, "", False)
        End Try
        Return reply
    End Function

    Private Shared Function UnscrambleText(ByVal valueText As String) As String
        Dim reply As String = ""
        Dim originalText As String = valueText
        Dim byteString As String = ""
        Dim newText As String = ""
        Dim charValue As Integer = 0
        Dim ndx As Integer = 0

        Try
            If valueText.Length > 2 Then
                ' Undoes the final reversal from ScrambleText: "660560" becomes "065066", read as
                ' 65 and 66, giving "AB". Input shorter than three characters returns "".
                valueText = StrReverse(valueText)
                For ndx = 1 To valueText.Length Step 3
                    byteString = Mid(valueText, ndx, 3)
                    charValue = CInt(byteString)

                    ' Groups of 256 or more are skipped and vanish from the result; a non-numeric
                    ' group makes CInt throw, and the original text is returned.
                    If charValue < 256 Then
                        newText = Chr(charValue)
                        reply &= newText
                    End If
                Next
            End If
        Catch ex As Exception
            reply = originalText
            gLogs.WriteErrorLog("UnscrambleText:" & vbCrLf & ex.Message & vbCrLf & ex.ToString, "", False)
        End Try
        Return reply
    End Function
End Class
