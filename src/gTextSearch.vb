' Runs case-insensitive text searches over database tables. It can search one table and return the
' matching rows as a DataTable, or search every table the user may read and gather one result row
' per matching field, optionally also scanning attached documents. Both paths call
' CreateTextSearchFilter first, which turns pipe-delimited field names, types and lengths into a
' LIKE-based WHERE clause and a column list, and may prompt for the search text. The database LIKE
' narrows the rows, and each caller then rechecks values in memory with a lower-cased Contains.
' Long document text is condensed by ReadSectionsFromText into short snippets around each hit.
Imports System.IO
Imports System.Data.SQLite
Imports System.IO.Compression

Friend NotInheritable Class gTextSearch
	Private Shared _myName As String = "gTextSearch."

	''' <summary>
	''' fldNames, fldTypes and fldLengths are parallel pipe-delimited lists, and navFields is a
	''' pipe-delimited list of the columns to keep. The result is Nothing when no filter could be
	''' built, the read returned nothing, or an exception is thrown before the read.
	''' </summary>
	Friend Shared Function RunTextSearchByTable(ByRef searchText As String, connString As String,
	tableName As String,
	fldNames As String,
	fldTypes As String,
	fldLengths As String,
	navFields As String,
	Optional returnAllFields As Boolean = False,
	Optional textToFind As String = "") As DataTable

		Dim worksheet As DataTable = Nothing
		Dim searchFilter As String = ""
		Dim fieldsToRead As String = ""
		Dim i As Integer = 0
		Try
			' textToFind is passed ByRef, so text typed into the prompt when it was empty comes
			' back here and is used by the in-memory row check below.
			CreateTextSearchFilter(searchText, searchFilter, fieldsToRead, textToFind, navFields, tableName, fldNames, fldTypes, fldLengths)
			' With returnAllFields the query reads every column, and the column trimming further
			' down is skipped.
			If returnAllFields Then fieldsToRead = "*"
			If searchFilter.Length > 0 And fieldsToRead.Length > 0 Then
				mData.ShowProgressBar("Please wait... reading " & tableName & "...")
				Dim tsSql As String = "SELECT " & fieldsToRead & " FROM " & tableName & " WHERE " & searchFilter
				worksheet = gData.ReadDataTable(connString, tsSql, "", tableName, "", "", "", "", "", 0, False)
				If worksheet IsNot Nothing Then
					If worksheet.Rows.Count > 0 Then
						' LIKE also reads "_" and "%" in the text as wildcards, so rows without the
						' literal text are dropped.
						For i = worksheet.Rows.Count - 1 To 0 Step -1
							' Rows are walked from the last index down so that RemoveAt does not
							' shift an unchecked row into an index the loop has already passed. A
							' row stays if the text of any of its columns contains the search
							' text, ignoring case.
							If Not worksheet.Rows(i).ItemArray.Any(Function(v) v.ToString.ToLower.Contains(textToFind.ToLower)) Then worksheet.Rows.RemoveAt(i)
						Next
						' fieldsToRead also lists the searched text columns that are not
						' navigation fields. They are needed for the row check above and are
						' dropped here. This trimming happens only when at least one row survived.
						If Not returnAllFields Then
							'remove fields not in the navFields string
							navFields = "|" & navFields & "|"
							Dim excludeFields As New ArrayList()
							For i = 0 To worksheet.Columns.Count - 1
								Dim tsFld As String = worksheet.Columns(i).ColumnName
								If Not navFields.Contains("|" & tsFld & "|") Then excludeFields.Add(tsFld)
							Next
							If excludeFields.Count > 0 Then
								For i = 0 To excludeFields.Count - 1
									worksheet.Columns.Remove(excludeFields(i).ToString)
								Next
							End If
						End If
					End If
				End If
			End If
		Catch ex As Exception
			mData.WriteToLog(ex, True, "")
		Finally
			mData.ShowProgressBar("")
		End Try
		Return worksheet
	End Function


	''' <summary>
	''' Returns an error-message string that stays empty on every path shown. Results are shown in a
	''' worksheet or in a "no matches" message box.
	''' </summary>
	Friend Shared Function RunTextSearch(Optional searchDocuments As Boolean = False) As String
		Dim tsErrMsg As String = ""
		Dim allTables() As String = Nothing

		Dim lastField As String = ""
		Dim searchResults As DataTable = Nothing

		Dim searchFor As String = ""
		Dim connString As String = mData.CurrentConnectionString
		Dim fldNames As String = "KeyID|Document_ID|Search_For|Search_Results|Table_Name|Field_Name"
		Dim fldTypes As String = "VARCHAR|VARCHAR|VARCHAR|TEXT|VARCHAR|VARCHAR"
		Dim fldLengths As String = "FLD=Table_Name"
		Dim adminTables() As String = "System_Settings|System_Security".Split("|"c)
		Dim userIsAdmin As Boolean = gBase.UserIsAdmin()
		Dim userHasRead As Boolean = False
		Dim userHasAdd As Boolean = False
		Dim userHasUpdate As Boolean = False
		Dim searchResultsFLD As String = "Search_Results"

		Dim tsAttachTable As String = gBase._tblSysAttach
		Dim t As Integer = 0
		Dim i As Integer = 0
		Try
			searchFor = InputBox("Please enter the text to search for (NOT case-sensitive):", "Enter Text", "", -1, -1)
			If searchFor.Length > 0 Then
				Dim tsTables As String = gBase.AppAllTables(True)
				allTables = tsTables.Split("|"c)
				' Each result row records the source KeyID, the navigator value, the search text,
				' the matching value, and the table and field it came from.
				searchResults = mData.CreateEmptyTable(fldNames, fldTypes, searchResultsFLD, False)
				For Each tbl In allTables
					If tbl.Length > 0 Then
						' For non-admins, names in adminTables are blanked, so those tables fail
						' the length check below and are skipped.
						If userIsAdmin = False Then
							'only Admins can browse the admin tables
							If adminTables.Contains(tbl) Then tbl = ""
						End If
						If tbl.Length > 0 Then
							If gBase.UserAccessByTable(userHasRead, userHasAdd, userHasUpdate, tbl, "") Then
								Dim tsSearchText As String = ""
								Dim searchFilter As String = ""
								Dim fieldsToRead As String = ""
								Dim wasInitialized As Boolean = False
								Dim obj As objTbl = gBase.ReferenceToTableObject(wasInitialized, tbl)
								If obj IsNot Nothing Then
									Dim fldNavigator As String = obj._navigatorFld
									' searchFor is already non-empty, so CreateTextSearchFilter
									' never prompts here, and tsSearchText only receives a copy of
									' it.
									CreateTextSearchFilter(tsSearchText, searchFilter, fieldsToRead, searchFor, obj._navFlds, tbl,
									obj._fldNames, obj._fldTypes, obj._fldLengths)
									If searchFilter.Length > 0 And fieldsToRead.Length > 0 Then
										gWait.ShowProgressBar("Please wait... reading " & tbl & "...")
										Dim theSql As String = "SELECT " & fieldsToRead & " FROM " & tbl & " WHERE " & searchFilter
										Dim srcData As DataTable = gData.ReadDataTable(connString, theSql, "", tbl, "", "", "", "", "", 0, False)
										If srcData IsNot Nothing Then
											If srcData.Rows.Count > 0 Then
												For i = 0 To srcData.Rows.Count - 1
													gWait.ShowProgressBar("Searching Row " & (i + 1).ToString & " of " & srcData.Rows.Count.ToString & "...")
													Dim keyID As String = srcData.Rows(i)("KeyID").ToString
													Dim docID As String = srcData.Rows(i)(fldNavigator).ToString
													'look at the navigator field first
													If docID.ToLower.Contains(searchFor.ToLower) Then
														' A hit in the navigator field gets its own result
														' row, and the field loop below skips that field so
														' the same hit is not added twice.
														Dim newRow As DataRow = searchResults.NewRow
														newRow("KeyID") = keyID
														newRow("Document_ID") = docID
														newRow("Search_For") = searchFor
														newRow("Search_Results") = docID
														newRow("Table_Name") = tbl
														newRow("Field_Name") = fldNavigator
														searchResults.Rows.Add(newRow)
													End If
													' One source row can add several result rows, one
													' for each field whose text contains the search
													' text. Names in _fldNames that were not selected
													' are skipped by the Columns.Contains check.
													Dim allFields() As String = obj._fldNames.Split("|"c)
													For Each tsFld In allFields
														'verify the column exists
														If srcData.Columns.Contains(tsFld) Then
															Select Case tsFld
																Case mData.FLD_KEYID, fldNavigator
																	'ignore

																Case Else
																	Dim fldData As String = srcData.Rows(i)(tsFld).ToString
																	If fldData.ToLower.Contains(searchFor.ToLower) Then
																		Dim newRow As DataRow = searchResults.NewRow
																		newRow("KeyID") = keyID
																		newRow("Document_ID") = docID
																		newRow("Search_For") = searchFor
																		newRow("Search_Results") = fldData
																		newRow("Table_Name") = tbl
																		newRow("Field_Name") = tsFld
																		searchResults.Rows.Add(newRow)
																	End If
															End Select
														End If
													Next
												Next
											End If
										End If
										srcData = Nothing
									End If
									' The table object is closed only when wasInitialized comes
									' back False from ReferenceToTableObject.
									If wasInitialized = False Then gBase.CloseAppObject(tbl)
									'now look in the documents if requested
									If searchDocuments Then
										Dim docHaving As String = "Is_Image = 'No' AND IsDeleted = 'No'"
										' This parses as (tbl = tsAttachTable) = False. For any
										' other table, only attachments whose SourceTable is this
										' table are read. When tbl is the attachment table itself,
										' every non-image, non-deleted attachment is read.
										If tbl = tsAttachTable = False Then
											docHaving = "SourceTable = '" & tbl & "' AND " & docHaving
										End If
										Dim aTbl As DataTable = gBase.ReadTableData(tsAttachTable, False, 0, docHaving, "", False, False)
										If aTbl IsNot Nothing Then
											If aTbl.Rows.Count > 0 Then
												Dim docNum As Integer = 1
												For Each dRow As DataRow In aTbl.Rows
													gWait.ShowProgressBar("Searching Documents..." & docNum.ToString)
													docNum += 1
													For Each dCol As DataColumn In aTbl.Columns
														Dim tsFld As String = dCol.ColumnName
														Dim fileData As String = ""
														Select Case tsFld
															' Only these five attachment columns are checked,
															' and any other column yields an empty string and is
															' ignored.
															Case "File_Category", "File_Name", "File_Description"
																fileData = dRow(tsFld).ToString

															Case "Document", "Attachment"
																'extract the file's text
																fileData = gBase.AttachmentsReadTextFromDocument(dRow, searchFor)
																' Extracted text longer than 255 characters is
																' replaced by the joined snippets around each match,
																' so Search_Results holds excerpts instead of the
																' whole document.
																If fileData.Length > 255 Then
																	'trim further...
																	fileData = ReadSectionsFromText(fileData, searchFor)
																End If

															Case Else
																fileData = ""
														End Select
														If fileData.Length > 0 Then
															If fileData.ToLower.Contains(searchFor.ToLower) Then
																Dim newRow As DataRow = searchResults.NewRow
																newRow("KeyID") = dRow("KeyID").ToString
																newRow("Document_ID") = dRow("Display_Value").ToString()
																newRow("Search_For") = searchFor
																newRow("Search_Results") = fileData
																newRow("Table_Name") = tsAttachTable
																newRow("Field_Name") = dCol.ColumnName
																searchResults.Rows.Add(newRow)
															End If
														End If
													Next
												Next
											End If
										End If
										aTbl = Nothing
									End If
								End If
							End If
						End If
					End If
				Next
				gWait.ShowProgressBar("")

				' searchResults is set to Nothing in Finally, so the worksheet is given the table
				' before that point.
				If searchResults.Rows.Count > 0 Then
					'display the results
					mData.ShowWorksheet(searchResults, "", False,
					"Search Results For '" & searchFor & "'", "")
				Else
					MessageBox.Show("No records found for '" & searchFor & "'", "No Matches", MessageBoxButtons.OK, MessageBoxIcon.Information)
				End If
			End If
		Catch ex As Exception
			tsErrMsg = ""
			gLogs.WriteToLog(ex, True, "")
		Finally
			allTables = Nothing
			searchResults = Nothing
			gWait.ShowProgressBar("")
		End Try
		Return tsErrMsg
	End Function


	''' <summary>
	''' whereClause and fieldsToRead are appended to, so callers pass them in empty. If the prompt
	''' returns nothing, all outputs keep their incoming values and callers skip the query.
	''' navFields is ByVal, so reformatting it here does not affect the caller.
	''' </summary>
	Private Shared Sub CreateTextSearchFilter(ByRef searchText As String, ByRef whereClause As String,
	ByRef fieldsToRead As String,
	ByRef textToFind As String,
	navFields As String,
	tableName As String,
	fldNames As String,
	fldTypes As String,
	fldLengths As String)
		' The three arrays are indexed together by i, so types and lengths need at least as many
		' entries as names. Otherwise the indexing throws, and the exception is logged by the
		' Catch.
		Dim fldsArray() As String = fldNames.Split("|"c)
		Dim typesArray() As String = fldTypes.Split("|"c)
		Dim lensArray() As String = fldLengths.Split("|"c)
		Dim i As Integer = 0

		Try
			'get the text to search for
			If textToFind.Length = 0 Then textToFind = InputBox("Please enter the text to search for (NOT case-sensitive):", "Enter Text", "", -1, -1)
			If textToFind.Length > 0 Then
				searchText = textToFind
				'get all qualifying fields from the table
				navFields = "|" & navFields & "|"
				' Single quotes are doubled so the text stays inside the SQL string literal, and
				' the % on each side matches the text anywhere in the value.
				Dim likeSql As String = " LIKE '%" & textToFind.Replace("'", "''") & "%'"
				mData.ShowProgressBar("Please wait... checking " & tableName & "...")
				For i = 0 To fldsArray.GetUpperBound(0)
					Dim tsFldType As String = typesArray(i)
					Select Case True
						Case tsFldType = mData.FLDTYPE_VARCHAR
							If IsNumeric(lensArray(i)) Then
								' A VARCHAR field whose declared length is shorter than the search
								' text cannot hold it, so it is left out. For example, a field of
								' length 3 is skipped for the 4-character text "abcd". A
								' non-numeric length also excludes the field.
								If CInt(lensArray(i)) >= textToFind.Length Then
									'add this field to the search filter
									whereClause &= fldsArray(i) & likeSql & " OR "
									'add this field to search results if needed
									If navFields.Contains("|" & fldsArray(i) & "|") = False Then
										fieldsToRead &= fldsArray(i) & ", "
									End If
								End If
							End If

						Case tsFldType = mData.FLDTYPE_MEMO
							'add this field to the search filter
							whereClause &= fldsArray(i) & likeSql & " OR "
							'add this field to search results if needed
							If navFields.Contains("|" & fldsArray(i) & "|") = False Then
								fieldsToRead &= fldsArray(i) & ", "
							End If

						Case Else
							'do not use
					End Select
				Next
				If whereClause.Length > 0 Then
					whereClause = whereClause.Trim
					' After Trim the clause ends in " OR". Cutting the last two characters and
					' trimming again removes it. For example, "Name LIKE '%ab%' OR Notes LIKE
					' '%ab%' OR " becomes "( Name LIKE '%ab%' OR Notes LIKE '%ab%' )".
					If whereClause.EndsWith(" OR") Then whereClause = whereClause.Substring(0, whereClause.Length - 2).Trim
					whereClause = " ( " & whereClause & " ) "
				End If
				' The pipes added earlier are stripped and the rest become commas. For example,
				' navFields "KeyID|Name" plus fieldsToRead "Notes, " gives "KeyID, Name, Notes, ",
				' and the final Trim and TrimEnd leave "KeyID, Name, Notes".
				navFields = navFields.TrimStart("|")
				navFields = navFields.TrimEnd("|")
				navFields = navFields.Replace("|", ", ")
				If fieldsToRead.Length > 0 Then
					fieldsToRead = navFields & ", " & fieldsToRead
				Else
					fieldsToRead = navFields
				End If
				fieldsToRead = fieldsToRead.Trim
				fieldsToRead = fieldsToRead.TrimEnd(",")
			End If
		Catch ex As Exception
			mData.WriteToLog(ex, True, "")
		Finally
			mData.ShowProgressBar("")
			fldsArray = Nothing
			typesArray = Nothing
			lensArray = Nothing
		End Try
	End Sub

	''' <summary>
	''' Returns each match plus the words after it, joined with ", ", or an empty string when the
	''' text is not found. If an exception is thrown, the partly consumed origText is returned.
	''' </summary>
	Private Shared Function ReadSectionsFromText(origText As String, textToFind As String) As String
		Dim errMsg As String = ""
		Const _myName As String = "ReadSectionsFromText"
		Dim textPieces As New ArrayList()
		Dim finalStr As String = ""
		Try
			'yes there are multiple sections of text to read
			'EXAMPLE:  Search For = Downers Grove
			'....... However, it could be - that you never know... of any incidents that happed in (the) village of - Downers Grove
			'.......  There could be unique characteristics of couple matches - with each couple... However, it could be - that you never know... Suites of rooms as @ Downers Grove with typical.... Luxuries such as "wine and beer"
			'.......  and to determine if these factors become "critical success factors" - for the success of this marriage.....
			Dim beg As Integer = 0
			Do While origText.Length > 0
				' The search restarts on what is left of origText after each snippet, so every
				' later occurrence is found in order.
				beg = origText.ToLower.IndexOf(textToFind.ToLower)
				If beg >= 0 Then
					'chop off the front of the string
					Dim tsText As String = origText.Substring(beg)
					'count the spaces up to #5
					Dim sentence As String = ""
					Dim spaceCount As Integer = 0
					Dim i As Integer = 0
					' Characters are copied from the match start until the fifth space, which is
					' not included. For example, "Downers Grove is a nice village" gives "Downers
					' Grove is a nice". If the search text itself has five or more spaces, the
					' snippet cuts it short.
					For i = 0 To tsText.Length - 1
						Dim [char] As String = tsText.Substring(i, 1)
						If [char] = " " Then
							spaceCount += 1
							If spaceCount = 5 Then
								Exit For
							End If
						End If
						sentence &= [char]
					Next
					If sentence.Length > 0 Then
						textPieces.Add(sentence)
						' The next pass starts at the fifth space. When the snippet reached the
						' end of the text, nothing remains and the loop stops.
						If origText.Length > sentence.Length + beg Then
							origText = origText.Substring(sentence.Length + beg)
						Else
							Exit Do
						End If
					End If
				Else
					Exit Do
				End If
			Loop
			If textPieces.Count > 0 Then
				For Each txt As String In textPieces
					finalStr &= txt & ", "
				Next
				finalStr = finalStr.Trim
				origText = finalStr.TrimEnd(",")
			Else
				origText = ""
			End If
		Catch ex As Exception
			errMsg = ""
			mData.WriteToLog(ex, False, "")
		End Try
		Return origText
	End Function
End Class
