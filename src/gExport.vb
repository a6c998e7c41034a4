' Exports a DataTable to Access, Excel, XML, BDF or comma-separated files, choosing the target
' from an export type string. DataExportFromTable drives the process. It asks for a type through
' ShowExportOptions when none is given, narrows the table to a row filter, asks for a path and
' drops system columns. It then hands off to the writer for that type, and ExportDataAsCSVFile
' covers every type not otherwise matched. The number of exported rows comes back as the result,
' with -1 for a caught failure.
Imports System.Data.OleDb
Imports System.IO
Imports System.Runtime.InteropServices

Friend NotInheritable Class gExport

   Private Shared _myName As String = "gExport."
   ''' <summary>
   ''' Pipe-delimited list of export type names offered in the selection list.
   ''' </summary>
   Friend Shared _exportTypes As String = ExportTypesAll


   ''' <summary>
   ''' Returns a wildcard file pattern for the type, e.g. "*.xml" for the XML type. The type is
   ''' lower-cased before matching, unmatched types give "*.csv", and a failure gives "*.*".
   ''' </summary>
   Friend Shared Function FileExtensionByExportType(exportType As String) As String
      Dim retValue As String = "*.*"

      Try
         Select Case exportType.ToLower
            Case FileTypeAccess : retValue = ".mdb"
            Case FileTypeExcel : retValue = gMSExcel.GetExcelExtensionByVersion()
            Case FileTypeXML : retValue = ".xml"
            Case FileTypeBDF : retValue = ".bdf"
            Case Else : retValue = ".csv"
         End Select

         retValue = "*" & retValue

      Catch ex As Exception
         retValue = "*.*"
         WriteToLog(ex, True, "")
      End Try

      Return retValue
   End Function

   ''' <summary>
   ''' exportType is ByRef and receives the user's choice; when it arrives empty, the last saved
   ''' choice is preselected. Returns True only for a non-empty choice, which is also saved as the
   ''' new last type.
   ''' </summary>
   Friend Shared Function ShowExportOptions(ByRef exportType As String,
                                              ByRef useFilter As Boolean,
                                              filterExists As Boolean) As Boolean
      Dim retValue As Boolean = False
      Dim Types() As String = _exportTypes.Split("|"c)
      Dim exportTypeSelected As String = exportType
      Dim useFilterSwitchSetting As Boolean = useFilter

      Try
         If exportTypeSelected.Length = 0 Then exportTypeSelected = gPrefs.UserPrefRead("Exports", "LastExportType", False)

         'ask the user which file type to export to
         exportType = gDialogs.ShowListBox(Types, exportTypeSelected, "Export Data As...", True, False, False, False)
         retValue = exportType.Length > 0
         If retValue Then gPrefs.UserPrefSave("Exports", "LastExportType", exportType, False)

      Catch ex As Exception
         retValue = False
         WriteToLog(ex, True, "")
      Finally
         Types = Nothing
      End Try

      Return retValue
   End Function

   ''' <summary>
   ''' Returns the number of rows written, 0 when the user cancels the type or path prompt, and -1
   ''' when an exception is caught. thisTbl is ByRef and may be replaced by a filtered copy or have
   ''' columns removed, so the caller's table can differ after the call.
   ''' </summary>
   Friend Shared Function DataExportFromTable(ByRef thisTbl As DataTable,
                                                filterText As String,
                                                tableName As String,
                                                fieldNames As String,
                                                fieldTypes As String,
                                                fieldLens As String,
                                                Optional exportType As String = "",
                                                Optional exportPath As String = "",
                                                Optional excludeSysFields As Boolean = False,
                                                Optional hideExportOptions As Boolean = False,
                                                Optional showMessages As Boolean = True,
                                                Optional formatColumns As Boolean = False,
                                                Optional replaceSpreadsheetData As Boolean = False,
                                                Optional overrideReplaceOption As String = "") As Integer
      Dim retValue As Integer = 0
      Dim useFilter As Boolean = filterText.Length > 0
      Dim ext As String = ""

      Try
         If exportType.Length = 0 Then
            ' Cancelling the type list leaves exportType empty and ends the export with 0.
            If Not ShowExportOptions(exportType, useFilter, useFilter) Then Exit Try
         End If

         If exportType.Length > 0 Then
            Select Case exportType
               Case FileTypeAccess : ext = ".mdb"
               Case FileTypeExcel : ext = gMSExcel.GetExcelExtensionByVersion()
               Case FileTypeXML : ext = ".xml"
               Case FileTypeBDF : ext = ".bdf"
               Case Else : ext = ".csv"
            End Select

            If useFilter Then
               'active filter exists AND user wants to export current filter so 
               'instance a dataview using passed dataset
               Dim dv As DataView = thisTbl.DefaultView
               ' Setting RowFilter on DefaultView filters the view of the caller's table. ToTable
               ' then copies just the visible rows, and that copy replaces thisTbl for the rest of
               ' the export.
               dv.RowFilter = filterText

               'get a new datatable from the filtered dataview
               Dim dt As DataTable = dv.ToTable
               thisTbl = dt.Copy 'will be exported below
               dt = Nothing
            End If

            'second, ask sub to create file spec if one doesn't exist
            If exportPath.Length = 0 Then
               Dim checkForExcelXlsx As Boolean = exportType = "Excel Spreadsheet"
               exportPath = gDialogs.ShowSaveDialog("Export Data To..", ext, "", "", checkForExcelXlsx, ext)
            End If

            'remove system fields if neccessary
            If excludeSysFields Then
               ' Each name in SystemFields is removed only when present; without a filter this
               ' changes the caller's own table, not a copy.
               Dim arraySysColumns() As String = SystemFields.Split("|"c)
               For Each sysColumn As String In arraySysColumns
                  If thisTbl.Columns.Contains(sysColumn) Then thisTbl.Columns.Remove(sysColumn)
               Next
               arraySysColumns = Nothing
            End If

            'call to export to the correct file type
            If exportPath.Length > 0 Then
               Select Case exportType
                  Case FileTypeAccess
                     retValue = gData.ExportDataToAccess(thisTbl,
                                                                   exportPath,
                                                                   tableName,
                                                                   fieldNames,
                                                                   fieldTypes,
                                                                   fieldLens, showMessages,
                                                                   overrideReplaceOption)

                  Case FileTypeExcel
                     ' Without column formatting, the table goes through a temporary XML file that
                     ' gMSExcel converts into the workbook. The temp file is deleted only once the
                     ' workbook exists, and the row count is returned only when conversion
                     ' succeeds.
                     If formatColumns = False Then
                        Dim tempXMLPath As String = gFiles.CreateTempDirTempFile(".xml", "", "")

                        gWait.ShowProgressBar("Exporting Data...")
                        If gDataXML.WriteDataTableToXML(thisTbl, tempXMLPath) Then
                           gWait.ShowProgressBar("Updating workbook...")
                           If gMSExcel.ConvertExcelCompatFileToWorkbook(tempXMLPath, exportPath, "") Then
                              retValue = thisTbl.Rows.Count
                              If File.Exists(exportPath) Then File.Delete(tempXMLPath)
                           End If
                           gWait.ShowProgressBar("")
                        End If
                     Else
                        retValue = gMSExcel.ExportDataToSpreadsheet(thisTbl, exportPath, tableName, True, formatColumns, replaceSpreadsheetData)
                     End If

                  Case FileTypeXML
                     If gDataXML.WriteDataTableToXML(thisTbl, exportPath) Then
                        retValue = thisTbl.Rows.Count
                     End If

                  Case FileTypeBDF
                     Dim bdfConnStr As String = ""
                     ' The BDF file is created first, and a connection string is built only on
                     ' success; an empty string leaves the result at 0.
                     If gDataBDF.BDFCreateDatabase(exportPath, True, False) Then
                        bdfConnStr = gDataBDF.BDFCreateConnectionString(exportPath, True, False, True, False)
                     End If

                     If bdfConnStr.Length > 0 Then
                        retValue = gDataBDF.BDFSaveDataTable(thisTbl, bdfConnStr, tableName, "", "")
                     End If

                  Case Else
                     retValue = ExportDataAsCSVFile(thisTbl, exportPath, showMessages, True, False, False)
               End Select

               If showMessages Then
                  Dim allCompleteMsg As String = "One record was "

                  ' The wording follows the count: 1 gives "One record was exported.", 25 gives
                  ' "25 records were exported.", and 0 gives "0 records were exported."
                  If retValue <> 1 Then allCompleteMsg = retValue.ToString & " records were "
                  MessageBox.Show(allCompleteMsg & "exported.", "Export Complete", MessageBoxButtons.OK, MessageBoxIcon.Information)
               End If
            End If
         End If

      Catch ex As Exception
         ' An exception skips the completion message and returns -1.
         retValue = -1
         WriteToLog(ex, showMessages, "")
      End Try

      Return retValue
   End Function

   ''' <summary>
   ''' Writes an optional header line and then one line per row, appending to exportPath, so any
   ''' content already in that file stays ahead of the new lines. exportPath is ByRef, so the caller
   ''' learns the chosen or generated path. Returns the number of rows written, 0 when no path is
   ''' available, and -1 on failure.
   ''' </summary>
   Friend Shared Function ExportDataAsCSVFile(ByRef dtTbl As DataTable,
                                                ByRef exportPath As String,
                                                Optional showMessages As Boolean = True,
                                                Optional includeColumnHeaders As Boolean = True,
                                                Optional formatDateFieldsNoTime As Boolean = False,
                                                Optional saveAsTextFile As Boolean = False) As Integer
      Dim retValue As Integer = 0
      Dim rowsOfData As String = ""
      Const seperatorChar As String = ","
      Dim ext As String = ".csv"
      Dim rowNdx As Integer = 0
      Dim colNdx As Integer = 0

      Try
         If saveAsTextFile Then ext = ".txt"

         ' With messages on, the user picks the path; with them off, a generated name in the
         ' documents folder is used, so unattended exports never prompt.
         If exportPath.Length = 0 Then
            If showMessages Then
               exportPath = gDialogs.ShowSaveDialog("Save Data As Comma-Separated-Values File...", ext, "", "", True, "")
            Else
               ' Without prompting, this call asks for a name with the chosen extension in the
               ' documents folder.
               exportPath = CreateTempCSVFile(saveAsTextFile)
            End If
         End If

         If exportPath.Length > 0 Then
            If includeColumnHeaders = True Then
               For colNdx = 0 To dtTbl.Columns.Count - 1
                  Dim colName As String = dtTbl.Columns(colNdx).ColumnName
                  ' Columns with empty names are skipped in the header and in every row, which
                  ' keeps values aligned with their headings.
                  If colName.Length > 0 Then
                     If rowsOfData.Length > 0 Then
                        rowsOfData &= seperatorChar & colName
                     Else
                        rowsOfData = colName
                     End If
                  End If
               Next

               rowsOfData &= vbCrLf
               File.AppendAllText(exportPath, rowsOfData)
            End If

            'export every row in the datatable
            Dim rows As Integer = dtTbl.Rows.Count

            For rowNdx = 0 To dtTbl.Rows.Count - 1
               rowsOfData = ""
               gWait.ShowProgressBar("Exporting Row " & (rowNdx + 1).ToString & " of " & rows.ToString & "....")

               For colNdx = 0 To dtTbl.Rows(rowNdx).ItemArray.GetUpperBound(0)
                  Dim colName As String = dtTbl.Columns(colNdx).ColumnName
                  If colName.Length > 0 Then
                     Dim thisFieldValue As String = dtTbl.Rows(rowNdx)(colNdx).ToString
                     ' Values are not quoted, so tabs, line breaks and commas become spaces to
                     ' keep one row per line and one value per column, e.g. "Smith, John" is
                     ' written as "Smith  John".
                     thisFieldValue = thisFieldValue.Replace(ControlChars.Tab, " "c)
                     thisFieldValue = thisFieldValue.Replace(ControlChars.Lf, " "c)
                     thisFieldValue = thisFieldValue.Replace(ControlChars.Cr, " "c)
                     thisFieldValue = thisFieldValue.Replace(seperatorChar, " ")

                     ' Any value that parses as a date, including text that happens to hold one,
                     ' is rewritten in short date form without its time.
                     If formatDateFieldsNoTime = True Then
                        If IsDate(thisFieldValue) Then thisFieldValue = CDate(thisFieldValue).ToShortDateString
                     End If

                     If rowsOfData.Length > 0 Then
                        rowsOfData &= seperatorChar & thisFieldValue
                     Else
                        rowsOfData = thisFieldValue
                     End If
                  End If
               Next

               rowsOfData &= vbCrLf

               File.AppendAllText(exportPath, rowsOfData)
               retValue += 1
            Next
         Else
            retValue = 0
         End If

      Catch ex As Exception
         retValue = -1
         WriteToLog(ex, showMessages, "")
      Finally
         gWait.ShowProgressBar("")
      End Try

      Return retValue
   End Function

   ''' <summary>
   ''' Builds a path in the user's documents folder from the first eight characters of
   ''' CreateUniqueID plus ".csv" or ".txt". A failure is logged and returns an empty string, which
   ''' the caller treats as no path.
   ''' </summary>
   Private Shared Function CreateTempCSVFile(Optional saveAsTextFile As Boolean = False) As String
      Dim retValue As String = ""
      Dim fileName As String = ""
      Dim ext As String = ".csv"

      Try
         If saveAsTextFile Then ext = ".txt"
         fileName = CreateUniqueID()
         fileName = fileName.Substring(0, 8) & ext
         retValue = gFiles.MyDocumentsFolder() & fileName

      Catch ex As Exception
         WriteToLog(ex, False, "")
      End Try

      Return retValue
   End Function

End Class
