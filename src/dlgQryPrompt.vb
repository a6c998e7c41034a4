''' <summary>
''' Turns a query string with @-placeholders into a runnable one by showing a modal dialog of
''' generated prompts and writing the answers back into the text. PromptUserWithQuery splits the
''' query on spaces into _qAry. For each placeholder it adds a numbered label and a combo box, text
''' box or checked list to Panel1, filled by ReadDataList from the database or from a copied lookup
''' table. On OK, CollectData walks the same tokens again, reads control n for the n-th prompting
''' placeholder, validates it, replaces the token and rejoins _thisQuery. Both walks must count
''' controls the same way. Answers persist through gPrefs under a table key and a cleaned label key.
''' </summary>
Friend Class dlgQryPrompt
    Inherits baseDlg

#Region "Properties: Query Strings"

    Private _thisQuery As String = ""
    ''' <summary>
    ''' Table tried by ReadDataList when the first read returns Nothing, or returns no columns while
    ''' this name is set. The query is rerun with the table name swapped for this one.
    ''' </summary>
    Private _childTableName As String = ""
    ''' <summary>
    ''' Space-separated tokens of _thisQuery. Placeholders are read by position: the field name is
    ''' expected two tokens back and the operator one token back (three and two with NOT LIKE).
    ''' </summary>
    Private _qAry() As String = Nothing
    ''' <summary>
    ''' Connection string passed to gData.ReadDataTable. It is also checked for ".xls" to decide
    ''' whether gMSExcel validates table and field names.
    ''' </summary>
    Private _curConn As String = ""
    ''' <summary>
    ''' Database type from the caller, or inferred from the connection text when blank: ".txt" gives
    ''' Text and ".xls" gives Excel, which also catches ".xlsx".
    ''' </summary>
    Private _dbType As String = ""
    Private _userKeyID As String = ""
    ''' <summary>
    ''' Set when AddCheckedListbox creates a checked list for the current prompt set.
    ''' </summary>
    Private _hasCheckBox As Boolean = False
    ''' <summary>
    ''' Vertical layout cursor inside Panel1. Each Add method places its label and control at this
    ''' Top and then moves it below them; the dialog height is derived from it.
    ''' </summary>
    Private _nextCtrlTop As Integer = 0
    ''' <summary>
    ''' Private copy of the caller's lookup table. While set, value lists come from it through
    ''' ReadDataFromLkupTable instead of the database. It is cleared in PromptUserWithQuery's
    ''' Finally, so it lasts for one call.
    ''' </summary>
    Private _lkupTbl As DataTable = Nothing
    ''' <summary>
    ''' True only when a non-empty lookup table was supplied for the current call; ReadDataList
    ''' tests it together with _lkupTbl.
    ''' </summary>
    Private _hasLkupTbl As Boolean = False
    Private _periodEndDateRestrict As Boolean = False
    ''' <summary>
    ''' Readable summary of the answers, such as "Status = Open, Amount &gt;= 5", rebuilt from
    ''' scratch by each CollectData run.
    ''' </summary>
    Private _userSelections As String = ""
    ''' <summary>
    ''' Exposes the summary built by CollectData. The successful dialog path also copies it to
    ''' gBase.LastQueryPromptSelections.
    ''' </summary>
    Friend Property UserSelections() As String
        Get
            Return _userSelections
        End Get
        Set(value As String)
            _userSelections = value
        End Set
    End Property
#End Region

#Region "Main Method"
    ''' <summary>
    ''' Installs a copy of lkupTbl before prompting, so combo and list choices come from it rather
    ''' than the database. An empty or Nothing table leaves _hasLkupTbl False, and the database is
    ''' queried instead. The table must be in place before PromptUserWithQuery runs, because that
    ''' method's Finally clears it.
    ''' </summary>
    Friend Function PromptUserWithQueryWithLookupTable(ByRef theQuery As String,
                                         ByRef lkupTbl As DataTable,
                                         ByVal currentConnection As String,
                                         ByVal databaseType As String,
                                         ByVal userKeyID As String,
                               Optional ByVal curKeyID As String = "",
                               Optional ByVal captionTitle As String = "",
                               Optional ByVal childTableName As String = "") As Boolean
        Dim blnCalledOK As Boolean = False
        Try
            ' Reset first so a flag left by a previous call cannot carry over.
            _hasLkupTbl = False
            If lkupTbl IsNot Nothing Then
                If lkupTbl.Rows.Count > 0 Then
                    ' DataTable.Copy duplicates schema and rows, so the later Compute and
                    ' DefaultView calls act on the dialog's own copy.
                    _lkupTbl = lkupTbl.Copy
                    _hasLkupTbl = True
                End If
            End If
            ' theQuery is ByRef through both calls, so the rewritten text, or "CANCELLED", reaches
            ' the caller.
            blnCalledOK = Me.PromptUserWithQuery(theQuery, currentConnection, databaseType, userKeyID, curKeyID, captionTitle, childTableName)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return blnCalledOK
    End Function

    Friend Function PromptUserWithQuery(ByRef theQuery As String,
                                        ByVal currentConnection As String,
                                        ByVal databaseType As String,
                                        ByVal userKeyID As String,
                               Optional ByVal curKeyID As String = "",
                               Optional ByVal captionTitle As String = "",
                               Optional ByVal childTableName As String = "") As Boolean
        ' _retValue starts False so that any path which does not reach a success assignment
        ' returns False.
        _retValue = False
        Dim numCtrlIndex As Integer = 0
        Dim thisFld As String = ""
        Dim thisTbl As String = ""
        Dim thisUserField As String = ""
        Dim thisUserTable As String = ""
        Dim parentTable As String = ""
        Dim thisFld1 As String = ""
        Dim thisFld2 As String = ""
        Dim blnPeriodEndDate As Boolean = False
        Dim blnSortItems As Boolean = False
        Dim numQItem As Integer = 0

        _curConn = currentConnection
        _dbType = databaseType
        _userKeyID = userKeyID
        _isClosing = False
        _childTableName = childTableName
        ' Reset here and then set again by ClearAllControls below, which places the cursor under
        ' TextBox1.
        _nextCtrlTop = 0
        _periodEndDateRestrict = False

        Try
            ' A type is inferred only when the caller passed none. The checks are substring tests,
            ' so any connection text that mentions .txt or .xls qualifies.
            If _dbType.Length = 0 Then
                If _curConn.ToLower.Contains(".txt") Then
                    _dbType = "Text"
                ElseIf _curConn.ToLower.Contains(".xls") Then
                    _dbType = "Excel"
                End If
            End If
            _myName = "QryPrompt."
            ' Removes the dynamic controls of a previous call so that names like ComboBox2 are
            ' free again. The four designer controls stay and are reused for index 1.
            Call ClearAllControls()
            If captionTitle.Length > 0 Then Me.Text = captionTitle

            ' Must run before the @USER replacement, which would otherwise also hit the start of
            ' "@USERKEYID". Doubling single quotes keeps the key a single SQL string literal; a
            ' key ab'c becomes 'ab''c'.
            If theQuery.Contains("@USERKEYID") Then theQuery = theQuery.Replace("@USERKEYID", "'" & Replace(_userKeyID, "'", "''") & "'")
            ' The test needs a space after @USER, so a query that ends in @USER is left alone. The
            ' replace then swaps every "@USER" occurrence.
            If theQuery.Contains("@USER ") Then
                Dim strUser As String = gBase.UserValueByKeyOrName(_userKeyID, "", False, True, False, False, False, False, False)
                theQuery = theQuery.Replace("@USER", "'" & Replace(strUser, "'", "''") & "'")
            End If
            If theQuery.Contains("@ASKUSER") Then
                ' @ASKUSER is replaced by whatever the user types, with a sample condition shown
                ' as the default. Cancelling the input box gives an empty string.
                Dim strQry As String = InputBox("Enter a custom query:", "Ask User", "AND/OR fieldName = 'value'")
                theQuery = theQuery.Replace("@ASKUSER", strQry)
            End If
            ' Two passes collapse runs of up to four spaces to one: four become two, then one.
            ' Longer runs can leave a double space, which Split turns into an empty token that
            ' matches no case below.
            _thisQuery = theQuery.Replace("  ", " ")
            _thisQuery = _thisQuery.Replace("  ", " ")
            ' Splitting is on single spaces only, so tabs or line breaks do not separate words.
            ' Placeholders must be separated from their field and operator by spaces.
            _qAry = _thisQuery.Split(" "c)

            ' Substring tests on the original text decide whether any prompting is needed.
            ' "@MONTH" also matches @MONTHYEAR, "@NEXT" matches the @NEXTnDAYS tokens, "@TEXT"
            ' matches the -OR variants, and "@DATE" covers @DATETEXT.
            If theQuery.Contains("@TEXT") Or
                    theQuery.Contains("@NUMBER") Or
                    theQuery.Contains("@DATE") Or
                               theQuery.Contains("@MONTHYEAR") Or
                               theQuery.Contains("@NEXT") Or
                               theQuery.Contains("@MONTH") Or
                               theQuery.Contains("@YEAR") Or
                               theQuery.Contains("@TODAY") Or
                               theQuery.Contains("@YESTERDAY") Or
                               theQuery.Contains("@1YEARAGO") Or
                               theQuery.Contains("@2YEARSAGO") Or
                               theQuery.Contains("@WEEK-SUNDAY") Or
                               theQuery.Contains("@WEEK-MONDAY") Then

                ' numCtrlIndex counts prompts in token order. It names the controls (Label3,
                ' ComboBox3, ...) that CollectData later finds with its own matching counter.
                Dim numQ As Integer = _qAry.GetUpperBound(0)
                numQItem = 0
                For numQItem = 0 To numQ
                    ' Trailing semicolons are removed and the token is upper-cased, so '@text'
                    ' matches too. The checks on neighbouring operator tokens below compare
                    ' exactly.
                    Dim thisWord As String = _qAry(numQItem).Trim
                    thisWord = thisWord.Replace(";", "")
                    Dim thisWordUpper As String = thisWord.ToUpper
                    Select Case thisWordUpper
                        ' Only the last FROM in the query sets the table: at an earlier FROM, the
                        ' backward scan meets the later one first and exits without assigning. For
                        ' "SELECT * FROM Orders WHERE Status = '@TEXT'" the result is thisTbl =
                        ' "Orders", with any brackets stripped.
                        Case "FROM"
                            If thisTbl.Length = 0 Then
                                Dim q As Integer = 0
                                Dim numEnd As Integer = _qAry.GetUpperBound(0)
                                q = numEnd
                                Do While q >= 0
                                    Dim strWord As String = _qAry(q).TrimEnd.ToUpper
                                    If strWord = "FROM" Then
                                        If q = numQItem Then
                                            ' A FROM as the final token would index past the array
                                            ' and end the method through its Catch.
                                            thisTbl = _qAry(numQItem + 1).Trim
                                            thisTbl = thisTbl.TrimStart("["c)
                                            thisTbl = thisTbl.TrimEnd("]"c)
                                        End If
                                        Exit Do
                                    End If
                                    q -= 1
                                Loop
                            End If

                        ' Single-value prompts. With "Status = '@TEXT'" the field is the token two
                        ' back and the label becomes "Status =", shown as a combo of existing
                        ' values. With "Name LIKE '%@TEXT%'" the label is "Name CONTAINS" and a
                        ' free text box is used. "NOT LIKE" moves the field to three tokens back
                        ' and gives "DOES NOT CONTAIN".
                        Case "'@TEXT'", "@TEXT", "'%@TEXT%'", "%@TEXT%", "'@DATE'", "@DATE", "'@DATETEXT'", "@DATETEXT", "'%@DATETEXT%'", "%@DATETEXT%"
                            ' If no FROM has been seen yet, a lookup table's TableName serves as
                            ' the default table.
                            If thisTbl.Length = 0 Then
                                If _lkupTbl IsNot Nothing Then thisTbl = _lkupTbl.TableName
                            End If
                            numCtrlIndex += 1
                            ' The LIKE test is case-sensitive, so a lower-case like takes the
                            ' non-LIKE path and reads the field from two tokens back.
                            If _qAry(numQItem - 1).Trim = "LIKE" Then
                                If _qAry(numQItem - 2).Trim = "NOT" Then
                                    thisUserField = _qAry(numQItem - 3).Trim
                                Else
                                    thisUserField = _qAry(numQItem - 2).Trim
                                End If
                            Else
                                thisUserField = _qAry(numQItem - 2).Trim
                            End If
                            ' "Orders.Status" splits into table "Orders" and field "Status"; an
                            ' unqualified field takes the FROM table. The label keeps the
                            ' qualified text so that the Add methods can split it again for
                            ' preference keys.
                            If thisUserField.Contains(".") Then
                                thisUserTable = thisUserField.Substring(0, thisUserField.IndexOf("."))
                                thisFld = thisUserField.Replace(thisUserTable & ".", "")
                                thisUserTable = thisUserTable.TrimStart("["c)
                                thisUserTable = thisUserTable.TrimEnd("]"c)
                            Else
                                thisFld = thisUserField
                                thisUserTable = thisTbl
                            End If
                            ' Underscores become spaces for display only; thisFld keeps the real
                            ' column name for the data query.
                            thisUserField = thisUserField.Replace("_", " ")
                            If _qAry(numQItem - 1).Trim = "LIKE" Then
                                If _qAry(numQItem - 2).Trim = "NOT" Then
                                    thisUserField = thisUserField & " DOES NOT CONTAIN"
                                Else
                                    thisUserField = thisUserField & " CONTAINS"
                                End If
                            Else
                                thisUserField = thisUserField & " " & _qAry(numQItem - 1).Trim
                            End If
                            If _qAry(numQItem - 1).Trim = "LIKE" Then
                                Call AddTextBox(thisUserField, numCtrlIndex)
                            Else
                                ' curKeyID and thisTbl let ReadDataList limit choices to rows
                                ' related to the current record when the field's table differs
                                ' from the FROM table.
                                Call AddComboBox(thisUserField, numCtrlIndex, thisFld, thisUserTable, curKeyID, thisTbl)
                            End If

                        ' Multi-select prompts: a checked list whose ticked items CollectData
                        ' joins with OR. The field and label are derived as for @TEXT. If no
                        ' values are found, AddCheckedListbox falls back to a text box under the
                        ' same index.
                        Case "'@TEXT-OR'", "@TEXT-OR", "'%@TEXT-OR%'", "'@DATETEXT-OR'", "@DATETEXT-OR", "'%@DATETEXT-OR%'"
                            numCtrlIndex += 1
                            If _qAry(numQItem - 1).Trim = "LIKE" Then
                                If _qAry(numQItem - 2).Trim = "NOT" Then
                                    thisUserField = _qAry(numQItem - 3).Trim
                                Else
                                    thisUserField = _qAry(numQItem - 2).Trim
                                End If
                            Else
                                thisUserField = _qAry(numQItem - 2).Trim
                            End If
                            If thisUserField.Contains(".") Then
                                thisUserTable = thisUserField.Substring(0, thisUserField.IndexOf("."))
                                thisFld = thisUserField.Replace(thisUserTable & ".", "")
                                thisUserTable = thisUserTable.TrimStart("["c)
                                thisUserTable = thisUserTable.TrimEnd("]"c)
                            Else
                                thisFld = thisUserField
                                thisUserTable = thisTbl
                            End If
                            thisUserField = thisUserField.Replace("_", " ")
                            If _qAry(numQItem - 1).Trim = "LIKE" Then
                                If _qAry(numQItem - 2).Trim = "NOT" Then
                                    thisUserField = thisUserField & " DOES NOT CONTAIN"
                                Else
                                    thisUserField = thisUserField & " CONTAINS"
                                End If
                            Else
                                thisUserField = thisUserField & " " & _qAry(numQItem - 1).Trim
                            End If
                            Call AddCheckedListbox(thisUserField, numCtrlIndex, thisFld, thisUserTable, curKeyID, thisTbl)

                        ' Fixed-date tokens need no control. blnSortItems marks that CollectData
                        ' must still run even when nothing is shown.
                        Case "@TODAY", "'@TODAY'", "#@TODAY#",
                                        "@YESTERDAY", "'@YESTERDAY'", "#@YESTERDAY#",
                                        "@1YEARAGO", "@2YEARSAGO", "'@1YEARAGO'", "'@2YEARSAGO'", "#@1YEARAGO#", "#@2YEARSAGO#"
                            blnPeriodEndDate = False
                            blnSortItems = True

                        ' Rolling-range tokens also need no control; they only flag that
                        ' CollectData must run.
                        Case "@NEXT7DAYS", "'@NEXT7DAYS'", "@NEXT14DAYS", "'@NEXT14DAYS'",
                                         "@NEXT30DAYS", "'@NEXT30DAYS'"
                            blnSortItems = True

                        ' Adds two controls, month then year, so numCtrlIndex advances twice here
                        ' and CollectData reads ComboBox n and n+1 for this one token. The month
                        ' combo gets no field or table, so its only items are the twelve month
                        ' names.
                        Case "'@MONTHYEAR'", "@MONTHYEAR"
                            numCtrlIndex += 1
                            thisUserField = _qAry(numQItem - 2).Trim
                            If thisUserField.Contains(".") Then
                                thisUserTable = thisUserField.Substring(0, thisUserField.IndexOf("."))
                                thisFld = thisUserField.Replace(thisUserTable & ".", "")
                                thisUserTable = thisUserTable.TrimStart("["c)
                                thisUserTable = thisUserTable.TrimEnd("]"c)
                            Else
                                thisFld = thisUserField
                                thisUserTable = thisTbl
                            End If
                            thisUserField = thisUserField.Replace("_", " ")
                            thisUserField = thisUserField & " " & _qAry(numQItem - 1).Trim
                            Dim thisSelectList As ArrayList = GetCalendarList()
                            ' Label example: field Orders.OrderDate with "=" gives "Select Month
                            ' for Orders.OrderDate =". AddComboBox takes everything before the
                            ' first dot as the preference table, which becomes
                            ' "Select_Month_for_Orders" after cleaning.
                            Call AddComboBox("Select Month for " & thisUserField, numCtrlIndex, "", "", "", "", thisSelectList)
                            Dim cboSelect As ComboBox = CType(Panel1.Controls("ComboBox" & numCtrlIndex.ToString), ComboBox)
                            ' Preselects the current month's name, formatted the same way as
                            ' GetCalendarList's entries. This overrides any remembered choice.
                            cboSelect.Text = Format(DateSerial(1900, Date.Today.Month, 1), "MMMM")

                            numCtrlIndex += 1
                            thisUserField = _qAry(numQItem - 2).Trim
                            If thisUserField.Contains(".") Then
                                thisUserTable = thisUserField.Substring(0, thisUserField.IndexOf("."))
                                thisFld = thisUserField.Replace(thisUserTable & ".", "")
                                thisUserTable = thisUserTable.TrimStart("["c)
                                thisUserTable = thisUserTable.TrimEnd("]"c)
                            Else
                                thisFld = thisUserField
                                thisUserTable = thisTbl
                            End If
                            thisUserField = thisUserField.Replace("_", " ")
                            thisUserField = thisUserField & " " & _qAry(numQItem - 1).Trim
                            Dim thisSelectList2 As New ArrayList
                            Dim q As Integer = 0
                            Dim numHigh As Integer = Date.Today.Year + 5
                            For q = 1990 To numHigh
                                thisSelectList2.Add(q.ToString)
                            Next
                            thisSelectList2.Clear()
                            numHigh = Date.Today.Year + 5
                            ' Years run from five years after the current one down to 1990, newest
                            ' first. Because the list is supplied, the combo keeps this order
                            ' unsorted.
                            For q = numHigh To 1990 Step -1
                                thisSelectList2.Add(q.ToString)
                            Next
                            Call AddComboBox("Select Year for " & thisUserField, numCtrlIndex, thisFld, thisUserTable, curKeyID, thisTbl, thisSelectList2)
                            cboSelect = CType(Panel1.Controls("ComboBox" & numCtrlIndex.ToString), ComboBox)
                            ' Defaults the year combo to the current year, overriding any
                            ' remembered choice.
                            cboSelect.Text = Date.Today.Year.ToString

                        ' Single month combo. CollectData always takes the resulting range in the
                        ' current year.
                        Case "'@MONTH'", "@MONTH"
                            numCtrlIndex += 1
                            thisUserField = _qAry(numQItem - 2).Trim
                            If thisUserField.Contains(".") Then
                                thisUserTable = thisUserField.Substring(0, thisUserField.IndexOf("."))
                                thisFld = thisUserField.Replace(thisUserTable & ".", "")
                                thisUserTable = thisUserTable.TrimStart("["c)
                                thisUserTable = thisUserTable.TrimEnd("]"c)
                            Else
                                thisFld = thisUserField
                                thisUserTable = thisTbl
                            End If
                            Dim thisSelectList As ArrayList = GetCalendarList()
                            Call AddComboBox("Select Month for " & thisUserField, numCtrlIndex, thisFld, thisUserTable, curKeyID, thisTbl, thisSelectList)
                            Dim cboSelect As ComboBox = CType(Panel1.Controls("ComboBox" & numCtrlIndex.ToString), ComboBox)
                            cboSelect.Text = Format(DateSerial(1900, Date.Today.Month, 1), "MMMM")

                        ' Single year combo with the same descending list as @MONTHYEAR.
                        ' CollectData turns the choice into a range from 1 January to 31 December.
                        Case "@YEAR", "'@YEAR'"
                            numCtrlIndex += 1
                            thisUserField = _qAry(numQItem - 2).Trim
                            If thisUserField.Contains(".") Then
                                thisUserTable = thisUserField.Substring(0, thisUserField.IndexOf("."))
                                thisFld = thisUserField.Replace(thisUserTable & ".", "")
                                thisUserTable = thisUserTable.TrimStart("["c)
                                thisUserTable = thisUserTable.TrimEnd("]"c)
                            Else
                                thisFld = thisUserField
                                thisUserTable = thisTbl
                            End If
                            Dim thisSelectList As New ArrayList
                            Dim q As Integer = 0
                            Dim numHigh As Integer = Date.Today.Year + 5
                            For q = numHigh To 1990 Step -1
                                thisSelectList.Add(q.ToString)
                            Next
                            Call AddComboBox("Select Year for " & thisUserField, numCtrlIndex, thisFld, thisUserTable, curKeyID, thisTbl, thisSelectList)
                            Dim cboSelect As ComboBox = CType(Panel1.Controls("ComboBox" & numCtrlIndex.ToString), ComboBox)
                            cboSelect.Text = Date.Today.Year.ToString

                        ' Free-entry number or date box. Only the bare @NUMBER and the
                        ' hash-wrapped #@DATE# reach this case; a quoted '@DATE' goes to the combo
                        ' branch above.
                        Case "@NUMBER", "#@DATE#"
                            numCtrlIndex += 1
                            thisUserField = _qAry(numQItem - 2).Trim
                            If thisUserField.Contains(".") Then
                                thisUserTable = thisUserField.Substring(0, thisUserField.IndexOf("."))
                                thisFld = thisUserField.Replace(thisUserTable & ".", "")
                                thisUserTable = thisUserTable.TrimStart("["c)
                                thisUserTable = thisUserTable.TrimEnd("]"c)
                            Else
                                thisFld = thisUserField
                                thisUserTable = thisTbl
                            End If
                            ' Remembers the first two fields seen, so that a pair such as "Amount
                            ' >= @NUMBER AND Amount <= @NUMBER" can be recognised as a range.
                            If thisFld1.Length = 0 Then
                                thisFld1 = thisFld
                                thisFld2 = ""
                            Else
                                If thisFld2.Length = 0 Then
                                    thisFld2 = thisFld
                                End If
                            End If

                            thisUserField = thisUserField.Replace("_", " ")
                            ' Prefixes the table when it is missing so that AddTextBox can split
                            ' off a preference key. "Amount" under FROM Orders becomes
                            ' "Orders.Amount >=".
                            If Not thisUserField.Contains(".") Then
                                thisUserField = thisUserTable & "." & thisUserField
                            End If
                            thisUserField = thisUserField & " " & _qAry(numQItem - 1).Trim
                            blnPeriodEndDate = False
                            Call AddTextBox(thisUserField, numCtrlIndex, True)

                            ' For a range on one field (names compared case-insensitively), the
                            ' two boxes are prefilled with the column's MIN and MAX. The earlier
                            ' box is assumed to be index numCtrlIndex - 1, so the pair must be
                            ' consecutive prompts.
                            If thisFld1.Length > 0 And thisFld2.Length > 0 Then
                                If thisFld1.ToLower = thisFld2.ToLower Then
                                    Dim strMinVal As String = ""
                                    Dim strMaxVal As String = ""
                                    Dim blnGetDistinctValue As Boolean = False
                                    ' With otherCalc MIN, ReadDataList returns a one-item list.
                                    ' blnGetDistinctValue only receives its ByRef sort flag and is
                                    ' not used afterwards.
                                    Dim thisList As ArrayList = ReadDataList(blnGetDistinctValue, thisFld, thisUserTable, "", thisTbl, "MIN")
                                    If thisList IsNot Nothing Then
                                        If thisList.Count > 0 Then
                                            If thisWord.ToUpper = "@NUMBER" Then
                                                If IsNumeric(thisList(0).ToString) Then
                                                    strMinVal = thisList(0).ToString
                                                    ' Whole numbers are shown without decimals and
                                                    ' others with two: 12.5 becomes "12.50" and 300
                                                    ' becomes "300". For #@DATE# the value is shown in
                                                    ' short date format instead.
                                                    If CDbl(strMinVal) Mod 1 > 0 Then
                                                        strMinVal = FormatNumber(CDbl(strMinVal), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                                                    Else
                                                        strMinVal = FormatNumber(CLng(strMinVal), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                                                    End If
                                                End If
                                            Else
                                                If IsDate(thisList(0).ToString) Then
                                                    strMinVal = CDate(thisList(0)).ToShortDateString
                                                End If
                                            End If
                                        End If
                                    End If
                                    If thisList IsNot Nothing Then thisList.Clear()

                                    ' Same read and formatting for the upper bound, using MAX.
                                    thisList = ReadDataList(blnGetDistinctValue, thisFld, thisUserTable, "", thisTbl, "MAX")
                                    If thisList IsNot Nothing Then
                                        If thisList.Count > 0 Then
                                            If thisWord.ToUpper = "@NUMBER" Then
                                                If IsNumeric(thisList(0).ToString) Then
                                                    strMaxVal = thisList(0).ToString
                                                    If CDbl(strMaxVal) Mod 1 > 0 Then
                                                        strMaxVal = FormatNumber(CDbl(strMaxVal), 2, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                                                    Else
                                                        strMaxVal = FormatNumber(CLng(strMaxVal), 0, TriState.UseDefault, TriState.UseDefault, TriState.UseDefault)
                                                    End If
                                                End If
                                            Else
                                                If IsDate(thisList(0).ToString) Then
                                                    strMaxVal = CDate(thisList(0)).ToShortDateString
                                                End If
                                            End If
                                        End If
                                    End If

                                    Panel1.Controls("TextBox" & (numCtrlIndex - 1).ToString).Text = strMinVal
                                    Panel1.Controls("TextBox" & numCtrlIndex.ToString).Text = strMaxVal
                                Else
                                    thisFld1 = thisFld2
                                    thisFld1 = ""
                                End If
                            End If

                        ' Week prompt: the user enters any date, and CollectData widens it to the
                        ' surrounding week. The field token must be table-qualified, because a
                        ' missing dot makes Substring fail and the method ends through its Catch.
                        Case "@WEEK-SUNDAY", "'@WEEK-SUNDAY'", "#@WEEK-SUNDAY#",
                             "@WEEK-MONDAY", "'@WEEK-MONDAY'", "#@WEEK-MONDAY#"
                            numCtrlIndex += 1
                            thisUserField = _qAry(numQItem - 2).Trim
                            thisUserField = thisUserField.Replace("_", " ")
                            If thisWord.ToUpper.Contains("@WEEK") Then
                                thisUserTable = thisUserField.Substring(0, thisUserField.IndexOf("."))
                                thisFld = thisUserField.Replace(thisUserTable & ".", "")
                                If thisWord.ToUpper.Contains("-SUNDAY") Then
                                    ' Label example: "Orders.Order_Date" gives "Week (Sun-Sat)
                                    ' Including Order Date".
                                    thisUserField = "Week (Sun-Sat) Including " & thisFld
                                Else
                                    thisUserField = "Week (Mon-Sun) Including " & thisFld
                                End If
                            Else
                                thisUserField = thisUserField & " " & _qAry(numQItem - 1).Trim
                            End If

                            Call AddTextBox(thisUserField, numCtrlIndex, False)

                    End Select
                Next

                ' The form is sized from the layout cursor. With the panel at top 40 and the
                ' cursor at 200, the height becomes 320.
                gForms.LocateMe(Me, False, "", False, False)
                Me.Height = Panel1.Top + _nextCtrlTop + 80
                ' The modal dialog is shown only when at least one control was added. btnOK keeps
                ' it open until CollectData succeeds, so an OK result means _thisQuery already
                ' holds the filled-in text.
                If numCtrlIndex > 0 Then
                    gWait.ShowProgressBar("")
                    If Me.ShowDialog = System.Windows.Forms.DialogResult.OK Then
                        theQuery = _thisQuery
                        gBase.LastQueryPromptSelections = _userSelections
                        _retValue = True
                    Else
                        ' Callers see the literal text "CANCELLED" in theQuery together with a
                        ' False result.
                        theQuery = "CANCELLED"
                    End If
                Else  'no controls are added
                    ' Only tokens like @TODAY or @NEXT7DAYS were found, so the replacement runs
                    ' directly without showing the form. Any other case without controls leaves
                    ' the result False.
                    If blnSortItems Then
                        If CollectData() Then
                            theQuery = _thisQuery
                            _retValue = True
                        End If
                    End If
                End If
            Else  'no user selections are required
                ' No prompting placeholder is present, so the call succeeds with theQuery as
                ' substituted above.
                _retValue = True
            End If

            If _retValue Then
                ' The quoted form swaps only the bare token, so the existing quotes remain: "WHERE
                ' Cust_KeyID = '@KEYID'" with key ab'c gives "= 'ab''c'". With no key, " =
                ' '@KEYID'" becomes " <> ''", which matches any non-empty value.
                If theQuery.Contains("'@KEYID'") Then
                    If curKeyID.Length > 0 Then
                        theQuery = theQuery.Replace("@KEYID", curKeyID.Replace("'", "''"))
                    Else
                        theQuery = theQuery.Replace(" = '@KEYID'", " <> ''")
                    End If
                ElseIf theQuery.Contains("@KEYID") Then
                    If curKeyID.Length > 0 Then
                        theQuery = theQuery.Replace("@KEYID", "'" & curKeyID.Replace("'", "''") & "'")
                    Else
                        theQuery = theQuery.Replace(" = @KEYID", " <> ''")
                    End If
                End If
                ' Handles the first @PROMPT(message) occurrence. The text up to the next ) is the
                ' message shown in an input box, and every identical @PROMPT(message) is replaced
                ' by the answer. For "x = @PROMPT(Enter code)" the box asks "Enter code".
                If theQuery.Contains("@PROMPT") Then
                    Dim strFront As String = theQuery.Substring(0, theQuery.IndexOf("@PROMPT"))
                    Dim strBack As String = theQuery.Replace(strFront, "")
                    Dim strPrompt As String = strBack.Substring(0, strBack.IndexOf(")"))
                    Dim strMsg As String = strPrompt.Replace("@PROMPT(", "")
                    Dim strResult As String = InputBox(strMsg, "Ask User")
                    theQuery = theQuery.Replace("@PROMPT(" & strMsg & ")", strResult)
                End If
            End If

            gForms.LocateMeSave(Me, "")
        Catch ex As Exception
            _retValue = False
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' The token array and the lookup copy are released however the call ends, so the next
            ' call cannot start with a stale lookup table.
            _qAry = Nothing
            _lkupTbl = Nothing
            _hasLkupTbl = False
        End Try

        Return _retValue
    End Function
#End Region

#Region "Methods: Create Combo Boxes & TextBoxes"

    ''' <summary>
    ''' Adds a label and checked list for control index ctrlIndex, plus two buttons that tick or
    ''' clear every item, and fills the list from fldName or a supplied list. Index 1 reuses Label1
    ''' and CheckedListBox1 and hides ComboBox1 and TextBox1. Higher indexes get new controls named
    ''' Label{n} and CheckedListBox{n} that copy the designer controls' style. If the lookup yields
    ''' no items, it removes or hides what it added and calls AddTextBox with the original label at
    ''' the same index.
    ''' </summary>
    Private Sub AddCheckedListbox(ByVal labelText As String,
                                  ByVal ctrlIndex As Integer,
                                  ByVal fldName As String,
                                  ByVal tableName As String,
                                  ByVal curKeyID As String,
                                  ByVal parentTable As String,
                                  Optional ByVal thisList As ArrayList = Nothing)
        Dim lblNew As Label = Nothing
        Dim chkLstNew As CheckedListBox = Nothing
        Dim thisTbl As String = ""
        Dim btnSelectAll As Button = Nothing
        Dim btnDeselectAll As Button = Nothing

        Dim strLabelText As String = labelText
        Try
            If ctrlIndex > 1 Then   'Create a new Label & CheckedListBox.  
                lblNew = New Label
                Panel1.Controls.Add(lblNew)
                With lblNew
                    .Name = "Label" & ctrlIndex.ToString
                    .Left = Label1.Left
                    .Top = _nextCtrlTop
                    .AutoSize = False
                    .BorderStyle = Label1.BorderStyle
                    .Size = Label1.Size
                    .Font = Label1.Font
                    .BackColor = Label1.BackColor
                    .ForeColor = Label1.ForeColor
                    .BringToFront()
                    .Visible = True
                End With
                chkLstNew = New CheckedListBox
                Panel1.Controls.Add(chkLstNew)
                With chkLstNew
                    .Name = "CheckedListBox" & ctrlIndex.ToString
                    .Left = CheckedListBox1.Left
                    .Top = _nextCtrlTop
                    .Size = CheckedListBox1.Size
                    .Font = CheckedListBox1.Font
                    .BackColor = CheckedListBox1.BackColor
                    .ForeColor = CheckedListBox1.ForeColor
                    .BorderStyle = CheckedListBox1.BorderStyle
                    .CheckOnClick = True
                    .BringToFront()
                    .Visible = True
                End With
            Else  'use control 1
                lblNew = Label1
                lblNew.Top = _nextCtrlTop
                chkLstNew = CheckedListBox1
                chkLstNew.Top = _nextCtrlTop
                chkLstNew.Visible = True
                chkLstNew.BringToFront()
                ComboBox1.Visible = False
                TextBox1.Visible = False
            End If
            ' Lists are taller than single-line rows, so the cursor moves below the list itself
            ' with a 6-pixel gap, unlike the label-based step in the other Add methods.
            _nextCtrlTop = chkLstNew.Top + chkLstNew.Height + 6

            If lblNew IsNot Nothing Then
                ' Unlike AddTextBox, the table part keeps its trailing dot here until
                ' CleanSettingsKeys strips it. "Orders.Status =" yields the label "Status =" and
                ' the key table "Orders".
                If labelText.Contains(".") Then
                    thisTbl = labelText.Substring(0, labelText.IndexOf(".") + 1)
                    labelText = labelText.Replace(thisTbl, "")
                    thisTbl = thisTbl.TrimStart("("c)
                    thisTbl = thisTbl.TrimEnd(")"c)
                    thisTbl = thisTbl.TrimStart("["c)
                    thisTbl = thisTbl.TrimEnd("]"c)
                    thisTbl = thisTbl.Replace(" ", "_")
                End If
                lblNew.Text = labelText
                lblNew.Tag = thisTbl
                ' Button names embed the list's name, as in btnAllCheckedListBox2, and the click
                ' handlers strip the prefix to find the list again.
                btnSelectAll = New Button
                Panel1.Controls.Add(btnSelectAll)
                With btnSelectAll
                    .Name = "btnAll" & chkLstNew.Name
                    .Tag = ""
                    .TabStop = False
                    .Height = btnAll.Height
                    .Width = btnAll.Width
                    .Image = btnAll.Image
                    .TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
                    .Text = btnAll.Text
                    .Left = lblNew.Left + 8
                    ' Height is set before Top is computed, so .Height here is btnAll's height. A
                    ' label at 40 with 23-pixel buttons places them at 69, below the label.
                    .Top = lblNew.Top + (.Height + 6)
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .BringToFront()
                    .FlatStyle = FlatStyle.Standard
                    .Visible = True
                End With
                AddHandler btnSelectAll.Click, AddressOf ButtonSelectAllItems
                btnDeselectAll = New Button
                Panel1.Controls.Add(btnDeselectAll)
                With btnDeselectAll
                    .Name = "btnNone" & chkLstNew.Name
                    .Tag = ""
                    .TabStop = False
                    .Height = btnNone.Height
                    .Width = btnNone.Width
                    .Image = btnNone.Image
                    .TextImageRelation = Windows.Forms.TextImageRelation.ImageBeforeText
                    .Text = btnNone.Text
                    .Left = btnSelectAll.Left + btnSelectAll.Width + 2
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .Top = btnSelectAll.Top
                    .BringToFront()
                    .FlatStyle = FlatStyle.Standard
                    .Visible = True
                End With
                AddHandler btnDeselectAll.Click, AddressOf ButtonDeselectAllItems
            End If
            ' Controls without a qualified label store their preferences under the parent (FROM)
            ' table.
            If thisTbl.Length = 0 Then thisTbl = parentTable
            Dim strDefValueList As String = ""
            ' No lookup happens when there is no table, or when the table text is exactly
            ' "Field.".
            If (thisTbl.Length > 0) And (thisTbl <> "Field.") Then
                'Look to see if the user last selected value(s) for this field
                'the first string param is tablename, the second is the labelText.
                CleanSettingsKeys(thisTbl, labelText)
                ' CleanSettingsKeys has already rewritten thisTbl and labelText in place (ByRef).
                ' The key read here is therefore the same one stored in Tag and
                ' AccessibleDescription below and saved by CollectData.
                strDefValueList = gPrefs.UserPrefRead(thisTbl, labelText & "Prompt", False)
            End If

            If chkLstNew IsNot Nothing Then   'add the items based on fldName, tableName
                ' Grows the form, with 100 pixels of margin, when the cursor passes the panel's
                ' current height.
                If _nextCtrlTop > Panel1.Height Then
                    Me.Height = Panel1.Top + _nextCtrlTop + 100
                End If
                _hasCheckBox = True
                ' Tag and AccessibleDescription carry the cleaned preference keys, so CollectData
                ' can save the ticked items under the same names.
                chkLstNew.Tag = thisTbl
                chkLstNew.AccessibleDescription = labelText

                If thisList Is Nothing Then
                    chkLstNew.Sorted = True
                    ' Falls back when the lookup fails or returns no items. Above index 1, the new
                    ' controls are removed and the cursor returns below the previous label; at
                    ' index 1, the designer list is hidden and its label cleared. In both cases a
                    ' text box takes the same index, so CollectData's counter stays aligned.
                    If Not FillCheckedListBox(chkLstNew, fldName, thisTbl, curKeyID, parentTable) Then
                        If ctrlIndex > 1 Then  'remove both
                            Panel1.Controls.Remove(chkLstNew)
                            Panel1.Controls.Remove(lblNew)
                            Dim ctl As Control = Panel1.Controls("Label" & (ctrlIndex - 1).ToString)
                            If ctl IsNot Nothing Then
                                _nextCtrlTop = ctl.Top + ctl.Height + 2
                            End If
                            ctl = Nothing
                        Else  'hide them
                            chkLstNew.Visible = False
                            lblNew.Text = ""
                            _nextCtrlTop = lblNew.Top
                        End If
                        If btnSelectAll IsNot Nothing Then Panel1.Controls.Remove(btnSelectAll)
                        If btnDeselectAll IsNot Nothing Then Panel1.Controls.Remove(btnDeselectAll)
                        Call AddTextBox(strLabelText, ctrlIndex)
                        Exit Sub
                    End If
                Else
                    ' A supplied list keeps its given order, minus duplicates.
                    With chkLstNew
                        .Sorted = False
                        .Items.Clear()
                        For Each strItem As String In thisList
                            If Not .Items.Contains(strItem) Then
                                .Items.Add(strItem)
                            End If
                        Next
                    End With
                End If

                ' Restores the last saved ticks. The preference holds the items joined with
                ' commas, as CollectData writes them, and each item still present is ticked.
                If strDefValueList.Length > 0 Then
                    'found default selections so load the listbox
                    Dim strList() As String = strDefValueList.Split(","c)
                    Dim q2 As Integer = 0
                    For Each strItem As String In strList
                        If chkLstNew.Items.Contains(strItem) Then
                            Dim num As Integer = chkLstNew.Items.Count - 1
                            q2 = 0
                            Do While q2 <= num
                                If chkLstNew.Items(q2).ToString = strItem Then
                                    chkLstNew.SetItemChecked(q2, True)
                                    Exit Do
                                End If
                                q2 += 1
                            Loop
                        End If
                    Next
                    strList = Nothing
                End If
                ' If nothing was restored, every item starts ticked, so pressing OK without
                ' changes selects all values.
                If chkLstNew.CheckedItems.Count = 0 Then SelectCheckBoxItems(chkLstNew.Name, True)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Strips the "btnAll" prefix from the button name to recover the list's name, then ticks every
    ''' item.
    ''' </summary>
    Private Sub ButtonSelectAllItems(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As Button = CType(sender, Button)
        Dim strName As String = btn.Name.Replace("btnAll", "")
        Call SelectCheckBoxItems(strName, True)
    End Sub
    ''' <summary>
    ''' Strips the "btnNone" prefix to recover the list's name, then clears every tick.
    ''' </summary>
    Private Sub ButtonDeselectAllItems(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim btn As Button = CType(sender, Button)
        Dim strName As String = btn.Name.Replace("btnNone", "")
        Call SelectCheckBoxItems(strName, False)
    End Sub

    ''' <summary>
    ''' Ticks or clears every item of the named checked list. Find also searches nested controls,
    ''' and a missing control or one of another type is ignored.
    ''' </summary>
    Private Sub SelectCheckBoxItems(ByVal controlName As String, ByVal selectAll As Boolean)
        Dim ctls() As Control = Panel1.Controls.Find(controlName, True)
        Dim i As Integer = 0
        Try
            If ctls IsNot Nothing Then
                If ctls.Length > 0 Then
                    If TypeOf ctls(0) Is CheckedListBox Then
                        Dim chkList As CheckedListBox = CType(ctls(0), CheckedListBox)
                        With chkList
                            For i = 0 To .Items.Count - 1
                                .SetItemChecked(i, selectAll)
                            Next
                        End With
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ctls = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns the twelve month names in the current culture. Formatting a 1900 date with "MMMM"
    ''' only supplies the name.
    ''' </summary>
    Private Function GetCalendarList() As ArrayList
        Dim mthList As New ArrayList
        Dim num As Integer = 0
        Try
            For num = 1 To 12
                Dim mthDate As Date = DateSerial(1900, num, 1)
                mthList.Add(Format(mthDate, "MMMM"))
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return mthList
    End Function
    ''' <summary>
    ''' Inverse of GetCalendarList, case-insensitive: "march" gives 3 in an English culture, an
    ''' unknown name gives 0, and an exception gives -1.
    ''' </summary>
    Private Function GetCalendarMonth(ByVal calendarName As String) As Integer
        Dim retValue As Integer = 0
        Dim thisMonth As Integer = 0
        Try
            For thisMonth = 1 To 12
                Dim mthDate As Date = DateSerial(1900, thisMonth, 1)
                Dim calName As String = Format(mthDate, "MMMM")
                If calName.ToLower = calendarName.ToLower Then
                    retValue = thisMonth
                    Exit For
                End If
            Next
        Catch ex As Exception
            retValue = -1
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retValue
    End Function
    ''' <summary>
    ''' Iterates over a copy of Panel1.Controls, because removing from the live collection inside
    ''' For Each would break the enumeration. Everything except the four designer controls is
    ''' removed, including the dynamic buttons.
    ''' </summary>
    Private Sub ClearAllControls()
        Try
            For Each ctrl As Control In New ArrayList(Panel1.Controls)
                Select Case ctrl.Name
                    Case "TextBox1", "Label1", "CheckedListBox1", "ComboBox1"
                    Case Else
                        Panel1.Controls.Remove(ctrl)
                End Select
            Next
            ' The first prompt row starts just below TextBox1's designer position.
            _nextCtrlTop = TextBox1.Top + TextBox1.Height + 2
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Adds a label and text box for control index ctrlIndex and preloads the last value saved for
    ''' the same prompt. Index 1 reuses Label1 and TextBox1, widened to ComboBox1's width and halved
    ''' for number or date entry. Later text boxes copy TextBox1's current size, so they are also
    ''' half width after a halved first box.
    ''' </summary>
    Private Sub AddTextBox(ByVal labelText As String,
                            ByVal ctrlIndex As Integer,
                               Optional ByVal isNumberOrDate As Boolean = False)
        Dim lblNew As Label = Nothing
        Dim txtNew As TextBox = Nothing
        Dim thisTbl As String = ""

        Try
            If ctrlIndex > 1 Then   'Create a new Label & TextBox.  
                lblNew = New Label
                Panel1.Controls.Add(lblNew)
                With lblNew
                    .Name = "Label" & ctrlIndex.ToString
                    .Left = Label1.Left
                    .Top = _nextCtrlTop
                    .AutoSize = False
                    .BorderStyle = Label1.BorderStyle
                    .Size = Label1.Size
                    .Font = Label1.Font
                    .BackColor = Label1.BackColor
                    .ForeColor = Label1.ForeColor
                    .Visible = True
                    .BringToFront()
                End With
                txtNew = New TextBox
                Panel1.Controls.Add(txtNew)
                With txtNew
                    .Name = "TextBox" & ctrlIndex.ToString
                    .Left = TextBox1.Left
                    .Top = _nextCtrlTop
                    .Size = TextBox1.Size
                    .Font = TextBox1.Font
                    .BackColor = TextBox1.BackColor
                    .ForeColor = TextBox1.ForeColor
                    .BorderStyle = TextBox1.BorderStyle
                    .Visible = True
                    .BringToFront()
                End With
            Else  'use control 1
                lblNew = Label1
                lblNew.Top = _nextCtrlTop
                TextBox1.Width = ComboBox1.Width
                txtNew = TextBox1
                txtNew.Top = _nextCtrlTop
                ' Example: with ComboBox1 300 pixels wide, a number box becomes 150.
                If isNumberOrDate Then txtNew.Width = CInt(txtNew.Width / 2)
                txtNew.Visible = True
                txtNew.BringToFront()
                ComboBox1.Visible = False
                CheckedListBox1.Visible = False
            End If
            ' Rows step down by the label's height plus 2 pixels.
            _nextCtrlTop = lblNew.Top + lblNew.Height + 2

            If lblNew IsNot Nothing Then
                ' Here the table part is cut before the dot. "Orders.Amount >=" gives the table
                ' "Orders" and the label "Amount >=", which CleanSettingsKeys turns into the key
                ' "Amount MoreEquals".
                If labelText.Contains(".") Then
                    thisTbl = labelText.Substring(0, labelText.IndexOf("."))
                    labelText = labelText.Replace(thisTbl & ".", "")
                    thisTbl = thisTbl.TrimStart("("c)
                    thisTbl = thisTbl.TrimEnd(")"c)
                    thisTbl = thisTbl.TrimStart("["c)
                    thisTbl = thisTbl.TrimEnd("]"c)
                End If
                lblNew.Text = labelText
                lblNew.Tag = thisTbl
            End If

            Dim strDefaultValue As String = ""
            ' Unlike the combo and list methods, there is no parent-table fallback: an unqualified
            ' label means no remembered value.
            If (thisTbl.Length > 0) And (thisTbl <> "Field.") Then
                'Look to see if the user last entered a value for this field
                CleanSettingsKeys(thisTbl, labelText)
                strDefaultValue = gPrefs.UserPrefRead(thisTbl, labelText & "Prompt", False)
            End If

            If txtNew IsNot Nothing Then
                If _nextCtrlTop > Panel1.Height Then
                    Me.Height = Panel1.Top + _nextCtrlTop + 100
                End If
                ' The cleaned keys on Tag and AccessibleDescription are what TextBox1_LostFocus
                ' uses to save the entry.
                txtNew.Tag = thisTbl
                txtNew.AccessibleDescription = labelText
                If strDefaultValue.Length > 0 Then
                    txtNew.Text = strDefaultValue
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Adds a label and combo box for control index ctrlIndex, filled from fldName through
    ''' FillComboList or from a supplied list. It selects the remembered value when that value is
    ''' still among the items. Index 1 reuses Label1 and ComboBox1. If FillComboList reports
    ''' failure, which happens only on an exception, the combo is removed or hidden and AddTextBox
    ''' takes the same index; an empty result keeps an empty combo.
    ''' </summary>
    Private Sub AddComboBox(ByVal labelText As String,
                            ByVal ctrlIndex As Integer,
                            ByVal fldName As String,
                            ByVal tableName As String,
                            ByVal curKeyID As String,
                            ByVal parentTable As String,
                            Optional ByVal thisList As ArrayList = Nothing)
        Dim lblNew As Label = Nothing
        Dim cboNew As ComboBox = Nothing
        Dim thisTbl As String = ""
        Dim strLabelText As String = labelText

        Try
            If ctrlIndex > 1 Then   'Create a new Label & ComboBox. 
                lblNew = New Label
                Panel1.Controls.Add(lblNew)
                With lblNew
                    .Name = "Label" & ctrlIndex.ToString
                    .Left = Label1.Left
                    .Top = _nextCtrlTop
                    .AutoSize = False
                    .BorderStyle = Label1.BorderStyle
                    .Size = Label1.Size
                    .Font = Label1.Font
                    .BackColor = Label1.BackColor
                    .ForeColor = Label1.ForeColor
                    .Visible = True
                    .BringToFront()
                End With
                cboNew = New ComboBox
                Panel1.Controls.Add(cboNew)
                With cboNew
                    .Name = "ComboBox" & ctrlIndex.ToString
                    .Left = ComboBox1.Left
                    .Top = _nextCtrlTop
                    .Size = ComboBox1.Size
                    .Font = ComboBox1.Font
                    .DropDownStyle = ComboBox1.DropDownStyle
                    .BackColor = ComboBox1.BackColor
                    .ForeColor = ComboBox1.ForeColor
                    .Visible = True
                    .BringToFront()
                End With
            Else  'use control 1
                lblNew = Label1
                lblNew.Top = _nextCtrlTop
                cboNew = ComboBox1
                cboNew.Top = _nextCtrlTop
                cboNew.Visible = True
                cboNew.BringToFront()
                TextBox1.Visible = False
                CheckedListBox1.Visible = False
            End If
            _nextCtrlTop = lblNew.Top + lblNew.Height + 2

            If lblNew IsNot Nothing Then
                If labelText.Contains(".") Then
                    ' The text before the first dot becomes the key table, trimmed, with spaces
                    ' turned into underscores. "Select Month for Orders.OrderDate =" gives
                    ' "Select_Month_for_Orders" and the label "OrderDate =".
                    thisTbl = labelText.Substring(0, labelText.IndexOf(".")).Trim
                    labelText = labelText.Replace(thisTbl & ".", "")
                    thisTbl = thisTbl.TrimStart("("c)
                    thisTbl = thisTbl.TrimEnd(")"c)
                    thisTbl = thisTbl.TrimStart("["c)
                    thisTbl = thisTbl.TrimEnd("]"c)
                    thisTbl = thisTbl.Replace(" ", "_")
                End If
                lblNew.Text = labelText
                lblNew.Tag = thisTbl
            End If
            ' Without a qualified label, preferences are stored under the parent (FROM) table.
            If thisTbl.Length = 0 Then thisTbl = parentTable

            Dim strDefaultValue As String = ""
            If thisTbl.Length > 0 And thisTbl <> "Field." Then
                'Look to see if the user last selected a value for this field
                'the first string param is tablename, the second is the labeltext.
                CleanSettingsKeys(thisTbl, labelText)
                ' Reading here, before the handler is attached and the list is filled, matters.
                ' Filling selects the first item, which fires SelectedValueChanged and saves that
                ' item under the same key.
                strDefaultValue = gPrefs.UserPrefRead(thisTbl, labelText & "Prompt", False)
            End If
            If cboNew IsNot Nothing Then
                If _nextCtrlTop > Panel1.Height Then
                    Me.Height = Panel1.Top + _nextCtrlTop + 100
                End If
                cboNew.Tag = thisTbl
                cboNew.AccessibleDescription = labelText
                ' Every selection change is saved immediately under the Tag and
                ' AccessibleDescription keys.
                AddHandler cboNew.SelectedValueChanged, AddressOf ComboBoxSelectionChanged

                If thisList Is Nothing Then
                    cboNew.Sorted = True
                    cboNew.Visible = True
                    If Not FillComboList(cboNew, fldName, thisTbl, curKeyID, parentTable) Then
                        ' The cursor is first wound back to zero. It is then set below the
                        ' previous label (above index 1) or to the hidden label's top (index 1).
                        _nextCtrlTop = _nextCtrlTop - (lblNew.Top + lblNew.Height + 2)
                        If ctrlIndex > 1 Then  'remove both
                            Panel1.Controls.Remove(cboNew)
                            Panel1.Controls.Remove(lblNew)
                            Dim ctl As Control = Panel1.Controls("Label" & (ctrlIndex - 1).ToString)
                            If ctl IsNot Nothing Then
                                _nextCtrlTop = ctl.Top + ctl.Height + 2
                            End If
                            ctl = Nothing
                        Else 'hide the combobox
                            cboNew.Visible = False
                            lblNew.Text = ""
                            _nextCtrlTop = lblNew.Top
                        End If
                        Call AddTextBox(strLabelText, ctrlIndex)
                        Exit Sub
                    End If
                Else
                    With cboNew
                        .Sorted = False
                        .Items.Clear()
                        For Each strItem As String In thisList
                            If Not .Items.Contains(strItem) Then
                                .Items.Add(strItem)
                            End If
                        Next
                    End With
                End If

                ' A remembered value is applied only if it is still a list item; otherwise the
                ' first item chosen by FillComboList stays.
                If strDefaultValue.Length > 0 Then
                    'found default selection so select it in the combo
                    If cboNew.Items.Contains(strDefaultValue) Then
                        cboNew.Text = strDefaultValue
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Saves the combo's text as soon as the selection changes, keyed by the cleaned table in Tag
    ''' and the cleaned label in AccessibleDescription plus "Prompt". Controls without a table key
    ''' are skipped.
    ''' </summary>
    Private Sub ComboBoxSelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim cbo As ComboBox = CType(sender, ComboBox)
        Dim thisTbl As String = ""
        Dim thisFld As String = ""

        Try
            If cbo.Tag IsNot Nothing Then
                thisTbl = CStr(cbo.Tag)
                If thisTbl.Length > 0 Then
                    If Not cbo.AccessibleDescription Is Nothing Then
                        thisFld = cbo.AccessibleDescription
                        If thisFld.Length > 0 Then
                            gPrefs.UserPrefSave(thisTbl, thisFld & "Prompt", cbo.Text, False)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same saving rule to TextBox1, wired through its Handles clause, when it loses
    ''' focus.
    ''' </summary>
    Private Sub TextBox1_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBox1.LostFocus
        Dim txt As TextBox = CType(sender, TextBox)
        Dim thisTbl As String = ""
        Dim thisFld As String = ""
        Try
            If txt.Tag IsNot Nothing Then
                thisTbl = CStr(txt.Tag)
                If thisTbl.Length > 0 Then
                    If Not txt.AccessibleDescription Is Nothing Then
                        thisFld = txt.AccessibleDescription
                        If thisFld.Length > 0 Then
                            gPrefs.UserPrefSave(thisTbl, thisFld & "Prompt", txt.Text, False)
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Normalises preference keys in place through ByRef. Dots and outer brackets are removed from
    ''' the table name, and comparison symbols in the label become words: "[Orders]." becomes
    ''' "Orders" and "Qty &lt;&gt;" becomes "Qty LessMore".
    ''' </summary>
    Private Sub CleanSettingsKeys(ByRef tblName As String, ByRef labelText As String)
        Try
            tblName = tblName.Trim
            tblName = tblName.Replace(".", "")
            tblName = tblName.TrimStart("["c)
            tblName = tblName.TrimEnd("]"c)
            tblName = tblName.Trim
            labelText = labelText.Replace("=", "Equals")
            labelText = labelText.Replace(">", "More")
            labelText = labelText.Replace("<", "Less")
            labelText = labelText.Trim
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

#End Region

#Region "Methods: Fill Combo Boxes & Other Utlities"

    ''' <summary>
    ''' Returns the values offered for a field: distinct values by default, or a single aggregate
    ''' when otherCalc names one such as MIN or MAX. Values come from the lookup table when one is
    ''' installed; otherwise from a query on _curConn, with a retry against _childTableName.
    ''' sortItems is set ByRef to tell the caller whether the control should sort alphabetically;
    ''' False means the list is already in its intended order. Any exception gives Nothing.
    ''' </summary>
    Private Function ReadDataList(ByRef sortItems As Boolean, fldName As String, tableName As String, curKeyID As String, parentTable As String, Optional otherCalc As String = "") As ArrayList
        Dim retList As New ArrayList
        Dim curQuery As String = ""
        Dim curWhere As String = ""
        Dim dt As DataTable = Nothing
        Dim blnIsExcel As Boolean = False
        Dim blnSplitItems As Boolean = True
        Dim curConn As String = _curConn
        Dim maxItemLen As Integer = 0
        Dim strQry As String = ""
        Dim fldType As String = ""
        Dim numLoopCount As Integer = 0

        Try
            If _hasLkupTbl And _lkupTbl IsNot Nothing Then
                retList = ReadDataFromLkupTable(sortItems, fldName, otherCalc)
                ' The lookup table must contain fldName. Otherwise Columns returns Nothing, and
                ' the resulting exception makes the whole result Nothing.
                fldType = _lkupTbl.Columns(fldName).DataType.ToString
                fldType = mData.TranslateSystemTypeToCustom(fldType, False)
            Else
                ' The default text is "SELECT DISTINCT(Status) FROM Orders"; with MIN it is
                ' "SELECT MIN(Amount) AS Amount FROM Orders". This strQry is the text used for the
                ' child-table retry.
                If otherCalc.Length = 0 Then
                    otherCalc = "DISTINCT"
                    strQry = "SELECT " & otherCalc & "(" & fldName & ")" & " FROM " & tableName
                Else
                    strQry = "SELECT " & otherCalc & "(" & fldName & ") AS " & fldName & " FROM " & tableName
                End If
                ' With no field or no table, no query runs and the list stays empty.
                If fldName.Length > 0 And tableName.Length > 0 Then
                    blnIsExcel = curConn.ToLower.Contains(".xls")
                    If blnIsExcel Then
                        tableName = gMSExcel.ValidateTableName(tableName)
                        fldName = gMSExcel.ValidateFieldName(fldName)
                    End If
                    ' When there is a current record key and the field comes from a table other
                    ' than the parent, values are limited to related rows. Parent Customers with
                    ' key ab'c gives "Customers_KeyID = 'ab''c'".
                    If curKeyID.Length > 0 Then  'only show related data
                        If tableName.Length > 0 And parentTable.Length > 0 Then
                            If tableName <> parentTable Then
                                curWhere = parentTable & "_KeyID = '" & curKeyID.Replace("'", "''") & "'"
                            End If
                        End If
                    End If
                    ' curQuery starts empty, so q is built below as "SELECT otherCalc(field) FROM
                    ' table", plus the related-rows WHERE when there is one.
                    Dim q As String = curQuery
                    If q.Length > 0 Then
                        q = strQry & " WHERE " & curQuery
                        If curWhere.Length > 0 Then
                            q = q & " AND " & curWhere
                        End If
                    Else
                        q = "SELECT " & otherCalc & "(" & fldName & ") FROM " & tableName
                        If curWhere.Length > 0 Then
                            q = q & " WHERE " & curWhere
                        End If
                    End If
                    dt = gData.ReadDataTable(curConn, q, "", tableName, "", "", "", "", "", 0, False)
                    Dim blnTryChildTbl As Boolean = False
                    ' A failed read (Nothing), or an empty column set when a child table is
                    ' configured, triggers one retry with the table name swapped in strQry.
                    If dt Is Nothing Then
                        blnTryChildTbl = True
                    Else
                        If dt.Columns.Count = 0 And _childTableName.Length > 0 Then
                            blnTryChildTbl = True
                        End If
                    End If
                    If blnTryChildTbl Then
                        q = strQry.Replace(tableName, _childTableName)
                        dt = gData.ReadDataTable(curConn, q, "", _childTableName, "", "", "", "", "", 0, False)
                    End If

                    If dt IsNot Nothing Then
                        ' Brackets are removed so the column lookup in the result matches the bare
                        ' name.
                        fldName = fldName.Replace("[", "")
                        fldName = fldName.Replace("]", "")
                        If dt.Columns.Contains(fldName) Then
                            fldType = dt.Columns(fldName).DataType.ToString
                            fldType = mData.TranslateSystemTypeToCustom(fldType, False)

                            For numLoopCount = 0 To dt.Rows.Count - 1
                                If dt.Rows(numLoopCount)(fldName) IsNot Nothing Then
                                    Dim itmVal As String = dt.Rows(numLoopCount)(fldName).ToString
                                    ' Empty values, including DBNull, which converts to an empty
                                    ' string, become the "<Empty Value>" item. CollectData strips
                                    ' that marker again, so ticking it compares the field with ''.
                                    If itmVal.Length = 0 Then itmVal = "<Empty Value>"
                                    If itmVal.Length > 0 Then
                                        Dim itmAry() As String = Nothing
                                        If blnSplitItems And itmVal.Contains("; ") And Not fldName.EndsWith("_ID") Then
                                            itmAry = itmVal.Split(","c)
                                        Else
                                            ReDim itmAry(0)
                                            itmAry(0) = itmVal
                                        End If
                                        For Each strItem As String In itmAry
                                            strItem = strItem.Trim
                                            ' Items are deduplicated after trimming, and
                                            ' date-typed fields are shown in short date format.
                                            If Not retList.Contains(strItem) Then
                                                If fldType = mData.FLDTYPE_DATE And IsDate(strItem) Then
                                                    strItem = CDate(strItem).ToShortDateString
                                                End If
                                                retList.Add(strItem)
                                                If strItem.Length > maxItemLen Then maxItemLen = strItem.Length
                                            End If
                                        Next
                                        itmAry = Nothing
                                    End If
                                End If
                            Next
                        End If
                        dt = Nothing

                    End If
                End If
            End If
            ' Date fields are ordered by gText.SortDateListByYearDESC and flagged as not to be
            ' sorted, so the control keeps that order. Other fields go through
            ' ControlShouldBeSorted.
            If fldType = mData.FLDTYPE_DATE Then  'then sort by year, month, last entered first
                Call gText.SortDateListByYearDESC(retList)
                sortItems = False
            Else
                sortItems = ControlShouldBeSorted(retList, maxItemLen, fldName)
            End If

        Catch ex As Exception
            retList = Nothing
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retList
    End Function

    ''' <summary>
    ''' Lookup-table counterpart of the database read. An aggregate uses DataTable.Compute, for
    ''' example "MIN(Amount)" over all rows, and returns at once with a null result turned into an
    ''' empty string, leaving sortItems as passed. Otherwise DefaultView.ToTable(True, fldName)
    ''' gives the distinct values, and empty strings are skipped rather than shown as "&lt;Empty
    ''' Value&gt;".
    ''' </summary>
    Private Function ReadDataFromLkupTable(ByRef sortItems As Boolean, fldName As String, Optional otherCalc As String = "") As ArrayList
        Dim retList As New ArrayList
        Dim curWhere As String = ""
        Dim maxItmLen As Integer = 0

        Try
            If fldName.Length > 0 And _lkupTbl IsNot Nothing Then
                If otherCalc.Length > 0 Then
                    Dim result As Object = _lkupTbl.Compute(otherCalc & "(" & fldName & ")", "")
                    If result Is Nothing Then
                        result = ""
                    ElseIf result Is DBNull.Value Then
                        result = ""
                    End If
                    retList.Add(result)
                    Return retList

                Else  'no other calc
                    Dim distinctTable As DataTable = _lkupTbl.DefaultView.ToTable(True, fldName)
                    If distinctTable IsNot Nothing Then
                        Dim drw As DataRow
                        For Each drw In distinctTable.Rows
                            Dim itm As String = drw(fldName).ToString
                            If itm.Length > 0 Then
                                If Not retList.Contains(itm) Then
                                    retList.Add(itm)
                                    If itm.Length > maxItmLen Then maxItmLen = itm.Length
                                End If
                            End If
                        Next
                    End If
                    distinctTable = Nothing

                End If
            End If
            sortItems = ControlShouldBeSorted(retList, maxItmLen, fldName)

        Catch ex As Exception
            retList = Nothing
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retList
    End Function

    ''' <summary>
    ''' Decides whether the control should sort alphabetically; in two special cases it orders the
    ''' list itself and returns False. Year-like lists (longest item 4 characters, field name
    ''' containing "year") are sorted as text and reversed, so {"1998","2003","2001"} becomes 2003,
    ''' 2001, 1998. For fields whose name contains "date", items are parsed and listed earliest
    ''' first in short date form; if any item is not a date, the list is left untouched and True is
    ''' returned. Empty lists and all other fields return True.
    ''' </summary>
    Private Function ControlShouldBeSorted(ByRef thisList As ArrayList,
                                           ByVal maxValueLen As Integer,
                                           ByVal fldName As String) As Boolean
        Dim retValue As Boolean = True
        Dim num As Integer = 0

        Try
            If thisList.Count > 0 Then
                If maxValueLen = 4 And fldName.ToLower.Contains("year") Then  'then sort by year, last entered first
                    Dim strArray() As String = Nothing
                    ReDim strArray(thisList.Count - 1)
                    thisList.CopyTo(strArray)
                    Array.Sort(strArray)
                    thisList.Clear()
                    Dim numLoops As Integer = strArray.GetUpperBound(0)
                    For num = numLoops To 0 Step -1
                        thisList.Add(strArray(num))
                    Next
                    strArray = Nothing
                    retValue = False
                ElseIf fldName.ToLower.Contains("date") Then  'then sort by date, earliest first
                    Dim dateArray() As Date = Nothing
                    ReDim dateArray(thisList.Count - 1)
                    For num = 0 To thisList.Count - 1
                        If IsDate(thisList(num)) Then
                            dateArray(num) = CDate(thisList(num))
                        Else
                            Return retValue
                        End If
                    Next
                    Array.Sort(dateArray)
                    thisList.Clear()
                    Dim numLoops As Integer = dateArray.GetUpperBound(0)
                    For num = 0 To numLoops
                        thisList.Add(dateArray(num).ToShortDateString)
                    Next
                    dateArray = Nothing
                    retValue = False
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return retValue
    End Function
    ''' <summary>
    ''' Clears and refills a combo from ReadDataList, applying its sort decision before adding items
    ''' so a sorted combo inserts them alphabetically. The first item after sorting is selected. It
    ''' returns True even when no items are found; only an exception gives False, which triggers
    ''' AddComboBox's text-box fallback.
    ''' </summary>
    Private Function FillComboList(ByRef comboBox As ComboBox,
                                   ByVal fldName As String,
                                   ByVal tableName As String,
                                   ByVal curKeyID As String,
                                   ByVal parentTable As String) As Boolean
        Dim retValue As Boolean = False
        Dim thisList As ArrayList = Nothing
        Dim sortCtrl As Boolean = True

        Try
            comboBox.Items.Clear()
            If tableName.Length = 0 Then tableName = parentTable
            thisList = ReadDataList(sortCtrl, fldName, tableName, curKeyID, parentTable)
            comboBox.Sorted = sortCtrl
            If thisList IsNot Nothing Then
                For Each strItem As String In thisList
                    strItem = strItem.Trim
                    If Not comboBox.Items.Contains(strItem) Then
                        comboBox.Items.Add(strItem)
                    End If
                Next
            End If

            If comboBox.Items.Count > 0 Then
                comboBox.SelectedItem = comboBox.Items(0)
                comboBox.Text = CStr(comboBox.Items(0))
            End If

            retValue = True
        Catch ex As Exception
            retValue = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retValue

    End Function

    ''' <summary>
    ''' Fills the list the same way as FillComboList, but success requires at least one item, so an
    ''' empty lookup makes AddCheckedListbox fall back to a text box. Nothing is ticked here;
    ''' AddCheckedListbox applies the saved ticks or ticks everything.
    ''' </summary>
    Private Function FillCheckedListBox(ByRef chkLst As CheckedListBox,
                                            ByVal fldName As String,
                                            ByVal tableName As String,
                                            ByVal curKeyID As String,
                                            ByVal parentTable As String) As Boolean
        Dim retValue As Boolean = False
        Dim thisList As ArrayList = Nothing
        Dim sortCtrl As Boolean = True

        Try
            chkLst.Items.Clear()
            If tableName.Length = 0 Then tableName = parentTable
            thisList = ReadDataList(sortCtrl, fldName, tableName, curKeyID, parentTable)
            chkLst.Sorted = sortCtrl
            If thisList IsNot Nothing Then
                For Each strItem As String In thisList
                    strItem = strItem.Trim
                    If Not chkLst.Items.Contains(strItem) Then
                        chkLst.Items.Add(strItem)
                    End If
                Next
            End If

            retValue = (chkLst.Items.Count > 0)
        Catch ex As Exception
            retValue = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retValue

    End Function
#End Region

#Region "Method: Collect The Data"

    ''' <summary>
    ''' Reads every prompt control, validates it, rewrites the matching tokens of a fresh split of
    ''' _thisQuery, then joins them back and builds _userSelections. It walks the tokens in the same
    ''' order as PromptUserWithQuery and increments numFields for exactly the cases that created
    ''' controls, so control n is found by name. An invalid entry shows a message, focuses the
    ''' control and returns False before _thisQuery changes. It is also called directly, without the
    ''' form, when only fixed-date tokens exist.
    ''' </summary>
    Private Function CollectData() As Boolean
        Dim retValue As Boolean = True
        Dim cboThis As ComboBox
        Dim chkListThis As CheckedListBox
        Dim tbThis As TextBox
        Dim strValue As String
        Dim curMonth As Integer = 0
        Dim curYear As Integer = Date.Today.Year
        ' This flag is passed to TranslateDateToQueryString. It is True when the connection string
        ' is neither of the two kinds that mData checks for.
        Dim isSQL As Boolean = Not mData.IsConnStrSQL(_curConn) And Not mData.IsConnStrSQLIte(_curConn)
        Dim numSmallVal As String = ""
        Dim numBigVal As String = ""
        Dim numSmallField As String = ""
        Dim numBigField As String = ""
        Dim numFields As Integer = 0
        Dim previousField As String = ""
        Dim numPosition As Integer = 0
        Dim numQItem As Integer = 0
        Dim curFld As String = ""

        Try
            numFields = 0
            ' A retry after an invalid entry starts again from the query as it was prompted.
            _qAry = _thisQuery.Split(" "c)
            _userSelections = ""
            For numQItem = 0 To _qAry.GetUpperBound(0)
                curFld = _qAry(numQItem).Trim
                curFld = curFld.Replace(";", "")
                'get the previous field
                If numQItem >= 2 Then
                    ' previousField is the token two back with any table prefix dropped, so
                    ' "Orders.Status" gives "Status". It labels entries in the summary and pairs
                    ' fields for the range checks.
                    previousField = _qAry(numQItem - 2).Trim
                    If previousField.Contains(".") Then
                        If previousField.Contains("].[") Then
                            If (Not previousField.EndsWith("]")) Then  'This is a new user field. Add the next element to this field
                                If _qAry(numQItem + 1).EndsWith("]") Or _qAry(numQItem + 1).EndsWith("],") Then  'we have found the end of the field name
                                    previousField &= " " & _qAry(numQItem + 1)
                                    numQItem += 1
                                Else
                                    previousField &= "]"
                                End If
                            End If
                        End If
                        numPosition = previousField.IndexOf(".")
                        previousField = previousField.Substring(numPosition + 1)
                        previousField = previousField.Trim
                    End If
                End If

                Dim strUpper As String = curFld.ToUpper()
                Select Case strUpper
                    ' Single values. The visible combo n is read, otherwise text box n, since the
                    ' builder may have replaced the combo. Quotes are doubled, and the whole
                    ' token, including any quotes or percent signs written around the placeholder,
                    ' is replaced by the new literal: "Status = '@TEXT'" with Open gives "Status =
                    ' 'Open'", and LIKE gives "'%Open%'".
                    Case "'@TEXT'", "@TEXT", "'%@TEXT%'", "%@TEXT%", "'@DATE'", "@DATE",
                         "'@DATETEXT'", "@DATETEXT", "'%@DATETEXT%'", "%@DATETEXT%"
                        numFields += 1
                        cboThis = CType(Panel1.Controls("ComboBox" & numFields.ToString), ComboBox)
                        strValue = ""
                        If cboThis IsNot Nothing AndAlso cboThis.Visible Then
                            strValue = cboThis.Text
                        Else  'is a text box
                            ' When the combo is hidden or absent, text box n is assumed to exist.
                            tbThis = CType(Panel1.Controls("TextBox" & numFields.ToString), TextBox)
                            strValue = tbThis.Text
                        End If

                        If strValue.Contains("'") Then strValue = strValue.Replace("'", "''")
                        ' Only combo answers are saved here. The summary shows the value with its
                        ' doubled quotes restored to single ones.
                        If cboThis IsNot Nothing AndAlso cboThis.Visible Then gPrefs.UserPrefSave(cboThis.Tag.ToString, cboThis.AccessibleDescription & "Prompt", strValue, False)
                        _userSelections += previousField.Replace("_", " ") & " " & _qAry(numQItem - 1) & " " & strValue.Replace("''", "'") & ", "
                        If _qAry(numQItem - 1).Trim.ToUpper = "LIKE" Then
                            strValue = "'%" & strValue & "%'"
                        Else
                            ' Date placeholders with a parseable entry go through
                            ' TranslateDateToQueryString; anything else is quoted as text.
                            If curFld.ToUpper.Contains("DATE") Then
                                If IsDate(strValue) Then
                                    strValue = mData.TranslateDateToQueryString(strValue)
                                Else
                                    strValue = "'" & strValue & "'"
                                End If
                            Else
                                strValue = "'" & strValue & "'"
                            End If
                        End If
                        _qAry(numQItem) = strValue

                    ' Multi-select. When there is no checked list at index n (the fallback case),
                    ' the text box or combo value is handled like @TEXT.
                    Case "'@TEXT-OR'", "@TEXT-OR", "'%@TEXT-OR%'", "'@DATETEXT-OR'", "@DATETEXT-OR", "'%@DATETEXT-OR%'"
                        numFields += 1
                        strValue = ""
                        chkListThis = CType(Panel1.Controls("CheckedListBox" & numFields.ToString), CheckedListBox)
                        If chkListThis Is Nothing Then  'is a text box
                            tbThis = CType(Panel1.Controls("TextBox" & numFields.ToString), TextBox)
                            If tbThis IsNot Nothing Then
                                strValue = tbThis.Text
                            Else
                                cboThis = CType(Panel1.Controls("ComboBox" & numFields.ToString), ComboBox)
                                If cboThis IsNot Nothing Then
                                    strValue = cboThis.Text
                                End If
                            End If
                            If strValue.Contains("'") Then strValue = strValue.Replace("'", "''")
                            _userSelections += previousField.Replace("_", " ") & " " & _qAry(numQItem - 1) & " " & strValue.Replace("''", "'") & ", "
                            If _qAry(numQItem - 1).Trim.ToUpper = "LIKE" Then
                                strValue = "'%" & strValue & "%'"
                            Else
                                If curFld.ToUpper.Contains("DATE") Then
                                    If IsDate(strValue) Then
                                        strValue = mData.TranslateDateToQueryString(strValue)
                                    Else
                                        strValue = "'" & strValue & "'"
                                    End If
                                Else
                                    strValue = "'" & strValue & "'"
                                End If
                            End If
                            _qAry(numQItem) = strValue
                        Else  ' is a checklist box
                            ' At least one tick is required, and returning False keeps the dialog
                            ' open.
                            If chkListThis.CheckedItems.Count = 0 Then
                                Dim strMessage As String = "Please check at least one item."
                                MessageBox.Show(strMessage, "Invalid Entry", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                chkListThis.Select()
                                retValue = False
                                Return retValue
                            End If
                            ' The field and operator tokens are blanked and repeated for every
                            ' ticked item. "Status = '@TEXT-OR'" with A and B ticked becomes "(
                            ' Status = 'A' OR Status = 'B' )"; a single item gets no parentheses.
                            Dim savedOperator As String = _qAry(numQItem - 1)
                            Dim savedFldName As String = _qAry(numQItem - 2)
                            _qAry(numQItem - 1) = "" ' the operator is written with each item
                            _qAry(numQItem - 2) = "" ' the field name is written with each item

                            strValue = ""
                            Dim strItems As String = ""
                            For Each itm As String In chkListThis.CheckedItems
                                strItems &= itm & ","
                                Dim strValueQuoted As String = itm.Replace("'", "''")
                                If savedOperator = "LIKE" OrElse savedOperator = "NOT LIKE" Then
                                    strValue &= " " & savedFldName & " " & savedOperator & " '%" & strValueQuoted & "%' OR "
                                Else
                                    If curFld.ToUpper.Contains("@DATE") Then
                                        strValueQuoted = mData.TranslateDateToQueryString(strValueQuoted)
                                        strValue &= " " & savedFldName & " " & savedOperator & " " & strValueQuoted & " OR "
                                    Else
                                        strValue &= " " & savedFldName & " " & savedOperator & " '" & strValueQuoted & "' OR "

                                    End If
                                End If
                            Next
                            strValue = strValue.Trim
                            ' Removes the final OR left by the loop: "... 'B' OR" loses its last
                            ' two characters and is then trimmed.
                            If strValue.EndsWith(" OR") Then strValue = strValue.Substring(0, strValue.Length - 2).Trim
                            ' Ticking <Empty Value> therefore yields Status = '' for that item.
                            strValue = strValue.Replace("<Empty Value>", "")
                            If chkListThis.CheckedItems.Count > 1 Then strValue = " ( " & strValue & " ) "
                            strItems = strItems.TrimEnd(","c)
                            Dim strCtrlTag As String = chkListThis.Tag.ToString
                            Dim strAccDesc As String = chkListThis.AccessibleDescription
                            ' The ticked items are saved comma-joined under the list's Tag and
                            ' AccessibleDescription keys, the format AddCheckedListbox reads back.
                            gPrefs.UserPrefSave(strCtrlTag, strAccDesc & "Prompt", strItems, False)
                            chkListThis = Nothing
                            _userSelections += " " & strValue & ", "
                        End If
                        _qAry(numQItem) = strValue

                    ' Fixed dates need no control and no numFields step. The token becomes today's
                    ' date as formatted by TranslateDateToQueryString.
                    Case "@TODAY", "'@TODAY'", "#@TODAY#"
                        ' isSQL and True are passed to the formatter, as for every computed date
                        ' token in this method.
                        _qAry(numQItem) = mData.TranslateDateToQueryString(Date.Today, isSQL, True)
                        _userSelections += previousField.Replace("_", " ") & " = Today, "

                    Case "@YESTERDAY", "'@YESTERDAY'", "#@YESTERDAY#"
                        _qAry(numQItem) = mData.TranslateDateToQueryString(DateAdd(DateInterval.Day, -1, Date.Today), isSQL, True)
                        _userSelections += previousField.Replace("_", " ") & " = Yesterday, "

                    Case "@1YEARAGO", "@2YEARSAGO", "'@1YEARAGO'", "'@2YEARSAGO'", "#@1YEARAGO#", "#@2YEARSAGO#"
                        ' Subtracts one or two calendar years from today, depending on which token
                        ' matched.
                        Dim numYears As Integer = 1
                        If curFld.ToUpper.Contains("@2YEARSAGO") Then numYears = 2
                        Dim strYearsAgo As String = ""
                        Dim dtYearsAgo As Date = DateAdd(DateInterval.Year, 0 - numYears, Date.Today)
                        strYearsAgo = mData.TranslateDateToQueryString(dtYearsAgo, isSQL, True)
                        _qAry(numQItem) = strYearsAgo
                        _userSelections += previousField.Replace("_", " ") & " " & _qAry(numQItem - 2) & strYearsAgo

                    Case "@NEXT7DAYS", "'@NEXT7DAYS'", "@NEXT14DAYS", "'@NEXT14DAYS'",
                        "@NEXT30DAYS", "'@NEXT30DAYS'"
                        Dim dtStart As Date = Date.Today
                        Dim dtEnd As Date = dtStart
                        ' The checks run in this order: "7" catches @NEXT7DAYS and "14" catches
                        ' @NEXT14DAYS. @NEXT30DAYS falls through to a one-month span ending the
                        ' day before the same day next month, for example from the 10th to the 9th
                        ' of the following month.
                        If curFld.Contains("7") Then
                            dtEnd = DateAdd(DateInterval.Day, 7, dtStart)
                        ElseIf curFld.Contains("14") Then
                            dtEnd = DateAdd(DateInterval.Day, 14, dtStart)
                        Else  '30 days /1 month
                            dtEnd = DateAdd(DateInterval.Month, 1, dtStart)
                            dtEnd = DateAdd(DateInterval.Day, -1, dtEnd)
                        End If
                        Dim strValueStart As String = mData.TranslateDateToQueryString(dtStart, isSQL, True)
                        Dim strValueEnd As String = mData.TranslateDateToQueryString(dtEnd, isSQL, True)

                        ' The operator token is blanked, and the placeholder becomes a two-sided
                        ' range using the raw field token. "DueDate = @NEXT7DAYS" becomes "DueDate
                        ' >= start AND DueDate <= end", with end seven days after today.
                        _qAry(numQItem - 1) = ""
                        _qAry(numQItem) = " >= " & strValueStart & " AND " & _qAry(numQItem - 2) & " <= " & strValueEnd
                        ' ProperCase turns "NEXT7DAYS" into "Next7days" for the summary.
                        _userSelections += previousField.Replace("_", " ") & " in " & StrConv(curFld.Replace("@", ""), VbStrConv.ProperCase) & ", "

                    Case "'@MONTHYEAR'", "@MONTHYEAR"
                        ' Consumes two controls, month n and year n+1, matching the two created
                        ' for this token. An unrecognised month name falls back to the current
                        ' month, and a non-numeric year makes CInt throw, which the Catch turns
                        ' into False.
                        numFields += 1
                        cboThis = CType(Panel1.Controls("ComboBox" & numFields.ToString), ComboBox)
                        strValue = ""
                        If cboThis.Visible Then
                            strValue = cboThis.Text
                        Else
                            tbThis = CType(Panel1.Controls("TextBox" & numFields.ToString), TextBox)
                            strValue = tbThis.Text
                        End If
                        curMonth = GetCalendarMonth(strValue)
                        _qAry(numQItem - 1) = ""

                        numFields += 1
                        Dim cboYear As ComboBox = CType(Panel1.Controls("ComboBox" & numFields.ToString), ComboBox)
                        strValue = ""
                        If cboYear.Visible Then
                            strValue = cboYear.Text
                        Else
                            Dim txtYear As TextBox = CType(Panel1.Controls("TextBox" & numFields.ToString), TextBox)
                            strValue = txtYear.Text
                        End If
                        If curMonth < 1 Then curMonth = Date.Today.Month
                        curYear = CInt(strValue)
                        ' The range runs from the 1st to one month later minus a day, so February
                        ' ends on the 28th or 29th depending on the year.
                        Dim dtStart As Date = DateSerial(curYear, curMonth, 1)
                        Dim dtEnd As Date = DateAdd(DateInterval.Month, 1, dtStart)
                        dtEnd = DateAdd(DateInterval.Day, -1, dtEnd)

                        Dim strValueStart As String = mData.TranslateDateToQueryString(dtStart, isSQL, True)
                        Dim strValueEnd As String = mData.TranslateDateToQueryString(dtEnd, isSQL, True)

                        _qAry(numQItem) = " >= " & strValueStart & " AND " & _qAry(numQItem - 2) & " <= " & strValueEnd
                        _userSelections += previousField.Replace("_", " ") & " in " & CStr(curMonth) & " - " & curYear.ToString & ", "

                    Case "'@MONTH'", "@MONTH"
                        numFields += 1
                        cboThis = CType(Panel1.Controls("ComboBox" & numFields.ToString), ComboBox)
                        strValue = ""
                        If cboThis.Visible Then
                            strValue = cboThis.Text
                        Else
                            tbThis = CType(Panel1.Controls("TextBox" & numFields.ToString), TextBox)
                            strValue = tbThis.Text
                        End If
                        curMonth = GetCalendarMonth(strValue)

                        _qAry(numQItem - 1) = ""

                        ' The month range always uses the current year.
                        Dim dtStart As Date = DateSerial(Date.Today.Year, curMonth, 1)
                        Dim dtEnd As Date = DateAdd(DateInterval.Month, 1, dtStart)
                        dtEnd = DateAdd(DateInterval.Day, -1, dtEnd)
                        Dim strValueStart As String = mData.TranslateDateToQueryString(dtStart, isSQL, True)
                        Dim strValueEnd As String = mData.TranslateDateToQueryString(dtEnd, isSQL, True)

                        _qAry(numQItem) = " >= " & strValueStart & " AND " & _qAry(numQItem - 2) & " <= " & strValueEnd
                        _userSelections += previousField.Replace("_", " ") & " in " & CStr(curMonth) & ", "

                    Case "@YEAR", "'@YEAR'"
                        numFields += 1
                        cboThis = CType(Panel1.Controls("ComboBox" & numFields.ToString), ComboBox)
                        strValue = ""
                        If cboThis.Visible Then
                            strValue = cboThis.Text
                        Else
                            tbThis = CType(Panel1.Controls("TextBox" & numFields.ToString), TextBox)
                            strValue = tbThis.Text
                        End If

                        curYear = CInt(strValue)
                        Dim dtStart As Date = DateSerial(curYear, 1, 1)
                        Dim dtEnd As Date = DateAdd(DateInterval.Year, 1, dtStart)
                        dtEnd = DateAdd(DateInterval.Day, -1, dtEnd)
                        Dim strValueStart As String = mData.TranslateDateToQueryString(dtStart, isSQL, True)
                        Dim strValueEnd As String = mData.TranslateDateToQueryString(dtEnd, isSQL, True)

                        ' Only an "=" operator is blanked. The range covers 1 January to 31
                        ' December of the chosen year.
                        If _qAry(numQItem - 1) = "=" Then
                            _qAry(numQItem - 1) = ""
                        End If
                        _qAry(numQItem) = " >= " & strValueStart & " AND " & _qAry(numQItem - 2) & " <= " & strValueEnd
                        _userSelections += previousField.Replace("_", " ") & " in " & curYear.ToString & ", "

                    ' @NUMBER entries must pass IsNumeric. The first two numeric entries are
                    ' remembered, and if they belong to the same field the second must not be
                    ' smaller, so "Amount >= 500 AND Amount <= 100" is rejected.
                    Case "@NUMBER"
                        numFields += 1
                        Dim txtThis As TextBox = CType(Panel1.Controls("TextBox" & numFields.ToString), TextBox)
                        If Not IsNumeric(txtThis.Text) Then
                            Dim strMessage As String = "Please enter a valid number."
                            MessageBox.Show(strMessage, "Invalid Entry", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            txtThis.Select()
                            retValue = False
                            numFields -= 1
                            Return retValue
                        Else
                            If numSmallVal.Length = 0 Then
                                numSmallVal = txtThis.Text
                                numSmallField = previousField
                            ElseIf numBigVal.Length = 0 Then
                                numBigVal = txtThis.Text
                                numBigField = previousField
                            End If
                            If numSmallVal.Length > 0 And numBigVal.Length > 0 Then
                                If numSmallField.ToUpper = numBigField.ToUpper Then  'make sure a valid range of numbers
                                    If CDbl(numBigVal) < CDbl(numSmallVal) Then
                                        Dim strMessage As String = "The number, '" & numBigVal & "', should be the same, or a higher number than " & numSmallVal & "."
                                        MessageBox.Show(strMessage, "Invalid Entry", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        txtThis.Select()
                                        retValue = False
                                        Return retValue
                                    End If
                                End If
                            End If
                            ' The entry is normalised through CDbl, so "007" is written as 7.
                            _qAry(numQItem) = CDbl(txtThis.Text).ToString

                            ' The token three back is the joining AND or OR, if any, and it
                            ' prefixes this entry in the summary.
                            Dim numAndOr As String = _qAry(numQItem - 3).ToUpper
                            If numAndOr <> "AND" And numAndOr <> "OR" Then
                                numAndOr = ""
                            Else
                                numAndOr = " " & numAndOr.Trim & " "
                            End If
                            If _userSelections.Length = 0 Then
                                _userSelections = previousField.Replace("_", " ") & " " & _qAry(numQItem - 1) & " " & txtThis.Text & ", "
                            Else
                                _userSelections += numAndOr & previousField.Replace("_", " ") & " " & _qAry(numQItem - 1) & " " & txtThis.Text & ", "
                            End If

                        End If

                    ' Dates must parse and must not resolve to year 1900. The entry is rewritten
                    ' in short date form and shares the range check with @NUMBER, compared as
                    ' dates.
                    Case "#@DATE#"
                        numFields += 1
                        Dim txtThis As TextBox = CType(Panel1.Controls("TextBox" & numFields.ToString), TextBox)
                        If Not IsDate(txtThis.Text) Then
                            Dim strMessage As String = "Please enter a valid date in your system's short date format (example: mm/dd/yyyy)."
                            MessageBox.Show(strMessage, "Invalid Entry", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            txtThis.Select()
                            retValue = False
                            numFields -= 1
                            Return retValue
                        Else
                            If CDate(txtThis.Text).Year = 1900 Then
                                Dim strMessage As String = "Please include the Year in the date."
                                MessageBox.Show(strMessage, "Invalid Entry", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                txtThis.Select()
                                retValue = False
                                numFields -= 1
                                Return retValue
                            End If
                            txtThis.Text = CDate(txtThis.Text).ToShortDateString
                            If numSmallVal.Length = 0 Then
                                numSmallVal = txtThis.Text
                                numSmallField = previousField
                            ElseIf numBigVal.Length = 0 Then
                                numBigVal = txtThis.Text
                                numBigField = previousField
                            End If
                            If numSmallVal.Length > 0 And numBigVal.Length > 0 Then
                                If numSmallField.ToUpper = numBigField.ToUpper Then  'make sure a valid range of dates
                                    If CDate(numBigVal) < CDate(numSmallVal) Then
                                        Dim strMessage As String = "The date, '" & numBigVal & "', cannot be before " & numSmallVal & "."
                                        MessageBox.Show(strMessage, "Invalid Entry", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                        txtThis.Select()
                                        retValue = False
                                        Return retValue
                                    End If
                                End If
                            End If
                            _qAry(numQItem) = mData.TranslateDateToQueryString(CDate(txtThis.Text), isSQL, True)

                            Dim numAndOr As String = _qAry(numQItem - 3).ToUpper
                            If numAndOr <> "AND" And numAndOr <> "OR" Then
                                numAndOr = ""
                            Else
                                numAndOr = " " & numAndOr.Trim & " "
                            End If
                            If _userSelections.Length = 0 Then
                                _userSelections = previousField.Replace("_", " ") & " " & _qAry(numQItem - 1) & " " & txtThis.Text & ", "
                            Else
                                _userSelections += numAndOr & previousField.Replace("_", " ") & " " & _qAry(numQItem - 1) & " " & txtThis.Text & ", "
                            End If
                        End If

                    ' The entered date is walked back day by day to the first day of its week,
                    ' Sunday or Monday. The token becomes that start plus an upper bound six days
                    ' later, while the operator before it stays: "OrderDate >= @WEEK-MONDAY" with
                    ' a Thursday gives the Monday three days earlier through the following Sunday.
                    Case "@WEEK-SUNDAY", "'@WEEK-SUNDAY'", "#@WEEK-SUNDAY#",
                             "@WEEK-MONDAY", "'@WEEK-MONDAY'", "#@WEEK-MONDAY#"
                        numFields += 1
                        Dim txt As TextBox = CType(Panel1.Controls("TextBox" & numFields.ToString), TextBox)
                        If Not IsDate(txt.Text) Then
                            Dim strMessage As String = "Please enter a valid date in your system's short date format (example: mm/dd/yyyy)."
                            MessageBox.Show(strMessage, "Invalid Entry", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            txt.Select()
                            retValue = False
                            Return retValue
                        Else
                            If CDate(txt.Text).Year = 1900 Then
                                Dim strMessage As String = "Please include the Year in the date."
                                MessageBox.Show(strMessage, "Invalid Entry", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                txt.Select()
                                retValue = False
                                Return retValue
                            End If
                            txt.Text = CDate(txt.Text).ToShortDateString

                            If numSmallVal.Length = 0 Then
                                numSmallVal = txt.Text
                            ElseIf numBigVal.Length = 0 Then
                                numBigVal = txt.Text
                            End If

                            If numSmallVal.Length > 0 And numBigVal.Length > 0 Then
                                ' Unlike the @NUMBER check, this comparison does not require the
                                ' two entries to share a field.
                                If CDate(numBigVal) < CDate(numSmallVal) Then
                                    Dim strMessage As String = "The date, '" & numBigVal & "', cannot be before " & numSmallVal & "."
                                    MessageBox.Show(strMessage, "Invalid Entry", MessageBoxButtons.OK, MessageBoxIcon.Information)
                                    txt.Select()
                                    retValue = False
                                    Return retValue
                                End If
                            End If

                            Dim weekStart As Date = CDate(txt.Text)
                            Dim dayOfWeek As Integer = 1  'Sunday
                            If curFld.ToUpper.Contains("MONDAY") Then dayOfWeek = 2

                            ' Weekday counted from Sunday numbers Sunday 1 and Monday 2, matching
                            ' dayOfWeek.
                            Do While Weekday(weekStart, FirstDayOfWeek.Sunday) <> dayOfWeek
                                weekStart = DateAdd(DateInterval.Day, -1, weekStart)
                            Loop
                            numSmallVal = mData.TranslateDateToQueryString(weekStart, isSQL, True)
                            weekStart = DateAdd(DateInterval.Day, 6, weekStart)
                            numBigVal = mData.TranslateDateToQueryString(weekStart, isSQL, True)
                            _qAry(numQItem) = numSmallVal & " AND " & _qAry(numQItem - 2) & " <= " & numBigVal
                            Dim numAndOr As String = _qAry(numQItem - 3).ToUpper
                            If numAndOr <> "AND" And numAndOr <> "OR" Then
                                numAndOr = ""
                            Else
                                numAndOr = " " & numAndOr.Trim & " "
                            End If
                            ' Date delimiters are stripped for the summary's "Week Beginning"
                            ' text.
                            numSmallVal = numSmallVal.Replace("#", "")
                            numSmallVal = numSmallVal.Replace("'", "")
                            _userSelections += previousField.Replace("_", " ") & " (Week Beginning " & numSmallVal & ")" & numAndOr

                        End If
                End Select
            Next
            ' Trailing joiners and commas are trimmed from the summary: "Status = Open, Amount >=
            ' 5," ends as "Status = Open, Amount >= 5".
            _userSelections = _userSelections.Trim
            If _userSelections.EndsWith("AND") Then
                _userSelections = _userSelections.Substring(0, _userSelections.Length - 3)
            ElseIf _userSelections.EndsWith("OR") Then
                _userSelections = _userSelections.Substring(0, _userSelections.Length - 2)
            End If
            _userSelections = _userSelections.TrimEnd(","c)
            ' Blanked tokens leave extra spaces in the joined query.
            _thisQuery = Join(_qAry, " ")

        Catch ex As Exception
            retValue = False
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return retValue
    End Function
    ''' <summary>
    ''' OK closes the dialog only when CollectData accepts every entry; otherwise the form stays
    ''' open with the offending control focused.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        Try
            If ValidateInput() Then
                _isClosing = True
                Me.DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Cancel makes ShowDialog return Cancel, which PromptUserWithQuery turns into "CANCELLED".
    ''' </summary>
    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        On Error Resume Next
        _isClosing = True
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub
    ''' <summary>
    ''' Validation and collection are a single step, so a True result means _thisQuery already holds
    ''' the rewritten query.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Dim retValue As Boolean = False
        Try
            retValue = CollectData()
        Catch ex As Exception
            retValue = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return retValue
    End Function
#End Region

End Class
