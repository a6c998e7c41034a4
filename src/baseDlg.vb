Imports System.ComponentModel
Imports System.Windows.Forms
Imports System.Drawing.Printing
Imports System.Data.SQLite

''' <summary>
''' Base for dialogs. It paints a horizontal gradient from BackColorDark on the left to white on the
''' right, unless _enableGradiant is False or the dialog is closing.
''' </summary>
Friend Class baseDlg
    Inherits System.Windows.Forms.Form

    'note: default font for windows forms is 9pt Arial
    'https://stackoverflow.com/questions/3459224/how-can-i-change-the-default-font-of-form1
    'note: you should use the form settings to set the image for niceIcon.png after doing this

    Friend _myName As String = "baseDlg."

    Friend _isLoaded As Boolean = False
    Friend _retValue As Boolean = False 'primarily used by Choose dialogs where user clicks Cancel or Choose
    Friend _allowEdit As Boolean = True
    Friend _allowEditUserValues As Boolean = True
    Friend _allowEnterToCloseForm As Boolean = False

    Friend _OKToClose As Boolean = True 'normally set as true, but internally forced to false when problem - returned in FormIsClosing event
    Friend _isClosing As Boolean = False 'set to tests when going through the close login within scripts like Bill_AddEdit_Code
    Friend _hasChanges As Boolean = False 'set to true when the data for the record changes

    'use this for setting a form a gradiant of 2 colors
    Friend _enableGradiant As Boolean = True
    ''' <summary>
    ''' Read from preferences once, when the dialog is constructed. A later preference change
    ''' reaches an open dialog only through BackColorDark.
    ''' </summary>
    Friend _backcolorDark As Color = gPrefs.PrefFormBackColor
    Friend _backcolorLight As Color = Color.White

    Friend Property BackColorDark() As Color
        Get
            Return _backcolorDark
        End Get
        Set(ByVal backColorDark As Color)
            _backcolorDark = backColorDark
        End Set
    End Property

    Friend Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Runs on HandleCreated, before the form is first shown. Only the top and left edges are
    ''' pulled inside the working area of the current screen. Maximized windows are left alone.
    ''' </summary>
    Private Sub OpenPage(sender As Object, e As EventArgs) Handles Me.HandleCreated
        ' Called BEFORE showing the form
        'Form properties need to be set as:
        'Font – Arial, 9
        'FormBorderStyle – FixedSingle
        'StartPosition – Manual
        'ControlBox – (Optional) if you set back to True, make sure you set the MinimizeBox and MaximizeBox properties to False
        'Dock – Fill
        'AutoSize – True

        Try
            Me.AutoScaleMode() = AutoScaleMode.Dpi

            Me.Font = New System.Drawing.Font("Arial", 9.0, FontStyle.Regular)

            Me.DoubleBuffered = True
            Me.AutoScroll = True
            If Me.WindowState <> FormWindowState.Maximized Then
                'don't allow window top above top of screen
                Dim scr As Screen = Screen.FromControl(Me)
                If Me.Top < scr.WorkingArea.Top Then Me.Top = scr.WorkingArea.Top
                If Me.Left < scr.WorkingArea.Left Then Me.Left = scr.WorkingArea.Left
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    'put in place to prevent secondary window from overwriting location of primary window
    Private Sub baseDlg_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

    End Sub

    Private Sub PaintBackground(sender As Object, e As PaintEventArgs) Handles Me.Paint
        ' Any failure while painting skips the rest of the step instead of raising from the Paint
        ' event.
        On Error Resume Next
        If Not _isClosing Then
            If _enableGradiant Then
                Dim g As Graphics = e.Graphics
                ' The gradient runs along x from 0 to the full form width, so the colour changes
                ' left to right only.
                Dim brush = New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(Me.Width, 0), _backcolorDark, _backcolorLight)
                g.FillRectangle(brush, Me.ClientRectangle)
                brush.Dispose()
            End If
        End If
    End Sub

    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles Me.Resize
        On Error Resume Next
        If Not _isClosing Then
            If _enableGradiant Then
                ' The gradient depends on the width, so a resize repaints everything. Without
                ' this, newly exposed areas would keep stale gradient bands.
                Refresh()
            End If
        End If
    End Sub

End Class
