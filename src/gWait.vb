Option Strict Off
Option Explicit On
Imports System.Windows.Forms

Friend NotInheritable Class gWait

  Private Shared _myName As String = "gWait."
  Private Shared WithEvents frm As Form = Nothing
  Private Shared WithEvents ProgressBar1 As New ProgressBar
  Private Shared _allowClose As Boolean = False
  Private Shared _formIsCreated As Boolean = False

  Friend Shared Sub ShowProgressBar(currentMessage As String)

    Try

      'Don't open another form if you already have one open for the same/similar message
      If _formIsCreated Then
        ' Asking again for the current title returns before anything else, so the form is not
        ' moved or refreshed.
        If frm.Text = currentMessage Then
          Exit Sub
        End If
      End If

      'If trying to hide this form
      If currentMessage = "" Then
        ' An empty message hides the form rather than closing it, so the next request can reuse
        ' it.
        HideForm()
        Exit Sub
      End If

      'Trying to display a form
      'If its an existing form, lets look at the 'Title' or current message to see if its actually hung
      If _formIsCreated Then
        ' The title check ignores case.
        If (frm.Text.ToLower.Contains("not responding")) Then
          'Form is already busy processing the last command so we cannot handle another request
          'so lets clean it up/remove it and get a new instance of it.
          CloseProgressBar()
        End If
      End If

      'Get a handle to an existing form so it can be reused or if it doesn't exist then create a new one
      CreateProgressBarForm()

      If currentMessage.Length > 0 Then
        LocateForm()
        Wait(True)
        frm.Text = currentMessage
        frm.Show()
        frm.Refresh()
      Else
        HideForm()
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    End Try

  End Sub

  Friend Shared Sub CloseProgressBar()

    ' If Close fails, the reference and flag are still cleared.
    On Error Resume Next

    'Don't at all care if this fails to close

    If Not (frm Is Nothing) Then
      ' This must be set before Close, or CloseThisForm cancels the close and only hides the form.
      _allowClose = True
      frm.Close()
      _allowClose = False
      frm = Nothing
      _formIsCreated = False
    End If

  End Sub

  Private Shared Sub HideForm()
    Try
      If _formIsCreated Then
        Wait(False)
        frm.Cursor = Cursors.Default
        frm.Hide()
        frm.Text = "Please wait..."
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    End Try
  End Sub

  Private Shared Sub LocateForm()

    Dim workArea As Rectangle = Screen.PrimaryScreen.WorkingArea
    Dim loc As String = gPrefs.PrefProgBarLocation
    Dim top As Integer = 0
    Dim left As Integer = 0

    Try

      Select Case loc
        Case "Top Left" : left = workArea.Left + 10 : top = workArea.Top + 10
        Case "Top Middle" : left = workArea.Left + (workArea.Width / 2) - (frm.Width / 2) : top = workArea.Top + 10
        Case "Top Right" : left = workArea.Right - (frm.Width + 20) : top = workArea.Top + 10
        Case "Center Screen" : left = workArea.Left + (workArea.Width / 2) - (frm.Width / 2) : top = workArea.Top + (workArea.Height / 2) - (frm.Height / 2)
        Case "Bottom Left" : left = workArea.Left + 10 : top = workArea.Bottom - (frm.Height + 20)
        Case "Bottom Middle" : left = workArea.Left + (workArea.Width / 2) - (frm.Width / 2) : top = workArea.Bottom - (frm.Height + 20)
        ' Any other preference, including an empty one, places the form bottom right. Halves are
        ' Doubles rounded to Integer, e.g. width 1365 and form 350 give 682.5 - 175 = 507.5,
        ' stored as 508.
        Case Else : left = workArea.Right - (frm.Width + 20) : top = workArea.Bottom - (frm.Height + 20)
      End Select

      frm.Location = New System.Drawing.Point(left, top)

    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    End Try

  End Sub

  Private Shared Function CreateProgressBarForm() As Boolean

    CreateProgressBarForm = True

    Try

      If Not _formIsCreated Then

        frm = New Form

        Dim newWidth As Integer = 350

        With frm
          .FormBorderStyle = Windows.Forms.FormBorderStyle.FixedToolWindow
          .Font = New System.Drawing.Font("Arial", 8, FontStyle.Regular)
          .Size = New System.Drawing.Size(newWidth, 60)
          .WindowState = FormWindowState.Normal
          .StartPosition = FormStartPosition.Manual
          .ShowInTaskbar = False
          .MaximizeBox = False
          .MinimizeBox = False
          .TopMost = True
          .Text = "Please Wait..."

          ProgressBar1 = New ProgressBar
          With ProgressBar1
            .Size = New System.Drawing.Size(newWidth - 15, 22)
            .Location = New Point(3, 1)
            .Style = ProgressBarStyle.Marquee
            .MarqueeAnimationSpeed = 10
            ' -1 sets every flag bit, so the bar is anchored to all four edges and stretches with
            ' the form.
            .Anchor = CType(-1, System.Windows.Forms.AnchorStyles)
            .Minimum = 1
            .Maximum = 100
            .Visible = True
          End With
          .Controls.Add(ProgressBar1)

        End With

        'Set up a Closing event so the form knows to not close unless specified
        AddHandler frm.FormClosing, AddressOf CloseThisForm

        _formIsCreated = True

      Else

        ' The form is only created once. Later calls reuse it and show it again if it was hidden.
        If Not frm.Visible Then frm.Show()

      End If

    Catch ex As Exception
      CreateProgressBarForm = False
      gLogs.WriteErrorLog(_myName & "CreateProgressBarForm:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try

  End Function

  ''' <summary>
  ''' Every close not started by CloseProgressBar, such as the title-bar X, is cancelled and turned
  ''' into a hide, so the shared form survives for reuse.
  ''' </summary>
  Private Shared Sub CloseThisForm(sender As Object, e As FormClosingEventArgs)
    On Error Resume Next
    If Not _allowClose Then
      e.Cancel = True
      HideForm()
    End If
  End Sub

  Private Shared Sub frm_DoubleClick(sender As Object, e As EventArgs) Handles frm.DoubleClick
    'Doubleclick on the form will just hide it since the processing may be leaking on to the form.
    HideForm()
  End Sub

  Private Shared Sub ProgressBar1_Click(sender As Object, e As EventArgs) Handles ProgressBar1.Click
    HideForm()
  End Sub

  Private Shared Sub Wait(showWait As Boolean)
    Dim myCursor As Cursor = Cursors.Default
    Try
      If showWait Then myCursor = Cursors.WaitCursor
      frm.Cursor = myCursor
    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    End Try

  End Sub

  ''' <summary>
  ''' This spins on the calling thread without pumping messages, so nothing repaints meanwhile. A
  ''' zero or negative count returns at once.
  ''' </summary>
  Friend Shared Sub JustWait(numberOfSeconds As Integer)

    On Error Resume Next

    Dim waitNowDate As Date = DateAdd(DateInterval.Second, numberOfSeconds, Date.Now)

    Do While Date.Now <= waitNowDate
      'doesnt need to do anything but wait...
    Loop

  End Sub


End Class
