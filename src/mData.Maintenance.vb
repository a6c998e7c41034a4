' Provides four user-triggered maintenance routines for the current database: stripping columns
' that are not in the design, dropping tables the design does not list, realigning column types
' and lengths with the design, and purging rows flagged IsDeleted = 'Yes'. Each routine asks for
' Yes/No confirmation first and closes open application objects before touching the schema. Each
' then works from the pipe-separated list of designed tables returned by AppAllTables, shows
' per-table progress and reports a summary in a message box. Exceptions are written to the log,
' and the Finally block always clears the progress bar, so an error never leaves it showing.
Partial Module mData

    Friend Sub DeleteOrphanFields()
        ' The design's table names come back as one pipe-separated string, for example
        ' "Orders|Items", which is split into an array for the checklist dialog.
        Dim tblNames As String = gApp.AppAllTables(True)
        Dim tblNameList() As String = tblNames.Split("|")
        Dim message1 As String = ""
        Dim msgUpdate As String = ""
        Dim msgNoUpdate As String = ""
        ' The database type is captured once and decides below whether each table goes through the
        ' SQLite rebuild or is only referenced.
        Dim dbType As String = CurrentDatabaseType
        ' foundRecords is never read in this routine.
        Dim foundRecords As Integer = 0
        Try
            Dim yn As DialogResult = MessageBox.Show("Do you want to remove all fields NOT included in the current design?", "Remove Old Fields?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If (yn = DialogResult.Yes) Then
                ' The flag is True for every type except SQLite and stays raised only while this
                ' routine runs, because the Finally block resets it to False even after an
                ' exception.
                TableRemoveUnusedFields = (dbType <> mData.FileTypeSQLite)
                ' ShowCheckListBox takes an ArrayList, so the split array is copied into one and
                ' passed as both the item list and the initially checked list.
                Dim listCol As New ArrayList
                For Each tbl As String In tblNameList
                    listCol.Add(tbl)
                Next
                tblNameList = Nothing
                ' A Nothing result means the dialog returned no selection, and the whole update
                ' step is skipped without any summary message.
                Dim alTables As ArrayList = gDialogs.ShowCheckListBox(listCol, listCol, "Choose Tables to Review", False, False, False)

                If (alTables Is Nothing = False) Then
                    If (alTables.Count > 0) Then
                        For Each tblName As String In alTables
                            ' Empty names are skipped, for example the empty entry a trailing pipe
                            ' would produce.
                            If (tblName.Length > 0) Then
                                gWait.ShowProgressBar("Updating " & tblName & "...")
                                ' Open application objects are closed before each table so the
                                ' table is not held open while it is referenced or rebuilt.
                                gBase.CloseAllAppObjects(False)
                                Dim objWasOpen As Boolean = False
                                Dim rebuilt As Boolean = True
                                Dim tblObj As objTbl = Nothing
                                If (dbType = FileTypeSQLite) Then
                                    'Must Rename original table to Orphan and create new Table, then copy records from both
                                    'Create TMP table as new name and confirm validity
                                    Dim tblNameTMP As String = tblName & "_TMP"
                                    Dim isValid As Boolean = False
                                    ' rebuilt starts False for SQLite and only becomes True after
                                    ' the copy, drop, rename and existence check all succeed;
                                    ' other database types keep the initial True.
                                    rebuilt = False
                                    ' objWasOpen is passed ByRef and records whether the table
                                    ' object was already open, which decides later whether this
                                    ' routine closes it again.
                                    tblObj = gBase.ReferenceToTableObject(objWasOpen, tblName)
                                    If tblObj IsNot Nothing AndAlso gDataSQLite.ValidateTable(isValid, _currentConnString, tblNameTMP, tblObj._fldNames, tblObj._fldTypes, tblObj._fldLengths, True, False) Then
                                        'copy records from original to TMP Table
                                        Dim fldNames As String = tblObj._fldNames.Replace("|", ", ")
                                        Dim cmd As String = "INSERT INTO " & tblNameTMP & " (" & fldNames & " ) SELECT " & fldNames & " FROM " & tblName
                                        ' Any result above -1 is treated as success, including 0
                                        ' when the source table has no rows.
                                        Dim result As Integer = gData.ExecuteUpdateQuery(_currentConnString, cmd, False, False)
                                        If (result > -1) Then
                                            'DROP original table & revert name from TMP to original
                                            cmd = "DROP TABLE " & tblName
                                            result = gData.ExecuteUpdateQuery(_currentConnString, cmd, False, False)
                                            If (result > -1) Then
                                                cmd = "ALTER TABLE " & tblNameTMP & " RENAME TO " & tblName
                                                result = gData.ExecuteUpdateQuery(_currentConnString, cmd, False, False)
                                                If (result > -1) Then
                                                    ' The final existence check confirms the renamed
                                                    ' table is present under its original name before
                                                    ' the table counts as rebuilt.
                                                    If gData.TableExists(_currentConnString, tblName) Then
                                                        'Great - done
                                                        rebuilt = True
                                                    Else
                                                        'Need to review this table - we should not have gotten to this point
                                                    End If
                                                End If
                                            End If

                                        End If
                                    End If

                                Else
                                    ' For non-SQLite databases the table object is only referenced
                                    ' here, while TableRemoveUnusedFields is set.
                                    tblObj = gBase.ReferenceToTableObject(objWasOpen, tblName)
                                End If

                                ' A table is listed as updated when a table object reference
                                ' was obtained and, for SQLite, the rebuild completed.
                                If (tblObj Is Nothing = False) Then
                                    ' A SQLite table whose rebuild stopped at any step is reported
                                    ' as not updated, even though its table object was obtained.
                                    If (rebuilt) Then
                                        msgUpdate &= tblName & "; "
                                    Else
                                        msgNoUpdate &= tblName & "; "
                                    End If
                                    ' Only objects opened by this routine are closed, so a table
                                    ' that was already open before the call stays open.
                                    If (objWasOpen = False) Then
                                        gBase.CloseAppObject(tblName)
                                    End If
                                Else
                                    msgNoUpdate &= tblName & "; "
                                End If
                            End If
                        Next
                        gWait.ShowProgressBar("")
                        ' Each name was appended as "name; ", so "Orders; Items; " trims to
                        ' "Orders; Items;" and then to "Orders; Items" before the final period is
                        ' added.
                        msgUpdate = msgUpdate.Trim()
                        msgUpdate = msgUpdate.TrimEnd(";")
                        msgNoUpdate = msgNoUpdate.Trim()
                        msgNoUpdate = msgNoUpdate.TrimEnd(";")
                        If (msgUpdate.Length > 0) Then
                            ' message1 is still empty at this point, so the shorter "Tables
                            ' Updated:" form is the one chosen.
                            message1 = If(message1.Length > 0, message1 & vbCrLf & vbCrLf & "Tables Updated:   " & msgUpdate & ".", "Tables Updated: " & msgUpdate & ".")
                        End If
                        If (msgNoUpdate.Length > 0) Then
                            ' The not-updated list is appended after the updated list, separated
                            ' by a blank line.
                            message1 = If(message1.Length > 0, message1 & vbCrLf & vbCrLf & "Tables NOT Updated: " & msgNoUpdate & ".", "Tables NOT Updated: " & msgNoUpdate & ".")
                        Else
                            message1 = If(message1.Length > 0, message1 & vbCrLf & vbCrLf & "All tables were successfully updated.", "All tables were successfully updated.")
                        End If
                        If (message1.Length = 0) Then
                            message1 = "All Updates Have Failed! Please review the log files for details."
                        End If
                        MessageBox.Show(message1, "Utility Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                    ' The selection list is cleared and released whether or not any tables were
                    ' chosen.
                    alTables.Clear()
                    alTables = Nothing
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            gWait.ShowProgressBar("")
            tblNameList = Nothing
            TableRemoveUnusedFields = False
        End Try
    End Sub
    Friend Sub DeleteOrphanTables()
        ' found counts only the drops that succeeded, not every orphan table that was seen.
        Dim found As Integer = 0
        Dim i As Integer = 0
        Try
            Dim yn As DialogResult = MessageBox.Show("Do you want to delete all tables in this database that are NOT a part of this application's design?", "Delete Orphan Tables?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If (yn = DialogResult.Yes) Then
                gBase.CloseAllAppObjects(False)
                Dim dbType As String = CurrentDatabaseType
                Dim connString As String = CurrentConnectionString
                ' listDB holds the table names actually present in the database, while curTable
                ' below holds the names the application's design expects.
                Dim listDB As ArrayList = gData.ReadTableNames(connString)
                Dim curTable As String = gBase.AppAllTables(True)
                If (curTable.Length > 0) Then
                    ' Wrapping the list in pipes and upper-casing it gives exact, case-insensitive
                    ' name matching. "Orders|Items" becomes "|ORDERS|ITEMS|".
                    curTable = "|" & curTable.ToUpper & "|"
                    For i = 0 To listDB.Count - 1
                        Dim tableName As String = listDB(i).ToString
                        If (tableName.Length > 0) Then
                            Dim tName As String = tableName
                            ' The database name is wrapped the same way, so "orders" becomes
                            ' "|ORDERS|" and matches, while "OrdersOld" becomes "|ORDERSOLD|", is
                            ' not contained, and gets dropped.
                            tableName = "|" & tableName.ToUpper & "|"
                            If (curTable.Contains(tableName) = False) Then
                                ' tName keeps the original casing and is the name used in the
                                ' message and in the delete command.
                                ShowProgressBar("Removing " & tName & "...")
                                Dim tableResults As Integer = 0
                                Select Case dbType
                                    Case FileTypeBDF
                                        ' For BDF the Boolean from DeleteTable is mapped to 1 on
                                        ' success or -1 on failure, matching the -1 failure
                                        ' convention that ExecuteUpdateQuery results follow.
                                        tableResults = If(gData.DeleteTable(connString, FileTypeBDF, tName), 1, -1)
                                    Case Else
                                        tableResults = gData.ExecuteUpdateQuery(connString, "DROP TABLE " & tName, False, False)
                                End Select
                                ' A removal is counted only when it returned above -1.
                                If (tableResults > -1) Then
                                    found += 1
                                End If
                            End If
                        End If
                    Next
                End If
                ' When the design returns no tables, no database table is examined and the summary
                ' reports that none were found.
                ShowProgressBar("")
                If (found > -1) Then
                    Dim msg As String = FormatNumber(found, 0) & " orphan tables were removed from this database."
                    ' A count of zero replaces the numeric message with a plain "none found" text.
                    If (found = 0) Then
                        msg = "No orphan tables were found or removed from this database."
                    End If
                    MessageBox.Show(msg, "Update Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    gBase.CloseAllAppObjects(False)
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            ShowProgressBar("")
        End Try
    End Sub
    Friend Sub ResizeFieldsByTable()
        Dim connString As String = CurrentConnectionString
        Dim foundFields As Integer = 0
        Dim x As Integer = 0
        Dim y As Integer = 0
        Try
            Dim yn As DialogResult = MessageBox.Show("Do you want to verify all field sizes in one or more tables in this database?", "Reset Field Sizes?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If (yn = DialogResult.Yes) Then
                gBase.CloseAllAppObjects(False)
                ' listDB is read here but not used by this routine.
                Dim listDB As ArrayList = gData.ReadTableNames(connString)
                ' The type is taken from the connection string itself and selects which builder
                ' produces the column definition text.
                Dim dbType As String = DatabaseTypeFromConnectionString(connString, False)
                Dim curTables As String = gBase.AppAllTables(True)
                If (curTables.Length > 0) Then
                    Dim listTables() As String = curTables.Split("|")
                    Dim listCol As New ArrayList
                    For Each tbl As String In listTables
                        listCol.Add(tbl)
                    Next
                    listTables = Nothing
                    Dim alTables As ArrayList = gDialogs.ShowCheckListBox(listCol, listCol, "Choose Tables to Review", False, False, False)
                    If (alTables Is Nothing = False) Then
                        If (alTables.Count > 0) Then
                            'Read in current schema from database
                            Dim cmd As String = "SELECT * FROM INFORMATION_SCHEMA.COLUMNS"
                            ' A Nothing result means the schema could not be read; the routine
                            ' then skips every table and shows an error instead of the summary.
                            Dim dt As DataTable = gData.ReadDataTable(connString, cmd, "", "", "", "", "", "", "", 0, False)
                            If (dt Is Nothing = False) Then
                                For Each tblName As String In alTables
                                    If (tblName.Length > 0) Then
                                        ShowProgressBar("Verifying " & tblName & "...")
                                        Dim listFields As String = ""
                                        Dim listTypes As String = ""
                                        Dim listLengths As String = ""
                                        Dim listRequired As String = ""
                                        Dim listInitials As String = ""
                                        Dim listCases As String = ""
                                        Dim validateFields As Boolean = True
                                        ' The design's field names, types and lengths for the
                                        ' table come back through ByRef pipe-separated strings;
                                        ' required, initial and case lists are filled but not used
                                        ' here.
                                        DesignInfoByTable(listFields, listTypes, listLengths, listRequired, listInitials, listCases, validateFields, tblName, False)
                                        If (listFields.Length > 0) Then
                                            Dim aryName() As String = listFields.Split("|")
                                            Dim aryType() As String = listTypes.Split("|")
                                            Dim aryLen() As String = listLengths.Split("|")
                                            Dim dRows() As DataRow
                                            ' Non-numeric design lengths become "0" so the CInt
                                            ' calls below cannot throw. An empty length for a date
                                            ' field, for example, becomes 0.
                                            For x = 0 To aryLen.GetUpperBound(0)
                                                If (IsNumeric(aryLen(x)) = False) Then
                                                    aryLen(x) = "0"
                                                End If
                                            Next
                                            ' dRows holds the schema rows for this table only. The
                                            ' table name is placed directly inside the filter
                                            ' expression.
                                            dRows = dt.Select("table_name = '" & tblName & "'")
                                            'For each existing field, update it to the correct type and length
                                            For x = 0 To aryName.GetUpperBound(0)
                                                ShowProgressBar("Checking field '" & aryName(x) & "'...")
                                                Dim resize As String = ""
                                                ' Both ideal values start as the design values. When
                                                ' no schema row has the field's column name, they
                                                ' stay equal to the design and no ALTER is issued.
                                                Dim fldTypeIdeal As String = aryType(x)
                                                Dim fldLenIdeal As Integer = CInt(aryLen(x))
                                                If (dRows Is Nothing = False) Then
                                                    For y = 0 To dRows.GetUpperBound(0)
                                                        ' Column names are compared with exact,
                                                        ' case-sensitive string equality.
                                                        If (dRows(y).Item("column_name").ToString = aryName(x)) Then
                                                            If FieldHasValue(dRows(y), "character_maximum_length") Then
                                                                ' The database's current length replaces the ideal
                                                                ' length only when character_maximum_length holds a
                                                                ' value, so columns without a length keep the design
                                                                ' length.
                                                                fldLenIdeal = CInt(dRows(y).Item("character_maximum_length"))
                                                            End If
                                                            fldTypeIdeal = dRows(y).Item("data_type").ToString
                                                            ' The database's own type name is translated to the
                                                            ' application's type names so it can be compared
                                                            ' with the design type.
                                                            fldTypeIdeal = TranslateSystemTypeToCustom(fldTypeIdeal, False)
                                                            Exit For
                                                        End If
                                                    Next
                                                End If
                                                ' A type mismatch builds the column text from the
                                                ' design type and length. No Case handles SQLite
                                                ' here, so a SQLite type mismatch leaves resize
                                                ' empty.
                                                If (fldTypeIdeal <> aryType(x)) Then
                                                    'Types have been changed or field doesn't exist...
                                                    Select Case dbType
                                                        Case FileTypeAccess
                                                            resize = gDataAccess.FieldCommandTextForAccess(aryType(x), CInt(aryLen(x)))
                                                        Case FileTypeSQL, FileTypeSQLEXP
                                                            resize = gDataSQL.FieldCommandTextForSQL(aryType(x), aryLen(x))
                                                        Case FileTypeBDF
                                                            resize = ""
                                                    End Select
                                                Else
                                                    'Types are the same, check size...
                                                    If (aryType(x) = FLDTYPE_VARCHAR) Then
                                                        If fldLenIdeal <> CInt(aryLen(x)) Then
                                                            'Lengths have been changed...
                                                            Select Case dbType
                                                                Case FileTypeAccess
                                                                    resize = gDataAccess.FieldCommandTextForAccess(aryType(x), CInt(aryLen(x)))
                                                                Case FileTypeSQLite
                                                                    resize = gDataSQLite.FieldCommandTextForSQLite(aryType(x), aryLen(x))
                                                                Case FileTypeSQL, FileTypeSQLEXP
                                                                    resize = gDataSQL.FieldCommandTextForSQL(aryType(x), aryLen(x))
                                                                ' For BDF the empty string means no ALTER statement
                                                                ' is issued for this field.
                                                                Case FileTypeBDF
                                                                    'No other formatting necessary - no sizes
                                                                    resize = ""
                                                            End Select
                                                        End If
                                                    End If
                                                End If
                                                If (resize.Length > 0) Then
                                                    ' The ALTER COLUMN statement is assembled from the
                                                    ' table name, the field name and the text returned
                                                    ' by the builder.
                                                    cmd = "ALTER TABLE " & tblName & " ALTER COLUMN " & aryName(x) & " " & resize
                                                    Dim result As Integer = gData.ExecuteUpdateQuery(connString, cmd, False, False)
                                                    If (result > -1) Then
                                                        ' Only statements that return above -1 are counted
                                                        ' and written to the log, which is why the summary
                                                        ' sends users to the log file for per-table detail.
                                                        foundFields += 1
                                                        WriteErrorLog("Field called '" & aryName(x) & "' updated in " & tblName & " to type of " & resize & ".", "", False)
                                                    End If
                                                End If
                                            Next
                                            aryName = Nothing
                                            aryType = Nothing
                                            aryLen = Nothing
                                        End If
                                    End If
                                Next
                                dt = Nothing
                            Else
                                MessageBox.Show("Unable to read the current Schema from this database.", "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                ' -1 marks the schema read failure so the summary message below is
                                ' suppressed.
                                foundFields = -1
                            End If
                        Else

                            ' An empty selection leaves without the summary or the final
                            ' CloseAllAppObjects; the Finally block still clears the progress bar.
                            Exit Sub
                        End If
                    End If
                    listTables = Nothing

                End If
                ShowProgressBar("")
                ' The summary appears only when foundFields was not set to -1 by a failed schema
                ' read.
                If (foundFields > -1) Then
                    Dim msg As String = FormatNumber(foundFields, 0) & " fields were updated in this database. To see how many were changed in each table, view the Log file."
                    If (foundFields = 0) Then
                        msg = "No fields were updated in this database."
                    End If
                    MessageBox.Show(msg, "Refresh Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    gBase.CloseAllAppObjects(False)
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            ShowProgressBar("")
        End Try
    End Sub
    Friend Sub PurgeDeletedRecords()
        ' foundRecords adds up only the positive delete counts returned for each table.
        Dim foundRecords As Integer = 0
        Dim i As Integer = 0
        Try
            Dim yn As DialogResult = MessageBox.Show("Do you want to remove all records marked for deletion (IsDeleted = 'Yes') from every table in this database?", "Purge Data?", MessageBoxButtons.YesNo, MessageBoxIcon.Question)
            If (yn = DialogResult.Yes) Then
                gBase.CloseAllAppObjects(False)
                Dim DBTYPE As String = CurrentDatabaseType
                Dim CONNSTR As String = CurrentConnectionString
                ' Only tables in the application's design are purged; other tables in the database
                ' are never touched.
                Dim curTables As String = gBase.AppAllTables(True)
                Dim ary() As String = curTables.Split("|")
                For i = 0 To ary.GetUpperBound(0)
                    ' Empty segments of the split list, such as one left by a trailing pipe, are
                    ' skipped.
                    If (ary(i).Length > 0) Then
                        ShowProgressBar("Updating " & ary(i) & "...")
                        Dim tableResults As Integer = 0
                        Select Case DBTYPE
                            Case FileTypeBDF
                                ' BDF rows are removed through DeleteByQueryOrKey with the same
                                ' IsDeleted condition in place of a DELETE statement.
                                tableResults = gData.DeleteByQueryOrKey(CONNSTR, ary(i), "IsDeleted = 'Yes'", "", False, False)
                            Case Else
                                tableResults = gData.ExecuteUpdateQuery(CONNSTR, "DELETE FROM " & ary(i) & " WHERE IsDeleted = 'Yes'", False, False)
                        End Select
                        ' Zero or negative results are neither counted nor logged, so a failed
                        ' delete looks the same as a table with no flagged rows.
                        If (tableResults > 0) Then
                            foundRecords += tableResults
                            WriteErrorLog(tableResults.ToString & " records purged from " & ary(i) & ".", "", False)
                        End If
                    End If
                Next
                ary = Nothing
                ShowProgressBar("")
                ' foundRecords only grows by positive values, so this check always passes and the
                ' summary is always shown.
                If (foundRecords > -1) Then
                    Dim msg As String = FormatNumber(foundRecords, 0) & " records were removed from this database. To see how many were deleted from each table, view the Log file."
                    If (foundRecords = 0) Then
                        msg = "No records were found or removed from this database."
                    End If
                    MessageBox.Show(msg, "Purge Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
                    gBase.CloseAllAppObjects(False)
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        Finally
            ShowProgressBar("")
        End Try
    End Sub

End Module
