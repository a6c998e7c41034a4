' Static gateway through which the rest of the program reaches per-table objects, system settings,
' the security object and attachments. Most table helpers resolve a table object by name through
' ReferenceToTableObject, forward the call, log any exception through gLogs.WriteToLog and return
' a fallback value instead of throwing. The read, resave, import and delete helpers then call
' CloseAppObject in a Finally. The settings, security and attachment helpers instead check
' IsObjectInitialized against a table-name field, then call the matching shared object in
' _oSysSettings, _oSysSecurity or _oSysAttach. Most security queries first ask SecurityEnabled,
' and when it is False they answer from permissive defaults or the Windows account.
Imports Microsoft.VisualBasic.ControlChars

Partial Friend NotInheritable Class gBase

#Region "Global Functions"

	''' <summary>
	''' Opens a table either as a worksheet or as a form page. A True showWorksheet forces the
	''' worksheet. When it is False, the user preference list can still turn it on. Any exception is
	''' logged rather than raised.
	''' </summary>
	Friend Shared Sub OpenNextPage(ByVal tableName As String, Optional selectedKeyID As String = "", Optional showWorksheet As Boolean = False, Optional loadedFilterText As String = "")
		Dim curConnection As String = mData.CurrentConnectionString
		Dim wasInitialized As Boolean = False
		Dim oTbl As objTbl = Nothing

		Try
			If (showWorksheet = False) Then
				'  check for preference to open as worksheet
				Dim prefsOpenWorksheets As String = "|" & gPrefs.PrefOpenAsWorksheets & "|"
				showWorksheet = (prefsOpenWorksheets.Contains("|" & tableName & "|"))
			End If

			' A Nothing result leads to the message in the Else branch instead of an exception.
			' There is no Finally here, so CloseAppObject is not called whatever wasInitialized
			' ends up holding.
			oTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not oTbl Is Nothing Then
				If (showWorksheet) Then
					oTbl.OpenWorksheet(loadedFilterText, selectedKeyID)
				Else
					' The form path receives the same filter and key as the worksheet path, plus a
					' fixed False third argument.
					oTbl.OpenFormPage(loadedFilterText, selectedKeyID, False)
				End If
			Else
				'  table is expected, but not present - explain to user what happened and how to remedy this
				MessageBox.Show("Unable to initialize the class object for " & tableName & ". Please rebuild the Stored Procedures (if this is a SQL database) to resolve this issue.  If still unable to open this page, contact Support.", "Unknown Error", MessageBoxButtons.OK, MessageBoxIcon.Information)
			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")

		End Try
	End Sub

	''' <summary>
	''' Forwards the new, copy and delete flags to the table object's AddEditRecord. It returns the
	''' key that call reports, or "" when no object is produced or an exception is logged. No
	''' Finally follows, so the object is not closed here.
	''' </summary>
	Friend Shared Function AddEditRecord(ByRef selectedKey As String, ByVal isNewRecord As Boolean, isCopyRecord As Boolean, isDeletedRecord As Boolean, ByVal tableName As String, Optional parentKeyID As String = "", Optional parentName As String = "") As String
		Dim tableKey As String = ""
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				' The last two arguments are always False and True from this helper. parentKeyID
				' and parentName default to "" when the caller gives no parent.
				tableKey = objTbl.AddEditRecord(selectedKey, isNewRecord, isCopyRecord, isDeletedRecord, parentKeyID, parentName, False, True)

			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
			tableKey = ""

		End Try

		' return the keyID of the selected record
		Return tableKey
	End Function

	''' <summary>
	''' Same shape as AddEditRecord, but it forwards copyTemplateFilter along with the record and
	''' parent identifiers, all by value. "" signals a missing object or a logged exception.
	''' </summary>
	Friend Shared Function AddEditRecordByTemplate(tableName As String, recordKeyID As String, recordName As String, parentKeyID As String, parentName As String, copyTemplateFilter As String, isNewRecord As Boolean, isCopyRecord As Boolean, isDeletedRecord As Boolean) As String
		Dim tableKey As String = ""
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				tableKey = objTbl.AddEditRecordByTemplate(recordKeyID, recordName, parentKeyID, parentName, copyTemplateFilter, isNewRecord, isCopyRecord, isDeletedRecord)
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
			tableKey = ""
		End Try

		' return the keyID of the selected record
		Return tableKey
	End Function

	''' <summary>
	''' Returns the table's data as a DataTable, or Nothing when the object is missing or reading
	''' throws, so callers must test for Nothing. The options pass straight through, and a trailing
	''' False is always appended.
	''' </summary>
	Friend Shared Function ReadTableData(ByVal tableName As String, Optional requestNavigatorList As Boolean = True, Optional recordsToReturn As Integer = 0, Optional additionalFilter As String = "", Optional additionalSort As String = "", Optional includeUserFilter As Boolean = True, Optional showMessage As Boolean = True) As DataTable
		Dim tblData As DataTable = Nothing
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				tblData = objTbl.ReadTableData(requestNavigatorList, recordsToReturn, additionalFilter, additionalSort, includeUserFilter, showMessage, False)
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
			tblData = Nothing
		End Try

		Return tblData
	End Function

	''' <summary>
	''' Forwards fieldName, filterText and calculationType to the object's ReadAggregateValue and
	''' returns the text it gives. "" covers both a missing object and a logged exception, so an
	''' empty result does not tell the two apart.
	''' </summary>
	Friend Shared Function ReadAggregateValue(tableName As String, fieldName As String, filterText As String, calculationType As String) As String
		Dim result As String = ""
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				result = objTbl.ReadAggregateValue(fieldName, filterText, calculationType)
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
			result = ""
		End Try

		Return result
	End Function

	Friend Shared Function KeyIDByNavigator(ByVal tableName As String, ByVal navigatorValue As String) As String
		Dim tableKey As String = ""
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				tableKey = objTbl.KeyIDByNavigator(navigatorValue)
			End If
		Catch ex As Exception
			tableKey = ""
			gLogs.WriteToLog(ex, True, "")
		Finally
			' The Finally closes the table object only while the flag passed ByRef to
			' ReferenceToTableObject is still False. Objects already open are never closed here. The
			' same rule holds in every read, resave, import and delete helper below.
			If wasInitialized = False Then
				CloseAppObject(tableName)
			End If
		End Try

		' return the keyID of the selected record
		Return tableKey
	End Function

	Friend Shared Function ReadDataRow(ByVal tableName As String, ByVal recordKeyID As String, Optional navigatorValue As String = "", Optional customFilter As String = "") As DataRow
		Dim selectedRow As DataRow = Nothing
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				' The row is chosen by the object from recordKeyID, navigatorValue or
				' customFilter, and the fixed last argument is False. Nothing comes back on a
				' missing object or a logged exception.
				selectedRow = objTbl.ReadDataRow(recordKeyID, navigatorValue, customFilter, False)
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
			selectedRow = Nothing
		Finally
			If wasInitialized = False Then
				CloseAppObject(tableName)
			End If
		End Try

		Return selectedRow
	End Function

	Friend Shared Function ReadDataRowByFilter(ByVal tableName As String, ByVal filterText As String, Optional showMessages As Boolean = True, Optional mostRecentRecord As Boolean = False) As DataRow
		Dim selectedRow As DataRow = Nothing
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				' showMessages defaults to True here, whereas most later single-value helpers
				' default their prompt flag to False.
				selectedRow = objTbl.ReadDataRowByFilter(filterText, showMessages, mostRecentRecord)
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
			selectedRow = Nothing
		Finally
			If wasInitialized = False Then
				CloseAppObject(tableName)
			End If
		End Try

		Return selectedRow
	End Function

	''' <summary>
	''' Works in two modes. With returnFieldNames True the list comes from the object's
	''' pipe-separated _fldNames, and fieldName, filterText and sortText are ignored. Otherwise the
	''' object's ReadFieldList result replaces the list. An exception clears the list, so callers
	''' get an empty ArrayList, not Nothing.
	''' </summary>
	Friend Shared Function ReadFieldList(ByVal tableName As String, ByVal fieldName As String, filterText As String, Optional sortText As String = "", Optional returnFieldNames As Boolean = False, Optional returnSystemFieldNames As Boolean = False) As ArrayList
		Dim fldList As ArrayList = New ArrayList
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			' next step is to create the object for the current table
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				If (returnFieldNames) Then
					'  return all field names for this table
					Dim flds() As String = objTbl._fldNames.Split("|"c)
					For Each f As String In flds
						' The six mData system field constants are dropped unless
						' returnSystemFieldNames is set. If _fldNames holds FLD_KEYID plus two
						' ordinary fields, the list has two names by default and three with the
						' flag, in _fldNames order.
						Select Case f
							Case mData.FLD_KEYID, mData.FLD_EDITOR, mData.FLD_EDITED, mData.FLD_EDITDATE, mData.FLD_DELETE, mData.FLD_ACTIVE
								If (returnSystemFieldNames) Then
									'  include system fields only when requested
									fldList.Add(f)
								End If
							Case Else
								fldList.Add(f)
						End Select
					Next
				Else
					'  return specified field list from the table
					fldList = objTbl.ReadFieldList(fieldName, filterText, sortText)
				End If
			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
			fldList.Clear()
		Finally
			If wasInitialized = False Then
				CloseAppObject(tableName)
			End If
		End Try

		Return fldList

	End Function

	''' <summary>
	''' Resaves the rows matching filterText through the table object and returns its result text.
	''' It returns "" on a missing object or a logged exception.
	''' </summary>
	Friend Shared Function ResaveTable(ByVal tableName As String, filterText As String, Optional promptUser As Boolean = True, Optional useValidation As Boolean = False, Optional reloadFilter As String = "") As String
		Dim result As String = ""
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			' next step is to create the object for the current table
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				result = objTbl.ResaveTable(filterText, promptUser, useValidation, reloadFilter)
			End If

		Catch ex As Exception
			' promptUser is passed as the second WriteToLog argument, where most helpers here pass
			' True.
			gLogs.WriteToLog(ex, promptUser, "")
			result = ""
		Finally
			If wasInitialized = False Then
				CloseAppObject(tableName)
			End If
		End Try

		Return result

	End Function

	''' <summary>
	''' Returns 0 when no object was produced, -1 when an exception was logged, and otherwise the
	''' count the object's ImportData reports. Callers should treat a negative value as failure.
	''' </summary>
	Friend Shared Function ImportData(ByVal tableName As String, Optional showMessage As Boolean = False, Optional parentKey As String = "") As Integer
		Dim resultRecordCount As Integer = 0
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			' next step is to create the object for the current table
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				resultRecordCount = objTbl.ImportData(showMessage, parentKey)
			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
			resultRecordCount = -1
		Finally
			If wasInitialized = False Then
				CloseAppObject(tableName)
			End If
		End Try

		Return resultRecordCount

	End Function

	''' <summary>
	''' Builds an equality filter on navigatorField and reads FLD_KEYID through
	''' ReadFieldValueByFilter, which opens and closes the table object itself. An empty
	''' navigatorValue returns "" without touching the table. A Nothing value throws on Length,
	''' which is logged and also yields "".
	''' </summary>
	Friend Shared Function ReadKeyByNavigatorValue(ByVal tableName As String, ByVal navigatorField As String, ByVal navigatorValue As String, Optional promptUser As Boolean = False) As String
		Dim result As String = ""
		Dim tableFilter As String = ""

		Try
			If navigatorValue.Length > 0 Then
				' Single quotes are doubled so the value stays inside the quoted literal. For
				' example, it's becomes it''s, giving Name = 'it''s' when navigatorField is Name.
				navigatorValue = navigatorValue.Replace("'", "''")
				tableFilter = navigatorField & " = '" & navigatorValue & "'"
				result = ReadFieldValueByFilter(tableName, mData.FLD_KEYID, tableFilter, promptUser)
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, promptUser, "")
			result = ""
		End Try

		Return result

	End Function

	''' <summary>
	''' Follows the same pattern keyed on FLD_KEYID: the filter is FLD_KEYID = 'key' with quotes
	''' doubled, and fieldName is read from the matching row. An empty recordKeyID returns "" at
	''' once.
	''' </summary>
	Friend Shared Function ReadFieldValueByKey(ByVal tableName As String, ByVal fieldName As String, ByVal recordKeyID As String, Optional promptUser As Boolean = False) As String
		Dim result As String = ""
		Dim tableFilter As String = ""

		Try
			If recordKeyID.Length > 0 Then
				tableFilter = mData.FLD_KEYID & " = '" & recordKeyID.Replace("'", "''") & "'"
				result = ReadFieldValueByFilter(tableName, fieldName, tableFilter, promptUser)
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
			result = ""
		End Try

		Return result

	End Function

	''' <summary>
	''' Single-value reader that both helpers above delegate to. It returns the object's value for
	''' fieldName under filterText, or "" when no object exists or an exception is logged. The
	''' object call always gets False as its last argument.
	''' </summary>
	Friend Shared Function ReadFieldValueByFilter(ByVal tableName As String, ByVal fieldName As String, ByVal filterText As String, Optional promptUser As Boolean = False) As String
		Dim result As String = ""
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			' next step is to create the object for the current table
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				result = objTbl.ReadFieldValueByFilter(fieldName, filterText, False)
			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
			result = ""
		Finally
			If wasInitialized = False Then
				CloseAppObject(tableName)
			End If
		End Try

		Return result

	End Function

	''' <summary>
	''' Forwards promptUser and doHardDelete, both defaulting to False, to the object's
	''' DeleteRecord. A missing object or a logged exception leaves result False, indistinguishable
	''' from a False returned by the object.
	''' </summary>
	Friend Shared Function DeleteRecordByKey(ByVal tableName As String, ByVal recordKeyID As String, Optional promptUser As Boolean = False, Optional doHardDelete As Boolean = False) As Boolean
		Dim result As Boolean = False
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			' next step is to create the object for the current table
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				result = objTbl.DeleteRecord(recordKeyID, promptUser, doHardDelete, False, "", True)
			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			If wasInitialized = False Then
				CloseAppObject(tableName)
			End If
		End Try

		Return result

	End Function

	''' <summary>
	''' Goes straight to gData.DeleteByQueryOrKey with the current connection string and no table
	''' object, so nothing is opened or closed. It returns 0 when tableName or filterText is empty,
	''' -1 after a logged exception, and otherwise whatever DeleteByQueryOrKey returns.
	''' </summary>
	Friend Shared Function DeleteRecordsByFilter(ByVal tableName As String, ByVal filterText As String, Optional promptUser As Boolean = False) As Integer
		Dim result As Integer = 0

		Try
			' The filter length test keeps a blank filter from reaching the delete call. And
			' evaluates both Length calls, so a Nothing argument throws into the Catch and gives
			' -1.
			If tableName.Length > 0 And filterText.Length > 0 Then
				result = gData.DeleteByQueryOrKey(mData.CurrentConnectionString, tableName, filterText, "", False, promptUser)
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, promptUser, "")
			result = -1
		End Try

		Return result

	End Function

	''' <summary>
	''' When recordKeyID is empty, the key is first found with KeyIDByFilter(alternateFilter). There
	''' is no Try here, so exceptions from ReferenceToTableObject or the object reach the caller. An
	''' empty tableName does nothing.
	''' </summary>
	Friend Shared Sub ViewReadOnlyForm(ByVal tableName As String, recordKeyID As String, alternateFilter As String)
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl
		If tableName.Length > 0 Then
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				If recordKeyID.Length = 0 Then
					recordKeyID = objTbl.KeyIDByFilter(alternateFilter)
				End If
				objTbl.ViewRecord(recordKeyID, Nothing)
			End If
		End If

	End Sub

	''' <summary>
	''' Prepares a child worksheet for the parent page frmPg. It returns False when no object is
	''' produced or an exception is logged.
	''' </summary>
	Friend Shared Function ChildInitializeWorksheet(ByRef frmPg As fPage, tableName As String, parentFilter As String, parentName As String, parentKeyID As String, recordKeyID As String) As Boolean
		Dim isSuccessful As Boolean = False
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				' The flag is cleared before InitializeChildSheet, so that call always starts from
				' a False _isInitialized, whatever earlier use of the same object left there.
				objTbl._isInitialized = False
				isSuccessful = objTbl.InitializeChildSheet(frmPg, parentFilter, parentName, parentKeyID, recordKeyID)
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
			isSuccessful = False
		End Try

		Return isSuccessful
	End Function

	Friend Shared Sub ChildLoadWorksheet(tableName As String, parentFilter As String, parentKeyID As String, isDeletedView As Boolean)
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				' The reload comes first so that _sheet.RecordCount reflects the rows just
				' selected by parentFilter and isDeletedView. The count is then sent to the parent
				' page's tab for this child.
				objTbl.ReloadWorksheetByFilter(parentFilter, parentKeyID, isDeletedView, "")
				' When the object has no sheet, the reload still happens but the parent tab count
				' is left alone.
				If (objTbl._sheet IsNot Nothing) Then
					Dim recordCount As String = objTbl._sheet.RecordCount()
					ParentUpdateRecordCountOnTab(objTbl._parentTable, tableName, recordCount)
				End If

			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try

	End Sub

	''' <summary>
	''' Resolves the parent table's object and updates the tab for childTableName only when that
	''' object has an _fPage. With no form page the call does nothing.
	''' </summary>
	Friend Shared Sub ParentUpdateRecordCountOnTab(parentTable As String, childTableName As String, recordCount As String)
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			objTbl = ReferenceToTableObject(wasInitialized, parentTable)
			If Not objTbl Is Nothing Then
				If Not objTbl._fPage Is Nothing Then
					objTbl._fPage.UpdateRecordCountOnTab(childTableName, recordCount)
				End If
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try

	End Sub

	''' <summary>
	''' Forwards the original parent key and the list of new parent keys to the object's
	''' ChildCopyRecords and returns its result. It returns 0 when no object exists and -1 after a
	''' logged exception.
	''' </summary>
	Friend Shared Function ChildCopyRecords(ByVal tableName As String, ByVal originalParentKeyID As String, newParentKeyList As ArrayList) As Integer
		Dim result As Integer = 0
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			' next step is to create the object for the current table
			objTbl = ReferenceToTableObject(wasInitialized, tableName)
			If Not objTbl Is Nothing Then
				result = objTbl.ChildCopyRecords(originalParentKeyID, newParentKeyList)

			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
			result = -1
		End Try

		' return the number of copied records
		Return result
	End Function

	''' <summary>
	''' The object resolved here is the parent table's, not the child's. It is told that a row of
	''' childTableName was saved under parentKeyID.
	''' </summary>
	Friend Shared Sub ParentChildRecordSaved(childTableName As String, parentTable As String, parentKeyID As String)
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			objTbl = ReferenceToTableObject(wasInitialized, parentTable)
			If Not objTbl Is Nothing Then
				objTbl.ParentChildRecordSaved(childTableName, parentKeyID)
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try
	End Sub

	''' <summary>
	''' Fills parentKeyID and parentName ByRef from the parent table's object. When no object is
	''' produced, both keep the values the caller passed in.
	''' </summary>
	Friend Shared Sub ParentKeyAndName(ByRef parentKeyID As String, ByRef parentName As String, ByVal parentTable As String)
		Dim wasInitialized As Boolean = False
		Dim objTbl As objTbl = Nothing

		Try
			objTbl = ReferenceToTableObject(wasInitialized, parentTable)
			If Not objTbl Is Nothing Then
				objTbl.ParentKeyAndName(parentKeyID, parentName)
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try
	End Sub

#End Region

#Region "System Data"

	''' <summary>
	''' Security counts as on when either the SecurityEnabled or the SecurityWinLoginEnabled setting
	''' is True. If the settings object cannot be initialized the answer is False, which sends every
	''' check below that consults this function to its no-security branch.
	''' </summary>
	Friend Shared Function SecurityEnabled() As Boolean
		Dim result As Boolean = False
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysSettings) = True Then
			result = _oSysSettings.SecurityEnabled
			If result = False Then
				'  security also counts as enabled when only the Windows login is enabled
				result = _oSysSettings.SecurityWinLoginEnabled
			End If
		End If

		Return result
	End Function

	''' <summary>
	''' Writes the same value to both flags, so afterwards SecurityEnabled returns exactly
	''' isEnabled. Nothing happens when the settings object does not initialize.
	''' </summary>
	Friend Shared Sub SecurityEnabledUpdate(isEnabled As Boolean)
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysSettings) = True Then
			_oSysSettings.SecurityEnabled = isEnabled
			_oSysSettings.SecurityWinLoginEnabled = isEnabled
		End If
	End Sub

	''' <summary>
	''' Reports only the Windows-login flag, whereas SecurityEnabled combines it with the general
	''' flag.
	''' </summary>
	Friend Shared Function SecurityWindowsLoginEnabled() As Boolean
		Dim result As Boolean = False
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysSettings) = True Then
			result = _oSysSettings.SecurityWinLoginEnabled
		End If

		Return result
	End Function

	''' <summary>
	''' Saves today's short date string under a per-table key, so a table named Orders uses the key
	''' Indexed_Orders. The value is unencrypted and flagged as a date field value.
	''' </summary>
	Friend Shared Sub TableIndexUpdate(tableName As String)
		If tableName.Length > 0 Then
			SaveSystemSetting("Indexed_" & tableName, Date.Today.ToShortDateString, False, "", True)
		End If
	End Sub

	Friend Shared Function TableIndex(tableName As String) As String
		Dim result As String = ""
		If tableName.Length > 0 Then
			' Reads the same Indexed_ key with returnDateFieldValue True, matching how
			' TableIndexUpdate saved it. An empty tableName or an unavailable settings object
			' gives "".
			result = ReadSystemSetting("Indexed_" & tableName, False, True)
		End If
		Return result
	End Function

	Friend Shared Function ReadSystemSetting(systemKey As String, Optional decryptValue As Boolean = False, Optional returnDateFieldValue As Boolean = False) As String
		Dim sysValue As String = ""
		Dim wasInitialized As Boolean = False

		' Every system settings helper uses this guard: _oSysSettings is touched only after
		' IsObjectInitialized returns True for _tblSysSettings, and otherwise the initial "" or
		' False is returned.
		If IsObjectInitialized(wasInitialized, _tblSysSettings) = True Then
			sysValue = _oSysSettings.ReadSystemSetting(systemKey, decryptValue, returnDateFieldValue)
		End If

		Return sysValue
	End Function

	Friend Shared Function SaveSystemSetting(ByVal systemKey As String, Optional systemValue As String = "", Optional encryptValue As Boolean = False, Optional newKeyIDValue As String = "", Optional isDateFieldValue As Boolean = False) As Boolean
		Dim recordSaved As Boolean = False
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysSettings) = True Then
			' Returns whatever the settings object's SaveSystemSetting reports, or False when that
			' object is unavailable.
			recordSaved = _oSysSettings.SaveSystemSetting(systemKey, systemValue, encryptValue, newKeyIDValue, isDateFieldValue)
		End If

		Return recordSaved
	End Function

	Friend Shared Function ReadImageByKey(ByVal systemKey As String) As String
		Dim imageFileName As String = ""
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysSettings) = True Then
			imageFileName = _oSysSettings.ReadImageByKey(systemKey)
		End If

		Return imageFileName
	End Function

	Friend Shared Sub SaveImageByKey(systemKey As String, imageFileName As String)
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysSettings) = True Then
			_oSysSettings.SaveImageByKey(systemKey, imageFileName)
		End If
	End Sub

	Friend Shared Function DeleteSystemSetting(ByVal systemKey As String) As Boolean
		Dim recordSaved As Boolean = False
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysSettings) = True Then
			' systemKey is passed as the record key to the settings object's DeleteRecord. Despite
			' its name, recordSaved holds the delete result.
			recordSaved = _oSysSettings.DeleteRecord(systemKey, False, False, False, "", True)
		End If

		Return recordSaved
	End Function

	Friend Shared Sub UpdateAppID()
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysSettings) = True Then
			_oSysSettings.UpdateAppID()
		End If
	End Sub

	''' <summary>
	''' ApplicationID and ReplicationID are read straight from the settings object's properties.
	''' Both are "" when it cannot be initialized.
	''' </summary>
	Friend Shared Function ApplicationID() As String
		Dim result As String = ""
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysSettings) = True Then
			result = _oSysSettings.ApplicationID
		End If

		Return result
	End Function

	Friend Shared Function ReplicationID() As String
		Dim result As String = ""
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysSettings) = True Then
			result = _oSysSettings.ReplicationID
		End If

		Return result
	End Function

	''' <summary>
	''' With security off every user counts as logged in. With it on, the answer comes from the
	''' security object, and it is False if that object cannot be initialized. The user checks that
	''' follow use the same two-branch shape.
	''' </summary>
	Friend Shared Function UserIsLoggedIn() As Boolean
		Dim result As Boolean = False

		If SecurityEnabled() Then
			Dim wasInitialized As Boolean = False
			If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
				result = _oSysSecurity.SecurityUserIsLoggedIn
			End If
		Else
			result = True
		End If

		Return result

	End Function

	Friend Shared Function ValidateUserID(userID As String) As Boolean
		Dim result As Boolean = False

		If SecurityEnabled() Then
			Dim wasInitialized As Boolean = False
			If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
				result = _oSysSecurity.ValidateUserID(userID)
			End If
		Else
			result = True
		End If

		Return result

	End Function

	Friend Shared Function UserIsAdmin() As Boolean
		Dim result As Boolean = False

		If SecurityEnabled() Then
			Dim wasInitialized As Boolean = False
			If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
				result = _oSysSecurity.SecurityUserIsAdmin
			End If
		Else
			result = True
		End If

		Return result

	End Function

	''' <summary>
	''' tableName matters only when security is on; otherwise every table is editable.
	''' </summary>
	Friend Shared Function UserIsEditor(tableName As String) As Boolean
		Dim result As Boolean = False

		If SecurityEnabled() Then
			Dim wasInitialized As Boolean = False
			If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
				result = _oSysSecurity.SecurityUserIsEditor(tableName)
			End If
		Else
			result = True
		End If

		Return result

	End Function

	Friend Shared Function UserInitials() As String
		Dim result As String = ""

		If SecurityEnabled() Then
			Dim wasInitialized As Boolean = False
			If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
				result = _oSysSecurity.SecurityUserInitials
			End If
		Else
			' Without security, initials fall back to the first character of the Windows user
			' name, so an account named admin gives a.
			result = Environment.UserName.Substring(0, 1)
		End If

		Return result

	End Function

	Friend Shared Function UserKeyID() As String
		Dim result As String = ""

		If SecurityEnabled() Then
			Dim wasInitialized As Boolean = False
			If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
				result = _oSysSecurity.SecurityUserKeyID
			End If
		Else
			' With security off, every caller gets the same mData.SecurityDefaultKeyID.
			result = mData.SecurityDefaultKeyID
		End If

		Return result

	End Function

	Friend Shared Function UserName() As String
		Dim result As String = ""

		If SecurityEnabled() Then
			Dim wasInitialized As Boolean = False
			If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
				result = _oSysSecurity.SecurityUserName
			End If
		Else
			result = Environment.UserName
		End If

		Return result

	End Function

	Friend Shared Function UserEmailAddress() As String
		Dim result As String = ""

		If SecurityEnabled() Then
			Dim wasInitialized As Boolean = False
			If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
				result = _oSysSecurity.SecurityUserEmail
			End If
		Else
			' Without security, the address is built from the Windows account as user@domain, so
			' account a1 on domain CORP gives a1@CORP.
			result = Environment.UserName & "@" & Environment.UserDomainName
		End If

		Return result

	End Function

	''' <summary>
	''' Returns "" whenever security is off or the security object is unavailable. Otherwise the
	''' key, name and return flags are forwarded unchanged.
	''' </summary>
	Friend Shared Function UserValueByKeyOrName(ByVal userKeyID As String, ByVal userName As String, Optional returnKey As Boolean = False, Optional returnName As Boolean = False, Optional returnPassword As Boolean = False, Optional returnEmail As Boolean = False, Optional returnSignature As Boolean = False, Optional returnInitials As Boolean = False, Optional returnAppVersion As Boolean = False) As String
		Dim result As String = ""

		If SecurityEnabled() Then
			Dim wasInitialized As Boolean = False
			If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
				result = _oSysSecurity.UserValueByKeyOrName(userKeyID, userName, returnKey, returnName, returnPassword, returnEmail, returnSignature, returnInitials, returnAppVersion)
			End If
		End If

		Return result

	End Function

	''' <summary>
	''' result starts True, so it stays True when security is off or the security object does not
	''' initialize. In those cases the three ByRef flags keep whatever the caller set, since only
	''' the security object's UserAccessByTable changes them.
	''' </summary>
	Friend Shared Function UserAccessByTable(ByRef userIsEditor As Boolean, ByRef userIsOwner As Boolean, ByRef userIsReader As Boolean, ByVal tableName As String, Optional otherUserKeyID As String = "") As Boolean
		Dim result As Boolean = True

		If SecurityEnabled() Then
			Dim wasInitialized As Boolean = False
			If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
				result = _oSysSecurity.UserAccessByTable(userIsEditor, userIsOwner, userIsReader, tableName, otherUserKeyID)
			End If
		End If

		Return result

	End Function

	''' <summary>
	''' Returns an empty list, never Nothing, when security is off or unavailable. Otherwise the
	''' security object's list replaces it.
	''' </summary>
	Friend Shared Function ReadAccessTables() As List(Of String)
		Dim result As List(Of String) = New List(Of String)

		If SecurityEnabled() Then
			Dim wasInitialized As Boolean = False
			If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
				result = _oSysSecurity.ReadAccessTables
			End If
		End If

		Return result

	End Function

	''' <summary>
	''' With security off no address is treated as the replicator.
	''' </summary>
	Friend Shared Function IsEmailAddressReplicator(emailAddress As String) As Boolean
		Dim result As Boolean = False

		If SecurityEnabled() Then
			Dim wasInitialized As Boolean = False
			If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
				result = _oSysSecurity.IsEmailAddressReplicator(emailAddress)
			End If
		End If

		Return result

	End Function

	''' <summary>
	''' Unlike the user checks, this and SecurityReplicatorEmailAddress run whenever the security
	''' object initializes, without consulting SecurityEnabled.
	''' </summary>
	Friend Shared Sub PromptUserToChangePassword()
		Dim wasInitialized As Boolean = False
		If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
			_oSysSecurity.PromptUserToChangePassword()
		End If
	End Sub

	Friend Shared Function SecurityReplicatorEmailAddress() As String
		Dim result As String = ""
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
			result = _oSysSecurity.SecurityReplicatorEmailAddress()
		End If

		Return result
	End Function

	''' <summary>
	''' The security object is initialized first, and only then is SecurityEnabled read and passed
	''' in. The login attempt therefore runs even with security off and receives that state as an
	''' argument.
	''' </summary>
	Friend Shared Sub SecurityLoginToDatabase(Optional showMessages As Boolean = False, Optional changeLogin As Boolean = False)
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
			Dim secEnabled As Boolean = SecurityEnabled()
			_oSysSecurity.UserTryLoginToDatabase(secEnabled, showMessages, changeLogin)
		End If

	End Sub

	''' <summary>
	''' Tests the _oSysSecurity field for Nothing directly instead of going through
	''' IsObjectInitialized, and ignores SecurityEnabled. It returns "" while that field is Nothing.
	''' </summary>
	Friend Shared Function SecurityFilterByUserKey(tableName As String) As String
		Dim result As String = ""

		If Not _oSysSecurity Is Nothing Then
			result = _oSysSecurity.SecurityFilterByUserKey(tableName)
		End If

		Return result
	End Function

	''' <summary>
	''' These three helpers start True and pass the lookups, charts or reports table name to
	''' UserCanEditSystemData. With security off or its object unavailable, editing is allowed.
	''' </summary>
	Friend Shared Function UserCanEditAppSettings() As Boolean
		Dim result As Boolean = True

		If SecurityEnabled() Then
			Dim wasInitialized As Boolean = False
			If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
				result = _oSysSecurity.UserCanEditSystemData(_tblSysLkups)
			End If
		End If

		Return result
	End Function

	Friend Shared Function UserCanEditCharts() As Boolean
		Dim result As Boolean = True

		If SecurityEnabled() Then
			Dim wasInitialized As Boolean = False
			If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
				result = _oSysSecurity.UserCanEditSystemData(_tblSysChartEx)
			End If
		End If

		Return result
	End Function

	Friend Shared Function UserCanEditReports() As Boolean
		Dim result As Boolean = True

		If SecurityEnabled() Then
			Dim wasInitialized As Boolean = False
			If IsObjectInitialized(wasInitialized, _tblSysSecurity) = True Then
				result = _oSysSecurity.UserCanEditSystemData(_tblSysReports)
			End If
		End If

		Return result
	End Function

	''' <summary>
	''' Finds the parent of sourceTable through gApp.ParentTableByTableName, then asks the parent's
	''' object for its key via ParentKeyAndName and discards the record name. parentTable is
	''' overwritten once both inputs are non-empty. parentKeyID keeps its incoming value when either
	''' input is empty or no parent table is found.
	''' </summary>
	Friend Shared Sub ParentTableAndKeyBySourceKey(ByRef parentTable As String, ByRef parentKeyID As String, sourceKeyID As String, sourceTable As String)

		Try
			If sourceTable.Length > 0 And sourceKeyID.Length > 0 Then
				parentTable = gApp.ParentTableByTableName(sourceTable)

				If parentTable.Length > 0 Then
					Dim recordName As String = ""
					ParentKeyAndName(parentKeyID, recordName, parentTable)
				End If

			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try

	End Sub

#End Region

#Region "Attachments"

	''' <summary>
	''' The attachment helpers guard on _tblSysAttach before touching _oSysAttach. This one returns
	''' False when that object is unavailable, and otherwise the result of CheckForOpenAttachments
	''' with the message options forwarded.
	''' </summary>
	Friend Shared Function AttachmentCheckForOpenFiles(Optional showMessage As Boolean = True, Optional altMessage As String = "", Optional removeFromListIfNotSaved As Boolean = False) As Boolean
		Dim result As Boolean = False
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysAttach) = True Then
			result = _oSysAttach.CheckForOpenAttachments(showMessage, altMessage, removeFromListIfNotSaved)
		End If

		Return result
	End Function

	Friend Shared Function AttachmentsPastedTextKey() As String
		Dim result As String = ""
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysAttach) = True Then
			' Exposes the attachment object's _pastedTextAttachKey field directly.
			result = _oSysAttach._pastedTextAttachKey
		End If

		Return result
	End Function

	Friend Shared Function AttachmentKeyByDescription(fileDescription As String) As String
		Dim result As String = ""
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysAttach) = True Then
			fileDescription = fileDescription.Replace("'", "''")
			' Quotes were doubled on the line above, so a description of plan's draft gives
			' File_Description = 'plan''s draft'. The filter goes to the attachment object's own
			' AttachmentKeyByFilter.
			Dim tableFilter As String = "File_Description = '" & fileDescription & "'"
			result = _oSysAttach.AttachmentKeyByFilter(tableFilter)

		End If

		Return result
	End Function

	Friend Shared Function AttachmentKeyByFilter(filterText As String) As String
		Dim result As String = ""
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysAttach) = True Then
			result = _oSysAttach.AttachmentKeyByFilter(filterText)
		End If

		Return result
	End Function

	Friend Shared Sub AttachmentsOpenByKey(attachKeyID As String)
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysAttach) = True Then
			_oSysAttach.AttachmentsOpenByKey(attachKeyID)
		End If
	End Sub

	Friend Shared Function AddEditAttachmentRow(ByRef attRow As DataRow, isNewRecord As Boolean) As Boolean
		Dim result As Boolean = False
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysAttach) = True Then
			' attRow is ByRef here as well. The result is False when the attachment object cannot
			' be initialized.
			result = _oSysAttach.AddEditAttachmentRow(attRow, isNewRecord)
		End If

		Return result
	End Function

	Friend Shared Sub EditFileAttachmentByKey(attachKeyID As String, openFile As Boolean, printFile As Boolean)
		Dim wasInitialized As Boolean = False

		If IsObjectInitialized(wasInitialized, _tblSysAttach) = True Then
			' openFile and printFile are forwarded unchanged. Nothing happens when the attachment
			' object is unavailable.
			_oSysAttach.EditFileAttachmentByKey(attachKeyID, openFile, printFile)
		End If
	End Sub

#End Region


End Class
