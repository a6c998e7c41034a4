' Keeps a per-user text log beside the preferences file and offers ways to view or email it.
' InitializeLogFile must set the path first: before that, the path is empty, and the append in
' WriteErrorLog fails silently because of On Error Resume Next. WriteToLog turns exceptions into
' readable text, using ErrorCallingFunction to find the failing procedure, and passes them to
' WriteErrorLog. WriteErrorLog appends a timestamped entry followed by a dashed separator and may
' show a message box.
Imports System.IO

Friend NotInheritable Class gLogs
    ''' <summary>
    ''' 10,485,760 bytes equals 10 × 1,048,576, the point at which the log is archived.
    ''' </summary>
    Private Const MAX_LOG_SIZE As Integer = 10485760 'In a binary file (1 Meg=1,048,576 x 10)
    Private Shared _logFilePath As String = ""
    Private Shared _nLine As String = Environment.NewLine
    Private Shared _break As String = StrDup(50, "-"c)
    Private Shared _appNamespace As String = ""

#Region " Log File"
    Friend Shared Sub InitializeLogFile()
        Try
            If _logFilePath.Length = 0 Then
                Dim userDocPath As String = IO.Path.GetDirectoryName(gPrefs.PrefsFilePath) & "\"
                ' The log file is named after the Windows user name, so each user on a shared
                ' folder gets a separate file.
                _logFilePath = userDocPath & Environment.UserName & ".txt"
            End If
            If File.Exists(_logFilePath) = False Then
                'Create a new file and write to it.
                WriteErrorLog("Log File Created")
            Else
                'See if the log file is 10+ megs, if so then archive the log file.
                Dim fi As FileInfo = New FileInfo(_logFilePath)
                ' Rollover copies the log to the archive name from gFiles, deletes the original
                ' and starts a new file. If no archive name is returned, the file is kept and
                ' keeps growing.
                If fi.Length > MAX_LOG_SIZE Then
                    Dim archiveFileName As String = gFiles.FileNameArchive(_logFilePath)
                    If archiveFileName.Length > 0 Then
                        File.Copy(_logFilePath, archiveFileName)
                        File.Delete(_logFilePath)
                        WriteErrorLog("Log File Created")
                    End If
                End If
            End If
        Catch exp As Exception
            gLogs.WriteToLog(exp, True)
        End Try
    End Sub
    Friend Shared Property LogFilePath() As String
        Get
            Return _logFilePath
        End Get
        Set(ByVal value As String)
            _logFilePath = value
        End Set
    End Property
#End Region
#Region " Write to Log "
    ''' <summary>
    ''' A truncation error is replaced with plain advice. Other errors get the calling procedure,
    ''' any note and the exception source added. With no exception object, the additional text is
    ''' logged and the message is always shown.
    ''' </summary>
    Friend Shared Sub WriteToLog(ByRef ex As Exception, _
                    Optional ByVal showErrorMessage As Boolean = False, _
                    Optional ByVal additionalInfo As String = "")
        On Error Resume Next
        Dim userMessage As String = ""
        Dim techMessage As String = ""

        If ex IsNot Nothing Then
            userMessage = ex.Message
            If userMessage.ToLower.Contains("string or binary data would be truncated") Then
                userMessage = "You are attempting to save this record where the text in one " & _
                        "or more fields is too long." & Chr(13) & Chr(10) & Chr(13) & Chr(10) & _
                        "Please review your entries and adjust the text as needed."
            Else
                Dim callingFunction As String = gLogs.ErrorCallingFunction(ex)
                If callingFunction.Length > 0 Then
                    userMessage &= vbCrLf & vbCrLf & "Code Source: " & callingFunction
                End If
                If additionalInfo.Length > 0 Then
                    userMessage &= vbCrLf & "NOTE: " & additionalInfo
                End If
                userMessage = ex.Source & ": " & userMessage
            End If
        Else
            If additionalInfo.Length > 0 Then
                userMessage = additionalInfo
            End If
            showErrorMessage = True
        End If
        If userMessage.Length > 0 Then
            WriteErrorLog(userMessage, "", showErrorMessage)
        End If
    End Sub
    Private Shared Function ErrorCallingFunction(ByRef errObj As System.Exception) As String
        ' Purpose: determines which function caused the error
        ' Parameters: the erroneous object reference.
        ' Return value: the name of the procedure generating the error
        On Error Resume Next
        ErrorCallingFunction = ""
        Dim callingArr() As String = Nothing
        Dim iPos As Integer = 0

        If errObj IsNot Nothing Then
            callingArr = errObj.StackTrace.ToString.Split(" ")
            If callingArr IsNot Nothing Then
                For iPos = callingArr.Length - 1 To 0 Step -1
                    If callingArr(iPos).ToLower = "at" Then
                        ErrorCallingFunction = callingArr(iPos + 1)
                        If ErrorCallingFunction.Contains("(") Then
                            ErrorCallingFunction = ErrorCallingFunction.Substring(0, ErrorCallingFunction.IndexOf("("))
                        End If
                        If ErrorCallingFunction.StartsWith(_appNamespace) Then
                            ErrorCallingFunction = ErrorCallingFunction.Replace(_appNamespace, "")
                        End If
                        Exit For
                    End If
                Next iPos
                'Continue here for linenumber
                iPos = callingArr.GetUpperBound(0) - 1
                If callingArr(iPos).EndsWith(":line") And IsNumeric(callingArr(iPos + 1)) Then _
                ErrorCallingFunction &= " [Ln: " & callingArr(iPos + 1) & "]"
            End If
        End If
        callingArr = Nothing
    End Function
    Friend Shared Sub WriteErrorLog(ByVal userMessage As String, _
                                    Optional techMessage As String = "", _
                                    Optional showErrorMessage As Boolean = False)
        On Error Resume Next
        Dim sLogPath As String = LogFilePath
        Dim sNowTime As String = Date.Now.ToShortDateString & " " & Date.Now.ToShortTimeString
        Dim fullMessage As String = userMessage
        If techMessage.Length > 0 Then fullMessage &= vbCrLf & techMessage

        File.AppendAllText(_logFilePath, sNowTime & " " & fullMessage & _nLine & _break & _nLine)

        ' Under a debugger every entry is shown, unless archiving is running or prompts are turned
        ' off.
        If Debugger.IsAttached And gBase.IsArchivingData = False Then
            If gBase.NoMessagesOrPrompts = False Then showErrorMessage = True
        End If
        If showErrorMessage Then
            MessageBox.Show(userMessage, "More Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
    End Sub
    ''' <summary>
    ''' Opens the log with its associated program through the shell; does nothing if the file does
    ''' not exist.
    ''' </summary>
    Friend Shared Sub LogFileView()
        Dim sLogPath As String = LogFilePath
        Dim newprocess As System.Diagnostics.Process = New System.Diagnostics.Process()
        Try
            If File.Exists(_logFilePath) Then
                newprocess.StartInfo.FileName = sLogPath
                newprocess.StartInfo.UseShellExecute = True
                newprocess.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                newprocess.Start()
            End If
        Catch exp As Exception
            gLogs.WriteToLog(exp, True)
        Finally
            newprocess.Dispose()
        End Try
    End Sub
    Friend Shared Sub LogFileEmail()
        Dim sLogPath As String = LogFilePath
        Try
            If File.Exists(_logFilePath) Then
                Dim fieldValue As String = File.ReadAllText(_logFilePath)
                Dim appTitle As String = gApp.AppTitleCustom & " Logs from " & Environment.UserName

                ' When Outlook is active, the log file is sent as an attachment; otherwise its
                ' full text goes in the body through gUtils.
                If gMSOutlook.OutlookIsActive(True, False) Then
                    Dim fileList As New ArrayList
                    fileList.Add(_logFilePath)
                    gMSOutlook.SendEmailMessage(gApp.AppEmailAddress, appTitle, appTitle, fileList, "", "", True, "HTML", "")
                Else
                    gUtils.SendEmailNote(gApp.AppEmailAddress, appTitle, fieldValue)
                End If
            End If
        Catch exp As Exception
            gLogs.WriteToLog(exp, True)
        End Try
    End Sub
#End Region
End Class
