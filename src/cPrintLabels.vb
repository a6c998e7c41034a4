Imports System.Drawing.Printing

''' <summary>
''' A PrintDocument that prints DataGridView rows as a grid of labels, by default 3 across and 10
''' down. Layout properties are read on the first page, so they must be set before printing.
''' </summary>
Friend Class cPrintLabels
    Inherits System.Drawing.Printing.PrintDocument

    Private _dataGridView As DataGridView = Nothing

    Private _gridFont As New Font("Arial", 10, FontStyle.Regular)

    Private _labelWidth As Double = 2.5
    Private _labelHeight As Double = 1
    Private _labelColumns As Integer = 3, _labelRows As Integer = 10
    Private _marginTop As Double = 0.5, _marginBtm As Double = 0.5
    Private _marginLeft As Double = 0.5, _marginRight As Double = 0.5
    Private _fontColor As Color = Color.Black

    Private _pageCount As Integer = 0
    Private _pagesHigh As Int16 = 1, _pagesWide As Int16 = 1
    Private _rowHeight As Double = 0, _colWidth As Double = 0, _rowFrom As Short = 0, _rowTo As Short = 0
    Private _xScale As Double = 0, _yScale As Double = 0
    Private _pageWidth As Double = 0, _pageHeight As Double = 0

    Private _myName As String = "cPrintLabels."

    Friend Property DataGridView As DataGridView
        Get
            Return _dataGridView
        End Get
        Set(ByVal Value As Windows.Forms.DataGridView)
            _dataGridView = Value
        End Set
    End Property
    Friend Property GridFont As Font
        Get
            Return _gridFont
        End Get
        Set
            _gridFont = Value
        End Set
    End Property
    Friend Property FontColor As Color
        Get
            Return _fontColor
        End Get
        Set
            _fontColor = Value
        End Set
    End Property
    Friend Property LabelWidth As Double
        Get
            Return _labelWidth
        End Get
        Set(ByVal Value As Double)
            _labelWidth = Value
        End Set
    End Property
    Friend Property LabelHeight As Double
        Get
            Return _labelHeight
        End Get
        Set(ByVal Value As Double)
            _labelHeight = Value
        End Set
    End Property
    Friend Property LabelColumns As Integer
        Get
            Return _labelColumns
        End Get
        Set(ByVal Value As Integer)
            _labelColumns = Value
        End Set
    End Property
    Friend Property LabelRows As Integer
        Get
            Return _labelRows
        End Get
        Set(ByVal Value As Integer)
            _labelRows = Value
        End Set
    End Property

    Friend Property MarginTopInches As Double
        Get
            Return _marginTop
        End Get
        Set(ByVal Value As Double)
            _marginTop = Value
        End Set
    End Property
    Friend Property MarginBtmInches As Double
        Get
            Return _marginBtm
        End Get
        Set(ByVal Value As Double)
            _marginBtm = Value
        End Set
    End Property
    Friend Property MarginLeftInches As Double
        Get
            Return _marginLeft
        End Get
        Set(ByVal Value As Double)
            _marginLeft = Value
        End Set
    End Property
    Friend Property MarginRightInches As Double
        Get
            Return _marginRight
        End Get
        Set(ByVal Value As Double)
            _marginRight = Value
        End Set
    End Property

    Friend Sub New(ByVal DataGridViewToPrint As DataGridView)
        _dataGridView = DataGridViewToPrint
    End Sub

    Friend Sub PrintPreview()
        Dim objTemp As dlgPrintPreview = New dlgPrintPreview
        Try
            With objTemp
                .Document = Me
                .WindowState = FormWindowState.Maximized
                .FormBorderStyle = FormBorderStyle.Fixed3D
                .OpenPage()
                .Dispose()
            End With
        Catch EX As Exception
            WriteToLog(EX, True, "")
        End Try
    End Sub
    Private Sub PrintDocPage(ByVal Sender As Object, ByVal e As PrintPageEventArgs) Handles Me.PrintPage
        Dim dblTopMargin As Single = 0.0, dblLeftMargin As Single = 0.0, dblNextXMargin As Single = 0.0, dblNextYMargin As Single = 0.0
        Dim dblNextCellText As Single = 0.0
        Dim PrintRect As Rectangle, textRgn As Region = Nothing
        Dim intRowIncr As Integer = 0, intColIncr As Integer = 0
        Dim drRow As DataGridViewRow
        Dim disposableBrush As Brush = New SolidBrush(_fontColor)

        Try
            e.Graphics.PageUnit = GraphicsUnit.Pixel

            If _pageCount = 0 Then
                ' During the first page, set a few things up including the number of pages needed
                Dim tempForm As Form = New Form()
                ' The screen DPI from a temporary form is used to get the printer-to-screen ratio.
                ' For example, 600 / 96 gives 6.25.
                Dim formGraphics As Graphics = tempForm.CreateGraphics()
                'Figure out if we need to convert the X/Y scale into a smaller value for the formulas below
                '	The designer doesn't usually need to convert to points. 
                If e.Graphics.DpiX <> formGraphics.DpiX Or e.Graphics.DpiY <> formGraphics.DpiY Then
                    'When the scale changes get wonky.
                    If DefaultPageSettings.Landscape = True Then
                        ' Flipping the printer dpi if we are landscape.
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
                _pagesWide = 1
                _pagesHigh = 1

                With DefaultPageSettings
                    ' First set the margins for the printer (converting in/out)
                    .Margins.Top = CInt(MarginTopInches * 100)
                    .Margins.Bottom = CInt(MarginBtmInches * 100)
                    .Margins.Left = CInt(MarginLeftInches * 100)
                    .Margins.Right = CInt(MarginRightInches * 100)
                    ' Next get the default size of the paper and compute the printable area
                    _pageHeight = .PaperSize.Height - (.Margins.Top + .Margins.Bottom)
                    _pageWidth = .PaperSize.Width - (.Margins.Left + .Margins.Right)
                    ' Next convert the paper size into the DPI we need
                    _pageHeight = _pageHeight / 100 * e.Graphics.DpiY
                    _pageWidth = _pageWidth / 100 * e.Graphics.DpiX
                End With

                ' If we are printing Landscape, flip the h/w to reflect the final orientation
                If DefaultPageSettings.Landscape = True Then
                    Dim dblTemp As Double = _pageHeight
                    _pageHeight = _pageWidth
                    _pageWidth = dblTemp
                End If

                '  cleanup items
                formGraphics.Dispose()
                tempForm.Dispose()

                ' Get the row and column height values
                _rowHeight = _pageHeight / LabelRows
                _colWidth = _pageWidth / LabelColumns

                ' Finally we need to figure out pages needed for the DAta grid and then compute columns needed for the detail rows (if needed)
                'Knock off what we can from the grid view
                Dim numberRows As Integer = _dataGridView.Rows.Count
                _pagesHigh = 1
                ' Works out ceil(rows / _labelRows) by subtracting. For example, 25 rows at 10 per
                ' page gives 15, 5, -5, which is 3 pages. An empty grid still gives 1 page.
                Do While numberRows > 0
                    numberRows -= _labelRows
                    If numberRows > 0 Then _pagesHigh += 1
                Loop
            End If

            ' The count is raised before CalcPageCols so that the first page is numbered 1.
            _pageCount += 1 ' Done here, increment the page counter

            CalcPageCols()

            ' Calculate the starting offsets for the page... based on orientation of the page.
            If DefaultPageSettings.Landscape = True Then
                dblLeftMargin = DefaultPageSettings.Margins.Left / 100 * e.Graphics.DpiX
                dblTopMargin = DefaultPageSettings.Margins.Bottom / 100 * e.Graphics.DpiY
            Else
                dblTopMargin = DefaultPageSettings.Margins.Top / 100 * e.Graphics.DpiY
                dblLeftMargin = DefaultPageSettings.Margins.Left / 100 * e.Graphics.DpiX
            End If
            dblNextXMargin = dblLeftMargin

            ' Print the control
            If _rowHeight <= 301 Then
                dblTopMargin -= dblTopMargin / 6
            End If
            ' Each grid row becomes one row of labels, and cell i feeds label column i. Every row
            ' needs at least _labelColumns cells.
            For intRowIncr = _rowFrom To _rowTo
                ' Set the new top margin for the next row.
                dblNextXMargin = dblLeftMargin
                drRow = _dataGridView.Rows(intRowIncr)
                ' Time to process the columns on the page.
                For intColIncr = 0 To _labelColumns - 1
                    ' Each label is shifted right by 15 px times its column index, on top of the
                    ' running position, so the gaps add up. With a left margin of 300 and a column
                    ' width of 1000, the labels start at 300, 1315 and 2345.
                    Dim tempWidth As Integer = intColIncr * 15
                    tempWidth = (tempWidth + dblNextXMargin)
                    dblNextYMargin = dblTopMargin
                    PrintRect = New Rectangle(tempWidth, dblNextYMargin, _colWidth, _rowHeight)
                    ' Control remains on the page.
                    textRgn = New Region(PrintRect)
                    e.Graphics.Clip = textRgn
                    textRgn.Dispose()
                    ' Figure out where the text starts to print to give us the ability to wrtie text with differenet alignments in the box
                    dblNextCellText = AdjustAlignment(Convert.ToString(drRow.Cells(intColIncr).Value), PrintRect.Width, e.Graphics, HorizontalAlignment.Left, _gridFont)
                    ' A cell whose Value is Nothing prints as an empty label.
                    e.Graphics.DrawString(Convert.ToString(drRow.Cells(intColIncr).Value), _gridFont, disposableBrush, (tempWidth) + dblNextCellText, dblNextYMargin)
                    ' Move on to the next grid x position
                    dblNextXMargin = tempWidth + _colWidth
                Next
                ' finally change the GridY value so we can have a new row if needed.
                dblTopMargin += _rowHeight
            Next
            ' Are we done??
            If _pageCount >= CShort(_pagesHigh * _pagesWide) Then
                e.HasMorePages = False
            Else
                e.HasMorePages = True
            End If
        Catch EX As Exception
            WriteErrorLog(_myName & "PrintPage:" & ControlChars.NewLine & EX.Message & ControlChars.NewLine & EX.ToString, True, False)
        End Try
        disposableBrush.Dispose()
    End Sub
    Private Function AdjustAlignment(ByVal PrintString As String, ByVal PrintWidth As Integer, _
            ByVal GraphicObject As Graphics, ByVal HorizAlignment As HorizontalAlignment, ByVal PrintFont As Font) As Double

        Dim dblControlSpace As Double = 0

        Try
            Select Case HorizAlignment
                'Make sure that centering is done correctly, depending on which object is being printed.
                Case HorizontalAlignment.Left
                    ' A left-aligned label gets a fixed inset of 0.25 in, or 0.15 in when there
                    ' are more than 3 columns. At 600 dpi that is 150 or 90 px.
                    Select Case _labelColumns
                        Case Is > 3
                            dblControlSpace = 0.15 * GraphicObject.DpiX
                        Case Else
                            dblControlSpace = 0.25 * GraphicObject.DpiX
                    End Select
                Case Else
                    'Measure the width of the string.
                    dblControlSpace = GraphicObject.MeasureString(PrintString, PrintFont).Width
                    'Determine the available width for the string.
                    dblControlSpace = PrintWidth - dblControlSpace

                    'Check for a negative available width.
                    If dblControlSpace < 0 Then
                        dblControlSpace = 0
                    End If

                    'Divide the available space in half for centering.
                    If HorizAlignment = HorizontalAlignment.Center Then
                        ' The width is rounded before the integer halving. For example, 101.6
                        ' becomes 102, which gives 51.
                        dblControlSpace = CLng(dblControlSpace) \ 2
                    End If
            End Select
        Catch EX As Exception
            WriteToLog(EX, True, "")
        End Try

        'Send the calculated horizontal offset back to the 
        '   PrintPage event.
        Return dblControlSpace

    End Function
    ''' <summary>
    ''' Works out which grid rows go on the current page. With _pagesWide at 1, page N prints rows
    ''' (N-1)*_labelRows onward, so pages must be requested in order because each page starts after
    ''' the previous _rowTo.
    ''' </summary>
    Private Sub CalcPageCols()
        ' Per the page number and it's location determine the rows that will be printed on the page.
        Dim shtPageCol As Int16 = _pageCount Mod _pagesWide
        Dim shtPageRow As Int16 = CShort(Int(_pageCount / _pagesWide))
        Try
            If shtPageCol = 0 Then
                shtPageCol = _pagesWide

            Else
                shtPageRow += 1
            End If
            If shtPageRow = 1 Then
                _rowFrom = 0
                _rowTo = _labelRows - 1
            Else
                _rowFrom = _rowTo + 1
                _rowTo = _rowFrom + _labelRows - 1
            End If
            ' The last page is clamped to the final grid row. For example, with 25 rows the third
            ' page runs from 20 to 24 instead of 29.
            If _rowTo > _dataGridView.Rows.Count - 1 Then
                _rowTo = _dataGridView.Rows.Count - 1
            End If
        Catch EX As Exception
            WriteToLog(EX, True, "")
        End Try
    End Sub
    Private Sub ClearLocalVariables()
        On Error Resume Next
        _pageCount = 0
        _pagesHigh = 1
        _pagesWide = 1
        _rowHeight = 0
        _colWidth = 0
        _rowFrom = 0
        _rowTo = 0
        _xScale = 0
        _yScale = 0
    End Sub
    ''' <summary>
    ''' PrintPage only sets up on the first page, so the counters must be reset at the start of
    ''' every print or preview run.
    ''' </summary>
    Private Sub BeginDocPrint(ByVal Sender As Object, ByVal e As System.Drawing.Printing.PrintEventArgs) Handles Me.BeginPrint
        ClearLocalVariables()
    End Sub
End Class
