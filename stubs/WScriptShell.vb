' Stand-in for the Windows Script Host shell object (ProgId WScript.Shell), which CreateObject finds by its
' ProgId under Mono. It is a stand-in with the one member the program calls: CreateShortcut, which reads
' the target of an existing Internet shortcut (.url) or shell link (.lnk) file.
Imports System.IO
Imports System.Runtime.InteropServices

Namespace Global.WScript

    <ProgId("WScript.Shell")>
    Public Class Shell
        Public Function CreateShortcut(PathLink As String) As Shortcut
            Return New Shortcut(PathLink)
        End Function
    End Class

    Public Class Shortcut
        Public ReadOnly FullName As String
        Public TargetPath As String = ""

        ''' <summary>
        ''' A .url file gives the URL= line of its [InternetShortcut] section, a .lnk file the local base
        ''' path of its link info; a shortcut file that does not exist yet has an empty target.
        ''' </summary>
        Friend Sub New(fileName As String)
            FullName = fileName
            Dim ext As String = Path.GetExtension(fileName).ToLower
            If ext <> ".url" AndAlso ext <> ".lnk" Then Throw New ArgumentException("The shortcut pathname must end with .lnk or .url.")
            If Not File.Exists(fileName) Then Return
            If ext = ".url" Then
                TargetPath = If(File.ReadAllLines(fileName).FirstOrDefault(Function(line) line.StartsWith("URL=", StringComparison.OrdinalIgnoreCase)), "URL=").Substring(4).Trim
            Else
                Dim link As Byte() = File.ReadAllBytes(fileName)
                Dim flags As Integer = BitConverter.ToInt32(link, &H14)
                Dim pos As Integer = &H4C
                If (flags And 1) <> 0 Then pos += 2 + BitConverter.ToUInt16(link, pos) 'HasLinkTargetIDList
                If (flags And 2) <> 0 Then 'HasLinkInfo
                    Dim start As Integer = pos + BitConverter.ToInt32(link, pos + 16)
                    TargetPath = Text.Encoding.Default.GetString(link, start, Array.IndexOf(link, CByte(0), start) - start)
                End If
            End If
        End Sub
    End Class

End Namespace
