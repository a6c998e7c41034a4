''' <summary>
''' A floating report toolbar whose button clicks are each turned into a matching event for the
''' owning code to handle. On load, its background color also becomes the transparency key, so only
''' the buttons show. Focus is tracked through GotFocus and LostFocus, and hovering over the form or
''' some buttons activates it when it lacks focus. HideButton hides a named button, then restacks
''' the remaining buttons top-down and resizes the form to fit them.
''' </summary>
Friend Class dlgRptToolbar

  Private _originalHeight As Integer = 0
  Private _backColor As Color = System.Drawing.Color.DarkGray
  Private _hasFocus As Boolean = False
  ''' <summary>
  ''' The pipe-separated order here is the top-down order HideButton restacks buttons in.
  ''' </summary>
  Private _allButtons As String = "btnMailbox|btnOutlook|btnSaveToFolder|btnAttach|btnExport|btnHTML|btnWorksheet"



  Private Sub dlgRptToolbar_Load(sender As Object, e As EventArgs) Handles Me.Load
    Try
      _originalHeight = Me.Height
      Me.BackColor = _backColor
      ' Matching BackColor makes the form's own background draw as transparent.
      Me.TransparencyKey = _backColor
    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    End Try
  End Sub

  Private Sub dlgRptToolbar_GotFocus(sender As Object, e As EventArgs) Handles Me.GotFocus
    _hasFocus = True
  End Sub

  Private Sub dlgRptToolbar_LostFocus(sender As Object, e As EventArgs) Handles Me.LostFocus
    _hasFocus = False
  End Sub

  Private Sub dlgRptToolbar_MouseEnter(sender As Object, e As EventArgs) Handles MyBase.MouseEnter, btnMailbox.MouseEnter, btnOutlook.MouseEnter,
          btnExport.MouseEnter
    On Error Resume Next
    If _hasFocus = False Then
      Me.Activate()
    End If
  End Sub

  Friend Sub HideButton(ByVal buttonName As String)
    Dim ctrl() As Control = Nothing
    Dim buttons() As String = Me._allButtons.Split("|"c)
    ' The row pitch assumes every button is as tall as btnMailbox, with a 2-pixel gap between
    ' rows.
    Dim lh As Integer = Me.btnMailbox.Height + 2
    Dim lt As Integer = Me.btnMailbox.Top
    Dim ii As Integer = 0
    Try
      'hide passed button//
      ctrl = Me.Controls.Find(buttonName, True)
      If Not ctrl(0) Is Nothing Then
        ctrl(0).Visible = False
        ' A non-Nothing Tag marks the button as hidden, so later calls skip it when restacking.
        ctrl(0).Tag = "1"
      End If

      'reposition buttons now visible in top-down order//
      For ii = 0 To buttons.GetUpperBound(0)
        ' With pitch 22 and top 5, hiding btnOutlook puts btnMailbox at 5 and btnSaveToFolder at
        ' 27.
        Dim btn As Control = Me.Controls(buttons(ii))
        If Not btn Is Nothing Then
          If btn.Tag Is Nothing Then
            btn.Top = lt
            lt += lh
          End If
        End If
      Next

      'redefine original height///
      Me._originalHeight = lt + 3
      Me.Height = Me._originalHeight
    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    Finally
      buttons = Nothing
      ctrl = Nothing
    End Try
  End Sub

  Friend Event _EmailDirectToOutlook()
  Friend Event _ExportPDFToFolder()
  Friend Event _RelocateToolbar()
  Friend Event _EmailStoreInFileAttacher()
  Friend Event _AttachInDatabase()
  Friend Event _ExportData()
  Friend Event _ExportAsHTML()
  Friend Event _ShowWorksheet()

  Private Sub btnMailbox_Click(sender As Object, e As EventArgs) Handles btnMailbox.Click
    RaiseEvent _EmailStoreInFileAttacher()
  End Sub

  Private Sub btnOutlook_Click(sender As Object, e As EventArgs) Handles btnOutlook.Click
    RaiseEvent _EmailDirectToOutlook()
  End Sub

  Private Sub btnSaveToFolder_Click(sender As Object, e As EventArgs) Handles btnSaveToFolder.Click
    RaiseEvent _ExportPDFToFolder()
  End Sub

  Private Sub btnExport_Click(sender As Object, e As EventArgs) Handles btnExport.Click
    RaiseEvent _ExportData()
  End Sub

  Private Sub btnAttach_Click(sender As Object, e As EventArgs) Handles btnAttach.Click
    RaiseEvent _AttachInDatabase()
  End Sub

  Private Sub btnHTML_Click(sender As Object, e As EventArgs) Handles btnHTML.Click
    RaiseEvent _ExportAsHTML()
  End Sub

  Private Sub btnWorksheet_Click(sender As Object, e As EventArgs) Handles btnWorksheet.Click
    RaiseEvent _ShowWorksheet()
  End Sub
End Class
