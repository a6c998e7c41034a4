' Wraps System.IO.Compression.ZipFile to pack and unpack single files and whole folders. Each
' function shows the wait cursor and restores it in Finally. Each one logs any exception through
' gLogs instead of rethrowing it, and reports success by checking whether the expected file or
' folder exists afterwards. CompressFile stages the source in its own temporary subfolder, so the
' archive holds only that file. UncompressFile extracts through UncompressFolder into a fresh
' temporary folder and then copies one file out; both functions remove their temporary folder on
' exit.
Imports System.IO
Imports System.Windows.Forms

Friend NotInheritable Class gFileZip
    ''' <summary>
    ''' Compress File
    ''' </summary>
    ''' <param name="filePath"></param>
    ''' <param name="targetFilePath"></param>
    ''' <returns></returns>
    Friend Shared Function CompressFile(filePath As String, targetFilePath As String) As Boolean
        ' Starts True, so the early return for identical paths reports success without copying
        ' anything.
        Dim successful As Boolean = True
        Dim tempDir As String = gFiles.GetTempDirectory()
        Dim ID As String = mData.CreateUniqueID()
        Cursor.Current = Cursors.WaitCursor : Cursor.Show()
        Try
            ' Paths are compared case-insensitively, so C:\A.txt and c:\a.TXT count as the same
            ' file and nothing is written.
            If filePath.ToLower = targetFilePath.ToLower Then Return successful
            If File.Exists(targetFilePath) Then
                File.Delete(targetFilePath)
            End If
            ' The first ten characters of a new unique ID name a private staging subfolder, so the
            ' archive built from it contains only the copied file at its root.
            tempDir &= ID.Substring(0, 10) & "\"
            If Not Directory.Exists(tempDir) Then Directory.CreateDirectory(tempDir)
            If Directory.Exists(tempDir) Then
                Dim fname As String = Path.GetFileName(filePath)
                File.Copy(filePath, tempDir & fname)
            End If
            ' A source that already ends in .zip is copied straight to the target instead of being
            ' zipped again; the staging copy above is still made and then discarded.
            If filePath.ToLower.EndsWith(".zip") Then
                File.Copy(filePath, targetFilePath)
            Else
                IO.Compression.ZipFile.CreateFromDirectory(tempDir, targetFilePath)
            End If
            successful = File.Exists(targetFilePath)
        Catch ex As Exception
            successful = False
            gLogs.WriteToLog(ex, True, "CompressFile:" & vbNewLine & "FILE: " & filePath & vbNewLine & "TARGET: " & targetFilePath & vbNewLine & ex.Message & vbNewLine & ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
            Try
                ' The suffix check makes sure only the staging subfolder is deleted; if an
                ' exception came before the ID was appended, tempDir still names the shared
                ' temporary directory and is left alone.
                If tempDir.EndsWith(ID.Substring(0, 10) & "\") AndAlso Directory.Exists(tempDir) Then Directory.Delete(tempDir, True)
            Catch
            End Try
        End Try
        Return successful
    End Function


    ''' <summary>
    ''' Extract a single file from compressed file
    ''' </summary>
    ''' <param name="sourceZipFile"></param>
    ''' <param name="targetFilePath"></param>
    ''' <returns></returns>
    Friend Shared Function UncompressFile(sourceZipFile As String, targetFilePath As String) As Boolean
        ' Stays True when targetFilePath ends with a backslash, because that path skips all the
        ' work below.
        Dim successful As Boolean = True
        Dim tempDir As String = gFiles.CreateTempDirectoryFolder()
        Dim tgtDir As String = Path.GetDirectoryName(targetFilePath) & "\"
        Cursor.Current = Cursors.WaitCursor : Cursor.Show()
        Try
            If Not targetFilePath.EndsWith("\") Then
                If File.Exists(targetFilePath) Then File.Delete(targetFilePath)
                UncompressFolder(sourceZipFile, tempDir)
                If Directory.Exists(tempDir) Then
                    ' GetFiles lists only the top level, so files the archive keeps in subfolders
                    ' are never candidates, and only the first name returned is copied.
                    Dim files() As String = Directory.GetFiles(tempDir)
                    If files IsNot Nothing Then
                        If files.Length > 0 Then
                            File.Copy(files(0), targetFilePath)
                        End If
                        files = Nothing
                    End If
                End If
                ' If UncompressFolder failed it has already logged the error, and the missing
                ' target then makes this False.
                successful = File.Exists(targetFilePath)
            End If
        Catch ex As Exception
            successful = False
            gLogs.WriteToLog(ex, True, "UncompressFile:" & vbNewLine & "ZIPFILE: " & sourceZipFile & vbNewLine & "TARGET: " & targetFilePath & vbNewLine & ex.Message & vbNewLine & ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
            Try
                If Directory.Exists(tempDir) Then Directory.Delete(tempDir, True)
            Catch
            End Try
        End Try
        Return successful
    End Function

    ''' <summary>
    ''' zip up the contents of a directory
    ''' </summary>
    ''' <param name="sourceFolder"></param>
    ''' <param name="zipFileName"></param>
    ''' <returns></returns>
    Friend Shared Function CompressFolder(sourceFolder As String, zipFileName As String) As Boolean
        Dim successful As Boolean = True
        Cursor.Current = Cursors.WaitCursor : Cursor.Show()
        Try
            If Directory.Exists(sourceFolder) Then
                ' CreateFromDirectory throws if zipFileName already exists, and the Catch turns
                ' that into False.
                IO.Compression.ZipFile.CreateFromDirectory(sourceFolder, zipFileName)
            End If
            ' When sourceFolder does not exist nothing is created, so this is False unless a file
            ' of that name was already there.
            successful = File.Exists(zipFileName)
        Catch ex As Exception
            successful = False
            gLogs.WriteToLog(ex, True, "CompressFolder:" & vbNewLine & "FOLDER: " & sourceFolder & vbNewLine & "TARGET: " & zipFileName & vbNewLine & ex.Message & vbNewLine & ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return successful
    End Function

    Friend Shared Function UncompressFolder(sourceZipFile As String, targetFolder As String) As Boolean
        Dim successful As Boolean = False
        Cursor.Current = Cursors.WaitCursor : Cursor.Show()
        Try
            IO.Compression.ZipFile.ExtractToDirectory(sourceZipFile, targetFolder)
            ' Success is judged only by the folder existing afterwards, not by how many entries
            ' were extracted.
            successful = Directory.Exists(targetFolder)
        Catch ex As Exception
            successful = False
            gLogs.WriteToLog(ex, True, "Unzip Folder:" & vbNewLine & "FILE: " & sourceZipFile & vbNewLine & "TARGET: " & targetFolder & vbNewLine & ex.Message & vbNewLine & ex.ToString)
        Finally
            Cursor.Current = Cursors.Default
        End Try
        Return successful
    End Function

End Class
