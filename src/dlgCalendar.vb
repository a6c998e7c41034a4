' Shows a modal month calendar and returns the chosen date as a string. ShowCalendar turns the
' input into a valid date and restores the window size saved through the VB GetSetting store. It
' then sets the calendar's selection and shows the dialog. The field _lastSelection is shared by
' the handlers: a click records a date, and a second click on it, Enter or OK confirms it. Closing
' the form saves the size again for the next opening.
Imports System.Windows.Forms


Partial Friend Class dlgCalendar

    ''' <summary>
    ''' Seeded by ShowCalendar, then compared on each date click so that clicking the same date
    ''' twice confirms it.
    ''' </summary>
    Private _lastSelection As Date = DateSerial(1900, 1, 1)
    Private _myAppTitle As String = gApp.AppTitleCustom
    Private _mySection As String = "General"
    ''' <summary>
    ''' Settings are stored as "CalendarDlg Height" and "CalendarDlg Width" under the General
    ''' section of the application title.
    ''' </summary>
    Private _myKey As String = "CalendarDlg"
    '--------------------------------------------------------------------------------------------------------------------------------
    Friend Function ShowCalendar(ByVal currentDate As String, Optional ByVal endDate As String = "") As String

        Dim workDate As String = currentDate
        ' Empty or unparseable input falls back to today, so the CDate calls below get a valid
        ' date; for example "abc" opens on today.
        If workDate.Length = 0 Then workDate = Date.Today.ToString
        If Not IsDate(workDate) Then workDate = Date.Today.ToString
        _lastSelection = CDate(workDate)
        Try
            _myName = "Calendar."
            _isClosing = False
            'load my values from the last time the window was opened
            ReadSettings()
            _OKToClose = True
            ' With no end date the selection covers just the start day.
            If endDate.Length = 0 Then endDate = workDate
            With MonthCalendar1
                .SelectionStart = CDate(workDate)
                .SelectionEnd = CDate(endDate)
            End With
            gForms.LocateMe(Me, False, "", False, False)

            If ShowDialog() = DialogResult.OK Then
                _retValue = True
                ' Only the start of the selection is returned, never the range end. Without a
                ' click or the OK button this is the opening date.
                currentDate = CStr(_lastSelection)
            End If
            gForms.LocateMeSave(Me, "")
        Catch ex As Exception
            gLogs.WriteErrorLog("ShowCalendar Failed:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
        ' On Cancel or an error the caller's own string comes back unchanged, so an empty input
        ' returns empty rather than today.
        Return currentDate

    End Function
    Private Sub ReadSettings()

        Try
            ' The defaults of 205 by 240 apply on first use; a stored value that isn't numeric
            ' makes CInt throw, which is logged and leaves the form's existing size.
            Dim iheight As Integer = CInt(GetSetting(_myAppTitle, _mySection, _myKey & " Height", CStr(240)))
            Dim iwidth As Integer = CInt(GetSetting(_myAppTitle, _mySection, _myKey & " Width", CStr(205)))
            Size = New Size(iwidth, iheight) 'set the size to its last known size on open
            Location = New Point(Left, Top)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    Private Sub me_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' On Error Resume Next
        If WindowState = FormWindowState.Normal Then
            Interaction.SaveSetting(_myAppTitle, _mySection, _myKey & " Height", CStr(Me.Height))
            Interaction.SaveSetting(_myAppTitle, _mySection, _myKey & " Width", CStr(Me.Width))
        End If
    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------
    Private Sub AcceptSelection(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Try
            ' Enter does not read the calendar, so the result is the last clicked date or the
            ' opening date.
            If e.KeyCode = Keys.Enter Then Me.DialogResult = System.Windows.Forms.DialogResult.OK 'confirm that date
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    Private Sub AcceptDateSelection(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MonthCalendar1.DateSelected

        Dim selected As Date = MonthCalendar1.SelectionStart

        Try

            ' A first click on a new date only records it, and a second click on that date closes
            ' with OK; opening on 3 May and clicking 3 May closes at once.
            If selected = _lastSelection Then
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            Else
                _lastSelection = selected
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub
    '--------------------------------------------------------------------------------------------------------------------------------
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If ValidateInput() Then
                ' OK takes the calendar's current start, even one changed by keyboard rather than
                ' a click.
                _lastSelection = MonthCalendar1.SelectionStart
                _isClosing = True
                Me.DialogResult = System.Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        ' On Error Resume Next
        _isClosing = True
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Function ValidateInput() As Boolean
        Dim goodtogo As Boolean = False
        Try
            ' Nothing here can throw, so this returns True and OK always closes the dialog.
            goodtogo = True

        Catch ex As Exception
            goodtogo = False
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return goodtogo
    End Function


End Class
