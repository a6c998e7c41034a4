' Backs the About tab of a dialog: LoadAboutInfo fills the labels with the assembly name, version,
' description, support email and web address, then refreshes which options are enabled. Each
' button or label click hands off to a shared global helper (images, logs, files, Outlook, dialogs
' or the main form), and these handlers share no state of their own.
Partial Class dlgFeatures
    Inherits baseDlg

    Private Sub btnConvertImg_Click(sender As Object, e As System.EventArgs) Handles btnConvertImg.Click
        Dim strFileNameSource As String = ""
        Dim strFileNameTarget As String = ""
        gImages.ConvertImageFormat(strFileNameSource, Nothing, strFileNameTarget, "", True)
    End Sub

    Private Sub LoadAboutInfo()
        '### Purpose: Provide app details
        On Error Resume Next
        Me.lblAppName.Text = My.Application.Info.AssemblyName
        Me.lblVersion.Text = gText.VersionBuild(True)
        Me.lblAppDescription.Text = My.Application.Info.Description & " - Copyright " & Date.Today.Year.ToString & " - All Rights Reserved"
        Me.lblSupport.Text = "Contact Us at " & gApp.AppEmailAddress
        Me.lblWebsite.Text = "Visit Us Online at " & gApp.AppWebAddress
        Me.EnableDisableOptions()
    End Sub

    Private Sub btnLogFileEmail_Click(sender As System.Object, e As System.EventArgs) Handles btnLogFileEmail.Click
        gLogs.LogFileEmail()
    End Sub

    Private Sub btnLogFileView_Click(sender As System.Object, e As System.EventArgs) Handles btnLogFileView.Click
        gLogs.LogFileView()
    End Sub

    Private Sub btnRestart_Click(sender As System.Object, e As System.EventArgs) Handles btnRestart.Click
        ' Objects are closed before prompts are suppressed, so any message raised while closing
        ' can still appear.
        gBase.CloseAllAppObjects(True)
        gBase.NoMessagesOrPrompts = True
    End Sub

    Private Sub btnMoveWindows_Click(sender As System.Object, e As System.EventArgs) Handles btnMoveWindows.Click
        fMain.MoveWindowsHome()
    End Sub

    Private Sub btnSystemInfo_Click(sender As System.Object, e As System.EventArgs) Handles btnSystemInfo.Click
        gFiles.WriteSystemInfoToFile(True, True)
    End Sub

    Private Sub lblSupport_Click(sender As System.Object, e As System.EventArgs) Handles lblSupport.Click
        ' Clicking does nothing unless Outlook support is enabled in preferences; the two line
        ' breaks leave a blank line before the user's question.
        If gPrefs.MSOutlookSupported Then gMSOutlook.SendEmailMessage(gApp.AppEmailAddress, gApp.AppTitleCustom & " Information Request", "I have a question about " & gApp.AppTitleCustom & ":" & ControlChars.CrLf & ControlChars.CrLf, Nothing, "", "", True, "HTML", "")
    End Sub

    Private Sub lblWebsite_Click(sender As System.Object, e As System.EventArgs) Handles lblWebsite.Click
        gUtils.OpenWebSite(gApp.AppWebAddress)
    End Sub

    Private Sub btnTicTacToe_Click(sender As Object, e As EventArgs) Handles btnTicTacToe.Click
        gDialogs.ShowTicTacToeGame()
    End Sub

End Class
