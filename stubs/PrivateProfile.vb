' Stand-in for the Windows kernel32 INI functions GetPrivateProfileString and WritePrivateProfileString,
' which Mono can't load: a managed replacement that reads and writes the same .ini file for gPrefs.
Partial Friend NotInheritable Class gPrefs

    ''' <summary>
    ''' Puts the value of the key in the section (or the default) into lpReturnedString and returns its length.
    ''' </summary>
    Friend Shared Function GetPrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String,
                   ByVal lpDefault As String, ByRef lpReturnedString As String,
                   ByVal nSize As Integer, ByVal lpFileName As String) As Integer
        Dim value As String = lpDefault
        Dim lines As List(Of String) = ReadIniLines(lpFileName)
        Dim idx As Integer = FindIniKey(lines, lpApplicationName, lpKeyName)
        If idx >= 0 Then value = lines(idx).Substring(lines(idx).IndexOf(EQDELIM) + 1).Trim
        If value.Length > nSize - 1 Then value = value.Substring(0, nSize - 1)
        lpReturnedString = value
        Return value.Length
    End Function

    ''' <summary>
    ''' Sets the key in the section of the file, adding the section, the key or the file where they are missing.
    ''' </summary>
    Friend Shared Function WritePrivateProfileString(ByVal lpApplicationName As String, ByVal lpKeyName As String,
                   ByVal lpString As String, ByVal lpFileName As String) As Integer
        Dim lines As List(Of String) = ReadIniLines(lpFileName)
        Dim newLine As String = lpKeyName & EQDELIM & lpString
        Dim idx As Integer = FindIniKey(lines, lpApplicationName, lpKeyName)
        If idx >= 0 Then
            lines(idx) = newLine
        Else
            Dim sectionIdx As Integer = lines.FindIndex(Function(l) l.Trim.Equals("[" & lpApplicationName & "]", StringComparison.OrdinalIgnoreCase))
            If sectionIdx < 0 Then
                lines.Add("[" & lpApplicationName & "]")
                lines.Add(newLine)
            Else
                Dim endIdx As Integer = sectionIdx + 1
                Do While endIdx < lines.Count AndAlso Not lines(endIdx).TrimStart.StartsWith("[")
                    endIdx += 1
                Loop
                lines.Insert(endIdx, newLine)
            End If
        End If
        IO.File.WriteAllLines(lpFileName, lines, System.Text.Encoding.Default)
        Return 1
    End Function

    Private Shared Function ReadIniLines(ByVal fileName As String) As List(Of String)
        If Not IO.File.Exists(fileName) Then Return New List(Of String)
        Return New List(Of String)(IO.File.ReadAllLines(fileName, System.Text.Encoding.Default))
    End Function

    ''' <summary>
    ''' Index of the line of the key in the section (names compared without case), or -1.
    ''' </summary>
    Private Shared Function FindIniKey(ByVal lines As List(Of String), ByVal section As String, ByVal keyName As String) As Integer
        Dim inSection As Boolean = False
        For i As Integer = 0 To lines.Count - 1
            Dim line As String = lines(i).Trim
            If line.StartsWith("[") Then
                inSection = line.Equals("[" & section & "]", StringComparison.OrdinalIgnoreCase)
            ElseIf inSection AndAlso line.Contains(EQDELIM) AndAlso
                    line.Substring(0, line.IndexOf(EQDELIM)).Trim.Equals(keyName, StringComparison.OrdinalIgnoreCase) Then
                Return i
            End If
        Next
        Return -1
    End Function
End Class
