' Moves values between a field panel and a DataRow, and sets the panel's enabled, read-only and
' colour state for a page mode. Both methods take parallel pipe-delimited strings such as names,
' types and formats, where entry i in each list describes the same field, and a field is matched
' to its control by name. ReadDataRowFromFldCtrl converts each control's content by column type
' and control kind, writes it into the row between BeginEdit and EndEdit, then makes a second pass
' that copies image marker info into companion "_M" columns. SetPageMode first sets Panel1's
' buttons and menus from their Tag codes, then adjusts each visible field and its companion
' buttons, and finally focuses the first empty editable field. Both methods log exceptions with
' WriteToLog instead of rethrowing them.
Partial Friend NotInheritable Class gBase
	
	''' <summary>
	''' Returns True only when dRow is not Nothing and every field was written without an exception.
	''' A Nothing row returns False and leaves the panel's data untouched. Entries in fldTypes and
	''' fldFormats are read at the same index as fldNames, so a shorter list raises an index error,
	''' which is caught, logged and turned into False.
	''' </summary>
	Friend Shared Function ReadDataRowFromFldCtrl(ByRef fldCtrl As ctrlFlds, ByRef dRow As DataRow, fldNames As String, fldTypes As String, fldFormats As String, fldControls As String, Optional imageDirectory As String = "") As Boolean
		Dim success As Boolean = False
		Dim s() As String = fldNames.Split("|")
		Dim t() As String = fldTypes.Split("|")
		Dim f() As String = fldFormats.Split("|")
		' Holds the names of "image-m" fields so their marker text can be copied only after every
		' field has been read.
		Dim imgAlso As ArrayList = New ArrayList
		Dim prt As Integer = 0
		Dim itm As Integer = 0
		Try
			' The matching ResumeLayout is in Finally, so layout resumes even when a conversion
			' throws.
			fldCtrl.SuspendLayout()
			If Not dRow Is Nothing Then
				dRow.BeginEdit()
				For prt = 0 To s.GetUpperBound(0)
					Dim fldName As String = s(prt)
					' Find with True searches nested containers as well, and only ctrls(0) is
					' used. A name with no control is skipped, leaving that column's current value
					' in the row.
					Dim ctrls() As Control = fldCtrl.Controls.Find(fldName, True)
					If Not ctrls Is Nothing Then
						If ctrls.Length > 0 Then
							Dim fldFormat As String = f(prt)
							Dim fldType As String = t(prt)
							Select Case fldType
								Case mData.FLDTYPE_IMAGE
									'this is an "attachment" or "image" field....read data from the market control (whether is is an Image or Textbox)
									'some custom app may have textbox on a panel where user just selects a file path...not create the image on screen
									If f(prt) = "attach" Or TypeOf ctrls(0) Is TextBox Then
										' For "attach" formats or plain TextBoxes, the stored
										' value is the control's Tag rather than its visible text,
										' and a Nothing Tag is stored as DBNull.
										If Not ctrls(0).Tag Is Nothing Then
											dRow(fldName) = ctrls(0).Tag
										Else
											dRow(fldName) = DBNull.Value
										End If
									ElseIf TypeOf ctrls(0) Is ctrlImage Then
										Dim pic As ctrlImage = CType(ctrls(0), ctrlImage)
										If Not pic Is Nothing Then
											dRow(fldName) = pic.ImageBinary
										End If
										' Only "image-m" fields are queued, so their MarkerInfo
										' reaches the "_M" column in the pass after the loop.
										If f(prt) = "image-m" Then
											'rotate marker info into _M field; do not rotate the image itself into the image rec for this to work
											imgAlso.Add(fldName)
										End If
									End If
								Case Else
									If TypeOf ctrls(0) Is TextBox Then
										Dim txt As String = ctrls(0).Text
										Select Case fldType
											Case mData.FLDTYPE_DATE
												' Empty or unparseable date text becomes DBNull
												' instead of raising, so a text that IsDate rejects
												' clears the column.
												If txt.Length = 0 Then
													dRow(fldName) = DBNull.Value
												ElseIf Not IsDate(txt) Then
													dRow(fldName) = DBNull.Value
												Else
													dRow(fldName) = CDate(txt)
												End If
											Case mData.FLDTYPE_INT
												If TypeOf ctrls(0) Is ctrlLinks Then
													Dim lnk As ctrlLinks = CType(ctrls(0), ctrlLinks)
													If Not lnk Is Nothing Then
														' An INT column bound to a ctrlLinks stores the
														' number of listed items, not any text.
														dRow(fldName) = lnk.ListCount
														'column *might* be defined as INT, so we need to save the count of the items in that
													End If
												Else
													'default edited text has % in it for some reason (whatsup with that??)
													txt = txt.Replace("%", "")
													' Empty or non-numeric text stores 0, not DBNull.
													' CInt rounds half to even, so "2.5" stores 2 and
													' "3.5" stores 4.
													If txt.Length = 0 Then
														dRow(fldName) = 0
													ElseIf Not IsNumeric(txt) Then
														dRow(fldName) = 0
													Else
														dRow(fldName) = CInt(txt)
													End If
												End If
											Case mData.FLDTYPE_BIGINT
												' The same rules as INT but widened with CLng: "12%"
												' becomes "12" and stores 12, and "abc" stores 0.
												txt = txt.Replace("%", "")
												If txt.Length = 0 Then
													dRow(fldName) = 0
												ElseIf Not IsNumeric(txt) Then
													dRow(fldName) = 0
												Else
													dRow(fldName) = CLng(txt)
												End If
											Case mData.FLDTYPE_NUMERIC
												' A percent value is divided by 100 only when the
												' text held "%", the format starts with "p", and the
												' number is at least 1. So "25%" stores 0.25, while
												' "0.5%" stores 0.5 because values under 1 are
												' treated as already fractional.
												If txt.Contains("%") Then
													txt = txt.Replace("%", "")
													If IsNumeric(txt) And fldFormat.StartsWith("p") Then
														'all percent values save as decimal values
														If CDbl(txt) >= 1 Then
															txt = CStr(CDbl(txt) / 100)
														End If
													End If
												End If
												If txt.Length = 0 Then
													dRow(fldName) = 0
												ElseIf Not IsNumeric(txt) Then
													dRow(fldName) = 0
												Else
													dRow(fldName) = CDbl(txt)
												End If
											Case Else
												'a text type field...
												Select Case fldFormat
													' Formats "pwd" and "*" store the text after
													' gPrefs.EncryptText, while all other text formats
													' store the text exactly as typed.
													Case "pwd", "*"
														txt = gPrefs.EncryptText(txt)
												End Select
												dRow(fldName) = txt
										End Select
									ElseIf TypeOf ctrls(0) Is ctrlRichText Then
										Dim txt As ctrlRichText = CType(ctrls(0), ctrlRichText)
										dRow(fldName) = txt.RichTextData
									ElseIf TypeOf ctrls(0) Is ctrlSimpleGrid Then
										Dim txt As ctrlSimpleGrid = CType(ctrls(0), ctrlSimpleGrid)
										dRow(fldName) = txt.ReadDataFromFieldControl
									ElseIf TypeOf ctrls(0) Is CheckBox Then
										Dim chk As CheckBox = CType(ctrls(0), CheckBox)
										' A VARCHAR column gets "Yes" or "No", and any other type
										' gets the string "0" or "1", which the column must accept
										' for a bit or boolean type.
										If fldType = mData.FLDTYPE_VARCHAR Then
											'text/varchar field
											Dim txt As String = "No"
											If chk.Checked = True Then txt = "Yes"
											dRow(fldName) = txt
										Else
											'assumes BOOLEAN / BIT 0 or 1
											Dim txt As String = "0"
											If chk.Checked = True Then txt = "1"
											dRow(fldName) = txt
										End If
									ElseIf TypeOf ctrls(0) Is ComboBox Then
										' Only VARCHAR and DATE columns are written from a
										' ComboBox, and other types leave the column untouched. A
										' date column gets DBNull unless the text parses.
										If fldType = mData.FLDTYPE_VARCHAR Then
											'text/varchar field
											dRow(fldName) = ctrls(0).Text
										ElseIf fldType = mData.FLDTYPE_DATE Then
											dRow(fldName) = DBNull.Value
											If ctrls(0).Text.Length > 0 Then
												If IsDate(ctrls(0).Text) Then dRow(fldName) = CDate(ctrls(0).Text)
											End If
										End If
									ElseIf TypeOf ctrls(0) Is CheckedListBox Then
										Dim lst As CheckedListBox = CType(ctrls(0), CheckedListBox)
										Dim txt As String = ""
										' The first pass picks the separator: ";" by default, or
										' "|" as soon as any checked item contains ";". With items
										' "x;y" and "z" the result is "x;y|z".
										Dim spr As String = ";"
										'detect if the user entered a semi-colon in any of the items (rare, but possible some text may have one)
										'if user uses a semicolon, we'll use a pipe character to separate the items (to match PG standard)
										With lst
											For itm = 0 To .CheckedItems.Count - 1
												txt = .CheckedItems(itm).ToString
												If txt.Contains(";") Then
													spr = "|"
													Exit For
												End If
											Next
										End With
										txt = ""
										With lst
											For itm = 0 To .CheckedItems.Count - 1
												' The join appends a separator after every item, so
												' checked "A","B" builds "A;B;", TrimEnd gives
												' "A;B", and the replace below gives "A; B". With
												' nothing checked the result is "".
												txt &= .CheckedItems(itm).ToString & spr
											Next
										End With
										'trim off last semicolon delimiter from the text string (here's the delimiter we can trim off)
										txt = txt.TrimEnd(CChar(spr))
										If spr = ";" Then
											'if delimiter is semicolon; replace all semis with semi and space (simpler for end user reporting)
											txt = txt.Replace(";", "; ")
										End If
										dRow(fldName) = txt
									ElseIf TypeOf ctrls(0) Is ListBox Then
										' Unlike the CheckedListBox branch, this joins all Items
										' in the list, not just selected ones, using the same
										' separator rule.
										Dim lst As ListBox = CType(ctrls(0), ListBox)
										Dim txt As String = ""
										Dim spr As String = ";"
										'detect if the user entered a semi-colon in any of the items (rare, but possible some text may have one)
										'if user uses a semicolon, we'll use a pipe character to separate the items (to match PG standard)
										With lst
											For itm = 0 To .Items.Count - 1
												txt = .Items(itm).ToString
												If txt.Contains(";") Then
													spr = "|"
													Exit For
												End If
											Next
										End With
										txt = ""
										With lst
											For itm = 0 To .Items.Count - 1
												txt &= .Items(itm).ToString & spr
											Next
										End With
										'trim off last semicolon delimiter from the text string (here's the delimiter we can trim off)
										txt = txt.TrimEnd(CChar(spr))
										If spr = ";" Then
											'if delimiter is semicolon; replace all semis with semi and space (simpler for end user reporting)
											txt = txt.Replace(";", "; ")
										End If
										dRow(fldName) = txt
									ElseIf TypeOf ctrls(0) Is ctrlLinks Then
										Dim lnk As ctrlLinks = CType(ctrls(0), ctrlLinks)
										' A ctrlLinks reached here stores ItemCount, while the INT
										' branch above stores ListCount.
										dRow(fldName) = lnk.ItemCount
									ElseIf TypeOf ctrls(0) Is ctrlAttach Then
										Dim lnk As ctrlAttach = CType(ctrls(0), ctrlAttach)
										dRow(fldName) = lnk.Value
									ElseIf TypeOf ctrls(0) Is WebBrowser Then
										Dim br As WebBrowser = CType(ctrls(0), WebBrowser)
										' A WebBrowser field stores the full HTML of DocumentText.
										dRow(fldName) = br.DocumentText
									End If
							End Select
						End If
					End If
					ctrls = Nothing
				Next
				' Runs after the main loop so every image binary is already in the row. For each
				' queued field, MarkerInfo goes to both the "<name>_M" control's text and column.
				' If there is no "_M" control, nothing is written. If the image control is
				' missing, an empty string is written.
				If imgAlso.Count > 0 Then
					For prt2 As Integer = 0 To imgAlso.Count - 1
						Dim val As String = ""
						Dim ctrlA As Control = fldCtrl.FindMyControl(imgAlso.Item(prt2).ToString)
						If Not ctrlA Is Nothing Then
							' CType assumes the control found under an "image-m" name is a
							' ctrlImage, and anything else throws and makes the method return
							' False.
							Dim pic2 As ctrlImage = CType(ctrlA, ctrlImage)
							val = pic2.MarkerInfo
						End If
						ctrlA = Nothing
						Dim ctrlA2 As Control = fldCtrl.FindMyControl(imgAlso.Item(prt2).ToString & "_M")
						If Not ctrlA2 Is Nothing Then
							ctrlA2.Text = val
							dRow(imgAlso.Item(prt2).ToString & "_M") = val
						End If
						ctrlA2 = Nothing
					Next
					imgAlso.Clear()
				End If
				
				' EndEdit is reached only when no exception occurred, so success is never True
				' while the row is still mid-edit.
				dRow.EndEdit()
				success = True
			End If
		Catch ex As Exception
			success = False
			WriteToLog(ex, True, "")
		Finally
			fldCtrl.ResumeLayout()
			s = Nothing
			t = Nothing
			f = Nothing
		End Try
		Return success
	End Function
	
	
	''' <summary>
	''' Add and Edit modes mean editing, and every other mode means viewing. isEditor False forces
	''' view mode regardless of pageMode. A non-empty entry in fldRequired marks the field required,
	''' and only fields whose fldVisible entry is "x" are adjusted.
	''' </summary>
	Friend Shared Sub SetPageMode(ByRef fldCtrl As ctrlFlds, pageMode As String, isEditor As Boolean, fldNames As String, fldTypes As String, fldFmts As String, fldCtrls As String, fldVisible As String, fldRequired As String, fldButtons As String, tableName As String, connString As String)
		Dim f() As String = fldNames.Split("|")
		Dim ft() As String = fldTypes.Split("|")
		Dim ff() As String = fldFmts.Split("|")
		Dim fc() As String = fldCtrls.Split("|")
		Dim fv() As String = fldVisible.Split("|")
		Dim rq() As String = fldRequired.Split("|")
		Dim fb() As String = fldButtons.Split("|")
		
		Dim colorFields As Boolean = PrefShowFieldColors
		Dim firstField As String = ""
		Dim isEditMode As Boolean = False
		Dim isViewMode As Boolean = False
		Dim itm As Integer = 0
		Try
			' Hiding Panel1 keeps partial state changes from showing, and Finally makes it visible
			' again even after an error.
			fldCtrl.Panel1.Visible = False
			
			fldCtrl.PageModeCurrent = pageMode
			' After this block isViewMode is always the opposite of isEditMode.
			Select Case pageMode
				Case PGModeAdd, PGModeEdit
					isEditMode = True
				Case Else
					isEditMode = False
					isViewMode = True
			End Select
			If Not isEditor Then
				isEditMode = False
				isViewMode = True
			End If
			' Only direct children of Panel1 are scanned here, and controls nested deeper are
			' handled by name in the field loop.
			For Each ctrl As Control In fldCtrl.Panel1.Controls
				If ctrl.Name.StartsWith("btn") Then
					' Password-check, colour and help buttons stay enabled in every mode.
					If ctrl.Name.StartsWith("btnPwdC") Or ctrl.Name.StartsWith("btnColor") Or ctrl.Name.StartsWith("btnHelp") Then
						ctrl.Enabled = True
					ElseIf ctrl.Name = "btnOpts" Then
						ctrl.Enabled = True
						Dim cms As Control = fldCtrl.mnuOpts
						If Not cms Is Nothing Then
							Dim menu As ContextMenuStrip = CType(cms, ContextMenuStrip)
							If Not menu Is Nothing Then
								If menu.Items.Count > 0 Then
									For itm = 0 To menu.Items.Count - 1
										If TypeOf menu.Items(itm) Is ToolStripMenuItem Then
											' Tag codes work as follows: "+" means view mode only,
											' "/" means edit mode only, "//" means always, and
											' anything else, including no Tag, means edit mode
											' only. A Nothing Tag compares as an empty string, so
											' it falls to Case Else.
											Select Case True
												Case menu.Items(itm).Tag = "+"
													menu.Items(itm).Enabled = isViewMode
												Case menu.Items(itm).Tag = "/"
													menu.Items(itm).Enabled = Not isViewMode
												Case menu.Items(itm).Tag = "//"
													menu.Items(itm).Enabled = True
												Case Else
													menu.Items(itm).Enabled = isEditMode
											End Select
										End If
									Next
								End If
							End If
						End If
					Else
						' Buttons without a Tag keep their current Enabled state. For buttons, "/"
						' follows isEditor rather than the mode, so an editor also sees them
						' enabled while viewing.
						If Not ctrl.Tag Is Nothing Then
							Select Case True
								Case ctrl.Tag = "+"
									ctrl.Enabled = isViewMode
								Case ctrl.Tag = "/"
									ctrl.Enabled = isEditor
								Case ctrl.Tag = "//"
									ctrl.Enabled = True
								Case ctrl.Tag = "cbo"
									ctrl.Enabled = isEditMode
								Case Else
									ctrl.Enabled = isEditMode
							End Select
						End If
					End If
				Else
					' The toolstrip uses the same Tag codes as the options menu, but only
					' ToolStripButton items are changed.
					If ctrl.Name = "tsOptions" Then
						ctrl.Enabled = True
						Dim cms As Control = fldCtrl.tsOptions
						If Not cms Is Nothing Then
							Dim menu As ToolStrip = CType(cms, ToolStrip)
							If Not menu Is Nothing Then
								If menu.Items.Count > 0 Then
									For itm = 0 To menu.Items.Count - 1
										If TypeOf menu.Items(itm) Is ToolStripButton Then
											Select Case True
												Case menu.Items(itm).Tag = "+"
													menu.Items(itm).Enabled = isViewMode
												Case menu.Items(itm).Tag = "/"
													menu.Items(itm).Enabled = Not isViewMode
												Case menu.Items(itm).Tag = "//"
													menu.Items(itm).Enabled = True
												Case Else
													menu.Items(itm).Enabled = isEditMode
											End Select
										End If
									Next
								End If
							End If
						End If
					End If
				End If
			Next
			For itm = 0 To f.GetUpperBound(0)
				Dim fldName As String = f(itm)
				If fv(itm) = "x" Then
					' Once in edit mode, colorFields is True for the rest of the loop, so required
					' and custom colours always show while editing, whatever PrefShowFieldColors
					' holds.
					If isEditMode Then
						'if editing, all fields are forced on
						colorFields = True
					End If
					
					Dim ctrl As Control = fldCtrl.FindMyControl(fldName)
					If Not ctrl Is Nothing Then
						If fc(itm) = "chktxt" Then
							ctrl.Enabled = isEditMode
							Dim fnt As Font = New Font(ctrl.Font.Name, ctrl.Font.Size, FontStyle.Regular)
							If isEditMode Then
								' In edit mode only, a "chktxt" field listed in _coloredFields is
								' drawn bold. Otherwise its font is reset to regular.
								If fldCtrl._coloredFields.Contains(ctrl.Name) Then
									fnt = New Font(ctrl.Font.Name, ctrl.Font.Size, FontStyle.Bold)
								End If
							End If
							ctrl.Font = fnt
						ElseIf TypeOf ctrl Is ctrlImage Then
							Dim pic As ctrlImage = CType(ctrl, ctrlImage)
							' ctrlImage receives the raw pageMode string rather than the derived
							' edit or view flag.
							pic.PageMode = pageMode
						ElseIf fc(itm).StartsWith("chklst") Then
							Dim lst As CheckedListBox = CType(ctrl, CheckedListBox)
							lst.Enabled = isEditMode
							lst.CheckOnClick = isEditMode
							If isEditMode Then
								lst.BackColor = Color.White
							Else
								lst.BackColor = Color.WhiteSmoke
							End If
							' The colour order is fixed: a white or WhiteSmoke base by mode, then
							' the required colour, which wins over the custom-field colour.
							If isEditMode Or colorFields Then
								If rq(itm).Length > 0 Then
									lst.BackColor = fldCtrl._requiredBackColor
								ElseIf fldCtrl._coloredFields.Contains(lst.Name) Then
									lst.BackColor = fldCtrl._colorCustomFields
								End If
							End If
						ElseIf fc(itm) = "lst" Then
							If isEditMode Then
								ctrl.BackColor = Color.White
							Else
								ctrl.BackColor = Color.WhiteSmoke
							End If
							If isEditMode Or colorFields Then
								If rq(itm).Length > 0 Then
									ctrl.BackColor = fldCtrl._requiredBackColor
								ElseIf fldCtrl._coloredFields.Contains(ctrl.Name) Then
									ctrl.BackColor = fldCtrl._colorCustomFields
								End If
							End If
						ElseIf fc(itm) = "lst-disp" Then
							' "lst-disp" lists stay enabled in every mode so their content can
							' still be used, and only the background reflects the mode.
							ctrl.Enabled = True
							If isEditMode Then
								ctrl.BackColor = Color.White
							Else
								ctrl.BackColor = Color.WhiteSmoke
							End If
							If isEditMode Or colorFields Then
								If rq(itm).Length > 0 Then
									ctrl.BackColor = fldCtrl._requiredBackColor
								ElseIf fldCtrl._coloredFields.Contains(ctrl.Name) Then
									ctrl.BackColor = fldCtrl._colorCustomFields
								End If
							End If
						ElseIf fc(itm) = "att" Or fc(itm).StartsWith("att-") Then
							Dim att As ctrlAttach = CType(ctrl, ctrlAttach)
							att.SetPageMode(isEditMode)
							If isViewMode Then
								att.lst.BackColor = Color.WhiteSmoke
							Else
								att.lst.BackColor = Color.White
							End If
							If isEditMode Or colorFields Then
								If rq(itm).Length > 0 Then
									att.lst.BackColor = fldCtrl._requiredBackColor
								ElseIf fldCtrl._coloredFields.Contains(att.Name) Then
									att.lst.BackColor = fldCtrl._colorCustomFields
								End If
							End If
						ElseIf fc(itm) = "lst-link" Or fc(itm) = "lst-link-lg" Then
							Dim lnk As ctrlLinks = CType(ctrl, ctrlLinks)
							' ctrlAttach gets only the edit flag, while ctrlLinks gets the view
							' flag plus isEditor.
							lnk.SetPageMode(isViewMode, isEditor)
							If isViewMode Then
								lnk.lst.BackColor = Color.WhiteSmoke
							Else
								lnk.lst.BackColor = Color.White
							End If
							If isEditMode Or colorFields Then
								If rq(itm).Length > 0 Then
									lnk.lst.BackColor = fldCtrl._requiredBackColor
								ElseIf fldCtrl._coloredFields.Contains(lnk.Name) Then
									lnk.lst.BackColor = fldCtrl._colorCustomFields
								End If
							End If
						ElseIf fc(itm) = "chktxt-ro" Then
							ctrl.Enabled = False
						End If
					End If
					
					If ff(itm).Length > 0 Then
						Select Case ff(itm)
							Case "url", "email"
								Dim txt As TextBox = CType(ctrl, TextBox)
								If isEditMode Then
									txt.Cursor = Cursors.Hand
								Else
									txt.Cursor = Cursors.Default
								End If
							' Masking is off only in Add mode, so a new password is visible while
							' typing, and existing values show as "*".
							Case "pwd"
								Dim txt As TextBox = CType(ctrl, TextBox)
								If pageMode = PGModeAdd Then
									txt.PasswordChar = ControlChars.NullChar
								Else
									txt.PasswordChar = "*"c
								End If
						End Select
					End If
					
					Dim btnName As String = ""
					' Only the first matching suffix chooses a companion button, checked in the
					' order -cmt, -browse, -refresh, -btn, and that button is enabled only in edit
					' mode.
					If fc(itm).Contains("-cmt") Then
						btnName = "btnComment" & fldName
					ElseIf fc(itm).Contains("-browse") Then
						btnName = "btnBrowse" & fldName
					ElseIf fc(itm).Contains("-refresh") Then
						btnName = "btnRefresh" & fldName
					ElseIf fc(itm).Contains("-btn") Then
						'if control type is "button", the button Name is contained in the Caption formatting (URL/FC field)
						btnName = "btnCustom" & fldName
					End If
					If btnName.Length > 0 Then fldCtrl.EnableButton("", isEditMode, btnName)
					
					' forceview starts as the edit flag. For a field with a button list,
					' btnCustom<name>_0 through _5 (six buttons) follow it, and "lst-disp" forces
					' them on in every mode.
					Dim forceview As Boolean = isEditMode
					If fb(itm).Length > 0 Then
						If fc(itm) = "lst-disp" Then
							forceview = True
						End If
						For b As Integer = 0 To 5
							btnName = "btnCustom" & fldName & "_" & b.ToString
							fldCtrl.EnableButton("", forceview, btnName)
						Next
					End If
					
					If TypeOf ctrl Is ComboBox Then
						ctrl.BackColor = Color.White
						ctrl.Enabled = isEditMode
						Dim fontN As Font = New Font(ctrl.Font.Name, ctrl.Font.Size, FontStyle.Regular)
						If isEditMode Or colorFields Then
							If rq(itm).Length > 0 Then
								ctrl.BackColor = fldCtrl._requiredBackColor
							ElseIf fldCtrl._coloredFields.Contains(ctrl.Name) Then
								ctrl.BackColor = fldCtrl._colorCustomFields
								fontN = New Font(ctrl.Font.Name, ctrl.Font.Size, FontStyle.Bold)
							End If
						End If
						ctrl.Font = fontN
						' The first empty ComboBox or TextBox met in edit mode is remembered, when
						' _selectFirstField is set, and focused after the loop.
						If isEditMode And _selectFirstField And firstField.Length = 0 Then
							If ctrl.Text.Length = 0 Then
								firstField = fldName
							End If
						End If
					ElseIf fc(itm).ToLower = "web" Or fc(itm).ToLower.StartsWith("web") Then
						If Not isEditMode Then
							' In view mode, web fields enable their btnCustom buttons _2 to _5,
							' named from the control's Name rather than fldName.
							For b As Integer = 2 To 5
								Dim webBtnName As String = "btnCustom" & ctrl.Name & "_" & b.ToString
								fldCtrl.EnableButton("", True, webBtnName)
							Next
						End If
					End If
					
					' Any control kind containing "-ro", including "chktxt-ro", keeps the rich
					' text and TextBox below read-only even in edit mode, and this also covers
					' "lst-disp".
					If fc(itm).Contains("-ro") Then
						forceview = False
					End If
					If TypeOf ctrl Is ctrlRichText Then
						Dim rt As ctrlRichText = CType(ctrl, ctrlRichText)
						rt.IsEnabled = forceview
						If forceview Or colorFields Then
							If rq(itm).Length > 0 Then
								ctrl.BackColor = fldCtrl._requiredBackColor
							ElseIf fldCtrl._coloredFields.Contains(ctrl.Name) Then
								ctrl.BackColor = fldCtrl._colorCustomFields
							End If
						End If
					End If
					If TypeOf ctrl Is TextBox Then
						Dim txt As TextBox = CType(ctrl, TextBox)
						' Editable text gets a 3D border, a white background and ReadOnly False.
						' Otherwise it gets WhiteSmoke, a single border and ReadOnly True, and
						' required or custom colours are then laid over either state.
						If forceview Then
							txt.BorderStyle = BorderStyle.Fixed3D
							ctrl.BackColor = Color.White
							txt.ReadOnly = False
						Else
							ctrl.BackColor = Color.WhiteSmoke
							txt.BorderStyle = BorderStyle.FixedSingle
							txt.ReadOnly = True
						End If
						If forceview Or colorFields Then
							If rq(itm).Length > 0 Then
								ctrl.BackColor = fldCtrl._requiredBackColor
							ElseIf fldCtrl._coloredFields.Contains(ctrl.Name) Then
								ctrl.BackColor = fldCtrl._colorCustomFields
							End If
						End If
						If forceview And _selectFirstField And firstField.Length = 0 Then
							If txt.Text.Length = 0 Then
								firstField = fldName
							End If
						End If
					End If
				End If
			Next
			' Focus moves only when an empty editable field was found.
			If firstField.Length > 0 Then fldCtrl.SelectFirstControl(firstField)
			
		Catch ex As Exception
			' An exception stops the loop, so fields after the failing one keep their previous
			' state, and it is logged rather than rethrown.
			WriteToLog(ex, True, "")
		Finally
			fldCtrl.Panel1.Visible = True
			f = Nothing
			ft = Nothing
			ff = Nothing
			fc = Nothing
			fv = Nothing
			rq = Nothing
			fb = Nothing
		End Try
	End Sub
End Class
