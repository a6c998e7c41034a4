' Saves DataTables to XML files, loads a named table back from an XML file, and builds empty typed
' tables from pipe-delimited column definitions. WriteDataTableToXML waits on FileIsOpen before it
' writes. ReadDataSetFromXML replaces the caller's table reference with the one read from disk.
' TableCreateEmpty uses TranslateDataTypeToDotNetSystemType to turn SQL-style type words into .NET
' type names. Failures are logged through gLogs.WriteErrorLog and reported through the return
' value rather than thrown.
Imports System.IO
Imports System.Data.OleDb

Friend NotInheritable Class gDataXML

   ''' <summary>
   ''' Returns True only when the write finished and the file exists afterwards; an empty path
   ''' returns False without touching the disk.
   ''' </summary>
   Friend Shared Function WriteDataTableToXML(ByRef dtTable As DataTable, fileToSaveAsXML As String) As Boolean
      Dim retValue As Boolean = False
      Const errSource As String = "WriteDataTableToXML"
      Dim recsAffected As Integer = 0

      Try
         If fileToSaveAsXML.Length > 0 Then
            ' Spins with no pause until FileIsOpen reports the file readable, so a file that
            ' cannot be read blocks this call until a read succeeds.
            Do Until FileIsOpen(fileToSaveAsXML) = False : Loop

            dtTable.WriteXml(fileToSaveAsXML)
            retValue = File.Exists(fileToSaveAsXML)
         End If

      Catch ex As Exception
         retValue = False
         gLogs.WriteErrorLog(errSource & ":" & ControlChars.CrLf & "(FILE: " & fileToSaveAsXML & ")" & ControlChars.CrLf & ex.Message,
                                ex.ToString, True)
      End Try

      Return retValue
   End Function

   ''' <summary>
   ''' Treats a file as open when reading its whole text throws; a missing file counts as not open,
   ''' so a new export path passes straight through.
   ''' </summary>
   Private Shared Function FileIsOpen(filePath As String) As Boolean
      Dim retValue As Boolean = False

      Try
         If System.IO.File.Exists(filePath) Then
            Dim fileText As String = File.ReadAllText(filePath)
         End If

      Catch ex As Exception
         retValue = True
      End Try

      Return retValue
   End Function

   ''' <summary>
   ''' dtTable is ByRef because it is replaced, not filled: the caller receives the table object
   ''' read from the file. Returns False when the file is missing, the named table is absent, or the
   ''' table has no rows.
   ''' </summary>
   Friend Shared Function ReadDataSetFromXML(ByRef dtTable As DataTable,
                                               XMLFilename As String,
                                               tableName As String) As Boolean
      Dim retValue As Boolean = True
      Dim newDataSet As DataSet = New DataSet()
      Const errSource As String = "ReadDataSetFromXML"
      Dim recCount As Integer = 0

      Try
         If dtTable IsNot Nothing Then dtTable.Clear()

         ' A folder path ending in a backslash gets the table name as file name, e.g. "C:\Data\"
         ' with "Orders" becomes "C:\Data\Orders.xml".
         If XMLFilename.EndsWith("\") Then XMLFilename &= tableName & ".xml"
         If File.Exists(XMLFilename) Then
            newDataSet.ReadXml(XMLFilename)
            If newDataSet IsNot Nothing Then
               ' Tables(tableName) yields Nothing when the file holds no table of that name, which
               ' the check below turns into False.
               dtTable = newDataSet.Tables(tableName)
            End If
         End If

         If dtTable Is Nothing Then
            retValue = False
         ElseIf dtTable.Rows.Count = 0 Then
            retValue = False
         End If

      Catch ex As Exception
         retValue = False
         gLogs.WriteErrorLog(errSource & ":" & ControlChars.CrLf & "(FILE: " & XMLFilename & ")" & ControlChars.CrLf & ex.Message,
                                ex.ToString, True)
      Finally
         newDataSet = Nothing
      End Try

      Return retValue
   End Function

   Friend Shared Sub CloseDataSource()
      On Error Resume Next
   End Sub

   ''' <summary>
   ''' Both lists are split on "|" and paired by index. Empty names, as from a trailing "|", are
   ''' skipped. Fewer type entries than names raises an exception, which is logged and makes the
   ''' method return Nothing.
   ''' </summary>
   Friend Shared Function TableCreateEmpty(tableName As String,
                                             fldNames As String,
                                             fldTypes As String) As DataTable
      Dim retTable As DataTable = New DataTable()
      Dim thisColumn As DataColumn = Nothing
      Dim fldNameArray() As String = fldNames.Split("|"c)
      Dim fldTypeArray() As String = fldTypes.Split("|"c)
      Dim NetTypeName As String = ""
      Dim ColumnDefaultValue As Object
      Dim ndx As Integer = 0

      Try
         retTable.TableName = tableName
         For ndx = 0 To fldNameArray.GetUpperBound(0)
            If fldNameArray(ndx).Length > 0 Then
               NetTypeName = TranslateDataTypeToDotNetSystemType(fldTypeArray(ndx))
               thisColumn = New DataColumn(fldNameArray(ndx), Type.GetType(NetTypeName))

               ColumnDefaultValue = DBNull.Value
               ' These defaults let new rows hold 0 or "" instead of DBNull in numeric and text
               ' columns, while date and binary columns stay DBNull.
               Select Case fldTypeArray(ndx).ToUpper
                  Case "INT", "NUMERIC" : ColumnDefaultValue = 0
                  Case "VARCHAR" : ColumnDefaultValue = ""
                  Case Else : ColumnDefaultValue = DBNull.Value
               End Select

               thisColumn.DefaultValue = ColumnDefaultValue

               retTable.Columns.Add(thisColumn)
            End If
         Next

      Catch ex As Exception
         gLogs.WriteErrorLog("TableCreateEmpty:" & ControlChars.CrLf &
                                "(TBL: " & tableName & ")" & ControlChars.CrLf &
                                ex.Message, ex.ToString, True)
         retTable = Nothing
      Finally
         fldNameArray = Nothing
         fldTypeArray = Nothing
      End Try

      Return retTable
   End Function

   ''' <summary>
   ''' Maps type words case-insensitively, e.g. "varchar" to "System.String"; "IMAGE" and any
   ''' unknown word give a byte array type.
   ''' </summary>
   Private Shared Function TranslateDataTypeToDotNetSystemType(sqlFieldType As String) As String
      Dim retValue As String = ""

      Try
         Select Case sqlFieldType.ToUpper
            Case "INT" : retValue = "System.Int32"
            Case "NUMERIC" : retValue = "System.Double"
            Case "VARCHAR" : retValue = "System.String"
            Case "DATETIME", "DATE" : retValue = "System.DateTime"
            Case "IMAGE" : retValue = "System.Byte[]"
            Case Else : retValue = "System.Byte[]"
         End Select

      Catch ex As Exception
         retValue = sqlFieldType
         gLogs.WriteErrorLog("TranslateDataTypeToDotNetSystemType:" & ControlChars.CrLf &
                                "(FLD: " & sqlFieldType & ")" & ControlChars.CrLf &
                                ex.Message, ex.ToString, True)
      End Try

      Return retValue
   End Function

End Class
