Imports System.Drawing.Printing

''' <summary>
''' Lays records out as a seven-column DataGridView with Sunday first and one block of six week rows
''' per month, then hands it to cPrintCalendar for preview. Each cell holds the day number, with
''' that day's subjects on the following lines.
''' </summary>
Friend Class gPrintCalendar

    Private Shared WithEvents dbCalendarPrt As cPrintCalendar
    ''' <summary>
    ''' Written into cell 0 of a row placed ahead of every month after the first, so this row
    ''' separates the months.
    ''' </summary>
    Private Shared _newPageTag As String = "[[NEW PAGE]]"

    Private Shared _cellThisMonth As System.Drawing.Color = System.Drawing.Color.White
    Private Shared _cellOtherMonth As System.Drawing.Color = System.Drawing.Color.WhiteSmoke

    ''' <summary>
    ''' orientatn 1 gives landscape and any other value portrait. marginSettings is either empty or
    ''' "left|right|top|bottom" in whole numbers. With any other part count the 75 defaults stay. A
    ''' non-numeric part makes CInt throw, which is logged, and nothing is previewed.
    ''' </summary>
    Friend Shared Sub PrintCalendar(ByRef dtTbl As DataTable, ByVal title1 As String, ByVal title2 As String, ByVal titleFont As Font, ByVal gridFont As Font, ByVal dateField As String, ByVal subjectField As String, ByVal footerText As String, ByVal orientatn As Integer, ByVal marginSettings As String)

        Dim tSettings() As String = Nothing
        Dim dataGrid As DataGridView = New DataGridView
        Dim printSettings As PrinterSettings = New PrinterSettings
        Dim pageSettings As PageSettings = New PageSettings
        Dim iStartMonth As Integer = 0
        Dim iStartYear As Integer = 0

        Try

            ' If the grid cannot be filled, the error is already logged there and no preview is
            ' shown.
            If FillCalendarGrid(dataGrid, dtTbl, iStartMonth, iStartYear, dateField, subjectField, gridFont) = True Then

                printSettings.DefaultPageSettings.Landscape = orientatn = 1

                With pageSettings
                    .Landscape = orientatn = 1
                    ' Margins are in hundredths of an inch, so 75 is three quarters of an inch.
                    .Margins.Left = 75
                    .Margins.Right = 75
                    .Margins.Top = 75
                    .Margins.Bottom = 75

                    If marginSettings.Length > 0 Then
                        tSettings = marginSettings.Split("|")
                        If tSettings.Length = 4 Then
                            .Margins.Left = CInt(tSettings(0))
                            .Margins.Right = CInt(tSettings(1))
                            .Margins.Top = CInt(tSettings(2))
                            .Margins.Bottom = CInt(tSettings(3))
                        End If
                        tSettings = Nothing
                    End If
                End With

                dbCalendarPrt = New cPrintCalendar(dataGrid)
                With dbCalendarPrt

                    .ReportTitlePrePend = title1
                    .ReportTitleAppend = title2
                    .FooterText = footerText
                    .GridFont = gridFont
                    .TitleFont = titleFont
                    .StartMonth = iStartMonth
                    .StartYear = iStartYear
                    .PrinterSettings = printSettings
                    .DefaultPageSettings = pageSettings
                    .PrintGridLines = True
                    .CompressToPage = True
                    .RepeatColumnHeadings = True

                    ' Call the PrintPreview sub on the Printer object
                    Try
                        .PrintPreview()
                    Finally
                        .Dispose()
                    End Try
                End With

            End If

        Catch excp As Exception
            ' Errors are logged and swallowed, and PrintCalendar returns no status to its caller.
            gLogs.WriteErrorLog("PrintCalendar Failed" & vbNewLine & excp.Message & vbNewLine & excp.ToString, "", True)
        Finally
            tSettings = Nothing
            dataGrid = Nothing
            printSettings = Nothing
            pageSettings = Nothing
        End Try

    End Sub

    ''' <summary>
    ''' Fills dataGrid and returns the earliest record's month and year through startMonth and
    ''' startYear. If anything throws, such as a date value CDate cannot read, it logs the error and
    ''' returns False, and the grid may be left partly filled.
    ''' </summary>
    Private Shared Function FillCalendarGrid(ByRef dataGrid As DataGridView, ByRef dtTbl As DataTable, ByRef startMonth As Integer, ByRef startYear As Integer, ByVal dateField As String, ByVal subjectField As String, ByVal gridFont As Font) As Boolean
        Dim rtnValue As Boolean = True
        Dim alMonth As ArrayList = New ArrayList
        Dim sDay As String = ""
        Dim bFoundDate As Boolean = False
        ' From starts late and To starts early, so the first dated row sets both. If no row has a
        ' date, the year loop below never runs and the grid gets no month rows.
        Dim dtDateFrom As Date = DateSerial(2200, 1, 1)
        Dim dtDateTo As Date = DateSerial(2000, 1, 1)
        Dim dtBeginDate As Date = DateSerial(2000, 1, 1)
        Dim dtEndDate As Date = DateSerial(2000, 1, 1)
        Dim printSettings As PrinterSettings = New PrinterSettings
        Dim rowIndex As Integer = -1
        Dim cellWidth As Integer = 0
        Dim cellHeight As Integer = 0
        Dim subjectLine As String = ""
        Dim gridRow As DataGridViewRow = New DataGridViewRow
        Dim sDayLine As String = ""
        Dim dateLast As Date = dtEndDate
        Dim i As Integer = 0
        Dim j As Integer = 0
        Dim d As Integer = 0
        Dim ii As Integer = 0
        Dim rowCount As Integer = 0
        Dim curYear As Integer = 0
        Dim curMonth As Integer = 0
        Dim curDate As Integer = 0

        Try

            ' Find min and max dates in the passed datatable
            With dtTbl
                For i = 0 To .Rows.Count - 1
                    ' Empty values and DBNull, whose ToString is empty, are skipped rather than
                    ' failing.
                    If .Rows(i)(dateField) IsNot Nothing Then
                        If .Rows(i)(dateField).ToString.Length > 0 Then
                            Dim rowDate As Date = CDate(.Rows(i)(dateField))
                            If Date.Compare(rowDate, dtDateFrom) < 0 Then
                                dtDateFrom = rowDate
                            End If
                            If Date.Compare(rowDate, dtDateTo) > 0 Then
                                dtDateTo = rowDate
                            End If
                        End If
                    End If
                Next
            End With

            ' Drop the calendar to the earliest run from the original data
            curMonth = 0
            curDate = 0
            ' Lists the first of every month from the earliest month to the latest. For example,
            ' month 11 of one year to month 2 of the next gives 11, 12, 1, 2. curDate holds the
            ' last month number of each year, not a date.
            For i = Year(dtDateFrom) To Year(dtDateTo)

                If i = Year(dtDateFrom) Then
                    curMonth = Month(dtDateFrom)
                Else
                    curMonth = 1
                End If
                If i = Year(dtDateTo) Then
                    curDate = Month(dtDateTo)
                Else
                    curDate = 12
                End If

                For j = curMonth To curDate
                    ' Load an array list of the first date of each month
                    dtBeginDate = DateSerial(i, j, 1)
                    If Not alMonth.Contains(dtBeginDate) Then
                        alMonth.Add(dtBeginDate)
                    End If
                Next

            Next
            startMonth = Month(dtDateFrom)
            startYear = Year(dtDateFrom)

            ' Set up the dataGrid parameters
            With dataGrid

                ' Make the grid look like the one in older versions
                .RowCount = 1
                .Name = "DataGridView1"
                .Font = gridFont
                .ForeColor = Color.Black
                .ColumnHeadersVisible = True
                .ColumnHeadersDefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                .CellBorderStyle = DataGridViewCellBorderStyle.Single
                .RowHeadersVisible = False
                .DefaultCellStyle.WrapMode = DataGridViewTriState.True
                .DefaultCellStyle.Alignment = DataGridViewContentAlignment.TopLeft

                ' Get the column widths, set up column names and seven columns
                .ColumnCount = 7
                ' Width comes from the default printer's printable height less its margins, split
                ' over seven columns, less 2. For example, 900 left after margins gives CInt(900 /
                ' 7 - 2) = 127.
                ' Mono leaves PrintableArea empty; the paper height stands in for it there.
                Dim printableHeight As Single = printSettings.DefaultPageSettings.PrintableArea.Height
                If printableHeight = 0 Then printableHeight = printSettings.DefaultPageSettings.PaperSize.Height
                cellWidth = CInt(printableHeight - printSettings.DefaultPageSettings.Margins.Top - printSettings.DefaultPageSettings.Margins.Bottom)
                cellWidth = CInt(cellWidth / 7 - 2)
                For d = 0 To .ColumnCount - 1
                    .Columns(d).Width = cellWidth
                Next

                ' Go back to the first day of the leftmost week
                Do While Weekday(dtBeginDate) <> vbSunday
                    dtBeginDate = DateAdd(DateInterval.Day, -1, dtBeginDate)
                Loop

                dtEndDate = dtBeginDate
                For j = 0 To 6
                    ' Set day names and centered data
                    sDay = Format(dtEndDate, "dddd")
                    .Columns(j).HeaderText = sDay
                    .Columns(j).Name = sDay
                    ' The column style overrides the grid's TopLeft default, so day cells are
                    ' centred.
                    .Columns(j).DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
                    dtEndDate = DateAdd(DateInterval.Day, 1, dtEndDate)
                Next

                ' rowIndex follows every Rows.Add, so gridRow always points at the row just added.
                rowIndex = -1
                alMonth.Sort()
                For i = 0 To alMonth.Count - 1 ' Months
                    ' Beginning of the current month
                    dateLast = DateSerial(Year(CDate(alMonth(i))), Month(CDate(alMonth(i))), 1)
                    ' subtract one to get back to the previous last day
                    dateLast = DateAdd(DateInterval.Day, -1, dateLast)
                    dtBeginDate = CDate(alMonth(i))
                    ' Back up to the Sunday that starts the first week
                    If Weekday(dtBeginDate) = vbSunday Then
                        dtBeginDate = DateAdd(DateInterval.Day, -7, dtBeginDate)
                    Else
                        Do While Weekday(dtBeginDate) <> vbSunday
                            dtBeginDate = DateAdd(DateInterval.Day, -1, dtBeginDate)
                        Loop
                    End If

                    ' We will put each month on a new row
                    .Rows.Add()
                    rowIndex += 1
                    gridRow = .Rows(rowIndex)

                    ' Each row in a new printed page - except the first row
                    If i > 0 Then
                        gridRow.Cells(0).Value = _newPageTag
                        .Rows.Add()
                        rowIndex += 1
                        gridRow = .Rows(rowIndex)
                    End If

                    For d = 0 To 5 ' Weeks
                        For j = 0 To 6 ' Days
                            ' Capture the current date as we cycle through the months successively
                            sDayLine = Format(dtBeginDate, "dd")
                            If sDayLine.Length > 1 Then
                                If sDayLine.StartsWith("0") Then
                                    sDayLine = sDayLine.Substring(1, 1)
                                End If
                            End If

                            ' Try to get the next subject for this day
                            With dtTbl
                                Dim rows As DataRow() = dtTbl.Select(dateField & " >= #" & dtBeginDate.ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "# AND " & dateField & " < #" & DateAdd(DateInterval.Day, 1, dtBeginDate).ToString("MM/dd/yyyy", System.Globalization.CultureInfo.InvariantCulture) & "#")
                                If rows IsNot Nothing Then

                                    For ii = 0 To rows.GetUpperBound(0)
                                        If rows(ii)(dateField).ToString.Length > 0 Then
                                            With CType(rows(ii)(dateField), Date)

                                                ' If running dates equals current viewing day and there is a subject get it
                                                If .Date.CompareTo(dtBeginDate) = 0 Then
                                                    ' A DBNull subject adds no line.
                                                    subjectLine = If(IsDBNull(rows(ii)(subjectField)), "", CStr(rows(ii)(subjectField)))
                                                    If subjectLine.Length > 0 Then
                                                        sDayLine &= vbNewLine & subjectLine
                                                    End If
                                                End If

                                            End With
                                        End If
                                    Next

                                End If
                            End With

                            ' This is a single pass, so three line breaks in a row still leave
                            ' two.
                            gridRow.Cells(j).Value = sDayLine.Replace(vbNewLine & vbNewLine, vbNewLine)
                            dtBeginDate = DateAdd(DateInterval.Day, 1, dtBeginDate)
                        Next

                        ' If this is the first of five or more weeks - or - the first of the following month
                        If d < 5 Or dtBeginDate.CompareTo(dateLast) < 0 Then
                            .Rows.Add()
                            rowIndex += 1
                            gridRow = .Rows(rowIndex)
                        End If

                    Next

                Next

                ' Resizes the rows so that that entire contents of the cell is displayed.
                ' To display the contents properly DefaultCellStyle.wordwrap = True
                .AutoResizeRows()

            End With

        Catch excp As Exception
            ' Returning False keeps PrintCalendar from showing a preview.
            gLogs.WriteErrorLog("FillCalendarGrid Failed" & vbNewLine & excp.Message & vbNewLine & excp.ToString, "", True)
            rtnValue = False
        Finally
            alMonth.Clear()
            printSettings = Nothing
        End Try

        Return rtnValue
    End Function

End Class
