' Runs a per-user trial and licensing check kept under a subkey of HKEY_CURRENT_USER, and creates
' and checks the key codes that end a trial. ValidateLicense reads the entry named by the
' encrypted application name, decodes it with gPrefs.UnencryptText, and sorts it into four cases:
' the cancelled marker, a pipe-delimited date triple, the registered marker, or nothing yet. It
' creates or refreshes the triple with CreateUpdateDateKey and saves it with WriteRegistry. When a
' trial message results, PromptUserToEnterProductKey and AskUserForLicenseKey collect a key, check
' it with ValidateKeyCode, and store the registered marker. RegisterLicense drives this from the
' shared settings and keeps the outcome in the flags behind IsTrialVersion and IsExpiredVersion,
' while GenerateKeyCodes and GenerateKeyCodeByName build codes that embed the name's character
' codes, which is the property ValidateKeyCode tests.
Imports System.IO
Imports Microsoft.Win32

Friend NotInheritable Class gLicense
    ''' <summary>
    ''' Marker values compared with the decoded registry entry; the one written by
    ''' PromptUserToEnterProductKey marks a full license, and this constant is treated as a
    ''' permanent block.
    ''' </summary>
    Private Const _appRegistered As String = "{555601070321E3378V667342348751336}"
    ''' <summary>
    ''' A decoded entry equal to this value makes ValidateLicense return False and set the expired
    ''' flag.
    ''' </summary>
    Private Const _appCancelled As String = "{555601070321E3373V667342348751336}"

    Private Shared _myName As String = "gAppLicense."

    ''' <summary>
    ''' Subkey under HKEY_CURRENT_USER that RegisterLicense passes to every registry read and write;
    ''' it is Friend and not constant, so callers can point it elsewhere before validating.
    ''' </summary>
    Friend Shared _defaultPath As String = "Software\Northwind Apps\"
    ''' <summary>
    ''' Filled only when ValidateLicense runs with showMessages False, so the caller can show the
    ''' text itself.
    ''' </summary>
    Friend Shared LicenseResultsMessage As String = ""
    ''' <summary>
    ''' Reset to 0 on every ValidateLicense call and set only while a trial is still running.
    ''' </summary>
    Friend Shared TrialDaysRemaining As Integer = 0

    Private Shared _registrationChecked As Boolean = False
    Private Shared _registrationIsValid As Boolean = False

    ''' <summary>
    ''' When False, RegisterLicense skips the registry check and reports a full, unexpired license.
    ''' </summary>
    Friend Shared _licenseRequired As Boolean = True
    ''' <summary>
    ''' Both flags are passed ByRef into ValidateLicense by RegisterLicense. The trial flag reads
    ''' True until the first check runs.
    ''' </summary>
    Private Shared _isTrialVersion As Boolean = True
    Private Shared _isExpiredVersion As Boolean = False

    ''' <summary>
    ''' Trial length in days, used only when the trial triple is first created.
    ''' </summary>
    Private Shared _defaultLicenseDays As Integer = 30
    Private Shared _defaultProductMsg As String = ""

#Region " Validate License "
    '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

    '********************************************************
    'NOTES
    'This will prompt the customer to register a trial version for a certain number of days.
    '********************************************************

    ''' <summary>
    ''' Either: 1) Prompts the user to register a trial version, or 2) if not a trial version, just returns the value.
    ''' </summary>
    ''' <returns>True if prompt is successful, False if not.</returns>
    ''' <remarks></remarks>
    Friend Shared Function ValidateLicense(ByRef IsEvalVersion As Boolean, ByRef IsExpiredVersion As Boolean, _
                                  customAppName As String, numOfDays As Integer, productMsg As String, Optional ByVal showMessages As Boolean = True) As Boolean
        ' Starts True and becomes False only for the cancelled marker, a failed registry write or
        ' an exception. An expired trial still returns True, so callers must also read the ByRef
        ' flags.
        Dim ReturnValue As Boolean = True
        Dim ResultsMessage As String = ""
        ' The value name is the encrypted application name, so each application keeps its own
        ' entry under the same subkey.
        Dim regKey As String = gPrefs.EncryptText(customAppName)
        Dim RegistryChanged As Boolean = False
        Dim regValue As String = ""
        Dim appNameToUse As String = customAppName

        ' Check for a valid license
        IsEvalVersion = False
        ' All outputs are cleared first, so nothing from an earlier call carries over.
        IsExpiredVersion = False
        TrialDaysRemaining = 0
        LicenseResultsMessage = ""

        ' Drops the trailing version word for display only. For example, "Sales Manager v8.1"
        ' becomes "Sales Manager"; the registry key and the key validation still use the full
        ' customAppName.
        If appNameToUse.ToLower.Contains(" v7") Or appNameToUse.ToLower.Contains(" v8") Then
            appNameToUse = appNameToUse.Substring(0, appNameToUse.LastIndexOf(" ")).Trim
        End If

        Try
            '1. Read the registry
            regValue = ReadRegistry(_defaultPath, regKey)
            ' An empty result (no subkey, no value, or a read error with the default) skips
            ' decoding, so it reaches the trial-setup branch below.
            If regValue.Length > 0 Then
                regValue = gPrefs.UnencryptText(regValue)
            End If

            '2. Take action based on its value
            If regValue = _appCancelled Then
                ' Application permissions have been cancelled.
                ResultsMessage = "The license for " & appNameToUse & " has been cancelled... " & _
                        "you do not have permission to use this application at this time."
                ' Exit Try after this skips the write and the key prompt, so a cancelled license
                ' is never offered registration.
                If showMessages Then
                    MessageBox.Show(ResultsMessage, "Access Denied", MessageBoxButtons.OK, MessageBoxIcon.Information)
                End If
                ReturnValue = False
                IsExpiredVersion = True
                Exit Try

            ElseIf regValue.Length < 32 And regValue.Contains("|") = True Then
                ' The application version of "Basic" is being used as a Trial Version...
                ' Determine if the evaluation period has expired.
                Dim parts() As String = regValue.Split("|")
                ' Needs at least three fields: first-run day, last-seen day and expiry day, each a
                ' whole OLE Automation date number. With fewer fields no flag is set and the call
                ' returns True.
                If parts.GetUpperBound(0) > 1 Then
                    Dim x As Double = CDbl(parts(0))
                    Dim installDate As Double = CDbl(parts(1))
                    Dim expiredDate As Double = CDbl(parts(2))
                    Dim thisDay As Double = Date.Today.ToOADate
                    ' A today earlier than the stored last-seen day means the clock was set back,
                    ' which ends the trial. Example: triple 45000|45010|45030 and a clock set to
                    ' 45005 fails this test.
                    If thisDay >= installDate Then
                        ' The first-run field never changes, so on any later day the last-seen
                        ' field is moved to today. Example: 45000|45000|45030 on day 45010 becomes
                        ' 45000|45010|45030 with 20 days remaining.
                        If thisDay = expiredDate Then
                            ResultsMessage = "Today is the last evaluation day for " & appNameToUse & "."
                            IsEvalVersion = True
                        ElseIf thisDay < expiredDate Then
                            ' Return true if viewing, or not one day after installation.
                            If thisDay <> x Then
                                regValue = CreateUpdateDateKey(regValue, numOfDays)
                                RegistryChanged = True
                            End If
                            IsEvalVersion = True

                            ' Both values are midnight dates, so the difference is a whole number
                            ' of days.
                            Dim daysRemain As Integer = CInt(expiredDate - thisDay)
                            TrialDaysRemaining = daysRemain

                            ResultsMessage = "You have " & daysRemain.ToString & " days remaining for evaluating " & _
                                 appNameToUse & ". " & productMsg & Environment.NewLine & _
                                 "Or, if you've already purchased " & appNameToUse & ", " & _
                                 "you can enter the License Key displayed on your License Agreement."
                        Else
                            ' Expired...
                            IsExpiredVersion = True
                            ResultsMessage = "This evaluation version of " & appNameToUse & " has expired."
                        End If
                    Else
                        ' Expired...
                        ResultsMessage = "The evaluation period for " & appNameToUse & _
                                " has been cancelled as it appears the system date has been changed."
                        IsExpiredVersion = True
                    End If
                End If
                parts = Nothing

            ElseIf regValue = _appRegistered Then
                ' Application is registered... do nothing
                Exit Try

            ElseIf regValue = "" Then
                '3. Start setting up a trial version...
                regValue = CreateUpdateDateKey("", numOfDays)
                ' First run: a new triple starting today is written, and the full trial length is
                ' reported as remaining.
                RegistryChanged = True
                IsEvalVersion = True
                ResultsMessage = "You have " & numOfDays.ToString & " days remaining for evaluating " & _
                      appNameToUse & ". " & productMsg & Environment.NewLine & _
                      "Or, if you've already purchased " & appNameToUse & ", " & _
                      "you can enter the License Key displayed on your License Agreement."
                TrialDaysRemaining = numOfDays

            End If

            ' The registry is written only when a triple was created or refreshed, not on plain
            ' reads.
            If RegistryChanged = True Then
                If WriteRegistry(_defaultPath, regKey, regValue) = False Then
                    MessageBox.Show("ValidateLicense: Unable to register licensing information. " & productMsg, "Error")
                    ReturnValue = False
                End If
            End If

            ' Only the trial, last-day, expired and clock-changed outcomes reach here with a
            ' message; the registered and cancelled paths already left through Exit Try.
            If ResultsMessage.Length > 0 And showMessages Then
                ' The full customAppName is passed, because the key code must contain the
                ' character codes of that exact name.
                If PromptUserToEnterProductKey(_defaultPath, customAppName, _
                        ResultsMessage & " Do you have a license key to enter at this time?", regKey) Then
                    MessageBox.Show("You have successfully registered this product!", _
                            "Registration Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    ' A successful registration clears both flags, but the return value stays as
                    ' it was.
                    IsEvalVersion = False
                    IsExpiredVersion = False
                End If
            End If
        Catch exp As Exception
            ReturnValue = False
            gLogs.WriteErrorLog("ValidateLicense:" & vbCrLf & "(LIC: " & regKey & ")" & vbCrLf _
                                & exp.Message & vbCrLf & exp.ToString, showMessages)
        End Try
        ' With messages suppressed, the text is kept for the caller instead of being shown.
        If showMessages = False Then
            LicenseResultsMessage = ResultsMessage
        End If
        If IsEvalVersion = True Then
            ' A running trial clears gApp.LicenseExcludeTables.
            gApp.LicenseExcludeTables = ""
        End If
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Builds or refreshes the trial triple of OLE Automation day numbers. With no previous key it
    ''' returns today|today|today+numOfDays; for example, 30 days on day 45000 gives
    ''' "45000|45000|45030". With an existing key only the middle field is replaced by today. A key
    ''' with fewer than three fields gives "", and an exception returns lastKey unchanged.
    ''' </summary>
    Private Shared Function CreateUpdateDateKey(lastKey As String, numOfDays As Integer) As String
        'x|y|z [x = current date, y = install date, z = expired date]
        Dim currentDay As String = Date.Today.ToOADate.ToString
        Dim ReturnValue As String = ""

        Try
            If lastKey.Length = 0 Then
                '.. begin setting it up so value 3 has the expiration date
                Dim expireDay As String = DateAdd(DateInterval.Day, CDbl(numOfDays), Date.Today).ToOADate.ToString
                ReturnValue = currentDay & "|" & currentDay & "|" & expireDay
            Else
                Dim parts() As String = lastKey.Split("|")
                If parts.GetUpperBound(0) > 1 Then
                    parts(1) = currentDay
                    ReturnValue = String.Join("|", parts)
                End If
                parts = Nothing
            End If
        Catch exp As Exception
            ReturnValue = lastKey
            gLogs.WriteErrorLog("CreateUpdateDateKey:" & vbCrLf _
                                & exp.Message & vbCrLf & exp.ToString, True)
        End Try
        Return ReturnValue
    End Function
#End Region

#Region " Ask User For License Key "
    '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

    ''' <summary>
    ''' Asks the user for the license key which must match the company name they've provided.
    ''' </summary>
    ''' <returns>True if prompt is successful, False if not.</returns>
    ''' <remarks></remarks>
    Private Shared Function AskUserForLicenseKey(ByRef licenseKey As String, appName As String) As Boolean
        ' Loops on an input box until the user enters nothing (Cancel also returns an empty
        ' string) or enters a code accepted by ValidateKeyCode. Each retry pre-fills the box with
        ' the previous entry.
        Dim ReturnValue As Boolean = True
        Dim regStringBase As String = ""   'registration string
        Dim message As String = ""

        Try
            Do
                regStringBase = InputBox(
                            "Please enter the product registration key exactly as it's displayed on your license agreement.",
                            "Enter Product Registration Key", regStringBase)
                If regStringBase.Length = 0 Then Exit Do
                If ValidateKeyCode(regStringBase, appName) Then Exit Do
                MessageBox.Show("This is an incorrect keycode; " &
                        "please enter the product registration key exactly as it's displayed on your license agreement.",
                        "Incorrect Keycode")
            Loop
            ' An empty entry means the user gave up, so the result is False and licenseKey is left
            ' unchanged.
            If regStringBase.Length = 0 Then ReturnValue = False
            If regStringBase.Length > 0 Then
                If ReturnValue Then
                    message = "User Successfully Registered Product (License Key = " & regStringBase & ")"
                    licenseKey = regStringBase
                Else
                    message = "User Failed Registering Product (License Key = " & regStringBase & ")"
                End If
                ' The accepted key is recorded through the error log writer, with no message box.
                gLogs.WriteErrorLog(message)
            End If
        Catch exp As Exception
            gLogs.WriteToLog(exp, True)
        End Try

        Return ReturnValue
    End Function
    ''' <summary>
    ''' Asks Yes/No with the given prompt. On Yes and a valid key, it writes the registered marker
    ''' under regKey at registryPath and returns whether that write succeeded. A No, a cancelled key
    ''' entry or an exception returns False.
    ''' </summary>
    Friend Shared Function PromptUserToEnterProductKey(registryPath As String, appName As String, _
                                  userPrompt As String, regKey As String) As Boolean
        Dim ReturnValue As Boolean = False
        Dim licenseKey As String = ""

        Try
            Dim appNameToUse As String = appName
            ' This check is case-sensitive, so only lowercase " v7" or " v8" is trimmed from the
            ' dialog title.
            If appNameToUse.Contains(" v7") Or appNameToUse.Contains(" v8") Then
                appNameToUse = appNameToUse.Substring(0, appNameToUse.LastIndexOf(" ")).Trim
            End If

            If MessageBox.Show(userPrompt, "Register " & appNameToUse & "?", _
                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.Yes Then
                ' Validation uses the untrimmed appName, the same name used to build the registry
                ' key.
                If AskUserForLicenseKey(licenseKey, appName) Then
                    ReturnValue = WriteRegistry(registryPath, regKey, _appRegistered)
                End If
            End If
        Catch exp As Exception
            gLogs.WriteErrorLog("PromptUserToEnterProductKey:" & vbCrLf _
                                & "(APP: " & appName & ")" & vbCrLf _
                                & exp.Message & vbCrLf & exp.ToString, True)
            ReturnValue = False
        End Try
        Return ReturnValue
    End Function
#End Region

#Region " Register License "
    '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

    Friend Shared ReadOnly Property IsTrialVersion() As Boolean
        Get
            Return _isTrialVersion
        End Get
    End Property
    Friend Shared ReadOnly Property IsExpiredVersion() As Boolean
        Get
            Return _isExpiredVersion
        End Get
    End Property

    ''' <summary>
    ''' Runs the license check with the shared settings. The name comes from gApp.AppLicenseKey, and
    ''' the shared flags are updated in place through ByRef. An exception is logged and leaves the
    ''' result False.
    ''' </summary>
    Friend Shared Function RegisterLicense() As Boolean
        Dim ReturnValue As Boolean = False

        Try
            If _licenseRequired Then
                ReturnValue = ValidateLicense(_isTrialVersion, _isExpiredVersion, _
                        gApp.AppLicenseKey, _defaultLicenseDays, _defaultProductMsg)
            Else
                ReturnValue = True
                _isTrialVersion = False
                _isExpiredVersion = False
            End If
        Catch exp As Exception
            gLogs.WriteToLog(exp)
        End Try

        Return ReturnValue
    End Function
#End Region

#Region " Assign Key Codes to Users "
    '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

    Friend Shared Function GenerateKeyCodes(defAppName As String, Optional showSuccessMsg As Boolean = True) As Boolean
        ' Tool for producing a batch of key codes: asks for the application name, removes its
        ' spaces and upper-cases it, asks how many codes to make (default 30), and copies one
        ' "NAME<tab>code" line per code to the clipboard.
        Dim ReturnValue As Boolean = True
        Dim numOfCodes As Integer = 0
        Dim appName As String = ""
        Dim codeMsg As String = ""
        Dim fieldValue As String = ""
        Dim inKeyCode As Boolean = False
        Dim keyCodes() As String = Nothing
        Dim iCnt As Integer = 0

        Try
            appName = InputBox( _
                        "Please enter the name of the application that will use these key codes. " & _
                        "This should be '_licenseAppName' defined in the Design.", _
                        "Enter Application Name", defAppName)
            If appName.Length > 0 Then
                appName = appName.Replace(" ", "")
                appName = appName.ToUpper
                ' Asks again only after a non-numeric answer. An empty answer ends the loop, and a
                ' count of zero or less shows an error and exits.
                Do
                    fieldValue = InputBox("How many key codes do you want?", "Key Codes", "30")
                    If fieldValue.Length > 0 Then
                        If IsNumeric(fieldValue) Then
                            numOfCodes = Integer.Parse(fieldValue)
                            If numOfCodes > 0 Then
                                ReDim keyCodes(numOfCodes - 1)
                                ' GenerateKeyCodeByName returns "" when its own check fails.
                                ' Decrementing the counter makes the loop retry the same slot.
                                For iCnt = 0 To numOfCodes - 1
                                    fieldValue = GenerateKeyCodeByName(appName)
                                    If fieldValue.Length > 0 Then
                                        keyCodes(iCnt) = fieldValue
                                    Else
                                        iCnt -= 1
                                    End If
                                Next

                                'Post Process
                                For iCnt = 0 To keyCodes.GetUpperBound(0)
                                    keyCodes(iCnt) = appName & vbTab & keyCodes(iCnt)
                                Next

                                fieldValue = String.Join(Environment.NewLine, keyCodes)
                                ' Codes are handed out only through the clipboard; nothing is
                                ' saved.
                                My.Computer.Clipboard.SetText(fieldValue)
                                If showSuccessMsg Then
                                    MessageBox.Show("The keycodes have been copied to the Windows Clipboard.", "FYI")
                                End If
                            Else
                                MessageBox.Show("GenerateKeyCodes: " & fieldValue & " is not a valid number.", "Error")
                            End If
                            Exit Do
                        Else
                            MessageBox.Show("GenerateKeyCodes: " & fieldValue & " is not a valid number.", "Error")
                        End If
                    Else
                        Exit Do
                    End If
                Loop
            End If
        Catch exp As Exception
            gLogs.WriteErrorLog("GenerateKeyCodes:" & vbCrLf _
                                & "(APP: " & appName & ")" & vbCrLf _
                                & exp.Message & vbCrLf & exp.ToString, True)
            ReturnValue = False
        Finally
            keyCodes = Nothing
        End Try

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Replaces a lowercase "basic..." name inside a markup fragment with a key code for it. Text
    ''' before "basic" is kept as the head, text from "basic" up to the first "&lt;" is the name,
    ''' and the rest is the tail. Example: "&lt;td&gt;basic7&lt;/td&gt;" gives "&lt;td&gt;" + code
    ''' for "basic7" + "&lt;/td&gt;". Input without "basic" gives "".
    ''' </summary>
    Friend Shared Function GenerateKeyCodeByNameFromHTML(appName As String) As String
        Dim ReturnValue As String = ""
        Dim appTitle As String = ""
        Dim appVersion As String = ""
        Dim appTail As String = ""

        Try
            If appName.Contains("basic") Then
                appTitle = appName.Substring(0, appName.IndexOf("basic"))
                appVersion = appName.Replace(appTitle, "")
                appVersion = appVersion.Substring(0, appVersion.IndexOf("<"))
                appTail = appName.Replace(appTitle & appVersion, "")
                Dim keyCode As String = GenerateKeyCodeByName(appVersion)
                If keyCode.Length > 0 Then
                    ReturnValue = appTitle & keyCode & appTail
                End If
            End If
        Catch exp As Exception
            gLogs.WriteToLog(exp)
        End Try
        Return ReturnValue
    End Function

    ''' <summary>
    ''' Builds a 35-character code in four groups of eight separated by dashes. The code contains
    ''' the decimal character code of every letter of the normalized name, for example "65" and "66"
    ''' for "AB", and the remaining places are filled from a unique ID and the current time.
    ''' </summary>
    Friend Shared Function GenerateKeyCodeByName(appName As String) As String
        Dim ReturnValue As String = ""
        Dim chrASC(15) As String
        Dim chrOrg(15) As String
        Dim [char] As String = ""
        Dim inKeyCode As Boolean = False
        Dim RegPos As Integer = 0
        Dim nPos As Integer = 0

        Try
            appName = appName.ToUpper
            appName = appName.Replace("-", "")
            appName = appName.Replace(" ", "")

            ' The substrings below take characters up to index 31, so the ID must be at least 32
            ' characters long.
            ReturnValue = mData.CreateUniqueID

            Dim nowHour As String = Now.ToOADate.ToString
            ' Takes the first digit after the decimal point of the current OLE Automation date
            ' (tenths of a day) to pick one of three orderings. Example: 18:00 is .75, digit 7, so
            ' the ID is reversed.
            nowHour = nowHour.Substring(nowHour.IndexOf(".") + 1, 1)
            Select Case True
                Case CInt(nowHour) < 5
                    ReturnValue = ReturnValue.Substring(16, 16) & ReturnValue.Substring(0, 16)
                Case CInt(nowHour) > 8
                    ReturnValue = ReturnValue.Substring(20, 12) & ReturnValue.Substring(0, 20)
                Case Else
                    ReturnValue = StrReverse(ReturnValue)
            End Select

            ' Splits the first 32 characters into 16 two-character chunks. chrOrg marks which
            ' chunks will appear in the final code, and all start unmarked.
            For RegPos = 0 To chrASC.GetUpperBound(0)
                chrASC(RegPos) = (Left$(ReturnValue, 2))
                ReturnValue = Right$(ReturnValue, Len(ReturnValue) - 2)
                chrOrg(RegPos) = ""
            Next RegPos

            ' For each name character, its decimal code (e.g. "A" gives "65") is first matched
            ' against an existing chunk. If there is no match, it replaces the first non-numeric
            ' chunk not yet used. If neither works, it gets a new slot.
            For RegPos = 1 To appName.Length
                [char] = (Mid(appName, RegPos, 1))
                [char] = Asc([char]).ToString
                inKeyCode = False
                For nPos = 0 To chrASC.GetUpperBound(0)
                    If chrASC(nPos) = [char] Then
                        inKeyCode = True
                        chrOrg(nPos) = [char]
                        Exit For
                    End If
                Next
                If inKeyCode = False Then
                    For nPos = 0 To chrASC.GetUpperBound(0)
                        If IsNumeric(chrASC(nPos)) = False Then
                            If chrOrg(nPos) = "" Then
                                chrASC(nPos) = [char]
                                chrOrg(nPos) = [char]
                                inKeyCode = True
                                Exit For
                            End If
                        End If
                    Next
                End If
                If inKeyCode = False Then
                    nPos = chrASC.Length
                    ' Both arrays grow together, so they keep the same index range.
                    ReDim Preserve chrASC(nPos), chrOrg(nPos)
                    chrASC(nPos) = [char]
                    chrOrg(nPos) = [char]
                End If
            Next
            Dim toggleSwitch As Boolean = False
            ' Unused slots are filled with two-digit pieces from the current time, taking
            ' alternating pairs from the end of the OLE Automation date digits.
            For nPos = 0 To chrOrg.GetUpperBound(0)
                If chrOrg(nPos) = "" Then
                    nowHour = Now.ToOADate.ToString.Replace(".", "")
                    If toggleSwitch Then
                        chrOrg(nPos) = nowHour.Substring(nowHour.Length - 3, 2)
                    Else
                        chrOrg(nPos) = nowHour.Substring(nowHour.Length - 4, 2)
                    End If
                    toggleSwitch = Not toggleSwitch
                End If
            Next

            ReturnValue = ""
            ' Slots are joined in reverse order, skipping any text already present. A dash goes in
            ' before each new piece once the length reaches 8, 17, 26 or 35, which gives groups of
            ' eight.
            For nPos = chrOrg.GetUpperBound(0) To 0 Step -1
                If chrOrg(nPos).Length > 0 Then
                    If ReturnValue.Contains(chrOrg(nPos)) = False Then
                        Select Case ReturnValue.Length
                            Case 8, 17, 26, 35 'Every 9th entry set as a dash
                                ReturnValue &= "-" & chrOrg(nPos)
                            Case Else
                                ReturnValue &= chrOrg(nPos)
                        End Select
                    End If
                End If
            Next
            ' Short results are padded one time digit at a time up to 35 characters, with the last
            ' dash inserted at length 26.
            If ReturnValue.Length < 35 Then
                Do Until ReturnValue.Length = 35
                    Dim newChar As String = ""
                    If toggleSwitch Then
                        newChar = nowHour.Substring(nowHour.Length - 3, 1)
                    Else
                        newChar = nowHour.Substring(nowHour.Length - 4, 1)
                    End If
                    Select Case ReturnValue.Length
                        Case 26 'Every 9th entry set as a dash
                            ReturnValue &= "-" & newChar
                        Case Else
                            ReturnValue &= newChar
                    End Select
                    toggleSwitch = Not toggleSwitch
                Loop
            End If
            ' Checks its own result. If any name code was lost, the result is "" so that
            ' GenerateKeyCodes retries.
            If ValidateKeyCode(ReturnValue, appName) = False Then
                ReturnValue = ""
            End If
        Catch exp As Exception
            gLogs.WriteErrorLog("GenerateKeyCodeByName:" & vbCrLf _
                                & "(APP: " & appName & ")" & vbCrLf _
                                & exp.Message, exp.ToString)
            ReturnValue = ""
        Finally
            chrASC = Nothing
            chrOrg = Nothing
        End Try
        Return ReturnValue
    End Function
    ''' <summary>
    ''' Removes dashes and normalizes the name, then requires that the decimal character code of
    ''' each name character appears somewhere in the key. Example: name "AB" needs both "65" and
    ''' "66". An empty name is always accepted.
    ''' </summary>
    Friend Shared Function ValidateKeyCode(keyCode As String, appName As String) As Boolean
        Dim ReturnValue As Boolean = True
        Dim regChr As String = ""
        Dim regPos As Integer = 0

        Try
            keyCode = keyCode.Replace("-", "")
            appName = appName.ToUpper
            appName = appName.Replace("-", "")
            appName = appName.Replace(" ", "")
            keyCode = keyCode.ToUpper

            For regPos = 1 To appName.Length
                regChr = (Mid(appName, regPos, 1))
                regChr = Asc(regChr).ToString
                If InStr(keyCode, regChr) = 0 Then
                    ReturnValue = False
                    Exit For
                End If
            Next regPos
        Catch exp As Exception
            gLogs.WriteToLog(exp)
        End Try
        Return ReturnValue
    End Function
#End Region

#Region " Registry Functions "
    '^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^^

    ' -----------------------------------------------------------------------
    '   Objective: returns a reference to HKEY_CURRENT_USER (HKCU)
    '   Parameters: (none)
    '   Returns: a reference to HKCU
    ' -----------------------------------------------------------------------
    Private Shared ReadOnly Property HKeyCurrentUser() As RegistryKey
        Get
            Return Registry.CurrentUser
        End Get
    End Property
    ' -----------------------------------------------------------------------
    '  Objective: returns a reference to HKEY_LOCAL_MACHINE (HKLM)
    '  Parameters: (none)
    '  Returns: a reference to HKLM
    ' -----------------------------------------------------------------------
    Private Shared ReadOnly Property HKeyLocalMachine() As RegistryKey
        Get
            Return Registry.LocalMachine
        End Get
    End Property

    Private Shared ReadOnly Property HKeyClassesRoot() As RegistryKey
        Get
            Return Registry.ClassesRoot
        End Get
    End Property

    ' -----------------------------------------------------------------------
    '   Objective: writes the specified Registry value
    '   Returns: Success/Failure (Boolean)
    ' -----------------------------------------------------------------------
    Friend Shared Function WriteRegistry(registryPath As String, _
                                         keyValue As String, _
                                         regValue As String) As Boolean
        ' Opens the subkey for writing, creates it if it is missing, and stores regValue as a
        ' string value. Any exception is logged with a message box and returns False.
        Dim ReturnValue As Boolean = False
        Dim localKey As RegistryKey

        '  Try to open the indicated registry SubKey path
        Try
            localKey = HKeyCurrentUser.OpenSubKey(registryPath, True)
            If localKey Is Nothing Then
                ' RegistryPath not found... need to create it.
                localKey = HKeyCurrentUser.CreateSubKey(registryPath)
            End If
            localKey.SetValue(keyValue, regValue)
            ReturnValue = True
        Catch exp As Exception
            gLogs.WriteErrorLog("WriteRegistry:" & vbCrLf _
                                & "(KEY: " & keyValue & "; VAL: " & regValue & ")" & vbCrLf _
                                & exp.Message & vbCrLf & exp.ToString, True)
            ReturnValue = False
        End Try
        Return ReturnValue
    End Function
    ' -----------------------------------------------------------------------
    '   Objective: retrieves specified Registry value
    '   Returns: String (success=value; problem=default)
    ' -----------------------------------------------------------------------
    Friend Shared Function ReadRegistry(registryPath As String, keyValue As String, _
                                         Optional ByVal defaultValue As String = "") As String
        ' A missing subkey or value returns an empty string, not defaultValue. defaultValue is
        ' used only when an exception occurs.
        Dim ReturnValue As String = ""
        Dim result As Object = Nothing
        Dim localKey As RegistryKey

        ' Try to open the indicated registry SubKey path
        Try
            localKey = HKeyCurrentUser.OpenSubKey(registryPath, True)
            ' if we find it, then return the value (with Nothing test)
            If Not localKey Is Nothing Then
                result = localKey.GetValue(keyValue)
                If Not result Is Nothing Then ReturnValue = result.ToString
            End If
        Catch exp As Exception
            gLogs.WriteErrorLog("ReadRegistry:" & vbCrLf _
                                & "(KEY: " & keyValue & "; DEF: " & defaultValue & ")" & vbCrLf _
                                & exp.Message & vbCrLf & exp.ToString, True)
            ' something bad happened... this error is of no consequence
            ' unless you want to retry writing the registry here.
            ReturnValue = defaultValue
        End Try

        Return ReturnValue
    End Function

    ''' <summary>
    ''' Removes the whole subtree under HKEY_CURRENT_USER. Any exception, including a subkey that
    ''' does not exist, returns False.
    ''' </summary>
    Friend Shared Function DeleteRegistrySection(registryPath As String) As Boolean
        Dim ReturnValue As Boolean = True

        Try
            HKeyCurrentUser.DeleteSubKeyTree(registryPath)
        Catch exp As Exception
            ReturnValue = False
        End Try
        Return ReturnValue
    End Function
#End Region
End Class
