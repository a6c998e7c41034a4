' Stand-in for Microsoft Word's automation server (ProgId Word.Application), which CreateObject finds by
' its ProgId under Mono. It is a stand-in, not Word: a document is its paragraphs of plain text (a table
' row is a paragraph whose cells end with Chr(7)), read from .docx/.docm and saved as .docx, or as PDF
' (PDFsharp) where the program prints a document.
Imports System.IO
Imports System.IO.Compression
Imports System.Runtime.InteropServices
Imports System.Xml.Linq
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf
Imports <xmlns:w="http://schemas.openxmlformats.org/wordprocessingml/2006/main">

Namespace Global.Word

    <ProgId("Word.Application")>
    Public Class Application
        ''' <summary>12 and above makes the program choose .docx, the format this stand-in writes.</summary>
        Public ReadOnly Version As String = "16.0"
        Public ScreenUpdating, Visible As Boolean
        Public WindowState, Top, DisplayAlerts As Integer
        Public ReadOnly Documents As New Documents

        Public ReadOnly Property Application As Application
            Get
                Return Me
            End Get
        End Property

        ''' <summary>
        ''' Quit has an empty body in this stub, so nothing is closed, whereas Word's Quit ends the
        ''' Word application.
        ''' </summary>
        Public Sub Quit()
        End Sub
    End Class

    Public Class Documents
        Public Function Open(FileName As String, Optional ConfirmConversions As Object = Nothing, Optional [ReadOnly] As Object = Nothing,
                             Optional AddToRecentFiles As Object = Nothing, Optional PasswordDocument As Object = Nothing,
                             Optional PasswordTemplate As Object = Nothing, Optional Revert As Object = Nothing,
                             Optional WritePasswordDocument As Object = Nothing, Optional WritePasswordTemplate As Object = Nothing,
                             Optional Format As Object = Nothing, Optional XMLTransform As Object = Nothing) As Document
            ' Every argument after FileName is ignored, so ReadOnly, the passwords and Format
            ' change nothing here, while Word honours them when it opens a file.
            Return New Document(FileName)
        End Function
    End Class

    Public Class Document
        Private ReadOnly _paragraphs As New List(Of String)
        Private ReadOnly _fileName As String
        Public ReadOnly Tables As New Tables

        ''' <summary>Reads the body of a .docx/.docm file; any other file throws.</summary>
        Friend Sub New(fileName As String)
            _fileName = fileName
            Using zip As ZipArchive = ZipFile.OpenRead(fileName)
                For Each block As XElement In XDocument.Load(zip.GetEntry("word/document.xml").Open()).Root.<w:body>.Elements
                    If block.Name = GetXmlNamespace(w) + "p" Then
                        _paragraphs.Add(ParagraphText(block))
                    ElseIf block.Name = GetXmlNamespace(w) + "tbl" Then
                        Dim first As Integer = _paragraphs.Count
                        For Each row As XElement In block.<w:tr>
                            _paragraphs.Add(String.Concat(row.<w:tc>.Select(Function(tc) String.Join(" ", tc.<w:p>.Select(AddressOf ParagraphText)) & Chr(7))))
                        Next
                        Tables.List.Add(New Table(_paragraphs, first, _paragraphs.Count - 1))
                    End If
                Next
            End Using
        End Sub

        ''' <summary>The text of the runs: tabs as Tab, line breaks as Chr(11), as Word gives them.</summary>
        Private Shared Function ParagraphText(p As XElement) As String
            Return String.Concat(p...<w:r>.Elements.Select(Function(e) If(e.Name.LocalName = "t", e.Value, If(e.Name.LocalName = "tab", vbTab, If(e.Name.LocalName = "br" OrElse e.Name.LocalName = "cr", Chr(11), "")))))
        End Function

        ''' <summary>The whole text, each paragraph ended by Chr(13).</summary>
        Public ReadOnly Property Content As Range
            Get
                ' Each call builds a new Range that holds a copy of the text, so assigning its
                ' Text leaves the document unchanged, whereas in Word setting Content.Text
                ' replaces the document's content.
                Return New Range With {.Text = String.Concat(_paragraphs.Select(Function(p) p & vbCr))}
            End Get
        End Property

        Public Sub Close(Optional SaveChanges As Object = False, Optional OriginalFormat As Object = Nothing, Optional RouteDocument As Object = Nothing)
            If CBool(SaveChanges) Then SaveAs2(_fileName)
        End Sub

        ''' <summary>FileFormat 12 or 16 writes .docx, 17 writes PDF; other formats are not supported.</summary>
        Public Sub SaveAs2(FileName As String, Optional FileFormat As Integer = 16, Optional LockComments As Object = Nothing,
                           Optional Password As Object = Nothing, Optional AddToRecentFiles As Object = Nothing,
                           Optional WritePassword As Object = Nothing, Optional ReadOnlyRecommended As Object = Nothing,
                           Optional EmbedTrueTypeFonts As Object = Nothing, Optional SaveNativePictureFormat As Object = Nothing,
                           Optional SaveFormsData As Object = Nothing, Optional SaveAsAOCELetter As Object = Nothing,
                           Optional CompatibilityMode As Object = Nothing)
            ' Only the paragraph text is written, without formatting, pictures or real tables, and
            ' any format other than 12, 16 or 17 throws, while Word writes many more formats.
            Select Case FileFormat
                Case 12, 16
                    If File.Exists(FileName) Then File.Delete(FileName)
                    Using zip As ZipArchive = ZipFile.Open(FileName, ZipArchiveMode.Create)
                        WritePart(zip, "[Content_Types].xml",
                            <Types xmlns="http://schemas.openxmlformats.org/package/2006/content-types">
                                <Default Extension="rels" ContentType="application/vnd.openxmlformats-package.relationships+xml"/>
                                <Default Extension="xml" ContentType="application/xml"/>
                                <Override PartName="/word/document.xml" ContentType="application/vnd.openxmlformats-officedocument.wordprocessingml.document.main+xml"/>
                            </Types>)
                        WritePart(zip, "_rels/.rels",
                            <Relationships xmlns="http://schemas.openxmlformats.org/package/2006/relationships">
                                <Relationship Id="rId1" Type="http://schemas.openxmlformats.org/officeDocument/2006/relationships/officeDocument" Target="word/document.xml"/>
                            </Relationships>)
                        WritePart(zip, "word/document.xml",
                            <w:document><w:body><%= From p In _paragraphs Select <w:p><w:r><w:t xml:space="preserve"><%= p.Replace(Chr(7), vbTab) %></w:t></w:r></w:p> %></w:body></w:document>)
                    End Using
                Case 17
                    SavePdf(FileName)
                Case Else
                    Throw New NotSupportedException("Word stand-in: FileFormat " & FileFormat & " is not written.")
            End Select
        End Sub

        Private Shared Sub WritePart(zip As ZipArchive, partName As String, xml As XElement)
            Using stream As Stream = zip.CreateEntry(partName).Open()
                xml.Save(stream, SaveOptions.DisableFormatting)
            End Using
        End Sub

        ''' <summary>The text on A4 pages, 60 lines of up to 90 characters a page.</summary>
        Private Sub SavePdf(fileName As String)
            If GlobalFontSettings.FontResolver Is Nothing Then GlobalFontSettings.FontResolver = New DataReports.DejaVuFontResolver
            Dim lines As New List(Of String)
            For Each para As String In _paragraphs
                For Each rest As String In para.Replace(Chr(7), "  ").Replace(vbTab, "    ").Split(Chr(11))
                    Do
                        Dim cut As Integer = If(rest.Length <= 90, rest.Length, rest.LastIndexOf(" "c, 90))
                        If cut <= 0 AndAlso rest.Length > 0 Then cut = Math.Min(90, rest.Length)
                        lines.Add(rest.Substring(0, cut))
                        rest = rest.Substring(cut).TrimStart
                    Loop While rest.Length > 0
                Next
            Next
            Dim font As New XFont("DejaVu Sans", 10)
            Using pdf As New PdfDocument
                For first As Integer = 0 To Math.Max(lines.Count - 1, 0) Step 60
                    Using xg As XGraphics = XGraphics.FromPdfPage(pdf.AddPage())
                        For n As Integer = first To Math.Min(first + 59, lines.Count - 1)
                            xg.DrawString(lines(n), font, XBrushes.Black, 56, 56 + (n - first) * 12, XStringFormats.TopLeft)
                        Next
                    End Using
                Next
                pdf.Save(fileName)
            End Using
        End Sub
    End Class

    Public Class Range
        Public Text As String
    End Class

    Public Class Tables
        Friend ReadOnly List As New List(Of Table)

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Table
            Get
                Return List(index - 1)
            End Get
        End Property
    End Class

    Public Class Table
        Private ReadOnly _paragraphs As List(Of String)
        Private ReadOnly _first, _last As Integer

        Friend Sub New(paragraphs As List(Of String), first As Integer, last As Integer)
            _paragraphs = paragraphs
            _first = first
            _last = last
        End Sub

        ''' <summary>Each row becomes a plain paragraph, its cells joined by the separator.</summary>
        Public Sub ConvertToText(Optional Separator As Object = vbTab, Optional NestedTables As Object = True)
            For n As Integer = _first To _last
                ' Separator is inserted as literal text and NestedTables is ignored, whereas Word
                ' also takes a WdTableFieldSeparator number here, which this stub would insert as
                ' digits; Word's ConvertToText also returns a Range.
                _paragraphs(n) = _paragraphs(n).TrimEnd(Chr(7)).Replace(Chr(7), CStr(Separator))
            Next
        End Sub
    End Class

End Namespace
