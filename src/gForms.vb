''' <summary>
''' Saves and restores a form's window state, size, position and first SplitContainer1 splitter
''' distance through gPrefs, keyed by the form's name or by an alternate key. LocateMe reads the
''' values "Maximize", "Height", "Width", "Top", "Left" and "Splitter" before a form is shown, and
''' LocateMeSave writes them back, so both calls must use the same key. When positioning, LocateMe
''' asks MoveToPrimaryScreen or MoveToNonPrimaryScreen for a screen working area and falls back to
''' centring the form in it. AmIOnThePrimaryScreen tests the form's top-left corner against the
''' primary screen's working area.
''' </summary>
Friend NotInheritable Class gForms
    ''' <summary>
    ''' When opening a dialog, call this routine
    ''' to get the stored size and positions of a form,
    ''' call it just before you call the show method 
    ''' for instance: LocateMe(fbase)
    ''' </summary>
    ''' <param name="fDlg">form to be positioned</param>
    ''' <param name="showMe">if true, a call to .Show will be 
    ''' run at the end of this routne</param>
    Friend Overloads Shared Sub LocateMe(ByRef fDlg As Form, Optional showMe As Boolean = True,
                                         Optional altKey As String = "",
                                         Optional maximizeByDefault As Boolean = False,
                                         Optional ByVal openOnPrimaryScreen As Boolean = False)
        ' Starting from the form's current geometry means a missing or unusable preference leaves
        ' the designer values in place.
        Dim fname As String = fDlg.Name
        Dim left As Integer = fDlg.Left
        Dim top As Integer = fDlg.Top
        Dim height As Integer = fDlg.Height
        Dim width As Integer = fDlg.Width
        Dim istr As String = ""
        Try
            ' An alternate key lets one form type keep several separate stored layouts.
            If altKey.Length > 0 Then fname = altKey
            ' The form is hidden while it is resized and moved, and shown again at the end, or in
            ' the Catch if something fails.
            If showMe Then fDlg.Hide()
            Dim setPos As Boolean = False   'left and Top
            If fDlg.FormBorderStyle = FormBorderStyle.Sizable Or fDlg.FormBorderStyle = FormBorderStyle.None Or fDlg.FormBorderStyle = FormBorderStyle.SizableToolWindow Then
                istr = gPrefs.UserPrefRead(fname, "Maximize", False)
                ' And binds tighter than Or, so the form is maximized when the stored value is
                ' "1", or when maximizeByDefault is set and nothing is stored yet; a stored "0"
                ' overrides maximizeByDefault.
                If maximizeByDefault And istr.Length = 0 Or istr = "1" Then '1=maximized
                    fDlg.WindowState = FormWindowState.Maximized
                Else
                    fDlg.WindowState = FormWindowState.Normal
                    ' Borderless forms skip the size restore but still fall through to
                    ' positioning.
                    If fDlg.FormBorderStyle <> FormBorderStyle.None Then
                        '*** if the screen is maximized do not restore size or location
                        istr = gPrefs.UserPrefRead(fname, "Height", False)
                        If istr.Length > 0 Then
                            If IsNumeric(istr) Then
                                ' Zero, negative or non-numeric stored sizes are ignored, keeping
                                ' the current size.
                                If CInt(istr) > 0 Then height = CInt(istr)
                            End If
                        End If
                        istr = gPrefs.UserPrefRead(fname, "Width", False)
                        If istr.Length > 0 Then
                            If IsNumeric(istr) Then
                                If CInt(istr) > 0 Then width = CInt(istr)
                            End If
                        End If
                        '*** confirm the minimum sizes
                        If fDlg.MinimumSize.Height > 0 Then
                            ' For example, a stored height of 200 on a form whose minimum height
                            ' is 400 is raised to 400.
                            If height < fDlg.MinimumSize.Height Then height = fDlg.MinimumSize.Height
                        End If
                        If fDlg.MinimumSize.Width > 0 Then
                            If width < fDlg.MinimumSize.Width Then width = fDlg.MinimumSize.Width
                        End If
                        fDlg.Size = New Size(width, height)
                    End If
                    ' Position is restored only in the normal state; a maximized form keeps setPos
                    ' False.
                    setPos = True
                End If
            ElseIf fDlg.FormBorderStyle = FormBorderStyle.FixedToolWindow Or
                    fDlg.FormBorderStyle = FormBorderStyle.FixedDialog Or
                    fDlg.FormBorderStyle = FormBorderStyle.FixedSingle Or
                    fDlg.FormBorderStyle = FormBorderStyle.Fixed3D Then
                ' Fixed-border forms get their position restored but never their size.
                setPos = True
            End If
            '*** only set the position if the start position is manual
            If fDlg.StartPosition <> FormStartPosition.Manual Then setPos = False
            If setPos Then
                Dim workRec As New Rectangle()
                ' Both helpers also move the form to the chosen area's top-left corner before the
                ' stored or centred location is applied.
                If openOnPrimaryScreen Then
                    MoveToPrimaryScreen(workRec, fDlg)
                Else
                    MoveToNonPrimaryScreen(workRec, fDlg)
                    ' With a single monitor no non-primary screen exists, so workRec stays empty
                    ' and the primary screen is used instead.
                    If workRec.IsEmpty Then MoveToPrimaryScreen(workRec, fDlg)
                End If
                istr = gPrefs.UserPrefRead(fname, "Top", False)
                If istr.Length > 0 Then
                    ' A stored Top is used as-is, even if it is negative; a non-numeric value
                    ' keeps the form's current top.
                    If IsNumeric(istr) Then top = CInt(istr)
                Else
                    ' With no stored value the form is centred vertically. For example, (1040 -
                    ' 600) / 2 = 220, offset by the working area's origin.
                    top = workRec.Top + (workRec.Height - height) / 2
                End If
                istr = gPrefs.UserPrefRead(fname, "Left", False)
                If istr.Length > 0 Then
                    If IsNumeric(istr) Then
                        ' A negative stored Left re-centres the form, while 0 is accepted as a
                        ' real position.
                        If CInt(istr) >= 0 Then
                            left = CInt(istr)
                        Else
                            left = workRec.Left + (workRec.Width - width) / 2
                        End If
                    End If
                Else
                    left = workRec.Left + (workRec.Width - width) / 2
                End If
                ' Screen.FromPoint picks the nearest screen when the point lies on none, so a
                ' corner that is off every working area, for example after a monitor is removed,
                ' fails this test and the form is re-centred on workRec.
                If Not Screen.FromPoint(New Point(left, top)).WorkingArea.Contains(left, top) Then
                    top = workRec.Top + (workRec.Height - height) / 2
                    left = workRec.Left + (workRec.Width - width) / 2
                End If
                fDlg.Location = New Point(left, top)
            End If
            '*** check to see if save the splitter position 
            Dim ctrls() As Control = fDlg.Controls.Find("SplitContainer1", True)
            If ctrls IsNot Nothing Then
                If ctrls.Length > 0 Then
                    Dim sp1 As SplitContainer = ctrls(0)
                    If sp1 IsNot Nothing Then
                        If fDlg.WindowState = FormWindowState.Maximized Then
                            ' A maximized form always gets the fixed distance 180; otherwise the
                            ' stored value is used, or 270 when nothing is stored.
                            sp1.SplitterDistance = 180
                        Else
                            Dim spos As String = gPrefs.UserPrefRead(fname, "Splitter", False)
                            If spos.Length > 0 Then
                                ' A stored distance outside the splitter's allowed range throws,
                                ' and the Catch logs it and still shows the form.
                                If IsNumeric(spos) Then sp1.SplitterDistance = CInt(spos)
                            Else
                                sp1.SplitterDistance = 270
                            End If
                        End If
                    End If
                End If
            End If
            If showMe Then fDlg.Show()
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            ' Even after an error the form is made visible, so a failed restore never leaves it
            ' hidden.
            If showMe AndAlso Not fDlg.Visible Then fDlg.Show()
        End Try
    End Sub

    Friend Overloads Shared Sub LocateMeSave(ByRef fDlg As Form, Optional altKey As String = "")
        Dim fname As String = fDlg.Name
        Try
            ' The key must match the one passed to LocateMe, or the stored values are never read
            ' back.
            If altKey.Length > 0 Then fname = altKey
            ' Top is saved unless the form is minimized, but Left only when above 0, so a Left of 0
            ' or less keeps the previously stored value.
            If fDlg.WindowState <> FormWindowState.Minimized Then gPrefs.UserPrefSave(fname, "Top", fDlg.Top.ToString, False)
            If fDlg.Left > 0 Then gPrefs.UserPrefSave(fname, "Left", fDlg.Left.ToString, False)
            ' Only resizable bordered forms save the maximize flag and the size.
            If fDlg.FormBorderStyle = FormBorderStyle.Sizable Or fDlg.FormBorderStyle = FormBorderStyle.SizableToolWindow Then
                Dim maxResize As String = "0"
                ' A minimized form is recorded as "1", so it reopens maximized rather than
                ' minimized, and its size is not saved, which keeps the last normal size.
                If fDlg.WindowState = FormWindowState.Maximized Or fDlg.WindowState = FormWindowState.Minimized Then maxResize = "1"
                gPrefs.UserPrefSave(fname, "Maximize", maxResize, False)
                If maxResize = "0" Then
                    '*** only save the height and width if
                    '*** it is not maximized
                    gPrefs.UserPrefSave(fname, "Height", fDlg.Height.ToString, False)
                    gPrefs.UserPrefSave(fname, "Width", fDlg.Width.ToString, False)
                End If
            End If
            '*** check to see if save the splitter position 
            Dim ctrls() As Control = fDlg.Controls.Find("SplitContainer1", True)
            If ctrls IsNot Nothing Then
                If ctrls.Length > 0 Then
                    Dim sp1 As SplitContainer = ctrls(0)
                    If sp1 IsNot Nothing Then
                        ' The splitter distance is saved in every window state, although LocateMe
                        ' ignores it whenever the form opens maximized.
                        gPrefs.UserPrefSave(fname, "Splitter", sp1.SplitterDistance.ToString, False)
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the primary working area through the ByRef workRec and moves the form to its
    ''' top-left corner; if no screen reports Primary, workRec is left as passed in.
    ''' </summary>
    Friend Shared Sub MoveToPrimaryScreen(ByRef workRec As Rectangle, ByRef thisForm As Form)
        Dim AllScreens As Screen()
        Try
            AllScreens = Screen.AllScreens
            For Each skrn As Screen In AllScreens
                If skrn.Primary Then
                    workRec = skrn.WorkingArea()
                    thisForm.Location = workRec.Location
                    Exit For
                End If
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            AllScreens = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Takes the first non-primary screen in Screen.AllScreens order; on a single-monitor system
    ''' workRec is left unchanged, which is how LocateMe detects the fallback case.
    ''' </summary>
    Friend Shared Sub MoveToNonPrimaryScreen(ByRef workRec As Rectangle, ByRef thisForm As Form)
        Dim AllScreens As Screen()
        Try
            AllScreens = Screen.AllScreens
            For Each skrn As Screen In AllScreens
                If skrn.Primary = False Then
                    workRec = skrn.WorkingArea()
                    thisForm.Location = workRec.Location
                    Exit For
                End If
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            AllScreens = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Only the form's top-left corner is checked, so a form that straddles two monitors counts by
    ''' where that corner lies.
    ''' </summary>
    Friend Shared Function AmIOnThePrimaryScreen(ByRef thisForm As Form) As Boolean
        Dim bresult As Boolean = False
        Dim AllScreens As Screen()
        Dim workRec As New Rectangle()
        Try
            AllScreens = Screen.AllScreens
            For Each skrn As Screen In AllScreens
                If skrn.Primary Then
                    workRec = skrn.WorkingArea()
                    ' The Right and Bottom comparisons are inclusive, so on a primary area from 0
                    ' to 1920 wide, a form at X = 1920 still counts as on the primary screen.
                    If thisForm.Location.X >= workRec.Location.X And
                        thisForm.Location.X <= workRec.Right And
                        thisForm.Location.Y >= workRec.Location.Y And
                        thisForm.Location.Y <= workRec.Bottom Then
                        bresult = True
                        Exit For
                    End If
                End If
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            AllScreens = Nothing
        End Try
        Return bresult
    End Function


End Class
