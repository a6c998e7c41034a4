' Stand-in for the outside report viewer DataReports.Viewer.PrintViewer. It is a stand-in: it draws the
' pages of a generated report one below the other, prints them through System.Drawing.Printing, and
' exports the report as PDF (PDFsharp), HTML and an image of the current page.
Imports System.Drawing.Imaging
Imports System.IO

Namespace Global.DataReports.Viewer

    Public Class PrintViewer
        Inherits ScrollableControl

        Private _document As ReportDocument = Nothing
        Private _zoom As String = "100%"
        Public Property pdfFilename As String = ""
        Public Property pdfTitle As String = ""
        Public Property imageFilename As String = ""
        Public Event PDFFileCreatedForEmail As EventHandler
        Public Event ImageCreatedFromDocument As EventHandler

        Public Sub New()
            DoubleBuffered = True
            AutoScroll = True
            BackColor = Color.DarkGray
        End Sub

        Public Property Document As ReportDocument
            Get
                Return _document
            End Get
            Set(value As ReportDocument)
                _document = value
                SetScrollSize()
            End Set
        End Property

        ''' <summary>
        ''' "N%" shows the pages at N percent; any other text fits the page to the width of the viewer.
        ''' </summary>
        Public Property ZoomPageWidth As String
            Get
                Return _zoom
            End Get
            Set(value As String)
                _zoom = value
                SetScrollSize()
            End Set
        End Property

        Private Function PixelsPerPoint() As Single
            Dim percent As Single = 0
            If _zoom.EndsWith("%") AndAlso Single.TryParse(_zoom.TrimEnd("%"c), percent) Then Return percent / 100 * 96 / 72
            Return (Width - 40) / _document.PageWidth
        End Function

        Private Sub SetScrollSize()
            If _document IsNot Nothing Then
                Dim scale As Single = PixelsPerPoint()
                AutoScrollMinSize = New Size(CInt(_document.PageWidth * scale) + 20, CInt(_document.Pages.Count * (_document.PageHeight * scale + 10)) + 10)
            End If
            Invalidate()
        End Sub

        Protected Overrides Sub OnResize(e As EventArgs)
            MyBase.OnResize(e)
            SetScrollSize()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If _document Is Nothing Then Return
            Dim scale As Single = PixelsPerPoint()
            For index As Integer = 0 To _document.Pages.Count - 1
                e.Graphics.ResetTransform()
                e.Graphics.TranslateTransform(AutoScrollPosition.X + 10, AutoScrollPosition.Y + 10 + index * (_document.PageHeight * scale + 10))
                e.Graphics.ScaleTransform(scale, scale)
                e.Graphics.FillRectangle(Brushes.White, 0, 0, _document.PageWidth, _document.PageHeight)
                _document.DrawPage(e.Graphics, index)
            Next
        End Sub

        Public Sub Print()
            Using dlg As New PrintDialog With {.Document = _document, .UseEXDialog = True}
                If dlg.ShowDialog = DialogResult.OK Then _document.Print()
            End Using
        End Sub

        Public Sub PrintBatch(showPrintDialog As Boolean)
            If showPrintDialog Then Print() Else _document.Print()
        End Sub

        ''' <summary>The stand-in always embeds the subset of the font that the pages use.</summary>
        Public Sub ExportDocumentAsPDF(embedFonts As Boolean)
            _document.SavePdf(pdfFilename, pdfTitle)
            RaiseEvent PDFFileCreatedForEmail(Me, EventArgs.Empty)
        End Sub

        Public Sub ExportDocumentAsHTML(docName As String, filePath As String, openFile As Boolean)
            _document.SaveHtml(filePath, docName)
            If openFile Then System.Diagnostics.Process.Start(filePath)
        End Sub

        ''' <summary>
        ''' Writes the page at the top of the view to imageFilename (144 dpi), in the format of its extension.
        ''' </summary>
        Public Sub CreateImageFromDocument()
            Dim fileName As String = imageFilename.Replace("\\", "\")
            Dim page As Integer = Math.Min(_document.Pages.Count - 1, CInt(Math.Floor(-AutoScrollPosition.Y / (_document.PageHeight * PixelsPerPoint() + 10))))
            Dim format As ImageFormat = ImageFormat.Png
            Select Case Path.GetExtension(fileName).ToLower
                Case ".bmp" : format = ImageFormat.Bmp
                Case ".gif" : format = ImageFormat.Gif
                Case ".jpg", ".jpeg" : format = ImageFormat.Jpeg
                Case ".tif", ".tiff" : format = ImageFormat.Tiff
            End Select
            Using bmp As New Bitmap(CInt(_document.PageWidth * 2), CInt(_document.PageHeight * 2))
                bmp.SetResolution(144, 144)
                Using g As Graphics = Graphics.FromImage(bmp)
                    g.Clear(Color.White)
                    g.ScaleTransform(2, 2)
                    _document.DrawPage(g, page)
                End Using
                Using stream As FileStream = File.Create(fileName)
                    bmp.Save(stream, format)
                End Using
            End Using
            RaiseEvent ImageCreatedFromDocument(Me, EventArgs.Empty)
        End Sub
    End Class

End Namespace
