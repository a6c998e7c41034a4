''' <summary>
''' A dialog for the security options: it loads the stored security flags into two checkboxes, shows
''' itself modally, and writes the flags back only if the user confirms with OK after changing
''' something. ShowSecurityOptions calls ReadSettings before showing the form. The checkbox handler
''' sets _changesMade, which ShowSecurityOptions checks on OK before calling SaveSettings. The
''' result is True only for OK with changes.
''' </summary>
Friend Class dlgSecurityOpts

    Inherits baseDlg

    Private _changesMade As Boolean = False

    Friend Function ShowSecurityOptions() As Boolean

        Dim success As Boolean

        Try
            _myName = "dlgSecurityOpts."
            _allowEnterToCloseForm = False
            _isClosing = False

            'read current settings in (now)
            ReadSettings()

            Me.FormBorderStyle = FormBorderStyle.Sizable
            gForms.LocateMe(Me, False, "", False, False)

            'Show the form
            If Me.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                gForms.LocateMeSave(Me, "")
                If _changesMade Then
                    SaveSettings()
                End If
                ' Reached only on OK, so an unchanged dialog returns False without saving.
                Return _changesMade
            Else
                gForms.LocateMeSave(Me, "")
                'user cancelled out
            End If

        Catch ex As Exception
            success = False
            gLogs.WriteToLog(ex, True, "")
        End Try

        ' Cancel and exceptions both end here with success still at its default of False.
        Return success

    End Function

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            _isClosing = True
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Catch ex As Exception
            'eat it
        End Try
    End Sub
    Private Sub btnSecurity_Click(sender As Object, e As EventArgs) Handles btnSecurity.Click
        OpenNextPage(_tblSysSecurity, "", False, "")

    End Sub
    Private Sub btnSQLSettings_Click(sender As Object, e As EventArgs) Handles btnSQLSettings.Click
        Try
            mData.PromptUserToUpdateServerInfo(False)
        Catch ex As Exception
            'eat it
        End Try
    End Sub

    Private Sub SecurityCheckboxes_CheckedChanged(sender As Object, e As EventArgs) Handles chkSecurityEnable.CheckedChanged, chkSecurityWinLogin.CheckedChanged
        Try

            ' Windows login and the security page depend on security being enabled, so they follow
            ' the main checkbox.
            btnSecurity.Enabled = chkSecurityEnable.Checked
            chkSecurityWinLogin.Enabled = chkSecurityEnable.Checked
            If chkSecurityEnable.Checked = False Then
                ' Clearing this box raises CheckedChanged again; the handler runs once more with
                ' the same result.
                chkSecurityWinLogin.Checked = False
            End If

            _changesMade = True

        Catch ex As Exception
            'eat it
        End Try
    End Sub

    Private Sub ReadSettings()

        Dim isAdmin As Boolean = UserIsAdmin()
        Dim secEnabled As Boolean = False

        Try
            'security is enabled if record is present and value=1
            secEnabled = SecurityEnabled()

            ' A non-admin always sees security unchecked and its dependent controls disabled,
            ' whatever is stored.
            chkSecurityEnable.Checked = secEnabled And isAdmin

            chkSecurityWinLogin.Enabled = secEnabled And isAdmin
            ' When the stored Windows login flag is off, the checkbox keeps whatever state it
            ' already had.
            If SecurityWindowsLoginEnabled() Then
                chkSecurityWinLogin.Checked = secEnabled And isAdmin
            End If
            btnSecurity.Enabled = secEnabled And isAdmin

            ' Setting Checked above raises the change handler, so the flag must be reset after the
            ' controls are filled.
            _changesMade = False    'init to false after read

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub SaveSettings()
        Dim textFlag As String = ""

        Try
            'save security flag
            textFlag = "0"
            ' Flags are stored as the strings "1" or "0".
            If chkSecurityEnable.Checked Then textFlag = "1"
            gBase.SaveSystemSetting("NetBIOS", textFlag, False, "", False)

            'save windows login flag
            textFlag = "0"
            If chkSecurityWinLogin.Checked Then textFlag = "1"
            gBase.SaveSystemSetting("WinBIOS", textFlag, False, "", False)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
End Class
