Friend Class dlgScriptMgr
    Inherits baseDlg

    ''' <summary>
    ''' Path of the script file most recently saved or opened; SaveScript and OpenScript both set it
    ''' from the path the user chose.
    ''' </summary>
    Private _currentScript As String = ""
    ''' <summary>
    ''' Connection string given to ShowScriptManager; every statement RunScript sends to gData uses
    ''' it.
    ''' </summary>
    Private _currentConn As String = ""
    Private _scriptFile As String = ""
    Private _systemTableList As ArrayList
    Private _accessDBPwd As String = ""
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Returns True only when the user closes with OK, and only then is qryScript overwritten with
    ''' the edited text; on Cancel or an exception the caller's string is left as it was and False
    ''' comes back.
    ''' </summary>
    Friend Overloads Function ShowScriptManager(ByRef qryScript As String, ByVal connectionString As String,
        ByVal systemTableList As ArrayList, ByVal accessDBPwd As String,
        Optional ByVal sampleScriptPath As String = "") As Boolean
        ' The result and closing flag are reset on every call, so a value left from an earlier
        ' showing of the same form cannot carry into this one.
        _retValue = False
        _currentConn = connectionString
        _systemTableList = systemTableList
        _accessDBPwd = accessDBPwd
        _isClosing = False
        Try
            _allowEnterToCloseForm = False
            _myName = "ScriptManager."
            ' The label names mData.CurrentDatabase rather than anything parsed from
            ' connectionString.
            lblConn.Text = "Connected To: " & mData.CurrentDatabase
            txtScript.Text = qryScript
            txtScript.Select()
            ' ShowDialog blocks until btnOK or btnCancel sets DialogResult; btnOK does so only
            ' after ValidateInput passes.
            If Me.ShowDialog = DialogResult.OK Then
                qryScript = txtScript.Text
                _retValue = True
            End If
        Catch ex As Exception
            _retValue = False
            WriteToLog(ex, True, "")
        End Try
        Return _retValue

    End Function
    ''' <summary>
    ''' Hands the current script to the query builder and replaces the editor text only when the
    ''' builder returns True, so cancelling the builder keeps the user's script. It uses
    ''' CurrentDatabaseType and CurrentConnectionString, not the connection held in _currentConn.
    ''' </summary>
    Private Sub ShowQueryBuilder()
        Dim myScript As String = txtScript.Text
        Dim dbType As String = CurrentDatabaseType
        Try
            Dim myName As String = ""
            Dim myFld As String = ""
            If mData.ShowQueryBuilder(myScript, myName, dbType, myFld, (FLD_KEYID), CurrentConnectionString, "", True) Then
                txtScript.Text = myScript
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

    End Sub
    ''' <summary>
    ''' Runs the trimmed script and writes an outcome to txtResults. Branches are tried in order on
    ''' the upper-cased text, so UPDATE FROM LOOKUP must stay ahead of the plain UPDATE test, which
    ''' would otherwise catch it. An empty script only clears the results box.
    ''' </summary>
    Private Sub RunScript()
        Dim qry As String = txtScript.Text.Trim
        Dim numRecs As Integer = 0
        Dim resultsText As String = ""
        Try
            txtResults.Text = ""
            If qry.Length > 0 Then
                ' @NOW is matched case-sensitively, so @now stays as typed, while the command
                ' keywords below are matched in any case.
                If qry.Contains("@NOW") Then
                    Dim replaceValue As String
                    Dim myDate As Date = Date.Now
                    myDate = myDate.ToUniversalTime
                    ' The current UTC time becomes an OLE Automation date, a day count whose
                    ' fraction is the time of day (6 a.m. adds .25); the invariant culture keeps
                    ' the decimal separator a period whatever the user's locale.
                    replaceValue = myDate.ToOADate.ToString(Globalization.CultureInfo.InvariantCulture)
                    qry = qry.Replace("@NOW", replaceValue)
                End If
                If qry.ToUpper.StartsWith("SELECT") Then
                    ' The table name read from the query is passed to ReadDataTable and also
                    ' labels the worksheet.
                    Dim tblName As String = ReadTableNameFromQuery(qry, False)
                    Dim tmpExcludedFields As String = ""
                    Dim dt As DataTable = gData.ReadDataTable(_currentConn, qry, tmpExcludedFields, tblName, "", "", "", "", "", 0, False)
                    If dt IsNot Nothing Then
                        resultsText = "No Data Found"
                        ' A table with no rows keeps the No Data Found text; a Nothing result
                        ' leaves resultsText empty.
                        If dt.Rows.Count > 0 Then
                            Dim numResults As Integer = dt.Rows.Count
                            ' FormatNumber with zero decimals groups digits by the current
                            ' culture, e.g. 12345 shows as 12,345 under English settings.
                            Dim results As String = FormatNumber(numResults, 0)
                            resultsText = results & " Rows Found"
                            Dim showInWorksheet As Boolean = True
                            ' Above 5000 rows the worksheet opens only if the user answers Yes;
                            ' the row count is reported either way.
                            If numResults > 5000 Then showInWorksheet =
                                MessageBox.Show("There are " & results & " records in the results... Do you want to open it in the worksheet?",
                                    "Open Worksheet?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes
                            If showInWorksheet Then mData.ShowWorksheet(dt, tblName, True, "Query Results for " & tblName, "")
                        End If
                    End If
                ElseIf qry.ToUpper.StartsWith("OPEN TABLE") Then
                    ' Everything after the keyword, trimmed, is the table name: OPEN TABLE
                    ' Customers gives Customers. A bare keyword gives an empty name and nothing
                    ' happens.
                    Dim tblName As String = qry.Substring("OPEN TABLE".Length).Trim
                    If tblName.Length > 0 Then gBase.OpenNextPage(tblName, "", False, "")
                ElseIf qry.ToUpper.StartsWith("UPDATE FROM LOOKUP") Then
                    ' The remainder after the keyword is passed whole to
                    ' UpdateTableFromLookupSource; this branch sets no result text.
                    Dim cmd As String = qry.Substring("UPDATE FROM LOOKUP".Length).Trim
                    If cmd.Length > 0 Then
                        Dim numRows As Integer = UpdateTableFromLookupSource(cmd)
                    End If
                ElseIf qry.ToUpper.StartsWith("REFRESH TABLE") Then
                    Dim tblName As String = qry.Substring("REFRESH TABLE".Length).Trim
                    If tblName.Length > 0 Then
                        Dim wasOpen As Boolean = False
                        ' wasOpen is passed for ReferenceToTableObject to set; when it stays False
                        ' the table was not open before, so it is closed again after resaving,
                        ' while an already open table stays open.
                        Dim tbl As baseTalvelia.objTbl = gBase.ReferenceToTableObject(wasOpen, tblName)
                        If tbl IsNot Nothing Then
                            tbl.ResaveTable("", True, False, "")
                            If wasOpen = False Then
                                gBase.CloseAppObject(tblName)
                                tbl = Nothing
                            End If
                        End If
                    End If
                ElseIf qry.ToUpper.StartsWith("@RUN(") Then
                    qry = qry.Replace("@RUN(", "")
                    qry = qry.Replace(")", "")
                ElseIf qry.ToUpper.StartsWith("IMPORT INTO") Then
                    ' The mixed-case literal is used only for its length, which equals that of
                    ' IMPORT INTO, so the cut lands in the same place.
                    Dim tblName As String = qry.Substring("Import Into".Length).Trim
                    If tblName.Length > 0 Then
                        Dim wasOpen As Boolean = False
                        Dim tbl As baseTalvelia.objTbl = gBase.ReferenceToTableObject(wasOpen, tblName)
                        If tbl IsNot Nothing Then
                            tbl.ImportData(True, "")
                            If wasOpen = False Then
                                gBase.CloseAppObject(tblName)
                                tbl = Nothing
                            End If
                        End If
                    End If
                ElseIf qry.ToUpper.StartsWith("EXPORT FROM") Then
                    ' As with import, only the literal's length matters, and the table is closed
                    ' afterwards only if this lookup opened it.
                    Dim tblName As String = qry.Substring("Export From".Length).Trim
                    If tblName.Length > 0 Then
                        Dim wasOpen As Boolean = False
                        Dim tbl As baseTalvelia.objTbl = gBase.ReferenceToTableObject(wasOpen, tblName)
                        If tbl IsNot Nothing Then
                            tbl.ExportData("", "", True, False, False, True)
                            If wasOpen = False Then
                                gBase.CloseAppObject(tblName)
                                tbl = Nothing
                            End If
                        End If
                    End If
                ElseIf qry.ToUpper.StartsWith("UPDATE") Or qry.ToUpper.StartsWith("INSERT INTO") Or qry.ToUpper.StartsWith("DELETE FROM") Then
                    ' A script spanning several lines is taken as one statement per line, each run
                    ' with False as the third argument, so there is no test pass.
                    If qry.Contains(vbCrLf) Then
                        resultsText = ""
                        ' Splitting on whole line breaks and dropping empty pieces keeps blank
                        ' lines out of the statements and out of the count in the prompt.
                        Dim cmds() As String = qry.Split(New String() {vbCrLf, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                        Dim thisRecs As Integer = 0
                        If cmds IsNot Nothing Then
                            ' Declining the prompt leaves numRecs at 0, so execution falls through
                            ' to the shared reporting below and, for an UPDATE, shows No Records
                            ' Found.
                            If MessageBox.Show("There are " & cmds.Length.ToString & " Queries to run....continue?", "Run All?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                For Each cmd As String In cmds
                                    If cmd.Length > 0 Then
                                        thisRecs = gData.ExecuteUpdateQuery(_currentConn, cmd, False, True)
                                        If thisRecs > 0 Then numRecs += thisRecs
                                        ' Each line's count gets its own results line, e.g. two
                                        ' statements touching 3 and 0 rows give 3 Record(s)
                                        ' Updated followed by 0 Record(s) Updated.
                                        resultsText = resultsText & thisRecs.ToString & " Record(s) Updated." & vbCrLf
                                    End If
                                Next
                                cmds = Nothing
                                txtResults.Text = resultsText
                                ' Leaving here skips the final assignment to txtResults, which was
                                ' just set directly.
                                Exit Sub
                            End If
                        End If
                    Else
                        ' This test run is rolled back; its count is shown as what the statement
                        ' affects, and the statement runs for real only if the user confirms.
                        numRecs = gData.ExecuteUpdateQuery(_currentConn, qry, True, True)
                    End If
                    ' A negative count from ExecuteUpdateQuery is treated as failure throughout
                    ' this method.
                    If numRecs < 0 Then
                        resultsText = "Results = ERROR!"
                    ElseIf qry.ToUpper.StartsWith("UPDATE") Then
                        ' As the message states, from 9000 rows the change has already been
                        ' applied by the first call.
                        If numRecs >= 9000 Then
                            resultsText = "The number of rows affected (" & numRecs.ToString & ") exceeded " & vbCrLf &
                                "the number of locks for this table; consequently the 'test run' for the query was " & vbCrLf &
                                "skipped and the UPDATE was applied.  If you do NOT want this change for all of these " & vbCrLf &
                                "records, re-write the query to reverse these changes."
                        ElseIf numRecs > 0 Then
                            resultsText = "Results = " & numRecs.ToString & " Record(s) Updated"
                            ' The preview goes straight into txtResults so it is visible while the
                            ' confirmation box is open; resultsText replaces it when the method
                            ' ends.
                            txtResults.Text = "If run, this will update " & numRecs.ToString & " Record(s)"
                            If MessageBox.Show("Do you want to run this statement?", "Run Query?",
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                ' This second call passes False and so applies the statement; its
                                ' count replaces the tested one.
                                numRecs = gData.ExecuteUpdateQuery(_currentConn, qry, False, True)
                                If numRecs < 0 Then
                                    MessageBox.Show("An error running the query has occurred; " _
                                    & "please close this dialog and view the data in the worksheet " _
                                    & "to see what was affected.", "Unknown Error",
                                       MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                                Else
                                    resultsText = resultsText & Environment.NewLine & "Query Successful!"
                                End If
                            Else
                                ' Declining keeps the tested count as the reported figure.
                                resultsText = numRecs.ToString & " Record(s) Tested."
                            End If
                        Else
                            resultsText = "No Records Found"
                        End If

                    Else
                        ' INSERT and DELETE follow the same test-then-confirm path as UPDATE, but
                        ' from 9000 rows they keep the Updated wording instead of the lock
                        ' message.
                        If numRecs > 0 Then
                            resultsText = "Results = " & numRecs.ToString & " Record(s) Updated"
                            txtResults.Text = "If run, this will update " & numRecs.ToString & " Record(s)"
                            ' From 9000 rows the first call has already applied the statement, so it
                            ' is not offered again.
                            If numRecs < 9000 AndAlso MessageBox.Show("Do you want to run this statement?", "Run Query?",
                                MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                                numRecs = gData.ExecuteUpdateQuery(_currentConn, qry, False, True)
                                If numRecs < 0 Then
                                    MessageBox.Show("An error running the query has occurred; " _
                                    & "please close this dialog and view the data in the worksheet " _
                                    & "to see what was affected.", "Unknown Error",
                                       MessageBoxButtons.OK, MessageBoxIcon.Asterisk)
                                Else
                                    resultsText = resultsText & Environment.NewLine & "Query Successful!"
                                End If
                            End If
                        Else
                            resultsText = "No Records Found"
                        End If
                    End If
                ElseIf qry.ToUpper.StartsWith("ALTER ") Or qry.ToUpper.StartsWith("DROP ") Then
                    ' The statement runs only for the database types listed here; SQL Server and
                    ' SQLite failures show a syntax reminder instead of a bare error.
                    Dim fType As String = mData.DatabaseTypeFromConnectionString(_currentConn, False)
                    Select Case fType

                        Case FileTypeAccess
                            numRecs = gData.ExecuteUpdateQuery(_currentConn, qry, False, True)
                            If numRecs > -1 Then
                                resultsText = "Schema Successfully Updated"
                            Else
                                resultsText = "Results = ERROR!"
                            End If

                        Case FileTypeSQL, FileTypeSQLEXP
                            numRecs = gData.ExecuteUpdateQuery(_currentConn, qry, False, True)
                            If numRecs > -1 Then
                                resultsText = "Schema Successfully Updated"
                            Else
                                resultsText = "SQL SYNTAX:" & vbCrLf & vbCrLf &
                                    "sp_rename 'table_name', 'new_table_name';" & vbCrLf &
                                    "sp_rename '[databaseName].[dbo].[tableName].columnName', 'new_column_name', 'COLUMN'"
                            End If
                        Case FileTypeSQLite
                            numRecs = gData.ExecuteUpdateQuery(_currentConn, qry, False, True)
                            If numRecs > -1 Then
                                resultsText = "Schema Successfully Updated"
                            Else
                                resultsText = "SQLite SYNTAX:" & vbCrLf & vbCrLf &
                                   "ALTER TABLE <name> RENAME TO <new name>" & vbCrLf &
                                   "ALTER TABLE <name> RENAME COLUMN <currentcolumn> TO <newColumn>" & vbCrLf &
                                   "ALTER TABLE <name> ADD COLUMN columnName type(size)"
                            End If

                        Case Else
                            resultsText = "You cannot use a Schema Update command on this type of database."
                    End Select
                    ' After a successful DROP, the application object of the same name is closed.
                    ' The cut skips the length of DROP TABLE plus one character: DROP TABLE Orders
                    ' leaves Orders, and a remainder containing a space is not passed on.
                    If qry.ToUpper.StartsWith("DROP ") And numRecs > -1 Then
                        Dim tableName As String = qry.Substring("DROP TABLE".Length + 1).Trim
                        If tableName.Contains(" ") = False Then gBase.CloseAppObject(tableName)
                    End If
                Else
                    ' Any other statement runs once with no preview; only a negative count is
                    ' reported as an error.
                    numRecs = gData.ExecuteUpdateQuery(_currentConn, qry, False, True)
                    If numRecs > -1 Then
                        resultsText = numRecs.ToString & " Record(s) Affected"
                    Else
                        resultsText = "Results = ERROR!"
                    End If
                End If
            End If
            ' Reached by every branch except the multi-line run, so a branch that sets no text
            ' leaves the box empty.
            txtResults.Text = resultsText
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Renders a DataTable as fixed-width text with a header line. Row 0 of xtab holds the column
    ''' names and rows 1 to Rows.Count hold the cell strings, which is why the first dimension is
    ''' declared with Rows.Count as its upper bound.
    ''' </summary>
    Private Function CopyDataTableToText(ByRef dtTable As DataTable) As String
        Dim theText As String = ""
        Dim fillWith As Integer = 3
        Dim xtab(,) As Object = Nothing
        Dim xLen() As Integer = Nothing
        Dim xPad() As String = Nothing
        Dim roCtr As Integer = 0
        Dim colCtr As Integer = 0
        Try
            xtab = New Object(dtTable.Rows.Count, dtTable.Columns.Count - 1) {}  'rows, columns (0 based)
            xLen = New Integer(xtab.GetUpperBound(1)) {} 'columns (0 based)
            xPad = New String(xtab.GetUpperBound(1)) {}  'columns (0-based)
            For colCtr = 0 To dtTable.Columns.Count - 1
                xtab(0, colCtr) = dtTable.Columns(colCtr).ColumnName
                ' Widths start from the header, so a long column name is never cut.
                xLen(colCtr) = xtab(0, colCtr).ToString.Length
                xPad(colCtr) = "number"        'initialize padding
            Next
            For roCtr = 0 To dtTable.Rows.Count - 1
                For colCtr = 0 To dtTable.Columns.Count - 1
                    Dim newStr As String = dtTable.Rows(roCtr)(colCtr).ToString
                    xtab(roCtr + 1, colCtr) = newStr
                    If newStr.Length > xLen(colCtr) Then
                        xLen(colCtr) = newStr.Length
                    End If
                    ' One non-numeric cell turns the whole column to left alignment; a DBNull cell
                    ' converts to an empty string, which IsNumeric rejects, so it does too. Header
                    ' names are never tested.
                    If IsNumeric(newStr) = False Then
                        xPad(colCtr) = "text"
                    End If
                Next
            Next
            For roCtr = 0 To xtab.GetUpperBound(0)
                For colCtr = 0 To xtab.GetUpperBound(1)
                    Dim newVal As String = xtab(roCtr, colCtr).ToString
                    ' Each cell gets its column width plus three spaces: a Qty column holding 5
                    ' and 120 is 3 wide, so each cell becomes 6 characters, right-aligned as '
                    ' 5' and '   120'.
                    If xPad(colCtr) = "number" Then
                        newVal = newVal.PadLeft(xLen(colCtr) + fillWith)
                    Else
                        newVal = newVal.PadRight(xLen(colCtr) + fillWith)
                    End If
                    theText = theText & newVal
                Next
                theText = theText & Environment.NewLine
            Next
        Catch ex As Exception
            ' On any failure the partial text is discarded and an empty string is returned.
            theText = ""
            WriteToLog(ex, True, "")
        Finally
            xtab = Nothing
            xLen = Nothing
            xPad = Nothing
        End Try
        Return theText
    End Function
    ''' <summary>
    ''' Saves the trimmed script to a file the user picks; an empty script opens no dialog, and an
    ''' empty path from the dialog counts as cancel, leaving _currentScript unchanged.
    ''' </summary>
    Private Sub SaveScript()
        Dim newScript As String = txtScript.Text.Trim
        Try
            If newScript.Length > 0 Then
                Dim newFile As String = gDialogs.ShowSaveDialog("Save Script As...", ".txt", "", "", True, "")
                If newFile.Length > 0 Then
                    _currentScript = newFile
                    IO.File.WriteAllText(_currentScript, newScript)
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub OpenScript()
        Dim newScript As String = txtScript.Text.Trim
        Try
            If newScript.Length > 0 Then
                ' The current text is offered for saving first; the open dialog follows whether
                ' the user saves, declines or cancels the save dialog.
                If MessageBox.Show("Do you want to save this script?", "Save Script?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                    SaveScript()
                End If
            End If
            Dim newFile As String = gDialogs.ShowOpenDialog("Open Script File", ".txt", "", False)
            If newFile.Length > 0 Then
                _currentScript = newFile
                ' Loading new text raises TextChanged, which clears the previous results.
                txtScript.Text = IO.File.ReadAllText(_currentScript)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnQryBldr_Click(sender As Object, e As EventArgs) Handles btnQryBldr.Click
        On Error Resume Next
        ShowQueryBuilder()
    End Sub
    Private Sub btnRun_Click(sender As Object, e As EventArgs) Handles btnRun.Click
        On Error Resume Next
        RunScript()
    End Sub

    Private Sub txtScript_TextChanged(sender As Object, e As EventArgs) Handles txtScript.TextChanged
        ' Clearing on every edit keeps the results from describing a script that has since
        ' changed.
        txtResults.Text = ""
    End Sub
    Private Sub miDeleteOrphanChild_Click(sender As Object, e As EventArgs) Handles miDeleteOrphanChild.Click
        ' Fills txtClipboard with a template; its angle-bracket placeholders must be replaced
        ' before the statement can run.
        txtClipboard.Text = "DELETE FROM <child_table> LEFT JOIN <parent_table> ON <child_Table>.<parent_KeyID> = <parent_table>.KeyID WHERE <parent_table>.KeyID IS NULL"

    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            ' Setting DialogResult on the modal form closes it and returns control to ShowDialog
            ' in ShowScriptManager, which copies the script back.
            If ValidateInput() Then
                _isClosing = True
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        On Error Resume Next
        _isClosing = True
        ' Cancel skips validation, so the dialog can be dismissed even with an empty script.
        Me.DialogResult = DialogResult.Cancel
    End Sub
    Private Function ValidateInput() As Boolean
        Dim rvalue As Boolean = False
        Try
            ' The length is checked untrimmed, so a script of only spaces passes here even though
            ' RunScript treats it as empty.
            If txtScript.Text.Length > 0 Then
                rvalue = True
            Else
                MessageBox.Show("Please enter a Script.", "No Script", MessageBoxButtons.OK, MessageBoxIcon.Information)
                txtScript.Select()
            End If
        Catch ex As Exception
            rvalue = False
            WriteToLog(ex, True, "")
        End Try
        Return rvalue
    End Function

End Class
