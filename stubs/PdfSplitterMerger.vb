' Stand-in for the outside PDF merge classes PdfSplitterMerger and ProjectPart that gPDFUtils.CombineFiles
' uses. It is a stand-in: it hands the merge on to PDFsharp (pages imported into a new document).
Imports System.IO
Imports PdfSharp.Pdf
Imports PdfSharp.Pdf.IO

''' <summary>
''' A PDF file to merge: its path and its page numbers (1-based).
''' </summary>
Friend Class ProjectPart
    Friend pathEx As String = ""
    Friend Pages As Integer() = {}

    Friend Sub Load(filePath As String)
        pathEx = filePath
        Using pdf As PdfDocument = PdfReader.Open(filePath, PdfDocumentOpenMode.Import)
            Pages = Enumerable.Range(1, pdf.PageCount).ToArray
        End Using
    End Sub
End Class

''' <summary>
''' Collects pages of PDF streams in order and writes them to the output stream on Finish.
''' </summary>
Friend Class PdfSplitterMerger
    Private ReadOnly _output As Stream
    Private ReadOnly _merged As New PdfDocument

    Friend Sub New(outputStream As Stream)
        _output = outputStream
    End Sub

    ''' <summary>
    ''' Adds the given pages (1-based) of a PDF stream, and closes the stream.
    ''' </summary>
    Friend Sub Add(pdfStream As Stream, pages As Integer())
        Using pdfStream
            Using pdf As PdfDocument = PdfReader.Open(pdfStream, PdfDocumentOpenMode.Import)
                For Each pageNumber As Integer In pages
                    _merged.AddPage(pdf.Pages(pageNumber - 1))
                Next
            End Using
        End Using
    End Sub

    ''' <summary>
    ''' Writes the merged document and closes the output stream.
    ''' </summary>
    Friend Sub Finish()
        _merged.Save(_output, True)
        _merged.Dispose()
    End Sub
End Class
