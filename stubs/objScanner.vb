' Stand-in for the outside scanner device component objScanner that gImages drives (TWAIN source). It is a
' stand-in: its one device scans a blank white A4 page (100 dpi) into a PNG file in the temp folder.
Imports System.Drawing.Imaging
Imports System.IO

Friend Class objScanner
    ''' <summary>Raised with the path of the image file of each scanned page.</summary>
    Friend Event ImageScanned(ByVal fileName As String)

    ''' <summary>The device shows no dialogs, so it needs no owner window.</summary>
    Friend Sub Init(ByVal hwnd As IntPtr)
    End Sub

    ''' <summary>The stand-in has one device, so there is no other source to choose.</summary>
    Friend Sub SelectScanner()
    End Sub

    Friend Sub StartScanner()
        Dim fileName As String = Path.Combine(Path.GetTempPath(), "Scan_" & Date.Now.ToString("yyyyMMdd_HHmmss_fff") & ".png")
        Using page As New Bitmap(827, 1169)
            page.SetResolution(100, 100)
            Using g As Graphics = Graphics.FromImage(page)
                g.Clear(Color.White)
            End Using
            page.Save(fileName, ImageFormat.Png)
        End Using
        RaiseEvent ImageScanned(fileName)
    End Sub
End Class
