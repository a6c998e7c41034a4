' Shared helpers that turn data into display text and back: they format values by format code, lay
' DataTable rows out as plain text, fixed-width columns or HTML, parse dates, months, phone
' numbers, names and postal lines, clean file and table names, and build small lists, fonts and
' passwords. The text layouts share one path: ConvertDataToText sorts the table's default view and
' passes the rows to ArrangeTableIntoText, which sizes lines with CalculateMaxCharsPerLine and
' formats each value with FormatDisplayText. ConvertDataTableToHTML and ArrangeArrayIntoText use
' the same formatter. ParseAddressFromInfo walks order text line by line and fills its ByRef
' fields through ParseCustomerName, IsCompanyName, ParseCityStateZipCountry and
' ParseUnknownOrderText. The only shared state is the two parallel state-name strings and the
' default password length; most methods catch their own exceptions, log them through gLogs and
' return a fallback value instead of throwing.
Imports System.IO
Imports System.Drawing.Printing

Friend NotInheritable Class gText

#Region "setup variables"

    ''' <summary>
    ''' Pipe-delimited two-letter codes that run parallel to _statesNameFull. Both strings hold 52
    ''' entries, and the entry at each index in one names the same place as the entry at that index
    ''' in the other. StateNameAlternate depends on that pairing, so an entry added or moved in one
    ''' string must be added or moved at the same position in the other.
    ''' </summary>
    Private Shared _statesNameShort As String = "AL|AK|AZ|AR|CA|CO|CT|DE|FL|GA|HI|ID|IL|IN|IA|KS|KY|LA|ME|MD|MA|MI|MN|MS|MO|MT|NE|NV|NH|NJ|NM|NY|NC|ND|OH|OK|OR|PA|PR|RI|SC|SD|TN|TX|UT|VT|VA|WA|WV|WI|WY|DC"
    ''' <summary>
    ''' Full names in the same order as _statesNameShort; GenerateStateList returns this list split
    ''' on "|" when full names are requested.
    ''' </summary>
    Private Shared _statesNameFull As String = "Alabama|Alaska|Arizona|Arkansas|California|Colorado|Connecticut|Delaware|Florida|Georgia|Hawaii|Idaho|Illinois|" _
                                                & "Indiana|Iowa|Kansas|Kentucky|Louisiana|Maine|Maryland|Massachusetts|Michigan|Minnesota|Mississippi|Missouri|Montana|" _
                                                & "Nebraska|Nevada|New Hampshire|New Jersey|New Mexico|New York|North Carolina|North Dakota|Ohio|Oklahoma|Oregon|Pennsylvania|Puerto Rico|" _
                                                & "Rhode Island|South Carolina|South Dakota|Tennessee|Texas|Utah|Vermont|Virginia|Washington|West Virginia|Wisconsin|Wyoming|Washington DC"

    ''' <summary>
    ''' Fallback for DefaultPasswordLength when the stored preference is blank or not numeric.
    ''' </summary>
    Private Shared _defPwdLen As Integer = 20

#End Region

#Region "Text Manipulation"

    ''' <summary>
    ''' Returns the number of the last day of qDate's month. Months 4, 6, 9 and 11 give 30, February
    ''' gives 28 or 29 according to IsLeapYear, and every other month gives 31; the 0 default is
    ''' returned only if the Try throws.
    ''' </summary>
    Friend Shared Function MonthEndDay(ByVal qDate As Date) As Integer

        Dim wrkVal As Integer = 0

        Try
            Select Case qDate.Month
                Case 2
                    ' Example: a February in a year divisible by 4 but not by 100, or divisible by
                    ' 400, gives 29.
                    If IsLeapYear(qDate.Year) Then
                        wrkVal = 29
                    Else
                        wrkVal = 28
                    End If
                Case 4, 6, 9, 11
                    wrkVal = 30
                Case Else
                    wrkVal = 31
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Builds a stamp from today's local date, optionally joined with caller text. Example: year Y,
    ''' month 3, day 7 gives "Y _03_07", or "Y _0307" when delimitMonthDay is False; both forms have
    ''' a space before the first underscore.
    ''' </summary>
    Friend Shared Function CreateDateStamp(Optional ByVal textToAdd As String = "", Optional ByVal appendText As Boolean = True, Optional ByVal delimitMonthDay As Boolean = True) As String

        Dim wrkVal As String = ""

        Try
            If delimitMonthDay Then
                ' Month and day are padded to two digits, so stamps from the same year sort
                ' correctly as plain text.
                wrkVal = Date.Today.Year & " _" & Date.Today.Month.ToString.PadLeft(2, "0") & "_" & Date.Today.Day.ToString.PadLeft(2, "0")
            Else
                wrkVal = Date.Today.Year & " _" & Date.Today.Month.ToString.PadLeft(2, "0") & Date.Today.Day.ToString.PadLeft(2, "0")
            End If

            ' The caller's text is joined with a single space, after the stamp when appendText is
            ' True and before it otherwise. An empty textToAdd leaves only the stamp; a Nothing
            ' textToAdd throws on Length and the method returns "".
            If textToAdd.Length > 0 Then
                If appendText Then
                    wrkVal &= " " & textToAdd
                Else
                    wrkVal = textToAdd & " " & wrkVal
                End If
            End If
        Catch ex As Exception
            wrkVal = ""
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Widens a combo box's drop-down list so its widest item fits, and never narrows it. A Nothing
    ''' control or an empty item list leaves the width unchanged.
    ''' </summary>
    Friend Shared Sub ComboboxSetDropDownWidth(ByRef cboControl As ComboBox)

        Dim wTextSize, wTextWidth, idx As Integer

        Try
            If cboControl IsNot Nothing Then
                With cboControl
                    If .Items.Count > 0 Then
                        ' The search starts from the current DropDownWidth, so only items wider
                        ' than the list already is can change it.
                        wTextSize = .DropDownWidth
                        For idx = 0 To (.Items.Count - 1)
                            ' MeasureTextLength measures with the combo's own font and returns 0
                            ' on failure, so an item that cannot be measured never widens the
                            ' list.
                            wTextWidth = MeasureTextLength(.Items(idx).ToString, .Font)
                            If wTextWidth > wTextSize Then wTextSize = wTextWidth
                        Next

                        ' Example: DropDownWidth 120 with a widest item of 150 pixels becomes 180
                        ' after the 30-pixel margin; if no item passes 120 the width stays as it
                        ' was.
                        If wTextSize > .DropDownWidth Then
                            wTextSize += 30
                            .DropDownWidth = wTextSize
                        End If
                    End If
                End With
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Renders a table's rows as fixed-width plain text, one line per row ending in CRLF. Column
    ''' names are never written; when firstRowAreHeaders is True, the first data row stands in as
    ''' the header. Returns "" for a Nothing or empty table and on any error.
    ''' </summary>
    Friend Shared Function ConvertDataToColumnsTable(ByRef dtTable As DataTable, ByVal colAligns As String, Optional ByVal firstRowAreHeaders As Boolean = False, Optional ByVal defaultLineWidth As Integer = 0) As String

        Dim wrkVal As String = ""
        Dim colWidths() As Integer = Nothing
        ' colAligns holds one code per column in column order: "r" right-aligns and any other code
        ' left-aligns. With fewer codes than columns, colAlign(colIdx) goes out of range, the
        ' error is caught and the result is "".
        Dim colAlign() As String = colAligns.Split("|")
        Dim newLine As String = ""
        Dim maxLine As Integer = 0
        Dim colIdx As Integer = 0
        Dim rowIdx As Integer = 0

        Try
            If dtTable IsNot Nothing Then
                If dtTable.Rows.Count > 0 Then
                    With dtTable

                        ReDim colWidths(.Columns.Count - 1)

                        ' Each column is as wide as its longest value text plus 2, measured over
                        ' the data rows only. Example: values "ab" and "abcd" give a width of 6,
                        ' so a left-aligned "ab" becomes "ab" followed by four spaces. DBNull
                        ' values count as empty text.
                        For colIdx = 0 To (.Columns.Count - 1)
                            Dim colName As String = .Columns.Item(colIdx).ColumnName

                            maxLine = 0
                            For Each drw As DataRow In .Rows
                                If drw.Item(colName).ToString.Length > maxLine Then maxLine = drw.Item(colName).ToString.Length
                            Next
                            colWidths(colIdx) = maxLine + 2

                        Next

                        For Each drw As DataRow In .Rows
                            newLine = ""
                            For colIdx = 0 To (.Columns.Count - 1)
                                Dim colName As String = .Columns.Item(colIdx).ColumnName
                                Dim colVal As String = drw.Item(colName).ToString
                                Dim thisVal As String = colAlign(colIdx)
                                Select Case thisVal
                                    Case "r"
                                        ' PadLeft and PadRight never shorten text, and every value
                                        ' is at least two characters shorter than its column, so
                                        ' columns stay aligned.
                                        colVal = colVal.PadLeft(colWidths(colIdx), " "c)
                                    Case Else
                                        colVal = colVal.PadRight(colWidths(colIdx), " "c)
                                End Select
                                newLine &= colVal
                            Next

                            ' Only the first row processed gets the rule line. The line is as long
                            ' as that row's text, or defaultLineWidth when that is positive.
                            ' Clearing the flag keeps every later row as plain data. The header
                            ' row shares the widths computed from all rows, so it lines up with
                            ' the data.
                            If firstRowAreHeaders Then
                                wrkVal &= newLine & vbCrLf
                                Dim lineWidth As Integer = newLine.Length
                                If defaultLineWidth > 0 Then lineWidth = defaultLineWidth
                                wrkVal &= StrDup(lineWidth, "-") & vbCrLf
                                firstRowAreHeaders = False
                            Else
                                wrkVal &= newLine & vbCrLf
                            End If

                        Next
                    End With
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            wrkVal = ""
        Finally
            Erase colWidths
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Maps a stored format code to a readable label. Matching is exact and case-sensitive. A
    ''' Nothing or empty code, "n" and any unknown code all leave the "None" default.
    ''' </summary>
    Friend Shared Function ConvertFormatToReadText(ByVal formatText As String) As String

        Dim wrkVal As String = "None"

        Try
            If formatText Is Nothing Then formatText = ""

            If formatText.Length > 0 Then
                Select Case formatText
                    Case "sys"
                        wrkVal = "System Field"
                    Case "date", "shortdate", "d"
                        wrkVal = "Short Date"
                    Case "longdate"
                        wrkVal = "Long Date"
                    Case "time", "shorttime", "t", "short time"
                        wrkVal = "Short Time"
                    Case "longtime", "long time"
                        wrkVal = "Long Time"
                    Case "shortdatetime", "dt"
                        wrkVal = "Short Date/Time"
                    Case "nt"
                        wrkVal = "Number (Text)"
                    ' For n0 to n8 the decimal count in the label is the code's last character, so
                    ' "n3" gives "Number (3)"; "number" and "n2x" are reported as 2 decimals. The
                    ' currency and percent cases below use the same pattern, so "c4" gives
                    ' "Currency (4)".
                    Case "n0", "n1", "n2", "n3", "n4", "n5", "n6", "n7", "n8", "number", "n2x"
                        Dim decVal As String = ""
                        If formatText = "number" Or formatText = "n2x" Then
                            decVal = "2"
                        Else
                            decVal = formatText.Substring(formatText.Length - 1)
                        End If
                        wrkVal = "Number (" & decVal & ")"
                    Case "c0", "c1", "c2", "c3", "c4", "currency"
                        Dim decVal As String = ""
                        If formatText = "currency" Then
                            decVal = "2"
                        Else
                            decVal = formatText.Substring(formatText.Length - 1)
                        End If
                        wrkVal = "Currency (" & decVal & ")"
                    Case "n"
                    Case "p0", "p1", "p2", "p3", "p4", "p5", "p6", "p7", "p8", "percent"
                        Dim decVal As String = ""
                        If formatText = "percent" Then
                            decVal = "2"
                        Else
                            decVal = formatText.Substring(formatText.Length - 1)
                        End If
                        wrkVal = "Percent (" & decVal & ")"
                    Case "upper"
                        wrkVal = "Upper Case"
                    Case "lower"
                        wrkVal = "Lower Case"
                    Case "proper"
                        wrkVal = "Proper Case"
                    Case "phone"
                        wrkVal = "Phone"
                    Case "zip"
                        wrkVal = "ZIP Code"
                    Case Else
                End Select
            End If
        Catch ex As Exception
            wrkVal = "None"
            gLogs.WriteErrorLog("ConvertFormatToReadText:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Produces a display label for a control-type code, using the data type and field length where
    ''' the label needs them. Only controlType is lowercased; dataType is compared to the FLDTYPE
    ''' constants exactly as given.
    ''' </summary>
    Friend Shared Function ConvertControlTypeToReadText(ByVal controlType As String, dataType As String, fieldLength As String) As String

        Dim wrkVal As String = "Textbox"

        Try
            If controlType Is Nothing Then controlType = ""

            If controlType.Length > 0 Then
                controlType = controlType.ToLower
                ' Select Case True runs the first case whose test holds, so the order matters.
                ' "ctrltablegc" must stay above "ctrltable", which also matches it, and every code
                ' starting with "txt" is settled by the first prefix test. A Nothing or empty code
                ' keeps "Textbox", and an unmatched code gives "NA".
                Select Case True
                    Case controlType = "attachment"
                        wrkVal = "Attachment-1"
                    Case controlType.StartsWith("txt")
                        Select Case dataType
                            Case FLDTYPE_VARCHAR
                                wrkVal = "Text Box (MAX " & fieldLength & " Chars)"
                                ' Replace swaps each "Text" in the label, so "Text Box (MAX 50
                                ' Chars)" becomes "Text-Alert Box (MAX 50 Chars)". fieldLength is
                                ' inserted as given, without checks.
                                If controlType.Contains("alert") Then wrkVal = wrkVal.Replace("Text", "Text-Alert")
                            Case FLDTYPE_MEMO
                                wrkVal = "Text Box (Unlimited Text)"
                                ' "script" is tested before "alert", so a memo control whose code
                                ' contains both is labelled Script Format.
                                If controlType.Contains("script") Then
                                    wrkVal = "Text Box (Script Format)"
                                ElseIf controlType.Contains("alert") Then
                                    wrkVal = "Text Box (Unlimited Text-Alert)"
                                End If
                            Case FLDTYPE_INT, FLDTYPE_BIGINT, FLDTYPE_NUMERIC, FLDTYPE_DATE
                                wrkVal = "Text Box"
                            Case FLDTYPE_IMAGE
                                wrkVal = "Image"
                            Case Else
                                wrkVal = "Text Box"
                        End Select
                    Case controlType = "chktxt"
                        wrkVal = "Checkbox (Y/N)"
                    Case controlType.StartsWith("chklst") Or controlType = "chklst"
                        wrkVal = "Checked List"
                    Case controlType.StartsWith("cbo") Or controlType = "cbo"
                        wrkVal = "Drop-Down List (MAX " & fieldLength & " Chars)"
                    Case controlType.StartsWith("lst") Or controlType = "lst"
                        ' A list bound to a memo-typed field is labelled as allowing several
                        ' selections; any other data type is labelled single-select.
                        If dataType = FLDTYPE_MEMO Then
                            wrkVal = "List (Select 1+)"
                        Else
                            wrkVal = "List (Select 1)"
                        End If
                    Case controlType.StartsWith("web") Or controlType = "web"
                        wrkVal = "Webbrowser"
                    Case controlType.StartsWith("ctrlattach")
                        wrkVal = "Attachments-1+"
                    Case controlType.StartsWith("ctrldisplay")
                        wrkVal = "List of Items"
                    Case controlType.StartsWith("filex") Or controlType = "filex"
                        wrkVal = "Excel SS Link"
                    Case controlType.StartsWith("ctrlimage")
                        wrkVal = "Image"
                    Case controlType.StartsWith("ctrlgrid")
                        wrkVal = "Related Table (Grid)"
                    Case controlType.StartsWith("ctrllinks")
                        wrkVal = "Jump! Links"
                    Case controlType.StartsWith("ctrltablegc")
                        wrkVal = "Related Table (Subform)"
                    Case controlType.StartsWith("ctrltable")
                        wrkVal = "Related Table (List)"
                    Case controlType.StartsWith("ctrltextlist")
                        wrkVal = "List of Items"
                    Case controlType.StartsWith("time")
                        wrkVal = "Time Report UI"
                    Case Else
                        wrkVal = "NA"
                End Select
            End If

        Catch ex As Exception
            wrkVal = "NA"
            gLogs.WriteErrorLog("ConvertControlTypeToReadText:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Builds an HTML table string from thisTbl: an optional header row, then one row per data row
    ''' with type-based alignment, widths and display formats. Returns "" on any error.
    ''' </summary>
    Friend Shared Function ConvertDataTableToHTML(ByRef thisTbl As DataTable, _
                                    Optional ByVal colWidths As String = "", _
                                    Optional ByVal colFormats As String = "", _
                                    Optional ByVal headerBackgroundColor As String = "", _
                                    Optional ByVal fontName As String = "Arial", _
                                    Optional ByVal fontSize As String = "9", _
                                    Optional ByVal excludeSystemFields As Boolean = True, _
                                    Optional ByVal showColumnHeaders As Boolean = True) As String

        Dim rowIndex, colIndex As Integer
        Dim colAlign() As String = Nothing
        Dim colCWs() As String = Nothing
        Dim colFmts() As String = Nothing
        Dim wrkVal As String = ""
        Dim myBgc As String = ""

        Try
            ' Removing system columns and any column ending in "_KeyID" changes the caller's table
            ' itself, so those columns are also gone for whoever uses thisTbl afterwards. The loop
            ' counts down so that removing a column does not shift the index of a column not yet
            ' visited. SystemFields is split on "|", and names must match exactly.
            If excludeSystemFields Then
                Dim sysFlds() As String = SystemFields.Split("|")
                For colIndex = (thisTbl.Columns.Count - 1) To 0 Step -1
                    Dim colName As String = thisTbl.Columns(colIndex).ColumnName
                    If sysFlds.Contains(colName) Then
                        thisTbl.Columns.Remove(colName)
                    ElseIf colName.EndsWith("_KeyID") Then
                        thisTbl.Columns.Remove(colName)
                    End If
                Next
            End If

            ' Named colours map to fixed hex backgrounds without regard to case; any other name,
            ' including empty, gives white.
            Select Case headerBackgroundColor.ToLower
                Case "blue"
                    myBgc = "#B8DBFD"
                Case "silver"
                    myBgc = "#dcdcdc"
                Case "yellow"
                    myBgc = "#ffff66"
                Case "red"
                    myBgc = "#ff6961"
                Case "green"
                    myBgc = "#90ee90"
                Case Else
                    myBgc = "#ffffff"
            End Select

            ' The templates carry the tokens FONTSIZE, FONTNAME, CELLWIDTH and ALIGNTEXT, which
            ' plain string replacement fills. Values are inserted as given, so fontSize must
            ' already be a number of points.
            wrkVal = "<table cellpadding='5' cellspacing='0' style='border: 1px solid #ccc;font-size: FONTSIZEpt;font-family:FONTNAME'>".Replace("FONTSIZE", fontSize)
            wrkVal = wrkVal.Replace("FONTNAME", fontName)

            ReDim colAlign(thisTbl.Columns.Count - 1)
            ' A pipe list of pixel widths is kept only if it has exactly one entry per remaining
            ' column, counted after the system columns are removed. Otherwise it is swapped for a
            ' blank array whose Nothing entries compare equal to "" in VB, so the loop below gives
            ' each of them a type-based default.
            If colWidths.Length > 0 Then
                colCWs = colWidths.Split("|")
                If colCWs.Length <> thisTbl.Columns.Count Then
                    ReDim colCWs(thisTbl.Columns.Count - 1)
                End If
            Else
                ReDim colCWs(thisTbl.Columns.Count - 1)
            End If

            ' A format list with the wrong count is dropped and colFormats is cleared, so the loop
            ' below fills every entry from the column type. A matching list is used as given, and
            ' no formats are derived for it.
            If colFormats.Length > 0 Then
                colFmts = colFormats.Split("|")
                If colFmts.Length <> thisTbl.Columns.Count Then
                    ReDim colFmts(thisTbl.Columns.Count - 1)
                    colFormats = ""
                End If
            Else
                ReDim colFmts(thisTbl.Columns.Count - 1)
            End If

            Dim thTemplate As String = "<th style='background-color: " & myBgc & ";width:CELLWIDTHpx;border: 1px solid #ccc;text-align: ALIGNTEXT;'>"

            'column names
            If showColumnHeaders Then
                wrkVal &= "<tr>"
            End If

            For colIndex = 0 To (thisTbl.Columns.Count - 1)
                Dim sysType As String = thisTbl.Columns(colIndex).DataType.ToString 'System.Int32
                ' The column's .NET type name goes to TranslateSystemTypeToCustom twice. With
                ' False, the result is compared to the FLDTYPE constants to choose alignment and
                ' default width. With True, the result becomes the column's format when none was
                ' supplied.
                Dim customType As String = TranslateSystemTypeToCustom(sysType, False)

                If colFormats.Length = 0 Then colFmts(colIndex) = TranslateSystemTypeToCustom(sysType, True)

                ' Integer and numeric columns are right-aligned with a default width of 100, date
                ' columns are centred at 90, memo columns are left-aligned at 200, and any other
                ' type is left-aligned at 120. A supplied width is kept, and only the alignment
                ' follows the type.
                Select Case customType
                    Case FLDTYPE_BIGINT, FLDTYPE_INT, FLDTYPE_NUMERIC
                        colAlign(colIndex) = "Right"
                        If colCWs(colIndex) = "" Then colCWs(colIndex) = "100"
                    Case FLDTYPE_DATE
                        colAlign(colIndex) = "Center"
                        If colCWs(colIndex) = "" Then colCWs(colIndex) = "90"
                    Case Else
                        colAlign(colIndex) = "Left"
                        If colCWs(colIndex) = "" Then
                            If customType = FLDTYPE_MEMO Then
                                colCWs(colIndex) = "200"
                            Else
                                colCWs(colIndex) = "120"
                            End If

                        End If
                End Select

                If showColumnHeaders Then
                    ' Header text shows the column name with underscores as spaces; body cells are
                    ' still read by the original name.
                    Dim colName As String = thisTbl.Columns(colIndex).ColumnName.Replace("_", " ")
                    Dim thTag As String = thTemplate.Replace("CELLWIDTH", colCWs(colIndex))
                    thTag = thTag.Replace("ALIGNTEXT", colAlign(colIndex))
                    wrkVal &= thTag & colName & "</th>"
                End If
            Next

            If showColumnHeaders Then
                wrkVal &= "</tr>"
            End If

            'rows
            Dim tdTemplate As String = "<td style='width:CELLWIDTHpx;border: 1px solid #ccc;text-align: ALIGNTEXT'>"

            For rowIndex = 0 To (thisTbl.Rows.Count - 1)
                wrkVal &= "<tr>"

                For colIndex = 0 To (thisTbl.Columns.Count - 1)
                    Dim colName As String = thisTbl.Columns(colIndex).ColumnName
                    Dim tdTag As String = tdTemplate.Replace("CELLWIDTH", colCWs(colIndex))
                    tdTag = tdTag.Replace("ALIGNTEXT", colAlign(colIndex))

                    Dim thisVal As String = thisTbl.Rows(rowIndex).Item(colName).ToString
                    ' Only non-empty values with a non-empty format go through FormatDisplayText.
                    ' VB's And evaluates both operands, so colFmts(colIndex) must never be Nothing
                    ' here; that holds because every entry came from a matching split or was
                    ' filled above.
                    If thisVal.Length > 0 And colFmts(colIndex).Length > 0 Then thisVal = FormatDisplayText(thisVal, colFmts(colIndex))

                    wrkVal &= tdTag & thisVal & "</td>"
                Next
                wrkVal &= "</tr>"
            Next

            wrkVal &= "</table>"

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
            wrkVal = ""
        Finally
            Erase colFmts
            Erase colCWs
            Erase colAlign
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Converts HTML to RTF in three steps: it writes the HTML to a temporary .html file, has
    ''' gMSWord.ConvertHTMLDocToRTF produce a temporary .rtf, and loads that file into a throwaway
    ''' RichTextBox to read its Rtf property. The wait message is shown for the whole conversion and
    ''' cleared in Finally. Returns "" if no temp path is available, if the conversion reports
    ''' failure or if anything throws.
    ''' </summary>
    Friend Shared Function ConvertHTMLTextToRTF(ByVal htmlText As String) As String

        Dim wrkVal As String = ""

        Try
            gWait.ShowProgressBar("Please wait... updating Rich Text...")
            Dim tempFile As String = gFiles.CreateTempDirTempFile(".html", "", "")
            ' An empty path from CreateTempDirTempFile means no temp file was made, so the
            ' conversion is skipped and the result stays "".
            If tempFile.Length > 0 Then
                File.WriteAllText(tempFile, htmlText)
                If File.Exists(tempFile) Then
                    Dim tempRTF As String = gFiles.CreateTempDirTempFile(".rtf", "", "")
                    If gMSWord.ConvertHTMLDocToRTF(tempFile, tempRTF) Then
                        Using thisRTB As New RichTextBox
                            thisRTB.LoadFile(tempRTF)
                            wrkVal = thisRTB.Rtf
                        End Using
                    End If
                End If
            End If
        Catch ex As Exception
            wrkVal = ""
        Finally
            gWait.ShowProgressBar("")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Returns the rendered width in pixels of textValue in textFont, as reported by TextRenderer,
    ''' or 0 when measuring throws.
    ''' </summary>
    Friend Shared Function MeasureTextLength(ByVal textValue As String, textFont As Font) As Integer

        Dim wrkVal As Integer = 0

        Try
            wrkVal = TextRenderer.MeasureText(textValue, textFont).Width

        Catch ex As Exception
            wrkVal = 0
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Builds version text from the application's assembly version. With useFormat, the minor
    ''' number is padded to two digits: Major 3, Minor 5, Build 12 gives "Release 3.05.12". Revision
    ''' is passed to String.Format, but the format has no {3}, so it never appears. Without
    ''' useFormat the three numbers are joined with no separators, so the same version gives "3512".
    ''' </summary>
    Friend Shared Function VersionBuild(Optional ByVal useFormat As Boolean = False) As String

        Dim wrkVal As String = ""
        Dim svFormat As String = "Release {0}.{1:00}.{2}"
        Try
            If useFormat Then
                wrkVal = String.Format(svFormat, My.Application.Info.Version.Major, My.Application.Info.Version.Minor, My.Application.Info.Version.Build, My.Application.Info.Version.Revision)
            Else
                wrkVal = My.Application.Info.Version.Major & My.Application.Info.Version.Minor & My.Application.Info.Version.Build
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Removes one copy of textToTrim from the start or the end of originalText, in place, and only
    ''' when it is there. Example: trimming "abc" from the start of "abcabc" leaves "abc". A Nothing
    ''' argument is logged and the text is left unchanged.
    ''' </summary>
    Friend Shared Sub TrimTextFromString(ByRef originalText As String, ByVal textToTrim As String, ByVal trimStart As Boolean)
        Try
            If trimStart Then
                If originalText.StartsWith(textToTrim) Then originalText = originalText.Substring(textToTrim.Length) 'remove syntax prefix
            Else
                If originalText.EndsWith(textToTrim) Then originalText = originalText.Substring(0, (originalText.Length - textToTrim.Length)) 'remove syntax suffix
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Appends newText to a delimited list unless originalText already contains it anywhere as a
    ''' substring. The check is not per item, so "ab" is not added to "cab|x". An empty newText is
    ''' ignored, and an empty list simply becomes newText with no leading delimiter.
    ''' </summary>
    Friend Shared Sub TextAddNewValueToString(ByRef originalText As String, ByVal newText As String, Optional ByVal myDelimiter As String = "|")
        Try
            If newText.Length > 0 Then
                If Not originalText.Contains(newText) Then
                    If originalText.Length > 0 Then
                        originalText &= myDelimiter & newText
                    Else
                        originalText = newText
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Array overload. It copies the entries into an ArrayList and sorts them with the other
    ''' overload, which puts the newest year first and drops blank and non-date entries. It then
    ''' writes them back as they are, or reversed when sortDescending is False. dateList is
    ''' reallocated and can come back shorter; if no entry is valid, ReDim with an upper bound of -1
    ''' leaves an empty array.
    ''' </summary>
    Friend Shared Sub SortDateListByYearDESC(ByRef dateList As String(), sortDescending As Boolean)

        Dim dateArrayList As New ArrayList
        Dim idx, idx2 As Integer

        Try
            For idx = 0 To dateList.GetUpperBound(0)
                dateArrayList.Add(dateList(idx))
            Next

            SortDateListByYearDESC(dateArrayList)

            ReDim dateList(dateArrayList.Count - 1)
            If sortDescending Then
                For idx = 0 To (dateArrayList.Count - 1)
                    dateList(idx) = dateArrayList(idx).ToString
                Next
            Else
                ' idx2 counts up from 0 while idx counts down, so the descending list is written
                ' back in ascending order.
                For idx = (dateArrayList.Count - 1) To 0 Step -1
                    dateList(idx2) = dateArrayList(idx).ToString
                    idx2 += 1
                Next
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        Finally
            dateArrayList = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Sorts dateList in place by year, newest first. Each valid date gets a "year - " prefix so
    ''' that a plain text sort groups entries by year, and the list is then rebuilt from the end of
    ''' the sorted copy. Within one year, entries are ordered by the text of the original entry, not
    ''' by date. The output is reformatted as short dates in the current culture, and blank or
    ''' unparseable entries are dropped.
    ''' </summary>
    Friend Shared Sub SortDateListByYearDESC(ByRef dateList As ArrayList)

        Dim tempList As New ArrayList
        Dim idx As Integer = 0

        Try
            If dateList IsNot Nothing Then

                For idx = 0 To (dateList.Count - 1)
                    ' The late-bound .length call expects each entry to be a string.
                    If dateList(idx).length > 0 Then
                        If IsDate(dateList(idx)) Then
                            Dim wrkYear As Integer = CDate(dateList(idx)).Year
                            ' Example: an entry d that falls in year Y is stored as "Y - d";
                            ' four-digit years sort correctly as text.
                            tempList.Add(wrkYear & " - " & dateList(idx))
                        End If
                    End If
                Next

                tempList.Sort()

                dateList.Clear()
                For idx = (tempList.Count - 1) To 0 Step -1
                    Dim wrkVal As String = tempList(idx)
                    If wrkVal.Length > 0 Then
                        If wrkVal.Contains(" - ") Then
                            ' IndexOf finds " - ", and adding 2 lands on that separator's trailing
                            ' space, which Trim removes. This leaves the original entry for CDate
                            ' to parse again.
                            wrkVal = wrkVal.Substring(wrkVal.IndexOf(" - ") + 2).Trim
                            wrkVal = CDate(wrkVal).ToShortDateString
                        End If
                        dateList.Add(wrkVal)
                    End If
                Next

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        Finally
            tempList.Clear()
            tempList = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Reads a photo's stored date and time text and rewrites the date in short-date form while
    ''' keeping the time text. Image.FromFile runs before the Try, so a missing or unreadable file
    ''' throws to the caller; once loaded, the image is disposed in Finally. Returns "" when the
    ''' property is absent or the parsing throws.
    ''' </summary>
    Friend Shared Function PhotoDateTaken(ByVal imageFile As String) As String

        Dim wrkForm As String = ""
        Dim thisImg As System.Drawing.Image = System.Drawing.Image.FromFile(imageFile)
        Dim thisValue As Integer

        Try
            ' Only the first property item with Id 36867 is read; its bytes are decoded as ASCII
            ' and trailing null characters are removed.
            For Each curPropItem As System.Drawing.Imaging.PropertyItem In thisImg.PropertyItems
                thisValue = curPropItem.Id
                Select Case thisValue
                    Case 36867
                        wrkForm = System.Text.Encoding.ASCII.GetString(curPropItem.Value()).TrimEnd(ControlChars.NullChar)
                        Exit For
                    Case Else
                End Select
            Next

            'break down to display elements
            'format is val="2010:05:21 13:00:01
            If wrkForm.Length > 0 Then
                Dim wrkTime As String = ""
                ' The time part is everything after the first space, kept as written.
                If wrkForm.Contains(" ") Then wrkTime = wrkForm.Substring(wrkForm.IndexOf(" ")).Trim
                ' Splitting on ":" gives year, month, "day hours", minutes and seconds, so at
                ' least three parts are needed before any date part is taken. Each of year, month
                ' and day falls back to today's value when it is missing or not numeric, and the
                ' day part has the time cut off first.
                Dim wrkParts() As String = wrkForm.Split(":")
                Dim yyyy As Integer = Date.Today.Year
                Dim mm As Integer = Date.Today.Month
                Dim dd As Integer = Date.Today.Day

                If IsNumeric(wrkParts(0)) And wrkParts.GetUpperBound(0) >= 2 Then
                    yyyy = wrkParts(0)
                    If IsNumeric(wrkParts(1)) Then
                        mm = wrkParts(1)
                        Dim wrkDay As String = wrkParts(2).ToString
                        If wrkDay.Contains(" ") Then wrkDay = wrkDay.Substring(0, wrkDay.IndexOf(" "))
                        If IsNumeric(wrkDay) Then dd = wrkDay
                    End If
                End If

                ' DateSerial rolls out-of-range months and days forward instead of rejecting them;
                ' a month of 13, for example, becomes the first month of the next year.
                wrkForm = DateSerial(yyyy, mm, dd).ToShortDateString
                If wrkTime.Length > 0 Then wrkForm &= " " & wrkTime
                wrkParts = Nothing
            End If

        Catch ex As Exception
            wrkForm = ""
            gLogs.WriteErrorLog("PhotoDateTaken:" & vbCrLf & ex.Message, ex.ToString, False)
        Finally
            gWait.ShowProgressBar("")
            thisImg.Dispose()
        End Try

        Return wrkForm

    End Function

    ''' <summary>
    ''' Applies the Gregorian rule: a year divisible by 4 and not by 100, or divisible by 400, is a
    ''' leap year. Examples: 4 gives True, 100 gives False, 400 gives True.
    ''' </summary>
    Friend Shared Function IsLeapYear(ByVal yearNumber As Integer) As Boolean

        Dim wrkVal As Boolean = False

        Try
            If (yearNumber Mod 4 = 0 And yearNumber Mod 100 <> 0) Or yearNumber Mod 400 = 0 Then wrkVal = True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Typeahead for a TextBox. After a keystroke it completes the text with the first list item
    ''' that starts with what was typed, ignoring case. It then selects the completed tail so that
    ''' the next typed character replaces it.
    ''' </summary>
    Friend Shared Sub LookupTypeaheadValue(ByRef txtCtrl As TextBox, ByRef thisList As ArrayList, ByVal keyCode As Integer)

        Dim prvValue As String = ""
        Dim newValue As String = ""
        Dim newValue2 As String = ""
        Dim newValue3 As String = ""
        Dim newValue4 As String = ""
        Dim cmpLen As Integer = 0
        Dim curValue As String = ""
        Dim itemNo As Integer = 0

        Try

            ' Editing and navigation keys leave the text alone, so Backspace or Delete can shorten
            ' the text without the completion putting it straight back.
            Select Case keyCode
                Case Keys.Back, Keys.Tab, Keys.LineFeed, Keys.Enter, Keys.ShiftKey, Keys.ControlKey, Keys.Menu, Keys.End, Keys.Home, Keys.Delete
                    Exit Sub
            End Select

            prvValue = LCase(txtCtrl.Text)
            newValue = txtCtrl.Text

            cmpLen = newValue.Length

            If thisList Is Nothing = False Then
                For itemNo = 0 To (thisList.Count - 1)
                    curValue = thisList.Item(itemNo).ToString
                    newValue2 = curValue

                    ' Empty items and items shorter than the typed text are skipped, which keeps
                    ' the Substring below within range.
                    If (curValue.Length > 0) And (cmpLen <= curValue.Length) Then

                        newValue3 = curValue.Substring(0, cmpLen)
                        newValue4 = LCase(newValue3)

                        ' An item matches when its prefix of the typed length equals the typed
                        ' text, ignoring case, and the whole item is not already the text, so a
                        ' finished entry is not applied again. Example: typed "ca" and item
                        ' "Canada" give the text "Canada" with the caret after 2 characters and
                        ' "nada" selected. Only the first matching item in list order is used.
                        If (newValue.ToLower = newValue4 Or newValue = newValue3) And prvValue <> LCase(newValue2) Then

                            newValue3 = newValue2

                            If Not newValue3.Length < cmpLen Then
                                txtCtrl.Text = newValue3
                                txtCtrl.SelectionStart = cmpLen
                                txtCtrl.SelectionLength = newValue3.Length
                            End If

                            Exit For
                        End If
                    End If

                Next
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Starts filePath as a process according to intOption. 0 opens it through the shell: a path
    ''' ending in "\" opens in a normal window, and anything else opens minimized or maximized. 10
    ''' shell-opens it in a normal window. 1 prints it through the "Print" verb with a hidden
    ''' window. Any other value starts it with default StartInfo settings. Returns False only when
    ''' starting throws for a reason other than a missing file association.
    ''' </summary>
    Friend Shared Function LaunchFile(ByVal filePath As String, ByVal intOption As Integer, Optional ByVal minimizeOpenFile As Boolean = False) As Boolean

        Dim wrkVal As Boolean = True
        Dim thisProc As New Process
        Dim procStarted As Boolean = False

        Try
            thisProc.StartInfo.FileName = filePath
            If intOption = 0 Then
                thisProc.StartInfo.UseShellExecute = True

                If filePath.EndsWith("\") Then
                    thisProc.StartInfo.WindowStyle = ProcessWindowStyle.Normal
                Else
                    If minimizeOpenFile Then
                        thisProc.StartInfo.WindowStyle = ProcessWindowStyle.Minimized
                    Else
                        thisProc.StartInfo.WindowStyle = ProcessWindowStyle.Maximized
                    End If
                End If

            ElseIf intOption = 10 Then  'launch default browser with defined url
                thisProc.StartInfo.UseShellExecute = True
                thisProc.StartInfo.WindowStyle = ProcessWindowStyle.Normal

            ElseIf intOption = 1 Then
                thisProc.StartInfo.WindowStyle = ProcessWindowStyle.Hidden
                thisProc.StartInfo.Verb = "Print"

            End If

            procStarted = thisProc.Start()

        Catch ex As Exception
            ' A missing association is recognised only by that phrase in the exception message.
            ' For a .png file, a copy is converted to a temporary .jpg and launched with the same
            ' option, not minimized. The result stays True whether or not that works, and other
            ' file types with no association also return True.
            If ex.Message.ToLower.Contains("no application is associated") Then
                If filePath.ToLower.EndsWith(".png") Then
                    Dim newJpg As String = gFiles.CreateTempDirTempFile(".jpg", Path.GetFileNameWithoutExtension(filePath), "")
                    gFiles.ConvertImageFileFormat(filePath, Imaging.ImageFormat.Jpeg, newJpg, ".jpg", True)
                    If File.Exists(newJpg) Then
                        LaunchFile(newJpg, intOption, False)
                    End If
                End If
            Else
                gLogs.WriteToLog(ex, False, "")
                wrkVal = False
            End If
        Finally
            ' After a print launch that started and is still running, the code waits for the
            ' process to go idle, asks it to close its main window and releases the Process
            ' object.
            If intOption = 1 And procStarted Then
                If thisProc.HasExited = False Then
                    ' A program without a window (or one that has just ended) cannot be waited on.
                    Try
                        thisProc.WaitForInputIdle()
                    Catch ex As InvalidOperationException
                    End Try
                    thisProc.CloseMainWindow()
                    thisProc.Close()
                End If
            End If
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Turns a key event into the character it types, "back" for Backspace, or "" for keys that
    ''' type nothing. The first pass works from the key's name; the second pass works from the key
    ''' code, overrides the first where it lists the key, and adds the Shift variants.
    ''' </summary>
    Friend Shared Function SwapKeyCodeForText(ByVal e As KeyEventArgs) As String

        Dim convCode As String = e.KeyCode.ToString.ToLower

        Try
            Select Case convCode
                ' The listed OEM names map straight to their characters. Other OEM names give ""
                ' here, and the second pass fills in those it knows. Every other key becomes
                ' Chr(KeyValue), so the A key with KeyValue 65 gives "A" whether or not Shift is
                ' held, and letters always come out upper case.
                Case "oemminus", "oemplus", "oemcomma", "oemperiod", "oembackslash", "oemquestion", "oemsemicolon", "&"
                    Select Case convCode
                        Case "oemminus"
                            convCode = "-"
                        Case "oemplus"
                            convCode = "+"
                        Case "oemcomma"
                            convCode = ","
                        Case "oemperiod"
                            convCode = "."
                        Case "oembackslash"
                            convCode = "\"
                        Case "oemquestion"
                            convCode = "?"
                        Case "oemsemicolon"
                            convCode = ";"
                        Case "&"
                            convCode = "&"
                    End Select

                Case Else
                    If convCode.StartsWith("oem") Then
                        convCode = ""
                    Else
                        convCode = Chr(e.KeyValue).ToString
                    End If

            End Select

            ' The second pass wins for the codes it lists. D1 with Shift gives "!", and
            ' OemQuestion gives "/" unless Shift is held, even though the first pass produced "?".
            ' Numeric keypad digits ignore Shift, and function, navigation and modifier keys give
            ' "".
            Select Case e.KeyCode
                Case Keys.NumPad0, Keys.D0
                    convCode = "0"
                Case Keys.NumPad1, Keys.D1
                    convCode = "1"
                    If e.Shift Then convCode = "!"
                Case Keys.NumPad2, Keys.D2
                    convCode = "2"
                    If e.Shift Then convCode = "@"
                Case Keys.NumPad3, Keys.D3
                    convCode = "3"
                    If e.Shift Then convCode = "#"
                Case Keys.NumPad4, Keys.D4
                    convCode = "4"
                    If e.Shift Then convCode = "$"
                Case Keys.NumPad5, Keys.D5
                    convCode = "5"
                    If e.Shift Then convCode = "%"
                Case Keys.NumPad6, Keys.D6
                    convCode = "6"
                    If e.Shift Then convCode = "^"
                Case Keys.NumPad7, Keys.D7
                    convCode = "7"
                    If e.Shift Then convCode = "&"
                Case Keys.NumPad8, Keys.D8
                    convCode = "8"
                    If e.Shift Then convCode = "*"
                Case Keys.OemSemicolon
                    convCode = ";"
                    If e.Shift Then convCode = ":"
                Case Keys.OemQuestion
                    convCode = "/"
                    If e.Shift Then convCode = "?"
                Case Keys.Oemtilde
                    convCode = "`"
                    If e.Shift Then convCode = "~"
                Case Keys.OemOpenBrackets
                    convCode = "["
                    If e.Shift Then convCode = "{"
                Case Keys.OemPipe
                    convCode = "\"
                    If e.Shift Then convCode = "|"
                Case Keys.OemCloseBrackets
                    convCode = "]"
                    If e.Shift Then convCode = "}"
                Case Keys.OemQuotes
                    convCode = "'"
                    If e.Shift Then convCode = """"
                Case Keys.NumPad9, Keys.D9
                    convCode = "9"
                    If e.Shift Then convCode = "("
                Case Keys.Multiply
                    convCode = "*"
                Case Keys.Add
                    convCode = "+"
                Case Keys.Separator
                    convCode = ""
                Case Keys.Subtract
                    convCode = "-"
                Case Keys.Decimal
                    convCode = "."
                Case Keys.Divide
                    convCode = "/"
                Case Keys.Help, Keys.Prior, Keys.Next, Keys.Insert, Keys.Delete, Keys.LButton, Keys.RButton, Keys.MButton
                    convCode = ""
                Case Keys.Tab, Keys.Return, Keys.Snapshot, Keys.ControlKey, Keys.Menu, Keys.Pause, Keys.Capital, Keys.Escape
                    convCode = ""
                Case Keys.Back
                    convCode = "back"
                Case Keys.Cancel, Keys.Clear, Keys.ShiftKey, Keys.End, Keys.Home, Keys.Left, Keys.Up, Keys.Right, Keys.Down, Keys.Select, Keys.Print, Keys.Execute
                    convCode = ""
                Case Keys.F1, Keys.F2, Keys.F3, Keys.F4, Keys.F5, Keys.F6, Keys.F7, Keys.F8, Keys.F9, Keys.F10, Keys.F11, Keys.F12
                    convCode = ""
                Case Keys.F13, Keys.F14, Keys.F15, Keys.F16, Keys.F17, Keys.F18, Keys.F19, Keys.F20, Keys.F21, Keys.F22, Keys.F23, Keys.F24, Keys.NumLock, Keys.Scroll, Keys.Control
                    convCode = ""
                Case Else
            End Select

        Catch ex As Exception
            ' If anything throws, the result is the key's lowercased Keys name rather than a
            ' character.
            convCode = e.KeyCode.ToString.ToLower
            gLogs.WriteErrorLog("SwapKeyCodeForText:" & vbCrLf & ex.Message, ex.ToString, False)
        End Try

        Return convCode

    End Function

    ''' <summary>
    ''' Splits on the first character of delimChar only, since CChar keeps just one character, and
    ''' trims each item. Empty text gives an empty list, and adjacent delimiters yield empty items,
    ''' which are kept. A Nothing text throws on Length and the method returns Nothing rather than
    ''' an empty list.
    ''' </summary>
    Friend Shared Function StringToArrayList(ByVal textValue As String, Optional ByVal delimChar As String = "|") As ArrayList

        Dim wrkVal As New ArrayList
        Dim wrkCtr As Integer = 0

        Try
            If textValue.Length > 0 Then
                Dim values() As String = textValue.Split(CChar(delimChar))
                wrkVal = New ArrayList(values)
                For wrkCtr = 0 To (wrkVal.Count - 1)
                    wrkVal(wrkCtr) = wrkVal(wrkCtr).ToString.Trim
                Next

                Erase values

            End If

        Catch ex As Exception
            wrkVal = Nothing
            gLogs.WriteErrorLog("StringToArrayList:" & vbCrLf & ex.Message, ex.ToString, False)
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Goes through ArrayListToString with "|" and splits the result again. Empty items are
    ''' therefore dropped, and an item containing "|" turns into several entries. An empty or
    ''' Nothing list gives a one-element array holding "", because ArrayListToString returns "" in
    ''' both cases.
    ''' </summary>
    Friend Shared Function ArrayListToStringArray(ByRef thisList As ArrayList) As String()

        Dim wrkValues() As String = Nothing

        Try
            Dim tmpVal As String
            tmpVal = gText.ArrayListToString(thisList, "|")
            wrkValues = tmpVal.Split("|")

        Catch ex As Exception
            wrkValues = Nothing
        End Try

        Return wrkValues

    End Function

    ''' <summary>
    ''' Joins the non-empty items of thisList with delimChar. Example: "a", "", "b" gives "a|b". A
    ''' Nothing list, or a Nothing item whose Length throws, is logged, and the whole result becomes
    ''' "".
    ''' </summary>
    Friend Shared Function ArrayListToString(ByRef thisList As ArrayList, Optional ByVal delimChar As String = "|") As String

        Dim wrkValue As String = ""

        Try
            If thisList.Count > 0 Then

                For Each itemValue As String In thisList
                    If itemValue.Length > 0 Then
                        wrkValue &= itemValue & delimChar
                    End If
                Next

                If wrkValue.Length > 0 Then
                    ' Each appended item is followed by one delimiter, and this loop keeps
                    ' stripping delimiters from the end. A last item that itself ends in the
                    ' delimiter text therefore loses that ending too: "a|" alone gives "a".
                    Do
                        If wrkValue.EndsWith(delimChar) Then
                            wrkValue = wrkValue.Substring(0, wrkValue.Length - delimChar.Length)
                        Else
                            Exit Do
                        End If
                    Loop
                End If
            End If

        Catch ex As Exception
            wrkValue = ""
            gLogs.WriteErrorLog("ArrayListToString:" & vbCrLf & ex.Message, ex.ToString, False)
        End Try

        Return wrkValue

    End Function

    Friend Shared Function NowDateTimeToText() As String

        Dim wrkVal As String = ""

        Try
            ' The date comes from Today and the time from Now, formatted in the current culture's
            ' short forms and joined by a space.
            wrkVal = Date.Today.ToShortDateString & " " & Date.Now.ToShortTimeString
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Converts in both directions: a numeric value gives the English month name, and any other
    ''' text gives the month number as a string. Any number outside 2 to 12, including 0, 13 and
    ''' negatives, gives "January", and any unrecognised name gives "1". CInt rounds, so "2.6"
    ''' becomes 3 and gives "March".
    ''' </summary>
    Friend Shared Function ConvertMonthText(ByVal curValue As String) As String

        Dim wrkVal As String = ""

        Try
            If IsNumeric(curValue) Then
                Select Case CInt(curValue)
                    Case 2
                        wrkVal = "February"
                    Case 3
                        wrkVal = "March"
                    Case 4
                        wrkVal = "April"
                    Case 5
                        wrkVal = "May"
                    Case 6
                        wrkVal = "June"
                    Case 7
                        wrkVal = "July"
                    Case 8
                        wrkVal = "August"
                    Case 9
                        wrkVal = "September"
                    Case 10
                        wrkVal = "October"
                    Case 11
                        wrkVal = "November"
                    Case 12
                        wrkVal = "December"
                    Case Else   'set to first month
                        wrkVal = "January"
                End Select
            Else
                Select Case curValue.ToLower.Trim
                    Case "february"
                        wrkVal = "2"
                    Case "march"
                        wrkVal = "3"
                    Case "april"
                        wrkVal = "4"
                    Case "may"
                        wrkVal = "5"
                    Case "june"
                        wrkVal = "6"
                    Case "july"
                        wrkVal = "7"
                    Case "august"
                        wrkVal = "8"
                    Case "september"
                        wrkVal = "9"
                    Case "october"
                        wrkVal = "10"
                    Case "november"
                        wrkVal = "11"
                    Case "december"
                        wrkVal = "12"
                    Case Else
                        wrkVal = "1"
                End Select
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Turns a month name and a year into a short-date string for the first day of that month, or
    ''' for its last day when returnEndOfMonth is True. The year must be numeric and between 1900
    ''' and 2200. The month is matched, without regard to case, against the full month names of the
    ''' current culture. No match or a bad year gives "".
    ''' </summary>
    Friend Shared Function ConvertMonthYearToDate(ByVal monthText As String, _
                              ByVal yearText As String, _
                              ByVal returnEndOfMonth As Boolean) As String

        Dim wrkVal As String = ""
        Dim monthInt As Integer = 0
        Dim dayInt As Integer = 1
        Dim loopNo As Integer = 0

        Try
            If (monthText.Length > 0) And (yearText.Length > 0) Then
                If IsNumeric(yearText) Then
                    If CInt(yearText) >= 1900 And CInt(yearText) <= 2200 Then
                        For loopNo = 1 To 12
                            Dim nowDate As Date = DateSerial(CInt(yearText), loopNo, 1)
                            Dim wrkFrmt As String = Format(nowDate, "MMMM")
                            If wrkFrmt.ToUpper = monthText.ToUpper Then
                                monthInt = loopNo
                                If returnEndOfMonth Then
                                    'returns last date of month
                                    Select Case monthInt
                                        ' The last-day rule is repeated here rather than calling
                                        ' MonthEndDay; February again depends on IsLeapYear.
                                        Case 1, 3, 5, 7, 8, 10, 12
                                            dayInt = 31
                                        Case 2
                                            If gText.IsLeapYear(CInt(yearText)) Then
                                                dayInt = 29
                                            Else
                                                dayInt = 28
                                            End If
                                        Case 4, 6, 9, 11
                                            dayInt = 30
                                    End Select
                                End If
                                wrkVal = DateSerial(CInt(yearText), monthInt, dayInt).ToShortDateString
                                Exit For
                            End If
                        Next
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Lowercases the listed short words where they stand between spaces. Example: "Salt And
    ''' Pepper" becomes "Salt and Pepper". A word at the very start or end has no space on one side
    ''' and is left as it is. Replace is case-sensitive, so only the capitalisation in the list is
    ''' matched. In "X And And Y" the shared space is used by the first match, so the result is "X
    ''' and And Y".
    ''' </summary>
    Friend Shared Function CleanupKeyWords(ByVal originalText As String) As String

        Dim wrkVal As String = originalText
        Dim keyWords As String() = "And|As|Else|For|If|In|Is|Of|Or|On|The|To|Where".Split("|")

        Try
            If wrkVal.Length > 0 Then
                For Each myWord As String In keyWords
                    myWord = " " & myWord & " "
                    wrkVal = wrkVal.Replace(myWord, myWord.ToLower)
                Next
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        Finally
            Erase keyWords
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Turns text into something usable as a file name by removing some characters and replacing
    ''' others with "-", "_" or a space. Because "." becomes "_", any extension in origName turns
    ''' into part of the name, so the extension has to be added afterwards.
    ''' </summary>
    Friend Shared Function CleanupFileName(ByVal origName As String) As String

        Dim wrkVal As String = origName

        Try
            'remove illegal characters
            wrkVal = wrkVal.Replace("""", "")
            wrkVal = wrkVal.Replace("#", "")
            wrkVal = wrkVal.Replace("%", "")
            wrkVal = wrkVal.Replace("*", "")
            wrkVal = wrkVal.Replace(":", " ")
            wrkVal = wrkVal.Replace(";", "_")
            wrkVal = wrkVal.Replace(">", "")
            wrkVal = wrkVal.Replace("<", "")
            wrkVal = wrkVal.Replace("?", "")
            wrkVal = wrkVal.Replace("/", "-")
            wrkVal = wrkVal.Replace("\", "-")
            wrkVal = wrkVal.Replace("~", "-")
            wrkVal = wrkVal.Replace("&", " ")
            wrkVal = wrkVal.Replace("{", "")
            wrkVal = wrkVal.Replace("}", "")
            wrkVal = wrkVal.Replace(".", "_")

            ' Two passes of replacing "__" with "_" collapse a run of up to four underscores into
            ' one: "____" becomes "__" and then "_". A run of five ends as "__".
            wrkVal = wrkVal.Replace("__", "_")
            wrkVal = wrkVal.Replace("__", "_")

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Turns text into an identifier-style table or field name. It removes most punctuation, maps
    ''' "@", "&amp;" and spaces to "_", collapses doubled underscores the same way CleanupFileName
    ''' does, and prefixes "T" when the result starts with a digit. Example: "2nd Qtr (Sales)"
    ''' becomes "T2nd_Qtr_Sales".
    ''' </summary>
    Friend Shared Function CleanupTableName(ByVal origName As String, Optional ByVal isFieldName As Boolean = False) As String

        Dim wrkVal As String = origName

        Try
            wrkVal = wrkVal.Replace("(", "")
            wrkVal = wrkVal.Replace(")", "")
            wrkVal = wrkVal.Replace("-", "")
            wrkVal = wrkVal.Replace(",", "")
            wrkVal = wrkVal.Replace(".", "")
            wrkVal = wrkVal.Replace(";", "")
            wrkVal = wrkVal.Replace(":", "")
            wrkVal = wrkVal.Replace("!", "")
            wrkVal = wrkVal.Replace("@", "_")
            wrkVal = wrkVal.Replace("$", "")
            wrkVal = wrkVal.Replace("%", "")
            wrkVal = wrkVal.Replace("#", "")
            wrkVal = wrkVal.Replace("?", "")
            wrkVal = wrkVal.Replace("&", "_")
            wrkVal = wrkVal.Replace("^", "")
            wrkVal = wrkVal.Replace("&", "")
            wrkVal = wrkVal.Replace("[", "")
            wrkVal = wrkVal.Replace("]", "")
            wrkVal = wrkVal.Replace("{", "")
            wrkVal = wrkVal.Replace("}", "")
            wrkVal = wrkVal.Replace("|", "")
            wrkVal = wrkVal.Replace("/", "")
            wrkVal = wrkVal.Replace("\", "")
            wrkVal = wrkVal.Replace("*", "")
            wrkVal = wrkVal.Replace("'", "")
            wrkVal = wrkVal.Replace("""", "")
            wrkVal = wrkVal.Replace(" ", "_")

            wrkVal = wrkVal.Replace("__", "_")
            wrkVal = wrkVal.Replace("__", "_")

            wrkVal = wrkVal.Replace(">", "")
            wrkVal = wrkVal.Replace("<", "")
            wrkVal = wrkVal.Replace("~", "")

            ' An empty result falls back to "Field1" or "Table1", chosen by isFieldName.
            If wrkVal.Length > 0 Then
                If IsNumeric(wrkVal.Substring(0, 1)) Then wrkVal = "T" & wrkVal
            Else
                If isFieldName Then
                    wrkVal = "Field1"
                Else
                    wrkVal = "Table1"
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Sorts the table by its text-typed fields and passes the rows to ArrangeTableIntoText.
    ''' allFlds, allTyps and allFrmts are parallel pipe lists. allTyps needs at least as many
    ''' entries as allFlds, or the lookup throws, is logged, and the result is "".
    ''' </summary>
    Friend Shared Function ConvertDataToText(ByRef dtTable As DataTable, _
                                   ByVal allFlds As String, _
                                   ByVal allTyps As String, _
                                   ByVal allFrmts As String, _
                                   ByVal fontSize As Single, _
                                   ByVal pageOrientation As Integer, _
                                   Optional ByVal reportTitle As String = "", _
                                   Optional ByVal addSpacing As Boolean = True, _
                                   Optional ByVal adjustedMaxCharsPerLine As Integer = 0) As String

        Dim fldList() As String = allFlds.Split("|")
        Dim typList() As String = allTyps.Split("|")
        Dim frmList() As String = allFrmts.Split("|")
        Dim sortString As String = ""
        Dim colIdx As Integer = 0
        Dim dtView As DataView = Nothing
        Dim newTable As DataTable
        Dim wrkVal As String = ""

        Try
            'determine sort sequence
            For colIdx = 0 To fldList.GetUpperBound(0)
                Dim curTyp As String = typList(colIdx)
                Select Case curTyp
                    Case FLDTYPE_VARCHAR
                        sortString &= fldList(colIdx) & " ASC, "
                    Case Else
                End Select
            Next

            If sortString.Length > 0 Then
                sortString = sortString.Trim
                sortString = sortString.TrimEnd(",")
            End If

            ' DefaultView belongs to the caller's table, so the Sort set here stays on that table
            ' after the method returns. ToTable then copies the rows in view order.
            dtView = dtTable.DefaultView
            dtView.Sort = sortString

            'extract from view
            newTable = dtView.ToTable

            wrkVal = ArrangeTableIntoText(newTable, fldList, typList, frmList, fontSize, pageOrientation, addSpacing, adjustedMaxCharsPerLine, reportTitle)

        Catch ex As Exception
            gLogs.WriteErrorLog("ConvertDataToText:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            Erase fldList
            Erase typList
            Erase frmList
            dtView = Nothing
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Lays out each row as a block of "Label: value" lines no wider than the page allows, followed
    ''' by a dash line, with an optional title block above all rows. flds, typs and frmts are
    ''' parallel arrays indexed by field.
    ''' </summary>
    Friend Shared Function ArrangeTableIntoText(ByRef dtTable As DataTable, _
                                   ByVal flds() As String, _
                                   ByVal typs() As String, _
                                   ByVal frmts() As String, _
                                   ByVal fontSize As Single, _
                                   ByVal pageOrientation As Integer, _
                                   Optional ByVal addSpacing As Boolean = True, _
                                   Optional ByVal adjustedMaxCharsPerLine As Integer = 0, _
                                   Optional ByVal reportTitle As String = "") As String

        ' The line width is the page capacity minus 2, and a positive adjustedMaxCharsPerLine can
        ' only lower it: 76 with 60 gives 60, while 76 with 100 stays 76. If
        ' CalculateMaxCharsPerLine returned 0 after an error, the width is -2 and StrDup throws
        ' here, before the Try, so the exception reaches the caller.
        Dim maxChars As Integer = CalculateMaxCharsPerLine(fontSize, pageOrientation) - 2
        If adjustedMaxCharsPerLine > 0 Then
            If adjustedMaxCharsPerLine < maxChars Then maxChars = adjustedMaxCharsPerLine
        End If

        Dim dashLine As String = StrDup(maxChars, "-")
        Dim titleLine As String = dashLine.Replace("-", "=")

        Dim newValue As String = ""
        Dim rowText As String = ""
        Dim maxLine As Integer = 0
        Dim wrkVal As String = ""
        Dim idx As Integer = 0
        Dim fldIdx As Integer = 0
        Dim lnIdx As Integer = 0

        Try

            ' The title sits between two rows of "=" that are as wide as the dash line.
            If reportTitle.Length > 0 Then
                wrkVal = titleLine & vbCrLf
                wrkVal &= reportTitle & vbCrLf
                wrkVal &= titleLine & vbCrLf
                If addSpacing Then wrkVal &= vbCrLf
            End If

            ' The label column is the longest field name plus 3 characters. All names count,
            ' including those of fields skipped below.
            For fldIdx = 0 To flds.GetUpperBound(0)
                If flds(fldIdx).Length > maxLine Then maxLine = flds(fldIdx).Length
            Next

            maxLine += 3

            With dtTable
                For rowIdx As Integer = 0 To (.Rows.Count - 1)
                    rowText = ""

                    For fldIdx = 0 To flds.GetUpperBound(0)
                        Dim colName As String = flds(fldIdx)

                        ' Fields whose name contains "keyid" in any case, and fields formatted
                        ' "rtf", are left out. frmts must have an entry for every field.
                        If Not colName.ToLower.Contains("keyid") And frmts(fldIdx) <> "rtf" Then
                            newValue = .Rows(rowIdx).Item(colName).ToString

                            If newValue.Length > 0 Then
                                Dim curTyp As String = typs(fldIdx)
                                ' Dates and numeric values use their format code when there is
                                ' one; otherwise dates get a short date and numeric values get 2
                                ' decimals. Integer types always get grouping separators and no
                                ' decimals. Other types are shown as they are, except that "pwd"
                                ' and "*" formats print one asterisk per character.
                                Select Case curTyp
                                    Case FLDTYPE_DATE
                                        If frmts(fldIdx).Length > 0 Then
                                            newValue = FormatDisplayText(newValue, frmts(fldIdx))
                                        Else
                                            newValue = Format(newValue, "Short Date")
                                        End If
                                    Case FLDTYPE_NUMERIC
                                        If frmts(fldIdx).Length > 0 Then
                                            newValue = FormatDisplayText(newValue, frmts(fldIdx))
                                        Else
                                            newValue = FormatNumber(newValue, 2)
                                        End If
                                    Case FLDTYPE_INT, FLDTYPE_BIGINT
                                        newValue = FormatNumber(newValue, 0)
                                    Case Else
                                        Select Case frmts(fldIdx)
                                            Case "pwd", "*"
                                                newValue = StrDup(newValue.Length, "*")
                                            Case Else
                                                'no format for String type
                                        End Select

                                End Select
                            End If

                            colName = colName.Replace("_", " ")
                            colName &= ":"

                            ' The label with its colon is padded to the label width, so values
                            ' start in one column.
                            Dim newRow As String = colName.PadRight(maxLine) & newValue
                            Dim newLine As String = ""
                            Dim manyLines As String = ""
                            Dim mCap As Integer = maxChars - maxLine
                            Dim sary() As String = Nothing
                            Dim lineBreaker As String = " "
                            ' A memo value containing ";" is broken at each semicolon, even when
                            ' the line is short. The pieces are joined with spaces, so the
                            ' semicolons themselves disappear.
                            If typs(fldIdx) = FLDTYPE_MEMO Then
                                If newRow.Contains(";") Then
                                    lineBreaker = ";"
                                End If
                            End If

                            ' Wrapping adds pieces to the current line and flushes it when the
                            ' next piece would pass maxChars. A new line starts with maxLine - 1
                            ' spaces, and the joining space puts its text under the value column:
                            ' with maxLine 10 there are nine spaces, a space, then the piece. The
                            ' label is part of the split too, so the first wrapped line shows the
                            ' label followed by a single space. A single piece longer than
                            ' maxChars is not broken.
                            If newRow.Length > maxChars Or lineBreaker = ";" Then
                                sary = newRow.Split(CChar(lineBreaker))
                                For lnIdx = 0 To sary.GetUpperBound(0)
                                    Dim rowPiece As String = sary(lnIdx).Trim
                                    If manyLines.Length + rowPiece.Length > maxChars Then
                                        newLine &= manyLines & vbCrLf
                                        manyLines = Space(maxLine - 1)
                                    End If
                                    If manyLines.Length > 0 Then
                                        manyLines &= " " & rowPiece
                                    Else
                                        manyLines = rowPiece
                                    End If
                                Next
                                newLine &= manyLines & vbCrLf
                            Else
                                newLine = newRow & vbCrLf

                            End If

                            Erase sary

                            rowText &= newLine


                        End If
                    Next

                    ' A row that produced no lines, because all its fields were skipped, gets no
                    ' separator either.
                    If rowText.Length > 0 Then
                        wrkVal &= rowText & dashLine & vbCrLf
                        If addSpacing = True Then
                            wrkVal &= vbCrLf
                        End If
                    End If
                Next

            End With

        Catch ex As Exception
            wrkVal = ""
            gLogs.WriteErrorLog("ArrangeTableIntoText:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Re-lays out lines of gap-separated text into aligned columns, replacing txtAry, and
    ''' right-aligns numeric fields by their type. fldNames, fldTypes and fldFmts are parallel pipe
    ''' lists. Returns False only when an error is caught.
    ''' </summary>
    Friend Shared Function ArrangeArrayIntoText(ByRef txtAry() As String, _
                                       ByVal fldNames As String, _
                                       ByVal fldTypes As String, _
                                       ByVal fldFmts As String, _
                                       ByVal columnGap As Integer) As Boolean

        Dim wrkVal As Boolean = True
        Dim rowValue As String = ""
        Dim addValue As Integer = 0
        Dim wrkAry As New ArrayList()
        Dim flds() As String = fldNames.Split("|")
        Dim typs() As String = fldTypes.Split("|")
        Dim frmts() As String = fldFmts.Split("|")
        Dim cellAry(,) As Object = Nothing
        Dim mxChrs() As Integer = Nothing
        ' gapText is columnGap - 1 spaces, and a run of that many spaces ends a cell in the input.
        ' Example: a columnGap of 3 gives two spaces, so "Bob  12" parses as "Bob" and "12", while
        ' a single space inside a value is kept. A columnGap below 1 makes StrDup throw in these
        ' declarations, outside the Try.
        Dim gapText As String = StrDup(columnGap - 1, " ")
        Dim rowIdx As Integer = 0
        Dim colIdx As Integer = 0
        Dim chrIdx As Integer = 0

        Try
            If txtAry IsNot Nothing Then

                ' cellAry has one row per input line and one column per field; blank input lines
                ' leave their cells Nothing and produce no output line.
                ReDim cellAry(txtAry.GetUpperBound(0), flds.GetUpperBound(0))
                ReDim mxChrs(flds.GetUpperBound(0))

                For rowIdx = 0 To txtAry.GetUpperBound(0)
                    If txtAry(rowIdx).Trim.Length > 0 Then
                        For colIdx = 0 To flds.GetUpperBound(0)
                            'parse the text
                            Dim newValue As String = ""
                            ' Each field takes the text up to the next gap. When no gap remains,
                            ' the field takes the whole remainder and any later fields get "". The
                            ' line in txtAry is used up as it is parsed.
                            If txtAry(rowIdx).Contains(gapText) Then
                                newValue = txtAry(rowIdx).Substring(0, txtAry(rowIdx).IndexOf(gapText))
                                newValue = newValue.Trim
                                txtAry(rowIdx) = txtAry(rowIdx).Trim
                                ' After the Trim, the cell text sits at the start of the line, so
                                ' skipping its length plus 1 drops the cell and one gap character;
                                ' the next Trim removes the rest of the gap.
                                txtAry(rowIdx) = txtAry(rowIdx).Substring(newValue.Length + 1)
                                txtAry(rowIdx) = txtAry(rowIdx).Trim
                            Else
                                newValue = txtAry(rowIdx).Trim
                                txtAry(rowIdx) = ""
                            End If

                            cellAry(rowIdx, colIdx) = newValue

                            If newValue.Length > mxChrs(colIdx) Then mxChrs(colIdx) = newValue.Length
                        Next
                    End If
                Next

                ' Each column is as wide as its longest cell plus columnGap, so even the widest
                ' value is followed by columnGap spaces.
                For colIdx = 0 To mxChrs.GetUpperBound(0)
                    mxChrs(colIdx) += columnGap
                Next

                For rowIdx = 0 To cellAry.GetUpperBound(0)
                    rowValue = ""
                    For colIdx = 0 To flds.GetUpperBound(0)
                        'format the text
                        Dim newValue As String = ""
                        If cellAry(rowIdx, colIdx) IsNot Nothing Then
                            newValue = cellAry(rowIdx, colIdx).ToString
                        End If

                        If newValue.Length > 0 Then
                            Dim curTyp As String = typs(colIdx)
                            Select Case curTyp
                                Case FLDTYPE_DATE
                                    If frmts(colIdx).Length > 0 Then
                                        newValue = FormatDisplayText(newValue, frmts(colIdx))
                                    Else
                                        newValue = Format(newValue, "Short Date")
                                    End If
                                    newValue = newValue.PadRight(mxChrs(colIdx))
                                Case FLDTYPE_NUMERIC
                                    If frmts(colIdx).Length > 0 Then
                                        newValue = FormatDisplayText(newValue, frmts(colIdx))
                                    Else
                                        newValue = FormatNumber(newValue, 2)
                                    End If
                                    ' Numeric values are right-aligned within the column and
                                    ' followed by gapText and a space, which is columnGap spaces
                                    ' in all; date and text values are left-aligned, and their
                                    ' padding alone does the separating.
                                    newValue = newValue.PadLeft(mxChrs(colIdx))
                                    newValue &= gapText & " "
                                Case FLDTYPE_INT, FLDTYPE_BIGINT
                                    newValue = FormatNumber(newValue, 0)
                                    newValue = newValue.PadLeft(mxChrs(colIdx))
                                    newValue &= gapText & " "
                                Case Else
                                    Select Case frmts(colIdx)
                                        Case "pwd", "*"
                                            newValue = StrDup(newValue.Length, "*")
                                        Case Else
                                    End Select
                                    newValue = newValue.PadRight(mxChrs(colIdx))
                            End Select
                        End If

                        rowValue &= newValue
                    Next

                    ' Trailing padding is trimmed and lines left empty are dropped. txtAry is
                    ' replaced only when at least one line remains; otherwise it keeps the blank
                    ' or emptied entries left by parsing.
                    rowValue = rowValue.TrimEnd(" "c)
                    If rowValue.Length > 0 Then wrkAry.Add(rowValue)
                Next

                If wrkAry.Count > 0 Then
                    ReDim txtAry(wrkAry.Count - 1)
                    For rowIdx = 0 To (wrkAry.Count - 1)
                        txtAry(rowIdx) = wrkAry(rowIdx).ToString
                    Next
                End If
            End If

        Catch ex As Exception
            wrkVal = False
            gLogs.WriteErrorLog("ArrangeArrayIntoText:" & vbCrLf & ex.Message, ex.ToString, True)
        Finally
            wrkAry.Clear()
            cellAry = Nothing
            flds = Nothing
            typs = Nothing
            frmts = Nothing
            mxChrs = Nothing
            wrkAry.Clear()
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Maps a stored format code to a .NET format string for a grid column. Date and time codes
    ''' become "d", "D", "t", "T" or a custom date-time pattern, and n, c and p codes with a digit
    ''' pass through. "number" and "n" become "n2", "currency" becomes "c2" and "percent" becomes
    ''' "p2". Every other code, including those listed as not formatted, gives "".
    ''' </summary>
    Friend Shared Function TranslateFormatForColumn(ByVal formatText As String) As String

        Dim wrkVal As String = ""

        Try
            Select Case formatText
                Case "date", "shortdate", "d"
                    wrkVal = "d"
                Case "longdate"
                    wrkVal = "D"
                Case "time", "shorttime", "t", "short time"
                    wrkVal = "t"
                Case "longtime", "long time"
                    wrkVal = "T"
                Case "shortdatetime", "dt"
                    wrkVal = "MM/dd/yyyy  hh:mm:ss tt"
                Case "number", "n"
                    wrkVal = "n2"
                Case "currency"
                    wrkVal = "c2"
                Case "percent"
                    wrkVal = "p2"
                Case "p0", "p1", "p2", "p3", "p4", "p5", "p6", "p7", "p8"
                    wrkVal = formatText
                Case "c0", "c1", "c2", "c3", "c4", "n0", "n1", "n2", "n3", "n4", "n5", "n6", "n7", "n8"
                    wrkVal = formatText
                Case "nt"
                    wrkVal = ""
                Case "sys", "dup", "pwd", "phone", "email", "website", "url", "attach", "attachfile", "attachcomp", "attachimg", "upper", "lower", "proper", "nogrid"
                    wrkVal = "" 'no format
                Case Else
                    wrkVal = ""
            End Select

        Catch ex As Exception
            wrkVal = ""
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Formats stored text for display according to a format code. The input comes back unchanged
    ''' when the value is empty or the format is Nothing or empty, when a date or number format
    ''' meets text that does not parse, and for the codes listed as not formatted.
    ''' </summary>
    Friend Shared Function FormatDisplayText(ByVal itemValue As String, ByVal formatText As String) As String

        Dim wrkVal As String = itemValue

        Try
            If formatText Is Nothing Then formatText = ""

            If itemValue.Length > 0 And formatText.Length > 0 Then
                Select Case formatText
                    Case "date", "shortdate", "d"
                        If IsDate(itemValue) Then
                            'needed to add this to ensure that if the value has an embedded time, it will remove it
                            itemValue = FormatDateTime(CDate(itemValue), DateFormat.ShortDate)
                        End If
                    Case "longdate"
                        If IsDate(itemValue) Then
                            'needed to add this to ensure that if the value has an embedded time, it will remove it
                            itemValue = FormatDateTime(CDate(itemValue), DateFormat.LongDate)
                        End If
                    Case "time", "shorttime", "t", "short time"
                        'this setup is forced to use AM PM and not 24hour time
                        If IsDate(itemValue) Then
                            'needed to add this to ensure that if the value has an embedded date, it will remove it
                            itemValue = CDate(itemValue).ToString("hh:mm tt")
                        End If
                    Case "longtime", "long time"
                        If IsDate(itemValue) Then
                            'needed to add this to ensure that if the value has an embedded date, it will remove it
                            itemValue = FormatDateTime(CDate(itemValue), DateFormat.LongTime)
                        End If
                    Case "shortdatetime", "dt"
                        If IsDate(itemValue) Then
                            itemValue = CDate(itemValue).ToString("MM/dd/yyyy") & " " & CDate(itemValue).ToString("hh:mm:ss tt")
                        End If
                    Case "longdatetime", "dtl"
                        If IsDate(itemValue) Then
                            itemValue = FormatDateTime(CDate(itemValue), DateFormat.LongDate) & " " & FormatDateTime(CDate(itemValue), DateFormat.LongTime)
                        End If
                    ' CLng rounds halves to the even number, so "2.5" gives "2" and "3.5" gives
                    ' "4".
                    Case "nt"
                        If IsNumeric(itemValue) Then
                            'needed to add this to ensure that if the itemValue is a decimal or number, it will converted back to a whole number
                            itemValue = CLng(itemValue).ToString
                        End If
                    ' "number" is treated as "n2". The value is parsed as a Double and formatted
                    ' with the standard numeric specifier in the current culture; in an en-US
                    ' culture, "1234.5" with "n1" gives "1,234.5".
                    Case "n0", "n1", "n2", "n3", "n4", "n5", "n6", "n7", "n8", "number"
                        If formatText = "number" Then formatText = "n2"
                        If IsNumeric(itemValue) Then
                            itemValue = String.Format("{0:" & formatText & "}", CDbl(itemValue))
                        End If
                    Case "c0", "c1", "c2", "c3", "c4", "currency"
                        If formatText = "currency" Then formatText = "c2"
                        If IsNumeric(itemValue) Then
                            itemValue = String.Format("{0:" & formatText & "}", CDbl(itemValue))
                        End If
                    Case "n"
                    Case "p0", "p1", "p2", "p3", "p4", "p5", "p6", "p7", "p8", "percent"
                        If formatText = "percent" Then formatText = "p2"
                        ' "%" is removed first. A value of 1 or more is read as a whole percentage
                        ' and divided by 100; a value below 1 is taken as a fraction already. With
                        ' "p2", "25" gives "25.00%", "0.5" gives "50.00%" and "1" gives "1.00%".
                        ' The number of decimals is the digit after "p", and "percent" means "p2".
                        Dim decPlaces As Integer = 0
                        If itemValue.Length > 0 Then
                            decPlaces = CInt(formatText.Substring(1))
                            itemValue = itemValue.Replace("%", "")
                            If IsNumeric(itemValue) Then If CDbl(itemValue) >= 1 Then itemValue = (CDbl(itemValue) / 100).ToString
                        Else
                            itemValue = "0"
                        End If
                        itemValue = FormatPercent(itemValue, decPlaces)
                    Case "upper"
                        itemValue = itemValue.ToUpper
                    Case "lower"
                        itemValue = itemValue.ToLower
                    Case "proper"
                        itemValue = StrConv(itemValue, VbStrConv.ProperCase)
                    Case "phone"
                        itemValue = FormatPhoneNumber(itemValue, False)
                    Case "zip"
                        itemValue = FormatZipCode(itemValue)
                    ' A two-character value is treated as a state code and upper-cased; anything
                    ' longer is put in proper case, so "new york" gives "New York".
                    Case "state"
                        If itemValue.Length = 2 Then
                            itemValue = itemValue.ToUpper
                        Else
                            itemValue = StrConv(itemValue, VbStrConv.ProperCase)
                        End If
                    Case "sys", "dup", "pwd", "email", "website", "url", "attach", "attachfile", "attachcomp", "attachimg", "nogrid", "rtf"
                        'don't format these formats; contain variables other than fieldValue
                    Case Else
                        If (formatText.Length > 0) And (itemValue.Length > 0) Then
                            itemValue = String.Format("{0:" & formatText & "}", itemValue)
                        End If
                End Select

                wrkVal = itemValue
            End If

        Catch ex As Exception
            ' On an error the value comes back as far as it had been changed; a failed percent
            ' value, for example, returns with its "%" already removed.
            wrkVal = itemValue
            gLogs.WriteErrorLog("FormatDisplayText:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Chooses a display label for a column from its raw label, the labels of earlier fields and
    ''' the column name. The result is trimmed, cut to 40 characters plus "..." when longer, and
    ''' falls back to the column name with underscores as spaces.
    ''' </summary>
    Friend Shared Function ParseColumnLabel(ByRef fldLbls() As String, thisLbl As String, colName As String, fldIdx As Integer) As String

        Dim wrkVal As String = ""

        Try
            If thisLbl.Contains("/") Then
                ' A label with a "/" that parses as a date is returned at once, skipping the
                ' trimming, truncation and fallback steps below.
                If IsDate(thisLbl) Then
                    wrkVal = thisLbl
                    Return wrkVal
                Else
                    If thisLbl.Contains("-") Then
                        Dim wrkAry() As String = thisLbl.Split("-")
                        For Each subLbl As String In wrkAry
                            If IsDate(subLbl) Then Exit For
                        Next
                        Erase wrkAry
                    Else
                        If thisLbl.Contains(" ") Then
                            Dim wrkAry() As String = thisLbl.Split(" ")
                            For Each subLbl As String In wrkAry
                                If IsDate(subLbl) Then Exit For
                            Next
                            Erase wrkAry
                        End If
                    End If

                    ' Any other label with a "/" is cut at the first "/" and trimmed, so
                    ' "Price/Unit" gives "Price".
                    If thisLbl.Contains("/") Then
                        thisLbl = thisLbl.Substring(0, thisLbl.IndexOf("/")).Trim
                    End If
                End If

            ElseIf thisLbl.Contains(" - ") Then
                ' A label containing " - " is replaced by the column name with underscores shown
                ' as spaces.
                thisLbl = colName.Replace("_", " ")

            ElseIf thisLbl.Length = 0 Then
                ' An empty label borrows from earlier labels. The label one back supplies its
                ' second "/" segment, two back its third, and three back its fourth. Example: with
                ' labels "Street/City/State", "", "" and the array unchanged, index 1 gets "City";
                ' index 2 finds the label one back empty and takes "State" from the label two
                ' back.
                If fldIdx > 0 Then
                    Dim prvLbl As String = fldLbls(fldIdx - 1)
                    If prvLbl.Length > 0 Then
                        If prvLbl.Contains("/") Then
                            Dim itmAry() As String = prvLbl.Split("/")
                            If Not itmAry.Length < 2 Then thisLbl = itmAry(1)
                            Erase itmAry
                        End If
                    End If
                    If thisLbl.Length = 0 Then
                        prvLbl = fldLbls(fldIdx - 2)
                        If prvLbl.Length > 0 Then
                            If prvLbl.Contains("/") Then
                                Dim itmAry() As String = prvLbl.Split("/")
                                If Not itmAry.Length < 3 Then thisLbl = itmAry(2)
                                Erase itmAry
                            End If
                        End If
                    End If
                    If thisLbl.Length = 0 Then
                        prvLbl = fldLbls(fldIdx - 3)
                        If prvLbl.Length > 0 Then
                            If prvLbl.Contains("/") Then
                                Dim itmAry() As String = prvLbl.Split("/")
                                If Not itmAry.Length < 4 Then thisLbl = itmAry(3)
                                Erase itmAry
                            End If
                        End If
                    End If
                End If
            End If

            ' Leading dots are removed, and "IsActive" is spelled out as "Is Active" after the
            ' length rules.
            If thisLbl.StartsWith(".") Then thisLbl = thisLbl.TrimStart(".").Trim
            thisLbl = thisLbl.Trim
            If thisLbl.Length > 40 Then
                thisLbl = thisLbl.Substring(0, 40) & "..."
            Else
                If thisLbl.Length = 0 Then thisLbl = colName.Replace("_", " ")
            End If

            If thisLbl = "IsActive" Then thisLbl = "Is Active"

            wrkVal = thisLbl

        Catch ex As Exception
            wrkVal = colName.Replace("_", " ")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Strips separators and formats the digits by count. Any count other than 11, 10 or 7 returns
    ''' itemValue unchanged, separators included. Letters are not removed and count toward the
    ''' length.
    ''' </summary>
    Friend Shared Function FormatPhoneNumber(ByVal itemValue As String, Optional ByVal useParentheses As Boolean = False) As String

        Dim wrkVal As String = itemValue
        Dim newText As String = ""

        Try
            newText = itemValue.Replace("-", "")
            newText = newText.Replace("+", "")
            newText = newText.Replace("(", "")
            newText = newText.Replace(")", "")
            newText = newText.Replace(".", "")
            newText = newText.Replace(",", "")
            newText = newText.Replace(" ", "")
            newText = newText.Trim

            ' Example for 11 digits: "12345678901" gives "1+234-567-8901", or "1+234(567)-8901"
            ' with useParentheses.
            If newText.Length = 11 Then
                itemValue = newText
                newText = itemValue.Substring(0, 1)

                newText &= "+" & itemValue.Substring(1, 3)
                If useParentheses Then
                    newText &= "(" & itemValue.Substring(4, 3) & ")"
                Else
                    newText &= "-" & itemValue.Substring(4, 3)
                End If

                newText &= "-" & itemValue.Substring(7)

                wrkVal = newText

            ElseIf newText.Length = 10 Then 'Format (XXX) XXX-XXXX
                ' Example for 10 digits: "2345678901" gives "234-567-8901", or "(234) 567-8901"
                ' with useParentheses.
                itemValue = newText
                newText = itemValue.Substring(0, 3)
                If useParentheses Then
                    newText = "(" & newText & ") " & itemValue.Substring(3, 3)
                Else
                    newText &= "-" & itemValue.Substring(3, 3)
                End If
                newText &= "-" & itemValue.Substring(6)

                wrkVal = newText

            ElseIf newText.Length = 7 Then  'Format XXX-XXXX
                ' Example for 7 digits: "5678901" gives "567-8901", or "(567) -8901" with
                ' useParentheses.
                itemValue = newText
                If useParentheses Then
                    newText = "(" & itemValue.Substring(0, 3) & ") "
                Else
                    newText = itemValue.Substring(0, 3)
                End If
                newText &= "-" & itemValue.Substring(3)
                wrkVal = newText

            End If

        Catch ex As Exception
            wrkVal = itemValue
            gLogs.WriteErrorLog("FormatPhoneNumber:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Removes hyphens and spaces. Five characters are returned as they are; more than five get a
    ''' hyphen after the fifth, so "123456789" gives "12345-6789". Fewer than five return the
    ''' original text unchanged.
    ''' </summary>
    Friend Shared Function FormatZipCode(ByVal itemValue As String) As String

        Dim wrkVal As String = itemValue
        Dim newText As String = ""

        Try
            newText = itemValue.Replace("-", "")
            newText = newText.Replace(" ", "")
            newText = newText.Trim

            If newText.Length = 5 Then
                wrkVal = newText
            ElseIf newText.Length > 5 Then  'Format XXXXX-XXXX
                itemValue = newText
                newText = itemValue.Substring(0, 5)
                newText &= "-" & itemValue.Substring(5)
                wrkVal = newText
            End If

        Catch ex As Exception
            wrkVal = itemValue
            gLogs.WriteErrorLog("FormatPhoneNumber:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Formats nine characters, once hyphens and spaces are removed, as "12-3456789" for a business
    ''' EIN or "123-45-6789" otherwise; any other length returns the input unchanged.
    ''' </summary>
    Friend Shared Function FormatTaxID(ByVal itemValue As String, Optional ByVal isBusinessEIN As Boolean = False) As String

        Dim wrkVal As String = itemValue
        Dim newText As String = ""
        Dim newSect1 As String = ""
        Dim newSect2 As String = ""

        Try
            newText = itemValue.Replace("-", "")
            newText = newText.Replace(" ", "")
            newText = newText.Trim

            If newText.Length = 9 Then
                If isBusinessEIN Then
                    'Format XX-XXXXXXX
                    newSect1 = newText.Substring(0, 2)
                    newSect2 = newText.Substring(2)
                    wrkVal = newSect1 & "-" & newSect2
                Else
                    'Format XXX-XX-XXXX
                    newSect1 = newText.Substring(0, 3)
                    newSect2 = newText.Substring(3, 2)
                    ' Replace removes the first five characters. The four left over are too short
                    ' to hold another copy of them, so newSect3 is always the last four
                    ' characters.
                    Dim newSect3 As String = newText.Replace(newSect1 & newSect2, "")
                    wrkVal = newSect1 & "-" & newSect2 & "-" & newSect3
                End If
            End If

        Catch ex As Exception
            wrkVal = itemValue
            gLogs.WriteErrorLog("FormatTaxID:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Formats a value for substitution by an upper-case type name, which must match exactly.
    ''' Unknown types, non-numeric numbers and unparseable dates pass through unchanged.
    ''' </summary>
    Friend Shared Function FormatValueForReplacement(ByVal fldValue As String, fieldType As String) As String

        Dim wrkVal As String = fldValue
        Dim convType As String = fieldType
        Select Case convType
            Case "INT", "TINYINT", "BIGINT"
                If IsNumeric(fldValue) Then
                    wrkVal = FormatNumber(fldValue, 0)
                End If
            Case "FLOAT", "DOUBLE", "MONEY", "CURRENCY"
                If IsNumeric(fldValue) Then
                    wrkVal = FormatNumber(fldValue, 2)
                End If
            ' For DATETIME, text with AM or PM and a "/" or "-" gives the short date alone when it
            ' contains "12:00:00 AM", and the short date plus short time otherwise. AM or PM with
            ' no date separators gives only the short time. Text without AM or PM gives only the
            ' short date, so a time written in 24-hour form is dropped.
            Case "DATETIME"
                If IsDate(fldValue) Then
                    If fldValue.ToUpper.Contains("AM") Or fldValue.ToUpper.Contains("PM") Then
                        If fldValue.Contains("/") Or fldValue.Contains("-") Then
                            If fldValue.Contains("12:00:00 AM") Then
                                wrkVal = CDate(fldValue).ToShortDateString
                            Else
                                Dim myDate As Date = CDate(fldValue)
                                wrkVal = myDate.ToShortDateString & " " & myDate.ToShortTimeString
                            End If
                        Else
                            'assume this is a time
                            wrkVal = CDate(fldValue).ToShortTimeString
                        End If
                    Else
                        wrkVal = CDate(fldValue).ToShortDateString
                    End If
                End If
            Case Else
        End Select

        Return wrkVal

    End Function

    ''' <summary>
    ''' Joins an address into at most two lines: the street, then "City, ST 12345" after a CRLF.
    ''' Missing parts are skipped along with their separators, so a missing city gives "ST 12345". A
    ''' Nothing argument throws on Length, is logged, and the result is "".
    ''' </summary>
    Friend Shared Function ConcatenateAddress(ByVal addressText As String, ByVal cityName As String, ByVal stateName As String, ByVal zipCode As String) As String

        Dim wrkVal As String = ""
        Dim tmpVal As String = ""

        Try
            If cityName.Length > 0 Then tmpVal = cityName
            If stateName.Length > 0 Then
                If tmpVal.Length > 0 Then
                    tmpVal &= ", " & stateName
                Else
                    tmpVal = stateName
                End If
            End If
            If zipCode.Length > 0 Then
                If tmpVal.Length > 0 Then
                    tmpVal &= " " & zipCode
                Else
                    tmpVal = zipCode
                End If
            End If

            If addressText.Length > 0 Then
                If tmpVal.Length > 0 Then
                    wrkVal = addressText & vbCrLf & tmpVal
                Else
                    wrkVal = addressText
                End If
            Else
                wrkVal = tmpVal
            End If

            wrkVal = wrkVal.Trim

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Needed to calculate max line capacity based on page orientation and actual paper size
    ''' </summary>
    ''' <param name="fontSize">single value</param>
    ''' <param name="pageOrientation">integer: 0=PORTRAIT; else landscape</param>
    ''' <returns>integer</returns>
    ''' <remarks></remarks>
    Private Shared Function CalculateMaxCharsPerLine(ByVal fontSize As Single, ByVal pageOrientation As Integer) As Integer

        ' New PageSettings takes its paper size and margins from the default printer's settings.
        Dim wrkVal As Integer = 0
        Dim pSetup As New PageSettings
        Dim newWidth As Single = 0

        Try
            ' Mono leaves PrintableArea empty; the paper size stands in for it there.
            Dim area As RectangleF = pSetup.PrintableArea
            If area.IsEmpty Then area = New RectangleF(0, 0, pSetup.PaperSize.Width, pSetup.PaperSize.Height)
            'portrait 8.5 in. wide; API reports size in 1/100th
            'landscape 11 in. wide
            If pageOrientation = "0" Then
                newWidth = (area.Width - pSetup.Margins.Left - pSetup.Margins.Right) / 100
            Else
                ' In landscape, the line runs along the paper's long side, so the height minus the
                ' top and bottom margins becomes the usable width.
                newWidth = (area.Height - pSetup.Margins.Top - pSetup.Margins.Bottom) / 100
            End If

            ' Font sizes that round to 8, 9 or 10 take 14.5, 13 and 12 characters per inch; any
            ' other size takes the fixed pitch of 120 / size. Example: 600 hundredths left after
            ' margins is 6 inches, or 78 characters at 9 pt.
            Select Case CInt(fontSize)
                ' CInt rounds halves to the even number, so a size of 8.5 uses the 8-point rate
                ' and 9.5 uses the 10-point rate.
                Case 10
                    wrkVal = CInt(newWidth * 12)
                Case 9
                    wrkVal = CInt(newWidth * 13)
                Case 8
                    wrkVal = CInt(newWidth * 14.5)
                Case Else
                    wrkVal = CInt(newWidth * 120 / fontSize)
            End Select

        Catch ex As Exception
            ' A result of 0 makes ArrangeTableIntoText's width negative, and its StrDup then
            ' throws to the caller.
            wrkVal = 0
            gLogs.WriteErrorLog("CalculateMaxCharsPerLine:" & vbCrLf & ex.Message, ex.ToString, False)
        Finally
            pSetup = Nothing
        End Try

        Return wrkVal

    End Function

#End Region

#Region "Encryption Methods"

    ''' <summary>
    ''' The three encryption methods forward unchanged to gPrefs, so callers of gText and gPrefs get
    ''' the same results.
    ''' </summary>
    Friend Shared Function EncryptText(ByVal originalValue As String) As String
        Return gPrefs.EncryptText(originalValue)
    End Function

    Friend Shared Function UnencryptText(ByVal originalValue As String) As String
        Return gPrefs.UnencryptText(originalValue)
    End Function

    Friend Shared Function IsEncrypted(ByVal valueText As String) As Boolean
        Return gPrefs.IsEncrypted(valueText)
    End Function

#End Region

#Region "Selected Format subs"

    ''' <summary>
    ''' Returns plain text wrapped as RTF by assigning it to a RichTextBox's Text and reading back
    ''' Rtf; if that throws, the original text is returned.
    ''' </summary>
    Friend Shared Function ConvertTextToRTF(ByVal thisText As String) As String

        ConvertTextToRTF = thisText

        Dim rtb As New System.Windows.Forms.RichTextBox

        Try
            rtb.Text = thisText
            ConvertTextToRTF = rtb.Rtf
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            rtb = Nothing
        End Try

    End Function

#End Region

#Region "Date Parsing Methods"

    ''' <summary>
    ''' Returns True when dateToCheck lies between rangeStart and rangeEnd, both ends included. All
    ''' three must be non-Nothing, non-DBNull and parseable as dates, or the result is False. The
    ''' comparison includes the time of day, so with a rangeEnd of a bare date at midnight, a value
    ''' at noon that same day is outside the range.
    ''' </summary>
    Friend Shared Function IsDateInRange(ByVal rangeStart As Object, ByVal rangeEnd As Object, ByVal dateToCheck As Object) As Boolean

        Dim wrkVal As Boolean = False

        Try
            If rangeStart IsNot Nothing And rangeEnd IsNot Nothing And dateToCheck IsNot Nothing Then
                If rangeStart IsNot DBNull.Value And rangeEnd IsNot DBNull.Value And dateToCheck IsNot DBNull.Value Then
                    If IsDate(rangeStart) And IsDate(rangeEnd) And IsDate(dateToCheck) Then
                        If CDate(dateToCheck) >= CDate(rangeStart) And CDate(dateToCheck) <= CDate(rangeEnd) Then
                            wrkVal = True
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Returns a new list with the 52 codes or the 52 full names on each call; callers can change
    ''' it freely.
    ''' </summary>
    Friend Shared Function GenerateStateList(Optional ByVal returnFullNames As Boolean = False) As ArrayList

        Dim newList As New ArrayList
        Dim stateList() As String = Nothing
        Dim listItem As String = ""

        Try
            If returnFullNames Then
                stateList = _statesNameFull.Split("|")
            Else
                stateList = _statesNameShort.Split("|")
            End If

            For Each listItem In stateList
                newList.Add(listItem)
            Next
        Catch ex As Exception
            newList.Clear()
            gLogs.WriteToLog(ex, True, "")
        Finally
            stateList = Nothing
        End Try

        Return newList

    End Function

    ''' <summary>
    ''' Maps between a code and a full name by matching position in the two parallel lists, ignoring
    ''' case. "new york" gives "NY" when an abbreviation is requested, and "ny" gives "New York"
    ''' otherwise. No match gives "".
    ''' </summary>
    Friend Shared Function StateNameAlternate(ByVal stateName As String, ByVal returnAbbrevState As Boolean) As String

        Dim wrkVal As String = ""
        Dim fullStates() As String = _statesNameFull.Split("|")
        Dim stateAbbrevs() As String = _statesNameShort.Split("|")
        Dim listItem As Integer = 0

        Try
            If returnAbbrevState Then
                For listItem = 0 To fullStates.GetUpperBound(0)
                    If fullStates(listItem).ToLower = stateName.ToLower Then
                        wrkVal = stateAbbrevs(listItem)
                        Exit For
                    End If
                Next
            Else
                'return full state name
                For listItem = 0 To stateAbbrevs.GetUpperBound(0)
                    If stateAbbrevs(listItem).ToLower = stateName.ToLower Then
                        wrkVal = fullStates(listItem)
                        Exit For
                    End If
                Next
            End If
        Catch ex As Exception
            wrkVal = ""
            gLogs.WriteToLog(ex, True, "")
        Finally
            Erase fullStates
            Erase stateAbbrevs
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Replaces the caller's reference with a new list of 101 entries: "All", then "Top 1" to "Top
    ''' 100".
    ''' </summary>
    Friend Shared Sub GenerateTopNumberComboList(ByRef thisList As ArrayList)

        Dim itemIdx As Integer = 0

        Try
            thisList = New ArrayList()
            thisList.Add("All")
            For itemIdx = 1 To 100
                thisList.Add("Top " & itemIdx.ToString)
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns "001" to "100" by default. Both bounds must be positive and endNo must be greater
    ''' than startNo, or the list is empty. PadLeft never truncates, so 1000 stays "1000". If the
    ''' loop throws, the list becomes just "001".
    ''' </summary>
    Friend Shared Function GenerateItemNoList(Optional ByVal startNo As Integer = 1, Optional ByVal endNo As Integer = 100) As ArrayList

        Dim wrkList As New ArrayList
        Dim listItem As Integer = 0

        Try
            If startNo > 0 And endNo > 0 Then
                If endNo > startNo Then
                    For listItem = startNo To endNo
                        Dim itemValue As String = listItem.ToString
                        itemValue = itemValue.PadLeft(3, "0")
                        wrkList.Add(itemValue)
                    Next
                End If
            End If
        Catch ex As Exception
            wrkList.Clear()
            wrkList.Add("001")
        End Try

        Return wrkList

    End Function

    Friend Shared Function GenerateDayList(Optional ByVal addDailyOption As Boolean = False) As ArrayList

        Dim wrkList As New ArrayList
        Dim listItem As Integer = 0

        Try
            ' "Daily", when requested, comes first, followed by the names WeekdayName gives for 1
            ' to 7.
            If addDailyOption Then wrkList.Add("Daily")

            For listItem = 1 To 7
                wrkList.Add(WeekdayName(listItem))
            Next
        Catch ex As Exception
            wrkList.Clear()
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkList

    End Function

    Friend Shared Function GenerateMonthList() As ArrayList

        Dim wrkList As New ArrayList
        Dim listItem As Integer = 0

        Try
            For listItem = 1 To 12
                ' The fixed year only supplies a valid date; the names come from the current
                ' culture's full month format.
                Dim tmpDate As Date = DateSerial(2015, listItem, 1)
                wrkList.Add(Format(tmpDate, "MMMM"))
            Next
        Catch ex As Exception
            wrkList.Clear()
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkList

    End Function

    ''' <summary>
    ''' Returns the position of monthName among the current culture's month names, ignoring case, or
    ''' 1 when there is no match.
    ''' </summary>
    Friend Shared Function MonthNumberByName(ByVal monthName As String) As Integer

        Dim wrkVal As Integer = 1
        Dim listItem As Integer = 0

        Try
            For listItem = 1 To 12
                Dim tmpDate As Date = DateSerial(2025, listItem, 1)
                Dim newMonth As String = Format(tmpDate, "MMMM")
                If newMonth.ToUpper = monthName.ToUpper Then
                    wrkVal = listItem
                    Exit For
                End If
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkVal

    End Function

    Friend Shared Function MonthNameByNumber(ByVal monthNumber As Integer) As String

        Dim wrkVal As String = ""

        Try
            ' DateSerial rolls month numbers over, so 13 gives the first month's name and 0 gives
            ' the last month's name.
            Dim tmpDate As Date = DateSerial(2025, monthNumber, 1)
            wrkVal = Format(tmpDate, "MMMM")
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Returns the month before monthName, matched in the current culture and ignoring case. The
    ''' first month wraps to the literal English "December"; other results follow the culture, and
    ''' an unknown name gives "".
    ''' </summary>
    Friend Shared Function MonthPreviousByName(ByVal monthName As String) As String

        Dim wrkVal As String = ""
        Dim listItem As Integer = 0

        Try
            For listItem = 1 To 12
                Dim tmpDate As Date = DateSerial(2025, listItem, 1)
                Dim newMonth As String = Format(tmpDate, "MMMM")
                If newMonth.ToUpper = monthName.ToUpper Then
                    If listItem > 1 Then
                        tmpDate = DateSerial(2025, listItem - 1, 1)
                        wrkVal = Format(tmpDate, "MMMM")
                    Else
                        wrkVal = "December"
                    End If
                    Exit For
                End If
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkVal

    End Function

    Friend Shared Function GenerateYearList(Optional ByVal yearRange As Integer = 10) As ArrayList

        Dim wrkList As New ArrayList
        Dim curYear As Integer = Date.Today.Year
        Dim listItem As Integer = 0

        Try
            ' Returns 2 × yearRange + 1 integers in ascending order, centred on the current year,
            ' so the default gives 21 years. A negative range gives an empty list.
            For listItem = curYear - yearRange To curYear + yearRange
                wrkList.Add(listItem)
            Next
        Catch ex As Exception
            wrkList.Clear()
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkList

    End Function

    Friend Shared Function GenerateQuarterList(Optional ByVal includeQtrText As Boolean = True) As ArrayList

        Dim wrkList As New ArrayList
        Dim listItem As Integer = 0

        Try
            ' Items are "Qtr 1" to "Qtr 4" as strings, or the integers 1 to 4.
            For listItem = 1 To 4
                If includeQtrText Then
                    wrkList.Add("Qtr " & listItem.ToString)
                Else
                    wrkList.Add(listItem)
                End If
            Next
        Catch ex As Exception
            wrkList.Clear()
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkList

    End Function

    ''' <summary>
    ''' Fills the ByRef contact fields from order text, reading each line by its position and by
    ''' whether the text has at least 7 lines. The ByRef strings must not be Nothing, because
    ''' several branches read their Length; a Nothing one throws, is logged, and the method returns
    ''' False.
    ''' </summary>
    Friend Shared Function ParseAddressFromInfo(ByRef orderNo As String,
                                    ByRef firstName As String,
                                    ByRef midName As String,
                                    ByRef lastname As String,
                                    ByRef companyName As String,
                                    ByRef contactAddress As String,
                                    ByRef contactCity As String,
                                    ByRef contactState As String,
                                    ByRef contactZipCode As String,
                                    ByRef contactCountry As String,
                                    ByRef contactEmail As String,
                                    ByRef contactPhone As String,
                                    ByVal orderInfo As String) As Boolean

        Dim wrkVal As Boolean = True
        Dim addText As String = ""
        Dim phoText As String = ""
        Dim emaText As String = ""
        Dim remText As String = ""
        Dim lineNo As Integer = 0

        Try
            If orderInfo.Length > 0 Then
                ' The text is split on CR only. After a CRLF each later line keeps a leading LF,
                ' which Trim removes.
                Dim allVals() As String = orderInfo.Split(vbCr)
                Dim thisVal As String = ""
                For lineNo = 0 To allVals.GetUpperBound(0)
                    thisVal = allVals(lineNo).Trim
                    Select Case lineNo
                        Case 0
                            'search for default tag
                            If thisVal.ToUpper.StartsWith("ORDER NO") Then
                                ' The code skips the tag and one more character, then removes
                                ' spaces and a leading ":". Example: "Order No: 123" gives " 123"
                                ' after the skip and "123" after the cleanup.
                                thisVal = thisVal.Substring("ORDER NO".Length + 1)
                                thisVal = thisVal.Trim
                                thisVal = thisVal.TrimStart(":")
                                orderNo = thisVal.Trim
                            End If
                        Case 1
                            'search for first/last name or company name
                            If thisVal.Length > 0 Then
                                ParseCustomerName(firstName, midName, lastname, thisVal)
                            End If
                        ' With 7 or more lines, the third line is a company name if IsCompanyName
                        ' accepts it and the address otherwise. With fewer lines it is parsed as a
                        ' name again and overwrites the name fields set from the second line.
                        Case 2
                            'may be a company name or an address here
                            If allVals.Length >= 7 Then
                                If gText.IsCompanyName(thisVal) Then
                                    companyName = thisVal
                                Else
                                    contactAddress = thisVal
                                End If
                            Else
                                'no company name
                                ParseCustomerName(firstName, midName, lastname, thisVal)
                            End If
                        ' With 7 or more lines, the fourth line is the address if none was found
                        ' yet. Otherwise it is parsed as city, state and ZIP when it contains ",
                        ' ". With fewer lines it can only be that city line.
                        Case 3
                            'may be an address or the city name
                            If allVals.Length >= 7 Then
                                If contactAddress.Length > 0 Then
                                    If thisVal.Contains(", ") Then
                                        'may find the state icon with 0 value on same line
                                        ParseCityStateZipCountry(contactCity, contactState, contactZipCode, contactCountry, thisVal)
                                    End If
                                Else
                                    'no address yet, so address is here
                                    contactAddress = thisVal
                                End If
                            Else
                                'no contact address
                                If thisVal.Contains(", ") Then
                                    ParseCityStateZipCountry(contactCity, contactState, contactZipCode, contactCountry, thisVal)
                                End If
                            End If
                        ' On the fifth line, a city line is taken only while no state has been
                        ' found; anything else is tried as a phone number, email address or
                        ' country.
                        Case 4
                            'if primary address and contact is the email contact & phone number
                            If allVals.Length >= 7 Then
                                'city/state
                                If thisVal.Contains(", ") And contactState.Length = 0 Then
                                    ParseCityStateZipCountry(contactCity, contactState, contactZipCode, contactCountry, thisVal)
                                Else
                                    ParseUnknownOrderText(contactPhone, contactEmail, contactCountry, thisVal)
                                End If
                            Else
                                ParseUnknownOrderText(contactPhone, contactEmail, contactCountry, thisVal)
                            End If

                        Case Else
                            'email address?

                            ParseUnknownOrderText(contactPhone, contactEmail, contactCountry, thisVal)
                    End Select
                Next
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
            wrkVal = False
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Its return value is always the input text; the results go out through the ByRef fields. Only
    ''' the first phone number and the first email address found are kept. "USA" is set only when no
    ''' country is set yet, while Canada and Mexico overwrite any earlier country.
    ''' </summary>
    Private Shared Function ParseUnknownOrderText(ByRef contactPhone As String, ByRef contactEmail As String, ByRef contactCountry As String, textToParse As String)

        Dim wrkVal As String = textToParse
        Dim thisVal As String = textToParse

        Try
            'phone
            If thisVal.Length > 0 Then
                If TextIsPhoneNumber(thisVal) Then
                    If contactPhone.Length = 0 Then
                        contactPhone = thisVal
                    End If
                ElseIf (thisVal.Contains("@") And thisVal.Contains(".")) Then   'email
                    If contactEmail.Length = 0 Then
                        contactEmail = thisVal
                        If contactEmail.Contains("<mailto:") And contactEmail.EndsWith(">") Then
                            contactEmail = thisVal.Substring(thisVal.IndexOf("<mailto:") + "<mailto:".Length)
                            contactEmail = contactEmail.TrimEnd(">").Trim
                        End If
                    End If
                ElseIf thisVal.ToLower = "united states" Or thisVal.ToLower = "usa" Then
                    If contactCountry.Length = 0 Then
                        contactCountry = "USA"
                    End If
                ElseIf thisVal.ToLower = "canada" Then
                    contactCountry = "Canada"
                ElseIf thisVal.ToLower = "mexico" Then
                    contactCountry = "Mexico"
                End If
            End If
        Catch ex As Exception
            wrkVal = textToParse
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Returns True when any space-separated word, upper-cased with its dots removed, is one of the
    ''' listed business words; "Acme Inc." qualifies through "INC". Other punctuation stays, so
    ''' "Inc," does not match.
    ''' </summary>
    Friend Shared Function IsCompanyName(ByVal itemText As String) As Boolean

        Dim wrkVal As Boolean = False

        Try
            If itemText.Length > 0 Then
                Dim wrkAry As String() = itemText.Split(" ")
                For Each wrkWord As String In wrkAry
                    Dim cmpWord As String = wrkWord.ToUpper.Replace(".", "")
                    Select Case cmpWord
                        Case "INC", "INCORPORATED", "CORP", "CORPORATION", "LIMITED", "LTD", "LLC", "PLP", "PLLC", "PLLP", "ORG", "NA", "SHOP", "STORE", "OUTLET"
                            wrkVal = True
                            Exit For
                        Case Else
                    End Select
                Next
                Erase wrkAry
            End If

        Catch ex As Exception
            wrkVal = False
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' One word fills only firstName, and two words fill firstName and lastName; with either count,
    ''' the fields not named keep their earlier values. Three or more words give first, middle and
    ''' the rest as the last name, so "Ann B Carter Smith" gives "Ann", "B" and "Carter Smith".
    ''' Double spaces produce empty words, and errors are ignored.
    ''' </summary>
    Friend Shared Sub ParseCustomerName(ByRef firstName As String, ByRef midName As String, ByRef lastName As String, ByVal customerText As String)

        Dim lineNo As Integer = 0

        Try
            If customerText.Length > 0 Then
                Dim splitText As String() = customerText.Split(" ")
                Select Case splitText.Length
                    Case 1
                        firstName = splitText(0)
                    Case 2
                        firstName = splitText(0)
                        lastName = splitText(1)
                    Case Else
                        firstName = splitText(0)
                        midName = splitText(1)
                        lastName = ""
                        For lineNo = 2 To splitText.GetUpperBound(0)
                            lastName &= splitText(lineNo) & " "
                        Next
                        lastName = lastName.Trim
                End Select
                Erase splitText
            End If

        Catch ex As Exception
        End Try

    End Sub

    Friend Shared Function TextIsPhoneNumber(ByVal thisText As String) As Boolean

        Dim wrkVal As Boolean = False

        Try
            'verify it is a phone number

            If thisText.StartsWith("1") Then
                ' A leading "1" is dropped only when the text is longer than 10 characters, so a 1
                ' plus ten digits can pass the ten-digit test.
                If thisText.Length > 10 Then thisText = thisText.Substring(1)
            End If

            ' Any hyphen, a leading "+", a "(" at the start with a ")" later, or exactly ten
            ' numeric characters counts as a phone number. Text with a hyphen in it is therefore
            ' accepted.
            If thisText.Contains("-") Or thisText.StartsWith("+") Or (thisText.StartsWith("(") And thisText.Contains(")")) Or (thisText.Length = 10 And IsNumeric(thisText)) Then
                wrkVal = True
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Splits a line such as "City Name, ST 12345" into city, state, ZIP and optional country.
    ''' cityName is appended to, not reset, so it must be empty on entry.
    ''' </summary>
    Friend Shared Sub ParseCityStateZipCountry(ByRef cityName As String, ByRef stateName As String, ByRef zipName As String, ByRef countryName As String, ByVal originalText As String)

        Dim lineNo As Integer = 0

        Try
            originalText = originalText.Trim

            If originalText.Length > 0 Then
                Dim wrkAry As String() = originalText.Split(" ")

                For lineNo = 0 To wrkAry.GetUpperBound(0)
                    If wrkAry(lineNo).Length > 0 Then
                        ' Words are added until the city ends with ", ", which means the word
                        ' carrying the comma has been added; the city is then trimmed of the
                        ' comma. Example: "City Name," becomes "City Name".
                        If cityName.EndsWith(", ") Then
                            cityName = cityName.Trim
                            cityName = cityName.TrimEnd(",")
                            Exit For
                        Else
                            cityName &= wrkAry(lineNo) & " "
                        End If
                    End If
                Next

                Erase wrkAry

                ' The trimmed city no longer includes its comma, so skipping its length plus 1
                ' moves past the comma, and Trim drops the space, leaving "ST 12345".
                originalText = originalText.Substring(cityName.Length + 1).Trim
                If originalText.Length > 0 Then
                    While originalText.Contains("  ")
                        originalText = originalText.Replace("  ", " ")
                    End While

                    wrkAry = originalText.Split(" ")
                    If Not wrkAry.Length < 2 Then
                        ' Two words give state and ZIP. Three or four words starting with "New"
                        ' give a two-word state, the ZIP and, with four, a country. Three words
                        ' otherwise give state, ZIP and country. Any other count leaves those
                        ' fields unchanged.
                        Select Case wrkAry.GetUpperBound(0)
                            Case 1
                                stateName = wrkAry(0)
                                zipName = wrkAry(1)
                            Case 2, 3
                                If wrkAry(0).ToLower = "new" Then
                                    'two-word state name starting with "New", followed by zip and optional country
                                    stateName = wrkAry(0) & " " & wrkAry(1)
                                    zipName = wrkAry(2)
                                    If wrkAry.GetUpperBound(0) = 3 Then
                                        countryName = wrkAry(3)
                                    End If
                                Else
                                    stateName = wrkAry(0)
                                    zipName = wrkAry(1)
                                    countryName = wrkAry(2)
                                End If
                        End Select

                    End If

                    Erase wrkAry
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

#End Region

#Region "Text Conversion Methods"

    Friend Shared Function ConvertTextToHtml(ByVal textString As String) As String

        ' Each CR-separated line is wrapped in the start and end break tags defined here; line
        ' feeds stay inside the text.
        Dim wrkVal As String = ""
        Dim newStart As String = "<br>"
        Dim newEnd As String = "</br>"
        Dim allLines() As String = textString.Split(vbCr)
        Dim lineCtr As Integer = 0

        Try
            For lineCtr = 0 To allLines.GetUpperBound(0)
                wrkVal &= newStart & allLines(lineCtr) & newEnd
            Next
        Catch ex As Exception
            Return textString
        Finally
            Erase allLines
        End Try

        Return wrkVal

    End Function

    Friend Shared Function ConvertTextToHtmlLink(ByVal httpLink As String) As String

        Dim wrkVal As String = ""

        Try
            ' The link text is used both as the href and as the visible text, inserted as given.
            wrkVal = "<a href=""" & httpLink & """>" & httpLink & "</a>"
        Catch ex As Exception
            Return httpLink
        End Try

        Return wrkVal

    End Function

    Friend Shared Function ConvertTextToBoldText(ByVal thisText As String) As String

        Dim wrkVal As String = ""

        Try
            wrkVal = "<b>" & thisText & "</b>"
        Catch ex As Exception
            Return thisText
        End Try

        Return wrkVal

    End Function

#End Region

#Region "Date/Time methods"

    ''' <summary>
    ''' Returns a date string that IsDate accepts, or "". Text that already parses is returned as it
    ''' is; other forms are rebuilt as month/day/year and checked again.
    ''' </summary>
    Friend Shared Function VerifyDateText(ByVal fieldValue As String) As String

        Dim wrkVal As String = ""
        Dim wrkMonth As String = ""
        Dim wrkDay As String = ""

        Try
            If fieldValue Is DBNull.Value Then fieldValue = ""
            fieldValue = fieldValue.ToString.Trim

            If IsDate(fieldValue) Then
                wrkVal = fieldValue
                GoTo exitTrap
            End If

            ' Space-separated text without AM or PM has its spaces turned into slashes, so "m d
            ' yyyy" becomes "m/d/yyyy" if that parses.
            If fieldValue.ToString.Contains(" ") And Not fieldValue.ToString.ToUpper.Contains("AM") And Not fieldValue.ToString.ToUpper.Contains("PM") Then
                Dim tmpDate As String = fieldValue.Replace(" ", "/")
                If IsDate(tmpDate) Then
                    wrkVal = tmpDate
                    GoTo exitTrap
                End If
            End If

            ' In this branch, only digit-only text of 4 to 8 characters can be rebuilt; anything
            ' else without a "/" ends up as "".
            If Not fieldValue.ToString.Contains("/") Then
                Dim wrkYr As String = ""
                Dim wrkMo As String = ""
                Dim wrkDy As String = ""
                Dim tmpDate As String = ""

                If fieldValue.Length >= 4 And IsNumeric(fieldValue) Then
                    'all dates converted to slash text format for computer language
                    Select Case True
                        ' Eight digits are read as MMDDYYYY.
                        Case fieldValue.Length = 8
                            wrkYr = fieldValue.Substring(fieldValue.Length - 4)
                            wrkMo = fieldValue.Substring(0, 2)
                            wrkDy = fieldValue.Substring(2, 2)
                        ' Seven digits are first read as MM, D and YYYY, with M, DD and YYYY kept
                        ' as the second choice. Example: leading digits "131" fail as month 13, so
                        ' month 1 and day 31 are used.
                        Case fieldValue.Length = 7
                            wrkYr = fieldValue.Substring(fieldValue.Length - 4)
                            wrkMo = fieldValue.Substring(0, 2)
                            wrkDy = fieldValue.Substring(2, 1)
                            wrkMonth = fieldValue.Substring(0, 1)
                            wrkDay = fieldValue.Substring(1, 2)
                        ' Six digits whose last four start with 19 or 20 are read as M, D and
                        ' YYYY. Otherwise they are read as MMDDYY, with the century taken from the
                        ' first two digits of the current year.
                        Case fieldValue.Length = 6
                            wrkYr = fieldValue.Substring(fieldValue.Length - 4)
                            If wrkYr.StartsWith("19") Or wrkYr.StartsWith("20") Then
                                wrkMo = fieldValue.Substring(0, 1)
                                wrkDy = fieldValue.Substring(1, 1)
                            Else
                                wrkYr = Date.Today.Year.ToString.Substring(0, 2) & fieldValue.Substring(fieldValue.Length - 2)
                                wrkMo = fieldValue.Substring(0, 2)
                                wrkDy = fieldValue.Substring(2, 2)
                            End If
                        ' Five or four digits end in a two-digit year placed in the current
                        ' century. Five digits give MM and D, with M and DD as the second choice;
                        ' four digits give M and D.
                        Case fieldValue.Length = 5 Or fieldValue.Length = 4
                            wrkYr = fieldValue.Substring(fieldValue.Length - 2)
                            If CInt(wrkYr) >= 0 And CInt(wrkYr) < 100 Then
                                wrkYr = Date.Today.Year.ToString.Substring(0, 2) & wrkYr
                                If fieldValue.Length = 5 Then
                                    wrkMo = fieldValue.Substring(0, 2)
                                    wrkDy = fieldValue.Substring(2, 1)
                                    wrkMonth = fieldValue.Substring(0, 1)
                                    wrkDay = fieldValue.Substring(1, 2)
                                Else
                                    wrkMo = fieldValue.Substring(0, 1)
                                    wrkDy = fieldValue.Substring(1, 1)
                                End If
                            End If
                        Case Else
                    End Select

                    If IsNumeric(wrkYr) Then
                        ' The year must be after 1950 and no more than ten years past the current
                        ' year. The day check only covers 1 to 31, and the final IsDate rejects
                        ' impossible days such as the 31st of the second month.
                        If CInt(wrkYr) > 1950 And CInt(wrkYr) <= Date.Today.Year + 10 Then
                            If IsNumeric(wrkMo) Then
                                If CInt(wrkMo) >= 1 And CInt(wrkMo) <= 12 Then
                                    If IsNumeric(wrkDy) Then
                                        If CInt(wrkDy) >= 1 And CInt(wrkDy) <= 31 Then
                                            tmpDate = wrkMo & "/" & wrkDy & "/" & _
                                                      wrkYr
                                        End If
                                    End If
                                End If
                            End If

                            If tmpDate.Length = 0 Then
                                If wrkMonth.Length > 0 And wrkDay.Length > 0 Then
                                    If CInt(wrkMonth) >= 1 And CInt(wrkMonth) <= 12 Then
                                        If IsNumeric(wrkDay) Then
                                            If CInt(wrkDay) >= 1 And CInt(wrkDay) <= 31 Then
                                                tmpDate = wrkMonth & "/" & wrkDay & "/" & _
                                                          wrkYr
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                fieldValue = ""
                If tmpDate.Length > 0 Then
                    If IsDate(tmpDate) Then
                        fieldValue = tmpDate
                    End If
                End If
            End If

            wrkVal = fieldValue

        Catch ex As Exception
            wrkVal = ""
        End Try

exitTrap:

        Return wrkVal

    End Function

    ''' <summary>
    ''' Builds a numeric stamp from OLE Automation date values, which hold whole days as the integer
    ''' part and the time as a fraction. The result is cut or padded to fullLength.
    ''' </summary>
    Friend Shared Function CreateDateTimeFileExtension(Optional ByVal useDate As Boolean = True, Optional ByVal useTime As Boolean = True, Optional fullLength As Integer = 11) As String

        Dim wrkVal As String = ""

        Try
            If useDate Then
                If useTime Then
                    ' With date and time, the decimal point becomes "_". ToString uses the current
                    ' culture, so where the separator is "," nothing is replaced.
                    wrkVal = Date.Now.ToOADate.ToString.Replace(".", "_")
                Else
                    wrkVal = Date.Today.ToOADate.ToString()
                End If
            Else
                If useTime Then
                    wrkVal = TimeValue(Date.Now).ToOADate.ToString
                End If
            End If
            If wrkVal.Length > fullLength Then
                wrkVal = wrkVal.Substring(0, fullLength)
            ElseIf wrkVal.Length < fullLength Then
                ' Date and time together are padded on the right with zeros, and every other case
                ' on the left. With neither flag the empty value becomes fullLength zeros, which
                ' is 11 by default.
                If useDate And useTime Then
                    wrkVal = wrkVal.PadRight(fullLength, "0")
                Else
                    wrkVal = wrkVal.PadLeft(fullLength, "0")
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkVal

    End Function

#End Region

#Region "Font Manipulation Methods"

    ''' <summary>
    ''' Returns the names of all installed font families, or an empty list on error.
    ''' </summary>
    Friend Shared Function ReadFontNames() As ArrayList

        Dim installedFonts As New Drawing.Text.InstalledFontCollection
        Dim wrkVal As New ArrayList

        Try
            For Each curFont As FontFamily In installedFonts.Families
                wrkVal.Add(curFont.Name)
            Next
        Catch ex As Exception
            wrkVal.Clear()
            gLogs.WriteErrorLog("ReadFontNames: " & vbCrLf & ex.Message, ex.ToString, False)
        End Try

        Return wrkVal

    End Function

    Friend Shared Function FontIsInstalled(ByVal fontName As String) As Boolean

        Dim installedFonts As New Drawing.Text.InstalledFontCollection
        Dim wrkVal As Boolean = False

        Try
            For Each curFont As FontFamily In installedFonts.Families
                ' Names are compared ignoring case; the first match ends the search.
                If curFont.Name.ToLower = fontName.ToLower Then
                    wrkVal = True
                    Exit For
                End If
            Next
        Catch ex As Exception
            wrkVal = False
            gLogs.WriteErrorLog("ReadFontNames: " & vbCrLf & ex.Message, ex.ToString, False)
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Writes a font as "Family;Size;style;Color", the form ConvertTextToFont reads back. The style
    ''' is FontStyle's flag text in lower case, such as "bold, italic", and the colour defaults to
    ''' "Black". theFont.Style is read before the Try, so a Nothing font throws to the caller.
    ''' </summary>
    Friend Shared Function ConvertFontToText(ByRef theFont As Font, Optional ByVal fontColorName As String = "") As String

        Dim wrkVal As String = ""
        Dim fontStyle As String = theFont.Style.ToString.ToLower

        Try
            If fontColorName.Length = 0 Then fontColorName = "Black"
            wrkVal = theFont.FontFamily.Name & ";" & theFont.Size.ToString() & ";" & fontStyle & ";" & fontColorName

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkVal

    End Function

    ''' <summary>
    ''' Rebuilds a Font from "Family;Size;style;Color". The text must split into exactly four parts,
    ''' or the result is Nothing, so a family name containing ";" cannot round-trip. A non-numeric
    ''' size falls back to 10, and an unknown style gives Regular. The colour part is read but not
    ''' applied to the Font.
    ''' </summary>
    Friend Shared Function ConvertTextToFont(ByVal fontText As String) As Font

        Dim wrkVal As Font = Nothing
        Dim fontFamily As String = ""
        Dim fontSize As Single = 10
        Dim styleText As String = ""
        Dim fontColor As String = ""
        Dim fontPropers() As String = Nothing
        Dim tmpFont As String = ""

        Try
            If fontText.Length > 0 Then
                If fontText.Contains(";") Then
                    fontPropers = fontText.Split(";")
                    If fontPropers.Length = 4 Then
                        fontFamily = fontPropers(0)
                        tmpFont = fontPropers(1)
                        If IsNumeric(tmpFont) Then fontSize = CSng(tmpFont)
                        styleText = fontPropers(2)
                        fontColor = fontPropers(3)

                        styleText = styleText.ToLower
                        ' The style cases match FontStyle's flag text, whose words always appear
                        ' in the order bold, italic, underline, strikeout, so only those orderings
                        ' are listed.
                        Select Case styleText
                            Case "regular"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Regular)
                            Case "underline"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Underline)
                            Case "strikeout"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Strikeout)
                            Case "underline, strikeout"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Underline Or FontStyle.Strikeout)
                            Case "italic"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Italic)
                            Case "italic, underline"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Italic Or FontStyle.Underline)
                            Case "italic, strikeout"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Italic Or FontStyle.Strikeout)
                            Case "italic, underline, strikeout"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout)
                            Case "bold"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Bold)
                            Case "bold, underline"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Bold Or FontStyle.Underline)
                            Case "bold, strikeout"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Bold Or FontStyle.Strikeout)
                            Case "bold, underline, strikeout"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Bold Or FontStyle.Underline Or FontStyle.Strikeout)
                            Case "bold, italic"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Bold Or FontStyle.Italic)
                            Case "bold, italic, underline"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline)
                            Case "bold, italic, strikeout"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Bold Or FontStyle.Italic Or FontStyle.Strikeout)
                            Case "bold, italic, underline, strikeout"
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Bold Or FontStyle.Italic Or FontStyle.Underline Or FontStyle.Strikeout)
                            Case Else
                                wrkVal = New Font(fontFamily, fontSize, FontStyle.Regular)
                        End Select
                    End If
                    Erase fontPropers
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return wrkVal

    End Function

#End Region

#Region "Random Passwords"

    ''' <summary>
    ''' Stores the default Password Length
    ''' </summary>
    ''' <value>Integer</value>
    ''' <returns>Integer</returns>
    ''' <remarks></remarks>
    Friend Shared Property DefaultPasswordLength As Integer
        Get
            ' Reads the stored preference each time it is called. A blank or non-numeric value
            ' falls back to _defPwdLen, which is 20.
            Dim wrkVal As String = gPrefs.UserPrefRead("General", "PasswordLength", False)
            If wrkVal.Length = 0 Then wrkVal = _defPwdLen.ToString
            If Not IsNumeric(wrkVal) Then wrkVal = _defPwdLen.ToString
            Return CInt(wrkVal)
        End Get
        Set(value As Integer)
            gPrefs.UserPrefSave("General", "PasswordLength", value.ToString, False)
        End Set
    End Property

    ''' <summary>
    ''' Create a random login id instead of entering your own. This helps prevent hackers from 
    ''' using automated programs to hack login form passwords. 
    ''' </summary>
    ''' <param name="showMessage">true alert user in message box to error condition; false do not display any message to the user</param>
    ''' <returns>string</returns>
    ''' <remarks>invalid characters: grave accent '
    ''' generate in blocks of 6</remarks>
    Friend Shared Function CreateRandomPassword(Optional ByVal showMessage As Boolean = True) As String

        Dim wrkVal As String = ""
        Dim wrkLen As Integer = DefaultPasswordLength
        Dim priorCode As String = ""
        Dim newCode As String = ""
        Dim useUpper As Boolean = False
        Dim lineNo As Integer = 0

        Try
            ' A GUID's text without its dashes gives 32 lowercase hex characters; more GUIDs are
            ' appended until there are enough, and the result is then cut to wrkLen. A length of 0
            ' gives "", and a negative length makes Substring throw, so the result is "".
            newCode = System.Guid.NewGuid.ToString
            newCode = newCode.Replace("-", "")

            While newCode.Length < wrkLen
                Dim dupCode As String = System.Guid.NewGuid.ToString
                dupCode = dupCode.Replace("-", "")
                newCode &= dupCode
            End While

            'verify new length
            newCode = newCode.Substring(0, wrkLen)
            wrkVal = ""

            ' A digit's first appearance is kept. A later repeat becomes that digit's fixed symbol
            ' unless the previous output character is already that symbol, so "000" becomes "0>0".
            ' The letters a to f alternate between lower and upper case, starting with lower, so
            ' "abc" becomes "aBc".
            For lineNo = 0 To newCode.Length - 1
                Dim itmCode As String = newCode.Substring(lineNo, 1)
                Select Case itmCode
                    Case "0"
                        If lineNo > 0 And wrkVal.Contains(itmCode) Then If priorCode <> ">" Then itmCode = ">"
                    Case "1"
                        If lineNo > 0 And wrkVal.Contains(itmCode) Then If priorCode <> "<" Then itmCode = "<"
                    Case "2"
                        If lineNo > 0 And wrkVal.Contains(itmCode) Then If priorCode <> "#" Then itmCode = "#"
                    Case "3"
                        If lineNo > 0 And wrkVal.Contains(itmCode) Then If priorCode <> "&" Then itmCode = "&"
                    Case "4"
                        If lineNo > 0 And wrkVal.Contains(itmCode) Then If priorCode <> "!" Then itmCode = "!"
                    Case "5"
                        If lineNo > 0 And wrkVal.Contains(itmCode) Then If priorCode <> "?" Then itmCode = "?"
                    Case "6"
                        If lineNo > 0 And wrkVal.Contains(itmCode) Then If priorCode <> "%" Then itmCode = "%"
                    Case "7"
                        If lineNo > 0 And wrkVal.Contains(itmCode) Then If priorCode <> "@" Then itmCode = "@"
                    Case "8"
                        If lineNo > 0 And wrkVal.Contains(itmCode) Then If priorCode <> "\" Then itmCode = "\"
                    Case "9"
                        If lineNo > 0 And wrkVal.Contains(itmCode) Then If priorCode <> "/" Then itmCode = "/"
                    Case Else
                        If Not IsNumeric(itmCode) Then
                            'convert every other alpha character to uppercase
                            If useUpper Then itmCode = itmCode.ToUpper
                            useUpper = Not useUpper
                        End If
                End Select
                wrkVal &= itmCode
                priorCode = itmCode
            Next
        Catch ex As Exception
            wrkVal = ""
            gLogs.WriteErrorLog("CreateRandomPassword" & vbCrLf & ex.Message, ex.ToString, showMessage)
        End Try

        Return wrkVal

    End Function

#End Region


End Class
