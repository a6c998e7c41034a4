' Builds SQL script files that copy the checked tables of the current database into a new database
' on the same server, and then give each copied table a primary key. ShowCopySQLDatabase takes the
' source connection and SetupInterface fills the checked list with its table names. The Browse
' button creates the target database and records its name. Double-clicking a table attaches a row
' filter, stored in the item text as "Table : condition". Both script buttons run ValidateInput
' first, then write a text file to the desktop and open it; the SQL is never run here, and saved
' table lists let a selection be reused.
Imports System.IO

Partial Friend Class dlgCopySQLDB

    Private _sourceDBConn As String = ""
    Private _targetDBConn As String = ""
    ''' <summary>
    ''' Holds the source server, which OpenCreateDatabase compares with the server the user picks
    ''' for the target.
    ''' </summary>
    Private _serverName As String = ""
    Private _sourceDBName As String = ""
    ''' <summary>
    ''' Stays empty until CreateDatabase succeeds; btnUpdateList checks it and txtTargetDB mirrors
    ''' it for ValidateInput.
    ''' </summary>
    Private _targetDBName As String = ""
    ''' <summary>
    ''' Starts as FLD_KEYID and shows in txtKeyField; ValidateInput replaces it with whatever the
    ''' user typed.
    ''' </summary>
    Private _keyFld As String = FLD_KEYID

    ''' <summary>
    ''' Modal entry point. The window position is saved after ShowDialog returns and again in
    ''' Me_FormClosing.
    ''' </summary>
    Friend Sub ShowCopySQLDatabase()
        Try
            _myName = "ConvertDB."
            _allowEnterToCloseForm = False
            _backcolorDark = Color.LightSteelBlue
            ' The source is whatever connection is current; the target is cleared so each showing
            ' starts without one.
            _sourceDBConn = CurrentConnectionString
            _targetDBConn = ""
            Me.FormBorderStyle = Windows.Forms.FormBorderStyle.FixedSingle
            SetupInterface()
            gForms.LocateMe(Me, False, "", False, False)
            ' Keeps the title bar reachable if the stored position lies above the screen.
            If Me.Top < 0 Then Me.Top = 0
            _isLoaded = True
            Dim res As DialogResult = Me.ShowDialog()
            If res = DialogResult.OK Then

            End If
            Call gForms.LocateMeSave(Me, "")
        Catch ex As Exception
            gLogs.WriteErrorLog("ShowCopySQLDatabase" & vbCrLf & ex.Message & vbCrLf & ex.ToString, True, False)
        End Try
    End Sub

    Private Sub SetupInterface()
        Try
            ' Fills the source name and _serverName, both used later to build the script file
            ' names and the cross-server check.
            _sourceDBName = mData.DatabaseNameFromConnStr(_sourceDBConn)
            SplitDBServerAndDatabaseName(_sourceDBName, _serverName)
            txtSourceDB.Text = _sourceDBName
            txtKeyField.Text = _keyFld
            Dim arTables As ArrayList = gData.ReadTableNames(_sourceDBConn)
            With lstTables
                .Items.Clear()
                ' Sorted makes items alphabetical whatever order ReadTableNames returns; a Nothing
                ' result leaves the list empty.
                .Sorted = True
                .CheckOnClick = True
                If arTables IsNot Nothing Then
                    For Each t As String In arTables
                        .Items.Add(t)
                    Next
                End If
                .TopIndex = 0
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub Me_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        Call gForms.LocateMeSave(Me, "")
    End Sub

    Private Sub btnBrowseTarg_Click(sender As Object, e As EventArgs) Handles btnBrowseTarg.Click
        OpenCreateDatabase()
    End Sub

    Private Sub OpenCreateDatabase()
        Dim server As String = ""
        Dim initCatalog As String = ""
        Dim dbType As String = CurrentDatabaseType
        Dim sqlUser As String = SQLRoleName
        Dim sqlPW As String = SQLRolePassword
        Dim bTrustConnxn As Boolean = False
        Try

            ' A False return means the user cancelled and nothing changes; otherwise server and
            ' initCatalog hold the chosen target.
            If PromptUserForServerInfo(server, initCatalog, sqlUser, sqlPW,
                                       bTrustConnxn, True, False, False) Then
                ' With a trusted connection the stored role credentials are blanked before the
                ' connection string is built.
                If bTrustConnxn Then
                    sqlUser = "" : sqlPW = ""
                End If
                _targetDBConn = mData.CreateConnectionString(server & SQL_DELIM & initCatalog, sqlUser, sqlPW, bTrustConnxn, True, False, False, True)
                If Not _targetDBConn.Length = 0 Then
                    ' Compared case-insensitively. The generated SELECT INTO uses three-part names
                    ' like [db].[dbo].[table], which only reach databases on the same server.
                    ' Exiting here also skips the txtTargetDB update below.
                    If Not server.ToUpper = _serverName.ToUpper Then
                        MessageBox.Show("The server names are not the same; you cannot copy a database from one Server to another.", "Server Names Don't Match", MessageBoxButtons.OK, MessageBoxIcon.Information)
                        Exit Sub
                    Else
                        ' On failure both target fields are cleared, so txtTargetDB goes blank and
                        ' ValidateInput rejects the script buttons.
                        Dim bRes As Boolean = gDataSQL.CreateDatabase(_targetDBConn, initCatalog, server, True)
                        If Not bRes Then
                            _targetDBConn = ""
                            _targetDBName = ""
                        Else
                            _targetDBName = initCatalog
                        End If
                    End If
                End If
                ' Also runs when the connection string came back empty, leaving the previous
                ' target name on show.
                txtTargetDB.Text = _targetDBName
            Else
                ' do nothing, they hit Cancel
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnAll_Click(sender As Object, e As EventArgs) Handles btnAll.Click
        SelectAll(True)
    End Sub 'btnAll_Click()

    Private Sub btnNone_Click(sender As Object, e As EventArgs) Handles btnNone.Click
        SelectAll(False)
    End Sub 'btnNone_Click()

    ''' <summary>
    ''' Shared by the All/None buttons and LoadTableList; On Error Resume Next skips any item that
    ''' fails.
    ''' </summary>
    Private Sub SelectAll(isChecked As Boolean)
        On Error Resume Next

        Dim cnt As Integer = 0
        With lstTables
            For cnt = 0 To .Items.Count - 1
                .SetItemChecked(cnt, isChecked)
            Next
        End With
    End Sub

    ''' <summary>
    ''' Edits the filter part of an item. The split is on the first colon: "Orders : Total &gt; 5"
    ''' yields table "Orders" and filter "Total &gt; 5". An empty answer, including Cancel, leaves
    ''' just the bare table name.
    ''' </summary>
    Private Sub lstTables_DoubleClick(sender As Object, e As EventArgs) Handles lstTables.DoubleClick
        Dim index = 0
        Dim itemText As String = "", itemTextFilter As String = ""
        Try
            With lstTables
                index = .SelectedIndex
                If index > -1 Then
                    itemText = .SelectedItem.ToString
                    If itemText.Contains(" : ") Then
                        itemTextFilter = itemText.Substring(itemText.IndexOf(":") + 1).Trim
                        itemText = itemText.Substring(0, itemText.IndexOf(":")).Trim
                    End If
                    itemTextFilter = InputBox("Add or Edit the Filter for " & itemText & ":", "Add Table Filter", itemTextFilter)
                    ' Entering "Total > 5" for "Orders" gives "Orders : Total > 5", the format
                    ' CreateScripts and SaveTableList rely on.
                    If itemTextFilter.Length > 0 Then itemText &= " : " & itemTextFilter
                    .Items(index) = itemText
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnCreateScripts_Click(sender As Object, e As EventArgs) Handles btnCreateScripts.Click
        If ValidateInput() Then
            Dim res As DialogResult = MessageBox.Show("Ready to create the scripts?", "Create Scripts?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If res = DialogResult.Yes Then
                CreateScripts()
            End If
        End If
    End Sub

    Private Sub CreateScripts()
        ' SELECT INTO creates the target table, so it must not already exist in the target
        ' database. It copies no primary key, which is why the index step follows. Example: SELECT
        ' * INTO [NewDb].[dbo].[Orders] FROM [OldDb].[dbo].[Orders] WHERE (Total > 5) AND IsDeleted
        ' = 'No'.
        Dim sqlScript As String = "SELECT * INTO [<<TARGETDB>>].[dbo].[<<TABLENAME>>] FROM [<<SOURCEDB>>].[dbo].[<<TABLENAME>>]"
        Dim tableScript As String = ""
        Dim scriptFile As String = ""
        Dim bExcludeDeleted As Boolean = chkExcludeDeleted.Checked
        Dim cnt As Integer = 0
        Try
            ' One file per source database; deleting it first means the appends below build it
            ' fresh each run.
            scriptFile = gFiles.DesktopFolderPath() & _sourceDBName & "_ConvertDBScripts.txt"
            If File.Exists(scriptFile) Then File.Delete(scriptFile)

            With lstTables
                For cnt = 0 To .CheckedItems.Count - 1
                    Dim itemText As String = .CheckedItems(cnt).ToString
                    Dim itemTextFilter As String = ""
                    If itemText.Length > 0 Then
                        If itemText.Contains(" : ") Then
                            itemTextFilter = itemText.Substring(itemText.IndexOf(":") + 1).Trim
                            itemText = itemText.Substring(0, itemText.IndexOf(":")).Trim
                        End If
                        'create sql script
                        tableScript = sqlScript.Replace("<<TABLENAME>>", itemText)
                        tableScript = tableScript.Replace("<<SOURCEDB>>", _sourceDBName)
                        tableScript = tableScript.Replace("<<TARGETDB>>", _targetDBName)
                        ' Parentheses keep an OR in the user's filter from escaping the IsDeleted
                        ' condition added next.
                        If itemTextFilter.Length > 0 Then tableScript &= " WHERE (" & itemTextFilter & ")"
                        If bExcludeDeleted Then
                            ' A " WHERE " here can only come from the filter just appended, so the
                            ' deleted-row test is joined with AND.
                            If tableScript.Contains(" WHERE ") Then
                                tableScript &= " AND IsDeleted = 'No'"
                            Else
                                tableScript &= " WHERE IsDeleted = 'No'"
                            End If
                        End If
                        'save to file
                        File.AppendAllText(scriptFile, tableScript & vbCrLf & vbCrLf)
                    End If
                Next
            End With

            'open the file for review
            If File.Exists(scriptFile) Then
                ' The file exists only if at least one checked item had text, so nothing is shown
                ' when none was written.
                MessageBox.Show("The scripts have been saved to '" & scriptFile & ".", "Scripts Created", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Call gFiles.LaunchFile(scriptFile, 0, False)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnCreateIndexes_Click(sender As Object, e As EventArgs) Handles btnCreateIndexes.Click
        If ValidateInput() Then
            CreateIndexes()
        End If
    End Sub

    Private Sub CreateIndexes()
        ' _keyFld is the txtKeyField value captured by the ValidateInput that runs just before.
        ' With key KeyID and table Orders one line reads: ALTER TABLE
        ' [NewDb].[dbo].[Orders] ADD CONSTRAINT [KeyID_Orders_PK] PRIMARY KEY CLUSTERED (KeyID).
        Dim indexScript As String = "ALTER TABLE [<<TARGETDB>>].[dbo].[<<TABLENAME>>] ADD CONSTRAINT [" & _keyFld & "_<<TABLENAME>>_PK] PRIMARY KEY CLUSTERED (" & _keyFld & ")"
        Dim indexScriptFile As String = ""
        Dim cnt As Integer = 0
        ' Asked before anything is written; No leaves any earlier index file untouched.
        Dim resp As DialogResult = MessageBox.Show("Are you SURE the ID field in these tables are " & _keyFld & "?", "Ok To Go?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
        If resp = Windows.Forms.DialogResult.No Then Exit Sub
        Try
            'create indexes
            indexScriptFile = gFiles.DesktopFolderPath() & _sourceDBName & "_CreateTableIndexes.txt"
            If File.Exists(indexScriptFile) Then File.Delete(indexScriptFile)
            ' The target is substituted once because it is the same for every table; the table
            ' name goes into a new string per item so the template stays reusable.
            indexScript = indexScript.Replace("<<TARGETDB>>", _targetDBName)

            With lstTables
                For cnt = 0 To .CheckedItems.Count - 1
                    Dim itemText As String = .CheckedItems(cnt).ToString
                    Dim itemTextFilter As String = ""
                    If itemText.Length > 0 Then
                        If itemText.Contains(" : ") Then
                            ' Filters only affect which rows are copied, so the bare table name is
                            ' all the constraint needs.
                            itemText = itemText.Substring(0, itemText.IndexOf(":")).Trim
                        End If
                        'create sql script
                        itemText = itemText.Trim
                        Dim tableIndexScript As String = indexScript.Replace("<<TABLENAME>>", itemText)
                        'save to file
                        File.AppendAllText(indexScriptFile, tableIndexScript & vbCrLf & vbCrLf)
                    End If
                Next
            End With

            'open the file for review
            If File.Exists(indexScriptFile) Then
                MessageBox.Show("The Index Scripts have been saved to '" & indexScriptFile & "'. Run these scripts in SQL Management Studio to add the Primary Key indexes to all tables.", "Index Scripts Created", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Call gFiles.LaunchFile(indexScriptFile, 0, False)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Adds "server" &amp; SQL_DELIM &amp; "target" to the preferred database list, creating the
    ''' list if there is none.
    ''' </summary>
    Private Sub btnUpdateList_Click(sender As Object, e As EventArgs) Handles btnUpdateList.Click
        On Error Resume Next

        If _targetDBName.Length = 0 Then
            MessageBox.Show("Please click the 'Browse' button to define a new SQL Database.", "No Target Database", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Exit Sub
        End If
        Dim dbName = String.Concat(_serverName, SQL_DELIM, _targetDBName)
        Dim arNames As ArrayList = gPrefs.PrefDatabaseList
        If arNames IsNot Nothing Then
            'add the list name if it is not there
            If arNames.Contains(dbName) Then
            Else
                arNames.Add(dbName)
            End If
        Else
            arNames = New ArrayList
            arNames.Add(dbName)
        End If
        ' Assigned back even when unchanged, so the preference setter receives the full list
        ' either way.
        gPrefs.PrefDatabaseList = arNames
        MessageBox.Show("The List has been successfully updated.", "Name Added", MessageBoxButtons.OK, MessageBoxIcon.Information)

    End Sub

    Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
        SaveTableList()
    End Sub

    Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
        LoadTableList()
    End Sub

    ''' <summary>
    ''' Saves the checked items with their filters, one per line, in the format LoadTableList reads
    ''' back.
    ''' </summary>
    Private Sub SaveTableList()
        Dim filepath As String = ""
        Dim id = mData.CreateUniqueID
        Dim cnt As Integer = 0
        Try
            'create file name
            id = id.Substring(0, 6)
            filepath = gFiles.DesktopFolderPath() & _sourceDBName & "_TableList_" & id & ".txt"
            If File.Exists(filepath) Then File.Delete(filepath)

            With lstTables
                For cnt = 0 To .CheckedItems.Count - 1
                    Dim itemText As String = .CheckedItems(cnt).ToString
                    'save to file
                    File.AppendAllText(filepath, itemText & vbCrLf)
                Next
            End With
            If File.Exists(filepath) Then
                MessageBox.Show("The list was saved As " & filepath & ".", "List Saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Else
                ' With nothing checked no line is appended, so no file is created.
                MessageBox.Show("No tables are checked, so no list was saved.", "List Not Saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Two modes. If the list already has tables, each is unchecked and then checked again only if
    ''' a file line equals its bare name or starts with "name : ", taking that line's filter. If the
    ''' list is empty, the file's lines become the list and all are checked. Example: item "Orders"
    ''' and line "Orders : Total &gt; 5" give a checked "Orders : Total &gt; 5".
    ''' </summary>
    Private Sub LoadTableList()
        Dim filepath As String = gDialogs.ShowOpenDialog("Choose Table List", "*.txt", gFiles.DesktopFolderPath(), False)
        Dim cnt As Integer = 0
        Dim cnt2 As Integer = 0
        Try
            If filepath.Length > 0 Then
                Dim res As DialogResult = MessageBox.Show("Do you want to apply your previous settings from the contents from" & filepath & "?", "Update Table Selections?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
                If res = DialogResult.Yes Then
                    Dim ar = File.ReadAllLines(filepath)
                    With lstTables
                        If .Items.Count > 0 Then
                            For cnt = 0 To .Items.Count - 1
                                .SetItemChecked(cnt, False)
                                Dim s As String = .Items(cnt).ToString
                                ' Strips any current filter so matching uses the bare table name.
                                If s.Contains(" : ") Then s = s.Substring(0, s.IndexOf(":")).Trim
                                For cnt2 = 0 To ar.GetUpperBound(0)
                                    ' Names in the file that are not in the list are ignored; the
                                    ' first matching line wins, and the match is case-sensitive.
                                    If ar(cnt2) = s Or ar(cnt2).StartsWith(s & " : ") Then
                                        .Items(cnt) = ar(cnt2)
                                        .SetItemChecked(cnt, True)
                                        Exit For
                                    End If
                                Next
                            Next
                        Else
                            For cnt = 0 To ar.GetUpperBound(0)
                                Dim s As String = ar(cnt).ToString.Trim
                                ' Lines are trimmed and blank ones skipped only when the list is
                                ' built from the file.
                                If s.Length > 0 Then .Items.Add(s)
                            Next
                            Call SelectAll(True)
                        End If
                        .TopIndex = 0
                    End With
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        _isClosing = True
        ' Setting DialogResult closes the modal dialog and makes ShowDialog return OK.
        Me.DialogResult = DialogResult.OK
    End Sub 'btnOK_Click()

#Region "Validate"

    ''' <summary>
    ''' Checks run in order and stop at the first failure: target chosen, at least one table
    ''' checked, key field filled. Exit Try jumps to the Return with bRet still False, and focus
    ''' moves to the control needing attention where one applies.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Dim bRet As Boolean = False

        Try
            If txtTargetDB.Text.Length = 0 Then
                MessageBox.Show("Please click the 'Browse' button to define a new SQL Database.",
                                "No Target Database", MessageBoxButtons.OK, MessageBoxIcon.Information)
                btnBrowseTarg.Select()
                Exit Try
            ElseIf lstTables.CheckedItems.Count = 0 Then
                MessageBox.Show("Please select at least one table to import.",
                                "No Tables Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
                Exit Try
            ElseIf txtKeyField.Text.Length = 0 Then
                MessageBox.Show("Please enter the correct Key (ID) field for this database (KeyID).",
                                "No Key Field", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtKeyField.Select()
                Exit Try
            Else
                ' This is the only place _keyFld changes after construction. CreateIndexes reads
                ' it after its caller has validated.
                _keyFld = txtKeyField.Text
                bRet = True
            End If
        Catch ex As Exception
            bRet = False
            ' Unexpected errors count as invalid input, so neither script is written.
            gLogs.WriteToLog(ex, False, "")
        End Try
        Return bRet
    End Function


#End Region

End Class
