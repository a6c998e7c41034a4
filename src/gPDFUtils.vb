Imports System.IO

Friend NotInheritable Class gPDFUtils

    ''' <summary>
    ''' Merges the PDFs in fileList, in list order, into outputFile. Returns True when outputFile
    ''' exists afterwards.
    ''' </summary>
    Friend Shared Function CombineFiles(fileList As ArrayList, outputFile As String) As Boolean
        Dim ReturnValue As Boolean = False
        Try
            ' Merge files back together
            If File.Exists(outputFile) Then File.Delete(outputFile)
            Dim outStream As Stream = New FileStream(outputFile, FileMode.Create, FileAccess.Write)
            Dim splitterMerger As PdfSplitterMerger = New PdfSplitterMerger(outStream)
            For Each filePath As String In fileList
                ' Entries not ending in ".pdf" (any case) are skipped without notice.
                If filePath.ToLower.EndsWith(".pdf") Then
                    Dim pdfPart As ProjectPart = New ProjectPart()
                    pdfPart.Load(filePath)
                    splitterMerger.Add(File.OpenRead(pdfPart.pathEx), pdfPart.Pages)
                End If
            Next
            splitterMerger.Finish()

            ReturnValue = File.Exists(outputFile)
        Catch exp As Exception
            ReturnValue = False
            gLogs.WriteErrorLog("CombineFiles: " & vbCrLf & exp.Message, exp.ToString, True)
        End Try

        Return ReturnValue
    End Function


End Class
