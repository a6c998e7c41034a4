Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SQLite

Partial Module mData
#Region "  ***** Public Variables *****"
    '''***************************************************************************************************************************************
    ''' <summary>
    ''' Gets or Sets the Truncate Unused Fields option when migrating data.
    ''' </summary>
    ''' <remarks>1) This is only honored for specific operations such as generating the destination table or copying text or other basic data.</remarks>
    Friend TableRemoveUnusedFields As Boolean = False

    '''***************************************************************************************************************************************
    ''' <summary>
    ''' Variables to store the different FIELDTYPES allowed by this app.  These are the only data types we'll support.
    ''' </summary>
    ''' <remarks></remarks>
    Friend FLDTYPE_INT As String = "INT"
    Friend FLDTYPE_BIGINT As String = "BIGINT"
    Friend FLDTYPE_NUMERIC As String = "NUMERIC"
    Friend FLDTYPE_DATE As String = "DATETIME"
    Friend FLDTYPE_IMAGE As String = "IMAGE"
    Friend FLDTYPE_MEMO As String = "TEXT"
    Friend FLDTYPE_VARCHAR As String = "VARCHAR"

    ''' <summary>
    ''' Order is BIGINT, INT, NUMERIC, VARCHAR, TEXT, DATETIME, IMAGE, which differs from the
    ''' declaration order above. FLDTYPES_UI holds a label at each of the same seven positions, so
    ''' add or reorder entries in both lists together.
    ''' </summary>
    Friend FLDTYPES_ALL As String = "" & FLDTYPE_BIGINT _
            & "|" & FLDTYPE_INT _
            & "|" & FLDTYPE_NUMERIC _
            & "|" & FLDTYPE_VARCHAR _
            & "|" & FLDTYPE_MEMO _
            & "|" & FLDTYPE_DATE _
            & "|" & FLDTYPE_IMAGE

    ''' <summary>
    ''' Each label describes the type at the same position in FLDTYPES_ALL, for example "0 Decimals
    ''' (Lg)" for BIGINT and "Memo" for TEXT.
    ''' </summary>
    Friend FLDTYPES_UI As String = "0 Decimals (Lg)" _
            & "|0 Decimals (Sm)" _
            & "|1+ Decimals" _
            & "|Text" _
            & "|Memo" _
            & "|Date/Time" _
            & "|Image"

    '''*******************************************************************************************************************************************
    ''' <summary>Stores the ACCESS database password.</summary>
    ''' <remarks></remarks>
    Friend AccessDBPassword As String = "<ACCESS_DB_PASSWORD>"

    '''*******************************************************************************************************************************************
    ''' <summary>Stores the report package password.</summary>
    ''' <remarks></remarks>
    Friend RepPkgPassword As String = "<REPORT_PACKAGE_PASSWORD>"

    '''*******************************************************************************************************************************************
    ''' <summary>Stores the Security Free Key ID.</summary>
    ''' <remarks></remarks>
    Friend SecurityDefaultKeyID As String = "ADMIN-SECURITYOFF"

    '''*******************************************************************************************************************************************
    ''' <summary>Stores all the SQL join options and is used for populating the Join dropdown.</summary>
    ''' <remarks></remarks>
    Friend JoinChoices As String = "LEFT JOIN - Returns all data from Master Table even if no match in Detail Table" _
        & "|INNER JOIN - Returns data only if there are matching values in both tables" _
        & "|RIGHT JOIN - Returns all data from Detail Table even if no match in Master Table" _
        & "|FULL OUTER JOIN -  Returns all records when there is a match in EITHER Master OR Detail Table records."

    '''*******************************************************************************************************************************************
    ''' <summary>Stores the STANDARD FIELDNAME that is used for the PRIMARY KEY ID value.</summary>
    ''' <remarks></remarks>
    Friend FLD_KEYID As String = "KeyID"

    '''*******************************************************************************************************************************************
    ''' <summary>Stores the STANDARD FIELDNAME that is used for the ACTIVE/USED status of a record in a data table.</summary>
    ''' <remarks></remarks>
    Friend FLD_ACTIVE As String = "IsActive"

    '''*******************************************************************************************************************************************
    ''' <summary>Stores the STANDARD FIELDNAME that is used for the DELETED status of a record in a data table.</summary>
    ''' <remarks></remarks>
    Friend FLD_DELETE As String = "IsDeleted"

    '''*******************************************************************************************************************************************
    ''' <summary>Stores the STANDARD FIELDNAME that is used for the EDITED status of a record in a data table.</summary>
    ''' <remarks></remarks>
    Friend FLD_EDITED As String = "IsEdited"

    '''*******************************************************************************************************************************************
    ''' <summary>Stores the STANDARD FIELDNAME that is used for the TIMESTAMP of the last edit to a record in a data table.</summary>
    ''' <remarks></remarks>
    Friend FLD_EDITDATE As String = "EditDate"

    '''*******************************************************************************************************************************************
    ''' <summary>Stores the STANDARD FIELDNAME that is used for the LOGIN NAME of the last user to edit a record in a data table.</summary>
    ''' <remarks></remarks>
    Friend FLD_EDITOR As String = "Editor"

    '''*******************************************************************************************************************************************
    ''' <summary>Stores all the System Fields for all Tables.</summary>
    ''' <remarks>These fields should be locked on datatables.</remarks>
    Friend SystemFields As String = "" & FLD_KEYID & "|" & FLD_ACTIVE & "|" & FLD_DELETE & "|" & FLD_EDITED & "|" & FLD_EDITOR & "|" & FLD_EDITDATE

    '''*******************************************************************************************************************************************
    ''' <summary>Stores all the NAME|TYPE definitions for all System Fields for all Tables.</summary>
    ''' <remarks>This system field data is hard-coded and cannot be modified by the user.</remarks>
    Friend SystemFieldTypes As String = "" _
            & "VARCHAR(50)" _
            & "|VARCHAR(10)" _
            & "|VARCHAR(10)" _
            & "|VARCHAR(10)" _
            & "|VARCHAR(50)" _
            & "|NUMERIC"

    '''*******************************************************************************************************************************************
    ''' <summary>Stores the LOGIC OPERATORS supported in loops and filters.</summary>
    ''' <remarks>These values are stored and used for application logic, they are not saved in the database.</remarks>
    Friend CUSTOM_OPERATORS As String = "=" _
            & "|>" _
            & "|<" _
            & "|>=" _
            & "|<=" _
            & "|<>" _
            & "|LIKE" _
            & "|NOT LIKE"

    '''*******************************************************************************************************************************************
    ''' <summary>Stores the SUPPORTED DATE CONSTANTS in loops, filters and updates and determines which wildcards will be translated (many are used for filters but not updates).</summary>
    ''' <remarks>These values are stored and used for application logic, they are not saved in the database.</remarks>
    Friend CUSTOM_FILTERS As String = "" _
            & "@TEXT" _
            & "|@TEXT-OR" _
            & "|@DATE" _
            & "|@DATETEXT" _
            & "|@DATETEXT-OR" _
            & "|@NUMBER" _
            & "|@MONTH" _
            & "|@YEAR" _
            & "|@TODAY" _
            & "|@YESTERDAY" _
            & "|@NEXT7DAYS" _
            & "|@NEXT14DAYS" _
            & "|@NEXT30DAYS" _
            & "|@MONTHYEAR" _
            & "|@YEAR" _
            & "|@1YEARAGO" _
            & "|@2YEARSAGO" _
            & "|@WEEK-SUNDAY" _
            & "|@WEEK-MONDAY" _
            & "|@USERNAME" _
            & "|@USERKEYID" _
            & "|@KEYID"

    '''*******************************************************************************************************************************************
    ''' <summary>Stores the FILTER CONDITIONS required to select records that are 1) active and 2) not deleted.</summary>
    ''' <remarks>Normally, users only see/have access to active and not deleted records.</remarks>
    Friend FILTER_ACTIVE As String = "" & FLD_ACTIVE & " = 'Yes'" _
                & " AND " & FLD_DELETE & " = 'No'"

    '''*******************************************************************************************************************************************
    ''' <summary>Value used when a database connection has not been established.</summary>
    ''' <remarks></remarks>
    Friend NO_DB_CONNECTION As String = "No Database Connection"

    '''**********************************************************************************************************
    ''' <summary>Stores the supported SAVE File Dialog filter for SQL Server databases.</summary>
    ''' <remarks></remarks>
    Friend FileTypeSQL As String = "SQL Database"

    '''**********************************************************************************************************
    ''' <summary>Stores the supported SAVE File Dialog filter for SQL Server Express databases.</summary>
    ''' <remarks></remarks>
    Friend FileTypeSQLEXP As String = "SQL Express"

    '''**********************************************************************************************************
    ''' <summary>Stores the supported SAVE File Dialog filter for SQLite databases.</summary>
    ''' <remarks></remarks>
    Friend FileTypeSQLite As String = "SQLite"

    '''**********************************************************************************************************
    ''' <summary>Stores the supported SAVE File Dialog filter for MS Access databases.</summary>
    ''' <remarks></remarks>
    Friend FileTypeAccess As String = "Access Database (.mdb/.accdb)"

    '''**********************************************************************************************************
    ''' <summary>Stores the supported SAVE File Dialog filter for .BDF databases.</summary>
    ''' <remarks></remarks>
    Friend FileTypeBDF As String = "System Resource File"

    '''**********************************************************************************************************
    ''' <summary>Stores the supported SAVE File Dialog filter for .XLS/.XLSX workbooks.</summary>
    ''' <remarks></remarks>
    Friend FileTypeExcel As String = "Excel Workbook (.xls*)"

    '''**********************************************************************************************************
    ''' <summary>Stores the supported SAVE File Dialog filter for CSV Document.</summary>
    ''' <remarks></remarks>
    Friend FileTypeCSV As String = "Comma-Separated Values (.csv)"

    '''**********************************************************************************************************
    ''' <summary>Stores the supported SAVE File Dialog filter for 'Any' delimited text document.</summary>
    ''' <remarks></remarks>
    Friend FileTypeTXT As String = "Delimited Values (.txt)"

    '''**********************************************************************************************************
    ''' <summary>Stores the supported SAVE File Dialog filter for XML Document.</summary>
    ''' <remarks></remarks>
    Friend FileTypeXML As String = "XML Document (.xml)"

    '''**********************************************************************************************************
    ''' <summary>Stores the default list of text separators (delimiters) to show on imports and exports of text files.</summary>
    ''' <remarks></remarks>
    Friend FileTypeTextSeps As String = ", ; : - | > ^ vbTab"

    '**********************************************************************************************************************
    Private _sqliteExt As String = gDataSQLite.SQLite_DB_EXT
    ''' <summary>
    ''' User preference section holding LastSQLServerName and LastSQLDatabase for
    ''' PromptUserForServerInfo.
    ''' </summary>
    Private _sectionKey As String = "DataSettings"

    Private _currentDatabase As String = ""
    Private _currentDatabaseType As String = ""
    Private _currentConnString As String = ""
    Friend _TMPExternalLoginName As String = ""
    Friend _TMPExternalLoginPwd As String = ""
#End Region

#Region "  ***** Display Options for Data *****"
    ''' <summary>
    ''' Hiding the BDF type removes only an entry preceded by a pipe. It therefore relies on BDF not
    ''' being the first entry of DatabaseTypesAll.
    ''' </summary>
    Friend ReadOnly Property ImportTypesAll() As String
        Get
            Dim retVal As String = "" & DatabaseTypesAll
            If Not IsThisMyComputer() Then retVal = retVal.Replace("|" & FileTypeBDF, "")
            retVal = retVal & "|" & FileTypeSQL _
                & "|" & FileTypeSQLEXP _
                & "|" & FileTypeExcel _
                & "|" & FileTypeCSV _
                & "|" & FileTypeTXT _
                & "|" & FileTypeXML
            Return retVal
        End Get
    End Property

    Friend ReadOnly Property ExportTypesAll() As String
        Get
            Dim retVal As String = "" & FileTypeAccess _
            & "|" & FileTypeExcel _
            & "|" & FileTypeXML _
            & "|" & FileTypeCSV
            ' BDF is offered only on the machine where IsThisMyComputer is True. The import list
            ' follows the same rule.
            If IsThisMyComputer() Then retVal = retVal & "|" & FileTypeBDF
            Return retVal
        End Get
    End Property

    Friend ReadOnly Property ReplicationLocalTypes As String
        Get
            ' Only SQL Server, SQL Express and SQLite are offered as local replication targets.
            Return "" & FileTypeSQL _
            & "|" & FileTypeSQLEXP _
            & "|" & FileTypeSQLite
        End Get
    End Property

    ''' <summary>
    ''' Both fields are read from gBase once, when this module is first used. A later change in
    ''' gBase does not reach them. Callers can reassign them, which changes what
    ''' PromptUserForDatabaseType and ImportTypesAll offer.
    ''' </summary>
    Friend DatabaseTypesAll As String = gBase.DatabaseTypesAll
    Friend DatabaseTypesAllNewDB As String = gBase.DatabaseTypesAllNewDB

#End Region

#Region "  ***** External Replication Codes *****"
    '**************************************************************************************************************************************
    Friend RC_ServerToClientTask As String = "TSK" ' This record contains information about a table to be added to the Client Outbound stack.

    ''' <summary>
    ''' Leading and trailing pipes let a search for "|CODE|" match whole codes only, for example
    ''' "|STC|".
    ''' </summary>
    Friend IncomingClientCodes As String = "|CTC|STC|SCM|SCN|" '  STC Indicates adding/updating a server copy.'  1) Rejected Restored Clients pushing their outbound copy.
    Friend IncomingServerCodes As String = "|CTS|" '  1) Restored Rejected Servers pushing their outbound copy.
#End Region

#Region "  ***** System Codes *****"
    ''' <summary>
    ''' The System_Documentation layout is held as parallel pipe lists, and each list must keep 15
    ''' entries in field order. _tableNameEx also prefixes the window-position key used by
    ''' ShowWorksheet, so every worksheet shares "System_Documentation-viewgrid".
    ''' </summary>
    Private _tableNameEx As String = "System_Documentation"
    Private _fldNamesEx As String = "Table_Name|Field_Order|Field_Name|Field_Type|Field_Label|Field_Length|Field_Format|Field_Required|Field_Visible" _
                & "|Field_Calc|Field_Control|Field_Buttons|Field_Column_Width|Field_Group|Field_Section"
    Private _fldLabelsEx As String = "Table Name|Field Order|Field Name|Field Type|Displayed As|Max. Field Length|Format|Is Required?|Is Visible?" _
                & "|Formula|Control Type|Additional Buttons|Form Column Width|Grouped?|Section Label"
    Private _fldTypesEx As String = "VARCHAR|INT|VARCHAR|VARCHAR|VARCHAR|INT|VARCHAR|VARCHAR|VARCHAR" _
                & "|VARCHAR|VARCHAR|VARCHAR|NUMERIC|VARCHAR|VARCHAR"
    ''' <summary>
    ''' INT and NUMERIC fields carry a length of 0.
    ''' </summary>
    Private _fldLengthsEx As String = "50|0|50|50|50|0|50|50|50" _
                & "|50|50|100|0|10|255"
    ''' <summary>
    ''' Joined, this reads "|n0||||n0|||||||n2||": 15 entries, with n0 at Field_Order and
    ''' Field_Length and n2 at Field_Column_Width, matching their INT and NUMERIC types.
    ''' </summary>
    Private _fldFormatsEx As String = "|n0|||" &
        "|n0|||||" _
                & "||n2||"
    Private _fldRequiredEx As String = "||||||||||||||"
    Private _fldVisibleEx As String = "x|x|x|x|x|x|x|x|x" _
                & "|x|x|x|x|x|x"
    Private _fldCalcsEx As String = "||||||||||||||"
    Private _fldControlsEx As String = "txt|txt|txt|txt|txt|txt|txt|txt|txt" _
                & "|txt|txt|txt|txt|txt|txt"
    Private _fldButtonsEx As String = "||||||||||||||"
    Private _fldWidthsEx As String = "1|1|1|1|1|1|1|1|1" _
                & "|1|1|1|1|1|1"
    Private _fldGroupsEx As String = "||||||||||||||"
    Private _fldSectionsEx As String = "||||||||||||||"

#End Region

#Region "  ***** SQL SERVER CODES *****"
    ' Supports SQL Server Only:
    Friend SQL_DELIM As String = "\\"

    Private _sqlSectionKey As String = "SQLBIOS"

    Friend SQLRoleNameDefault As String = "SQLUserLogin"
    Friend SQLRolePasswordDefault As String = "<SQL_ROLE_PASSWORD>"

    Private _sqlRoleName As String = ""
    Private _sqlRolePwd As String = ""
#End Region

#Region "  ***** PUBLIC ***** REPORTS/PACKAGES ***** "
    ''' <summary>
    ''' Stores the report package password.
    ''' </summary>
    ''' <remarks></remarks>
    Friend _RepPkgPassword As String = "<REPORT_PACKAGE_PASSWORD>"
#End Region

#Region "  ----- Server Password------ "
    Private _backDoorPwd As String = "<SERVER_PASSWORD>"
    Private _hasEnteredPwd As Boolean = False
#End Region

#Region "  ------ Custom Data Commands -----"
    ''' <summary>
    ''' Combines two or more single-line records into a single line item where each row becomes a separate field.
    ''' </summary>
    ''' <remarks>Use this transpose multiple line items into a single line item.</remarks>
    ''' <example>
    ''' Starting table:  AGE | ADDRESS 
    ''' 25|San Diego
    ''' 26|Point Loma
    ''' 45|Coronado
    ''' Ending table:  AGE_1 | ADDRESS_1 | AGE_2 | ADDRESS_2 | AGE_3 | ADDRESS_3
    ''' 25|San Diego|26|Point Loma|45|Coronado
    ''' Note:  This makes extensive use of the "Key" value which represents the Row ID for each field labeled "[FIELD]_Key_#" where 
    ''' [FIELD] is the field to be transposed and # is the current line item.
    ''' Sorting and selection before importing the data to SysImport is important to ensure you are placing your rows in the proper
    ''' order so that they appear appropriately in the target scheme.
    ''' </example>
    Friend CustomData_MergeRows As String = "MergeRows"
    ''' <summary>
    ''' Combines fields from two or more tables into a single table based on a common "Key".
    ''' </summary>
    ''' <remarks>Use this to combine multiple tables when you're only interested in a single field from multiple tables.</remarks>
    Friend CustomData_Relationalize As String = "Relationalize"

    Friend CustomData_Unrelationalize As String = "Unrelationalize"

    Friend CustomData_MultiValues As String = "Split Multi-Value Fields"

    Friend CustomData_Deduplicate As String = "Deduplicate Rows"

    Friend CustomData_StackedFields As String = "Stacked Fields"

    Friend CustomData_MinSpacing As Integer = 3

    Private _fldRowToKeep As String = "KEEP_THIS_ROW"
#End Region

#Region "  ***** Logging and Settings *****"
    ''' <summary>
    ''' Writes an exception to the application log.
    ''' </summary>
    Friend Sub WriteToLog(ByRef ex As Exception, Optional ByVal showErrorMessage As Boolean = False, Optional ByVal additionalInfo As String = "")
        ' Pass-through so module code can log without naming gLogs.
        gLogs.WriteToLog(ex, showErrorMessage, additionalInfo)
    End Sub

    ''' <summary>
    ''' Writes an error message to the application log.
    ''' </summary>
    Friend Sub WriteErrorLog(ByVal userMessage As String, Optional ByVal techMessage As String = "", Optional ByVal showErrorMessage As Boolean = False)
        gLogs.WriteErrorLog(userMessage, techMessage, showErrorMessage)
    End Sub

    ''' <summary>
    ''' Shows the progress bar with the current message.
    ''' </summary>
    Friend Sub ShowProgressBar(ByVal currentMessage As String)
        gWait.ShowProgressBar(currentMessage)
    End Sub

    Friend Function ReadSystemSetting(ByVal settingKey As String, ByVal encryptSetting As Boolean) As Object
        Return ""
    End Function

    Friend Sub SaveSystemSetting(ByVal settingKey As String, ByVal settingValue As String, ByVal encryptSetting As Boolean)
    End Sub

    ''' <summary>
    ''' Pass-through to gPrefs. It returns Object, so callers convert the value themselves.
    ''' </summary>
    Friend Function UserPrefRead(ByVal sectionKey As String, ByVal settingKey As String, Optional ByVal encryptSetting As Boolean = False) As Object
        Return gPrefs.UserPrefRead(sectionKey, settingKey, encryptSetting)
    End Function

    Friend Sub UserPrefSave(ByVal sectionKey As String, ByVal settingKey As String, ByVal settingValue As String, Optional ByVal encryptSetting As Boolean = False)
        gPrefs.UserPrefSave(sectionKey, settingKey, settingValue, encryptSetting)
    End Sub
#End Region

#Region "  ***** System Configuration Settings *****"
    ''' <summary>
    ''' Called by external processes (such as dlgTableUtilities) to create a database connection object at the 'data' source (form) level.
    ''' </summary>
    ''' <param name="currentConnection"></param>
    ''' <remarks></remarks>
    Friend Sub CreateBatchDBConnection(ByVal currentConnection As String)
        Dim databaseType As String = ""
        Try
            ' Only SQL Server and SQL Express strings start batch connections; other recognised
            ' types fall through with no action. An empty string is still forwarded to both
            ' providers. An unknown type is logged without a message.
            If currentConnection.Length > 0 Then
                databaseType = DatabaseTypeFromConnectionString(currentConnection, False)
                Select Case databaseType
                    Case FileTypeSQL, FileTypeSQLEXP
                        '1) Enable batch connection for OLEDB
                        gDataOLEDB.DBConnectionBatchCreate(currentConnection)
                        '2) Enable batch connections for SqlClient
                        gDataSQL.DBConnectionBatchCreate(currentConnection)
                    Case Else
                        'Do nothing.
                End Select
            Else
                '1) Enable batch connection for OLEDB
                gDataOLEDB.DBConnectionBatchCreate("")
                '2) Enable batch connections for SqlClient
                gDataSQL.DBConnectionBatchCreate("")
            End If
        Catch ex As Exception
            ' Failures are logged without showing a message.
            WriteToLog(ex)
        End Try
    End Sub
#End Region

#Region "  ********** SELECTOR Prompts **********"
    '''***************************************************************************************************************
    ''' <summary>
    ''' Prompts the user to select a database type from a dropdown box based on the DatabaseTypesAll data.
    ''' </summary>
    ''' <param name="currentDatabaseType">Currently selected Database Type.</param>
    ''' <returns>Returns the database type selected.</returns>
    ''' <remarks>The options that are shown are from DatabaseTypesAll which is changed based on the form tha calls this option.  
    ''' Currently, DatabaseTypesAll only supports  
    ''' SQL Server and MS ACCESS databases.</remarks>
    Friend Function PromptUserForDatabaseType(ByVal currentDatabaseType As String, Optional ByVal excludeCurrentType As Boolean = False, _
                        Optional ByVal isNewDatabase As Boolean = False) As String
        Dim retVal As String = ""
        Dim databaseTypes As String = DatabaseTypesAll
        Try
            ' New databases choose from DatabaseTypesAllNewDB instead of DatabaseTypesAll.
            If isNewDatabase Then databaseTypes = DatabaseTypesAllNewDB
            ' A list with a single type skips the dialog and returns it directly. An empty list
            ' returns an empty string.
            If databaseTypes.Contains("|") Then
                retVal = ShowListBox(databaseTypes, currentDatabaseType, "Choose Database Type", False, False, False, False)
            Else
                retVal = databaseTypes
            End If
        Catch ex As Exception
            WriteToLog(ex, True)
            retVal = ""
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Show the SQL Server Connection Browse Dialog to update SQL Server information (name and login/password).
    ''' </summary>
    ''' <param name="updateloginInfoOnly"></param>
    ''' <remarks></remarks>
    Friend Sub PromptUserToUpdateServerInfo(Optional ByVal updateloginInfoOnly As Boolean = False)
        'Vars:
        Dim currentServerName As String = ""
        Dim currentDatabaseName As String = CurrentDatabase
        Dim loginName As String = ""
        Dim loginPwd As String = ""
        Dim useWinAuth As Boolean = False
        Dim databaseType As String = CurrentDatabaseType
        Dim isNewDatabase As Boolean = False
        Try
            ' For SQL types, the current "server\\database" value is passed to
            ' SplitDBServerAndDatabaseName. Any other type starts with no database and the saved
            ' SQLServerName.
            Select Case databaseType
                Case FileTypeSQL, FileTypeSQLEXP
                    SplitDBServerAndDatabaseName(currentDatabaseName, currentServerName)
                Case Else
                    currentDatabaseName = ""
                    currentServerName = SQLServerName
            End Select
            loginName = SQLRoleName
            loginPwd = SQLRolePassword
            ' Passing True for updateloginInfo keeps the saved "last server/database" settings
            ' unchanged.
            If PromptUserForServerInfo(currentServerName, currentDatabaseName, loginName, loginPwd, useWinAuth, isNewDatabase, True, updateloginInfoOnly) Then
                ' With Windows authentication, the stored SQL login and password are blanked.
                If useWinAuth Then
                    loginName = ""
                    loginPwd = ""
                End If
                ' Credentials are stored only when the current database is SQL Server or SQL
                ' Express.
                Select Case databaseType
                    Case FileTypeSQL, FileTypeSQLEXP
                        SQLRoleName = loginName
                        SQLRolePassword = loginPwd
                    Case Else
                End Select
                MessageBox.Show("The Login information has been updated.", "Update Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            WriteToLog(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Show the SQL Server Connection Browse Dialog so the user can select a database.
    ''' </summary>
    ''' <param name="serverName"></param>
    ''' <param name="databaseName"></param>
    ''' <param name="loginName"></param>
    ''' <param name="loginPwd"></param>
    ''' <param name="useWinAuth"></param>
    ''' <param name="isNewDatabase"></param>
    ''' <remarks></remarks>
    Friend Function PromptUserForServerInfo(ByRef serverName As String, ByRef databaseName As String, ByRef loginName As String, ByRef loginPwd As String, ByRef useWinAuth As Boolean _
                        , ByVal isNewDatabase As Boolean, Optional ByVal updateloginInfo As Boolean = False, Optional ByVal updateloginInfoOnly As Boolean = False) As Boolean
        Dim retBool As Boolean = False
        Dim d As New dlgSQLBrowse
        Dim databases As New ArrayList
        Dim servers As New ArrayList
        Dim delim As String = SQL_DELIM
        Dim delimitedValues As String = ""
        Dim connStr As String = ""

        Try
            If databaseName.Length > 0 Then
                ' Only an ".mdb" name is cleared, so an Access file path is not offered as a SQL
                ' database name.
                If databaseName.ToLower.EndsWith(".mdb") Then databaseName = ""
            End If

            If databaseName.Length > 0 Then SplitDBServerAndDatabaseName(databaseName, serverName)

            ' Login-only mode skips building the server and database lists, so the dialog receives
            ' empty lists.
            If updateloginInfoOnly Then
                If serverName.Length = 0 Then serverName = SQLServerName
            Else

                ' In full mode, the caller's serverName and databaseName are replaced by the last
                ' saved choice. The values prepared above are kept only in login-only mode.
                serverName = gPrefs.UserPrefRead(_sectionKey, "LastSQLServerName", False)
                databaseName = gPrefs.UserPrefRead(_sectionKey, "LastSQLDatabase", False)

                ' A saved name in "server\\database" form builds the connection from the full
                ' value. Otherwise the connection is made to the server alone ("server\\") so its
                ' databases can be listed.
                If databaseName.Contains(delim) Then
                    connStr = CreateConnectionString(databaseName, loginName, loginPwd, useWinAuth, False, False, False, False)
                    SplitDBServerAndDatabaseName(databaseName, serverName)
                Else
                    If serverName.Length = 0 Then serverName = SQLServerName
                    If serverName.Length > 0 And connStr.Length = 0 Then connStr = CreateConnectionString(serverName & delim, loginName, loginPwd, useWinAuth, False, False, False, False)
                End If
                ' Databases read from the server come first. Remembered names from SQLDatabaseList
                ' are added after them, trimmed, with blanks and exact duplicates skipped.
                If connStr.Length > 0 Then databases = gDataSQL.ReadDatabases(connStr, True)
                delimitedValues = SQLServerList
                If delimitedValues.Length > 0 Then
                    Dim arrDelim() As String = delimitedValues.Split("|")
                    For Each itm As String In arrDelim
                        itm = itm.Trim
                        If itm.Length > 0 Then
                            If Not servers.Contains(itm) Then servers.Add(itm)
                        End If
                    Next
                    arrDelim = Nothing
                End If
                ' The current server is always added, even when it is not in the remembered list.
                If Not servers.Contains(serverName) Then servers.Add(serverName)
                '''' CREATE DATABASE LIST
                delimitedValues = SQLDatabaseList
                If delimitedValues.Length > 0 Then
                    Dim arrDelim() As String = delimitedValues.Split("|")
                    For Each itm As String In arrDelim
                        itm = itm.Trim
                        If itm.Length > 0 Then
                            If Not databases.Contains(itm) Then databases.Add(itm)
                        End If
                    Next
                    arrDelim = Nothing
                End If
                ' When neither the caller nor the saved settings give a database, the name is
                ' taken from the current connection string.
                If databaseName.Length = 0 Then
                    databaseName = DatabaseNameFromConnStr(CurrentConnectionString)
                    SplitDBServerAndDatabaseName(databaseName, serverName)
                End If
                ' An empty database list gets one placeholder name before the dialog opens.
                If databases.Count = 0 Then databases.Add("MySQLDatabase")
            End If

            retBool = d.PromptForServerInfo(serverName, databaseName, loginName, loginPwd, useWinAuth, isNewDatabase, databases, servers, updateloginInfo, updateloginInfoOnly)

            If retBool Then
                ' The last server and database are saved only when updateloginInfo is False.
                ' PromptUserToUpdateServerInfo always passes True, so it never changes them.
                If Not updateloginInfo Then
                    gPrefs.UserPrefSave(_sectionKey, "LastSQLServerName", serverName, False)
                    gPrefs.UserPrefSave(_sectionKey, "LastSQLDatabase", databaseName, False)
                End If

                ' A confirmed server and database are appended to the remembered pipe-separated
                ' lists. Nothing here removes entries, so the lists only grow.
                delimitedValues = SQLServerList
                If delimitedValues.Length > 0 Then
                    If Not ("|" & delimitedValues & "|").Contains("|" & serverName & "|") Then delimitedValues = delimitedValues & "|" & serverName
                Else
                    delimitedValues = serverName
                End If
                SQLServerList = delimitedValues

                delimitedValues = SQLDatabaseList
                If delimitedValues.Length > 0 Then
                    If Not ("|" & delimitedValues & "|").Contains("|" & databaseName & "|") Then delimitedValues = delimitedValues & "|" & databaseName
                Else
                    delimitedValues = databaseName
                End If
                SQLDatabaseList = delimitedValues
            End If
        Catch ex As Exception
            ' Any failure is reported to the caller as False, the same result as a cancel.
            retBool = False
            WriteToLog(ex, True)
        Finally
            d = Nothing
        End Try
        Return retBool
    End Function
#End Region

#Region "  ********** Primary System Functions *********"

    '''**********************************************************************************************************
    ''' <summary>Displays the Script Manager dialog.</summary>
    ''' <param name="currentScript">CHANGES.  The current script if it exists.  To the new useful name.</param>
    ''' <param name="currentConnection">Provides the script manager with the connection.</param>
    ''' <returns>Returns a semicolon-delimited string with the script filename|description.</returns>
    ''' <remarks>This isn't very useful yet, but 1) shows all the scripts in the system database and 2) allows the user to edit/delete and add
    ''' new scripts.</remarks>
    Friend Function ShowScriptManager(ByVal currentScript As String, ByVal currentConnection As String, Optional ByVal sampleScriptPath As String = "") As String
        Dim retVal As String = ""
        Dim sDialog As New dlgScriptMgr
        Try
            ' Returns currentScript after the dialog call when it reports success; otherwise it
            ' returns an empty string.
            If sDialog.ShowScriptManager(currentScript, currentConnection, Nothing, gData.ACCESS_DBPWD, "") Then retVal = currentScript
        Catch ex As Exception
            retVal = ""
            WriteToLog(ex, True)
        Finally
            sDialog = Nothing
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Displays a dialog box to assist the user in configuring a new dataql query statement.
    ''' </summary>
    ''' <param name="dataQry">						CHANGES. The query statement string.</param>
    ''' <param name="dataCalc">						CHANGES. The query calculation string (i.e. UPDATE data SET...[this value]).</param>
    ''' <param name="databaseType">					IN-OUT. Should be passed to this sub to restrict t-sql statements to session database type, updated to newly selected statement type.</param>
    ''' <param name="customAction">					IN-OUT. Custom Action to perform.</param>
    ''' <param name="dataKeyField">					IN-OUT. Existing data key field (if one has been defined.</param>
    ''' <param name="currentConnection">			IN. Current database connection string.</param>
    ''' <param name="dbDisplayType">					IN. Passed to determine the current database.</param>
    ''' <param name="allowATFunctions">Optional. CHANGE 8/28/2018 Adds @HOME/@DOWNLOADS/@DESKTOP Constants to the FromPath builder when true.</param>
    ''' <returns>True if the user clicks BUILD AND SAVE.</returns>
    ''' <remarks>User can select operators for queries and joins as well as create simple data calculations.</remarks>
    Friend Function ShowQueryBuilder(ByRef dataQry As String, ByRef dataCalc As String, ByRef databaseType As String, ByRef customAction As String, _
            ByRef dataKeyField As String, ByVal currentConnection As String, ByVal dbDisplayType As String, Optional ByVal allowATFunctions As Boolean = True) As Boolean
        Dim retVal As Boolean = False
        Dim qDialog As New dlgQryBldr
        Try
            retVal = qDialog.ShowQueryBuilder(dataQry, dataCalc, databaseType, customAction, dataKeyField, currentConnection, dbDisplayType, allowATFunctions)
        Catch ex As Exception
            retVal = False
            WriteToLog(ex, True)
        Finally
            qDialog = Nothing
        End Try
        Return retVal
    End Function

    Friend Function ShowQueryPrompt(ByRef currentQry As String, ByVal currentConnection As String, Optional ByVal recordKeyID As String = "", Optional ByVal dialogTitle As String = "", Optional ByVal childTable As String = "") As Boolean
        Dim retBool As Boolean = False
        Dim qDialog As New dlgQryPrompt
        ' The type is derived without a message, so an unrecognised connection string passes an
        ' empty type to the dialog.
        Dim databaseType As String = DatabaseTypeFromConnectionString(currentConnection, False)
        Try
            retBool = qDialog.PromptUserWithQuery(currentQry, currentConnection, databaseType, UserKeyID(), recordKeyID, dialogTitle, childTable)
        Catch ex As Exception
            retBool = False
            WriteToLog(ex, True)
        Finally
            qDialog = Nothing
        End Try
        Return retBool
    End Function

    Friend Sub CopySQLDatabase()
        Dim d As New dlgCopySQLDB
        Try
            d.ShowCopySQLDatabase()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        Finally
            d = Nothing
        End Try
    End Sub

#Region "  ********** Table Viewing and Modeling **********"
    '''<summary>
    ''' Displays a worksheet with read/only capability to ensure that people don't simply double-click and all of a sudden mangle your data
    ''' particularly people in sales and marketing, not that I would know anything about that, of course.
    ''' How would I end up with a worksheet set this way?
    ''' </summary>
    ''' <param name="dtTbl"></param>
    ''' <param name="tableName"></param>
    ''' <param name="isReadOnly"></param>
    ''' <param name="formCaption"></param>
    ''' <param name="columnHeaders"></param>
    ''' <remarks></remarks>
    Friend Sub ShowWorksheet(ByRef dtTbl As DataTable, ByVal tableName As String, Optional ByVal isReadOnly As Boolean = False _
                             , Optional ByVal formCaption As String = "", Optional ByVal columnHeaders As String = "")
        'Declare Variables
        Dim bDialog As New baseDlg
        Dim ctrlSheet As New ctrlSheet
        Dim arrFldTypes() As String = Nothing
        Dim arrFldOptions() As String = Nothing
        Dim fldNames As String = ""
        Dim fldLabels As String = ""
        Dim fldTypes As String = ""
        Dim fldOptions As String = ""
        Dim fldFormats As String = ""
        Dim fldControls As String = ""
        Const widthDelim As String = "|" 'PIPE

        ' The list is wrapped in pipes so the lookup below matches whole names only. For example,
        ' "|KeyID|" is found, but "|Key|" is not.
        Dim systemFieldList As String = widthDelim & SystemFields & widthDelim

        Dim iCnt As Integer = 0
        Try

            'Begin Code
            '1) Add the ctrlSheet to the basedlg.
            bDialog.Controls.Add(ctrlSheet)
            'Start at top of form.  Allow for height of status strip.
            With ctrlSheet
                .Top = 1
                .Left = 1
                ' The sheet is sized against the dialog's starting size, before the dialog is
                ' enlarged below. The four-side anchor keeps these margins (16 wide, 40 high for
                ' the status strip) once the dialog grows, so this block must stay before the
                ' resize.
                .Width = bDialog.Width - 16
                .Height = bDialog.Height - 40
                .Anchor = AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right Or AnchorStyles.Top
                .IsViewOnlyWorksheet = True
                .Visible = True
            End With
            '2) Now, size the dialog, set the icon and the controlbox.
            With bDialog
                'Add code that auto-sizes the form properly
                .Width = My.Computer.Screen.WorkingArea.Width - 20
                ' The dialog is set 20 pixels smaller than the screen's working area in each
                ' direction.
                .Height = My.Computer.Screen.WorkingArea.Height - 20
                .Icon = fMain.Icon
                .FormBorderStyle = Windows.Forms.FormBorderStyle.Sizable
                .ControlBox = True
            End With
            '3) Read the Table Schema from the Destination Datatable into the CTRLSHEET's Table SCHEMA string.
            If ReadSchemaFromTable(dtTbl, fldNames, fldTypes, "", False) Then

                'Now, let's create a decent looking worksheet for our user.
                Dim arrFld() As String = fldNames.Split(widthDelim)
                Dim arrType() As String = Nothing

                'Convert the fldTypes to ctrlSheet formats.

                'Get Array sizes
                ReDim arrType(arrFld.GetUpperBound(0))
                ReDim arrFldTypes(arrFld.GetUpperBound(0))
                ReDim arrFldOptions(arrFld.GetUpperBound(0))

                'Move the FldTypes data into this array.
                For iCnt = 0 To arrFld.GetUpperBound(0)
                    'Get Field name
                    Dim fldName As String = arrFld(iCnt)
                    ' Cleans SQL-style field names down to the bare column name, in this order:
                    ' table prefix, brackets, function wrapper, then any other prefix. For
                    ' example, with tableName "Orders", "SUM(Orders.Amount)" becomes "SUM(Amount)"
                    ' and then "Amount". With another table, "MAX(t.Price)" becomes "t.Price" and
                    ' then "Price".
                    fldName = fldName.Replace(tableName & ".", "") 'This strips the table name from the front of the field name.
                    fldName = fldName.Replace("[", "") 'This strips the [ and ] that might otherwise be on the last field.
                    fldName = fldName.Replace("]", "")
                    If fldName.Contains("(") Then fldName = fldName.Substring(fldName.IndexOf("(") + 1)
                    If fldName.Contains(")") Then fldName = fldName.Substring(0, fldName.LastIndexOf(")"))
                    ' Only the text after the first dot is kept, so "a.b.c" becomes "b.c".
                    If fldName.Contains(".") Then fldName = fldName.Substring(fldName.IndexOf(".") + 1)
                    arrFld(iCnt) = fldName

                    Dim systemType As String = FLDTYPE_VARCHAR
                    ' Falls back to VARCHAR when the cleaned name is not a column of dtTbl.
                    ' Otherwise the .NET type name, such as "System.Decimal", is passed on for
                    ' translation.
                    If dtTbl.Columns.Contains(fldName) Then systemType = dtTbl.Columns(fldName).DataType.ToString
                    arrFldTypes(iCnt) = TranslateSystemTypeToCustom(systemType, True)
                    ' Sales tax rates need more than two decimals. With "n2", 0.0775 would show as
                    ' 0.08; with "n6" it shows as 0.077500. The name test is case-insensitive and
                    ' matches any field containing the text.
                    If arrFldTypes(iCnt) = "n2" And fldName.ToLower.Contains("sales_tax_rate") Then arrFldTypes(iCnt) = "n6"
                    arrFldOptions(iCnt) = ""
                    ' System fields get an empty option and every other field gets "x". Matching
                    ' uses the whole-name pipe test.
                    If Not systemFieldList.Contains(widthDelim & fldName & widthDelim) Then arrFldOptions(iCnt) = "x"
                    arrType(iCnt) = "txt"
                Next

                'Move the updated arrFld back to the fldNames value.
                fldNames = String.Join("|", arrFld)

                '4) Get the fldNames, fldLabels, fldFormats and fldOptions
                ''' Field names determined above
                If columnHeaders.Length > 0 Then
                    ' The caller's headers are used as is, so they should hold one pipe-separated
                    ' label per field, in fldNames order.
                    fldLabels = columnHeaders
                Else
                    ' The default label replaces underscores with spaces, for example
                    ' "Sales_Tax_Rate" becomes "Sales Tax Rate".
                    fldLabels = fldNames.Replace("_", " ")
                End If
                fldFormats = String.Join("|", arrFldTypes)
                fldOptions = String.Join("|", arrFldOptions)
                fldControls = String.Join("|", arrType)
                arrFldTypes = Nothing
                arrFldOptions = Nothing
                With ctrlSheet
                    ' This is a substring test on the joined names, so any field containing
                    ' "Item_No" keeps the move and renumber buttons.
                    If Not fldNames.Contains("Item_No") Then
                        .btnUp.Visible = False
                        .btnDown.Visible = False
                        .btnRenumber.Visible = False
                        .sepRenumber.Visible = False
                        .sepUpDown.Visible = False
                    End If
                    'Hide attachments if none have been defined or plan to be.
                    If fldFormats.Contains("attach") Then
                        .btnAttach.Visible = False
                        .sepAttach.Visible = False
                    End If
                    'This is an in-house option so shouldn't ever be shown to the user?
                    .btnXSheet.Visible = False
                    .sepXSheet.Visible = False
                    ' The sheet is set view-only above for every call. isReadOnly only hides these
                    ' toolbar separators.
                    If isReadOnly Then
                        .sepCount.Visible = False
                        .sepPrint.Visible = False
                        .sepCopy.Visible = False
                        .sepEdit.Visible = False
                        .sepCustom.Visible = False
                    End If
                End With

                '5) Initialize the Control Sheet and Load the data using the LoadDatatable Function
                If ctrlSheet.InitializeControl("", "", tableName, FLD_KEYID, "" _
                            , fldNames, fldLabels, fldTypes, fldFormats, fldOptions, fldControls, "", "", 0, False, "", "", "") Then
                    ' The window is shown only when both initialisation and loading succeed.
                    ' Otherwise the dialog is dropped without being shown.
                    If ctrlSheet.LoadDataTable(dtTbl, True, "", True) Then
                        'Allow double-click to edit item.
                        If fldNames.Contains(FLD_KEYID) And tableName <> gBase._tblSysLkups And fldNames.Contains("Table_Name") Then
                            ' Double-click opens a record only when KeyID and Table_Name columns
                            ' exist and the table is not the lookups table. The handler reads both
                            ' values from the selected row.
                            AddHandler ctrlSheet.DataGridView1.DoubleClick, AddressOf GridViewDoubleClick
                        End If
                        'Center, size and icon the Form
                        LocateMe(bDialog, False, _tableNameEx & "-viewgrid", False, False)
                        'Show the form.
                        bDialog.Show()
                        ' The default caption is built from the table name, for example
                        ' "Sales_Orders" gives "View Sales Orders Results".
                        If formCaption.Length = 0 Then formCaption = "View " & tableName.Replace("_", " ") & " Results"
                        bDialog.Text = formCaption
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub

    '''<summary>
    ''' Allows a user to quickly access a record from the grid instead of having to only work within a worksheet.
    ''' THIS ONLY WORKS (currently) WHEN USED IN THIS SUB (VIEWDATA).  It won't work with a non-editable worksheet.
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Friend Sub GridViewDoubleClick(ByVal sender As Object, ByVal e As System.EventArgs)

        Dim grid As DataGridView = sender
        Dim currentID As String = ""
        Dim currentTable As String = ""

        Try
            If Not grid Is Nothing Then
                With grid
                    ' Uses the first selected row, not the clicked cell, so nothing happens unless
                    ' a full row is selected.
                    If .SelectedRows.Count > 0 Then
                        If .Columns.Contains(FLD_KEYID) Then
                            ' A DBNull KeyID converts to an empty string and is ignored. Any
                            ' failure is logged without a message.
                            currentID = .SelectedRows(0).Cells(FLD_KEYID).Value.ToString
                            If currentID.Length > 0 Then
                                If .Columns.Contains("Table_Name") Then
                                    currentTable = .SelectedRows(0).Cells("Table_Name").Value.ToString
                                    ' Both KeyID and Table_Name must be non-empty before the
                                    ' record page opens.
                                    If currentTable.Length > 0 Then OpenNextPage(currentTable, currentID, False, "")
                                End If
                            End If
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False)
        End Try
    End Sub

#End Region

#Region "  ********** Filters, Sorts and Queries **********"

    Friend Function ShowFiltersDialog(ByRef whereText As String, ByVal fldNames As String, ByVal fldTypes As String _
            , Optional ByVal requireBrackets As Boolean = False) As Boolean
        Dim retBool As Boolean = False
        Dim fDialog As New dlgFilterMini
        Dim databaseType As String = CurrentDatabaseType
        Try
            ' The dialog receives the module's current database type, not one supplied by the
            ' caller.
            retBool = fDialog.PromptUserForInput(whereText, fldNames, fldTypes, databaseType, requireBrackets)
        Catch ex As Exception
            retBool = False
            gLogs.WriteToLog(ex, True)
        Finally
            fDialog = Nothing
        End Try
        Return retBool
    End Function

#End Region

#End Region

#Region "  ********** Get Database Info **********"
    '''***************************************************************************************************************
    ''' <summary>
    ''' Returns a database data type friendly name based upon the incoming string (from a filename or dbConnStr string).
    ''' </summary>
    ''' <param name="databasePath"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function DatabaseTypeFromPath(ByRef databasePath As String, ByVal showMessage As Boolean) As String
        Dim retStr As String = ""
        Try
            ' The order of tests matters. The SQLite extension is checked first, then the SQL
            ' Server delimiter, then file extensions. VB does not treat a backslash as an escape,
            ' so SQL_DELIM is two backslash characters. "C:\data\inv.mdb" therefore reads as
            ' Access, while "SERVER\\Inventory" reads as SQL.
            If databasePath.ToLower.EndsWith(_sqliteExt) Then
                retStr = FileTypeSQLite
            ElseIf databasePath.Contains(SQL_DELIM) Then
                'CHANGED 11/15/2018 Now, allowing for SQLEXPRESS-specific logic in case we need to later (license issues, etc.)
                retStr = FileTypeSQL 'vs. SQLEXP
                ' The check is case-insensitive and looks anywhere in the string, so the server
                ' part or the database name can trigger it.
                If databasePath.ToUpper.Contains("SQLEXPRESS") Then retStr = FileTypeSQLEXP
            ElseIf databasePath.ToLower.EndsWith(".mdb") Or databasePath.ToLower.EndsWith(".accdb") Then
                retStr = FileTypeAccess
            ElseIf databasePath.ToLower.Contains(".xls") Then
                ' This uses Contains rather than EndsWith so that .xls, .xlsx and .xlsm all match.
                ' Any path with ".xls" in a folder name also matches.
                retStr = FileTypeExcel
            ElseIf databasePath.ToLower.EndsWith(".csv") Then
                retStr = FileTypeCSV
            ElseIf databasePath.ToLower.EndsWith(".txt") Then
                retStr = FileTypeTXT
            ElseIf databasePath.ToLower.EndsWith(".xml") Then
                retStr = FileTypeXML
            ElseIf gDataBDF.IsBDFType(databasePath) Then
                ' An unrecognised path returns an empty string and logs nothing. A failure is
                ' logged with a message shown.
                retStr = FileTypeBDF
            End If
        Catch ex As Exception
            WriteToLog(ex, True)
        End Try
        Return retStr
    End Function


    ''' <summary>
    ''' Returns a database data type friendly name based upon the incoming string (from a filename or dbConnStr string).
    ''' </summary>
    ''' <param name="databaseConnStr"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Friend Function DatabaseTypeFromConnectionString(ByRef databaseConnStr As String, ByVal showMessage As Boolean) As String
        'Declare Variables
        Dim databaseType As String = ""

        Try
            'Begin Code
            If databaseConnStr.ToUpper.Contains("PROVIDER=SQLOLEDB") Or databaseConnStr.ToUpper.Contains("PROVIDER=MSOLEDBSQL") Then
                'PROVIDER=SQLOLEDB OR PROVIDER=MSOLEDBSQL
                'CHANGED 11/15/2018 Now, allowing for SQLEXPRESS-specific logic in case we need to later (license issues, etc.)
                databaseType = FileTypeSQL 'vs. SQLEXP
                If databaseConnStr.ToUpper.Contains("SQLEXPRESS") Then databaseType = FileTypeSQLEXP
            ElseIf databaseConnStr.ToUpper.Contains(_sqliteExt.ToUpper) Then
                ' SQL Server is recognised only through the OLE DB Provider keyword in the test
                ' above. A string without it is tried against the file extensions that follow.
                databaseType = FileTypeSQLite
            ElseIf databaseConnStr.ToLower.Contains(".mdb") Or databaseConnStr.ToLower.Contains(".accdb") Then
                ' Contains is used because the file path sits inside the string, followed by
                ' further keys, for example "Data Source=C:\inv.accdb;Jet OLEDB:...".
                databaseType = FileTypeAccess
            ElseIf databaseConnStr.ToLower.Contains(".xls") Then
                databaseType = FileTypeExcel
            ElseIf databaseConnStr.ToLower.EndsWith(".csv") Then
                ' These three tests use EndsWith, so they match only when the string ends with the
                ' extension and no other key follows it.
                databaseType = FileTypeCSV
            ElseIf databaseConnStr.ToLower.EndsWith(".txt") Then
                databaseType = FileTypeTXT
            ElseIf databaseConnStr.ToLower.EndsWith(".xml") Then
                databaseType = FileTypeXML
            ElseIf gDataBDF.IsBDFType(databaseConnStr) Then
                databaseType = FileTypeBDF
            Else
                ' An empty string returns an empty type silently. An unknown non-empty string is
                ' always logged, and the message is shown only when showMessage is True.
                If databaseConnStr.Length > 0 Then WriteErrorLog("This application does Not support this database type (type unknown).", "", showMessage)
            End If
        Catch ex As Exception
            WriteToLog(ex, True)
        End Try
        Return databaseType
    End Function

#End Region

End Module
