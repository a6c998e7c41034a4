Imports System.ComponentModel
Imports System.Windows.Forms

Imports System.Drawing.Printing
Imports System.Data.SQLite

''' <summary>
''' Base for main windows. Derived forms fill in OpenPage, SetSecurity, FloatForm, ShowLoginName and
''' OpenCustomSettings.
''' </summary>
Friend Class baseMain
    Inherits System.Windows.Forms.Form

    'note: default font for windows forms is 9pt Arial
    'https://stackoverflow.com/questions/3459224/how-can-i-change-the-default-font-of-form1
    'note: you should use the form settings to set the image for niceIcon.png after doing this

    Friend _isloaded As Boolean = False
    Friend _isLoggedIn As Boolean = False
    ''' <summary>
    ''' Starts as True until SetBaseSecurity reads the real value.
    ''' </summary>
    Friend _userIsAdmin As Boolean = True
    Friend _isTrialVersion As Boolean = False
    Friend _isExpiredVersion As Boolean = False

    Friend _featuresLoaded As Boolean = False
    Friend Property FeaturesLoaded() As Boolean
        Get
            Return _featuresLoaded
        End Get
        Set(featuresLoaded As Boolean)
            ' Only a change to False calls SetSecurity. Setting True changes no controls.
            _featuresLoaded = featuresLoaded

            'if set to false, then turn off buttons and features
            If Not _featuresLoaded Then
                SetSecurity()
            End If
        End Set
    End Property

    'these are standard for all custom main forms
    Friend _curDatabase As String = ""

    'these are standard tool positions for all custom forms
    Friend _floatDlg As Boolean = False
    Friend _sectionKey As String = "General"

    Friend _openWksheets As String = ""

    'NOTE: THE CLASSNAME PREFIX MUST BE ADDED TO GLOBAL.VB LINE 2-4 AND 32-36 !!!!!!!!!!!!!!!!!!!!
    Private Sub baseMain_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        On Error Resume Next
        ' If the framework check fails, the form closes without reading any preferences.
        If gBase.ValidateDotNetVersion() Then
            'set the main form settings
            Me.DoubleBuffered = True
            Me.ShowIcon = True
            Me.ShowInTaskbar = True
            Me.FormBorderStyle = FormBorderStyle.Sizable
            Me.StartPosition = FormStartPosition.Manual

            Me.Text = "" 'ensure no title or it shows thru toolstrip

            'load the prefs and position/set toolbar forms and forms - always do before OpenPage
            Dim prefRead As String = gPrefs.UserPrefRead(_sectionKey, "FloatList", False)

            ' Only "1" turns floating on. Empty or any other value leaves it off.
            _floatDlg = (prefRead = "1")

            FloatForm(_floatDlg)

            _openWksheets = gPrefs.PrefOpenAsWorksheets
            If _openWksheets.Length > 0 Then
                ' Wrapping in pipes makes OpenTableAsWorksheet match whole names only. For
                ' example, "Bills|Items" becomes "|Bills|Items|", where "|Item|" does not match.
                ' An empty preference stays empty, so no table matches.
                _openWksheets = "|" + _openWksheets + "|"
            End If

            'show the custom form
            OpenPage()

            'make sure the form is at lease partially on the first monitor
            If Screen.AllScreens.Count = 1 Then
                If Not gForms.AmIOnThePrimaryScreen(Me) Then
                    Dim ctlRect As New Rectangle
                    gForms.MoveToPrimaryScreen(ctlRect, Me)
                End If
            End If
        Else
            Me.Close()
        End If
    End Sub

    Friend Sub OpenTablePage(tableName As String, Optional alwaysShowWorksheet As Boolean = False)
        'if user clicks on worksheet list (or if form needs to show it)
        On Error Resume Next
        'the OpenNextPAge will determine if this table is configured to be shown as a worksheet
        gBase.OpenNextPage(tableName, "", alwaysShowWorksheet, "")
    End Sub

    Friend Function OpenTableAsWorksheet(tableName As String) As Boolean
        'they want to show this worksheet using the worksheet
        OpenTableAsWorksheet = _openWksheets.Contains("|" & tableName & "|")
    End Function

    ''' <summary>
    ''' buttonNames is a pipe-separated list of control names that are always enabled. Every other
    ''' "btn" control is enabled only when logged in. An empty string leaves all buttons unchanged.
    ''' Only direct children of the form are checked.
    ''' </summary>
    Friend Sub SetBaseSecurity(buttonNames As String)
        Dim blnDemoFeature As Boolean = False
        Dim blnSecurityEnabled As Boolean = gBase.SecurityEnabled()
        Dim blnIsMultiSourceApplication As Boolean = gBase.IsMultiSourceApplication

        Dim arrButtons As String() = Nothing

        'check for security
        Try
            _userIsAdmin = gBase.UserIsAdmin()
            _isLoggedIn = gBase.UserIsLoggedIn()
            ' A multi-source application always treats the user as admin.
            If blnIsMultiSourceApplication Then _userIsAdmin = True

            If buttonNames.Length > 0 Then
                arrButtons = buttonNames.Split("|"c)
                For Each ctl As Control In Me.Controls
                    If ctl.Name.StartsWith("btn") Then
                        ctl.Cursor = Cursors.Hand 'show that the form is clickable
                        If arrButtons.Contains(ctl.Name) Then
                            ctl.Enabled = True
                        Else
                            ctl.Enabled = _isLoggedIn
                        End If
                    End If
                Next
            End If

            'set the login name for the user
            Dim loginName As String = gBase.UserName()
            If loginName.Length = 0 Then
                'if display name is blank, then use their login Name
                loginName = gUtils.CurrentUserDomainLoginName

                If loginName.Contains("\") Then
                    loginName = loginName.Substring(loginName.IndexOf("\") + 1)
                End If
            End If
            ShowLoginName(loginName)

            ' Runs after _isLoggedIn is refreshed, because the backup flags depend on it.
            CheckForAutoBackup()

        Catch ex As Exception
            ' Any exception skips the login name display and the backup check.
            gLogs.WriteErrorLog("SetBaseSecurity Failed:" & vbCrLf & ex.Message, ex.ToString, False)
        Finally
            'always reset arrButtons
            arrButtons = Nothing
        End Try
    End Sub

    Private Sub baseMain_Closing(sender As Object, e As CancelEventArgs) Handles MyBase.Closing
        'need to ensure that windows move home for reopen
        On Error Resume Next
        ' The location is saved before ApplicationClose ends the program.
        gForms.LocateMeSave(Me, "")
        gBase.ApplicationClose() 'prevents task from hanging around
    End Sub

#Region "drag to move routines"
    'used to show custom window when it is drawn
    Private _blnMoving As Boolean = False
    Private _mouseX As Integer
    Private _mouseY As Integer
    ''' <summary>
    ''' These drag handlers have no Handles clause, so they act only once attached with AddHandler.
    ''' The down point is recorded in the sender's coordinates.
    ''' </summary>
    Friend Sub FormMouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        If e.Button = MouseButtons.Left Then
            _blnMoving = True
            _mouseX = e.X
            _mouseY = e.Y
        End If
    End Sub

    Friend Sub FormMouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        If e.Button = MouseButtons.Left Then _blnMoving = False
    End Sub

    Friend Sub FormMouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        If _blnMoving Then
            Dim pos As Point
            ' New position = old position + pointer movement. For example, pressing at X=10 and
            ' moving to X=25 shifts the form 15 pixels right.
            pos.X = Me.Location.X + (e.X - _mouseX)
            pos.Y = Me.Location.Y + (e.Y - _mouseY)
            Me.Location = pos
        End If
    End Sub
#End Region

    Friend Overridable Sub OpenPage()
        'should be overriden on custom form

    End Sub

    Friend Overridable Sub SetSecurity()
        'should be overriden on custom form to check security

    End Sub

    Friend Overridable Sub FloatForm(floatMe As Boolean)
        'should be overriden on custom form to add drop down form positions (left, right)

    End Sub

    Friend Overridable Sub ShowLoginName(loginName As String)
        'should be overriden on custom form to display login name

    End Sub

    Friend Overridable Sub ImportFromPreviousVersion()

    End Sub

    Friend Overridable Sub OpenCustomSettings()
        'should be overriden on custom form

    End Sub

    Friend Sub OpenDBFromList()
        Try
            ' State changes and the page reopens only when a database was actually chosen.
            If mData.OpenDatabaseFromList() Then
                _curDatabase = mData.CurrentDatabase
                _isLoggedIn = gBase.UserIsLoggedIn()

                OpenPage()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Sub OpenOrCreateDatabase(isNewDatabase As Boolean)
        ' This call sits outside the Try, so its exceptions reach the caller rather than the log.
        ' An empty result keeps the current database.
        Dim retVal As String = gBase.CreateOrOpenDatabase(isNewDatabase, True)
        Try
            If retVal.Length > 0 Then
                _curDatabase = retVal
                _isLoggedIn = gBase.UserIsLoggedIn()
                OpenPage()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Sub MoveWindowsHome()
        Dim ctlRect As New Rectangle
        Dim frm As Form = Nothing
        ' Includes this form and every dialog currently open.
        For Each frm In My.Application.OpenForms
            gForms.MoveToPrimaryScreen(ctlRect, frm)
        Next
    End Sub

    ''' <summary>
    ''' Already open dialogs keep the gradient colour they were created with.
    ''' </summary>
    Friend Sub PreferencesUpdated()
        On Error Resume Next
        _openWksheets = gPrefs.PrefOpenAsWorksheets
        If _openWksheets.Length > 0 Then
            _openWksheets = "|" + _openWksheets + "|"
        End If

        CheckForAutoBackup()

        'update the background color - this means that program should have a public function to refresh colors
        Me.BackColor = gPrefs.PrefFormBackColor

        Me.Refresh()
    End Sub

    Friend _backupToFolder As Boolean = False
    Friend _backupToCloud As Boolean = False

    Friend Sub CheckForAutoBackup()
        'this routing properly determines of backup to folder is on
        Dim prefRead As String = ""

        'first, see if we are going to turn this feature on
        _backupToFolder = False
        _backupToCloud = False
        If _isLoggedIn Then
            'user pref has to point to a valid folder
            prefRead = gPrefs.UserPrefRead("Backup", "BackupFolderOnClose", False)
            ' Only "1" turns the backup on.
            _backupToFolder = (prefRead = "1")

            prefRead = gPrefs.UserPrefRead("Backup", "BackupCloudOnClose", False)
            _backupToCloud = (prefRead = "1")
        End If
    End Sub

End Class
