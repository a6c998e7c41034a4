''' <summary>
''' Shows a modal dialog where the user builds or edits one filter condition of the form field,
''' operator, value, and hands it back as WHERE text. PromptUserForInput splits the pipe-separated
''' names and types into the parallel arrays _flds and _typs, fills both lists, and loads any
''' existing text back into the controls before showing the dialog. The OK and Clear buttons both go
''' through TryOKClick and ValidateInput, and ValidateInput calls CreateWhereClause, so the arrays
''' must stay set until the dialog closes. On OK the caller's text becomes the built clause, or an
''' empty string after Clear.
''' </summary>
Friend Class dlgFilterMini
	Inherits baseDlg

	Private _dbType As String = ""
	''' <summary>
	''' Set by the Clear and OK buttons before validation, and read after the dialog closes to
	''' choose between an empty filter and a built clause.
	''' </summary>
	Private _clearFilter As Boolean = False

	Private _filters As String = mData.CUSTOM_FILTERS
	Private _ops As String = mData.CUSTOM_OPERATORS

	Private _flds As String() = Nothing
	Private _typs As String() = Nothing

	Friend Function PromptUserForInput(ByRef whereText As String,
									   ByVal fldNames As String,
								   ByVal fldTypes As String,
								   ByVal databaseType As String,
								   Optional ByVal requireBrackets As Boolean = False) As Boolean
		Dim bRet As Boolean = False
		Dim bReqBrackets As Boolean = False

		Dim sFilters As String = ""
		Dim x As Integer = 0

		Try
			_myName = "dlgFilterMini."

			_allowEnterToCloseForm = False
			_isClosing = False
			Me.FormBorderStyle = FormBorderStyle.Sizable

			_dbType = databaseType
			_flds = fldNames.Split("|"c)
			For Each s As String In _flds
				If s.Contains(" ") Then
					bReqBrackets = True
					Exit For
				End If
			Next

			' One name with a space brackets every name that does not already end in "]", e.g.
			' "Order Date" becomes "[Order Date]" and "[t].Order Date" becomes "[t].[Order Date]".
			If bReqBrackets Then
				'add brackets to field names
				For x = 0 To _flds.GetUpperBound(0)
					If Not _flds(x).EndsWith("]") Then
						If _flds(x).Contains("].") Then
							_flds(x) = _flds(x).Replace("].", "].[") & "]"
						Else
							_flds(x) = "[" & _flds(x) & "]"
						End If
					End If
				Next
			End If

			_typs = fldTypes.Split("|"c)

			With cboWhereFlds
				.Items.Clear()
				.Items.Add("")
				' The blank entry sorts first, so an empty choice stays at the top.
				.Sorted = True

				For x = 0 To _flds.GetUpperBound(0)
					If requireBrackets Then
						If _flds(x).Contains("].") Then
							If Not .Items.Contains(_flds(x)) Then
								.Items.Add(_flds(x))
							End If
						End If
					Else
						Dim fldName As String = _flds(x)
						If fldName.Contains("].") Then
							' Without requireBrackets only the part after the table prefix is
							' listed, e.g. "[t].[Qty]" becomes "[Qty]"; duplicates across tables
							' collapse to one entry.
							fldName = fldName.Substring(fldName.IndexOf("].") + 2)
						End If
						If Not .Items.Contains(fldName) Then
							.Items.Add(fldName)
						End If
					End If
				Next
			End With

			AddOperators()

			If whereText.Length > 0 Then
				Dim s As String = ""
				' The existing text is read as "field op value", split on spaces, with the value's
				' surrounding quotes removed, e.g. "Qty > 5" or "Name = 'Bolt A'".
				Dim sa() As String = whereText.Split(" "c)
				Dim n As Integer = 1
				Dim sFld As String = sa(0)
				' Words are rejoined while the name has more "[" than "]", so "[Order Date] = 5"
				' gives the field "[Order Date]" with n = 2.
				Do While sFld.Split("["c).Length > sFld.Split("]"c).Length AndAlso n <= sa.GetUpperBound(0)
					sFld &= " " & sa(n)
					n += 1
				Loop
				If sa.Length >= n + 1 Then
					Me.cboWhereFlds.Text = sFld
					Dim sOp As String = sa(n)
					n += 1
					' A two-word operator is taken only when the joined pair appears in the
					' operator list.
					If n <= sa.GetUpperBound(0) AndAlso Array.IndexOf(_ops.Split("|"c), sOp & " " & sa(n)) >= 0 Then
						sOp &= " " & sa(n)
						n += 1
					End If
					Me.cboOps.Text = sOp
					If sa.Length >= n + 1 Then
						s = sa(n).Trim
						If sa.Length > n + 1 Then
							For x = n + 1 To sa.GetUpperBound(0)
								s &= " " & sa(x)
							Next
						End If
						s = s.Trim
						If s.Length >= 2 AndAlso s.StartsWith("'") AndAlso s.EndsWith("'") Then
							' Doubled quotes are undone, reversing the escaping that
							' CreateWhereClause applies.
							s = s.Substring(1, s.Length - 2).Replace("''", "'")
						End If
						Me.txtWhere.Text = s
					End If
				End If
				sa = Nothing
			End If

			gForms.LocateMeSave(Me, "")

			If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then
				If _clearFilter Then
					whereText = ""
				Else
					whereText = Me.CreateWhereClause
				End If
				bRet = True
			End If

			' Cleared only after CreateWhereClause has run, because it looks up types in these
			' arrays.
			_flds = Nothing
			_typs = Nothing

			gForms.LocateMeSave(Me, sFilters)

		Catch ex As Exception
			bRet = False
			gLogs.WriteToLog(ex, True, "")
		End Try

		Return bRet
	End Function

	Private Sub AddOperators()
		Dim sa() As String = _ops.Split("|"c)
		Try
			With Me.cboOps
				Dim currentOp As String = .Text
				.Items.Clear()
				.Items.Add("")
				' Unsorted so the operators keep their listed order.
				.Sorted = False
				For Each s As String In sa
					.Items.Add(s)
				Next
				If .Items.Contains(currentOp) Then .Text = currentOp
			End With
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		Finally
			sa = Nothing
		End Try
	End Sub

	Private Function CreateWhereClause() As String
		Dim sWhere As String = ""
		Dim fld As String = Me.cboWhereFlds.Text
		Dim op As String = Me.cboOps.Text
		Dim txt As String = Me.txtWhere.Text
		Dim x As Integer = 0

		Try
			If fld.Length > 0 Then
				Dim fldType As String = ""
				' The type is looked up by position, so fldTypes must list one type per name in
				' the same order; with no match fldType stays empty and the value is handled by Case
				' Else.
				For x = 0 To _flds.GetUpperBound(0)
					' Matching the full name or its "]." suffix finds the type whichever form the
					' field list shows.
					If _flds(x) = fld OrElse _flds(x).EndsWith("]." & fld) Then
						fldType = _typs(x)
						Exit For
					End If
				Next

				sWhere = fld

				If op.Length > 0 Then
					sWhere &= " " & op

					'add the value
					If txt.Length > 0 Then
						Select Case fldType
							Case mData.FLDTYPE_VARCHAR, mData.FLDTYPE_MEMO
								txt = txt.Replace("'", "''")
								' For example, O'Neil with LIKE gives " '%O''Neil%' ".
								If op = "LIKE" OrElse op = "NOT LIKE" Then
									sWhere &= " '%" & txt & "%' "
								Else
									sWhere &= " '" & txt & "' "
								End If
							Case mData.FLDTYPE_DATE
								' Any database type not containing "SQL" is given the Access date
								' format; a value CDate cannot read throws and ends in the Catch
								' below.
								Dim bAccess As Boolean = Not _dbType.Contains("SQL")
								txt = mData.TranslateDateToQueryString(CDate(txt), bAccess, True)
								sWhere &= " " & txt & " "
							Case Else
								Dim num As Double
								Dim flag As Boolean
								' Invariant-culture numbers and True/False go in unquoted, e.g.
								' "5" gives " 5 "; other text is quoted and escaped.
								If Double.TryParse(txt, System.Globalization.NumberStyles.Float, System.Globalization.CultureInfo.InvariantCulture, num) _
									OrElse Boolean.TryParse(txt, flag) Then
									sWhere &= " " & txt.Trim & " "
								Else
									sWhere &= " '" & txt.Replace("'", "''") & "' "
								End If
						End Select
					End If
				End If
			End If

		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
			' An empty result makes ValidateInput fail, so the dialog stays open.
			sWhere = ""
		End Try

		Return sWhere
	End Function

	Private Sub btnClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClear.Click
		_clearFilter = True
		TryOKClick()
	End Sub

	Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
		_clearFilter = False
		TryOKClick()
	End Sub

	Private Sub TryOKClick()
		Try
			If ValidateInput() Then
				_isClosing = True
				' Setting DialogResult closes the modal dialog and ends ShowDialog.
				Me.DialogResult = Windows.Forms.DialogResult.OK
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try
	End Sub

	Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click

		On Error Resume Next

		_isClosing = True
		Me.DialogResult = Windows.Forms.DialogResult.Cancel

	End Sub

	Private Function ValidateInput() As Boolean
		Dim bRet As Boolean = False
		Try
			' Clearing is always accepted, and so is an empty field choice, which builds an empty
			' clause; otherwise the clause must not be empty.
			bRet = _clearFilter OrElse Me.cboWhereFlds.Text.Length = 0 OrElse Me.CreateWhereClause.Length > 0
		Catch ex As Exception
			bRet = False
			gLogs.WriteToLog(ex, False, "")
		End Try
		Return bRet
	End Function


End Class
