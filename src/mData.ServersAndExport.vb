Partial Module mData

#Region " Utility Methods "
    ''' <summary>
    ''' Builds a data dictionary with one row per field of every application table and exports it to
    ''' a spreadsheet. Each table's design is held as parallel pipe-delimited strings (names, types,
    ''' labels and so on) that share one index. For each field, the row takes the value at that
    ''' position from every string. System fields are left out of every table except the system
    ''' settings table.
    ''' </summary>
    Friend Sub CreateDataDictionary()
        ' The application's table list is one pipe-delimited string. Empty entries, such as one
        ' produced by a trailing pipe, are skipped in the loop below.
        Dim fieldText As String = gBase.AppAllTables(True)
        Dim tables() As String = fieldText.Split("|"c)
        Dim dictTable As DataTable = Nothing
        Dim tableName As String = ""
        ' The system field names are wrapped in pipes so that a whole-name test like "|Name|"
        ' cannot match inside a longer name such as "|FirstName|".
        Dim noSystemFields As String = "|" & SystemFields & "|"
        Dim skipFields As String = ""
        Dim t As Integer = 0
        Dim f As Integer = 0
        Dim isOpen As Boolean = False
        Try
            Try
                fieldText = ""
                ' This creates the output table from the module's own dictionary design, so it has
                ' the Table_Name, Field_Order and other columns filled below. If it comes back as
                ' Nothing, nothing is exported.
                dictTable = CreateEmptyTable(_fldNamesEx, _fldTypesEx, _tableNameEx, False)
                If dictTable IsNot Nothing Then
                    ' fieldText is reused as a scratch value for each row's label, required flag
                    ' and visibility, so it is reset before the loop.
                    For t = 0 To tables.GetUpperBound(0)
                        If tables(t).Length > 0 Then
                            ' The table object is looked up by name. If the lookup fails, that
                            ' table is skipped silently and the rest of the list still runs.
                            Dim tbl As objTbl = gBase.ReferenceToTableObject(isOpen, tables(t))
                            If tbl IsNot Nothing Then
                                With tbl
                                    ' InitializeDesign must run before reading the _fld* strings,
                                    ' because those strings are what this loop splits.
                                    .InitializeDesign()
                                    tableName = ._tableName
                                    ' Only the system settings table keeps its system fields in
                                    ' the dictionary. Every other table tests each field against
                                    ' the pipe-wrapped system field list.
                                    If tableName = gBase._tblSysSettings Then
                                        skipFields = ""
                                    Else
                                        skipFields = noSystemFields
                                    End If
                                    ' All thirteen arrays are read with the same index f. So every
                                    ' design string must have at least as many entries as
                                    ' _fldNames, or the lookup throws and the outer Catch logs it.
                                    Dim names() As String = ._fldNames.Split("|"c)
                                    Dim types() As String = ._fldTypes.Split("|"c)
                                    Dim formats() As String = ._fldFormats.Split("|"c)
                                    Dim labels() As String = ._fldLabels.Split("|"c)
                                    Dim lengths() As String = ._fldLengths.Split("|"c)
                                    Dim required() As String = ._fldRequired.Split("|"c)
                                    Dim visible() As String = ._fldVisible.Split("|"c)
                                    Dim calcs() As String = ._fldCalcs.Split("|"c)
                                    Dim controls() As String = ._fldControls.Split("|"c)
                                    Dim buttons() As String = ._fldButtons.Split("|"c)
                                    Dim widths() As String = ._fldWidths.Split("|"c)
                                    Dim groups() As String = ._fldGroups.Split("|"c)
                                    Dim sections() As String = ._fldSections.Split("|"c)
                                    ' Field_Order records the field's position in the design
                                    ' string, not a count of kept rows. Skipped system fields
                                    ' therefore leave gaps, for example 0, 1, 4.
                                    For f = 0 To names.GetUpperBound(0)
                                        Dim fldName As String = names(f)
                                        ' Blank name slots are dropped, for example the empty
                                        ' entry after a trailing pipe. Fields found in skipFields
                                        ' are dropped too.
                                        If fldName.Length > 0 And Not skipFields.Contains("|" & fldName & "|") Then
                                            Dim row As DataRow = dictTable.NewRow
                                            row("Table_Name") = tableName
                                            row("Field_Order") = f
                                            row("Field_Name") = fldName
                                            row("Field_Type") = types(f)
                                            fieldText = labels(f)
                                            ' For grouped fields, only the text before the first
                                            ' slash is kept, trimmed. For example, "City / Town"
                                            ' becomes "City".
                                            If groups(f).Length > 0 Then
                                                If fieldText.Contains("/") Then fieldText = fieldText.Substring(0, fieldText.IndexOf("/")).Trim
                                            End If
                                            ' When there is no label, one is made from the field
                                            ' name. For example, "Ship_Date" becomes "Ship Date".
                                            If fieldText.Length = 0 Then fieldText = names(f).Replace("_", " ")
                                            row("Field_Label") = fieldText
                                            row("Field_Length") = lengths(f)
                                            row("Field_Format") = formats(f)
                                            ' Any non-empty required marker counts as required, so
                                            ' "Y" is written; an empty marker gives "N".
                                            fieldText = "N"
                                            If required(f).Length > 0 Then fieldText = "Y"
                                            row("Field_Required") = fieldText
                                            ' The visibility codes "g" and "x" are turned into
                                            ' readable text. Any other value, including an empty
                                            ' one, is written as it stands.
                                            fieldText = visible(f)
                                            If fieldText = "g" Then
                                                fieldText = "Grid Only"
                                            ElseIf fieldText = "x" Then
                                                fieldText = "Form & Grid"
                                            End If
                                            row("Field_Visible") = fieldText
                                            row("Field_Calc") = calcs(f)
                                            row("Field_Control") = controls(f)
                                            row("Field_Buttons") = buttons(f)
                                            row("Field_Column_Width") = widths(f)
                                            row("Field_Group") = groups(f)
                                            row("Field_Section") = sections(f)
                                            ' The arrays are released after each table. Each
                                            ' table's design is split again on the next pass.
                                            dictTable.Rows.Add(row)
                                        End If
                                    Next
                                    names = Nothing
                                    types = Nothing
                                    formats = Nothing
                                    labels = Nothing
                                    lengths = Nothing
                                    required = Nothing
                                    visible = Nothing
                                    groups = Nothing
                                    calcs = Nothing
                                    buttons = Nothing
                                    controls = Nothing
                                    widths = Nothing
                                    sections = Nothing
                                End With
                                ' The system settings and system security tables are left open
                                ' after being read. Every other table object opened for the
                                ' dictionary is closed again.
                                If tbl IsNot Nothing Then
                                    Select Case tableName
                                        Case gBase._tblSysSettings, gBase._tblSysSecurity
                                            ' system tables stay open
                                        Case Else
                                            gBase.CloseAppObject(tableName)
                                    End Select
                                End If
                            End If
                        End If
                    Next
                    ' Export runs only when at least one field row was collected. The spreadsheet
                    ' call's return value goes into t, the loop counter, which is no longer
                    ' needed.
                    If dictTable.Rows.Count > 0 Then
                        t = gMSExcel.ExportDataToSpreadsheet(dictTable, "", _tableNameEx, True, True, False)
                        ' The title text is put on the clipboard so the user can paste it into the
                        ' exported spreadsheet. The message box tells them it is there.
                        Clipboard.SetText(My.Application.Info.AssemblyName & " Table Schema")
                        MessageBox.Show("The Title is on the Clipboard.", "Title Copied")
                    End If
                End If
            Catch ex As Exception
                gLogs.WriteToLog(ex, True, "")
            End Try
        Finally
            tables = Nothing
        End Try
    End Sub
#End Region

#Region " SQL Server/SQLite "
    '   SQL ROLES - Do NOT change the names of these System Roles.
    '       Once created they are attached to a specific database
    ' data access rights
    Friend Property SQLRoleName() As String
        Get
            ' The role name is loaded once and then kept in _sqlRoleName; later reads do not go
            ' back to storage. It is looked up in this order: system setting, then user
            ' preference, then the built-in default.
            If _sqlRoleName.Length = 0 Then
                _sqlRoleName = gBase.ReadSystemSetting("SQLRoleName", True)
                If _sqlRoleName.Length = 0 Then _sqlRoleName = UserPrefRead(_sqlSectionKey, "SQLRoleName", True)
                If _sqlRoleName.Length = 0 Then _sqlRoleName = SQLRoleNameDefault
            End If
            Return _sqlRoleName
        End Get
        Set(ByVal Value As String)
            ' An empty value is ignored, so the stored name cannot be cleared this way. A
            ' non-empty value updates the cache and both stores, so either lookup path finds it.
            If Value.Length > 0 Then
                _sqlRoleName = Value
                gBase.SaveSystemSetting("SQLRoleName", Value, True)
                UserPrefSave(_sqlSectionKey, "SQLRoleName", Value, True)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Works like SQLRoleName: a lazy cache that falls back from system setting to user preference
    ''' to a default, and a setter that ignores empty values and writes to both stores.
    ''' </summary>
    Friend Property SQLRolePassword() As String
        Get
            If _sqlRolePwd.Length = 0 Then
                _sqlRolePwd = gBase.ReadSystemSetting("SQLRolePassword", True)
                If _sqlRolePwd.Length = 0 Then _sqlRolePwd = UserPrefRead(_sqlSectionKey, "SQLRolePassword", True)
                If _sqlRolePwd.Length = 0 Then _sqlRolePwd = SQLRolePasswordDefault
            End If
            Return _sqlRolePwd
        End Get
        Set(ByVal Value As String)
            If Value.Length > 0 Then
                _sqlRolePwd = Value
                gBase.SaveSystemSetting("SQLRolePassword", Value, True)
                UserPrefSave(_sqlSectionKey, "SQLRolePassword", Value, True)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Unlike the role properties, this is not cached, so each read queries the system setting and
    ''' then the user preference. An empty result is returned when neither holds a value.
    ''' </summary>
    Friend Property SQLServerName() As String
        Get
            Dim databaseServer As String = gBase.ReadSystemSetting("SQLServerName", True)
            If databaseServer.Length = 0 Then databaseServer = UserPrefRead(_sqlSectionKey, "SQLServerName", True)
            Return databaseServer
        End Get
        Set(ByVal Value As String)
            If Value.Length > 0 Then
                gBase.SaveSystemSetting("SQLServerName", Value, True)
                UserPrefSave(_sqlSectionKey, "SQLServerName", Value, True)
            End If
        End Set
    End Property
    ''' <summary>
    ''' The server list is read each time, preferring the system setting over the user preference.
    ''' An empty value passed to the setter leaves both stores unchanged.
    ''' </summary>
    Friend Property SQLServerList() As String
        Get
            Dim databaseServerList As String = gBase.ReadSystemSetting("SQLServerList", True)
            If databaseServerList.Length = 0 Then databaseServerList = UserPrefRead(_sqlSectionKey, "SQLServerList", True)
            Return databaseServerList
        End Get
        Set(ByVal Value As String)
            If Value.Length > 0 Then
                gBase.SaveSystemSetting("SQLServerList", Value, True)
                UserPrefSave(_sqlSectionKey, "SQLServerList", Value, True)
            End If
        End Set
    End Property
    ''' <summary>
    ''' Returns the pipe-delimited list of database names. If the system setting is empty, it falls
    ''' back to the user preference. Only that fallback is cleaned of server prefixes, because the
    ''' setter already removes them before anything is saved.
    ''' </summary>
    Friend Property SQLDatabaseList() As String
        Get
            Dim databaseList As String = gBase.ReadSystemSetting("SQLDatabaseList", True)
            If databaseList.Length = 0 Then
                databaseList = UserPrefRead(_sqlSectionKey, "SQLDatabaseList", True)
                If databaseList.Length > 0 Then
                    ' In each entry that contains SQL_DELIM, everything up to and including the
                    ' first SQL_DELIM is removed. For example, server + SQL_DELIM + "Sales"
                    ' becomes "Sales". Entries without SQL_DELIM are kept as they are.
                    If databaseList.Contains(SQL_DELIM) Then
                        ' prior to version 8 database names do NOT end with database Name
                        Dim dbs() As String = databaseList.Split("|"c)
                        Dim i As Integer = 0
                        Dim upBnd As Integer = dbs.GetUpperBound(0)
                        For i = 0 To upBnd
                            If dbs(i).Contains(SQL_DELIM) Then
                                dbs(i) = dbs(i).Substring(dbs(i).IndexOf(SQL_DELIM) + SQL_DELIM.Length)
                            End If
                        Next
                        databaseList = String.Join("|", dbs)
                        dbs = Nothing
                    End If
                End If
            End If
            Return databaseList
        End Get
        Set(ByVal Value As String)
            ' Server prefixes are removed here, before saving, so both stores hold bare database
            ' names. This is the same rule the getter applies to older user preference values.
            If Value.Length > 0 Then
                If Value.Contains(SQL_DELIM) Then
                    Dim dbs() As String = Value.Split("|"c)
                    For i As Integer = 0 To dbs.GetUpperBound(0)
                        If dbs(i).Contains(SQL_DELIM) Then dbs(i) = dbs(i).Substring(dbs(i).IndexOf(SQL_DELIM) + SQL_DELIM.Length)
                    Next
                    Value = String.Join("|", dbs)
                End If
                ' The length is checked again after the join. This means only a non-empty list
                ' reaches either store.
                If Value.Length > 0 Then
                    gBase.SaveSystemSetting("SQLDatabaseList", Value, True)
                    UserPrefSave(_sqlSectionKey, "SQLDatabaseList", Value, True)
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' Splits a combined server-and-database string in place through both ByRef arguments. When
    ''' databaseName has no SQL_DELIM, both arguments are left unchanged. The result is False only
    ''' when an exception was logged.
    ''' </summary>
    Friend Function SplitDBServerAndDatabaseName(ByRef databaseName As String, ByRef serverName As String) As Boolean
        Dim bOK As Boolean = True
        Try
            ' if the databaseName includes the server (serverName\databaseName) then split them out.
            If databaseName.Contains(SQL_DELIM) Then
                ' The server is the text before the first SQL_DELIM. Whatever serverName held
                ' before is overwritten.
                serverName = databaseName.Substring(0, databaseName.IndexOf(SQL_DELIM))
                ' The database name is made by removing every occurrence of server + SQL_DELIM,
                ' not only the first one.
                databaseName = databaseName.Replace(serverName + SQL_DELIM, "")
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
            bOK = False
        End Try
        Return bOK
    End Function

    ' rewritten ver 8.08
    Friend Function ReplicateDatabases(ByRef srcDBName As String, ByRef targDBName As String,
                                       Optional ByVal showProgressBar As Boolean = True,
                                       Optional ByVal whereClause As String = "",
                                       Optional ByVal isNewReplica As Boolean = False,
                                       Optional ByVal tblsToReplicate() As String = Nothing,
                                       Optional ByVal srcConnStr As String = "",
                                       Optional ByVal targConnStr As String = "",
                                       Optional ByVal isConvertingDB As Boolean = False,
                                       Optional ByVal showMessage As Boolean = False) As Long
        ' Copies the listed tables, or every application table, from a source database to a target
        ' database and returns the number of rows saved. It returns 0 if the user cancels creating
        ' the target and -1 if an exception is raised. srcDBName and targDBName are ByRef and may
        ' be filled in here from connection strings or from the user's choice.
        Dim returnCnt As Long = 0
        Dim originalDBName As String = CurrentDatabase
        Dim newReplicaName As String = ""
        Dim tblName As String = ""
        Dim replType As String = "Create Replica"
        Dim fldNames As String = ""
        Dim fldTypes As String = ""
        Dim fldWidths As String = ""
        Dim bIsBDF As Boolean = False
        Dim bIsFromSQL As Boolean = False
        Dim dbNameTo As String = ""
        Dim fieldsNoSystemFields As String = "|" & SystemFields & "|"
        Dim tblsNoFields As String = "|" & gBase.TABLES_SYSTEM & "|" ' TableName_SystemInfo
        Dim sqlWhere As New ArrayList
        Dim sqlSearchVals As New ArrayList
        Dim isNewDB As Boolean = False
        Dim fldForKey As String = mData.FLD_KEYID
        Dim sRead As String = ""
        Dim replicateCnt As Long = 0
        Dim i As Integer = 0
        Dim s As Integer = 0
        Try
            If isConvertingDB Then replType = "Convert Database"
            ' close everything to prevent locking out databases (ver 8.00, 1/22/2014)
            gBase.CloseAllAppObjects(False)
            If srcConnStr.Length > 0 Then
                ' A SQL source has a by-table read procedure name in sRead, which ReadDataTable
                ' receives. Other sources pass an empty sRead.
                If mData.IsConnStrSQL(srcConnStr) Then sRead = gDataSQL.SP_READBYTBL
                If srcDBName.Length = 0 Then srcDBName = mData.DatabaseNameFromConnStr(srcConnStr)
            End If
            If targConnStr.Length > 0 Then
                If targDBName.Length = 0 Then targDBName = mData.DatabaseNameFromConnStr(targConnStr)
            End If
            '   is a new (empty) database going to be created for this replica?
            If targDBName.Length = 0 Then
                ' When no target is given, the user creates or opens one. Cancelling leaves the
                ' name empty, and Exit Function then returns 0 while Finally still clears the
                ' progress bar.
                targDBName = CreateOrOpenDatabaseByUser(newReplicaName, isNewReplica, showMessage)
                If targDBName.Length = 0 Then Exit Function
                ' isNewDB stops existing tables from being deleted later. It is also passed to
                ' SaveDataTable for every table in this run.
                isNewDB = True
            End If
            If srcDBName.Length > 0 And targDBName.Length > 0 Then
                bIsBDF = gDataBDF.IsBDFType(srcDBName)
                If srcConnStr.Length = 0 Then
                    ' The connection string is built only when the database differs from the
                    ' current one. Names are compared case-insensitively, so "Sales" and "SALES"
                    ' both reuse CurrentConnectionString.
                    If srcDBName.ToLower = originalDBName.ToLower Then
                        srcConnStr = CurrentConnectionString
                    Else
                        srcConnStr = CreateConnectionString(srcDBName, "", "", False, True, False, True, False)
                    End If
                End If
                If targConnStr.Length = 0 Then
                    If targDBName.ToLower = originalDBName.ToLower Then
                        targConnStr = CurrentConnectionString
                    Else
                        targConnStr = CreateConnectionString(targDBName, "", "", False, False, False, False, False)
                    End If
                End If
                If srcConnStr.Length > 0 And targConnStr.Length > 0 Then
                    Dim destTables As New ArrayList
                    ' The target's table list is read only for a new replica. Otherwise destTables
                    ' holds a single empty entry. Contains(tblName) is then never true, so no
                    ' table is deleted in that case.
                    If isNewReplica Then
                        replType = "Convert Database"
                        destTables = gData.ReadTableNames(targConnStr)
                    End If
                    If destTables Is Nothing Then
                        destTables = New ArrayList
                        destTables.Add("")
                    End If
                    If tblsToReplicate Is Nothing Then
                        ' replicate all tables
                        '======================================================================================
                        ' when new tables are added to the APPLICATION, it must also be added to gBase.AppAllTables
                        '======================================================================================
                        Dim appTables As String = gBase.AppAllTables(True)
                        ' The table list is split on pipes. Blank entries are trimmed and skipped
                        ' inside the loop.
                        tblsToReplicate = appTables.Split("|"c)
                    End If
                    ' create tables and replicate the data:
                    '=================================================================================
                    For Each tblName In tblsToReplicate
                        tblName = tblName.Trim
                        If tblName.Length > 0 Then
                            Dim validFieldsForDB As String = ""
                            Dim validTypesForDB As String = ""
                            ' The table's design field list is wrapped in pipes so that whole
                            ' names can be matched against the source columns.
                            mData.DesignFieldsTypesByTable(validFieldsForDB, validTypesForDB, tblName)
                            If validFieldsForDB.Length > 0 Then validFieldsForDB = "|" & validFieldsForDB & "|"
                            fldNames = ""
                            fldTypes = ""
                            fldWidths = ""
                            ' look at each column in the Source table and create the equivalent column in the target table
                            Dim tSource As Object(,) = gData.ReadFieldNames(srcConnStr, tblName, True, True)
                            If tSource IsNot Nothing Then
                                For i = 0 To tSource.GetUpperBound(0)
                                    ' Source columns that are not in the design are not created in
                                    ' the target and are not passed on when reading or saving. If
                                    ' a table has no design fields, fldNames stays empty.
                                    If validFieldsForDB.Contains("|" & tSource(i, 1).ToString & "|") Then
                                        fldNames &= tSource(i, 1).ToString & "|"
                                        fldTypes &= tSource(i, 2).ToString & "|"
                                        fldWidths &= tSource(i, 3).ToString & "|"
                                    End If
                                Next
                            End If
                            tSource = Nothing
                            If fldNames.Length > 0 Then
                                ' This removes the trailing pipe left by the loop, so the three
                                ' strings hold the same number of entries.
                                fldNames = fldNames.Substring(0, fldNames.Length - 1)
                                fldTypes = fldTypes.Substring(0, fldTypes.Length - 1)
                                fldWidths = fldWidths.Substring(0, fldWidths.Length - 1)
                            End If
                            If showProgressBar Then gWait.ShowProgressBar("Processing " & tblName.Replace("_", " ") & "...")
                            ' An existing target table is dropped only when it was listed and the
                            ' target was not created in this run. ValidateTable below then
                            ' recreates it.
                            If destTables.Contains(tblName) Then
                                ' delete the table if it exists
                                If Not isNewDB Then gData.DeleteTable(targConnStr, "", tblName)
                            End If
                            ' whereClause is inserted as raw SQL, so it must be valid for every
                            ' table being copied.
                            Dim sSQLRead As String = "SELECT * FROM " & tblName
                            If whereClause.Length > 0 Then sSQLRead &= " WHERE " & whereClause

                            sqlWhere.Clear()
                            sqlSearchVals.Clear()
                            ' Tables not in the system list are read in sixteen slices, one for
                            ' each leading key character 0-9 and A-F. This keeps each read
                            ' smaller. System tables are read in a single query with an empty
                            ' search value.
                            If tblsNoFields.Contains("|" & tblName & "|") = False Then
                                For s = 0 To 15
                                    gWait.ShowProgressBar("Please wait... reading " & tblName & ", Section " & s.ToString & "+")
                                    Dim searchVal As String = s.ToString
                                    '   change 10s to A-F
                                    Select Case s
                                        ' Sections 10 to 15 use the letters A to F, so the sixteen
                                        ' search values follow the hexadecimal digits in order.
                                        Case 10
                                            searchVal = "A"
                                        Case 11
                                            searchVal = "B"
                                        Case 12
                                            searchVal = "C"
                                        Case 13
                                            searchVal = "D"
                                        Case 14
                                            searchVal = "E"
                                        Case 15
                                            searchVal = "F"
                                    End Select
                                    Dim srcWhere As String = sSQLRead
                                    ' If a caller filter exists, the key test is added with AND;
                                    ' otherwise it starts the WHERE. For example, s = 12 with
                                    ' whereClause "Active=1" gives "SELECT * FROM T WHERE Active=1
                                    ' AND " & fldForKey & " LIKE 'C%'".
                                    If sSQLRead.Contains(" WHERE ") Then
                                        srcWhere &= " AND " & fldForKey & " LIKE '" & searchVal & "%'"
                                    Else
                                        srcWhere &= " WHERE " & fldForKey & " LIKE '" & searchVal & "%'"
                                    End If
                                    ' sqlWhere and sqlSearchVals are filled in step, so the same
                                    ' index s gives a query and its matching search value below.
                                    sqlWhere.Add(srcWhere)
                                    sqlSearchVals.Add(searchVal)
                                Next
                            Else
                                sqlWhere.Add(sSQLRead)
                                sqlSearchVals.Add("")
                            End If
                            ' create table (if necessary)
                            Dim bSkipCreate As Boolean = False
                            ' If the target table cannot be validated or created, all of its
                            ' slices are skipped and nothing is counted for that table.
                            Dim b As Boolean = gData.ValidateTable(bSkipCreate, targConnStr, tblName, fldNames, fldTypes, fldWidths, True, False)
                            If b Then
                                For s = 0 To sqlWhere.Count - 1
                                    Dim t As DataTable = gData.ReadDataTable(srcConnStr, sqlWhere(s).ToString, sRead, tblName, "",
                                                                             fldNames, fldTypes, sqlSearchVals(s).ToString, "", 0, False)
                                    If t IsNot Nothing Then
                                        If t.Rows.Count > 0 Then
                                            ' Rows are written with the filtered field names and
                                            ' types, and FLD_KEYID is the key. The return value is
                                            ' either a row count or a negative status code.
                                            Dim retCnt As Integer = gData.SaveDataTable(t, targConnStr, tblName, fldNames, fldTypes, isNewDB, False, FLD_KEYID, "")
                                            ' -9 means there is no import routine for this table,
                                            ' so the remaining slices of this table are abandoned.
                                            ' Exit For leaves only the slice loop, so the next
                                            ' table is still processed.
                                            If retCnt = -9 Then
                                                gLogs.WriteErrorLog("No function to import data into " & tblName & ".", replType & " to " & targDBName & " Exception", False)
                                                Exit For
                                            ElseIf retCnt = -1 Then
                                                ' -1 is logged with its search value and the next
                                                ' slice carries on. Only non-negative counts are
                                                ' added to replicateCnt.
                                                gLogs.WriteErrorLog("Error noted importing data into " & tblName & " using SearchVal '" & sqlSearchVals(s).ToString & "'.", replType & " to " & targDBName & " Exception", False)
                                            Else
                                                replicateCnt += retCnt
                                            End If
                                        End If
                                        t = Nothing
                                    End If
                                Next
                            End If
                        End If
                    Next
                    ' The shared lists are cleared, and the total is published only after every
                    ' table has been processed.
                    destTables.Clear()
                    sqlWhere.Clear()
                    sqlSearchVals.Clear()
                    returnCnt = replicateCnt
                End If
            End If
        Catch ex As Exception
            ' Any exception discards the partial count and returns -1, even if some tables were
            ' already copied.
            returnCnt = -1
            WriteToLog(ex, showMessage, "")
        Finally
            If showProgressBar Then gWait.ShowProgressBar("")
        End Try
        Return returnCnt
    End Function
    ' rewritten ver 8.08
    Friend Sub ExportDataToBDF()

        ' Asks the user for a source database, a new BDF target, the tables to copy and an
        ' optional key field, then copies each chosen table. Every source column is carried over
        ' without filtering. The total number of rows written is shown at the end.
        Dim srcDBName As String = ""
        Dim tgtDBName As String = ""
        Dim sourceTables As ArrayList = Nothing
        Dim returnCnt As Long = 0
        Dim s As Integer = 0
        Dim i As Integer = 0
        Try
            If MessageBox.Show("Do you want to export all data from a SQL database to BDF Format?", "Extract All Data?",
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            ' create a new Target database
            ' get source database
            Dim readDBName As String = CreateOrOpenDatabaseByUser(srcDBName, False, True)
            ' The user's choice of source is checked by the returned name. Table and field reads
            ' then use srcDBName.
            If readDBName.Length = 0 Then Exit Sub
            ' create target database
            tgtDBName = gDataBDF.BDFCreateOrOpenDatabase(True, True)
            ' validate the database
            If tgtDBName.Length = 0 Then Exit Sub
            ' prompt user for table(s) to replicate
            gWait.ShowProgressBar("Please wait... reading table names...")
            ' If the table names cannot be read, the method exits quietly with no message.
            sourceTables = gData.ReadTableNames(srcDBName)
            If sourceTables Is Nothing Then Exit Sub
            ' get the tables to replicate
            gWait.ShowProgressBar("")
            '   display a checklist form: selectedItems is used so wide tables can be displayed in 2 columns;
            '   showMessage=True to see a msgbox when cleared and added to another listbox
            Dim tblsToReplicate As ArrayList = gDialogs.ShowCheckListBox(sourceTables, sourceTables, "Choose which tables to export", False, False, False)
            If tblsToReplicate Is Nothing Then Exit Sub
            If tblsToReplicate.Count = 0 Then Exit Sub
            '   export field from each table is the ID field
            ' ask the user for an ID field to distribute the search results by first letter
            Dim fldForKey As String = InputBox("Does each table have a Key (id) field? If so, enter it here", "Define ID Field", "KeyID")
            For s = 0 To tblsToReplicate.Count - 1
                Dim tblName As String = tblsToReplicate(s).ToString
                If tblName.Length > 0 Then
                    Dim fieldInfo As Object(,) = gData.ReadFieldNames(srcDBName, tblName, False, True)
                    If fieldInfo IsNot Nothing Then
                        Dim fldNames As String = ""
                        Dim fldTypes As String = ""
                        Dim upBnd As Integer = fieldInfo.GetUpperBound(0)
                        For i = 0 To upBnd
                            Dim fldName As String = fieldInfo(i, 1).ToString
                            Dim fldType As String = fieldInfo(i, 2).ToString
                            fldNames &= fldName & "|"
                            fldTypes &= fldType & "|"
                        Next
                        fieldInfo = Nothing
                        ' This removes the trailing pipe so the names and types hold the same
                        ' number of entries.
                        fldNames = fldNames.Substring(0, fldNames.Length - 1)
                        fldTypes = fldTypes.Substring(0, fldTypes.Length - 1)
                        ' create the Export table (if necessary)
                        If gDataBDF.BDFValidateTable(tgtDBName, tblName, fldNames, fldTypes, True) Then
                            Dim sSQLRead As String = "SELECT * FROM " & tblName
                            If fldForKey.Length > 0 Then
                                Dim section As Integer = 0
                                ' There are seventeen slices. Sections 0 to 15 match the leading
                                ' key characters 0-9 and A-F, and section 16 uses KeyNotHexFilter
                                ' to take every remaining row, including rows with a null key.
                                For section = 0 To 16
                                    gWait.ShowProgressBar("Please wait... reading " & tblName & ", Section " & section.ToString & "+")
                                    Dim searchVal As String = section.ToString
                                    '   change 10s to A-F
                                    Select Case section
                                        Case 10
                                            searchVal = "A"
                                        Case 11
                                            searchVal = "B"
                                        Case 12
                                            searchVal = "C"
                                        Case 13
                                            searchVal = "D"
                                        Case 14
                                            searchVal = "E"
                                        Case 15
                                            searchVal = "F"
                                    End Select
                                    ' For example, section 3 builds "... WHERE " & fldForKey & "
                                    ' LIKE '3%'", while section 16 builds "... WHERE " followed by
                                    ' the NOT (...) OR IS NULL clause.
                                    Dim whereClause As String = sSQLRead & " WHERE " & If(section = 16, KeyNotHexFilter(fldForKey), fldForKey & " LIKE '" & searchVal & "%'")
                                    ' read the data from the source database (should be 1000+ records)
                                    Dim t As DataTable = gData.ReadDataTable(srcDBName, whereClause,
                                                               "", tblName, "", "", "", "", "", 0, False)
                                    If t IsNot Nothing Then
                                        gWait.ShowProgressBar("Writing export to BDF database (Section " & searchVal & ")...")
                                        Dim addCount As Long = gDataBDF.BDFSaveDataTable(t, tgtDBName, tblName, fldNames, fldTypes)
                                        ' Only positive save counts add to the total, so a
                                        ' negative status from the BDF writer does not reduce it.
                                        If addCount > 0 Then returnCnt += addCount
                                        t = Nothing
                                    End If
                                Next
                            Else
                                ' export all data at once
                                gWait.ShowProgressBar("Please wait... reading all data in " & tblName & "...")
                                Dim t As DataTable = gData.ReadDataTable(srcDBName, sSQLRead, "", tblName, "", "", "", "", "", 0, False)
                                If t IsNot Nothing Then
                                    gWait.ShowProgressBar("Writing export to BDF database...")
                                    Dim addCount As Long = gDataBDF.BDFSaveDataTable(t, tgtDBName, tblName, fldNames, fldTypes)
                                    If addCount > 0 Then returnCnt += addCount
                                    t = Nothing
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            gWait.ShowProgressBar("")
            MessageBox.Show(FormatNumber(returnCnt, 0) & " records exported to " & tgtDBName & ".", "Export Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
            sourceTables = Nothing
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            gWait.ShowProgressBar("")
        End Try

    End Sub
    ' rewritten ver 8.08
    Friend Sub ExportDataToSQLite()

        ' Works like ExportDataToBDF but writes to a SQLite database through the general data
        ' layer. The source column widths are also carried over, and an optional filter typed by
        ' the user is applied to every read.
        Dim srcDBName As String = ""
        Dim tgtDBName As String = ""
        Dim returnCnt As Long = 0
        Dim i As Integer = 0
        Dim s As Integer = 0
        Try
            If MessageBox.Show("Do you want to export data from a non-application database to a SQLite Database?", "Extract All Data?",
                                        MessageBoxButtons.YesNo, MessageBoxIcon.Question) <> DialogResult.Yes Then Exit Sub
            ' create a new Target database
            ' get source database
            Dim readDBName As String = CreateOrOpenDatabaseByUser(srcDBName, False, True)
            ' The source database must be chosen before the target. Leaving either prompt empty
            ' ends the export with no changes.
            If readDBName.Length = 0 Then Exit Sub
            ' create target database
            Dim saveDBName As String = SelectDatabaseByType(tgtDBName, FileTypeSQLite, True, False, False, False)
            ' validate the target database by type
            If saveDBName.Length = 0 Then Exit Sub
            ' prompt user for table(s) to replicate
            gWait.ShowProgressBar("Please wait... reading table names...")
            Dim sourceTables As ArrayList = gData.ReadTableNames(srcDBName)
            If sourceTables Is Nothing Then Exit Sub
            ' get the tables to replicate
            gWait.ShowProgressBar("")
            '   display a checklist form: selectedItems is used so wide tables can be displayed in 2 columns;
            '   showMessage=True to see a msgbox when cleared and added to another listbox
            Dim tblsToReplicate As ArrayList = gDialogs.ShowCheckListBox(sourceTables, sourceTables, "Choose which tables to export", False, False, False)
            If tblsToReplicate Is Nothing Then Exit Sub
            If tblsToReplicate.Count = 0 Then Exit Sub
            '   export field from each table is the ID field
            ' ask the user for an ID field to distribute the search results by first letter
            Dim fldForKey As String = InputBox("Does each table have a Key (id) field? If so, enter it here", "Define ID Field", "KeyID")
            ' The key name is trimmed so that stray spaces do not end up in the LIKE clauses or
            ' the save key.
            fldForKey = fldForKey.Trim
            ' The filter is inserted as raw SQL into every table's query. Each selected table must
            ' therefore have the columns it names.
            Dim sqlFilter As String = InputBox("Do you want to add a 'read' filter for these tables?  EACH TABLE MUST BE ABLE TO USE THIS SAME FILTER.", "Add Filter?", "")
            For s = 0 To tblsToReplicate.Count - 1
                Dim tblName As String = tblsToReplicate(s).ToString
                If tblName.Length > 0 Then
                    Dim fieldInfo As Object(,) = gData.ReadFieldNames(srcDBName, tblName, False, True)
                    If fieldInfo IsNot Nothing Then
                        Dim fldNames As String = ""
                        Dim fldTypes As String = ""
                        Dim fldWidths As String = ""
                        Dim upBnd As Integer = fieldInfo.GetUpperBound(0)
                        For i = 0 To upBnd
                            Dim fldName As String = fieldInfo(i, 1).ToString
                            Dim fldType As String = fieldInfo(i, 2).ToString
                            Dim fldWidth As String = fieldInfo(i, 3).ToString
                            fldNames &= fldName & "|"
                            fldTypes &= fldType & "|"
                            fldWidths &= fldWidth & "|"
                        Next
                        fieldInfo = Nothing
                        fldNames = fldNames.Substring(0, fldNames.Length - 1)
                        fldTypes = fldTypes.Substring(0, fldTypes.Length - 1)
                        fldWidths = fldWidths.Substring(0, fldWidths.Length - 1)
                        ' create the Export table (if necessary)
                        Dim bSkipCreate As Boolean = False
                        ' The target table is checked or created with the source's names, types
                        ' and widths before any rows are read.
                        If gData.ValidateTable(bSkipCreate, tgtDBName, tblName, fldNames, fldTypes, fldWidths, True, False) Then
                            Dim sSQLRead As String = "SELECT * FROM " & tblName
                            If fldForKey.Length > 0 Then
                                Dim section As Integer = 0
                                For section = 0 To 16
                                    gWait.ShowProgressBar("Please wait... reading " & tblName & ", Section " & section.ToString & "+")
                                    Dim searchVal As String = section.ToString
                                    '   change 10s to A-F
                                    Select Case section
                                        Case 10
                                            searchVal = "A"
                                        Case 11
                                            searchVal = "B"
                                        Case 12
                                            searchVal = "C"
                                        Case 13
                                            searchVal = "D"
                                        Case 14
                                            searchVal = "E"
                                        Case 15
                                            searchVal = "F"
                                    End Select
                                    ' In the same way as the BDF export, sections 0 to 15 select
                                    ' rows by leading key character and section 16 selects all
                                    ' other rows through KeyNotHexFilter.
                                    Dim whereClause As String = sSQLRead & " WHERE " & If(section = 16, KeyNotHexFilter(fldForKey), fldForKey & " LIKE '" & searchVal & "%'")
                                    ' The user filter follows the key test with AND. For example,
                                    ' section 10 gives "... WHERE " & fldForKey & " LIKE 'A%' AND
                                    ' " & sqlFilter.
                                    If sqlFilter.Length > 0 Then whereClause &= " AND " & sqlFilter
                                    ' read the data from the source database (should be 1000+ records)
                                    Dim t As DataTable = gData.ReadDataTable(srcDBName, whereClause,
                                                               "", tblName, "", "", "", "", "", 0, False)
                                    If t IsNot Nothing Then
                                        gWait.ShowProgressBar("Writing export to SQLite database (Section " & searchVal & ")...")
                                        ' The typed key field is given to SaveDataTable as the
                                        ' key. With no key field, an empty string is passed in the
                                        ' single-read path below.
                                        Dim addCount As Long = gData.SaveDataTable(t, tgtDBName, tblName, fldNames, fldTypes, True, False, fldForKey, "")
                                        If addCount > 0 Then returnCnt += addCount
                                        t = Nothing
                                    End If
                                Next
                            Else
                                ' export all data at once
                                gWait.ShowProgressBar("Please wait... reading all data in " & tblName & "...")
                                ' Without a key field, the filter (if any) becomes the only WHERE
                                ' clause for a single full read of the table.
                                If sqlFilter.Length > 0 Then sSQLRead &= " WHERE " & sqlFilter
                                Dim t As DataTable = gData.ReadDataTable(srcDBName, sSQLRead, "", tblName, "", "", "", "", "", 0, False)
                                If t IsNot Nothing Then
                                    gWait.ShowProgressBar("Writing export to " & tblName & " (table)...")
                                    Dim addCount As Long = gData.SaveDataTable(t, tgtDBName, tblName, fldNames, fldTypes, True, False, fldForKey, "")
                                    If addCount > 0 Then returnCnt += addCount
                                    t = Nothing
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            gWait.ShowProgressBar("")
            MessageBox.Show(FormatNumber(returnCnt, 0) & " records exported to " & saveDBName & ".", "Export Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
            sourceTables = Nothing
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            gWait.ShowProgressBar("")
        End Try

    End Sub
#End Region

    ' rows whose key does not start with 0-9 or A-F (or has no key)
    Friend Function KeyNotHexFilter(ByVal fldForKey As String) As String
        ' Builds a WHERE fragment that matches rows whose key starts with none of 0-9 or A-F, or
        ' whose key is null. For a field Id the result is "(NOT (Id LIKE '0%' OR ... OR Id LIKE
        ' 'F%') OR Id IS NULL)". Used as section 16 alongside sections 0-15, so that every row is
        ' read.
        Dim hexFilter As String = ""
        For Each c As Char In "0123456789ABCDEF"
            If hexFilter.Length > 0 Then hexFilter &= " OR "
            hexFilter &= fldForKey & " LIKE '" & c & "%'"
        Next
        ' IS NULL is required because NOT applied to LIKE on a null key is not true, so null-key
        ' rows would otherwise fall into no section.
        Return "(NOT (" & hexFilter & ") OR " & fldForKey & " IS NULL)"
    End Function

    ''' <summary>
    ''' Opens the developer toolkit dialog. When requireBackdoorPwd is True it first checks the
    ''' password; passing False opens the toolkit directly.
    ''' </summary>
    Friend Sub ShowDeveloperUtilities(ByVal currentConnection As String, Optional ByVal requireBackdoorPwd As Boolean = True)
        Dim isOK As Boolean = True
        Try
            ' if a backdoor password is required then check it
            If requireBackdoorPwd Then isOK = CanOpenBackdoor()
            If isOK Then
                Dim toolkit As New dlgToolkit
                '   ensure dlgToolkit has been 'designed' and the function listed on the 
                '   SelectedFunction combobox
                toolkit.OpenToolkit()
                toolkit = Nothing
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
#Region "Pwd on database or a single object"
    ' this pwd is a backdoor into the system
    Private Function CanOpenBackdoor() As Boolean
        ' Prompts for the password only until it has been entered correctly once. After that,
        ' _hasEnteredPwd stays True for the rest of the session and later calls return True
        ' without prompting.
        Dim returnValue As Boolean = True
        Dim enteredPwd As String = ""
        Try
            If _hasEnteredPwd = False Then
                enteredPwd = InputBox("Enter the 'Backdoor' password:", "Enter Password", "")
                ' An empty entry, such as a cancelled input box, is rejected without being
                ' compared. It does not change _hasEnteredPwd, so the next call prompts again.
                If enteredPwd.Length > 0 Then
                    ' The entry must equal _backDoorPwd exactly. A wrong entry returns False and
                    ' leaves the flag False.
                    returnValue = (enteredPwd = _backDoorPwd)
                    _hasEnteredPwd = returnValue
                Else
                    returnValue = False
                End If
            End If
        Catch ex As Exception
            ' Any exception denies access and writes the message and stack trace to the error log.
            returnValue = False
            gLogs.WriteErrorLog("CanOpenBackDoor:" & vbCrLf & ex.Message & vbCrLf & ex.ToString, CStr(True), False)
        End Try
        Return returnValue
    End Function
#End Region

End Module
