Option Explicit On

Imports System.IO

Friend NotInheritable Class gCalcs

#Region "Calc Base Routines"

  Private Shared _fDelim As String = "###"
  Private Shared _concatDelim As String = "#--#"

#End Region

#Region "Public Formula Variables"

  Friend Const ROUNDUPS_ALL As String = "No Rounding|5 Cents|9 Cents|95 Cents|99 Cents|Dollar|" &
                                        "Ten Dollars|Hundred Dollars|Thousand Dollars"
#End Region

#Region "Private Formula Variables"

  Private Shared STD_FORMULAS As String = _
  "@NUMBER([field1] + [field2]; - [field3]; * [field4]; / [field5])|" &
  "@NUMBERW([field1] + [field2]; - [field3]; * [field4]; / [field5])|" &
  "@IF(test formula ! value if true ! value if false)|" &
  "@MARKUPDOWN([base amount field], [adjRate field], [round type field])|" &
  "@ROUNDNUMBER([number field], [roundup choice])|" &
  "@NUMBERSONLY([field name])|" &
  "@USERINITIALS|" &
  "@ISIMAGE([file name field])|@USERNAME|" &
  "@LENGTH([field(s) or value])|" &
  "@EDITOR|" &
  "@LASTEDITOR|" &
  "@EDITDATE|" &
  "@EDITDATENUM|" &
  "@EDITDATELOCAL|" &
  "@CREATEDATE|" &
  "@CREATORNAME|" &
  "@DEFAULT(<value>)|@KEYID|@BIRTHDAY|@CURRENTAGE([birth date field])|@TODAY|@TIMEORDER|@DATETIMEORDER([datefield])|" &
  "@NOW|" &
  "@KEYCODE([applicationField])|@YEAR([date field])|@YEARTODAY|@YEARMONTHTEXT|" &
  "@MAINTENANCEYEARSTART([datefield])|@QUARTER([date fieldname])|" &
  "@PHOTODATETIME(<photo field name>)|@YEAR-MONTH-DAY([datefield])|" &
  "@MONTHENDDATE([date fieldname])|" &
  "@MONTHTEXT([date fieldname])|@MONTH([date fieldname])||" &
  "@NEARESTMONTHENDDATE([date fieldname])|" &
  "@DAYTEXTTODAY|" &
  "@DAYTEXT([date fieldname])|@YEAR-MONTH([date fieldname])|" &
  "@DATEFROMYEARMONTHTEXT([fieldname])|" &
  "@DATEDIFFDAYS([date fieldname] OR @TODAY, [date fieldname] OR @TODAY)|" &
  "@DATEDIFFWORKDAYS([date fieldname] OR @TODAY, [date fieldname] OR @TODAY)|" &
  "@DATEDIFFTIME([time fieldname], [time fieldname])|" &
  "@DAYNUMBER([date fieldname])|" &
  "@DATECONVERT_MMDDYYYY([date fieldname])||" &
  "@SYSTEMSETTING(<systemKey>)|" &
  "@DATE(<textvalue>)|" &
  "@RTFTEXT([Comments])|" &
  "@COPYRIGHT|" &
  "@PADLEFT([fieldname], <length>, <character>)|" &
  "@PADRIGHT([fieldname], <length>, <character>)|" &
  "@LEFT([fieldname], <length>)|@UPPER([fieldnames or value])|" &
  "@LOWER([fieldnames or value])|" &
  "@RIGHT([fieldname], <length>)|" &
  "@FORMAT([field], dd-MMM-yyyy)|@FORMATNUMBER([field], 'n2')|" &
  "@MONTHSPAST([datefield])|" &
  "@YEARSPAST([datefield])|@MONTHSDIFF([datefield1], [datefield2])|" &
  "@WEEKDAY([datefield])|@NEXTDATE([datefield], [timePeriod], " &
  "[numberOfPeriods], calcFutureDate=True [-1=False])|@CONTAINS([fieldname], <textToFind>, <textToReturnIfNotFound>, <textToReturnIfFound)|" &
  "@FILENAME([fieldname])|" &
  "@FILETYPE([fieldname])|" &
  "@FIELDNAME([text to cleanup])|" &
  "@WORKDAYSINDATERANGE([startDate], [endDate], [workDays])|" &
  "@MONTHFIRSTDATE([datefield])|" &
  "@MONTHLASTDATE([datefield])|@LASTMONTHTEXT([fieldName])|" &
  "@MONTHBEGDATE([monthText], [yearText])|@MONTHENDDATE([monthText], [yearText])|@FISCALYEARSTARTDATE(" &
  "[fiscalYrEndDate])|@FISCALYEARENDDATE([fiscalEndMonthText], " &
  "[yearText], [date])|@PREVIOUSMONTHYEAR([monthName] - [yearxxxx])|" &
  "@PREVIOUSMONTH([monthName] - [yearxxxx])|" &
  "@ENCRYPT([fieldname])|" &
  "@UNENCRYPT([fieldname])"

#End Region

#Region "Calc Field-Level Variables"

  Friend Shared ROUNDUP_NONE As String = "No Rounding"
  Friend Shared ROUNDUP_5CENTS As String = "5 Cents"
  Friend Shared ROUNDUP_9CENTS As String = "9 Cents"
  Friend Shared ROUNDUP_95CENTS As String = "95 Cents"
  Friend Shared ROUNDUP_99CENTS As String = "99 Cents"
  Friend Shared ROUNDUP_DOLLAR As String = "Dollar"
  Friend Shared ROUNDUP_TEN As String = "Ten Dollars"
  Friend Shared ROUNDUP_HUNDRED As String = "Hundred Dollars"
  Friend Shared ROUNDUP_THOUSAND As String = "Thousand Dollars"

#End Region

#Region "Items Formula Variables"

  Friend Shared TEXT_FORMULAS As String = "@PARENTHESES|@BRACKETS|@CURLYBRACES|" &
    "@LEFTCOMMA|@LEFTSPACE|@LEFTPOUND|@LEFTPAREN|" &
    "@LEFTDASH|@LEFTSPACEDASHSPACE|" &
    "@LEFTUNDERSCORE|@LEFTCOLON|@LEFTEQUALS|" &
    "@RIGHTCOMMA|@RIGHTSPACE|@RIGHTSPACEDASH|" &
    "@RIGHTPOUND|@RIGHTDASH|" &
    "@RIGHTUNDERSCORE|@RIGHTCOLON|@RIGHTEQUALS|@RIGHTPAREN"

#End Region

  Friend Shared Function ReplicationEditDate() As Double
    'returns a number value for saving the date
    'when each replication update is saved to the record history.
    'this value is saved to sm{appname}ReplicationDetail.lastEditDate_n
    'field.

    Dim currentDate As Date = Date.Now
    currentDate = currentDate.ToUniversalTime
    Return CDbl(currentDate.ToOADate.ToString)
  End Function

  Friend Shared Function AllFormulas() As ArrayList
    'creates a string array of all formulas that can be assigned to a field
    'when attached to a table.
    Dim allItems As New ArrayList()

    Try
      'first standard formulas
      Dim formulaItems() As String = STD_FORMULAS.Split(CChar("|"))
      For Each formula As String In formulaItems
        allItems.Add(formula)
      Next

      'then text formulas
      formulaItems = TEXT_FORMULAS.Split(CChar("|"))
      For Each formula As String In formulaItems
        allItems.Add(formula)
      Next

      formulaItems = Nothing

    Catch ex As Exception
      allItems.Clear()
      mData.WriteErrorLog("AllFormulas:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try
    Return allItems
  End Function

  'calculations
  Friend Shared Sub CalculateFormulas(ByRef dRow As DataRow, ByRef fldAry() As String, ByRef typAry() As String,
                                      ByRef fmtAry() As String, ByRef calcAry() As String, Optional ByVal keyID As String = "")
    Dim calcField As String = ""

    Try
      dRow.BeginEdit()

      For c As Integer = 0 To calcAry.GetUpperBound(0)
        'each calcAry element contains a formula like:
        '@NUMBER([amount1] + [amount2])
        If calcAry(c).Length > 0 Then
          Dim formulaField As String = calcAry(c)

          '----------------------------------------
          'get current value in column in selected table
          Dim currentValue As String = ""
          If dRow(fldAry(c)) Is Nothing Then
          Else
            If dRow(fldAry(c)) Is DBNull.Value Then
            Else
              currentValue = dRow(fldAry(c)).ToString
            End If
          End If
          '----------------------------------------

          'values placed into a query get their quotes doubled
          Dim isQuery As Boolean = False
          For Each formulaLine As String In formulaField.Replace(_fDelim, vbLf).Split(CChar(vbLf))
            If formulaLine.Trim.TrimStart(CChar("@")).ToUpper.StartsWith("SELECT ") Then isQuery = True
          Next
          Dim funValue As String = ReplaceFieldNamesWithValues(dRow, fldAry, fmtAry, formulaField, True, isQuery)

          'see if this is a combined formula containing @Var1 or like strings
          If funValue.Contains(_fDelim) Then
            '@var1 or like were found - get and perform each individual formula
            funValue = ProcessMultipleFormulas(funValue, currentValue, "")

          ElseIf funValue.ToUpper.StartsWith("@IF(") Then
            'evaluate if statement - if formula was not found in the statement, the
            'statement is considered true.
            '@IF ( x = 1 AND y = 2 ! value if true ! value if false )
            funValue = funValue.Replace("@IF(", "")
            If funValue.EndsWith(")") Then
              funValue = funValue.Substring(0, funValue.Length - 1)
            End If
            funValue = EvaluateIfStatement(funValue, currentValue, keyID, typAry(c))

          ElseIf funValue.ToUpper.StartsWith("@PHOTODATETIME") Then
            'this formula gets the photo date of a photo field
            If currentValue.Length = 0 Then
              calcField = "@PHOTODATETIME("
              Dim formulaKey As String = funValue.Substring(calcField.Length).Trim
              formulaKey = formulaKey.TrimEnd(CChar(")"))
              If fldAry.Contains(formulaKey) Then
                'get picObject
                Dim picObject As Object = dRow(formulaKey)
                If picObject IsNot Nothing Then
                  If picObject IsNot DBNull.Value Then
                    Dim picDate As Object = GetPhotoDateFromField(picObject)
                    If IsDate(picDate) Then
                      funValue = CDate(picDate).ToString
                    Else
                      funValue = ""
                    End If
                  End If
                End If
              End If
            Else
              funValue = currentValue
            End If
          Else
            'evaluate field
            If funValue.Contains("@") Or funValue.ToUpper.StartsWith("SELECT ") Then
              funValue = EvaluateFieldFormula(funValue, currentValue, keyID, typAry(c))
            End If
          End If

          'convert the returned value to the fields type 
          'and save in row
          Select Case typAry(c)
            Case mData.FLDTYPE_INT
              If funValue Is DBNull.Value Then funValue = 0
              If funValue.ToString.Length = 0 Then funValue = 0
              If IsNumeric(funValue) Then
                dRow(fldAry(c)) = CInt(funValue)
              Else
                dRow(fldAry(c)) = 0
              End If
            Case mData.FLDTYPE_BIGINT
              If funValue Is DBNull.Value Then funValue = 0
              If funValue.ToString.Length = 0 Then funValue = 0
              If IsNumeric(funValue) Then
                dRow(fldAry(c)) = CLng(funValue)
              Else
                dRow(fldAry(c)) = 0
              End If

            Case mData.FLDTYPE_NUMERIC
              If funValue Is DBNull.Value Then funValue = 0
              If funValue.ToString.Length = 0 Then funValue = 0
              If IsNumeric(funValue) Then
                dRow(fldAry(c)) = CDbl(funValue)
              Else
                dRow(fldAry(c)) = 0
              End If
            Case mData.FLDTYPE_DATE
              'set empty date value to null for date field
              If funValue = "''" Then funValue = ""

              If IsDate(funValue) Then
                dRow(fldAry(c)) = CDate(funValue)
              Else
                dRow(fldAry(c)) = DBNull.Value
              End If
            Case mData.FLDTYPE_IMAGE
              'ignore any attempt to add formulas to picture fields
            Case Else
              Select Case fldAry(c)
                Case "IsActive", "IsDeleted", "IsEdited"
                  'change response from 0 to No, 1 to Yes
                  Select Case funValue
                    Case "0", "No"
                      funValue = "No"
                    Case Else
                      funValue = "Yes"
                  End Select

                Case Else
                  funValue = ReplaceCarriageReturns(funValue)
              End Select
              dRow(fldAry(c)) = funValue
          End Select
        End If
      Next c
      dRow.EndEdit()

    Catch ex As Exception
      If dRow IsNot Nothing Then dRow.EndEdit()
      mData.WriteErrorLog("CalculateFormulas:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try

  End Sub

  Friend Shared Function GetPhotoDateFromField(ByRef picObject As Object) As Object
    Dim photoDate As Object = DBNull.Value

    Try
      If picObject IsNot Nothing And picObject IsNot DBNull.Value Then
        If IsArray(picObject) Then
          Dim objBytes() As Byte = CType(picObject, Byte())
          If objBytes.Length > 1 Then
            Dim bmpFilePath As String = gFiles.CreateTempDirTempFile(".bmp", "", "")
            If gFiles.WriteBinaryFile(bmpFilePath, objBytes) Then
              If File.Exists(bmpFilePath) Then
                Dim picValue As String = gUtils.PhotoDateTaken(bmpFilePath)
                If picValue.Length > 0 Then
                  If IsDate(picValue) Then
                    photoDate = CDate(picValue)
                  End If
                End If
              End If
            End If
          End If
          objBytes = Nothing
        End If
      End If

    Catch ex As Exception
      mData.WriteErrorLog("GetPhotoDateFromField:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try
    Return photoDate
  End Function

  Friend Shared Function GetFieldsFromFormula(formula As String) As ArrayList
    'returns an arrayList of field names contained within
    'the formula or an empty list if no field name was found
    Dim allFields As New ArrayList
    Dim currentField As String = ""
    Dim appending As Boolean = False
    'this function processes the formula from beginning to end
    'when a [ is found, the characters are appended until a ] is found.

    Dim x As Integer = 0

    Try
      If formula.Contains("[") And formula.Contains("]") Then
        'get all characters from formula... add each 
        'to string and check for end field. When a field
        'is terminated, add field to collection
        'and clear field to begin looking for another field
        For x = 0 To formula.Length - 1
          Dim currentChar As String = formula.Substring(x, 1)
          If currentChar = "]" Then
            appending = False
          End If

          'add non-bracket characters until a ]
          If appending Then
            currentField &= currentChar
          End If

          If currentChar = "[" Then
            appending = True

            'save current field and restart
            If currentField.Length > 0 Then
              If Not allFields.Contains(currentField) Then
                allFields.Add(currentField)
              End If
            End If
            currentField = ""
          End If
        Next

        'save the last field
        If currentField.Length > 0 Then
          If Not allFields.Contains(currentField) Then
            allFields.Add(currentField)
          End If
        End If
      End If

    Catch ex As Exception
      'clear output
      allFields.Clear()
      mData.WriteToLog(ex, False, "")
    End Try
    Return allFields
  End Function

  Friend Shared Function EvaluateFieldFormula(formula As String, currentValue As String, Optional ByVal keyID As String = "",
                                               Optional ByVal fldType As String = "") As String
    'evaluates a single field formula and returns the value as text
    'optional parameters:
    '1-keyID = the key of the row currently selected.
    '2-fldType = the sql data type of the field for which this is
    'the formula.
    '======================
    Dim results As String = ""
    Dim calcResults As Double = 0
    Dim workArea As String = ""
    Dim todayDate As Date = Date.Today
    Dim decValue As Integer = 0
    Dim x As Integer = 0
    Dim workDayCount As Long

    Try
      formula = formula.Trim
      formula = formula.Trim(CChar(vbCr))
      If Not formula.ToUpper.StartsWith("@RTFTEXT") Then
        'multiline formulas and formulas with @var text
        'are evaluated one by one
        If formula.Contains(vbCrLf) Or formula.Contains(_fDelim) Then
          results = ProcessMultipleFormulas(formula, currentValue, "")
          Return results
        ElseIf formula.ToUpper.StartsWith("@IF(") Then
          'Return when completed - cr/lf and @var formulas not allowed
          results = EvaluateIfStatement(formula, currentValue, keyID, fldType)
          Return results
        End If
      End If
      results = formula

      If formula.ToUpper.StartsWith("SELECT ") Or formula.ToUpper.StartsWith("@SELECT ") Then
        'get the values from the first column of the query.
        If formula.ToUpper.Contains((" FROM ")) Then
          formula = formula.TrimStart(CChar("@"))
          results = ""
          Dim connectStr As String = mData.CurrentConnectionString
          If connectStr.Length > 0 Then
            Dim tableName As String = mData.ReadTableNameFromQuery(formula, False)
            Dim myTable As DataTable = gData.ReadDataTable(connectStr, formula, "", tableName, "", "", "", "", "", 0, False)
            If myTable IsNot Nothing Then
              If myTable.Rows.Count > 0 Then
                Dim delim As String = "|"
                For x = 0 To myTable.Rows.Count - 1
                  Dim value As String = myTable.Rows(x)(0).ToString.Trim
                  If value.Length > 0 Then
                    If value.Contains(_concatDelim) Then
                      value = value.Replace(_concatDelim, delim)
                      Dim valArray() As String = value.Split(CChar(delim))
                      For Each v As String In valArray
                        If v.Length > 0 Then
                          If Not results.EndsWith(v & delim) Then
                            If Not results.Contains(delim & v & delim) Then
                              results = results & v & delim
                            End If
                          End If
                        End If
                      Next
                      valArray = Nothing
                    Else
                      If Not results.EndsWith(value & delim) Then
                        If Not results.Contains(delim & value & delim) Then
                          results = results & value & delim
                        End If
                      End If
                    End If
                  End If
                Next
                If results.Length > 0 Then
                  results = results.Trim
                  results = results.TrimStart(CChar(delim))
                  results = results.TrimEnd(CChar(delim))
                  results = results.Replace(";", ",")
                  results = results.Replace(delim, "; ")
                End If
              End If
            End If
            myTable = Nothing
          End If
        End If

      Else
        If formula.StartsWith("@") Then
          Select Case True
            Case formula.ToUpper.StartsWith("@KEYID")
              If currentValue.Length = 0 Then
                results = mData.CreateUniqueID()
              End If


            Case formula.ToUpper.StartsWith("@COPYRIGHT")
              results = currentValue
              If currentValue.Length = 0 Then _
                results = My.Application.Info.Copyright


            Case formula.ToUpper.StartsWith("@COPY") 'close enough
              results = currentValue


            Case formula.ToUpper.StartsWith("@TEXT(")
              'replaces field names with values
              workArea = "@TEXT("
              formula = formula.Substring(workArea.Length).Trim
              results = formula.TrimEnd(CChar(")")).Trim


            Case formula.ToUpper.StartsWith("@LENGTH(")
              workArea = "@LENGTH("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")")).Trim
              results = formula.Length.ToString

            Case formula.ToUpper.StartsWith("@SYSTEMSETTING(")
              workArea = "@SYSTEMSETTING("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))

              Select Case formula
                Case ""

                Case Else
                  'setting is determined based on the setting key
                  results = gBase.ReadSystemSetting(formula, False, False)
              End Select

            Case formula.ToUpper.StartsWith("@RTFTEXT(")
              workArea = "@RTFTEXT("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              Select Case formula
                Case ""
                Case Else
                  'remove formatting tags from comment
                  Dim newRtf As New RichTextBox
                  Try
                    newRtf.Rtf = formula
                    results = newRtf.Text
                  Finally
                    newRtf.Dispose()
                  End Try
                  'insert commas at the end of each line
                  results = results.Replace(vbLf, ", ")
                  'remove comma after various punctuation
                  results = results.Replace(".,", ".")
                  results = results.Replace(";,", ";")
                  results = results.Replace(":,", ":")
                  results = results.Replace("-,", "-")
                  results = results.Replace("!,", "!")
                  results = results.Replace("?,", "?")
                  results = results.Replace(",,", ",")
                  results = results.Replace(",,", ",")
                  newRtf = Nothing
              End Select

            Case formula.ToUpper.StartsWith("@NUMBERSONLY")
              'removes non-digits from the return value
              workArea = "@NUMBERSONLY("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))

              Dim numbersOnly As String = formula
              If numbersOnly.Length > 0 Then
                If Not IsNumeric(numbersOnly) Then
                  'return numbers only
                  numbersOnly = ""
                  For x = 0 To formula.Length - 1
                    Dim char1 As String = formula.Substring(x, 1)
                    If IsNumeric(char1) Then numbersOnly &= char1
                  Next
                End If
              Else
                numbersOnly = "0"
              End If
              results = numbersOnly


            Case formula.ToUpper.StartsWith("@NUMBER")
              'returns a number
              Dim usingTextValues As Boolean = False
              decValue = -1
              If formula.ToUpper.StartsWith("@NUMBER(") Then
                workArea = "@NUMBER("
              Else
                workArea = formula.Substring("@NUMBER".Length)
                workArea = workArea.Substring(0, 1)
                If IsNumeric(workArea) Then
                  decValue = CInt(workArea)
                  workArea = "@NUMBER" & decValue.ToString
                ElseIf workArea = "W" Then
                  usingTextValues = True
                  workArea = "@NUMBERW"
                End If
              End If

              formula = formula.Replace(workArea, "")
              formula = formula.TrimStart(CChar("("))
              formula = formula.TrimEnd(CChar(")"))
              calcResults = EvaluateNumberFormula(formula, usingTextValues)
              If decValue > -1 Then calcResults = CDbl(FormatNumber(calcResults, decValue))
              results = calcResults.ToString


            Case formula.ToUpper.StartsWith("@FORMATNUMBER(")
              'formats the value based on the format value within the
              'second part of the formula
              workArea = "@FORMATNUMBER("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              Dim fldValues() As String = formula.Split(CChar(","))
              If fldValues.GetUpperBound(0) = 1 Then
                Dim displayValue As Double = 0
                Dim formatValue As String = "n2"
                If fldValues(0).Length > 0 Then
                  If IsNumeric(fldValues(0)) Then
                    displayValue = CDbl(fldValues(0))
                  End If
                End If
                fldValues(1) = fldValues(1).Trim
                If fldValues(1).Length > 0 Then
                  formatValue = fldValues(1)
                End If
                fldValues = Nothing
                results = gText.FormatDisplayText(displayValue.ToString, formatValue)
              End If


            Case formula.ToUpper.StartsWith("@ROUNDNUMBER")
              'rounds the number by the roundup choice
              workArea = "@ROUNDNUMBER("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              Dim fldValues() As String = formula.Split(CChar(","))
              If fldValues.GetUpperBound(0) = 1 Then
                Dim fldValue As Double = 0
                Dim typeValue As String = ""

                fldValues(0) = fldValues(0).Trim
                If IsNumeric(fldValues(0)) Then
                  fldValue = CDbl(fldValues(0))
                End If
                typeValue = fldValues(1).Trim
                results = RoundNumberValue(fldValue, typeValue).ToString


              Else
                results = currentValue
              End If
              fldValues = Nothing


            Case formula.ToUpper.StartsWith("@MARKUPDOWN")
              'returns the adjusted value of a field using the @MarkUpDown
              'formula which simply accepts three specific values.
              workArea = "@MARKUPDOWN("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              Dim fldValues() As String = formula.Split(CChar(","))
              If fldValues.GetUpperBound(0) = 2 Then
                'default items not replaced with values are set by
                'their initialization
                Dim baseValue As Double = 0
                Dim adjValue As Double = 0
                Dim roundUpType As String = ""

                fldValues(0) = fldValues(0).Trim
                fldValues(1) = fldValues(1).Trim
                If IsNumeric(fldValues(0)) Then
                  baseValue = CDbl(fldValues(0))
                End If
                If IsNumeric(fldValues(1)) Then
                  adjValue = CDbl(fldValues(1))
                End If
                roundUpType = fldValues(2).Trim
                results = MarkUpOrDiscountValue(baseValue, adjValue, roundUpType).ToString
              Else
                results = formula
              End If
              fldValues = Nothing


            Case formula.ToUpper.StartsWith("@ISIMAGE")
              'returns Yes if the file name is a picture file, otherwise No
              workArea = "@ISIMAGE("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              Dim fileName As String = formula.ToLower
              results = "No"
              If fileName.EndsWith(".bmp") Or
                 fileName.EndsWith(".jpg") Or
                 fileName.EndsWith(".gif") Or
                 fileName.EndsWith(".tif") Or
                 fileName.EndsWith(".tiff") Or
                 fileName.EndsWith(".png") Then
                results = "Yes"
              End If

            Case formula.ToUpper.StartsWith("@FIELDNAME(")
              'returns the cleaned up name of the passed value or the
              'current value if there is one
              If currentValue.Length = 0 Then
                workArea = "@FIELDNAME("
                formula = formula.Substring(workArea.Length).Trim
                formula = formula.TrimEnd(CChar(")"))
                results = gText.CleanupTableName(formula, True)
              Else
                results = currentValue
              End If

            Case formula.ToUpper.StartsWith("@PREVIOUSMONTH(") Or
                 formula.ToUpper.StartsWith("@PREVIOUSMONTHYEAR(")
              'parameter is "month name - year".
              '1- @PREVIOUSMONTH - returns the name of the previous month
              '2- @PREVIOUSMONTHYEAR - returns the year of the previous month
              Dim returnYear As Boolean = formula.ToUpper.Contains("YEAR(")
              If returnYear Then
                workArea = "@PREVIOUSMONTHYEAR("
              Else
                workArea = "@PREVIOUSMONTH("
              End If
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))

              If formula.Contains("-") Then
                Dim mText As String = formula.Substring(0, formula.IndexOf("-")).Trim
                Dim yText As String = formula.Substring(formula.LastIndexOf("-") + 1).Trim
                If mText.Length > 0 And yText.Length > 0 Then
                  'determine number of passed month
                  Dim passMonth As Integer = gText.MonthNumberByName(mText)
                  If passMonth = 1 Then
                    passMonth = 12
                    yText = (CInt(yText) - 1).ToString
                  Else
                    passMonth -= 1
                  End If

                  'now have years and current month text.
                  If returnYear Then
                    results = yText
                  Else
                    results = gText.MonthNameByNumber(passMonth)
                  End If
                End If
              End If


            Case formula.ToUpper.StartsWith("@DATEDIFFTIME(")
              'returns the number of hours between two times
              'based on increments of 15 minutes
              workArea = "@DATEDIFFTIME("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              Dim fldValues() As String = formula.Split(CChar(","))
              If fldValues.Length = 2 Then
                Dim startTime As String = fldValues(0).Trim
                Dim endTime As String = fldValues(1).Trim
                If IsDate(startTime) And IsDate(endTime) Then
                  Dim hoursExtra As Double = 0
                  Dim minutesExtra As Double = DateDiff(DateInterval.Minute, CDate(startTime), CDate(endTime))
                  minutesExtra = System.Math.Abs(minutesExtra)
                  Do Until minutesExtra <= 60
                    minutesExtra -= 60
                    hoursExtra += 1
                  Loop
                  'round in a way that favors the caregiver
                  If minutesExtra > 0 And minutesExtra < 8 Then
                    minutesExtra = 0
                  ElseIf minutesExtra >= 8 And minutesExtra < 23 Then
                    minutesExtra = 0.25
                  ElseIf minutesExtra >= 23 And minutesExtra < 38 Then
                    minutesExtra = 0.5
                  ElseIf minutesExtra >= 38 And minutesExtra < 53 Then
                    minutesExtra = 0.75
                  ElseIf minutesExtra >= 53 Then
                    minutesExtra = 1
                  End If

                  results = FormatNumber(hoursExtra + minutesExtra, 2).ToString
                End If
              End If
              fldValues = Nothing


            Case formula.ToUpper.StartsWith("@DATEDIFFDAYS(")
              'returns the number of days between 2 dates
              'returns numeric values
              'note this formula differs from @datediffdaysplus,
              'which adds one to the number of days between the dates
              workArea = "@DATEDIFFDAYS("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              Dim fldValues() As String = formula.Split(CChar(","))
              If fldValues.Length = 2 Then
                Dim startDate As String = fldValues(0).Trim
                Dim endDate As String = fldValues(1).Trim
                If startDate.ToUpper = "@TODAY" Or
                   startDate.ToUpper = "TODAY" Then startDate = Date.Today.ToShortDateString
                If endDate.ToUpper = "@TODAY" Or
                   endDate.ToUpper = "TODAY" Then endDate = Date.Today.ToShortDateString
                results = "0"
                If startDate.Length > 0 And endDate.Length > 0 Then
                  If IsDate(startDate) And IsDate(endDate) Then
                    Dim days As Long = DateDiff(DateInterval.Day, CDate(startDate), CDate(endDate))
                    results = Math.Abs(days).ToString
                  End If
                End If
              End If
              fldValues = Nothing


            Case formula.ToUpper.StartsWith("@DATEDIFFDAYSPLUS(")
              'returns the number of days between 2 dates plus one
              'returns numeric values
              workArea = "@DATEDIFFDAYSPLUS("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              Dim fldValues() As String = formula.Split(CChar(","))
              If fldValues.Length = 2 Then
                Dim startDate As String = fldValues(0).Trim
                Dim endDate As String = fldValues(1).Trim
                If startDate.ToUpper = "@TODAY" Or
                   startDate.ToUpper = "TODAY" Then startDate = Date.Today.ToShortDateString
                If endDate.ToUpper = "@TODAY" Or
                   endDate.ToUpper = "TODAY" Then endDate = Date.Today.ToShortDateString
                results = "0"
                If startDate.Length > 0 And endDate.Length > 0 Then
                  If IsDate(startDate) And IsDate(endDate) Then
                    Dim days As Long = DateDiff(DateInterval.Day, CDate(startDate), CDate(endDate))
                    results = Math.Abs(days).ToString
                    'adding 1 makes a bi-weekly pay period total 15 days, not 14
                    results = CStr(CDbl(results) + 1)
                  End If
                End If
              End If
              fldValues = Nothing


            Case formula.ToUpper.StartsWith("@DATEDIFFWORKDAYS(")
              'returns the number of workdays between 2 dates
              'returns numeric values
              workArea = "@DATEDIFFWORKDAYS("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              Dim fldValues() As String = formula.Split(CChar(","))
              If fldValues.Length = 2 Then
                Dim startDate As String = fldValues(0).Trim
                Dim endDate As String = fldValues(1).Trim
                If startDate.ToUpper = "@TODAY" Or
                   startDate.ToUpper = "TODAY" Then startDate = ""
                If startDate.Length = 0 Then startDate = Date.Today.ToShortDateString
                If endDate.ToUpper = "@TODAY" Or
                   endDate.ToUpper = "TODAY" Then endDate = ""
                If endDate.Length = 0 Then endDate = Date.Today.ToShortDateString

                If IsDate(startDate) And IsDate(endDate) Then
                  'count each day that is not a saturday or sunday
                  Dim workDays As Integer = 0
                  Dim dayDate As Date = CDate(startDate)
                  Do Until dayDate > CDate(endDate)
                    If Weekday(dayDate) = vbSunday Or
                       Weekday(dayDate) = vbSaturday Then
                    Else
                      workDayCount += 1
                    End If
                    dayDate = DateAdd(DateInterval.Day, 1, dayDate)
                  Loop
                  results = Math.Abs(workDayCount).ToString
                End If
              End If
              fldValues = Nothing


            Case formula.ToUpper.StartsWith("@DATECONVERT_MMDDYYYY")
              'converts a date saved as numbers only (mddyyyy or mmddyyyy)
              'into a date.
              workArea = "@DATECONVERT_MMDDYYYY("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              results = ""
              If formula.Length > 0 And IsNumeric(formula) Then
                Dim fldMonth As String = ""
                Dim fldDay As String = ""
                Dim fldYear As String = ""
                'the year is the last four digits, and
                'the day and month are lumped together.
                'the month is usually one digit, but
                'can be two.  If four digits remain, the first
                'two characters are the month and the
                'last two are the day.  Otherwise
                'the first character is the month, and
                'the rest is the day.
                If formula.Length >= 6 Then
                  'get year
                  fldYear = formula.Substring(Len(formula) - 4)
                  'get non-year portion
                  workArea = formula.Substring(0, Len(formula) - 4)
                  If workArea.Length = 4 Then
                    fldMonth = workArea.Substring(0, 2)
                    fldDay = workArea.Substring(2)
                  Else
                    fldMonth = workArea.Substring(0, 1)
                    fldDay = workArea.Substring(1)
                  End If
                End If
                If fldYear.Length > 0 And fldMonth.Length > 0 And fldDay.Length > 0 Then
                  results = DateSerial(CInt(fldYear), CInt(fldMonth), CInt(fldDay)).ToShortDateString
                End If
              End If


            Case formula.ToUpper.StartsWith("@DATE(")
              'evaluates the raw text of the formula and returns
              'a legit date.
              workArea = "@DATE("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 And IsDate(formula) Then
                results = CDate(formula).ToShortDateString
              Else
                results = ""
              End If


            Case formula.ToUpper.StartsWith("@DAYTEXTTODAY")
              'returns the full text of the current day as of today.
              results = Format(Date.Today, "dddd")

            Case formula.ToUpper.StartsWith("@DAYTEXT")
              'returns the full text of the day of the date in the
              'date field
              workArea = "@DAYTEXT("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 And IsDate(formula) Then
                results = Format(DateValue(formula), "dddd")
              Else
                results = ""
              End If

            Case formula.ToUpper.StartsWith("@DAYNUMBER(")
              'returns the day of the month of the date in the
              'date field, or of today
              workArea = "@DAYNUMBER("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 And IsDate(formula) Then
                results = CDate(formula).Day.ToString
              Else
                results = Date.Today.Day.ToString
              End If

            Case formula.ToUpper.StartsWith("@WEEKDAY(")
              'returns a text value of 1-7 that correlates to a
              'weekday 1-sunday, 7-saturday
              workArea = "@WEEKDAY("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 And IsDate(formula) Then
                results = Weekday(CDate(formula)).ToString

              Else
                results = Weekday(Date.Today).ToString
              End If

            Case formula.ToUpper.Contains("@MONTHTEXT")
              'returns the month name of the date in the field
              workArea = "@MONTHTEXT("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 And IsDate(formula) Then
                results = Format(CDate(formula), "MMMM")
              Else
                results = ""
              End If

            Case formula.ToUpper.Contains("@MONTHSPAST")
              'returns the number of months from the date contained
              'in the field to today.
              'e.g. if today is April 30, 2010, and the past date is
              'May 1, 2009, the return value is 11.
              workArea = "@MONTHSPAST("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 And IsDate(formula) Then
                Dim pastDate As Date = CDate(formula)
                Dim returnValue As Long = DateDiff(DateInterval.Month, pastDate, Date.Today)
                results = Math.Abs(returnValue).ToString
              End If

            Case formula.ToUpper.Contains("@MONTHSDIFF")
              'returns absolute value number of months between two dates.
              workArea = "@MONTHSDIFF("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 Then
                Dim fldValues() As String = formula.Split(CChar(","))
                If fldValues IsNot Nothing Then
                  If fldValues.Length = 2 Then
                    'two values are found
                    fldValues(0) = fldValues(0).Trim
                    fldValues(1) = fldValues(1).Trim
                    If IsDate(fldValues(0)) And
                       IsDate(fldValues(1)) Then
                      Dim firstDate As Date = CDate(fldValues(0))
                      Dim secondDate As Date = CDate(fldValues(1))
                      Dim returnValue As Long = DateDiff(DateInterval.Month,
                                                         firstDate, secondDate)
                      results = Math.Abs(returnValue).ToString
                    End If
                  End If
                End If
                fldValues = Nothing
              End If


            Case formula.ToUpper.Contains("@LASTMONTHTEXT")
              'returns the full text of the month before the named month
              'uses the current month if no parameter is included.
              workArea = "@LASTMONTHTEXT("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length = 0 Then formula = Format(Date.Today, "MMMM")
              Dim monthCtr As Integer = 0
              For monthCtr = 1 To 12
                todayDate = DateValue(CStr(DateSerial(Date.Today.Year, monthCtr, 1)))
                results = Format(todayDate, "MMMM")
                If results = formula Then
                  If monthCtr = 1 Then
                    monthCtr = 12
                  Else
                    monthCtr -= 1
                  End If
                  todayDate = DateValue(CStr(DateSerial(Date.Today.Year, monthCtr, 1)))
                  results = Format(todayDate, "MMMM")
                  Exit For
                End If
              Next

            Case formula.ToUpper.Contains("@MONTHFIRSTDATE")
              'returns the first date of the month of the date field
              results = ""
              workArea = "@MONTHFIRSTDATE("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))

              If formula.Length > 0 Then
                If IsDate(formula) Then
                  Dim fldDate As Date = CDate(formula)
                  todayDate = DateSerial(fldDate.Year, fldDate.Month, 1)
                  results = todayDate.ToShortDateString
                End If
              End If


            Case formula.ToUpper.Contains("@MONTHLASTDATE")
              'returns the full date of the end of the month
              results = ""
              workArea = "@MONTHLASTDATE("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 Then
                If IsDate(formula) Then
                  Dim fldDate As Date = CDate(formula)
                  todayDate = DateSerial(fldDate.Year, fldDate.Month, 1)
                  todayDate = DateAdd(DateInterval.Month, 1, todayDate)
                  todayDate = DateAdd(DateInterval.Day, -1, todayDate)
                  results = todayDate.ToShortDateString
                End If
              End If


            Case formula.ToUpper.Contains("@MONTHBEGDATE")
              'returns the first date of the named month in the
              'named year.
              workArea = "@MONTHBEGDATE("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 Then
                Dim monthEndName As String = formula.Substring(0, formula.IndexOf(",")).Trim
                Dim yearEndName As String = formula.Substring(formula.LastIndexOf(",") + 1).Trim
                results = ""
                If IsNumeric(yearEndName) And yearEndName.Length = 4 Then
                  Dim iCtr As Integer = 0
                  Dim mEndNum As Integer = 1
                  For iCtr = 1 To 12
                    todayDate = DateValue(CStr(DateSerial(Date.Today.Year, iCtr, 1)))
                    results = Format(todayDate, "MMMM")
                    If results = monthEndName Then
                      'found first mentioned month
                      mEndNum = iCtr
                      Exit For
                    End If
                  Next
                  todayDate = DateSerial(CInt(yearEndName), mEndNum, 1)
                  results = todayDate.ToShortDateString
                End If
              End If


            Case formula.ToUpper.Contains("@MONTHENDDATE") And formula.Contains(",")
              'returns the full date of the end of the named month
              'in the named year.
              workArea = "@MONTHENDDATE("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 Then
                Dim monthEndName As String = formula.Substring(0, formula.IndexOf(",")).Trim
                Dim yearEndName As String = formula.Substring(formula.LastIndexOf(",") + 1).Trim
                results = ""
                If IsNumeric(yearEndName) And yearEndName.Length = 4 Then
                  Dim iCtr As Integer = 0
                  Dim mEndNum As Integer = 1
                  For iCtr = 1 To 12
                    todayDate = DateValue(CStr(DateSerial(Date.Today.Year, iCtr, 1)))
                    results = Format(todayDate, "MMMM")
                    If results = monthEndName Then
                      'found first mentioned month
                      mEndNum = iCtr
                      Exit For
                    End If
                  Next
                  todayDate = DateSerial(CInt(yearEndName), mEndNum, 1)
                  todayDate = DateAdd(DateInterval.Month, 1, todayDate)
                  todayDate = DateAdd(DateInterval.Day, -1, todayDate)
                  results = todayDate.ToShortDateString
                End If
              End If


            Case formula.ToUpper.Contains("@FISCALYEARENDDATE")
              'returns the fiscal year end date on or after the passed date
              'formula should be set with three parameters:
              '1-fiscal year end month name
              '2-the current fiscal year end year
              '3-the date
              results = ""
              workArea = "@FISCALYEARENDDATE("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 Then
                Dim fldValues() As String = formula.Split(CChar(","))
                If fldValues.GetUpperBound(0) = 2 Then
                  Dim monthEndName As String = fldValues(0).Trim
                  Dim yearEndName As String = fldValues(1).Trim
                  Dim targetDate As String = fldValues(2).Trim
                  If IsNumeric(yearEndName) And yearEndName.Length = 4 And IsDate(targetDate) Then
                    Dim monthEnd As Integer = 0
                    Dim mEndNum As Integer = 1
                    For monthEnd = 1 To 12
                      todayDate = DateValue(CStr(DateSerial(Date.Today.Year, monthEnd, 1)))
                      results = Format(todayDate, "MMMM")
                      If results = monthEndName Then
                        'found first mentioned month
                        mEndNum = monthEnd
                        Exit For
                      End If
                    Next

                    todayDate = DateSerial(CInt(yearEndName), mEndNum, 1)
                    todayDate = DateAdd(DateInterval.Month, 1, todayDate)  'get 1st day of next month
                    todayDate = DateAdd(DateInterval.Day, -1, todayDate) 'subtract one day to get last day of month
                    If todayDate < CDate(targetDate) Then
                      todayDate = DateAdd(DateInterval.Year, 1, todayDate)
                    End If
                    results = todayDate.ToShortDateString
                  End If
                End If
              End If


            Case formula.ToUpper.Contains("@FISCALYEARSTARTDATE")
              'returns the fiscal year start date from the
              'fiscal year end date
              results = ""
              workArea = "@FISCALYEARSTARTDATE("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 Then
                If IsDate(formula) Then
                  todayDate = CDate(formula)
                  todayDate = DateAdd(DateInterval.Day, 1, todayDate)
                  todayDate = DateAdd(DateInterval.Year, -1, todayDate)
                  results = todayDate.ToShortDateString
                End If
              End If


            Case formula.ToUpper.Contains("@FORMATDATE")
              'formats the date with the format text in the second value
              results = ""
              workArea = "@FORMATDATE("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 Then
                Dim dateValue As String = formula.Substring(0, formula.IndexOf(",")).Trim
                Dim formatValue As String = formula.Substring(formula.IndexOf(",") + 1).Trim
                If dateValue.Length > 0 And formatValue.Length > 0 Then
                  If IsDate(dateValue) Then
                    todayDate = CDate(dateValue)
                    results = todayDate.ToString(formatValue)
                  End If
                End If
              End If

            Case formula.ToUpper.Contains("@YEARSPAST")
              'returns the number of years from the date contained
              'in the field to today.
              workArea = "@YEARSPAST("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 And IsDate(formula) Then
                Dim pastDate As Date = CDate(formula)
                Dim returnValue As Long = DateDiff(DateInterval.Year, pastDate, Date.Today)
                results = Math.Abs(returnValue).ToString
              End If


            Case formula.ToUpper.Contains("@MONTHENDDATE(")
              'returns the last day of the month based
              'on the passed value.
              '-if the month is Jan, decrease year by 1 and set month to Dec.
              workArea = "@MONTHENDDATE("
              formula = formula.Substring(workArea.Length).Trim
              workArea = formula.TrimEnd(CChar(")"))
              results = currentValue
              If IsDate(workArea) Then
                todayDate = CDate(workArea)
                Dim theDay As Integer = todayDate.Day
                todayDate = CDate(workArea)
                Dim theYear As Integer = todayDate.Year
                todayDate = CDate(workArea)
                Dim theMonth As Integer = todayDate.Month
                'get previous month
                If theMonth = 1 Then
                  theMonth = 12
                  theYear -= 1
                End If
                'each month has a different last day.
                Select Case theMonth
                  Case 1, 3, 5, 7, 8, 10, 12
                    theDay = 31
                  Case 4, 6, 9, 11
                    theDay = 30
                  Case Else
                    'Feb 28 or 29
                    theDay = 28
                    If gText.IsLeapYear(theYear) Then
                      theDay = 29
                    End If
                End Select
                todayDate = DateSerial(theYear, theMonth, theDay)
                results = todayDate.ToShortDateString
              End If


            Case formula.ToUpper.Contains("@NEARESTMONTHENDDATE")
              'returns the month end date of the passed date
              workArea = "@NEARESTMONTHENDDATE("
              formula = formula.Substring(workArea.Length).Trim
              workArea = formula.TrimEnd(CChar(")"))
              results = currentValue
              If IsDate(workArea) Then
                todayDate = CDate(workArea)
                Dim theDay As Integer = todayDate.Day
                todayDate = CDate(workArea)
                Dim theYear As Integer = todayDate.Year
                todayDate = CDate(workArea)
                Dim theMonth As Integer = todayDate.Month

                If theDay < 16 Then
                  If theMonth = 1 Then
                    theMonth = 12
                    theYear -= 1
                  Else
                    theMonth -= 1
                  End If
                End If
                'each month has a different last day.
                Select Case theMonth
                  Case 1, 3, 5, 7, 8, 10, 12
                    theDay = 31
                  Case 4, 6, 9, 11
                    theDay = 30
                  Case Else
                    'Feb 28 or 29
                    theDay = 28
                    If gText.IsLeapYear(theYear) Then
                      theDay = 29
                    End If
                End Select
                todayDate = DateSerial(theYear, theMonth, theDay)
                results = todayDate.ToShortDateString
              End If


            Case formula.ToUpper.Contains("@NEXTDATE")
              '@nextdate( publicationDate , quarter, 3, [-1=False or blank=True])
              '@nextdate( publicationDate , month, 1 , [anything = False or blank=true])
              '@nextdate( publicationDate , day, 45, [anything = False or blank=true])
              workArea = "@NEXTDATE("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              results = currentValue
              If formula.Length > 0 Then
                Dim testValues() As String = formula.Split(CChar(","))
                If testValues Is Nothing Then

                ElseIf testValues.GetUpperBound(0) < 3 Then

                Else
                  testValues(0) = testValues(0).Trim
                  testValues(1) = testValues(1).Trim
                  testValues(2) = testValues(2).Trim
                  testValues(3) = testValues(3).Trim
                  Dim calcFutureDate As Boolean = True
                  If testValues.Length = 4 Then
                    'if a value of -1 is detected, set calcFutureDate to false
                    If testValues(3) = "-1" Then
                      calcFutureDate = False
                    End If
                  End If

                  If IsDate(testValues(0)) And
                     testValues(1).Length > 0 And
                     IsNumeric(testValues(2)) Then

                    results = CalculateNextDate(CDate(testValues(0)), testValues(1),
                                                CInt(testValues(2)), calcFutureDate)
                  End If
                End If
                testValues = Nothing
              End If


            Case formula.ToUpper.StartsWith("@WORKDAYSINDATERANGE(")
              'determines how many workdays were in the date range.
              'adds one for every day between the dates whose
              'weekday name is contained in the workdays text.
              'syntax: @workdaysindaterange( date1, date2, days )
              workArea = "@WORKDAYSINDATERANGE("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              Dim workdayCtr As Integer = 0
              If formula.Length > 0 Then
                Dim testValues() As String = formula.Split(CChar(","))
                If testValues Is Nothing Then
                ElseIf testValues.Length <> 3 Then
                Else
                  Dim firstdate As String = testValues(0)
                  Dim seconddate As String = testValues(1)
                  Dim workdays As String = testValues(2)

                  If IsDate(firstdate) And
                     IsDate(seconddate) And
                     workdays.Length > 0 Then
                    workdays = workdays.ToUpper
                    Dim dayDate As Date = CDate(firstdate)
                    Do Until dayDate > CDate(seconddate)
                      'get name of weekday for current date, test against workdays
                      Dim weekDayName As String = Microsoft.VisualBasic.DateAndTime.WeekdayName(Weekday(dayDate), False, FirstDayOfWeek.Sunday)
                      If workdays.Contains(weekDayName.ToUpper) Then
                        workdayCtr += 1
                      End If
                      dayDate = DateAdd(DateInterval.Day, 1, dayDate)
                    Loop
                  End If
                End If
                testValues = Nothing
              End If
              results = workdayCtr.ToString


            Case formula.ToUpper.StartsWith("@ENCRYPT(")
              'encrypts the text for the specified field name
              workArea = "@ENCRYPT("
              formula = formula.Substring(workArea.Length).Trim
              results = formula.TrimEnd(CChar(")"))
              If results.Length > 0 Then
                results = gPrefs.EncryptText(results)
              End If


            Case formula.ToUpper.StartsWith("@UNENCRYPT(")
              'unencrypts the text for the specified field name
              workArea = "@UNENCRYPT("
              formula = formula.Substring(workArea.Length).Trim
              results = formula.TrimEnd(CChar(")"))
              If results.Length > 0 Then
                results = gPrefs.UnencryptText(results)
              End If


            Case formula.ToUpper.StartsWith("@BIRTHDAY(")
              'returns the date of the next birthday
              workArea = "@BIRTHDAY("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              Dim birthDay As String = formula.ToLower
              'default value
              results = ""
              If birthDay.Length > 0 Then
                If IsDate(birthDay) Then
                  todayDate = DateValue(birthDay)
                  'get the month and day of the birthday
                  Dim birthMonth As Integer = todayDate.Month
                  Dim birthDayVal As Integer = todayDate.Day
                  'get year of current date
                  Dim thisYear As Integer = Date.Today.Year
                  'add years until the date is after today
                  todayDate = DateSerial(thisYear, birthMonth, birthDayVal)
                  Do Until todayDate > Date.Today
                    todayDate = DateAdd(DateInterval.Year, 1, todayDate)
                  Loop
                  results = todayDate.ToShortDateString
                End If
              End If


            Case formula.ToUpper.StartsWith("@CURRENTAGE(")
              'determines the current age in years based on the
              'date of birth
              workArea = "@CURRENTAGE("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              Dim bDay As String = formula.ToLower
              'default value
              results = "0"
              If bDay.Length > 0 Then
                If IsDate(bDay) Then
                  todayDate = DateValue(bDay)
                  Dim currentDate As Date = Date.Today
                  Dim ageValue As Integer = CInt(DateDiff(DateInterval.Year, todayDate, currentDate))
                  If todayDate.Month > currentDate.Month Then
                    ageValue -= 1
                  ElseIf todayDate.Month = currentDate.Month Then
                    If todayDate.Day > currentDate.Day Then
                      ageValue -= 1
                    End If
                  End If
                  results = ageValue.ToString
                End If
              End If


            Case formula.ToUpper.StartsWith("@TODAY")
              'returns today's date if the field is empty,
              'otherwise the current value
              results = currentValue
              If currentValue.Length = 0 Then
                results = Date.Today.ToShortDateString
              End If


            Case formula.ToUpper.StartsWith("@NOW")
              'returns the full date and time @ the moment
              'if the field is empty
              results = currentValue
              If currentValue.Length = 0 Then
                results = Date.Now.ToString
              End If


            Case formula.ToUpper.StartsWith("@TIMEORDER")
              '@TimeOrder(2:19 PM)
              'returns the time value used to sort.  Returns double
              'value to eight characters so value can be
              'converted back and forth to date

              results = ""
              formula = formula.Substring("@TIMEORDER(".Length).Trim
              formula = formula.TrimEnd(CChar(")"))

              results = formula.Trim
              If formula.Length > 0 Then
                If IsDate(formula) Then
                  results = TimeValue(formula).ToOADate.ToString
                  If results.Length < 8 Then results = results.PadRight(8, CChar("0"))
                  If results.Length > 8 Then results = results.Substring(0, 8)
                Else
                  results = "1"
                End If
              End If


            Case formula.ToUpper.StartsWith("@DATETIMEORDER")
              'returns the date and time value used to sort.  Returns double
              'value to eleven characters so value can be
              'converted back and forth to date
              results = ""
              formula = formula.Substring("@DATETIMEORDER(".Length).Trim
              formula = formula.TrimEnd(CChar(")"))

              results = formula.Trim
              If formula.Length > 0 Then
                If IsDate(formula) Then
                  todayDate = CDate(formula)
                  results = todayDate.ToOADate.ToString
                  If results.Length < 11 Then results = results.PadRight(11, CChar("0"))
                  If results.Length > 11 Then results = results.Substring(0, 11)
                Else
                  results = "1"
                End If
              End If


            Case formula.ToUpper.StartsWith("@VERSION")
              '@Version
              'returns the number of days from Jan 1, 2000 to the date
              results = ""
              formula = formula.Substring("@VERSION(".Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 Then
                If IsDate(formula) Then
                  Dim objDate As Date = CDate(formula)
                  Dim basedate As Date = DateSerial(2000, 1, 1)
                  results = DateDiff(DateInterval.Day, basedate, objDate).ToString
                End If
              End If


            Case formula.ToUpper.StartsWith("@YEARMONTHTEXT")
              'this was designed to return a value of:
              '2009-04 (April)
              formula = formula.Substring("@YEARMONTHTEXT(".Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              Dim theMonth As String = Month(Date.Today).ToString
              If formula.Length > 0 And IsDate(formula) Then
                results = Year(DateValue(formula)).ToString
                theMonth = Month(CDate(formula)).ToString
              Else
                results = Year(Date.Today).ToString
              End If
              If theMonth.Length = 1 Then theMonth = "0" & theMonth
              Dim newDate As Date = DateSerial(Date.Today.Year, CInt(theMonth), 1)
              results = results & "-" & theMonth & " (" & Format(newDate, "MMMM") & ")"


            Case formula.ToUpper.StartsWith("@QUARTER(")
              'used to get the quarter for any date
              'if no date is included, Today's date is used
              formula = formula.Substring("@QUARTER(".Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length = 0 Then
                formula = Date.Today.ToShortDateString
              ElseIf IsDate(formula) = False Then
                formula = Date.Today.ToShortDateString
              End If
              Select Case CDate(formula).Month
                Case 1, 2, 3
                  results = "1"
                Case 4, 5, 6
                  results = "2"
                Case 7, 8, 9
                  results = "3"
                Case Else
                  results = "4"
              End Select


            Case formula.ToUpper.StartsWith("@YEAR(")
              'no parameter - Use today's year
              'with date parameter - Use date.year
              formula = formula.Substring("@YEAR(".Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 And IsDate(formula) Then
                results = CDate(formula).Year.ToString
              Else
                results = Date.Today.Year.ToString
              End If


            Case formula.ToUpper.StartsWith("@YEAR-MONTH(")
              'no parameter - Use today's year and month
              'with date parameter - Use date.year and month
              formula = formula.Substring("@YEAR-MONTH(".Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              Dim theMonth As String = Date.Today.Month.ToString
              If formula.Length > 0 And IsDate(formula) Then
                results = CDate(formula).Year.ToString
                theMonth = CDate(formula).Month.ToString
              Else
                results = Date.Today.Year.ToString
              End If
              If theMonth.Length = 1 Then theMonth = "0" & theMonth
              results = results & "-" & theMonth


            Case formula.ToUpper.StartsWith("@YEAR-MONTH-DAY(")
              'no parameter - Use today's year, month and day
              'with date parameter - Use date.year, month and day
              formula = formula.Substring("@YEAR-MONTH-DAY(".Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              Dim theMonth As String = Date.Today.Month.ToString
              Dim theDay As String = Date.Today.Day.ToString
              If formula.Length > 0 And IsDate(formula) Then
                results = CDate(formula).Year.ToString
                theMonth = CDate(formula).Month.ToString
                theDay = CDate(formula).Day.ToString
              Else
                results = Date.Today.Year.ToString
              End If
              theMonth = theMonth.PadLeft(2, CChar("0"))
              theDay = theDay.PadLeft(2, CChar("0"))
              results = results & "-" & theMonth & "-" & theDay


            Case formula.ToUpper.StartsWith("@DATEFROMYEARMONTHTEXT(")
              'formulaText is formatted as YYYY-MM
              'return date is last day of that month
              workArea = "@DATEFROMYEARMONTHTEXT("
              formula = formula.Substring(workArea.Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              results = currentValue
              If formula.Length > 0 And formula.Contains("-") Then
                Dim yValue As String = formula.Substring(0, formula.IndexOf("-")).Trim
                Dim mValue As String = formula.Substring(formula.IndexOf("-") + 1).Trim
                If IsNumeric(yValue) And IsNumeric(mValue) Then
                  todayDate = DateSerial(CInt(yValue), CInt(mValue), 1)
                  todayDate = DateAdd(DateInterval.Month, 1, todayDate)
                  todayDate = DateAdd(DateInterval.Day, -1, todayDate)
                  results = todayDate.ToShortDateString
                End If
              End If


            Case formula.ToUpper.StartsWith("@MAINTENANCEYEARSTART(")
              'returns the first day of the month after the date,
              'one year later
              formula = formula.Substring("@MAINTENANCEYEARSTART(".Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If IsDate(formula) Then
                todayDate = CDate(formula)
                Dim theMonth As Integer = todayDate.Month + 1
                Dim theYear As Integer = todayDate.Year + 1
                If theMonth > 12 Then
                  theMonth = 1
                  theYear += 1
                End If
                todayDate = DateSerial(theYear, theMonth, 1)
                results = todayDate.ToShortDateString
              End If

            Case formula.ToUpper.StartsWith("@YEAR(")
              'with date parameter - Use date.year
              'displays empty if the date is empty
              formula = formula.Substring("@YEAR(".Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 And IsDate(formula) Then
                todayDate = CDate(formula)
                results = todayDate.Year.ToString
              Else
                results = ""
              End If

            Case formula.ToUpper.StartsWith("@MONTH(")
              'with date parameter - Use date.month
              formula = formula.Substring("@MONTH(".Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 And IsDate(formula) Then
                todayDate = CDate(formula)
                results = todayDate.Month.ToString
              Else
                results = ""
              End If

            Case formula.ToUpper.StartsWith("@DAY(")
              'with date parameter - Use date.day
              formula = formula.Substring("@DAY(".Length).Trim
              formula = formula.TrimEnd(CChar(")"))
              If formula.Length > 0 And IsDate(formula) Then
                todayDate = CDate(formula)
                results = todayDate.Day.ToString
              Else
                results = ""
              End If

            Case formula.ToUpper.StartsWith("@YEARTODAY")
              'gets the year value of today's date.
              results = Date.Today.Year.ToString

            Case formula.ToUpper.StartsWith("@USERNAME") Or
                formula.ToUpper = ("@USERNAME")
              'gets the full name of the user
              If currentValue.Length = 0 Or currentValue = "@USERNAME" Then
                results = gBase.UserName()
              End If


            Case formula.ToUpper.StartsWith("@USERINITIALS")
              results = gBase.UserInitials()


            Case formula.ToUpper.StartsWith("@EDITOR")
              results = gBase.UserKeyID()


            Case formula.ToUpper.StartsWith("@LASTEDITOR")
              results = gBase.UserName()


            Case formula.ToUpper.StartsWith("@EDITDATENUM")
              'edit date is saved as number value
              results = Date.Now.ToUniversalTime.ToOADate.ToString


            Case formula.ToUpper.StartsWith("@EDITDATELOCAL")
              'edit date is saved as local date and time
              results = Date.Now.ToString


            Case formula.ToUpper.StartsWith("@EDITDATE")
              'edit date is saved as universal date time value
              'to compare records saved between systems.
              results = Date.Now.ToUniversalTime.ToString


            Case formula.ToUpper.StartsWith("@CREATEDATE")
              'keeps the existing create date,
              'otherwise it is set to the current date and time value.
              results = currentValue
              If results.Length = 0 Then results = Date.Now.ToString


            Case formula.ToUpper.StartsWith("@CREATORNAME")
              'sets the creator name field to the current
              'user name or writes the existing creator name
              results = currentValue
              If currentValue.Length = 0 Then results = gBase.UserName()


            Case formula.ToUpper.StartsWith("@KEYCODE(")
              'generates a key code for the passed name
              If currentValue.Length = 0 Then
                results = ""
                formula = formula.Substring("@KEYCODE(".Length)
                formula = formula.Trim
                If formula.EndsWith(")") Then
                  formula = formula.Substring(0, formula.Length - 1)
                End If
                If formula.Length = 0 Then formula = gApp.AppLicenseKey
                results = gLicense.GenerateKeyCodeByName(formula)
              End If


            Case formula.ToUpper.StartsWith("@FILENAME(")
              'converts a file path field to a file name
              formula = formula.Substring("@FILENAME(".Length)
              formula = formula.Trim
              If formula.EndsWith(")") Then
                formula = formula.Substring(0, formula.Length - 1)
              End If
              If formula.Length > 0 Then
                If formula.Contains(":\") Then
                  formula = Path.GetFileName(formula)
                End If
              End If
              results = formula


            Case formula.ToUpper.StartsWith("@CONTAINS(")
              'returns the found value if the first part of the parameter 
              'contains the text in the second part of the parameter,
              'otherwise the not found value.
              results = currentValue
              formula = formula.Substring("@CONTAINS(".Length)
              formula = formula.Trim
              If formula.EndsWith(")") Then
                formula = formula.Substring(0, formula.Length - 1)
              End If
              If formula.Contains(",") Then
                Dim workArray() As String = formula.Split(CChar(","))
                If workArray.GetUpperBound(0) >= 2 Then
                  Dim fieldName As String = workArray(0).Trim
                  Dim testValue As String = workArray(1).Trim
                  Dim boolValue As String = workArray(2).Trim
                  Dim logicValue As String = testValue
                  If workArray.GetUpperBound(0) = 3 Then
                    logicValue = workArray(3).Trim
                  End If
                  If fieldName.ToUpper.Contains(testValue.ToUpper) Then
                    'value contains the test value, therefore return logicValue
                    results = logicValue
                  Else
                    'returned value does not contain the test value
                    results = boolValue
                  End If

                  'two single quotes return an empty value
                  If results = "''" Then
                    results = ""
                  ElseIf results.StartsWith("@") Then
                    'process possible formula in returned value
                    results = EvaluateFieldFormula(results, "", "", fldType)
                  End If
                End If
                workArray = Nothing
              End If


            Case formula.ToUpper.StartsWith("@DEFAULT(")
              'returns the value of the default value code
              'in the results area if currentValue is empty.
              results = currentValue
              If currentValue.Length = 0 Or
                  ((fldType = mData.FLDTYPE_INT Or
                    fldType = mData.FLDTYPE_BIGINT Or
                    fldType = mData.FLDTYPE_NUMERIC) And
                    currentValue = "0") Then
                'just return any default code put into the formula
                formula = formula.Substring("@DEFAULT(".Length).Trim
                formula = formula.TrimEnd(CChar(")"))
                results = formula.Trim
                If results.ToUpper = "TODAY" Or results.ToUpper = "@TODAY" Then
                  results = Date.Today.ToShortDateString
                ElseIf results.ToUpper = "YEAR" Or results.ToUpper = "@YEAR" Then
                  results = Date.Today.Year.ToString
                End If
              End If


            Case formula.ToUpper.StartsWith("@UPPER(")
              'returns the text in all upper case
              formula = formula.Substring("@UPPER(".Length)
              formula = formula.Trim
              If formula.EndsWith(")") Then
                formula = formula.Substring(0, formula.Length - 1)
              End If
              results = formula.ToUpper


            Case formula.ToUpper.StartsWith("@LOWER(")
              'returns the text in all lower case
              formula = formula.Substring("@LOWER(".Length)
              formula = formula.Trim
              If formula.EndsWith(")") Then
                formula = formula.Substring(0, formula.Length - 1)
              End If
              results = formula.ToLower


            Case formula.ToUpper.StartsWith("@LEFT(")
              'returns the left value 
              'handles lost commas.  Assumes last value is always
              'the number
              formula = formula.Substring("@LEFT(".Length)
              formula = formula.Trim
              If formula.EndsWith(")") Then
                formula = formula.Substring(0, formula.Length - 1)
              End If
              If formula.Contains(",") Then
                Dim fldValues() As String = formula.Split(CChar(","))
                Dim fldLast As Integer = fldValues.Length - 1

                If IsNumeric(fldValues(fldLast)) Then
                  Dim newLen As Integer = CInt(fldValues(fldLast))
                  Dim newValue As String = ""
                  'get all items except the last one, which is the length.
                  Dim valueCtr As Integer = 0
                  For valueCtr = 0 To fldValues.Length - 2
                    newValue &= fldValues(valueCtr) & ","
                  Next
                  newValue = newValue.TrimEnd(CChar(","))
                  If newLen < newValue.Length Then
                    results = newValue.Substring(0, newLen)
                  ElseIf newValue.Length <= newLen Then
                    results = newValue
                  End If

                End If
                fldValues = Nothing
              End If


            Case formula.ToUpper.StartsWith("@MID")
              'returns the part of the text starting at the position
              'in the second value with the length in the third value
              formula = formula.Substring("@MID(".Length)
              formula = formula.Trim
              If formula.EndsWith(")") Then
                formula = formula.Substring(0, formula.Length - 1)
              End If
              If formula.Contains(",") Then
                Dim fldValues() As String = formula.Split(CChar(","))
                If fldValues.GetUpperBound(0) = 2 Then
                  If IsNumeric(fldValues(1)) And IsNumeric(fldValues(2)) Then
                    Dim midText As String = fldValues(0).Trim
                    Dim startPos As Integer = CInt(fldValues(1))
                    Dim midLength As Integer = CInt(fldValues(2))
                    If CInt(CInt(startPos < midText.Length) > midLength) <= midText.Length - startPos Then
                      results = Mid(midText, startPos, midLength)
                    End If
                  End If
                End If
                fldValues = Nothing
              End If


            Case formula.ToUpper.StartsWith("@GROUP100")
              'returns the hundreds group of the number
              formula = formula.Substring("@GROUP100(".Length)
              formula = formula.Trim
              If formula.EndsWith(")") Then
                formula = formula.Substring(0, formula.Length - 1)
              End If
              results = "0"
              If IsNumeric(formula) Then
                Dim groupValue As String = CStr(CLng(formula))
                If CDbl(groupValue) < 100 Then
                  groupValue = CStr(0)
                Else
                  Dim digitPos As Integer = groupValue.Length - 3
                  groupValue = groupValue.Substring(digitPos, 1) & "00"
                End If
                results = groupValue.ToString
              End If


            Case formula.ToUpper.StartsWith("@GROUP10")
              'returns the tens group of the number
              formula = formula.Substring("@GROUP10(".Length)
              formula = formula.Trim
              If formula.EndsWith(")") Then
                formula = formula.Substring(0, formula.Length - 1)
              End If
              results = "0"
              If IsNumeric(formula) Then
                Dim groupValue As String = CStr(CLng(formula))
                If CDbl(groupValue) < 10 Then
                  groupValue = CStr(0)
                Else
                  Dim digitPos As Integer = groupValue.Length - 2
                  groupValue = groupValue.Substring(digitPos, 1) & "0"
                End If
                results = groupValue.ToString
              End If


            Case formula.ToUpper.StartsWith("@PADLEFT(")
              'pads the text on the left to the length with the character
              workArea = formula.Substring("@PADLEFT(".Length)
              workArea = workArea.TrimEnd(CChar(")"))
              If workArea.Contains(",") Then
                Dim padValues() As String = workArea.Split(CChar(","))
                Dim padText As String = padValues(0).Trim
                Dim padLength As String = padValues(1).Trim
                Dim padChar As String = padValues(2).Trim
                padChar = padChar.Replace(",", "").Trim
                If IsNumeric(padLength) Then
                  If CInt(padLength) > padText.Length Then
                    results = padText.PadLeft(CInt(padLength), CChar(padChar))
                  Else
                    results = padText
                  End If
                End If
                padValues = Nothing
              End If


            Case formula.ToUpper.StartsWith("@PADRIGHT(")
              'pads the text on the right to the length with the character
              workArea = formula.Substring("@PADRIGHT(".Length)
              workArea = workArea.TrimEnd(CChar(")"))
              If workArea.Contains(",") Then
                Dim padValues() As String = workArea.Split(CChar(","))
                Dim padText As String = padValues(0).Trim
                Dim padLength As String = padValues(1).Trim
                Dim padChar As String = padValues(2).Trim
                padChar = padChar.Replace(",", "").Trim
                If IsNumeric(padLength) Then
                  If CInt(padLength) > padText.Length Then
                    results = padText.PadRight(CInt(padLength), CChar(padChar))
                  Else
                    results = padText
                  End If
                End If
                padValues = Nothing
              End If

            Case Else
              If formula.Contains("@") Then
                results = EvaluateTextFormula(formula)
              Else
                results = formula
              End If


          End Select
        End If
      End If

    Catch ex As Exception
      mData.WriteErrorLog("EvaluateFieldFormula:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try

    Return results

  End Function

  Private Shared Function EvaluateIfStatement(ByVal formula As String, ByVal currentValue As String,
                                              Optional ByVal keyID As String = "", Optional ByVal fldType As String = "") As String
    'if statements are comprised of three parts separated by exclamation marks:
    'the test, the value if true and the value if false.
    '==============
    Dim workText As String = ""
    Dim returnValue As String = ""
    Dim calcField As String = ""
    Dim testLogic As String = ""
    Dim valueIfTrue As String = ""
    Dim valueIfFalse As String = ""
    Dim actualLogic As String = ""
    Dim allValues() As String
    Dim currentTestValue As String = ""

    Try
      'remove @if( and the closing paren
      If formula.ToUpper.StartsWith("@IF(") Then
        formula = formula.Substring(formula.IndexOf("(") + 1)
        formula = formula.Substring(0, formula.Length - 1)
      End If

      allValues = formula.Split(CChar("!"))
      If allValues.Length = 4 Then
        'rejoin a drive path that was split
        If allValues(0).ToUpper = "C:\" Then
          allValues(0) &= allValues(1)
          allValues(1) = allValues(2)
          allValues(2) = allValues(3)
          ReDim Preserve allValues(2)
        End If
      End If
      'the test is always the first element
      If allValues.Length = 3 Then
        testLogic = allValues(0).Trim.ToLower
        valueIfTrue = allValues(1).Trim
        valueIfFalse = allValues(2).Trim
        If valueIfTrue = "''" Then valueIfTrue = ""
        If valueIfFalse = "''" Then valueIfFalse = ""

        If IsStatementTrue(testLogic) Then
          returnValue = EvaluateFieldFormula(valueIfTrue, currentValue, keyID, fldType)
        Else
          returnValue = EvaluateFieldFormula(valueIfFalse, currentValue, keyID, fldType)
        End If
      End If
      allValues = Nothing
    Catch ex As Exception
      mData.WriteToLog(ex, False, "")
    End Try
    Return returnValue
  End Function

#Region "Number Functions"

  Friend Shared Function EvaluateNumberFormula(formula As String, Optional ByVal roundEachValue As Boolean = False) As Double
    'evaluates simple calculations separated by semicolons, such as:
    '@number(amount1 * amount2; / 2)
    'after the first part, the previous result is used as the first value.
    'two time values with AM or PM return the hours between them.
    'when roundEachValue is true, values are rounded to whole numbers.
    '=========================================================================

    Dim allValues() As String = Nothing
    Dim values() As String = Nothing
    Dim value1 As Double = 0
    Dim value2 As Double = 0
    Dim operation As String = ""
    Dim results As Double = 0
    Dim x As Integer = 0

    'handles sub level calls
    If formula.ToUpper.StartsWith("@NUMBER(") Then
      formula = formula.Substring("@NUMBER(".Length)
      If formula.EndsWith(")") Then
        formula = formula.Substring(0, formula.Length - 1)
      End If
    End If

    formula = formula.Replace("%", "")
    formula = formula.Trim
    formula = formula.Replace("  ", " ")
    If formula.Contains(";") Then
      allValues = formula.Split(CChar(";"))
    Else
      ReDim allValues(0)
      allValues(0) = formula
    End If
    Try
      For x = 0 To allValues.GetUpperBound(0)
        'handle values with spaces
        allValues(x) = allValues(x).Trim
        If allValues(x).Contains(" ") Then
          'may be two or three parts:
          'value1 operation value2, or operation value2
          values = allValues(x).Split(CChar(" "))
          If values.Contains("AM") Or
              values.Contains("PM") Then
            'assume that the values must be time strings
            Dim dt1ValueString As String = ""
            Dim dt2ValueString As String = ""
            Dim dt1TypeString As String = "" '12:00:27  PM
            Dim dt2TypeString As String = "" '12:00:27  PM
            Dim workValue As String = ""
            For v As Integer = 0 To values.GetUpperBound(0)
              values(v) = values(v).Trim
              If values(v).Length > 0 Then
                If values(v).Contains(":") Or
                    values(v).Contains(";") Then
                  'this is the time part of a value
                  If dt1ValueString.Length = 0 Then
                    dt1ValueString = values(v)
                  Else
                    dt2ValueString = values(v)
                  End If
                ElseIf values(v).ToUpper = "AM" Or
                    values(v).ToUpper = "PM" Then
                  'this part of the first or second time value
                  If dt1TypeString.Length = 0 Then
                    dt1TypeString = values(v).ToUpper
                  Else
                    dt2TypeString = values(v).ToUpper
                  End If
                Else
                  'the operation between the values
                  workValue = values(v)
                End If
              End If
            Next
            If dt1ValueString.Length > 0 And
               dt2ValueString.Length > 0 And
               workValue.Length > 0 And
               dt1TypeString.Length > 0 And
               dt2TypeString.Length > 0 Then
              'convert dt1 and dt2 strings back to time values as strings
              'and calculate the total difference in minutes.
              dt1ValueString = (TimeValue(dt1ValueString.ToString & " " & dt1TypeString)).ToString
              dt2ValueString = (TimeValue(dt2ValueString.ToString & " " & dt2TypeString)).ToString
              results = DateDiff(DateInterval.Minute, CDate(dt1ValueString), CDate(dt2ValueString))
              results = Math.Abs(results)

              'return total hours
              Dim hrValueInt As Double = 0
              Dim mnValue As Double = 0
              Dim compressMins As Boolean = True
              If compressMins = (results >= 60) Then
                mnValue = results
                Do Until mnValue < 60
                  mnValue -= 60
                  hrValueInt += 1
                Loop
              Else
                hrValueInt = 0
                mnValue = results
              End If
              'change minutes to a fraction of an hour
              If mnValue > 0 Then mnValue /= 60

              'return hours + fraction of hour
              results = hrValueInt + mnValue
              Return results
            End If
          Else
            'no am and pm values in string
            Select Case values.GetUpperBound(0)
              Case 0
                operation = values(0).Trim
              Case 1
                'the previous result is the first value
                value1 = results
                operation = values(0).Trim
                If IsNumeric(values(1)) Then
                  value2 = CDbl(values(1).Trim)
                Else
                  value2 = 0
                End If
              Case 2
                value1 = CDbl(values(0).Trim)
                operation = values(1).Trim
                value2 = 0
                If values.Length > 2 Then
                  If IsNumeric(values(2)) Then
                    value2 = CDbl(values(2).Trim)
                  End If
                End If
            End Select
          End If
          '-----------------------------------
          'convert to whole numbers if roundEachValue is true
          If roundEachValue Then
            value1 = CLng(value1)
            value2 = CLng(value2)
          End If

          Select Case operation.ToLower
            Case "+"
              results = value1 + value2
            Case "-"
              results = value1 - value2
            Case "*"
              results = value1 * value2
            Case "/"
              If value2 <> 0 Then
                results = value1 / value2
              Else
                results = value1
              End If
            Case "^"
              'calculate number^number
              results = GetExponentValue(value1, value2)
            Case "%"
              'get the percent amount of first number
              value2 /= 100
              results = value1 * value2
            Case "mod"
              results = value1 Mod value2
            Case "sqrt"
              results = System.Math.Sqrt(value1)
            Case Else
              results = 0
          End Select
        Else
          If allValues(x).Length = 0 Then allValues(x) = "0"
          If Not IsNumeric(allValues(x)) Then allValues(x) = "0"
          'no spaces detected - the value is the result
          results = CDbl(allValues(x))
        End If
      Next
    Catch ex As Exception
      results = 0
      mData.WriteErrorLog("EvaluateNumberFormula:" & vbCrLf & ex.Message, ex.ToString, False)
    Finally
      allValues = Nothing
      values = Nothing
    End Try

    Return results

  End Function

  Private Shared Function GetExponentValue(value1 As Double, value2 As Double) As Double
    Dim x As Integer = 0
    Dim result As Double = 1
    Try
      result = Math.Pow(value1, value2)
    Catch ex As Exception
      mData.WriteToLog(ex, True, "")
    End Try
    Return result
  End Function

#End Region

#Region "Date Functions"

  Friend Shared Function CalculateNextDate(currentDate As Date, timePeriod As String,
                                           numberOfPeriods As Integer, Optional ByVal returnDateAfterToday As Boolean = True) As String
    'currentDate - starting date.
    'timePeriod - Day, Week, Month, Quarter, Half Year or Year
    'numberOfPeriods - whole integer
    'returnDateAfterToday - if true, years are added until
    'the date is not before today.
    '======================
    Dim results As String = ""
    Dim lastDate As Date = currentDate

    Try
      If IsDate(currentDate) And
        IsNumeric(numberOfPeriods) And
        timePeriod.Length > 0 Then
        'return the date in the specified format
        results = currentDate.ToShortDateString

        Select Case timePeriod
          Case "Day"
            lastDate = DateAdd(DateInterval.Day, numberOfPeriods, currentDate)
          Case "Week"
            lastDate = DateAdd(DateInterval.Day, numberOfPeriods * 7, currentDate)
          Case "Month"
            lastDate = DateAdd(DateInterval.Month, numberOfPeriods, currentDate)
          Case "Quarter"
            lastDate = DateAdd(DateInterval.Month, numberOfPeriods * 3, currentDate)
          Case "Half Year", "Half-Year"
            lastDate = DateAdd(DateInterval.Month, numberOfPeriods * 6, currentDate)
          Case "Year"
            lastDate = DateAdd(DateInterval.Year, numberOfPeriods, currentDate)
          Case Else
        End Select

        If lastDate = currentDate Then
        Else
          If returnDateAfterToday Then
            Do Until lastDate >= Date.Today
              lastDate = DateAdd(DateInterval.Year, 1, lastDate)
            Loop
          End If
          results = lastDate.ToShortDateString
        End If
      End If

    Catch ex As Exception
      results = currentDate.ToShortDateString
      mData.WriteErrorLog("CalculateNextDate:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try
    Return results
  End Function

#End Region

#Region "Misc Calc Routines"

  Friend Shared Function ReplaceFieldNamesWithValues(ByRef dRow As DataRow, ByRef fldAry() As String, fmtAry() As String,
    ByVal currentFormula As String, Optional ByVal useEmptyValues As Boolean = True, Optional ByVal fixValuesForQuery As Boolean = False) As String
    'replaces enclosed [fields] with the row values.
    'if formula is enclosed in @text( ) parenthesis, 
    'the values are formatted as text.

    Dim results As String = currentFormula
    Dim doTextFormula As Boolean = currentFormula.ToUpper.StartsWith("@TEXT(")
    Dim cCtr As Integer = 0
    Dim iCtr As Integer = 0

    Try
      If dRow Is Nothing Then
        'exit if there is no row
      Else
        If doTextFormula Then
          'remove the first part of the formula and paren at end
          Dim textPrefix As String = "@TEXT("
          results = results.Substring(textPrefix.Length).Trim
          If results.EndsWith(")") Then results = results.Substring(0, results.Length - 1)
        End If
        Do
          For iCtr = 0 To fldAry.GetUpperBound(0)
            Dim fName As String = "[" & fldAry(iCtr) & "]"
            If results.Contains(fName) Then
              Dim value As String = dRow(fldAry(iCtr)).ToString.Trim

              If value.Length > 0 Or useEmptyValues Then
                If doTextFormula Then
                  'format value if necessary before it is inserted into a text value.
                  Dim fmtCode As String = fmtAry(iCtr)
                  If fmtCode = "n0" Then fmtCode = ""
                  If fmtCode.Length > 0 Then
                    If fmtCode = "n2" Then fmtCode = "n0"
                    If fmtCode = "c2" Then fmtCode = "c0"
                    If fmtCode = "dt" Then fmtCode = "d"
                    value = gText.FormatDisplayText(value, fmtCode)
                  Else
                    'if no format value exists, format by the column name containing date or time
                    Dim fldLen As Integer = value.Length
                    If fldAry(iCtr).ToLower.Contains("date") Then
                      If IsDate(value) Then
                        value = CDate(value).ToShortDateString
                      End If
                    ElseIf fldAry(iCtr).ToLower.Contains("time") Then
                      If IsDate(value) Then
                        value = CDate(value).ToShortTimeString
                      End If
                    ElseIf IsNumeric(value) AndAlso Not value.Contains(System.Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator) Then
                      value = CLng(value).ToString
                      If value.Length < fldLen Then
                        value = value.PadLeft(fldLen, CChar("0"))
                      End If
                    End If
                  End If
                End If
                'if query will be executed, double the single quotes.
                If fixValuesForQuery Then
                  value = value.Replace("'", "''")
                End If
                results = results.Replace(fName, value)
              End If
            End If
          Next
          cCtr += 1
        Loop Until Not results.Contains("[") And Not results.Contains("]") Or cCtr > 500
        results = results.Replace("  ", " ")
        results = results.Replace("  ", " ")
        If results.Trim.Length > 0 Then results = results.Trim
      End If
    Catch ex As Exception
      results = ""
      mData.WriteErrorLog("ReplaceFieldNamesWithValues:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try
    Return results
  End Function

  Private Shared Function IsStatementTrue(ByVal calculation As String) As Boolean
    Dim results As Boolean = True   'assume all tests are true if no operator is detected in the test statement
    Dim andStatement() As String = Nothing
    Dim field1Value As Object = 0
    Dim field2Value As Object = 0
    Dim testOperator As String = ""
    Dim operatorList As String = ""
    Dim calcField As String = ""
    Dim fld1Type As String = ""
    Dim fld2Type As String = ""
    Dim testPassedByFormula As Boolean = False
    Dim testPassedByOr As Boolean = False
    Dim allOrConditions As New ArrayList
    Dim counter As Integer = 0
    Dim andCtr As Integer = 0

    Try
      If calculation.Contains("&") Then
        'every test must pass
        andStatement = calculation.Split(CChar("&"))
      ElseIf calculation.Contains(" or ") Then
        'one passed test is enough
        testPassedByOr = True
        ReDim andStatement(0)
        counter = -1
        Dim values() As String = calculation.Split(CChar(" "))
        Dim workValue As String = ""
        For andCtr = 0 To values.GetUpperBound(0)
          Dim cValue As String = values(andCtr).Trim
          If cValue.Length > 0 Then
            If cValue = "or" And workValue.Length > 0 Then
              counter += 1
              ReDim Preserve andStatement(counter)
              andStatement(counter) = workValue.Trim
              workValue = ""
            Else
              workValue &= cValue & " "
            End If
          End If
        Next
        If workValue.Length > 0 Then
          counter += 1
          ReDim Preserve andStatement(counter)
          andStatement(counter) = workValue
          workValue = ""
        End If
        values = Nothing
      Else
        ReDim andStatement(0)
        andStatement(0) = calculation
      End If
      For andCtr = 0 To andStatement.GetUpperBound(0)
        testPassedByFormula = False
        calculation = andStatement(andCtr).Trim
        Select Case True
          Case calculation.ToUpper.Contains(">=")
            operatorList = ">="
          Case calculation.ToUpper.Contains("<=")
            operatorList = "<="
          Case calculation.ToUpper.Contains("!=")
            operatorList = "!="
          Case calculation.ToUpper.Contains("=")
            operatorList = "="
            '<> not equal
          Case calculation.ToUpper.Contains("<>")
            operatorList = "<>"
          Case calculation.ToUpper.Contains("<")
            operatorList = "<"
          Case calculation.ToUpper.Contains(">")
            operatorList = ">"
          Case calculation.ToUpper.Contains(" CONTAINS ")
            operatorList = "CONTAINS"
          Case calculation.ToUpper.Contains(" DOES NOT CONTAIN ")
            operatorList = "DOES NOT CONTAIN"
          Case Else
            'This string does not contain a test value.
            operatorList = ""
        End Select

        If operatorList.Length > 0 Then
          'each of the two items can be a field value or a value
          field1Value = calculation.Substring(0, calculation.ToUpper.IndexOf(operatorList))
          field2Value = calculation.Substring(calculation.ToUpper.IndexOf(operatorList) + operatorList.Length)

          field1Value = field1Value.ToString.Replace("'", "")
          field1Value = field1Value.ToString.Replace("""", "")
          field1Value = field1Value.ToString.Trim
          field2Value = field2Value.ToString.Replace("'", "")
          field2Value = field2Value.ToString.Replace("""", "")
          field2Value = field2Value.ToString.Trim

          'compare as numbers, then as dates, then as text
          Select Case operatorList
            Case "="
              If IsNumeric(field1Value) And IsNumeric(field2Value) Then
                If CDbl(field1Value.ToString) = CDbl(field2Value.ToString) Then
                  testPassedByFormula = True
                End If
              ElseIf IsDate(field1Value) And
                   IsDate(field2Value) Then
                If CDate(field1Value) = CDate(field2Value) Then
                  testPassedByFormula = True
                End If
              Else
                'a string comparison is made if the prior tests fail
                If field1Value.ToString.ToUpper = field2Value.ToString.ToUpper Then
                  testPassedByFormula = True
                End If
              End If

            Case ">="
              If IsNumeric(field1Value) And IsNumeric(field2Value) Then
                If CDbl(field1Value.ToString) >= CDbl(field2Value.ToString) Then
                  testPassedByFormula = True
                End If
              ElseIf IsDate(field1Value) And
                   IsDate(field2Value) Then
                If CDate(field1Value) >= CDate(field2Value) Then
                  testPassedByFormula = True
                End If
              Else
                'a string comparison is made if the prior tests fail
                If field1Value.ToString.ToUpper >= field2Value.ToString.ToUpper Then
                  testPassedByFormula = True
                End If
              End If
            Case "<="
              'passes if the first value is less than or equal the second value
              If IsNumeric(field1Value) And IsNumeric(field2Value) Then
                If CDbl(field1Value.ToString) <= CDbl(field2Value.ToString) Then
                  testPassedByFormula = True
                End If
              ElseIf IsDate(field1Value) And
                   IsDate(field2Value) Then
                If CDate(field1Value) <= CDate(field2Value) Then
                  testPassedByFormula = True
                End If
              Else
                'a string comparison is made if the prior tests fail
                If field1Value.ToString.ToUpper <= field2Value.ToString.ToUpper Then
                  testPassedByFormula = True
                End If
              End If
            Case ">"
              If IsNumeric(field1Value) And IsNumeric(field2Value) Then
                If CDbl(field1Value.ToString) > CDbl(field2Value.ToString) Then
                  testPassedByFormula = True
                End If
              ElseIf IsDate(field1Value) And
                   IsDate(field2Value) Then
                If CDate(field1Value) > CDate(field2Value) Then
                  testPassedByFormula = True
                End If
              Else
                'a string comparison is made if the prior tests fail
                If field1Value.ToString.ToUpper > field2Value.ToString.ToUpper Then
                  testPassedByFormula = True
                End If
              End If
            Case "<"
              'passes if the first value is less than the second value
              If IsNumeric(field1Value) And IsNumeric(field2Value) Then
                If CDbl(field1Value.ToString) < CDbl(field2Value.ToString) Then
                  testPassedByFormula = True
                End If
              ElseIf IsDate(field1Value) And
                   IsDate(field2Value) Then
                If CDate(field1Value) < CDate(field2Value) Then
                  testPassedByFormula = True
                End If
              Else
                'a string comparison is made if the prior tests fail
                If field1Value.ToString.ToUpper < field2Value.ToString.ToUpper Then
                  testPassedByFormula = True
                End If
              End If
            Case "<>", "!="
              If IsNumeric(field1Value) And IsNumeric(field2Value) Then
                If CDbl(field1Value.ToString) <> CDbl(field2Value.ToString) Then
                  testPassedByFormula = True
                End If
              ElseIf IsDate(field1Value) And
                   IsDate(field2Value) Then
                If CDate(field1Value) <> CDate(field2Value) Then
                  testPassedByFormula = True
                End If
              Else
                'a string comparison is made if the prior tests fail
                If field1Value.ToString.ToUpper <> field2Value.ToString.ToUpper Then
                  testPassedByFormula = True
                End If
              End If

            Case "CONTAINS"
              If field1Value.ToString.Contains(field2Value.ToString) Then
                testPassedByFormula = True
              End If

            Case "DOES NOT CONTAIN"
              If Not field1Value.ToString.Contains(field2Value.ToString) Then
                testPassedByFormula = True
              End If

          End Select  'test values

          If testPassedByOr Then
            allOrConditions.Add(testPassedByFormula)
          Else
            If Not testPassedByFormula Then
              results = False
              Exit For
            End If
          End If
        End If
      Next
      If testPassedByOr Then
        'return false if no match found, true if at least
        'one match.
        results = False
        For Each testValue As Boolean In allOrConditions
          If testValue Then
            'after first true value, stop testing
            results = True
            Exit For
          End If
        Next
      End If
    Catch ex As Exception
      results = False
      mData.WriteToLog(ex, False, "")
    Finally
      andStatement = Nothing
      allOrConditions.Clear()
    End Try
    Return results
  End Function

  Friend Shared Function MarkUpOrDiscountValue(ByVal currentValue As Double,
                                                ByVal currentRate As Double,
                                                ByVal roundUpType As String) As Double
    'applies a discount (rate below one) or a markup (rate above one)
    'to the value, then rounds the result by the round up type.
    Dim results As Double = currentValue
    If currentRate = 0 Then currentRate = 1
    roundUpType = StrConv(roundUpType, VbStrConv.ProperCase)
    Try
      If currentRate <> 1 Then
        If currentRate < 1 Then
          'discount - multiply the value by the rate
          results *= currentRate
        Else
          'markup - if the rate is 1.12, the value is divided by
          '1 - .12 = .88, resulting in a higher number.
          Dim adjRate As Double = currentRate - 1
          adjRate = 1 - adjRate
          results /= adjRate
        End If
      End If
      results = RoundNumberValue(results, roundUpType)
    Catch ex As Exception
      results = currentValue
      mData.WriteErrorLog("MarkUpOrDiscountValue:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try
    Return results
  End Function

  Friend Shared Function RoundNumberValue(ByVal currentValue As Double,
                                          ByVal roundUpType As String) As Double
    Dim returnValue As Double = currentValue
    Dim modCalc As Integer

    'round up type (9 Cents, Dollar, Ten, Hundred, Thousand
    roundUpType = StrConv(roundUpType, VbStrConv.ProperCase)
    Try
      If roundUpType = ROUNDUP_NONE Then
        returnValue = CDbl(FormatNumber(returnValue, 2))
      ElseIf roundUpType = ROUNDUP_5CENTS Then
        'always return 2 decimal values, but round to nearest 5 cents
        returnValue = CDbl(FormatNumber(returnValue / 0.05, 0)) * 0.05
        returnValue = CDbl(FormatNumber(returnValue, 2))
      ElseIf roundUpType = ROUNDUP_9CENTS Then
        'always calculate the rounded value up or down first
        returnValue = CDbl(FormatNumber(returnValue / 0.05, 0)) * 0.05
        'always return 2 decimal values
        returnValue = CDbl(FormatNumber(returnValue, 2))
        Dim strAmount As String = FormatNumber(returnValue, 2)
        Dim strLast As String = Right(strAmount, 1)
        'then adjust this value to get the last digit to equal 9
        'if ends in 0, subtract 1 cent
        'if ends in 5, add 4 cents
        '25.15 + .04 = 25.19
        If strLast = "0" Then
          returnValue -= 0.01
        ElseIf strLast = "5" Then
          returnValue += 0.04
        End If
      Else
        'round to a whole number first, then adjust
        'by the round up type
        returnValue = CInt(returnValue)
        Select Case roundUpType
          Case ROUNDUP_95CENTS
            returnValue -= 0.05
          Case ROUNDUP_99CENTS
            returnValue -= 0.01
          Case ROUNDUP_TEN
            modCalc = CInt(returnValue Mod 10)
            If modCalc < 5 Then
              returnValue -= modCalc
            Else
              returnValue += (10 - modCalc)
            End If
          Case ROUNDUP_HUNDRED
            modCalc = CInt(returnValue Mod 100)
            If modCalc < 50 Then
              returnValue -= modCalc
            Else
              returnValue += (100 - modCalc)
            End If
          Case ROUNDUP_THOUSAND
            modCalc = CInt(returnValue Mod 1000)
            If modCalc < 500 Then
              returnValue -= modCalc
            Else
              returnValue += (1000 - modCalc)
            End If
          Case Else
            'do nothing
        End Select
      End If

    Catch ex As Exception
      returnValue = currentValue
      mData.WriteErrorLog("RoundNumberValue:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try
    Return returnValue
  End Function

  Friend Shared Function RoundToNearestWholeNumber(ByVal originalValue As Double) As Double
    Dim returnValue As Double = 0
    Try
      returnValue = CInt(originalValue)
    Catch ex As Exception
      returnValue = originalValue
      mData.WriteErrorLog("RoundToNearestWholeNumber:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try
    Return returnValue
  End Function

  Friend Shared Function RoundToNearestCent(ByVal originalValue As Double) As Double
    Dim returnValue As Double = 0
    Dim returnString As String
    Try
      returnString = FormatNumber(originalValue, 2)
      returnValue = CDbl(returnString)
    Catch ex As Exception
      returnValue = originalValue
      mData.WriteErrorLog("RoundToNearestCent:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try
    Return returnValue
  End Function

  Private Shared Function EvaluateTextFormula(formula As String) As String
    Dim pos As Integer = 0
    Dim result As String = ""
    Dim beginPos As Integer = 0
    Dim endPos As Integer = 0
    Dim workArea As String = ""

    Try
      If formula.Length > 0 Then
        Dim boo As Boolean = True
        Select Case boo
          Case formula.ToUpper.StartsWith("@PARENTHESES")
            'returns the text between the first ( and )
            If formula.Contains("(") And
               formula.Contains(")") Then
              beginPos = formula.IndexOf("(")
              endPos = formula.IndexOf(")")
              beginPos += 1
              If beginPos > -1 And endPos > beginPos Then
                result = formula.Substring(beginPos, endPos - beginPos)
              End If
            End If


          Case formula.ToUpper.StartsWith("@BRACKETS")
            'returns the text between the first [ and ]
            If formula.Contains("[") And
               formula.Contains("]") Then
              beginPos = formula.IndexOf("[")
              endPos = formula.IndexOf("]")
              beginPos += 1
              If beginPos > -1 And endPos > beginPos Then
                result = formula.Substring(beginPos, endPos - beginPos)
              End If
            End If


          Case formula.ToUpper.StartsWith("@CURLYBRACES")
            'returns the text between the first { and }
            If formula.Contains("{") And
               formula.Contains("}") Then
              beginPos = formula.IndexOf("{")
              endPos = formula.IndexOf("}")
              beginPos += 1
              If beginPos > -1 And endPos > beginPos Then
                result = formula.Substring(beginPos, endPos - beginPos)
              End If
            End If


          Case formula.ToUpper.StartsWith("@LEFTSPACEDASHSPACE")
            'the symbol is treated as the delineator at the end of the
            'value to be returned.
            workArea = formula.Substring("@LEFTSPACEDASHSPACE(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains(" - ") Then
              result = workArea.Substring(0, workArea.IndexOf(" - ")).Trim
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@LEFTCOMMA")
            'the symbol is treated as the delineator at the end of the
            'value to be returned.
            '@Left(This value is returned,)
            workArea = formula.Substring("@LEFTCOMMA(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains(",") Then
              result = workArea.Substring(0, workArea.IndexOf(","))
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@LEFTSPACE(")
            'the symbol is treated as the delineator at the end of the
            'value to be returned.
            workArea = formula.Substring("@LEFTSPACE(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains(" ") Then
              result = workArea.Substring(0, workArea.IndexOf(" "))
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@LEFTPOUND")
            'the symbol is treated as the delineator at the end of the
            'value to be returned.
            workArea = formula.Substring("@LEFTPOUND(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains("#") Then
              result = workArea.Substring(0, workArea.IndexOf("#"))
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@LEFTPAREN")
            'text is before first ( paren
            formula = formula.Substring(formula.IndexOf("(") + 1)
            If formula.Contains("(") Then
              pos = formula.IndexOf("(")
              result = formula.Substring(0, pos).Trim
            End If


          Case formula.ToUpper.StartsWith("@LEFTSPACEDASHSPACE")
            'the symbol is treated as the delineator at the end of the
            'value to be returned.
            workArea = formula.Substring("@LEFTSPACEDASHSPACE(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains(" - ") Then
              result = workArea.Substring(0, workArea.IndexOf(" - "))
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@LEFTDASH")
            'the symbol is treated as the delineator at the end of the
            'value to be returned.
            workArea = formula.Substring("@LEFTDASH(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains("-") Then
              result = workArea.Substring(0, workArea.IndexOf("-"))
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@LEFTUNDERSCORE")
            'the symbol is treated as the delineator at the end of the
            'value to be returned.
            workArea = formula.Substring("@LEFTUNDERSCORE(".Length)
            workArea = workArea.TrimEnd(CChar(")"))

            result = workArea
            If workArea.Contains("_") Then
              result = workArea.Substring(0, workArea.IndexOf("_"))
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@LEFTCOLON")
            'the symbol is treated as the delineator at the end of the
            'value to be returned.
            workArea = formula.Substring("@LEFTCOLON(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains(":") Then
              result = workArea.Substring(0, workArea.IndexOf(":"))
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@LEFTEQUALS")
            'the symbol is treated as the delineator at the end of the
            'value to be returned.
            workArea = formula.Substring("@LEFTEQUALS(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains("=") Then
              result = workArea.Substring(0, workArea.IndexOf("="))
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@LEFT(")
            'returns the left value
            formula = formula.Substring("@LEFT(".Length)
            formula = formula.Trim
            If formula.EndsWith(")") Then
              formula = formula.Substring(0, formula.Length - 1)
            End If
            If formula.Contains(",") Then
              Dim fldValues() As String = formula.Split(CChar(","))
              Dim fldLast As Integer = fldValues.Length - 1

              If IsNumeric(fldValues(fldLast)) Then
                'the last value is always the length
                Dim newLen As Integer = CInt(fldValues(fldLast))
                Dim newValue As String = ""
                'get all items except the last one
                Dim valueCtr As Integer = 0
                For valueCtr = 0 To fldValues.Length - 2
                  newValue &= fldValues(valueCtr) & ","
                Next
                newValue = newValue.TrimEnd(CChar(","))
                If newLen < newValue.Length Then
                  result = newValue.Substring(0, newLen)
                ElseIf newValue.Length <= newLen Then
                  result = newValue
                End If

              End If
              fldValues = Nothing
            End If


          Case formula.ToUpper.StartsWith("@RIGHTCOMMA")
            'the symbol is treated as the delineator before the value to be returned.
            '@right(,this value is returned)
            workArea = formula.Substring("@RIGHTCOMMA(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains(",") Then
              result = workArea.Substring(workArea.LastIndexOf(",") + 1)
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@RIGHTSPACE(")
            'the symbol is treated as the delineator before the
            'value to be returned.
            workArea = formula.Substring("@RIGHTSPACE(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains(" ") Then
              result = workArea.Substring(workArea.LastIndexOf(" ") + 1)
            Else
              result = workArea
            End If

          Case formula.ToUpper.StartsWith("@RIGHTSPACEDASH")
            'the symbol is treated as the delineator before the value to be returned.
            workArea = formula.Substring("@RIGHTSPACEDASH(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains(" - ") Then
              result = workArea.Substring(workArea.LastIndexOf(" - ") + 2)
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@RIGHTPOUND")
            'the symbol is treated as the delineator before the value to be returned.
            workArea = formula.Substring("@RIGHTPOUND(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains("#") Then
              result = workArea.Substring(workArea.LastIndexOf("#") + 1)
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@RIGHTDASH")
            'the symbol is treated as the delineator before the value to be returned.
            workArea = formula.Substring("@RIGHTDASH(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains("-") Then
              result = workArea.Substring(workArea.LastIndexOf("-") + 1)
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@RIGHTUNDERSCORE")
            'the symbol is treated as the delineator before the value to be returned.
            workArea = formula.Substring("@RIGHTUNDERSCORE(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains("_") Then
              result = workArea.Substring(workArea.LastIndexOf("_") + 1)
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@RIGHTCOLON")
            'the symbol is treated as the delineator before the value to be returned.
            workArea = formula.Substring("@RIGHTCOLON(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains(":") Then
              result = workArea.Substring(workArea.LastIndexOf(":") + 1)
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@RIGHTEQUALS")
            'the symbol is treated as the delineator before the value to be returned.
            workArea = formula.Substring("@RIGHTEQUALS(".Length)
            workArea = workArea.TrimEnd(CChar(")"))
            If workArea.Contains("=") Then
              result = workArea.Substring(workArea.LastIndexOf("=") + 1)
            Else
              result = workArea
            End If


          Case formula.ToUpper.StartsWith("@RIGHTPAREN")
            'text is after last ) paren
            If formula.Contains(")") Then
              pos = formula.LastIndexOf(")")
              result = formula.Substring(pos + 1)
            End If


          Case formula.ToUpper.StartsWith("@RIGHT(")
            'returns the right value
            formula = formula.Substring("@RIGHT(".Length)
            formula = formula.TrimEnd(CChar(")"))
            If formula.Contains(",") Then
              Dim fldValues() As String = formula.Split(CChar(","))
              If IsNumeric(fldValues(1)) Then
                fldValues(0) = fldValues(0).Trim
                formula = fldValues(1).Trim
                If fldValues(0).Length > CInt(formula) Then
                  result = fldValues(0).Substring(fldValues(0).Length - CInt(formula))
                Else
                  result = fldValues(0)
                End If
              End If
            Else
              result = formula
            End If


          Case Else
            'default return value
            result = formula
        End Select

        result = ReplaceCarriageReturns(result)
      End If

      result = result.Trim
    Catch ex As Exception
      result = ""
      mData.WriteErrorLog("EvaluateTextFormula:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try

    Return result

  End Function

  Friend Shared Function ReplaceCarriageReturns(ByVal textResults As String) As String
    Dim crValue As String = Environment.NewLine

    Try
      'replace visible carriage returns and newlines
      If textResults.Contains("@CR@") Then
        'turn two into one first as might be called from other functions
        textResults = textResults.Replace("@CR@@CR@", "@CR@")
        textResults = textResults.Replace("@CR@@CR@", "@CR@")
        textResults = textResults.Replace("@CR@", crValue)
      End If

      If textResults.Contains("@NEWLINE") Then
        'turn two into one first as might be called from other functions
        textResults = textResults.Replace("@NEWLINE@NEWLINE", "@NEWLINE")
        textResults = textResults.Replace("@NEWLINE@NEWLINE", "@NEWLINE")
        textResults = textResults.Replace("@NEWLINE", crValue)
      End If

      textResults = textResults.TrimStart(CChar(vbCr))
      textResults = textResults.TrimStart(CChar(vbLf))

    Catch ex As Exception
      mData.WriteToLog(ex, False, "")
    End Try

    Return textResults
  End Function

#End Region

#Region "Formula Splitting Functions"

  Private Shared Function ProcessMultipleFormulas(ByVal formula As String,
                                                  ByVal currentFieldValue As String,
                                                  Optional ByVal keyID As String = "") As String
    'the logic used to call this functions should mirror
    'the logic used to call EvaluateFieldFormula()
    Dim results As String = ""
    Dim result As String = currentFieldValue
    Dim formulaList() As String = Nothing
    Dim resultsList() As String = Nothing
    Dim outerCtr As Integer = 0
    Dim itemCtr As Integer = 0

    Try
      If formula.Length > 0 Then
        formulaList = SplitFormula(formula)

        If formulaList IsNot Nothing Then
          'resultsList holds the result of each formula
          ReDim resultsList(formulaList.GetUpperBound(0))
          'evaluate each formula one by one
          For itemCtr = 0 To formulaList.GetUpperBound(0)
            Dim formulaItem As String = formulaList(itemCtr).Trim
            If formulaItem.Length > 0 Then
              If itemCtr > 0 Then
                'replace @VARx with the result of formula x
                For outerCtr = 0 To itemCtr - 1
                  If resultsList(outerCtr).Length = 0 Then
                    If formulaItem.Contains("@NUMBER") Then
                      resultsList(outerCtr) = "0"
                    End If
                  End If
                  formulaItem = formulaItem.Replace("@VAR" & (outerCtr + 1).ToString, resultsList(outerCtr))
                Next
              End If
              result = EvaluateFieldFormula(formulaItem, result, keyID, "")
              Select Case result.ToUpper
                Case "@EXIT"
                  If itemCtr > 0 Then
                    result = resultsList(itemCtr - 1)
                  End If
                  Exit For

                Case Else
              End Select
              If formulaItem.Contains("@NUMBER") Or formulaItem.Contains("SUM(") Then
                If result.Length = 0 Then result = "0"
                If Not IsNumeric(result) Then
                  result = "0"
                End If
              End If
            End If
            resultsList(itemCtr) = result
          Next
          results = result
        End If
      End If

    Catch ex As Exception
      results = ""
      mData.WriteToLog(ex, False, "")
    Finally
      formulaList = Nothing
      resultsList = Nothing
    End Try
    Return results
  End Function

  Friend Shared Function SplitFormula(ByVal formula As String) As String()
    'Separates formulas that contain more than one function into separate formulae
    'should not break up formulae generated for SQL insert, create, etc queries
    Dim allValues() As String = Nothing
    Dim values() As String = Nothing
    Dim valueList As New ArrayList
    Dim counter As Integer = 0

    Try
      If formula.Length > 0 Then
        formula = formula.Trim
        formula = formula.Trim(CChar(vbCr))
        If formula.Contains(_fDelim) Then
          formula = formula.Replace(_fDelim, vbCrLf)
        End If
        If formula.Contains(vbCrLf) Then
          'treat cr like multiline statement separator
          formula = formula.Replace(vbCrLf & vbCrLf, vbCrLf)
          formula = formula.Replace(vbCrLf & vbCrLf, vbCrLf)
          values = formula.Split(CChar(vbCr))
        Else
          ReDim values(0)
          values(0) = formula
        End If
        'Results should not include any carriage returns, feeds
        valueList.Clear()
        For counter = 0 To values.GetUpperBound(0)
          values(counter) = values(counter).Replace(vbLf, "").Trim
          Dim spCheck As String = values(counter).Trim
          If spCheck.Length > 0 Then
            If spCheck.ToUpper.StartsWith("SELECT ") Then
              values(counter) = values(counter).Trim
            Else
              Dim spCheck2 As String = ""
              If counter < values.GetUpperBound(0) Then
                spCheck2 = values(counter + 1).Trim
              ElseIf counter = values.GetUpperBound(0) Then
                'if last line contains a multi-split formula
                spCheck2 = spCheck
              End If
              If spCheck2.Length > 0 Then
                If Not IsStandaloneQuery(spCheck2) And
                   Not IsCustomQuery(spCheck2) Then
                  'append the next line if it is not a standalone or custom query
                  If counter < values.GetUpperBound(0) Then
                    values(counter) = values(counter) & " " & spCheck2
                    values(counter + 1) = ""
                  Else
                    'the last line should be appended to the last item
                    'in the value list if it is not empty
                    Dim checker As Integer = valueList.Count - 1
                    If checker >= 0 Then
                      If valueList.Item(checker).ToString.Length > 0 Then
                        valueList(checker) = valueList.Item(checker).ToString & " " & spCheck2
                        values(counter) = ""
                      End If
                    End If
                  End If
                End If
              End If
            End If
          End If
          If values(counter).Length > 0 Then valueList.Add(values(counter))
        Next
        If valueList.Count > 0 Then
          ReDim allValues(valueList.Count - 1)
          For counter = 0 To valueList.Count - 1
            allValues(counter) = valueList.Item(counter).ToString
          Next
        Else
          ReDim allValues(0)
          allValues(0) = ""
        End If
      End If

    Catch ex As Exception
      allValues = Nothing
      mData.WriteErrorLog("SplitFormula:" & vbCrLf & ex.Message.ToString, ex.ToString, False)
    Finally
      values = Nothing
      valueList.Clear()
    End Try
    Return allValues
  End Function

  Private Shared Function IsStandaloneQuery(ByVal formulaText As String) As Boolean
    Dim standAlone As Boolean = False
    Try
      Dim boo As Boolean = True
      Select Case boo
        Case formulaText.StartsWith("UPDATE ") Or
            formulaText.StartsWith("DELETE FROM ") Or
            formulaText.StartsWith("INSERT INTO ") Or
            formulaText.StartsWith("ALTER ") Or
            formulaText.StartsWith("@") And Not formulaText.StartsWith("@EXIT") And
            formulaText <> "@READER" And formulaText <> "@NONE"
          standAlone = True
        Case Else
      End Select

    Catch ex As Exception
      standAlone = False
      mData.WriteErrorLog("IsStandaloneQuery:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try
    Return standAlone
  End Function

  Private Shared Function IsCustomQuery(ByVal formulaText As String) As Boolean
    Dim customQuery As Boolean = False

    Try
      Dim boo As Boolean = True
      Select Case boo
        Case formulaText.StartsWith("COPY TO ") Or
            formulaText.StartsWith("COPY FROM ") Or
            formulaText.StartsWith("DUPLICATE ") Or
            formulaText.StartsWith("REFRESH TABLE ")
          customQuery = True
        Case Else
      End Select

    Catch ex As Exception
      customQuery = False
      mData.WriteErrorLog("IsCustomQuery:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try
    Return customQuery
  End Function

#End Region

  Friend Shared Function CalculateWeightedAverage(ByRef amountList As ArrayList,
                                                  ByRef rateList As ArrayList,
                                                  Optional ByVal adjustedIntRate As Double = 0,
                                                  Optional ByVal returnZeroIfZeroRate As Boolean = True,
                                                  Optional ByVal includeAmountIfZeroRate As Boolean = False) As Double
    Dim results As Double = 0
    Dim totalAmount As Double = 0
    Dim counter As Integer = 0

    Try
      If amountList IsNot Nothing And rateList IsNot Nothing Then
        For counter = 0 To amountList.Count - 1
          If IsNumeric(amountList(counter)) = False Then amountList(counter) = 0
          If IsNumeric(rateList(counter)) = False Then rateList(counter) = 0

          Dim itemValue As Double = CDbl(rateList(counter))
          If itemValue <> 0 Then
            totalAmount += CDbl(amountList(counter))
          ElseIf returnZeroIfZeroRate Then
            Return 0
          Else
            'if a zero rate is detected and the amount is to be
            'included, the amount is added to the total
            If includeAmountIfZeroRate Then
              totalAmount += CDbl(amountList(counter))
            End If
          End If
        Next
        'with total calculated for the amount list,
        If totalAmount <> 0 Then
          'only process if there is a base amount
          For counter = 0 To amountList.Count - 1
            Dim currentPercent As Double = CDbl(amountList(counter)) / totalAmount
            Dim itemRate As Double = CDbl(rateList(counter))
            itemRate += adjustedIntRate
            Dim itemValue As Double = itemRate * currentPercent
            results += itemValue
          Next
        End If
      End If

    Catch ex As Exception
      results = 0
      mData.WriteToLog(ex, False, "")
    End Try
    Return results

  End Function

End Class
