''' <summary>
''' A modal dialog that asks for a SQL Server name, a database name and login details, or only for
''' the server and login details when it is used just to update login information.
''' PromptForServerInfo fills the controls from the caller's lists and from remembered user
''' preferences, then shows the form. If the user accepts, it copies the edited values back through
''' its ByRef parameters and saves the server and database names. OK goes through TryOKClick and
''' ValidateInput before DialogResult is set, while Cancel sets it at once; both set _isClosing,
''' which comes from baseDlg.
''' </summary>
Friend Class dlgSQLBrowse
    Inherits baseDlg

#Region " Windows Form Designer generated code "

    Public Sub New()
        MyBase.New()
        'This call is required by the Windows Form Designer.
        InitializeComponent()
        'Add any initialization after the InitializeComponent() call.
    End Sub

#End Region

    ''' <summary>
    ''' Set again on every call; when True the label asks for a new database name, and no remembered
    ''' database is loaded or preselected.
    ''' </summary>
    Private _isNewDatabase As Boolean = False
    ''' <summary>
    ''' Preference section under which the last accepted server and database names are read and
    ''' saved.
    ''' </summary>
    Private _sectionKey As String = "ServerPrompt"

    ''' <summary>
    ''' Returns True only when the user accepted with OK and no exception occurred. The ByRef values
    ''' change only in that case, and the login values only when updateloginInfo is True. Every
    ''' string argument must be non-Nothing, since .Length is read; otherwise the exception is
    ''' logged and False is returned.
    ''' </summary>
    Friend Function PromptForServerInfo(ByRef serverName As String, ByRef databaseName As String,
                                                  ByRef loginName As String, ByRef loginPwd As String,
                                                  ByRef useWinAuth As Boolean, ByVal isNewDatabase As Boolean,
                                                  ByVal databaseList As ArrayList, ByVal serverList As ArrayList,
                                                  Optional ByVal updateloginInfo As Boolean = False,
                                                  Optional updateloginInfoOnly As Boolean = False) As Boolean
        Dim ok As Boolean = False
        Try

            _backcolorDark = gPrefs.PrefFormBackColor
            _isClosing = False

            Me._isNewDatabase = isNewDatabase
            If updateloginInfoOnly = True Then
                Me.Text = "Update Login Information"
            Else
                Me.Text = "Select SQL Server / Database"
            End If

            ' An empty server name falls back to the last remembered one.
            If serverName.Length = 0 Then _
                serverName = gPrefs.UserPrefRead(Me._sectionKey, "ServerName", False)

            '// populate the Server list
            With Me.cboServer
                .Items.Clear()
                .Sorted = True
                .DropDownStyle = ComboBoxStyle.DropDown
                ' Duplicate names from the caller are skipped, and the current server name is
                ' added if it is missing so that it appears in the sorted list.
                For Each item As String In serverList
                    If .Items.Contains(item) = False Then
                        .Items.Add(item)
                    End If
                Next
                If serverName.Length > 0 Then
                    If .Items.Contains(serverName) = False Then
                        .Items.Add(serverName)
                    End If
                End If
                .Text = serverName
            End With

            If updateloginInfoOnly = False Then

                '// populate the Database list
                With Me.cboDatabases
                    .Items.Clear()
                    .Sorted = True
                    ' A blank entry lets the user choose no database; because an empty string
                    ' sorts first, it stays at index 0.
                    .Items.Add("")
                    If Me._isNewDatabase = True Then
                        Me.lblSQL.Text = "Enter the Server Name, then enter a new Database name"
                    Else
                        Me.lblSQL.Text = "Enter the Server Name and choose or enter the Database"
                    End If
                    .DropDownStyle = ComboBoxStyle.DropDown
                    Dim db As String
                    For Each dbSource As String In databaseList
                        db = dbSource
                        ' Leading backslashes are removed, and then only the text after a double
                        ' backslash is kept: "\\HOST\\Sales" becomes "HOST\\Sales" and then
                        ' "Sales". An entry with a single backslash is left as it is.
                        db = db.TrimStart("\"c)
                        If db.Contains("\\") Then
                            db = db.Substring(db.IndexOf("\\") + 2)
                        End If
                        If .Items.Contains(db) = False Then
                            .Items.Add(db)
                        End If
                    Next
                    ' In new-database mode the combo text is not set, so the user types the new
                    ' name.
                    If Me._isNewDatabase = False Then
                        If databaseName.Length = 0 Then _
                            databaseName = gPrefs.UserPrefRead(Me._sectionKey, "DatabaseName", False)
                        If databaseName.Length > 0 Then
                            If .Items.Contains(databaseName) = False Then
                                .Items.Add(databaseName)
                            End If
                            Me.cboDatabases.Text = databaseName
                        Else
                            ' Items(0) is the blank entry, so no database is preselected.
                            Me.cboDatabases.Text = Me.cboDatabases.Items(0).ToString
                        End If
                    End If
                End With

            End If

            Me.chkWinAuth.Checked = useWinAuth
            ' Windows authentication is forced on whenever either login field is empty, whatever
            ' useWinAuth says; Or evaluates both sides.
            If loginName.Length = 0 Or loginPwd.Length = 0 Then Me.chkWinAuth.Checked = True
            Me.txtSQLLoginName.Text = loginName
            Me.txtSQLLoginPwd.Text = loginPwd

            ' Restores the saved window position; LocateMeSave below stores it again after every
            ' close, whether or not it was accepted.
            gForms.LocateMe(Me, False, "", False, False)
            Me.BringToFront()
            If Me.ShowDialog = DialogResult.OK Then
                serverName = Me.cboServer.Text
                ' In login-only mode the caller's databaseName is returned unchanged.
                If updateloginInfoOnly = False Then databaseName = Me.cboDatabases.Text
                If updateloginInfo = True Then
                    loginName = Me.txtSQLLoginName.Text
                    loginPwd = Me.txtSQLLoginPwd.Text
                    useWinAuth = Me.chkWinAuth.Checked
                End If

                ' Server and database are remembered on every accepted close, even when the login
                ' values are not returned. The database is kept as is in login-only mode.
                gPrefs.UserPrefSave(Me._sectionKey, "ServerName", serverName, False)
                If updateloginInfoOnly = False Then _
                    gPrefs.UserPrefSave(Me._sectionKey, "DatabaseName", databaseName, False)

                ok = True
            End If

            gForms.LocateMeSave(Me, "")

        Catch ex As System.Exception
            ok = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return ok
    End Function

    '// Reset to defaults
    Private Sub btnDefaults_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDefaults.Click
        Try
            ' Fills in the SQL role credentials held by mData and switches to SQL authentication
            ' so that they are used.
            Me.txtSQLLoginName.Text = mData.SQLRoleName
            Me.txtSQLLoginPwd.Text = mData.SQLRolePassword
            Me.chkWinAuth.Checked = False
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Toggles masking of the login name; assigning Nothing clears PasswordChar, so the text is
    ''' shown plainly.
    ''' </summary>
    Private Sub btnPwd1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPwd1.Click
        Try
            With Me.txtSQLLoginName
                If CType(.PasswordChar, String) = "*" Then
                    .PasswordChar = Nothing
                Else
                    .PasswordChar = "*"c
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Same toggle for the password box.
    ''' </summary>
    Private Sub btnPwd2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPwd2.Click
        Try
            With Me.txtSQLLoginPwd
                If CType(.PasswordChar, String) = "*" Then
                    .PasswordChar = Nothing
                Else
                    .PasswordChar = "*"c
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Me.TryOKClick()
    End Sub
    Private Sub TryOKClick()
        Try
            ' DialogResult is set only when validation passes, so a failed check leaves the dialog
            ' open for correction.
            If Me.ValidateInput() = True Then
                _isClosing = True
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        ' Errors are ignored so that Cancel always sets the result and closes the dialog.
        On Error Resume Next
        _isClosing = True
        Me.DialogResult = DialogResult.Cancel
    End Sub

    Private Function ValidateInput() As Boolean
        Dim ok As Boolean = False
        Try
            ' When tblPanel1 is visible, only the server and database are required and the login
            ' fields are not checked. Otherwise the login name and password are required unless
            ' Windows authentication is checked. Each failed check shows a message, focuses the
            ' field and leaves ok False through Exit Try.
            If Me.tblPanel1.Visible = True Then
                If Me.cboServer.Text.Length = 0 Then
                    MessageBox.Show("Please enter or choose the name of the Server.",
                                    "No Server", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.cboServer.Select()
                    Exit Try
                End If
                If Me.cboDatabases.Text.Length = 0 Then
                    MessageBox.Show("Please choose the Database Name.",
                                    "No Database", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    Me.cboDatabases.Select()
                    Exit Try
                End If
            Else
                If Me.chkWinAuth.Checked = False Then
                    If Me.txtSQLLoginName.Text.Length = 0 Then
                        MessageBox.Show("Please enter the login name.",
                                        "No Name", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.txtSQLLoginName.Select()
                        Exit Try
                    End If
                    If Me.txtSQLLoginPwd.Text.Length = 0 Then
                        MessageBox.Show("Please enter the login password.",
                                        "No Password", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Me.txtSQLLoginPwd.Select()
                        Exit Try
                    End If
                End If
            End If
            ' Reached only when every check that applies has passed.
            ok = True
        Catch ex As System.Exception
            ok = False
            gLogs.WriteErrorLog("ValidateInput" & ControlChars.CrLf & ex.Message,
                                ex.ToString, False)
        End Try
        Return ok
    End Function

End Class
