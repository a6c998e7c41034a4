' Generates boilerplate registration code for table objects. It scans a folder tree for .vb files
' whose names start with "obj", reads marker lines out of them, and writes the assembled snippets
' to a temporary text file that is then opened. CreateFrameworkCode drives the whole run:
' ReadDirectoryAndSubFolders collects the folders, each file is scanned line by line for the
' markers held in the shared fields, and the collected names feed a series of text blocks.
' tableNameList and tableObjNameList are filled together, so the same index links a table name to
' the file that declared it.
Imports System.Data.OleDb
Imports System.Data.SQLite
Imports System.IO

Friend NotInheritable Class gDevTools

   ''' <summary>
   ''' Marker prefixes matched against the start of each trimmed source line; the text after the
   ''' prefix, with double quotes removed, is taken as the table or parent table name.
   ''' </summary>
   Private Shared _codeBldrTableText As String = "Private _tableNameEx As String ="
   Private Shared _codeBldrParentText As String = "Private _parentTableEx As String ="
   Private Shared _codeBldrChildTablesText As String = "Private _childTablesEx As String ="
   Private Shared _codeBldrParentKeyFld As String = "Private _parentKeyFldEx As String = "
   Private Shared _codeBldrRelatedTables As String = "'RELATED TABLES ="
   ''' <summary>
   ''' Only files whose name without extension begins with this prefix are scanned.
   ''' </summary>
   Private Shared _filePrefix As String = "obj"

   ''' <summary>
   ''' Passing a folder skips the folder dialog; the chosen folder is remembered in the DEVTOOLS
   ''' preferences so the next dialog starts there.
   ''' </summary>
   Friend Shared Sub CreateFrameworkCode(Optional folderToSearch As String = "")
      Dim prevFolder As String = gPrefs.UserPrefRead("DEVTOOLS", "LastFrameworkFolder", False)
      Dim folderList As ArrayList = New ArrayList
      Dim fileList As ArrayList = New ArrayList
      Dim tableNameList As ArrayList = New ArrayList
      Dim tableObjNameList As ArrayList = New ArrayList
      Dim parentTableList As ArrayList = New ArrayList
      Dim tableNames As String = ""
      Dim parentTables As String = ""
      Dim relatedTables As String = ""
      Dim fldStr As String = ""
      Dim ndx As Integer = 0

      Try
         If folderToSearch.Length = 0 Then folderToSearch = gDialogs.ShowOpenFolder("Please choose the Top Level folder", prevFolder)
         If folderToSearch.Length = 0 Then Exit Try
         CheckSeparator(folderToSearch)

         gPrefs.UserPrefSave("DEVTOOLS", "LastFrameworkFolder", folderToSearch, False)

         ' Folders are listed recursively first, so every matching file from the whole tree is
         ' known before any is read.
         If ReadDirectoryAndSubFolders(folderList, folderToSearch, True) Then
            For Each thisFolder As String In folderList
               gWait.ShowProgressBar("Searching " & thisFolder & " for .vb Files...")
               Dim arryFiles() As String = Directory.GetFiles(thisFolder, "*.vb")
               If arryFiles IsNot Nothing Then
                  If arryFiles.Length > 0 Then
                     For Each thisFile As String In arryFiles
                        Dim thisFileName As String = Path.GetFileNameWithoutExtension(thisFile)
                        If thisFileName.StartsWith(_filePrefix) Then fileList.Add(thisFile)
                     Next
                  End If
                  arryFiles = Nothing
               End If
            Next

            gWait.ShowProgressBar("")

            If fileList.Count > 0 Then
               For Each thisFile As String In fileList
                  Dim fileObjName As String = Path.GetFileNameWithoutExtension(thisFile)
                  Dim fileContents() As String = File.ReadAllLines(thisFile)
                  If fileContents IsNot Nothing Then
                     For Each thisLine As String In fileContents
                        thisLine = thisLine.Trim()
                        ' A file may add several table names, each paired with its file name, e.g.
                        ' a line Private _tableNameEx As String = "order_items" in
                        ' objOrderItems.vb records "order_items" with "objOrderItems".
                        If thisLine.StartsWith(_codeBldrTableText) Then
                           Dim thisTableName As String = thisLine.Replace(_codeBldrTableText, "").Trim()
                           thisTableName = thisTableName.Replace("""", "")
                           tableObjNameList.Add(fileObjName)
                           tableNameList.Add(thisTableName)
                        End If

                        ' Reaching the parent marker ends the scan of that file, so only table
                        ' markers above it are collected. Parent names are kept once each, in
                        ' first-seen order.
                        If thisLine.StartsWith(_codeBldrParentText) Then
                           Dim thisParentTable As String = thisLine.Replace(_codeBldrParentText, "").Trim()
                           thisParentTable = thisParentTable.Replace("""", "")
                           If Not parentTableList.Contains(thisParentTable) Then parentTableList.Add(thisParentTable)
                           Exit For
                        End If
                     Next

                     fileContents = Nothing
                  End If
               Next

               ' Builds the TABLES_CUSTOM declaration as one quoted, pipe-joined string; e.g.
               ' names A and B give Friend Shared TABLES_CUSTOM As String = "A|B".
               tableNames = ""
               fldStr = "Friend Shared TABLES_CUSTOM As String = """
               For ndx = 0 To tableNameList.Count - 1
                  Dim fldName As String = tableNameList(ndx).ToString
                  fldStr &= fldName & "|"

                  ' Once a line passes 130 characters it is closed with a string concatenation and
                  ' a line break, and the next line starts with an indented opening quote, which
                  ' keeps the generated literal readable.
                  If fldStr.Length > 130 Then
                     tableNames &= fldStr & """ & " & vbCrLf
                     fldStr = "        """
                  End If
               Next
               ' Leftover names are closed by dropping the trailing "|" and adding a quote. When
               ' nothing is left after a wrap, the text is cut back to the last "|" to remove the
               ' dangling concatenation, and then closed.
               If fldStr.Trim.Length > 1 Then
                  fldStr = fldStr.TrimEnd("|"c)
                  tableNames &= fldStr & """" & vbCrLf
                  fldStr = ""
               Else
                  tableNames = tableNames.Substring(0, tableNames.LastIndexOf("|"c))
                  tableNames &= """"
               End If

               ' parentTables holds the TABLES_CUSTOM text and relatedTables below holds the
               ' TABLES_PARENT text; both go into the header of the output.
               parentTables = tableNames
               tableNames = ""
               fldStr = "Friend Shared TABLES_PARENT As String = """
               For ndx = 0 To parentTableList.Count - 1
                  Dim fldName As String = parentTableList(ndx).ToString
                  ' Empty parent names, as from a marker with nothing after it, are left out of
                  ' TABLES_PARENT.
                  If fldName.Length > 0 Then
                     fldStr &= fldName & "|"

                     If fldStr.Length > 130 Then
                        tableNames &= fldStr & """ & " & vbCrLf
                        fldStr = "        """
                     End If
                  End If
               Next
               If fldStr.Trim.Length > 1 Then
                  fldStr = fldStr.TrimEnd("|"c)
                  tableNames &= fldStr & """" & vbCrLf
                  fldStr = ""
               Else
                  tableNames = tableNames.Substring(0, tableNames.LastIndexOf("|"c))
                  tableNames &= """"
               End If

               relatedTables = tableNames

               'now write the code to the temp directory
               If tableObjNameList.Count > 0 Then
                  Dim fldNames As String = "Add To gApp:" & vbCrLf & vbCrLf &
                                                             parentTables & vbCrLf & vbCrLf &
                                                             relatedTables & vbCrLf & vbCrLf &
                                                             " 'this creates the table and object references" & vbCrLf &
                                                            StrDup(50, "-") & vbCrLf

                  ' Generated identifiers drop underscores, so table "order_items" with file
                  ' objOrderItems yields _oorderitems As objOrderItems, and _tblorderitems holds
                  ' the original "order_items".
                  For ndx = 0 To tableNameList.Count - 1
                     Dim tableName As String = tableNameList(ndx).ToString
                     tableName = tableName.Replace("_", "")
                     Dim objName As String = tableObjNameList(ndx).ToString
                     fldNames &= "Private Shared _o" & tableName & " As " & objName & " = Nothing" & vbCrLf
                     fldNames &= "Friend Shared _tbl" & tableName & " As String = """ & tableNameList(ndx).ToString & """" & vbCrLf
                     fldNames &= vbCrLf
                  Next
                  fldNames &= vbCrLf
                  fldNames &= "'this will plug into IsObjectInitialized()" & vbCrLf &
                                                            StrDup(50, "-") & vbCrLf

                  ' Each later block repeats the same table order, emitting Case branches keyed on
                  ' the _tbl names for pasting into existing Select statements.
                  For ndx = 0 To tableNameList.Count - 1
                     Dim tableName As String = tableNameList(ndx).ToString
                     tableName = tableName.Replace("_", "")
                     Dim objName As String = tableObjNameList(ndx).ToString
                     fldNames &= "Case _tbl" & tableName & vbCrLf
                     fldNames &= "    If _o" & tableName & " Is Nothing Then" & vbCrLf
                     fldNames &= "        _o" & tableName & " = New " & objName & vbCrLf
                     fldNames &= "        WasInitialized = False" & vbCrLf
                     fldNames &= "    End If" & vbCrLf
                     fldNames &= "    retValue = _o" & tableName & ".IsInitialized()" & vbCrLf
                     fldNames &= vbCrLf
                  Next
                  fldNames &= vbCrLf
                  fldNames &= "'this will plug into ReferenceToTableObject" & vbCrLf &
                                                            StrDup(50, "-") & vbCrLf
                  For ndx = 0 To tableNameList.Count - 1
                     Dim tableName As String = tableNameList(ndx).ToString
                     tableName = tableName.Replace("_", "")
                     fldNames &= "Case _tbl" & tableName & vbCrLf
                     fldNames &= "    retValue = _o" & tableName & vbCrLf
                     fldNames &= vbCrLf
                  Next
                  fldNames &= vbCrLf
                  fldNames &= "'this will populate the CloseAppObject hashtable" & vbCrLf &
                                                            StrDup(50, "-") & vbCrLf

                  For ndx = 0 To tableNameList.Count - 1
                     Dim tableName As String = tableNameList(ndx).ToString
                     tableName = tableName.Replace("_", "")
                     Dim objName As String = tableObjNameList(ndx).ToString
                     fldNames &= "Case _tbl" & tableName & vbCrLf
                     fldNames &= "    If _o" & tableName & " IsNot Nothing Then" & vbCrLf
                     fldNames &= "        _o" & tableName & ".CloseObject()" & vbCrLf
                     fldNames &= "        _o" & tableName & " = Nothing" & vbCrLf
                     fldNames &= "    End If" & vbCrLf
                     fldNames &= vbCrLf
                  Next

                  ' The security lines are emitted as VB comments so they can be pasted in and
                  ' enabled by hand.
                  fldNames &= "'this populates fMain.SetSecurity - no Security code" & vbCrLf &
                                                            StrDup(50, "-") & vbCrLf
                  For ndx = 0 To tableNameList.Count - 1
                     Dim tableName As String = tableNameList(ndx).ToString
                     tableName = tableName.Replace("_", "")
                     fldNames &= "'btn" & tableName & ".Enabled = _isLoggedIn" & vbCrLf
                  Next
                  fldNames &= vbCrLf

                  fldNames &= "'this populates fMain.SetSecurity - ELSE Statement" & vbCrLf &
                                                            StrDup(50, "-") & vbCrLf
                  For ndx = 0 To tableNameList.Count - 1
                     Dim tableName As String = tableNameList(ndx).ToString
                     tableName = tableName.Replace("_", "")
                     fldNames &= "'enableIt = gBase.UserAccessByTable(False, False, True, gApp._tbl" & tableName & ")" & vbCrLf
                     fldNames &= "'btn" & tableName & ".Enabled = enableIt" & vbCrLf
                     fldNames &= vbCrLf
                  Next

                  If fldNames.Length > 0 Then
                     ' The text is written to a new temporary .txt file, which is opened with
                     ' gFiles.LaunchFile only after it is confirmed on disk.
                     Dim tempFile As String = gFiles.CreateTempDirTempFile(".txt", "Framework Code", "")
                     File.WriteAllText(tempFile, fldNames)
                     If File.Exists(tempFile) Then gFiles.LaunchFile(tempFile, 0, False)
                  End If
               End If

            End If
         End If

      Catch ex As Exception
         ' Any failure is logged and ends the run without producing output.
         gLogs.WriteToLog(ex, True, "")
      Finally
         folderList.Clear()
         folderList = Nothing
         fileList.Clear()
         fileList = Nothing
         tableObjNameList.Clear()
         tableObjNameList = Nothing
         tableNameList.Clear()
         tableNameList = Nothing
         parentTableList.Clear()
         parentTableList = Nothing
      End Try
   End Sub

   ''' <summary>
   ''' Strings are passed by value, so only the returned path carries the added backslash, e.g.
   ''' "C:\Src" becomes "C:\Src\".
   ''' </summary>
   Private Shared Function CheckSeparator(dirPath As String) As String
      On Error Resume Next

      If Not dirPath.EndsWith("\") Then dirPath &= "\"
      Return dirPath
   End Function

   ''' <summary>
   ''' Adds startDirectory to dirList and, when asked, every subfolder beneath it depth-first, each
   ''' with a trailing backslash. Folders whose name starts with "!" are skipped along with
   ''' everything inside them.
   ''' </summary>
   Private Shared Function ReadDirectoryAndSubFolders(ByRef dirList As ArrayList,
                                                        startDirectory As String,
                                                        searchSubFolders As Boolean) As Boolean
      Dim retValue As Boolean = True
      Dim dirToCheck As String = ""
      Const errSource As String = "ReadDirectoryAndSubFolders"
      Dim ndx As Integer = 0
      Dim folderNdx As Integer = 0

      Try
         'first check for a trailing slash
         dirToCheck = CheckSeparator(startDirectory)

         If Directory.Exists(dirToCheck) Then
            ' The Contains checks stop a folder from being listed twice.
            If Not dirList.Contains(dirToCheck) Then dirList.Add(dirToCheck)
            If searchSubFolders Then
               Dim listOfSubFolders() As String = Directory.GetDirectories(dirToCheck)
               Dim UB As Integer = listOfSubFolders.GetUpperBound(0)

               For folderNdx = 0 To UB
                  dirToCheck = listOfSubFolders(folderNdx)
                  ' The trailing backslash is trimmed first so the text after the last backslash
                  ' is the folder's own name for the "!" test.
                  dirToCheck = dirToCheck.TrimEnd("\"c)

                  Dim tempDir As String = dirToCheck.Substring(dirToCheck.LastIndexOf("\") + 1)
                  If Not tempDir.StartsWith("!") Then
                     dirToCheck &= "\"
                     If Not dirList.Contains(dirToCheck) Then
                        dirList.Add(dirToCheck)

                        ' A failure inside a nested call is caught and logged there, so the outer
                        ' loop goes on with the remaining folders.
                        ReadDirectoryAndSubFolders(dirList, dirToCheck, searchSubFolders)
                     End If
                  End If
               Next
            End If
         End If

      Catch ex As Exception
         retValue = False
         gLogs.WriteErrorLog(errSource & " Failed" & ControlChars.CrLf &
                                 ex.Message, ex.ToString, True)
      Finally

      End Try

      Return retValue
   End Function

End Class
