' Prints the rows of a DataGridView as a run of month pages, each titled with a month name and
' year and broken wherever column 0 of a row holds the new-page tag. BeginPrint clears all per-run
' state through ClearLocalVariables, and each PrintPage event then runs PrintDocPage. Its first
' call measures the grid, converts screen pixels to printer pixels, can shrink the font to the
' page width and splits the columns into side-by-side slices. Every page then draws one slice: the
' title and column headings when a month starts, the rows from _rowFrom until a tag row or a full
' page, and an optional three-part footer. The fields _pageCount, _pagesHigh, _rowFrom, _curMonth
' and _curYear carry progress from page to page, and printing stops once _pageCount reaches
' _pagesHigh times _pagesWide.
Imports System.Drawing.Printing
Imports System.Windows.Forms

Friend Class cPrintCalendar
    Inherits PrintDocument

    Private _printGridLines As Boolean = True
    Private _reportTitle As String = ""
    Private _reportTitlePrepend As String = ""
    Private _reportTitleAppend As String = ""
    ''' <summary>
    ''' Grid text font; when CompressToPage is set, a smaller copy replaces it for the run and the
    ''' last page puts the original back.
    ''' </summary>
    Private _gridFont As New System.Drawing.Font("Arial", 9, FontStyle.Regular)
    ''' <summary>
    ''' _titleFont and _columnFont are declared without As, so they are Object: members such as
    ''' .height are resolved at run time, and _columnFont is cast to Font before it is disposed.
    ''' </summary>
    Private _titleFont = New System.Drawing.Font("Arial", 12, FontStyle.Bold)
    Private _columnFont = New System.Drawing.Font("Arial", 10, FontStyle.Bold)
    Private _repeatColumnHeadings As Boolean = True
    Private _repeatTitle As Boolean = False
    Private _compressToPage As Boolean = False
    Private _useGridFormatting As Boolean = False
    Private _footerText As String = ""
    ''' <summary>
    ''' Footer parts split on _delimPipe by FooterText: index 0 prints in the left third, index 1 in
    ''' the centre third, and any later index in the right third.
    ''' </summary>
    Private _footerAry() As String = Nothing
    ''' <summary>
    ''' These default to today's month and year; StartMonth and StartYear override them, and the
    ''' first page of a run copies them into _curMonth and _curYear.
    ''' </summary>
    Private _startMonth As Integer = Month(Date.Today)
    Private _startYear As Integer = Year(Date.Today)
    ''' <summary>
    ''' Zero means no page of this run has been printed yet; PrintDocPage then seeds them from the
    ''' start month and year and advances them at each tag row.
    ''' </summary>
    Private _curMonth As Integer = 0
    Private _curYear As Integer = 0

    'PRIVATE VARIABLES FOR PRINT DOCUMENT
    Private _dataGridView As System.Windows.Forms.DataGridView = Nothing
    Private _delimPipe As String = "|"
    Private _newPageTag As String = "[[NEW PAGE]]"
    ''' <summary>
    ''' Pages printed so far in this run; it is raised at the start of each page, so the first page
    ''' is 1, and the footer's pageno shows this number.
    ''' </summary>
    Private _pageCount As Integer = 0
    ''' <summary>
    ''' Grows by one each time the last column slice ends a page at a tag row or a full page;
    ''' together with _pagesWide it decides HasMorePages.
    ''' </summary>
    Private _pagesHigh As Short = 1
    Private _pagesWide As Short = 1
    Private _rowHeight As Double = 0
    ''' <summary>
    ''' Rows are column slices numbered from 1, with row 0 unused; column 0 holds the first grid
    ''' column index of the slice and column 1 the last.
    ''' </summary>
    Private _columnRange(,) As Short = Nothing

    'THESE WILL BE SET EACH TIME THROUGH THE PAGE
    Private _columnFrom As Short = 0
    Private _columnTo As Short = 0
    Private _rowFrom As Short = 0
    Private _rowTo As Short = 0

    'USED TO SCALE GRID TO PAGE WIDTH
    Private _xScale As Double = 0
    ''' <summary>
    ''' Printer pixels per screen pixel, multiplied by the shrink ratio when CompressToPage is set;
    ''' every grid width and height is multiplied by these.
    ''' </summary>
    Private _yScale As Double = 0
    Private _colCount As Integer = 0
    Private _colHeadings() As String = Nothing
    Private _colWidths() As Integer = Nothing
    Private _rowHeights() As Integer = Nothing

    'GET SIZE OF REPORT TITLE AND FOOTER
    Private _titleHeight As Double = 0
    Private _footerHeight As Double = 0

    'USED IN COMPRESSION TO DETERMINE SHRINK SIZE OF FONT
    Private _horizAlign() As HorizontalAlignment = Nothing
    ''' <summary>
    ''' Holds the caller's grid font while a compressed copy is in use, so the last page can restore
    ''' it.
    ''' </summary>
    Private _saveGridFont As System.Drawing.Font

    'USED TO POSITION REPORT AND FOOTER
    Private _pageWidth As Double = 0
    ''' <summary>
    ''' Printable height and width in printer pixels, swapped in landscape.
    ''' </summary>
    Private _pageHeight As Double = 0
    ''' <summary>
    ''' True when the next page begins a month and so gets the title and column headings; False for
    ''' a page that continues the same month after an overflow.
    ''' </summary>
    Private _isPrintingNewPage As Boolean = True
    ''' <summary>
    ''' Floor for every printed row height, sized so that six rows fill the space left under the
    ''' title, headings and footer.
    ''' </summary>
    Private _minHeight As Double = 0
    Private _defaultTextHeight As Double = 0

    ''' <summary>
    ''' Prefix for the messages this class writes to the error log.
    ''' </summary>
    Private _myName As String = "cPrintCalendar."


    'INTERNAL PROPERTIES
    Friend Property DataGridView() As System.Windows.Forms.DataGridView
        Get
            Return _dataGridView
        End Get
        Set(ByVal value As System.Windows.Forms.DataGridView)
            _dataGridView = value
        End Set
    End Property

    Friend Property RepeatTitle() As Boolean
        Get
            Return _repeatTitle
        End Get
        Set(ByVal value As Boolean)
            _repeatTitle = value
        End Set
    End Property

    Friend Property CompressToPage() As Boolean
        Get
            Return _compressToPage
        End Get
        Set(ByVal value As Boolean)
            _compressToPage = value
        End Set
    End Property

    Friend Property RepeatColumnHeadings() As Boolean
        Get
            Return _repeatColumnHeadings
        End Get
        Set(ByVal value As Boolean)
            _repeatColumnHeadings = value
        End Set
    End Property

    Friend Property PrintGridLines() As Boolean
        Get
            Return _printGridLines
        End Get
        Set(ByVal value As Boolean)
            _printGridLines = value
        End Set
    End Property

    Friend Property ReportTitle() As String
        Get
            Return _reportTitle
        End Get
        Set(ByVal value As String)
            ' Underscores become spaces, e.g. "Team_Rota" becomes "Team Rota"; PrintDocPage
            ' rebuilds _reportTitle from the month and year at every month page.
            _reportTitle = value.Replace("_", " ")
        End Set
    End Property

    Friend Property ReportTitlePrePend() As String
        Get
            Return _reportTitlePrepend
        End Get
        Set(ByVal value As String)
            _reportTitlePrepend = value
        End Set
    End Property

    Friend Property ReportTitleAppend() As String
        Get
            Return _reportTitleAppend
        End Get
        Set(ByVal value As String)
            _reportTitleAppend = value
        End Set
    End Property

    Friend Property FooterText() As String
        Get
            Return _footerText
        End Get
        Set(ByVal value As String)
            _footerText = value
            ' The text counts as empty when nothing but pipes and spaces remains, e.g. " | ", so
            ' no footer is drawn and _footerAry holds a single empty part.
            Dim str1 As String = _footerText.Replace(_delimPipe, "")
            str1 = str1.Trim()
            If str1.Length > 0 Then
                ' For "pageno||shortdate" this gives three parts: left, an empty centre that is
                ' skipped, and right.
                _footerAry = _footerText.Split(_delimPipe)
            Else
                ReDim _footerAry(0)
                _footerAry(0) = ""
                _footerText = ""
            End If
        End Set
    End Property

    Friend Property GridFont() As System.Drawing.Font
        Get
            Return _gridFont
        End Get
        Set(ByVal value As System.Drawing.Font)
            _gridFont = value
        End Set
    End Property

    Friend Property TitleFont() As System.Drawing.Font
        Get
            Return _titleFont
        End Get
        Set(ByVal value As System.Drawing.Font)
            _titleFont = value
        End Set
    End Property

    ''' <summary>
    ''' Write-only; the value is read when the first page of a run seeds _curMonth and _curYear.
    ''' </summary>
    Friend WriteOnly Property StartMonth As Integer
        Set(ByVal value As Integer)
            _startMonth = value
        End Set
    End Property

    Friend WriteOnly Property StartYear As Integer
        Set(ByVal value As Integer)
            _startYear = value
        End Set
    End Property

    ''' <summary>
    ''' Only keeps the grid; all measuring waits for the first PrintPage of a run.
    ''' </summary>
    Friend Sub New(ByVal DataGridViewToPrint As System.Windows.Forms.DataGridView)
        MyBase.New()
        _dataGridView = DataGridViewToPrint
    End Sub

    ''' <summary>
    ''' Hands this document to dlgPrintPreview, shown maximized with a fixed 3D border, and then
    ''' calls its OpenPage.
    ''' </summary>
    Friend Sub PrintPreview()
        Dim myPreview As New dlgPrintPreview
        With myPreview
            .Document = Me
            .WindowState = FormWindowState.Maximized
            .FormBorderStyle = Windows.Forms.FormBorderStyle.Fixed3D
            .OpenPage()
        End With
    End Sub

    ''' <summary>
    ''' Drops the measured column and row arrays when the document is disposed.
    ''' </summary>
    Private Sub AnyPrintCalendar_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Disposed
        _colHeadings = Nothing
        _colWidths = Nothing
        _rowHeights = Nothing
        _horizAlign = Nothing
    End Sub

    ''' <summary>
    ''' Coordinates are in printer pixels throughout: topMargin is the running y position down the
    ''' page and XPosition the x position across it, and both start from the page margins.
    ''' </summary>
    Private Sub PrintDocPage(ByVal Sender As Object, ByVal e As PrintPageEventArgs) Handles MyBase.PrintPage
        ''CALLED BY .net for every page of the report.

        Dim XPosition As Double = 0
        Dim topMargin As Double = 0
        Dim leftMargin As Double = 0
        Dim colAdjust As Double = 0
        Dim rowAdjust As Double = 0
        Dim printText As String = ""
        Dim printRect As Rectangle
        Dim regionToOutput As Region
        Dim pageColCount As Integer = 0
        Dim pageRowCount As Integer = 0
        Dim pageValsAry() As String = Nothing
        Dim gridRow As DataGridViewRow
        Dim colValue As String = ""
        Dim maxLinesPerRecord As Double = 0
        Dim isWordWrappingColumn As Boolean = False
        Dim isGreaterThan15 As Boolean = False
        Dim isLessThan15 As Boolean = False
        Dim saveGridFont As Font = _gridFont

        ' Recreated on every page in the grid font's family at 10 points bold, so the headings
        ' follow the family of GridFont but keep their size when the grid font is shrunk.
        If _columnFont IsNot Nothing Then CType(_columnFont, Font).Dispose()
        _columnFont = New System.Drawing.Font(_gridFont.FontFamily.Name, 10, FontStyle.Bold)

        If _dataGridView.DefaultCellStyle.WrapMode = DataGridViewTriState.True Then
            isWordWrappingColumn = True
        End If

        Try
            ' With pixel units every coordinate is a printer pixel, which is why sizes in
            ' hundredths of an inch are divided by 100 and multiplied by the DPI.
            e.Graphics.PageUnit = GraphicsUnit.Pixel
            ' Measuring happens once per run, on the first page; ClearLocalVariables sets
            ' _pageCount back to 0 at BeginPrint.
            If _pageCount = 0 Then 'FIRST TIME THROUGH
                ' Fills _colWidths, _colHeadings and _horizAlign and returns the last column
                ' index, so a grid with no columns gives -1.
                _colCount = GetColCount() 'MAX COL INDEX
                'GET THE GRAPHICS NEEDED TO CALCULATE HOW MANY COLUMNS FIT HORIZONTALLY ON A PAGE 
                Dim tempForm As New System.Windows.Forms.Form
                ' A throwaway form supplies the screen DPI. Grid column widths are screen pixels,
                ' so the ratio of printer DPI to screen DPI converts them, e.g. 600 / 96 = 6.25
                ' makes a 100-pixel column 625 printer pixels.
                Dim formGraphics As System.Drawing.Graphics = tempForm.CreateGraphics()
                If e.Graphics.DpiX <> formGraphics.DpiX Or e.Graphics.DpiY <> formGraphics.DpiY Then
                    ' In landscape the x scale takes the printer's DpiY and the y scale its DpiX,
                    ' matching the swap of page width and height below.
                    If Me.DefaultPageSettings.Landscape = True Then
                        _xScale = e.Graphics.DpiY / formGraphics.DpiX
                        _yScale = e.Graphics.DpiX / formGraphics.DpiY
                    Else
                        _xScale = e.Graphics.DpiX / formGraphics.DpiX
                        _yScale = e.Graphics.DpiY / formGraphics.DpiY
                    End If
                Else
                    _xScale = 1
                    _yScale = 1
                End If
                ' Slice bounds are numbered from 1, so index 0 of these arrays is never used; both
                ' arrays grow by one for each new slice.
                Dim fromColAry(1) As Short
                Dim toColAry(1) As Short
                _pagesWide = 1
                _pagesHigh = 1

                With Me.DefaultPageSettings
                    _pageHeight = .PaperSize.Height - (.Margins.Top + .Margins.Bottom)
                    _pageWidth = .PaperSize.Width - (.Margins.Left + .Margins.Right)
                    ' PaperSize and Margins are in hundredths of an inch, e.g. an 850 wide sheet
                    ' with margins of 100 leaves 650, which at 600 DPI is 3900 pixels.
                    _pageHeight = _pageHeight / 100 * e.Graphics.DpiY
                    _pageWidth = _pageWidth / 100 * e.Graphics.DpiX
                End With
                ' PaperSize reports portrait dimensions, so in landscape the computed height and
                ' width trade places.
                If Me.DefaultPageSettings.Landscape = True Then
                    'FOR PAGE SETUP
                    'page orientation defined on page setup screen
                    Dim Temp As Double
                    Temp = _pageHeight
                    _pageHeight = _pageWidth
                    _pageWidth = Temp
                End If

                formGraphics.Dispose()
                tempForm.Dispose()

                'IF WE WANT TO SHRINK THE GRID TO ONE FROM THE WIDTH OF THE PAGE
                If _compressToPage = True Then
                    ' Total printed width of every column at the current scale, plus 5 for the
                    ' border lines.
                    Dim totalWidth As Double = 0
                    For colNum = 0 To _colCount
                        totalWidth += _colWidths(colNum) * _xScale
                    Next colNum
                    'ADD 5 TO MAKE UP FOR THE VERTICAL LINES AROUND THE GRID
                    totalWidth += 5
                    _saveGridFont = _gridFont
                    'GRID CELLS HAVE A PADDING OF 2 ON LEFT AND RIGHT
                    Dim newGridFontSize As Single = _saveGridFont.Size
                    ' The font size and both scales shrink by pageWidth / totalWidth. E.g. a
                    ' 9-point font, a 3900-pixel page and a 5200-pixel grid give 9 × 0.75 = 6.75,
                    ' truncated to 6, and both scales are multiplied by 0.75. A ratio above 1
                    ' enlarges them instead, and a truncated size below 1 leaves font and scales
                    ' as they were.
                    newGridFontSize = newGridFontSize * (_pageWidth / totalWidth)
                    newGridFontSize = Int(newGridFontSize)
                    If newGridFontSize >= 1 Then
                        _gridFont = New Font(_saveGridFont.FontFamily, newGridFontSize, _saveGridFont.Style)
                        _xScale = _xScale * (_pageWidth / totalWidth)
                        _yScale = _yScale * (_pageWidth / totalWidth)
                    End If
                    totalWidth = 0
                End If

                'HERE YOU DETERMINE HOW MANY COLUMNS WIDE AND HIGH THE PRINTOUT WILL BE
                fromColAry(1) = 0
                ' Columns are packed greedily: each one is added to the current slice while the
                ' running width stays under the page width, and the first column that would reach
                ' it opens a new slice. E.g. a page width of 1000 and scaled widths 400, 400, 300
                ' give slice 1 = columns 0 to 1 and slice 2 = column 2. Zero-width columns are
                ' passed over, though they can still lie inside a range and are then skipped when
                ' drawing.
                For colNum = 0 To _colCount
                    If _colWidths(colNum) > 0 Then
                        Dim NewColWidth As Double = _colWidths(colNum) * _xScale
                        If (colAdjust + NewColWidth) < _pageWidth Then
                            colAdjust += NewColWidth
                            toColAry(_pagesWide) = colNum
                        Else
                            _pagesWide += 1
                            colAdjust = NewColWidth
                            ReDim Preserve fromColAry(_pagesWide)
                            ReDim Preserve toColAry(_pagesWide)
                            fromColAry(_pagesWide) = colNum 'REMEMBER FROM COLS
                            toColAry(_pagesWide) = colNum 'REMEMBER TO COLS
                        End If
                    End If
                Next colNum

                'REBUILD THE COL ARRAY WITH THE ACTUAL START AND STOP COLUMNS
                Dim newAry(_pagesWide, 1) As Short
                For pageNum = 1 To _pagesWide
                    newAry(pageNum, 0) = fromColAry(pageNum)
                    newAry(pageNum, 1) = toColAry(pageNum)
                Next
                'USE AN ARRAY OF COLUMN RANGES IN CASE EACH PAGE HAS A DIFFERENT COL RANGE
                _columnRange = newAry
                'CALC MAX ROW HEIGHT FOR LOOPING
                _defaultTextHeight = _gridFont.Height * _yScale * 1.2

                'GET TITLE HEIGHT FOR PAGE PLACEMENT
                If _isPrintingNewPage OrElse _reportTitle.Length > 0 Then
                    ' Title band: the scaled title font height taken 1.5 times, plus one text
                    ' line. _isPrintingNewPage is True on the first call of a run, so this band is
                    ' always reserved.
                    _titleHeight = (_titleFont.height * _yScale) * 1.5 + _defaultTextHeight
                Else
                    _titleHeight = 0
                End If

                'GET FOOTER HEIGHT FOR BOTTOM OF PAGE
                If _footerText.Length > 0 Then
                    ' The footer takes 1.5 lines of the grid font, or no space when FooterText is
                    ' empty.
                    _footerHeight = (_gridFont.Height - 1) * _yScale * 1.5
                Else
                    _footerHeight = 0
                End If

                _rowTo = _dataGridView.Rows.Count - 1

                ' E.g. a page height of 6000 with a title of 300 and a footer of 100 leaves 5500
                ' after the fixed 100. A 23-pixel header at scale 6.25 then removes 23 × 6.25 ×
                ' 2.5 ≈ 359, leaving 5141, and dividing by 6 gives a minimum row height of about
                ' 857.
                _minHeight = _pageHeight - _titleHeight - _footerHeight - 100
                _minHeight = _minHeight - (_dataGridView.ColumnHeadersHeight * _yScale * 2.5)
                _minHeight = _minHeight / 6
            End If      'IF PAGE=0
            ' Counted before CalcPageCols, which maps this count onto a column slice.
            _pageCount += 1  'A NUMBER TO PUT IN FOR PAGE X OF X 
            CalcPageCols()   'GET WHICH COLUMNS ON THIS SPECIFIC PAGE
            ' In landscape the margins are read rotated: the left margin gives the top offset and
            ' the bottom margin the left offset.
            If Me.DefaultPageSettings.Landscape = True Then
                topMargin = (Me.DefaultPageSettings.Margins.Left / 100) * e.Graphics.DpiX
            Else
                topMargin = (Me.DefaultPageSettings.Margins.Top / 100) * e.Graphics.DpiY
            End If

            If Me.DefaultPageSettings.Landscape = True Then
                XPosition = (Me.DefaultPageSettings.Margins.Bottom / 100) * e.Graphics.DpiY
            Else
                XPosition = (Me.DefaultPageSettings.Margins.Left / 100) * e.Graphics.DpiX
            End If
            'LEAVE ROOM FOR FOOTER AT PAGE BOTTOM
            Dim bottomOfPage As Double = GetBottomOfPrintablePage(_defaultTextHeight, e.Graphics.DpiY)
            ' Rows stop 100 pixels above the line that GetBottomOfPrintablePage returns.
            bottomOfPage -= 100

            leftMargin = XPosition
            ' First page of a run: ClearLocalVariables zeroed the current month, so the start
            ' month and year are loaded.
            If _curMonth = 0 Or _curYear = 0 Then
                _curMonth = _startMonth
                _curYear = _startYear
            End If

            ' Only a page that starts a month draws the title and column headings; an overflow
            ' page of the same month begins straight with rows.
            If _isPrintingNewPage Then
                Dim calendarDate As DateTime = DateSerial(_curYear, _curMonth, 1)
                ' The title is the month name of _curMonth in the current culture followed by the
                ' year, with the prepend and append texts joined by single spaces.
                _reportTitle = Format(calendarDate, "MMMM") & " " & _curYear.ToString

                'ADD PREPEND AND APPEND REPORT TITLES
                If _reportTitlePrepend.Length > 0 Then
                    _reportTitle = _reportTitlePrepend & " " & _reportTitle
                End If
                If _reportTitleAppend.Length > 0 Then
                    _reportTitle = _reportTitle & " " & _reportTitleAppend
                End If

                'CENTER THE TITLE
                Dim titleWidth As Integer = e.Graphics.MeasureString(_reportTitle, _titleFont).Width
                ' Half the free width, taken by integer division, centres the title between the
                ' side margins.
                Dim titleDiff As Double = (_pageWidth - titleWidth) \ 2

                'IF THE TITLE IS BIGGER THAN THE PAGE SIDE MARGIN TO MARGIN, THEN JUST PRINT AT LEFT MARGIN
                If titleDiff < 0 Then titleDiff = 0

                e.Graphics.DrawString(_reportTitle, _titleFont, Brushes.Black, CSng(XPosition + titleDiff), CSng(topMargin))
                ' The y position moves below the title by its 1.5-line band and then by half a
                ' text line.
                topMargin += (_titleFont.height * _yScale) * 1.5
                topMargin += (_defaultTextHeight) / 2

                XPosition = leftMargin

                Dim titleHt As Single = (_titleFont.height * _yScale) * 1.5
                ' Heading cells are as tall as the title band, and rowAdjust centres one text line
                ' vertically inside them.
                rowAdjust = (titleHt - _defaultTextHeight) / 2
                'ONE COL AT A TIME, FIND WIDTH, AND GENERATE COL HEADER
                For columnNumber As Integer = _columnFrom To _columnTo
                    If _colWidths(columnNumber) > 0 Then
                        ' Each heading cell is clipped to its own rectangle, so long heading text
                        ' cannot run into the next cell.
                        printRect = New Rectangle(CInt(XPosition), CInt(topMargin), CInt(_colWidths(columnNumber) * _xScale), CInt(titleHt))
                        regionToOutput = New Region(printRect)
                        e.Graphics.Clip = regionToOutput
                        regionToOutput.Dispose()
                        ' The last cell of the slice is narrowed by one pixel so that its right
                        ' border stays inside the clip.
                        If columnNumber = _columnTo Then
                            printRect.Width -= 1
                        End If
                        e.Graphics.FillRectangle(Brushes.LightGray, printRect)
                        e.Graphics.DrawRectangle(Pens.Black, printRect)
                    End If

                    ' Headings follow the column's own alignment as mapped by GetColCount.
                    colAdjust = AdjustAlignment(_colHeadings(columnNumber), printRect.Width, e.Graphics, _horizAlign(columnNumber), _columnFont)

                    e.Graphics.DrawString(_colHeadings(columnNumber), _columnFont, Brushes.Black, CSng(XPosition + colAdjust), CSng(topMargin + rowAdjust))
                    ' x advances by the scaled column width, so zero-width columns take no space.
                    XPosition = XPosition + _colWidths(columnNumber) * _xScale
                Next columnNumber

                topMargin = topMargin + titleHt
            End If
            ' currentGridRowIndex counts the rows met on this page from 0 and decides which rows
            ' get the shading rule further down.
            Dim gotoNextPage As Boolean = False
            Dim currentGridRowIndex As Integer = -1
            For rowNumber As Integer = _rowFrom To _rowTo
                'IF ALL THE COLUMNS ARE BEING EXAMINED, BUT NOT ALL FIT ON ONE PAGE,
                'THEN, WE NEED TO DEFINE A NEW RANGE OF COLUMNS AND START A NEW PAGE
                gotoNextPage = False
                XPosition = leftMargin
                gridRow = _dataGridView.Rows(rowNumber)
                ' Row height is the grid row's height scaled and taken 1.5 times, raised to
                ' _minHeight when it is smaller.
                _rowHeight = gridRow.Height * _yScale * 1.5
                If _rowHeight < _minHeight Then
                    _rowHeight = _minHeight
                End If
                isGreaterThan15 = False
                isLessThan15 = False

                ' The count rises before the visibility test, so hidden rows and the new-entry row
                ' count too. Row 0 of the page is checked for values above 15, rows 4 and later
                ' for values below 15, and rows 1 to 3 are never shaded.
                currentGridRowIndex += 1
                If currentGridRowIndex > 0 Then
                    If currentGridRowIndex >= 4 Then
                        isLessThan15 = True
                    End If
                Else
                    isGreaterThan15 = True
                End If

                ' Hidden rows and the grid's empty new-entry row are not printed.
                If gridRow.Visible = True And gridRow.IsNewRow = False Then

                    ' One slot per column of the slice. The first loop fills slots only for
                    ' drawable columns and the second reads them back under the same condition, so
                    ' the slots line up.
                    ReDim pageValsAry(_columnTo - _columnFrom)
                    pageColCount = 0
                    For columnNumber As Integer = _columnFrom To _columnTo
                        ' A column is printed only when it has width and this row really has a
                        ' cell at that index.
                        If _colWidths(columnNumber) > 0 And gridRow.Cells.Count > columnNumber Then
                            If gridRow.Cells(columnNumber).Value Is Nothing Then
                                colValue = ""
                            Else
                                colValue = gridRow.Cells(columnNumber).Value.ToString
                            End If
                            ' Only column 0 holds the tag; every column slice reads it at its first
                            ' column, and the cell value is upper-cased first, so the tag matches in
                            ' any letter case. The tag row itself is never drawn. The next month
                            ' page starts at the row after it, and the month rolls December over
                            ' into January of the next year.
                            If columnNumber = _columnFrom And Convert.ToString(gridRow.Cells(0).Value).ToUpper = _newPageTag Then
                                ' Only the last column slice moves on; the slices before it end
                                ' here too, so every slice prints the same rows and month.
                                If _pageCount Mod _pagesWide > 0 Then
                                    gotoNextPage = True
                                    Exit For
                                End If
                                If _rowFrom = 0 Then
                                    _pagesHigh = 1
                                End If
                                _rowFrom = rowNumber + 1
                                _pagesHigh += 1
                                gotoNextPage = True

                                _curMonth += 1
                                If _curMonth > 12 Then
                                    _curMonth = 1
                                    _curYear += 1
                                End If

                                _isPrintingNewPage = True
                                Exit For
                            Else
                                'GET THE CELL VALUE SO WE CAN DETERMINE ROW HEIGHT
                                maxLinesPerRecord = AdjustRowHeight(colValue, CInt(_colWidths(columnNumber) * _xScale), e.Graphics, _gridFont, _rowHeight)
                                ' AdjustRowHeight rewrites colValue through its ByRef parameter,
                                ' adding line breaks so it fits the scaled column width; that
                                ' wrapped text is what gets stored here and drawn.
                                pageValsAry(pageColCount) = colValue
                                pageColCount += 1
                            End If
                        End If
                    Next
                    'IF WE REACHED THE NEW TAG BREAK OUT
                    'THIS PAGE PRINTED IS FULL. WE HAVE TO START A NEW PAGE
                    If gotoNextPage Then
                        Exit For
                    End If

                    'IF WE HAVE ROOM ON THE PAGE FOR ANOTHER ROW, THEN CONTINUE, IF NOT, WE NEED A NEW PAGE
                    ' The row that does not fit starts the next page. The first row of a page is
                    ' always drawn, so a row taller than a whole page cannot repeat forever.
                    If _rowHeight + topMargin >= bottomOfPage And currentGridRowIndex > 0 Then
                        ' As with a tag row, a slice before the last stops here without moving
                        ' _rowFrom, so the next slice prints the same rows.
                        If _pageCount Mod _pagesWide > 0 Then Exit For
                        If _rowFrom = 0 Then
                            _pagesHigh = 1
                        End If
                        ' Unlike a tag break, the row that did not fit is kept as the first row of
                        ' the next page.
                        _rowFrom = rowNumber
                        _pagesHigh += 1
                        gotoNextPage = True
                        ' The continuation page of the same month gets no title and no headings.
                        _isPrintingNewPage = False
                        Exit For
                    End If

                    pageColCount = 0
                    For columnNumber As Integer = _columnFrom To _columnTo
                        If _colWidths(columnNumber) > 0 And gridRow.Cells.Count > columnNumber Then
                            colValue = pageValsAry(pageColCount)
                            pageColCount += 1
                            ' Each cell takes the scaled column width and the row height computed
                            ' above, and is clipped to its rectangle.
                            printRect = New Rectangle(CInt(XPosition), CInt(topMargin), CInt(_colWidths(columnNumber) * _xScale), CInt(_rowHeight))
                            regionToOutput = New Region(printRect)
                            e.Graphics.Clip = regionToOutput
                            regionToOutput.Dispose()
                            ' The right border is pulled in by one pixel on the slice's last
                            ' column or the grid's last column, and the bottom border on the last
                            ' row, so these lines stay inside the clip.
                            If columnNumber = _columnTo Or columnNumber = _dataGridView.Columns.Count - 1 Then
                                printRect.Width -= 1
                            End If
                            If rowNumber = _rowTo Or gridRow.Index = _dataGridView.Rows.Count - 1 Then
                                printRect.Height -= 1
                            End If

                            'CELL VALUES TRUE/FALSE OR -1/0 MESS UP THE ISGREATERTHAN15 LINE
                            'BECAUSE THEY ARE NOT NUMERIC
                            'SO, GET THE NUMERIC 1 OR 0
                            Dim tempColValue As String = colValue
                            ' Only the first line of a wrapped or multi-line value is tested, e.g.
                            ' "12", a line break and "Meeting" is read as 12.
                            If tempColValue.Contains(vbCrLf) Then
                                tempColValue = colValue.Substring(0, tempColValue.IndexOf(vbCrLf))
                            End If
                            ' Text that is not numeric counts as 1. It is therefore never shaded
                            ' in row 0 but is shaded in rows 4 and later, as is an empty cell.
                            Dim numberFromColValue As Integer = 1
                            If IsNumeric(tempColValue) Then
                                numberFromColValue = Integer.Parse(tempColValue)
                            End If

                            ' And binds tighter than Or, so this reads as (row 0 and value > 15)
                            ' or (row 4 or later and value < 15). E.g. 30 in the first row or 2 in
                            ' the fifth row gets a WhiteSmoke fill, while 15 itself is never
                            ' shaded.
                            If isGreaterThan15 = True And numberFromColValue > 15 And currentGridRowIndex = 0 Or isLessThan15 = True And numberFromColValue < 15 And currentGridRowIndex >= 4 Then
                                e.Graphics.FillRectangle(Brushes.WhiteSmoke, printRect)
                            End If
                            e.Graphics.DrawRectangle(Pens.Black, printRect)
                            If columnNumber = _columnTo Or rowNumber = _rowTo Then
                                printRect.Height -= 0
                            End If

                            ' Cell text is always left-aligned and drawn at the top edge of its
                            ' cell, whatever the column's alignment.
                            colAdjust = AdjustAlignment(colValue, printRect.Width, e.Graphics, HorizontalAlignment.Left, _gridFont)

                            e.Graphics.DrawString(colValue, _gridFont, Brushes.Black, CSng(XPosition + colAdjust), CSng(topMargin))
                            XPosition = XPosition + (_colWidths(columnNumber) * _xScale)
                        End If
                    Next
                    ' The next row starts directly below this one.
                    topMargin += _rowHeight
                End If
            Next rowNumber

            'AT THIS POINT STILL IN A SINGLE PAGE
            'ONE LAST CHECK FOR THE END OF THE WHOLE REPORT AND A FOOTER
            If _pageCount >= _pagesHigh * _pagesWide Then
                ' _pagesHigh grows only when a page breaks, so the last month, which runs to the
                ' final row, leaves _pageCount equal to the product. E.g. two slices and one tag
                ' row make four pages: slices 1 and 2 of each month.
                e.HasMorePages = False
                ' The caller's font is restored after the last page so the shrunk font is not
                ' measured again in the next run.
                If _compressToPage = True Then
                    _gridFont = _saveGridFont
                End If
            Else
                e.HasMorePages = True
            End If

            If _footerText.Length > 0 Then
                ' The footer sits 1.5 text lines above the line returned by
                ' GetBottomOfPrintablePage.
                topMargin = GetBottomOfPrintablePage(_defaultTextHeight, e.Graphics.DpiY)

                'MOVE UP ONE LINE
                topMargin -= _defaultTextHeight * 1.5

                Dim ctr As Integer = 0
                Dim prtText As String = ""
                ' The printable width is cut into three equal bands, each 2 pixels narrower, for
                ' the left, centre and right parts.
                Dim printWidth As Double = (_pageWidth / 3) - 2
                Dim horizAlign As HorizontalAlignment = HorizontalAlignment.Left
                ' The footer uses the grid font's family at its size capped at 8 points; assigning
                ' the Single size to an Integer rounds it.
                Dim smallerFont As Integer = _gridFont.Size
                If smallerFont > 8 Then smallerFont = 8
                Dim footerFont As New Font(_gridFont.FontFamily.Name, smallerFont, FontStyle.Regular)
                'GO THRU LEFT TO RIGHT AND DETERMINE THE POSITION LEFT,CENTER,RIGHT

                For ctr = 0 To _footerAry.GetUpperBound(0)
                    ' Empty parts are skipped and leave their band blank; GetFooterValue fills the
                    ' placeholders in the rest.
                    If _footerAry(ctr).Length > 0 Then
                        prtText = GetFooterValue(_footerAry(ctr), _pageCount)
                        ' Part 0 is left-aligned in the left band, part 1 centred in the middle
                        ' band, and every later part right-aligned in the right band, so a fourth
                        ' part is drawn over the third.
                        Select Case ctr
                            Case 0      'LEFT JUSTIFY
                                XPosition = leftMargin
                                printRect = New Rectangle(CInt(XPosition), CInt(topMargin), CInt(printWidth), CInt(_footerHeight + 30))
                                horizAlign = HorizontalAlignment.Left
                            Case 1      'CENTER JUSTIFY
                                XPosition = leftMargin + printWidth
                                printRect = New Rectangle(CInt(XPosition), CInt(topMargin), CInt(printWidth), CInt(_footerHeight + 30))
                                horizAlign = HorizontalAlignment.Center
                            Case Else   'RIGHT JUSTIFY
                                XPosition = leftMargin + (printWidth * 2)
                                printRect = New Rectangle(CInt(XPosition), CInt(topMargin), CInt(printWidth), CInt(_footerHeight + 30))
                                horizAlign = HorizontalAlignment.Right
                        End Select
                        regionToOutput = New Region(printRect)
                        e.Graphics.Clip = regionToOutput
                        regionToOutput.Dispose()
                        colAdjust = AdjustAlignment(prtText, printRect.Width, e.Graphics, horizAlign, footerFont)
                        e.Graphics.DrawString(prtText, footerFont, Brushes.Black, CSng(XPosition + colAdjust), CSng(topMargin))
                    End If
                Next
                footerFont.Dispose()
            End If
        Catch exp As Exception
            ' Any exception ends this page's drawing and is logged. If it happens before
            ' HasMorePages is set, the property keeps its default False and printing ends with
            ' this page.
            WriteErrorLog(_myName & "PrintPage Failed" & vbCrLf & exp.Message & vbCrLf & exp.ToString, "", True)
        Finally
            pageValsAry = Nothing
        End Try
    End Sub

    ''' <summary>
    ''' Returns, in printer pixels, the paper height less its bottom margin (taken as at least 75
    ''' hundredths of an inch), plus two text rows. In landscape the paper width and left margin are
    ''' used instead, without the 75 floor. E.g. 1100 − 100 = 1000 hundredths at 600 DPI is 6000,
    ''' plus twice the row height. After a logged exception it returns 0.
    ''' </summary>
    Private Function GetBottomOfPrintablePage(ByVal defaultRowHt As Double, ByVal scaleY As Double) As Double
        Dim bottomOfPage As Double = 0
        Try
            Dim pageSettings1 As PageSettings = Me.DefaultPageSettings
            Dim paperH As Double = pageSettings1.PaperSize.Height
            Dim paperBottomMargin As Double = pageSettings1.Margins.Bottom
            If paperBottomMargin < 75 Then paperBottomMargin = 75
            If pageSettings1.Landscape = True Then
                paperH = pageSettings1.PaperSize.Width
                paperBottomMargin = pageSettings1.Margins.Left
            End If
            bottomOfPage = paperH - paperBottomMargin
            bottomOfPage = (bottomOfPage / 100) * scaleY
            bottomOfPage += (defaultRowHt * 2)
            pageSettings1 = Nothing
        Catch exp As Exception
            WriteToLog(exp, False, "")
        End Try
        Return bottomOfPage
    End Function

    Private Function GetFooterValue(ByVal footerParam As String, ByVal pageCount As Integer) As String
        Dim retVal As String = footerParam
        Try
            ' "pageno" on page 3 becomes "Page 3".
            retVal = retVal.Replace("pageno", "Page " & pageCount.ToString)
            ' longdatetime is replaced before longdate, and shortdatetime before shortdate, so the
            ' shorter word cannot consume the front of the longer one.
            retVal = retVal.Replace("longdatetime", Date.Today.ToLongDateString & " " & Date.Now.ToLongTimeString)
            retVal = retVal.Replace("longdate", Date.Today.ToLongDateString)
            retVal = retVal.Replace("shortdatetime", Date.Today.ToShortDateString & " " & Date.Now.ToShortTimeString)
            retVal = retVal.Replace("shortdate", Date.Today.ToShortDateString)
        Catch exp As Exception
            retVal = ""
            WriteErrorLog(_myName & "GetFooterValue Failed" & vbCrLf & exp.Message & vbCrLf & exp.ToString, "", False)
        End Try
        Return retVal
    End Function

    ''' <summary>
    ''' Wraps PrintString to PrintWidth and returns singleRowHeight plus one more for every line
    ''' break added or found. The wrapped text goes back through the ByRef PrintString; text that
    ''' already fits comes back unchanged with the single height. After an exception the text is
    ''' left alone and the single height is returned.
    ''' </summary>
    Private Function AdjustRowHeight(ByRef PrintString As String, ByRef PrintWidth As Integer, ByVal GraphicObject As System.Drawing.Graphics, ByVal PrintFont As Font, ByVal singleRowHeight As Double) As Double
        Dim lp As Integer = 0
        Dim leftString As String = ""
        Dim rightString As String = ""
        Dim singleChar As String = ""
        Dim retVal As Double = singleRowHeight
        Dim formattedStrLen As Double = 0
        Dim finalRowHeight As Double = singleRowHeight
        Try
            Dim chrCtr As Integer = 0
            ' Each line break is reduced to a single vbLf character so it can be found as a
            ' single character.
            Dim tempPrintString As String = PrintString
            tempPrintString = tempPrintString.Replace(Environment.NewLine, vbLf)
            formattedStrLen = GraphicObject.MeasureString(tempPrintString, PrintFont).Width
            If formattedStrLen > PrintWidth Then
                ' Characters are gathered into rightString, the line being built, and finished
                ' lines are appended to leftString separated by NewLine.
                For chrCtr = 0 To tempPrintString.Length - 1
                    singleChar = tempPrintString.Substring(chrCtr, 1)
                    If singleChar = vbLf Then
                        If leftString.Length > 0 And Not leftString.EndsWith(Environment.NewLine) Then
                            leftString = leftString & Environment.NewLine
                        End If
                        ' An existing line break closes the current line as it stands and adds one
                        ' row.
                        leftString &= rightString & Environment.NewLine
                        retVal += singleRowHeight
                        rightString = ""
                    Else
                        rightString &= singleChar
                    End If
                    If rightString.Length > 0 Then
                        'THIS IS NOT START OF A NEW LINE
                        formattedStrLen = GraphicObject.MeasureString(rightString, PrintFont).Width
                        ' Once the gathered line is wider than the column it has to be broken.
                        If formattedStrLen > PrintWidth Then
                            'THIS STRING IS TOO BIG TO FIT WITHIN THE SIZE OF THIS GRIDVIEW CELL
                            'NOW, WHERE DO I BREAK
                            If rightString.Contains(" ") Then
                                'BREAK THIS STRING UP INTO WORDS
                                'ADD THE LAST WORD TO A NEW LINE
                                Dim lastSpaceLocA As Integer = rightString.LastIndexOf(" ")
                                ' Everything before the last space becomes a finished line and the
                                ' text after it starts the next, e.g. "the quick bro" overflowing
                                ' at "o" leaves "the quick" on one line and carries "bro".
                                Dim lastWord As String = rightString.Substring(0, lastSpaceLocA)
                                rightString = rightString.Substring(lastSpaceLocA).Trim
                                If leftString.Length > 0 And Not leftString.EndsWith(Environment.NewLine) Then
                                    leftString = leftString & Environment.NewLine & lastWord
                                Else
                                    If leftString.Length > 0 Then
                                        leftString = leftString & lastWord
                                    Else
                                        leftString = lastWord
                                    End If
                                End If
                                retVal += singleRowHeight
                            Else
                                ' With no space to break at, all gathered characters, including
                                ' the one that crossed the width, become one line.
                                If leftString.Length > 0 And Not leftString.EndsWith(Environment.NewLine) Then
                                    leftString = leftString & Environment.NewLine & rightString
                                Else
                                    If leftString.Length > 0 Then
                                        leftString = leftString & rightString
                                    Else
                                        leftString = rightString
                                    End If
                                End If
                                retVal += singleRowHeight
                                rightString = ""
                            End If
                        End If
                    End If
                Next
                ' Whatever is still gathered becomes the last line.
                If rightString.Length > 0 Then
                    leftString = leftString & Environment.NewLine & rightString
                End If
            Else
                'CELL VALUE IS NOT TOO BIG
                'DON'T CHANGE ROW SIZE
                leftString = PrintString
            End If
            'RETURN FORMATTED STRING TO BE PRINTED
            PrintString = leftString
            'RETURN THE MAX ROW HEIGHT
            finalRowHeight = retVal
        Catch exp As Exception
            finalRowHeight = singleRowHeight
            WriteErrorLog(_myName & "AdjustRowHeight Failed" & vbCrLf & exp.Message & vbCrLf & exp.ToString, "", False)
        End Try
        Return finalRowHeight
    End Function

    ''' <summary>
    ''' Returns the x offset that places PrintString inside PrintWidth: 0 for left alignment, the
    ''' free width for right, and half of it by integer division for centre. E.g. a width of 200 and
    ''' text 120 wide give 80 for right or 40 for centre. Text wider than the cell gives 0, and a
    ''' logged exception also gives 0.
    ''' </summary>
    Private Function AdjustAlignment(ByVal PrintString As String, ByVal PrintWidth As Integer, ByVal GraphicObject As System.Drawing.Graphics, ByVal HorizAlignment As HorizontalAlignment, ByVal PrintFont As Font) As Double
        Dim startX As Double = 0
        Try
            Select Case HorizAlignment
                Case HorizontalAlignment.Left
                Case Else
                    startX = GraphicObject.MeasureString(PrintString, PrintFont).Width
                    startX = PrintWidth - startX
                    If startX < 0 Then
                        startX = 0
                    End If
                    If HorizAlignment = HorizontalAlignment.Center Then
                        startX = CLng(startX) \ 2
                    End If
            End Select
        Catch exp As Exception
            startX = 0
            WriteErrorLog(_myName & "AdjustAlignment Failed" & vbCrLf & exp.Message & vbCrLf & exp.ToString, "", False)
        End Try
        Return startX
    End Function

    ''' <summary>
    ''' Maps the page count onto a column slice: the remainder after dividing by _pagesWide picks
    ''' the slice, and 0 means the last one. With two slices, pages 1, 3 and 5 print slice 1 and
    ''' pages 2, 4 and 6 print slice 2. It also resets _rowTo to the grid's last row.
    ''' </summary>
    Private Sub CalcPageCols()
        Dim pageW As Short = _pageCount Mod _pagesWide     'WHICH CALCULATION #
        Dim pageH As Short = Int(_pageCount / _pagesWide)     'WHICH PAGE DOWN CALC #
        Try
            If pageW = 0 Then
                pageW = _pagesWide
            Else
                pageH += 1
            End If
            _columnFrom = _columnRange(pageW, 0)
            _columnTo = _columnRange(pageW, 1)

            _rowTo = _dataGridView.Rows.Count - 1
        Catch exp As Exception
            WriteErrorLog(_myName & "CalcPageCols Failed" & vbCrLf & exp.Message & vbCrLf & exp.ToString, "", False)
        End Try
    End Sub

    ''' <summary>
    ''' Reads each visible column's screen width, heading and alignment into arrays indexed by
    ''' column. Hidden columns get width 0, which makes every later loop skip them. Returns the
    ''' highest column index.
    ''' </summary>
    Private Function GetColCount() As Integer
        'THIS IS THE IMPORTANT PAGE SETTING FOR DETERMINING THE ZOOM OF THE GRID COLUMNS TO PAGE WIDTH
        Dim colCount As Integer = _dataGridView.Columns.Count - 1
        ReDim _colHeadings(colCount)
        ReDim _colWidths(colCount)
        ReDim _horizAlign(colCount)

        Try
            Dim ctr As Integer = 0
            For ctr = 0 To colCount
                If _dataGridView.Columns(ctr).Visible = True Then
                    _colWidths(ctr) = _dataGridView.Columns(ctr).Width
                    If _colWidths(ctr) > 0 Then
                        _horizAlign(ctr) = _dataGridView.Columns(ctr).DefaultCellStyle.Alignment
                        ' The cell alignment is stored in the HorizontalAlignment array as its raw
                        ' value and then mapped: the three left positions to Left, the three right
                        ' positions to Right, and anything else to Center.
                        Select Case _horizAlign(ctr)
                            Case DataGridViewContentAlignment.TopLeft, DataGridViewContentAlignment.MiddleLeft, DataGridViewContentAlignment.BottomLeft
                                _horizAlign(ctr) = HorizontalAlignment.Left
                            Case DataGridViewContentAlignment.TopRight, DataGridViewContentAlignment.MiddleRight, DataGridViewContentAlignment.BottomRight
                                _horizAlign(ctr) = HorizontalAlignment.Right
                            Case Else
                                _horizAlign(ctr) = HorizontalAlignment.Center
                        End Select
                        _colHeadings(ctr) = _dataGridView.Columns(ctr).HeaderText
                    End If
                Else
                    _colWidths(ctr) = 0
                    _horizAlign(ctr) = _dataGridView.Columns(ctr).DefaultCellStyle.Alignment
                End If
            Next
        Catch exp As Exception
            WriteErrorLog(_myName & "GetColCount Failed" & vbCrLf & exp.Message & vbCrLf & exp.ToString, "", False)
        End Try
        Return colCount
    End Function

    ''' <summary>
    ''' Fills _rowHeights with each visible row's height plus 2, and 0 for hidden rows, then returns
    ''' the last row index. The loop stops one short of that index, so the last slot stays 0.
    ''' </summary>
    Private Function GetRowCount() As Integer
        'USED TO SCALE GRID TO PAGE HEIGHT
        Dim rowCount As Integer = _dataGridView.Rows.Count - 1
        ReDim _rowHeights(rowCount)
        Try
            Dim ctr As Integer = 0
            For ctr = 0 To rowCount - 1
                If _dataGridView.Rows(ctr).Visible = True Then
                    _rowHeights(ctr) = _dataGridView.Rows(ctr).Height + 2
                Else
                    _rowHeights(ctr) = 0
                End If
            Next
        Catch exp As Exception
            WriteErrorLog(_myName & "GetRowCount Failed" & vbCrLf & exp.Message & vbCrLf & exp.ToString, "", False)
        End Try
        Return rowCount
    End Function

    ''' <summary>
    ''' Resets every per-run value so each print or preview starts at page 1, slice 1 and the start
    ''' month, with a title on its first page; _gridFont is not touched here.
    ''' </summary>
    Private Sub ClearLocalVariables()
        ' On Error Resume Next lets every later assignment run even if one of them fails.
        On Error Resume Next
        _pageCount = 0
        _pagesHigh = 1
        _pagesWide = 1
        _rowHeight = 0
        _columnRange = Nothing
        _columnFrom = 0
        _columnTo = 0
        _rowFrom = 0
        _rowTo = 0
        _xScale = 0
        _yScale = 0
        _colCount = 0
        _colHeadings = Nothing
        _colWidths = Nothing
        _rowHeights = Nothing
        _titleHeight = 0
        _footerHeight = 0
        _horizAlign = Nothing
        _saveGridFont = Nothing
        _pageWidth = 0
        _pageHeight = 0
        _isPrintingNewPage = True
        _minHeight = 0
        _defaultTextHeight = 0
        _curMonth = 0
        _curYear = 0
    End Sub

    ''' <summary>
    ''' BeginPrint fires before the first PrintPage of each run, so the reset happens once per run.
    ''' </summary>
    Private Sub BeginDocPrint(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles MyBase.BeginPrint
        ClearLocalVariables()
    End Sub

End Class
