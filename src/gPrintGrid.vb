''' <summary>
''' Turns a DataGridView, or a DataTable loaded into one, into a Bitmap by copying the grid's drawn
''' pixels with GDI BitBlt.
''' </summary>
Friend NotInheritable Class gPrintGrid

    ''' <summary>
    ''' Raster-operation code passed as BitBlt's last argument.
    ''' </summary>
    Private Const SRC As Integer = &HCC0020
    Private Declare Auto Function BitBlt Lib "gdi32.dll" (ByVal pHdc As IntPtr, ByVal iX As Integer, ByVal iY As Integer, ByVal iWidth As Integer, ByVal iHeight As Integer, ByVal pHdcSource As IntPtr, ByVal iXSource As Integer, ByVal iYSource As Integer, ByVal dw As Integer) As Boolean

    Private Shared _fontName As String = "Arial"
    Private Shared _fontSize As Integer = 9

    ' Potential options for printing a datagridview:
    '   1) convert the datagridview to a data table and print it
    '   2) convert the datagridview to a bitmap graphic, display in PictureBox, Print Picturebox
    '   3) Address each grid cell as needed

    'Another alternative if using framework version 3.5
    '   Introduced in the .NET Framework Version 3.5,
    '   PrintForm represents a Form control that is to be printed.
    '   Might be an option in some cases where the usual print-preview does not work.
    'Another option would be to first modify the grid, make it visible,
    '   read its attributes back in when closing,
    '  set an mdi variable passed into the baseGrid form
    '  the result may be ugly depending on the number of columns.

    Friend Shared Function CreateMyBitmapSample(ByRef thisTbl As DataTable) As Boolean

        ' Each pipe list has one entry per field, in the same order as fldNames, seven entries in
        ' all. A caller-supplied table must have these field names.
        Dim fldNames As String = "Customer_Name|City|State|Zip|Contact_Date|Contact_Count|Balance_Due"
        Dim fldLabels As String = "Customer Name|City|State|Zip|Contact Date|Count|Balance Due"
        Dim fldTypes As String = "VARCHAR|VARCHAR|VARCHAR|VARCHAR|DATETIME|INT|NUMERIC"
        Dim fldFmts As String = "||||d|n0|c2"
        Dim fldVisible As String = "x|x|x|x|x|x|x"
        Dim fldControls As String = "txt|txt|txt|txt|txt|txt|txt"
        ' This call comes before the Try, so a failure creating the temp file reaches the caller.
        Dim bitmapFileName As String = gFiles.CreateTempDirTempFile(".bmp", "", "")
        Dim columnWidths As String = "150|100|50|50|80|50|120"
        Dim fontName As String = "Arial"
        Dim fontSize As Integer = 9
        Dim showMessages As Boolean = True
        Dim rtnValue As Boolean = False
        Dim i As Integer = 0

        Try
            If thisTbl Is Nothing Then

                ' Create a datatable
                thisTbl = mData.CreateEmptyTable(fldNames, fldTypes, "MyTable", False)

                ' Load with test data
                For i = 0 To 10
                    ' i runs from 0 to 10, giving 11 rows. The new table goes back to the caller
                    ' through thisTbl.
                    Dim row As DataRow = thisTbl.NewRow
                    row("Customer_Name") = "Customer #" & (i + 1).ToString
                    row("City") = "City #" & (i + 1).ToString
                    row("State") = "MN"
                    ' This is plain concatenation, so i = 10 gives the six-character "550010".
                    row("Zip") = "5500" & i.ToString
                    ' Contact dates run from 2 to 12 days before today.
                    row("Contact_Date") = DateAdd(DateInterval.Day, (i + 2) * -1, Date.Today)
                    row("Contact_Count") = i + 3
                    ' Balances run from 10350 for the first row up to 113850 for the eleventh.
                    row("Balance_Due") = 10350 * (i + 1)
                    thisTbl.Rows.Add(row)
                Next

            End If

            If ConvertDataTableToBitmap(thisTbl, fldNames, fldLabels, fldTypes, fldFmts, fldVisible, fldControls, bitmapFileName, columnWidths, fontName, fontSize, showMessages) Then
                gFiles.LaunchFile(bitmapFileName, 0, False)
                rtnValue = True
            End If

        Catch excp As Exception
            gLogs.WriteToLog(excp, True, "")
        End Try

        Return rtnValue
    End Function

    ''' <summary>
    ''' Copies what the grid currently shows on screen, so the grid must be displayed and not
    ''' covered. Selected cells are drawn in their normal colours, and the row selection colour is
    ''' restored afterwards. An empty sFilePath skips the file, but on success the image always goes
    ''' to the clipboard.
    ''' </summary>
    Friend Shared Function CreateDGridViewBitmap(ByRef thisGrid As DataGridView, ByVal sFilePath As String, Optional showMessages As Boolean = False) As Boolean
        Dim rtnValue As Boolean = False
        Dim originalSelectColor As Color = thisGrid.RowsDefaultCellStyle.SelectionBackColor
        Dim width As Integer = 0
        Dim height As Integer = 0

        With thisGrid
            .ColumnHeadersDefaultCellStyle.SelectionBackColor = .ColumnHeadersDefaultCellStyle.BackColor
            .RowsDefaultCellStyle.SelectionBackColor = Color.White
            ' Refresh repaints now, so the copied pixels match the current data and colours.
            .Refresh()
            .Select()
        End With

        ' Determine the entire gridcontrol's width and height. This section calculates the dimension of whats
        ' visible getting the headerText width and the vertical values for the visible portion of the grid. First
        ' we gather the basic span dimension for each.
        MeasureActiveGridsize(thisGrid, width, height)

        ' These objects are obtained before the Try, so a failure here, such as a zero width or
        ' height from MeasureActiveGridsize, reaches the caller instead of being logged.
        Dim Grafx As Graphics, bmp As Bitmap, memGrafx As System.Drawing.Graphics, dc1 As IntPtr, dc2 As IntPtr
        Grafx = thisGrid.CreateGraphics()

        ' Instantiate bitmap object to proper dimension 
        bmp = New Bitmap(width, height, Grafx)
        memGrafx = System.Drawing.Graphics.FromImage(bmp)
        dc1 = memGrafx.GetHdc()
        dc2 = Grafx.GetHdc()

        Try
            BitBlt(dc1, 0, 0, width, height, dc2, 0, 0, SRC)
            ' Both HDCs are released before the bitmap is saved or copied, because GDI+ cannot
            ' draw through a Graphics while its HDC is held.
            Grafx.ReleaseHdc(dc2)
            dc2 = IntPtr.Zero
            memGrafx.ReleaseHdc(dc1)
            dc1 = IntPtr.Zero

            If sFilePath.Length > 0 Then
                bmp.Save(sFilePath, System.Drawing.Imaging.ImageFormat.Bmp)
            End If
            ' Clipboard access needs an STA thread. On any other thread it throws, and False is
            ' returned.
            System.Windows.Forms.Clipboard.SetImage(bmp)
            rtnValue = True

        Catch excp As Exception
            gLogs.WriteToLog(excp, showMessages, "")
        Finally
            If dc2 <> IntPtr.Zero Then Grafx.ReleaseHdc(dc2)
            If dc1 <> IntPtr.Zero Then memGrafx.ReleaseHdc(dc1)
            memGrafx.Dispose()
            bmp.Dispose()
            Grafx.Dispose()
            Grafx = Nothing
            bmp = Nothing
            memGrafx = Nothing
            dc1 = Nothing
            dc2 = Nothing
            thisGrid.RowsDefaultCellStyle.SelectionBackColor = originalSelectColor
        End Try

        Return rtnValue
    End Function

    ''' <summary>
    ''' Width is the sum of visible columns plus the row header width; height is the header height
    ''' plus visible rows. Each counted column or row adds 1, and height gets 2 more. For example,
    ''' three visible 100-pixel columns with zero dividers and no row headers give 303, and a
    ''' 23-pixel header with two 22-pixel rows gives 23 + 23 + 23 + 2 = 71. Errors are logged
    ''' without a message and leave whatever partial sums were reached.
    ''' </summary>
    Private Shared Sub MeasureActiveGridsize(ByRef thisGrid As DataGridView, ByRef gridWidth As Integer, ByRef gridHeight As Integer)
        Dim i As Integer = 0
        Try
            gridWidth = 0
            gridHeight = 0
            With thisGrid
                If .RowHeadersVisible Then
                    gridWidth = .RowHeadersWidth
                End If

                For i = 0 To .Columns.Count - 1
                    If .Columns(i).Visible Then
                        gridWidth += .Columns(i).Width + .Columns(i).DividerWidth + 1
                    End If
                Next

                gridHeight = .ColumnHeadersHeight
                For i = 0 To .Rows.Count - 1
                    If .Rows(i).Visible Then
                        gridHeight += .Rows(i).Height + .Rows(i).DividerHeight + 1
                    End If
                Next
                gridHeight += 2
            End With
        Catch excp As Exception
            gLogs.WriteToLog(excp, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Unchecked columns are removed from the passed table itself, so the caller's table loses
    ''' them. Returns False when the table is Nothing, the schema cannot be read, or no fields are
    ''' chosen.
    ''' </summary>
    Friend Overloads Shared Function ConvertDataTableToBitmap(ByRef thisTbl As DataTable, Optional saveBitmapPath As String = "", Optional promptUserForFields As Boolean = True, Optional columnWidths As String = "", Optional showMessages As Boolean = True) As Boolean
        Dim rtnValue As Boolean = False
        Dim fldNames As String = ""
        Dim fldTypes As String = ""
        Dim fldLabels As String = ""
        Dim fldFmts As String = ""
        Dim fldVisible As String = ""
        Dim fldControls As String = ""
        Dim fldWidths As String = ""
        Dim columnList() As String = Nothing
        Dim i As Integer = 0

        Try
            If thisTbl IsNot Nothing Then

                ' Get the table schema
                If mData.ReadSchemaFromTable(thisTbl, fldNames, fldTypes, "", False) Then

                    ' Get the Field Names As A List For The Table
                    Dim allColumns() As String = fldNames.Split("|")
                    Dim altColumns As ArrayList = New ArrayList
                    For Each sColumn As String In allColumns
                        altColumns.Add(sColumn)
                    Next
                    Dim includedColumns As ArrayList = Nothing

                    ' Prompt For Inclusion Of Specific Fields In The Datatable
                    If promptUserForFields Then
                        includedColumns = gDialogs.ShowCheckListBox(altColumns, altColumns, "Choose which fields to include", False, False, False)
                    Else
                        includedColumns = New ArrayList
                        For i = 0 To thisTbl.Columns.Count - 1
                            Dim sColumn As String = thisTbl.Columns(i).ColumnName
                            includedColumns.Add(sColumn)
                        Next
                    End If

                    ' Rebuild schema using selected fields only
                    If includedColumns IsNot Nothing Then
                        If includedColumns.Count > 0 Then
                            fldNames = ""
                            fldTypes = ""
                            ' Make sure we have column widths for setting column widths
                            If columnWidths.Length = 0 Then
                                ' columnList is indexed by the table's column position, so
                                ' columnWidths entries line up with all table columns, not with
                                ' the chosen subset.
                                ReDim columnList(thisTbl.Columns.Count - 1)
                            Else
                                columnList = columnWidths.Split("|")
                            End If

                            ' Remove Columns Not Selected
                            For i = thisTbl.Columns.Count - 1 To 0 Step -1
                                Dim sColumnName As String = thisTbl.Columns(i).ColumnName

                                ' Either remove the column from the table or add it to the included schemes being built
                                If Not includedColumns.Contains(sColumnName) Then
                                    thisTbl.Columns.Remove(sColumnName)
                                Else
                                    fldNames = sColumnName & "|" & fldNames

                                    ' Get The Data Type - Remember - Schemas Use Direct Sql So Always Translates The Value
                                    Dim sColumnType As String = mData.TranslateSystemTypeToCustom(thisTbl.Columns(i).DataType.ToString, False)
                                    fldTypes = sColumnType & "|" & fldTypes

                                    ' If no column width passed in then set a default column width
                                    If columnList(i) Is Nothing Then columnList(i) = ""
                                    ' Only blank entries get a type-based default, and any given
                                    ' widths are kept.
                                    If columnList(i).ToString.Length = 0 Then
                                        Select Case sColumnType
                                            Case mData.FLDTYPE_INT, mData.FLDTYPE_BIGINT, mData.FLDTYPE_NUMERIC, mData.FLDTYPE_DATE
                                                columnList(i) = "80"
                                            Case mData.FLDTYPE_VARCHAR
                                                columnList(i) = "100"
                                            Case Else
                                                columnList(i) = "200"
                                        End Select
                                    End If

                                    fldWidths = columnList(i) & "|" & fldWidths

                                    ' Compile Lists Needed For Properly Formatting A MultiFieldTextCtrl Display
                                    '   Field Names are never changed and should be standard in lower case, however
                                    '       field Labels may be changed such that capitals, spaces and numbers are allowed
                                    sColumnType = mData.TranslateSystemTypeToCustom(thisTbl.Columns(i).DataType.ToString, True)
                                    fldFmts = sColumnType & "|" & fldFmts

                                    ' For example, "Balance_Due" becomes the label "Balance Due".
                                    fldLabels = sColumnName.Replace("_", " ") & "|" & fldLabels
                                    fldVisible = "x|" & fldVisible
                                    fldControls = "txt|" & fldControls
                                End If
                            Next i

                            ' Squeeze trailing separator to avoid empty column messages
                            fldNames = fldNames.Substring(0, fldNames.Length - 1)
                            fldTypes = fldTypes.Substring(0, fldTypes.Length - 1)
                            fldLabels = fldLabels.Substring(0, fldLabels.Length - 1)
                            fldFmts = fldFmts.Substring(0, fldFmts.Length - 1)
                            fldVisible = fldVisible.Substring(0, fldVisible.Length - 1)
                            fldControls = fldControls.Substring(0, fldControls.Length - 1)
                            fldWidths = fldWidths.Substring(0, fldWidths.Length - 1)

                            If promptUserForFields And columnWidths.Length = 0 Then
                                columnWidths = InputBox("Edit field column widths", "Set Column Widths", fldWidths)
                            Else
                                columnWidths = fldWidths
                            End If

                            If thisTbl.Columns.Count > 0 Then
                                rtnValue = ConvertDataTableToBitmap(thisTbl, fldNames, fldLabels, fldTypes, fldFmts, fldVisible, fldControls, saveBitmapPath, columnWidths, "Arial", 9, showMessages)
                            End If
                        End If
                    End If
                    allColumns = Nothing
                    altColumns = Nothing
                    includedColumns = Nothing
                End If
            End If
        Catch excp As Exception
            gLogs.WriteToLog(excp, showMessages, "")
        End Try

        Return rtnValue
    End Function

    ''' <summary>
    ''' Hosts a ctrlSheet in a baseDlg, loads thisTbl into it, and lets the sheet produce the
    ''' bitmap. fldNames through fldControls are pipe lists with one entry per field, all in the
    ''' same order.
    ''' </summary>
    Friend Overloads Shared Function ConvertDataTableToBitmap(ByRef thisTbl As DataTable, ByVal fldNames As String, ByVal fldLabels As String, ByVal fldTypes As String, ByVal fldFmts As String, ByVal fldVisible As String, ByVal fldControls As String, Optional saveBitmapPath As String = "", Optional columnWidths As String = "", Optional fontName As String = "Arial", Optional fontSize As Integer = 9, Optional showMessages As Boolean = True) As Boolean
        Dim rtnValue As Boolean = False
        Dim activeDlg As baseDlg = New baseDlg
        Dim activeGrid As ctrlSheet = New ctrlSheet
        Dim gridFont As Font = Nothing
        Dim i As Integer = 0

        Try
            ' Put the grid into a dialog so that we can make it visible off the screen
            activeDlg.Controls.Add(activeGrid)
            With activeGrid
                .Top = 1
                .Left = 1
                ' The grid is sized from the dialog's initial size, and its anchors let it grow
                ' when the dialog is enlarged below.
                .Width = activeDlg.Width - 16
                .Height = activeDlg.Height - 40
                gridFont = New Font(fontName, fontSize, FontStyle.Regular)
                .Font = gridFont
                ' Not AnchorStyles.None is the complement of zero, which sets every anchor bit, so
                ' the grid follows all four dialog edges.
                .Anchor = Not AnchorStyles.None
                .IsViewOnlyWorksheet = True
                .Visible = True
            End With
            With activeDlg
                .Width = My.Computer.Screen.WorkingArea.Width - 20
                .Height = My.Computer.Screen.WorkingArea.Height - 20
                .Icon = My.Forms.dlgPrint.Icon
                .FormBorderStyle = FormBorderStyle.Sizable
                .ControlBox = True
            End With

            Dim tableName As String = thisTbl.TableName
            If activeGrid.InitializeControl("", "", tableName, mData.FLD_KEYID, "", fldNames, fldLabels, fldTypes, fldFmts, fldVisible, fldControls, "", "", 0, False, "", "", "") Then
                activeGrid._userPrefsKey = tableName & "-Worksheet"
                ' Reset preferences key to print grid while other methods remember original
                gPrefs.UserPrefSave(tableName & "-Worksheet", "SheetDisplayOrder", "", False)

                activeGrid.ShowAllRows = True

                ' Load the grid control using the table which should normally tableName_Vw having all calculations
                activeGrid.LoadDataTable(thisTbl, True, "", True)

                ' Rendering in a window is not well supported, apparently - So instead place into memory bitmap
                rtnValue = activeGrid.CreateBitmapFromGrid(saveBitmapPath, columnWidths)

            End If
        Catch excp As Exception
            gLogs.WriteToLog(excp, showMessages, "")
        Finally
            activeDlg.Dispose()
            activeGrid.Dispose()
            If gridFont IsNot Nothing Then gridFont.Dispose()
        End Try

        Return rtnValue
    End Function

    ''' <summary>
    ''' Returns the copied image, or Nothing if it fails before the bitmap is made, and the caller
    ''' owns the returned bitmap. Unlike CreateDGridViewBitmap, this leaves selection colours as
    ''' they are, so selected cells show highlighted.
    ''' </summary>
    Friend Overloads Shared Function CreateBitmapFromGrid(ByRef thisGrid As DataGridView, Optional showMessages As Boolean = True) As Bitmap
        Dim width As Integer = 0
        Dim height As Integer = 0
        Dim rtnValue As Bitmap = Nothing

        Try
            With thisGrid
                .Refresh()
                .Select()
            End With
            ' Determine the entire gridcontrol's width and height. This section calculates the dimension of whats
            ' visible getting the headerText width and the vertical values for the visible portion of the grid. First
            ' we gather the basic span dimension for each.
            MeasureActiveGridsize(thisGrid, width, height)
            Dim bg As Graphics = thisGrid.CreateGraphics()
            Dim gp As Graphics = Nothing
            Dim hdc1 As IntPtr = IntPtr.Zero
            Dim hdc2 As IntPtr = IntPtr.Zero

            Try
                ' Instantiate bitmap object to proper dimension 
                rtnValue = New Bitmap(width, height, bg)
                gp = Graphics.FromImage(rtnValue)
                hdc1 = gp.GetHdc()
                hdc2 = bg.GetHdc()
                BitBlt(hdc1, 0, 0, width, height, hdc2, 0, 0, SRC)
            Finally
                ' Both HDCs are released before returning, so the caller can draw on or save the
                ' bitmap.
                If hdc2 <> IntPtr.Zero Then bg.ReleaseHdc(hdc2)
                If hdc1 <> IntPtr.Zero Then gp.ReleaseHdc(hdc1)
                If gp IsNot Nothing Then gp.Dispose()
                bg.Dispose()
                bg = Nothing
                gp = Nothing
                hdc1 = Nothing
                hdc2 = Nothing
            End Try
        Catch excp As Exception
            gLogs.WriteToLog(excp, showMessages, "")
        End Try

        Return rtnValue
    End Function

End Class
