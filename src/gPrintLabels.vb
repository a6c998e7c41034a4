' Turns a data table and a text template into sheets of printed labels. RunLabelPrinter fills the
' template's bracketed column placeholders, once for the current row or once per table row, and
' formats each value with FormatValueForReplacement. It then takes the sheet geometry for the
' chosen label type from ChooseLabelMargins and passes the finished texts to PrintLabels.
' PrintLabels has FillDataGridWithLabels place the texts into a DataGridView laid out as stacked
' pages of label slots. It then hands that grid to a cPrintLabels object for printing or preview.
' Any failure is logged and the job is dropped; nothing is rethrown to the caller.
Imports System.Drawing.Printing
Imports DataReports
Imports System.Windows.Forms.DataGridView

Friend Class gPrintLabels
    ''' <summary>
    ''' Set by PrintLabels to the printer object built for each job; that object is disposed when
    ''' the job ends.
    ''' </summary>
    Friend Shared WithEvents dbLblsPrt As cPrintLabels
    ''' <summary>
    ''' Pipe-separated label type names. Each one matches a case in ChooseLabelMargins, which
    ''' compares them case-insensitively.
    ''' </summary>
    Friend Shared AllLabelTypes As String = "Mailing|Price Tags|Return Address (80)|Return Address (60)|Shipping"

    ''' <summary>
    ''' RunLabelPrinter prefixes this with the table name unless it already starts with it. Being
    ''' shared, the prefixed value persists for later calls.
    ''' </summary>
    Private Shared _prefsKey As String = "-LabelPrinting"

    ''' <summary>
    ''' Mailing layout: 3 columns of 2.75 in plus 0.13 and 0.12 side margins is 8.5 in wide, and 10
    ''' rows of 1.0 in plus 0.5 and 0.5 margins is 11 in high, giving 30 slots per page.
    ''' </summary>
    Private Shared _lblWidthA As Double = 2.75
    Private Shared _lblHeightA As Double = 1.0

    Private Shared _lblRowsPerPgA As Integer = 10
    Private Shared _lblColsPerPgA As Integer = 3

    Private Shared _pgTopA As Single = 0.5
    Private Shared _pgBtmA As Single = 0.5
    Private Shared _pgLeftA As Single = 0.13
    Private Shared _pgRightA As Single = 0.12

    ''' <summary>
    ''' Price tag layout, 10 rows by 5 columns, giving 50 slots per page.
    ''' </summary>
    Private Shared _lblWidthAB As Double = 2.5
    Private Shared _lblHeightAB As Double = 1.1

    Private Shared _lblRowsPerPgAB As Integer = 10
    Private Shared _lblColsPerPgAB As Integer = 5

    Private Shared _pgTopAB As Single = 0.63
    Private Shared _pgBtmAB As Single = 0.5
    Private Shared _pgLeftAB As Single = 0.12
    Private Shared _pgRightAB As Single = 0.12

    ''' <summary>
    ''' Return address (80) layout: 20 rows by 4 columns gives the 80 slots in the name.
    ''' </summary>
    Private Shared _lblWidthR As Double = 1.75
    Private Shared _lblHeightR As Double = 0.5

    Private Shared _lblRowsPerPgR As Integer = 20
    Private Shared _lblColsPerPgR As Integer = 4

    Private Shared _pgTopR As Single = 0.5
    Private Shared _pgBtmR As Single = 0.5
    Private Shared _pgLeftR As Single = 0.25
    Private Shared _pgRightR As Single = 0.25

    ''' <summary>
    ''' Return address (60) layout: 15 rows by 4 columns gives 60 slots.
    ''' </summary>
    Private Shared _lblWidthR60 As Double = 1.75
    Private Shared _lblHeightR60 As Double = 0.66

    Private Shared _lblRowsPerPgR60 As Integer = 15
    Private Shared _lblColsPerPgR60 As Integer = 4

    Private Shared _pgTopR60 As Single = 0.5
    Private Shared _pgBtmR60 As Single = 0.5
    Private Shared _pgLeftR60 As Single = 0.25
    Private Shared _pgRightR60 As Single = 0.25

    ''' <summary>
    ''' Shipping layout, used for both "shipping" and "shipping (10)": 5 rows by 2 columns gives 10
    ''' slots.
    ''' </summary>
    Private Shared _lblWidthS As Double = 4
    Private Shared _lblHeightS As Double = 2

    Private Shared _lblRowsPerPgS As Integer = 5
    Private Shared _lblColsPerPgS As Integer = 2

    Private Shared _pgTopS As Single = 0.5
    Private Shared _pgBtmS As Single = 0.5
    Private Shared _pgLeftS As Single = 0.25
    Private Shared _pgRightS As Single = 0.25

    ''' <summary>
    ''' Shipping (6) layout: 3 rows by 2 columns gives 6 slots.
    ''' </summary>
    Private Shared _lblWidthS6 As Double = 4
    Private Shared _lblHeightS6 As Double = 3.3

    Private Shared _lblRowsPerPgS6 As Integer = 3
    Private Shared _lblColsPerPgS6 As Integer = 2

    Private Shared _pgTopS6 As Single = 0.5
    Private Shared _pgBtmS6 As Single = 0.5
    Private Shared _pgLeftS6 As Single = 0.25
    Private Shared _pgRightS6 As Single = 0.25

    ''' <summary>
    ''' Placeholders are written as [ColumnName]. Placeholders that name no column, or whose value
    ''' is an array, stay in the text unchanged.
    ''' </summary>
    Friend Shared Sub RunLabelPrinter(ByRef dtTable As DataTable,
                                      ByRef curRow As DataRow,
                                      tableName As String,
                                      labelType As String,
                                      labelTemplate As String,
                                      labelFont As Font,
                                      fontColor As Integer,
                                      firstLabelIndex As Integer,
                                      printCurrentRecordOnly As Boolean,
                                      printUniqueValuesOnly As Boolean,
                                      numberOfCopies As Integer,
                                      showPreview As Boolean,
                                      Optional printFields As String = "",
                                      Optional printFieldTypes As String = "",
                                      Optional templateIsRTFStyle As Boolean = False)
        Dim dataAry As String() = Nothing

        ' These defaults reach PrintLabels unchanged when labelType matches none of the cases in
        ' ChooseLabelMargins.
        Dim labelWidthInches As Single = 2.5
        Dim labelHeightInches As Single = 1.0

        Dim rowsPerPage As Integer = 10
        Dim colsPerPage As Integer = 3

        Dim marginTopInches As Single = 0.5
        Dim marginBtmInches As Single = 0.5
        Dim marginLeftInches As Single = 0.5
        Dim marginRightInches As Single = 0.5

        ' Left empty here, so PrintLabels keeps whatever printer its settings already hold.
        Dim labelPrinterName As String = ""

        Dim fields As String = ""
        Dim fieldTypes As String = ""

        Dim fieldTypeStr As String = ""

        Dim idx As Integer = 0
        Dim x As Integer = 0

        If Not _prefsKey.StartsWith(tableName) Then _prefsKey = tableName & _prefsKey

        Try
            ' With no field list supplied, builds pipe-joined column names and their custom type
            ' names from the table, then trims the trailing separator.
            If printFields.Length = 0 Then
                For idx = 0 To dtTable.Columns.Count - 1
                    fields = fields & dtTable.Columns(idx).ColumnName & "|"
                    fieldTypeStr = dtTable.Columns(idx).DataType.ToString
                    fieldTypeStr = mData.TranslateSystemTypeToCustom(fieldTypeStr, False)
                    fieldTypes = fieldTypes & fieldTypeStr & "|"
                Next

                fields = fields.TrimEnd("|")
                fieldTypes = fieldTypes.TrimEnd("|")
            Else
                fields = printFields
                fieldTypes = printFieldTypes
            End If

            'Choose available label formats:
            ChooseLabelMargins(labelType, labelWidthInches, labelHeightInches, rowsPerPage, colsPerPage,
                                                  marginTopInches, marginBtmInches, marginLeftInches, marginRightInches)

            ' Current-record mode fills the template once from curRow. It ignores
            ' printUniqueValuesOnly and does not collapse blank lines as the per-row path does.
            If printCurrentRecordOnly Then
                Dim replacementField As String
                Dim newValue As String
                Dim customFieldType As String
                For idx = 0 To dtTable.Columns.Count - 1
                    replacementField = "[" & dtTable.Columns(idx).ColumnName & "]"

                    If labelTemplate.Contains(replacementField) Then
                        ' A database null is not Nothing; its ToString is empty, so the
                        ' placeholder is replaced with nothing and no formatting is attempted.
                        If curRow(idx) IsNot Nothing Then
                            If Not IsArray(curRow(idx)) Then
                                newValue = curRow(idx).ToString
                                If newValue.Length > 0 Then
                                    customFieldType = mData.TranslateSystemTypeToCustom(dtTable.Columns(idx).DataType.ToString, False)
                                    newValue = FormatValueForReplacement(newValue, customFieldType)
                                End If

                                ' Replace swaps every occurrence, so a column used twice in the
                                ' template is filled in both places.
                                labelTemplate = labelTemplate.Replace(replacementField, newValue)
                            End If
                        End If
                    End If
                Next

                ' vbCr is a single carriage return, so only trailing CR characters are removed
                ' here.
                labelTemplate = labelTemplate.TrimEnd(vbCr)

                ' Every copy is the same filled text, numberOfCopies entries in all.
                ReDim dataAry(numberOfCopies - 1)
                For idx = 0 To numberOfCopies - 1
                    dataAry(idx) = labelTemplate
                Next
            Else
                ' An empty table exits without printing; the Finally block still runs.
                If dtTable.Rows.Count > 0 Then
                    Dim curLabel As String = ""

                    Dim work As New ArrayList
                    Dim fSearch As String
                    Dim newValue As String
                    Dim customFieldType As String

                    ' Each table row is rendered from a fresh copy of the template.
                    For idx = 0 To dtTable.Rows.Count - 1
                        curLabel = labelTemplate

                        For x = 0 To dtTable.Columns.Count - 1
                            fSearch = dtTable.Columns(x).ColumnName

                            If curLabel.Contains("[" & fSearch & "]") Then
                                If dtTable.Columns.Contains(fSearch) Then
                                    If dtTable.Rows(idx)(fSearch) IsNot Nothing Then
                                        If Not IsArray(dtTable.Rows(idx)(fSearch)) Then
                                            newValue = dtTable.Rows(idx)(fSearch).ToString
                                            If newValue.Length > 0 Then
                                                customFieldType = _
                                                    mData.TranslateSystemTypeToCustom(dtTable.Columns(x).DataType.ToString, False)

                                                newValue = FormatValueForReplacement(newValue, customFieldType)
                                            End If

                                            curLabel = curLabel.Replace("[" & fSearch & "]", newValue)
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        ' Blank fields leave empty lines. Each pass halves a run of line breaks,
                        ' so four in a row become two and then one, and three become two and then
                        ' one.
                        curLabel = curLabel.Replace(vbCrLf & vbCrLf, vbCrLf)
                        curLabel = curLabel.Replace(vbCrLf & vbCrLf, vbCrLf)
                        curLabel = curLabel.Trim(vbCrLf)

                        ' Unique mode keeps the first occurrence of each distinct text by exact,
                        ' case-sensitive equality and ignores numberOfCopies. Rows rendering A, B,
                        ' A yield A, B. Otherwise copies sit together, so two copies of A, B yield
                        ' A, A, B, B.
                        If printUniqueValuesOnly Then
                            If Not work.Contains(curLabel) Then work.Add(curLabel)
                        Else
                            For x = 1 To numberOfCopies
                                work.Add(curLabel)
                            Next
                        End If
                    Next

                    ' Copies the collected texts to the string array in the order collected.
                    ReDim dataAry(work.Count - 1)
                    For idx = 0 To work.Count - 1
                        dataAry(idx) = CStr(work(idx))
                    Next
                Else
                    Exit Sub
                End If
            End If

            PrintLabels(dataAry, labelFont, fontColor, showPreview, firstLabelIndex, labelWidthInches, labelHeightInches, rowsPerPage, colsPerPage,
                       marginTopInches, marginBtmInches, marginLeftInches, marginRightInches, labelPrinterName, templateIsRTFStyle)
        Catch ex As Exception
            ' Errors are only logged; the caller is not told that nothing printed.
            gLogs.WriteErrorLog("RunLabelPrinter:" & vbCrLf & ex.Message & vbCrLf & ex.ToString, CStr(True), False)
        Finally
            dataAry = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Formats a placeholder value by its custom type name. Type names not listed come back
    ''' unchanged, as does any value that fails the numeric or date check.
    ''' </summary>
    Friend Shared Function FormatValueForReplacement(fldValue As String, fieldType As String) As String
        Dim result As String = fldValue

        Try
            Select Case fieldType
                Case "INT", "TINYINT", "BIGINT"
                    ' FormatNumber groups digits by the current culture, so "1234567" becomes
                    ' "1,234,567" under US settings.
                    If IsNumeric(fldValue) Then result = FormatNumber(fldValue, 0)

                Case "FLOAT", "DOUBLE", "MONEY", "CURRENCY", "DECIMAL"
                    ' Rounds to two decimals, so "12.5" becomes "12.50" and "1234.567" becomes
                    ' "1,234.57" under US settings.
                    If IsNumeric(fldValue) Then result = FormatNumber(fldValue, 2)

                Case "DATETIME"
                    If IsDate(fldValue) Then
                        ' Text containing AM or PM is treated as carrying a time. A "/" or "-"
                        ' means a date part is present as well.
                        If fldValue.ToUpper.Contains("AM") Or fldValue.ToUpper.Contains("PM") Then
                            If fldValue.Contains("/") Or fldValue.Contains("-") Then
                                ' Midnight values print as the short date alone; any other time
                                ' prints as short date plus short time.
                                If fldValue.Contains("12:00:00 AM") Then
                                    result = CDate(fldValue).ToShortDateString
                                Else
                                    Dim dateVal As Date = CDate(fldValue)
                                    result = dateVal.ToShortDateString & " " & dateVal.ToShortTimeString
                                End If
                            Else
                                ' AM or PM with no date separator gives the short time alone.
                                result = CDate(fldValue).ToShortTimeString
                            End If
                        Else
                            ' Without AM or PM the result is the short date only, so any 24-hour
                            ' time part is dropped.
                            result = CDate(fldValue).ToShortDateString
                        End If
                    End If
            End Select
        Catch ex As Exception
            ' On failure the original text is returned.
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return result
    End Function
    ''' <summary>
    ''' Copies one stored layout into the caller's variables. An unmatched type assigns nothing, so
    ''' the caller's defaults stand.
    ''' </summary>
    Private Shared Sub ChooseLabelMargins(labelType As String, ByRef labelWidthInches As Single, ByRef labelHeightInches As Single,
                                          ByRef rowsPerPage As Integer, ByRef colsPerPage As Integer,
                                          ByRef marginTopInches As Single, ByRef marginBtmInches As Single,
                                          ByRef marginLeftInches As Single, ByRef marginRightInches As Single)

        Try
            Select Case labelType.ToLower
                Case "mailing"
                    labelWidthInches = _lblWidthA
                    labelHeightInches = _lblHeightA
                    rowsPerPage = _lblRowsPerPgA
                    colsPerPage = _lblColsPerPgA
                    marginTopInches = _pgTopA
                    marginBtmInches = _pgBtmA
                    marginLeftInches = _pgLeftA
                    marginRightInches = _pgRightA

                Case "price tags"
                    labelWidthInches = _lblWidthAB
                    labelHeightInches = _lblHeightAB
                    rowsPerPage = _lblRowsPerPgAB
                    colsPerPage = _lblColsPerPgAB
                    marginTopInches = _pgTopAB
                    marginBtmInches = _pgBtmAB
                    marginLeftInches = _pgLeftAB
                    marginRightInches = _pgRightAB

                Case "return address (80)"
                    labelWidthInches = _lblWidthR
                    labelHeightInches = _lblHeightR
                    rowsPerPage = _lblRowsPerPgR
                    colsPerPage = _lblColsPerPgR
                    marginTopInches = _pgTopR
                    marginBtmInches = _pgBtmR
                    marginLeftInches = _pgLeftR
                    marginRightInches = _pgRightR

                Case "return address (60)"
                    labelWidthInches = _lblWidthR60
                    labelHeightInches = _lblHeightR60
                    rowsPerPage = _lblRowsPerPgR60
                    colsPerPage = _lblColsPerPgR60
                    marginTopInches = _pgTopR60
                    marginBtmInches = _pgBtmR60
                    marginLeftInches = _pgLeftR60
                    marginRightInches = _pgRightR60

                ' "Shipping" from AllLabelTypes and "shipping (10)" share the 10-slot layout.
                Case "shipping (10)", "shipping"
                    labelWidthInches = _lblWidthS
                    labelHeightInches = _lblHeightS
                    rowsPerPage = _lblRowsPerPgS
                    colsPerPage = _lblColsPerPgS
                    marginTopInches = _pgTopS
                    marginBtmInches = _pgBtmS
                    marginLeftInches = _pgLeftS
                    marginRightInches = _pgRightS

                Case "shipping (6)"
                    labelWidthInches = _lblWidthS6
                    labelHeightInches = _lblHeightS6
                    rowsPerPage = _lblRowsPerPgS6
                    colsPerPage = _lblColsPerPgS6
                    marginTopInches = _pgTopS6
                    marginBtmInches = _pgBtmS6
                    marginLeftInches = _pgLeftS6
                    marginRightInches = _pgRightS6
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    ''' <summary>
    ''' Printing stops quietly if the grid cannot be filled. Both the printer object and the grid
    ''' are disposed whatever happens.
    ''' </summary>
    Friend Shared Sub PrintLabels(ByRef dataAry As String(),
                                  labelFont As Font,
                                  fontColor As Integer,
                                  showPrintPreview As Boolean,
                                  Optional firstLabelIndex As Integer = 1,
                                  Optional labelWidthInches As Double = 2.5,
                                  Optional labelHeightInches As Double = 1,
                                  Optional rowsPerPage As Integer = 10,
                                  Optional colsPerPage As Integer = 3,
                                  Optional marginTopInches As Double = 0.5,
                                  Optional marginBtmInches As Double = 0.5,
                                  Optional marginLeftInches As Double = 0.5,
                                  Optional marginRightInches As Double = 0.5,
                                  Optional printerName As String = "",
                                  Optional templateIsRTFStyle As Boolean = False)
        Dim dgView As New DataGridView
        Dim idx As Integer = 0

        Try
            If FillDataGridWithLabels(dgView, dataAry, firstLabelIndex, colsPerPage, rowsPerPage, templateIsRTFStyle) Then
                ' Allows 72 per inch plus 9. A 1.0 in label gives 81, 1.1 in gives 88.2, which
                ' CInt makes 88, and 2 in gives 153.
                Dim pixelsHigh As Double = (labelHeightInches * 72) + 9

                With dgView
                    For idx = 0 To .Rows.Count - 1
                        .Rows(idx).Height = CInt(pixelsHigh)
                    Next
                End With

                dbLblsPrt = New cPrintLabels(dgView)
                With dbLblsPrt
                    ' The integer is read as ARGB, with the high byte as alpha.
                    .FontColor = System.Drawing.Color.FromArgb(fontColor)
                    .GridFont = labelFont

                    .LabelWidth = labelWidthInches
                    .LabelHeight = labelHeightInches

                    .LabelRows = rowsPerPage
                    .LabelColumns = colsPerPage

                    .MarginTopInches = marginTopInches
                    .MarginBtmInches = marginBtmInches
                    .MarginLeftInches = marginLeftInches
                    .MarginRightInches = marginRightInches

                    Try
                        ' An empty name leaves the printer settings as they are.
                        If printerName.Length > 0 Then .PrinterSettings.PrinterName = printerName

                        If showPrintPreview Then
                            .PrintPreview()
                        Else
                            .Print()
                        End If
                    Finally
                        ' Disposes the printer object whether print or preview returns or throws.
                        ' The outer Finally disposes the grid after it.
                        .Dispose()
                    End Try
                End With
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            dgView.Dispose()
        End Try
    End Sub

    ''' <summary>
    ''' Lays labels into a grid whose rows stack one page after another, each page taking
    ''' rowsPerPage rows. Texts fill down each column, then the next column, then the next page.
    ''' </summary>
    Private Shared Function FillDataGridWithLabels(ByRef dgView As DataGridView, ByRef dataAry As String(),
                                                   firstLabelIndex As Integer,
                                                   colsPerPage As Integer,
                                                   rowsPerPage As Integer,
                                                   Optional templateIsRTFStyle As Boolean = False) As Boolean
        Dim loadSuccess As Boolean = True
        Dim useAry As Object(,) = Nothing

        ' A null array throws here, outside the Try, so the exception reaches the caller's Catch
        ' instead of being logged here.
        Dim dataCnt As Integer = dataAry.GetUpperBound(0) + 1

        Dim maxCols As Integer = colsPerPage - 1
        Dim maxRows As Integer = -1
        Dim rowCntr As Integer = 0

        Dim maxLabels As Integer = rowsPerPage * colsPerPage
        Dim pageCntr As Integer = 0

        Dim offsetC As Integer = 0
        Dim offsetR As Integer = 0
        Dim offsetP As Integer = 0

        Dim start As Boolean = False

        Dim c As Integer
        Dim r As Integer

        Dim idxD As Integer = 0

        Try
            ' A start slot outside 1 to the slots per page is reset to the first slot.
            If firstLabelIndex < 1 Or firstLabelIndex > maxLabels Then firstLabelIndex = 1
            firstLabelIndex = firstLabelIndex - 1   ' baseline index = 0 
            ' Skipped slots count as used, so they are included when pages are counted.
            dataCnt = dataCnt + firstLabelIndex

            ' Counts pages by repeated subtraction, with at least one page. With 30 slots, 30
            ' texts give 1 page and 31 give 2.
            pageCntr = dataCnt
            If pageCntr < maxLabels Then pageCntr = maxLabels

            Do Until pageCntr <= 0
                pageCntr = pageCntr - maxLabels
                rowCntr += 1
            Loop

            ' Total grid rows is pages times rowsPerPage; 2 mailing pages give rows 0 to 19.
            maxRows = (rowCntr * rowsPerPage) - 1
            ReDim useAry(maxRows, maxCols)

            ' Unfilled slots hold empty text so they print blank.
            For c = 0 To useAry.GetUpperBound(1)
                For r = 0 To useAry.GetUpperBound(0)
                    useAry(r, c) = ""
                Next
            Next

            start = False
            offsetC = 0
            offsetR = 0
            offsetP = 0

            ' Slots are numbered down each column, so slot index equals column times rowsPerPage
            ' plus row. With 10 rows, 0-based start 12 lands at column 1, row 2.
            For c = 0 To maxCols
                For r = 0 To rowsPerPage - 1
                    If offsetC = firstLabelIndex Then
                        offsetR = r
                        offsetP = c

                        start = True
                        Exit For
                    End If

                    offsetC += 1
                Next

                If start Then Exit For
            Next

            Dim endOfData As Boolean = False

            ' Only the first column of the first page starts at the chosen row; later columns and
            ' pages start at their top row.
            For x = 0 To rowCntr - 1
                endOfData = False

                For c = offsetP To maxCols
                    ' The last grid row of page x; for x = 1 with 10 rows this is 19.
                    offsetC = ((x + 1) * rowsPerPage) - 1
                    For r = offsetR To offsetC
                        ' An empty array fails on its first read here, so the function logs the
                        ' error and returns False.
                        useAry(r, c) = dataAry(idxD)
                        idxD += 1
                        ' Stops as soon as the last text is placed; remaining slots stay blank.
                        If idxD > dataAry.GetUpperBound(0) Then
                            endOfData = True
                            Exit For
                        End If
                    Next

                    If endOfData Then Exit For
                    ' Moves back to the top row of the current page for the next column.
                    offsetR = x * rowsPerPage
                Next

                If endOfData Then Exit For
                ' Moves to the top row of the next page and starts again at its first column.
                offsetR = ((x + 1) * rowsPerPage)
                offsetP = 0
            Next

            With dgView
                .Rows.Clear()
                .Columns.Clear()
                .RowHeadersVisible = False
                .ColumnHeadersVisible = False
                ' No new-record row: every grid row is a row of label slots.
                .AllowUserToAddRows = False
                ' One grid row per slot row and one grid column per label column, copied cell by
                ' cell from the array.
                .RowCount = useAry.GetUpperBound(0) + 1
                .ColumnCount = useAry.GetUpperBound(1) + 1

                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

                For r = 0 To .Rows.Count - 1
                    For c = 0 To .Columns.Count - 1
                        .Rows(r).Cells(c).Value = useAry(r, c)
                    Next
                Next
            End With
        Catch ex As Exception
            ' Any failure is logged and reported as False, so PrintLabels skips printing.
            gLogs.WriteErrorLog("FillDataGridWithLabels:" & vbCrLf & ex.Message & vbCrLf & ex.ToString, CStr(True), False)
            loadSuccess = False
        Finally
            useAry = Nothing
        End Try

        Return loadSuccess
    End Function

End Class
