' Stand-in for the outside report engine, namespace DataReports (report, page settings, layout file and
' generated document). It is a stand-in, not a renderer: Generate lays out the rows of the DataSource as a
' plain table with the info texts and images the program hands the report; the document is drawn with
' System.Drawing (view, print, image), written as PDF through PDFsharp and as HTML.
' Layout file: <Report FontName PaperKind Orientation Margin*><Field DataField/>...<Script Script/></Report>
Imports System.Drawing.Imaging
Imports System.Drawing.Printing
Imports System.IO
Imports System.Net
Imports System.Xml
Imports System.Xml.Linq
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf

Namespace Global.DataReports

    Public Enum PageOrientation
        Portrait
        Landscape
    End Enum

    Public Enum ScriptLanguage
        VBScript
    End Enum

    ''' <summary>
    ''' Page margins in inches.
    ''' </summary>
    Public Class ReportMargins
        Public Property Top As Single = 0.5
        Public Property Bottom As Single = 0.5
        Public Property Left As Single = 0.5
        Public Property Right As Single = 0.5
    End Class

    Public Class ReportPageSettings
        Public Property PaperKind As PaperKind = PaperKind.Letter
        Public Property Orientation As PageOrientation = PageOrientation.Portrait
        Public Property DefaultPaperSize As Boolean = True
        Public ReadOnly Property Margins As New ReportMargins
    End Class

    ''' <summary>
    ''' A report: its layout (fields, font, page, script), its data and the texts and images of one run.
    ''' </summary>
    Public Class dbATReport
        Inherits System.ComponentModel.Component

        Private _dataSource As Object = Nothing
        Friend Event DataSourceChanged()

        'the layout; no fields means every column of the data that is not binary.
        Friend ReadOnly Property Fields As New List(Of String)
        Friend Property FontName As String = "Arial"
        Public ReadOnly Property PageSetting As New ReportPageSettings
        Public Property DefaultPaperSource As Boolean = True
        Public Property DefaultPaperSize As Boolean = True
        Public Property ScriptLanguage As ScriptLanguage = ScriptLanguage.VBScript
        Public Property Script As String = ""

        'the values of a run.
        Public Property ReportNumber As String = ""
        Public Property Image1FilePath As String = ""
        Public Property Image2FilePath As String = ""
        Public Property Image3FilePath As String = ""
        Public Property Image4FilePath As String = ""
        Public Property ImageSignaturePath As String = ""
        Public Property ImageFile1 As Byte() = Nothing
        Public Property ImageFile2 As Byte() = Nothing
        Public Property ImageFile3 As Byte() = Nothing
        Public Property ImageFile4 As Byte() = Nothing
        Public Property ImageSignature As Byte() = Nothing
        Public Property InfoText1 As String = ""
        Public Property InfoText2 As String = ""
        Public Property InfoText3 As String = ""
        Public Property InfoText4 As String = ""
        Public Property InfoText5 As String = ""
        Public Property InfoText6 As String = ""
        Public Property InfoText7 As String = ""
        Public Property InfoText8 As String = ""
        Public Property InfoText9 As String = ""
        Public Property InfoText10 As String = ""
        Public Property InfoComments As String = ""
        Public Property QueryPromptText As String = ""
        Public Property QueryResultsText As String = ""
        Public Property UseTodayDate As Boolean = False
        ''' <summary>
        ''' Decimal ARGB text; "-1" is the program's default, black.
        ''' </summary>
        Public Property TextColor As String = "-1"
        Public Property CustomFieldNames As String = ""
        Public Property Document As ReportDocument = Nothing

        ''' <summary>
        ''' A DataTable or a DataView.
        ''' </summary>
        Public Property DataSource As Object
            Get
                Return _dataSource
            End Get
            Set(value As Object)
                _dataSource = value
                RaiseEvent DataSourceChanged()
            End Set
        End Property

        Public Property PaperKind As PaperKind
            Get
                Return PageSetting.PaperKind
            End Get
            Set(value As PaperKind)
                PageSetting.PaperKind = value
            End Set
        End Property

        Public Property Orientation As PageOrientation
            Get
                Return PageSetting.Orientation
            End Get
            Set(value As PageOrientation)
                PageSetting.Orientation = value
            End Set
        End Property

        Friend Function DataView() As DataView
            If TypeOf _dataSource Is DataTable Then Return CType(_dataSource, DataTable).DefaultView
            Return CType(_dataSource, DataView)
        End Function

        Public Sub LoadLayout(fileName As String)
            Using stream As FileStream = File.OpenRead(fileName)
                LoadLayout(stream)
            End Using
        End Sub

        Public Sub LoadLayout(stream As Stream)
            Dim root As XElement = XDocument.Load(stream).Root
            FontName = If(root.@FontName, "Arial")
            With PageSetting
                .PaperKind = CType([Enum].Parse(GetType(PaperKind), If(root.@PaperKind, "Letter")), PaperKind)
                .Orientation = CType([Enum].Parse(GetType(PageOrientation), If(root.@Orientation, "Portrait")), PageOrientation)
                .Margins.Top = XmlConvert.ToSingle(If(root.@MarginTop, "0.5"))
                .Margins.Bottom = XmlConvert.ToSingle(If(root.@MarginBottom, "0.5"))
                .Margins.Left = XmlConvert.ToSingle(If(root.@MarginLeft, "0.5"))
                .Margins.Right = XmlConvert.ToSingle(If(root.@MarginRight, "0.5"))
            End With
            Fields.Clear()
            Fields.AddRange(From fld In root.<Field> Select fld.@DataField)
            Script = If(root.<Script>.@Script, "")
        End Sub

        Public Sub SaveLayout(fileName As String)
            Using stream As FileStream = File.Create(fileName)
                SaveLayout(stream)
            End Using
        End Sub

        Public Sub SaveLayout(stream As Stream)
            With PageSetting
                Dim layout As XElement = <Report FontName=<%= FontName %> PaperKind=<%= .PaperKind.ToString %> Orientation=<%= .Orientation.ToString %>
                                             MarginTop=<%= .Margins.Top %> MarginBottom=<%= .Margins.Bottom %>
                                             MarginLeft=<%= .Margins.Left %> MarginRight=<%= .Margins.Right %>>
                                             <%= From fld In Fields Select <Field DataField=<%= fld %>/> %>
                                             <Script ScriptLanguage=<%= ScriptLanguage.ToString %> Script=<%= Script %>/>
                                         </Report>
                layout.Save(stream)
            End With
        End Sub

        Public Sub Generate()
            Document = New ReportDocument(Me)
        End Sub
    End Class

    ''' <summary>
    ''' One drawn thing of a page, in points: a text, an image, or else a horizontal line.
    ''' </summary>
    Friend Class ReportItem
        Friend Text As String = Nothing
        Friend Image As Image = Nothing
        Friend X, Y, Width, Height, Size As Single
        Friend Bold As Boolean = False
    End Class

    ''' <summary>
    ''' A generated report: its table text and its pages of drawn items (points, 1/72 inch).
    ''' </summary>
    Public Class ReportDocument
        Inherits PrintDocument

        Private Const LINE_HEIGHT As Single = 12
        Friend ReadOnly Title As String
        Friend ReadOnly HeaderLines As New List(Of String)
        Friend ReadOnly Columns As New List(Of String)
        Friend ReadOnly Rows As New List(Of String())
        Friend ReadOnly Images As New List(Of Image)
        Friend ReadOnly Signature As Image = Nothing
        Friend ReadOnly Comments As String
        Friend ReadOnly FontName As String
        Friend ReadOnly TextColor As Color
        Friend ReadOnly PageWidth As Single = 612
        Friend ReadOnly PageHeight As Single = 792
        Friend ReadOnly Pages As New List(Of List(Of ReportItem))
        Private ReadOnly _font As Font
        Private ReadOnly _boldFont As Font
        Private Shared ReadOnly _measure As Graphics = Graphics.FromImage(New Bitmap(1, 1))
        Private _printIndex As Integer = 0

        Friend Sub New(report As dbATReport)
            Dim view As DataView = report.DataView
            Title = view.Table.TableName.Replace("_", " ")
            DocumentName = Title
            FontName = report.FontName
            _font = New Font(FontName, 9, FontStyle.Regular, GraphicsUnit.World)
            _boldFont = New Font(FontName, 9, FontStyle.Bold, GraphicsUnit.World)
            Dim argb As Integer = -1
            Integer.TryParse(report.TextColor, argb)
            TextColor = If(argb = -1, Color.Black, Color.FromArgb(255, Color.FromArgb(argb)))

            For Each bytes As Byte() In {report.ImageFile1, report.ImageFile2, report.ImageFile3, report.ImageFile4}
                If bytes IsNot Nothing Then Images.Add(Image.FromStream(New MemoryStream(bytes)))
            Next
            If report.ImageSignature IsNot Nothing Then Signature = Image.FromStream(New MemoryStream(report.ImageSignature))
            For Each txt As String In {report.InfoText1, report.InfoText2, report.InfoText3, report.InfoText4, report.InfoText5,
                                       report.InfoText6, report.InfoText7, report.InfoText8, report.InfoText9, report.InfoText10,
                                       report.QueryPromptText, report.QueryResultsText}
                If Not String.IsNullOrEmpty(txt) Then HeaderLines.AddRange(txt.Replace(vbCr, "").Split(CChar(vbLf)))
            Next
            Comments = If(report.InfoComments, "").Replace(vbCr, "")

            If report.Fields.Count > 0 Then
                Columns.AddRange(report.Fields)
            Else
                Columns.AddRange(From col As DataColumn In view.Table.Columns Where col.DataType IsNot GetType(Byte()) Select col.ColumnName)
            End If
            For Each rowView As DataRowView In view
                Rows.Add((From col In Columns Select CellText(rowView(col))).ToArray)
            Next

            Select Case report.PageSetting.PaperKind
                Case PaperKind.A4 : PageWidth = 595 : PageHeight = 842
                Case PaperKind.Legal : PageHeight = 1008
            End Select
            If report.PageSetting.Orientation = PageOrientation.Landscape Then
                Dim swap As Single = PageWidth
                PageWidth = PageHeight
                PageHeight = swap
            End If
            LayOutPages(report)
        End Sub

        Private Shared Function CellText(value As Object) As String
            If TypeOf value Is Byte() Then Return ""
            If TypeOf value Is Date AndAlso CDate(value).TimeOfDay = TimeSpan.Zero Then Return CDate(value).ToShortDateString
            Return value.ToString
        End Function

        ''' <summary>
        ''' Page one starts with the images, the title and the info lines; every page has the column
        ''' heads and a footer with the report number, today's date (UseTodayDate) and "Page n of m".
        ''' </summary>
        Private Sub LayOutPages(report As dbATReport)
            Dim m As ReportMargins = report.PageSetting.Margins
            Dim left As Single = m.Left * 72
            Dim top As Single = m.Top * 72
            Dim width As Single = PageWidth - left - m.Right * 72
            Dim footerY As Single = PageHeight - m.Bottom * 72 - LINE_HEIGHT
            Dim bottom As Single = footerY - LINE_HEIGHT
            Dim page As New List(Of ReportItem)
            Pages.Add(page)
            Dim y As Single = top
            Dim x As Single = left

            For Each img As Image In Images
                page.Add(New ReportItem With {.Image = img, .X = x, .Y = y, .Width = img.Width * 54.0F / img.Height, .Height = 54})
                x += img.Width * 54.0F / img.Height + 8
            Next
            If Images.Count > 0 Then y += 62
            AddText(page, Title, left, y, 14, True)
            y += 22
            For Each line As String In HeaderLines
                AddText(page, line, left, y, 9, False)
                y += LINE_HEIGHT
            Next
            y += 6

            'column widths follow the longest text of each column (at most 40 characters).
            Dim weights As Single() = Columns.Select(Function(col, i) CSng(Math.Min(40, Math.Max(col.Length, Rows.Select(Function(r) r(i).Length).DefaultIfEmpty(0).Max())) + 2)).ToArray
            Dim colX As New List(Of Single)
            Dim colW As Single() = weights.Select(Function(w) w * width / weights.Sum).ToArray
            For i As Integer = 0 To colW.Length - 1
                colX.Add(left + colW.Take(i).Sum)
            Next
            Dim addHeads As Action = Sub()
                                         For i As Integer = 0 To Columns.Count - 1
                                             AddText(page, Fit(Columns(i), colW(i), _boldFont), colX(i), y, 9, True)
                                         Next
                                         y += LINE_HEIGHT + 1
                                         page.Add(New ReportItem With {.X = left, .Y = y, .Width = width})
                                         y += 3
                                     End Sub
            'starts a new page when the height does not fit; True when it did.
            Dim ensureRoom As Func(Of Single, Boolean) = Function(height As Single)
                                                             If y + height <= bottom Then Return False
                                                             page = New List(Of ReportItem)
                                                             Pages.Add(page)
                                                             y = top
                                                             Return True
                                                         End Function
            addHeads()
            For Each row As String() In Rows
                If ensureRoom(LINE_HEIGHT) Then addHeads()
                For i As Integer = 0 To row.Length - 1
                    AddText(page, Fit(row(i), colW(i), _font), colX(i), y, 9, False)
                Next
                y += LINE_HEIGHT
            Next

            y += 8
            For Each line As String In Comments.Split(CChar(vbLf))
                ensureRoom(LINE_HEIGHT)
                AddText(page, line, left, y, 9, False)
                y += LINE_HEIGHT
            Next
            If Signature IsNot Nothing Then
                ensureRoom(40)
                page.Add(New ReportItem With {.Image = Signature, .X = left, .Y = y, .Width = Signature.Width * 36.0F / Signature.Height, .Height = 36})
            End If

            For n As Integer = 0 To Pages.Count - 1
                Dim pageText As String = "Page " & (n + 1).ToString & " of " & Pages.Count.ToString
                AddText(Pages(n), report.ReportNumber, left, footerY, 9, False)
                If report.UseTodayDate Then AddText(Pages(n), Today.ToShortDateString, left + width / 2 - 25, footerY, 9, False)
                AddText(Pages(n), pageText, left + width - _measure.MeasureString(pageText, _font).Width, footerY, 9, False)
            Next
        End Sub

        Private Shared Sub AddText(page As List(Of ReportItem), text As String, x As Single, y As Single, size As Single, bold As Boolean)
            If Not String.IsNullOrEmpty(text) Then page.Add(New ReportItem With {.Text = text, .X = x, .Y = y, .Size = size, .Bold = bold})
        End Sub

        ''' <summary>
        ''' Cuts the text to the width of its column.
        ''' </summary>
        Private Shared Function Fit(text As String, width As Single, fnt As Font) As String
            Do While text.Length > 0 AndAlso _measure.MeasureString(text, fnt).Width > width - 3
                text = text.Substring(0, text.Length - 1)
            Loop
            Return text
        End Function

        ''' <summary>
        ''' Draws a page in points (world units): the caller sets the page unit or scale.
        ''' </summary>
        Friend Sub DrawPage(g As Graphics, pageIndex As Integer)
            Using brush As New SolidBrush(TextColor)
                For Each item As ReportItem In Pages(pageIndex)
                    If item.Text IsNot Nothing Then
                        Using fnt As New Font(FontName, item.Size, If(item.Bold, FontStyle.Bold, FontStyle.Regular), GraphicsUnit.World)
                            g.DrawString(item.Text, fnt, brush, item.X, item.Y)
                        End Using
                    ElseIf item.Image IsNot Nothing Then
                        g.DrawImage(item.Image, item.X, item.Y, item.Width, item.Height)
                    Else
                        g.DrawLine(Pens.Gray, item.X, item.Y, item.X + item.Width, item.Y)
                    End If
                Next
            End Using
        End Sub

        Protected Overrides Sub OnBeginPrint(e As PrintEventArgs)
            MyBase.OnBeginPrint(e)
            _printIndex = 0
            DefaultPageSettings.Landscape = PageWidth > PageHeight
        End Sub

        Protected Overrides Sub OnPrintPage(e As PrintPageEventArgs)
            MyBase.OnPrintPage(e)
            e.Graphics.PageUnit = GraphicsUnit.Point
            DrawPage(e.Graphics, _printIndex)
            _printIndex += 1
            e.HasMorePages = _printIndex < Pages.Count
        End Sub

        Private Shared Function PngBytes(img As Image) As Byte()
            Using stream As New MemoryStream
                img.Save(stream, ImageFormat.Png)
                Return stream.ToArray
            End Using
        End Function

        Friend Sub SavePdf(fileName As String, pdfTitle As String)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New DejaVuFontResolver
            Dim options As New XPdfFontOptions(PdfFontEmbedding.TryComputeSubset)
            Dim brush As New XSolidBrush(XColor.FromArgb(TextColor.ToArgb))
            Using pdf As New PdfDocument
                pdf.Info.Title = pdfTitle
                For Each items As List(Of ReportItem) In Pages
                    Dim page As PdfPage = pdf.AddPage()
                    page.Width = XUnit.FromPoint(PageWidth)
                    page.Height = XUnit.FromPoint(PageHeight)
                    Using xg As XGraphics = XGraphics.FromPdfPage(page)
                        For Each item As ReportItem In items
                            If item.Text IsNot Nothing Then
                                xg.DrawString(item.Text, New XFont(FontName, item.Size, If(item.Bold, XFontStyleEx.Bold, XFontStyleEx.Regular), options), brush, item.X, item.Y, XStringFormats.TopLeft)
                            ElseIf item.Image IsNot Nothing Then
                                Using xi As XImage = XImage.FromStream(New MemoryStream(PngBytes(item.Image)))
                                    xg.DrawImage(xi, item.X, item.Y, item.Width, item.Height)
                                End Using
                            Else
                                xg.DrawLine(XPens.Gray, item.X, item.Y, item.X + item.Width, item.Y)
                            End If
                        Next
                    End Using
                Next
                pdf.Save(fileName)
            End Using
        End Sub

        Friend Sub SaveHtml(fileName As String, docName As String)
            Dim html As New Text.StringBuilder
            html.AppendLine("<html><head><meta charset=""utf-8""><title>" & WebUtility.HtmlEncode(docName) & "</title></head>")
            html.AppendLine("<body style=""font-family:'" & FontName & "';color:" & ColorTranslator.ToHtml(TextColor) & """>")
            For Each img As Image In Images
                html.AppendLine("<img height=""72"" src=""data:image/png;base64," & Convert.ToBase64String(PngBytes(img)) & """>")
            Next
            html.AppendLine("<h2>" & WebUtility.HtmlEncode(Title) & "</h2>")
            For Each line As String In HeaderLines
                html.AppendLine(WebUtility.HtmlEncode(line) & "<br>")
            Next
            html.AppendLine("<table border=""1"" cellspacing=""0"" cellpadding=""3""><tr>" & String.Concat(Columns.Select(Function(col) "<th>" & WebUtility.HtmlEncode(col) & "</th>")) & "</tr>")
            For Each row As String() In Rows
                html.AppendLine("<tr>" & String.Concat(row.Select(Function(cell) "<td>" & WebUtility.HtmlEncode(cell) & "</td>")) & "</tr>")
            Next
            html.AppendLine("</table><p>" & WebUtility.HtmlEncode(Comments).Replace(vbLf, "<br>") & "</p>")
            If Signature IsNot Nothing Then html.AppendLine("<img height=""48"" src=""data:image/png;base64," & Convert.ToBase64String(PngBytes(Signature)) & """>")
            html.AppendLine("</body></html>")
            File.WriteAllText(fileName, html.ToString)
        End Sub
    End Class

    ''' <summary>
    ''' PDFsharp's core build finds no fonts by itself on Linux: every family is served by DejaVu Sans.
    ''' </summary>
    Friend Class DejaVuFontResolver
        Implements IFontResolver

        Public Function ResolveTypeface(familyName As String, isBold As Boolean, isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
            Return New FontResolverInfo(If(isBold, "DejaVuSans-Bold", "DejaVuSans"))
        End Function

        Public Function GetFont(faceName As String) As Byte() Implements IFontResolver.GetFont
            Return File.ReadAllBytes("/usr/share/fonts/truetype/dejavu/" & faceName & ".ttf")
        End Function
    End Class

End Namespace
