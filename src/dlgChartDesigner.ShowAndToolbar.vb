' Shows a modal chart designer over copies of a caller's data table and returns an updated design
' string when the user confirms with OK. Setup copies the table, prepares the field lists and
' property editors, applies a saved design or default values, and restores the saved splitter
' position before the dialog is shown. The toolbar handlers render the current chart as a BMP and
' send it to the clipboard, a file, or a report that receives a one-row image table. Apply reads
' the editors back into the shared _chartDesign string and redraws the chart, and that string is
' what OK hands back. The Up and Down buttons reorder value fields, and a mouse-up on that list
' rebuilds the chart type choices.
Option Explicit On
Imports System.Data
Imports System.Drawing
Imports System.Windows.Forms.DataVisualization.Charting
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System
Imports System.IO
Imports System.IO.Compression

Partial Friend Class dlgChartDesigner
    Inherits baseDlg

    ''' <summary>
    ''' Returns True only when the dialog closes with OK, and only then is the caller's chartDesign
    ''' overwritten. Any exception is logged and the function returns False.
    ''' </summary>
    Friend Function ShowChartDesigner(ByRef sourceDataTbl As DataTable, ByRef chartDesign As String, _
                                      ByVal chartName As String, _
                                      ByVal userCanEdit As Boolean) As Boolean

        ShowChartDesigner = False
        Try
            ' Keeps the form hidden while it is configured, and ShowDialog further down displays
            ' it.
            Hide()

            _myName = "dlgChartDesigner."
            _allowEnterToCloseForm = False
            _isClosing = False

            FormBorderStyle = FormBorderStyle.Sizable

            StartPosition = FormStartPosition.Manual

            gWait.ShowProgressBar("Loading Chart Designer...")

            'Stop certain actions if user cannot edit this design.
            _userCanEdit = userCanEdit
            ' In read-only mode OK and Reset are hidden and Cancel becomes Close, so the visible
            ' buttons give no way to confirm a changed design.
            If _userCanEdit = False Then
                btnOK.Visible = False
                sepCancel.Visible = False
                btnCancel.Text = "Close"
                btnReset.Visible = False
                sepReset.Visible = False
            End If

            'Store original table.
            _origTbl = sourceDataTbl.Copy()

            ' Both copies are separate from sourceDataTbl, so nothing in the designer changes the
            ' caller's table.
            _dataTbl = sourceDataTbl.Copy()
            _chartDesign = chartDesign
            _chartName = chartName

            SetupInterface()

            'Load field lists to text boxes.
            SetupFieldTypes(sourceDataTbl)

            'Load any prior design.
            If _chartDesign.Length = 0 Then
                'If no prior design, get defaults.
                SetDefaultPropertyValues(True, True)
            End If
            ' Runs even when no prior design exists, in which case the defaults set just above are
            ' already in the editors.
            PropertyValuesApply(_chartDesign)

            gForms.LocateMe(Me, False, "", False, False)

            Dim splitterDist As String = gPrefs.UserPrefRead(_sectionKey, "SplitterDistance", False)
            'Return defaults if no previous settings.
            Dim sizeWithBuffer As Integer = pnlProps1.Width + 12
            ' The saved width is used only if it is numeric and larger than the properties panel
            ' plus a 12-pixel buffer. For example, with pnlProps1.Width = 300 the floor is 312, so
            ' a saved "250" gives 312, "400" gives 400, and blank or non-numeric text gives 312.
            If splitterDist.Length > 0 Then
                If IsNumeric(splitterDist) Then

                    If CInt(splitterDist) > sizeWithBuffer Then
                        sizeWithBuffer = CInt(splitterDist)
                    End If
                End If
            End If

            SplitContainer1.SplitterDistance = sizeWithBuffer

            Text = "Chart Designer"

            'Apply intial chart if exists.
            If _chartDesign.Length > 0 Then
                ' With no prior design the chart is not drawn here, and it stays blank until Apply
                ' is clicked.
                ApplyDesignToChart(_chartDesign)
            End If

            gWait.ShowProgressBar("")

            _isLoaded = True

            ' Blocks until the dialog closes, and only an OK result copies the working design
            ' back.
            If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then
                chartDesign = _chartDesign
                ShowChartDesigner = True
            End If

            ' The window position is saved whatever result the dialog returned.
            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ' Cleared again here so a failure during setup does not leave the progress bar
            ' showing.
            gWait.ShowProgressBar("")
            ' Released on every exit path, including after an exception.
            _textFldList = Nothing
            _dateFldList = Nothing
            _numFldList = Nothing
        End Try
    End Function

    Private Sub dlgChartDesigner_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        On Error Resume Next

        ' On Error Resume Next lets the form close even if saving the preference fails.
        gPrefs.UserPrefSave(_sectionKey, "SplitterDistance", SplitContainer1.SplitterDistance.ToString, False)

    End Sub

    Private Sub btnUp_Click(sender As Object, e As System.EventArgs) Handles btnUp.Click
        MoveItemUpOrDown(Value_Fields, True)
    End Sub

    Private Sub btnDown_Click(sender As Object, e As System.EventArgs) Handles btnDown.Click
        MoveItemUpOrDown(Value_Fields, False)
    End Sub
    ''' <summary>
    ''' Swaps the selected item's text and checked state with its neighbour, and the selection
    ''' follows the moved item. With items A, B, C and B selected, moving up gives B, A, C with
    ''' index 0 selected. A missing selection (-1), moving the first item up, or moving the last
    ''' item down does nothing.
    ''' </summary>
    Private Sub MoveItemUpOrDown(ByRef lstBox As CheckedListBox, moveUp As Boolean)
        Dim currText As String = ""
        Dim swapText As String = ""
        Try
            With lstBox
                Dim idx As Integer = .SelectedIndex
                If moveUp = True Then
                    If idx > 0 Then
                        currText = .Items.Item(idx).ToString
                        swapText = .Items.Item(idx - 1).ToString
                        Dim currChecked As Boolean = .GetItemChecked(idx)
                        Dim swapChecked As Boolean = .GetItemChecked(idx - 1)

                        .Items.Item(idx) = swapText
                        .Items.Item(idx - 1) = currText
                        ' The checked flags were read before the texts were swapped, and they are
                        ' written to the new positions so each flag stays with its text.
                        .SetItemChecked(idx, swapChecked)
                        .SetItemChecked(idx - 1, currChecked)

                        .SelectedIndex = idx - 1
                    End If
                Else
                    'Moving down.
                    If idx >= 0 AndAlso idx < .Items.Count - 1 Then
                        currText = .Items.Item(idx).ToString
                        swapText = .Items.Item(idx + 1).ToString
                        Dim currChecked As Boolean = .GetItemChecked(idx)
                        Dim swapChecked As Boolean = .GetItemChecked(idx + 1)
                        .Items.Item(idx) = swapText
                        .Items.Item(idx + 1) = currText
                        .SetItemChecked(idx, swapChecked)
                        .SetItemChecked(idx + 1, currChecked)
                        .SelectedIndex = idx + 1
                    End If
                End If
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnWorksheet_Click(sender As Object, e As System.EventArgs) Handles btnWorksheet.Click
        'View the data as a worksheet.
        If _dataTbl Is Nothing = False Then
            ' Shows the working copy of the data, not the caller's original table.
            mData.ShowWorksheet(_dataTbl, _dataTbl.TableName, True, "View Chart Data", "")
        End If
    End Sub

    Private Sub btnClipboard_Click(sender As Object, e As System.EventArgs) Handles btnClipboard.Click
        CopyChartToClipboard()
    End Sub

    ''' <summary>
    ''' The chart is rendered to BMP in memory and then loaded as a Bitmap for the clipboard. The
    ''' beep is reached only if no exception occurred, so it signals success. The stream is closed
    ''' after the clipboard call.
    ''' </summary>
    Private Sub CopyChartToClipboard()
        Dim ms As MemoryStream = New MemoryStream
        Try
            Chart1.SaveImage(ms, ChartImageFormat.Bmp)

            Dim bm As Bitmap = New Bitmap(ms)

            System.Windows.Forms.Clipboard.SetImage(bm)
            Beep()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            ms.Close()
        End Try

    End Sub

    Private Sub btnPrint_Click(sender As Object, e As System.EventArgs) Handles btnPrint.Click
        Dim rptKeyArray As ArrayList = Nothing
        Dim rptNameArray As ArrayList = Nothing
        Dim rptSettingsTbl As DataTable = Nothing
        Dim rptName As String = ""
        Try
            'Choose report to run (show all salesprint report names).
            If gBase.ActiveReports(rptKeyArray, rptNameArray, "", True, False, "") = True Then
                If rptNameArray Is Nothing = False Then
                    rptName = gDialogs.ShowListBox(rptNameArray, "", "Choose Report", True, False, False, False)
                    If rptName.Length > 0 Then

                        ' Names and types are matched by position in the pipe-separated lists:
                        ' KeyID is VARCHAR and SystemImage is IMAGE.
                        Dim keyFields As String = "KeyID|SystemImage"
                        Dim keyTypes As String = "VARCHAR|IMAGE"
                        rptSettingsTbl = mData.CreateEmptyTable(keyFields, keyTypes, "System_ChartEx", False)
                        If rptSettingsTbl Is Nothing = False Then
                            Dim ms1 As MemoryStream = New MemoryStream
                            Chart1.SaveImage(ms1, ChartImageFormat.Bmp)
                            ' The stored bytes are the full BMP image of the chart as currently
                            ' drawn, not the design string.
                            Dim imageBytes As Byte() = ms1.ToArray
                            Dim rowSettings As DataRow = rptSettingsTbl.NewRow
                            rowSettings.Item("KeyID") = mData.CreateUniqueID
                            rowSettings.Item("SystemImage") = imageBytes
                            rptSettingsTbl.Rows.Add(rowSettings)

                            gBase.RunChartReport(rptSettingsTbl, rptName, "", True, True)
                            imageBytes = Nothing
                            ms1 = Nothing
                        End If

                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnSave_Click(sender As Object, e As System.EventArgs) Handles btnSave.Click
        SaveChartToFile("")
    End Sub

    ''' <summary>
    ''' An empty path opens a save dialog. The image is always written as a BMP, whatever extension
    ''' the chosen path has.
    ''' </summary>
    Private Sub SaveChartToFile(ByVal filePath As String)
        ' Captured before filePath is replaced by the dialog result, so the beep happens only for
        ' saves the user started.
        Dim bShowMsg As Boolean = filePath.Length = 0
        Try

            If filePath.Length = 0 Then
                filePath = gDialogs.ShowSaveDialog("Save Chart As...", ".bmp", "", "", True, "")
            End If

            If filePath.Length > 0 Then
                Chart1.SaveImage(filePath, ChartImageFormat.Bmp)

                ' The beep confirms that the file now exists.
                If System.IO.File.Exists(filePath) = True Then
                    If bShowMsg = True Then Beep()
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnApply_Click(sender As Object, e As System.EventArgs) Handles btnApply.Click
        On Error Resume Next
        ' Applied designs become the value returned on OK, so the latest design is also the one
        ' handed back to the caller.
        _chartDesign = PropertyValuesRead()

        ApplyDesignToChart(_chartDesign)

    End Sub

    Private Sub btnStriplineColor_Click(sender As Object, e As System.EventArgs) Handles btnStriplineColor.Click
        Dim foreColor As Color
        On Error Resume Next
        foreColor = Stripline_Color.ForeColor
        ' The chosen colour is written to Text as a signed ARGB integer, so opaque red becomes
        ' "-65536". Setting Text raises TextChanged, which converts it back to the same colour.
        Stripline_Color.ForeColor = gDialogs.ShowColorDialog(foreColor, True)

        Stripline_Color.Text = Stripline_Color.ForeColor.ToArgb.ToString

    End Sub

    Private Sub Stripline_Color_TextChanged(sender As Object, e As System.EventArgs) Handles Stripline_Color.TextChanged
        On Error Resume Next
        If Stripline_Color.Text.Length > 0 Then
            If IsNumeric(Stripline_Color.Text) = True Then
                ' Only numeric text changes the colour. A number outside the Integer range raises
                ' an error that On Error Resume Next swallows, leaving the colour unchanged.
                Stripline_Color.ForeColor = Color.FromArgb(CInt(Stripline_Color.Text))
            End If
        End If
    End Sub

    Private Sub Value_Fields_MouseUp(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles Value_Fields.MouseUp

        'Load appropriate chart types.
        LoadChartTypes()

    End Sub

    ''' <summary>
    ''' Rebuilds the chart type list each time. ChartTypeSeriesAll is always added, and
    ''' ChartTypeSeries1 only when fewer than two value fields are checked. The previous choice is
    ''' added back if it is missing, so checking a third field does not clear a single-series type
    ''' already chosen.
    ''' </summary>
    Private Sub LoadChartTypes()
        Dim typeArray() As String = Nothing
        Dim useChartType As String = ""
        Dim idx As Integer = 0
        Try
            'Single or multiple series.
            With Chart_Type
                'Remember currently selected type. Try to keep it selected when loading new types.
                useChartType = .Text
                .Items.Clear()
                ' Sorting merges the two pipe-separated lists into one alphabetical list.
                .Sorted = True
                typeArray = ChartTypeSeriesAll.Split("|"c)
                For Each prop As String In typeArray
                    .Items.Add(prop)
                Next

                If Value_Fields.CheckedItems.Count < 2 Then
                    typeArray = ChartTypeSeries1.Split("|"c)
                    For Each prop As String In typeArray
                        .Items.Add(prop)
                    Next
                End If

                If .Items.Contains(useChartType) = False Then .Items.Add(useChartType)
                .Text = useChartType
            End With
            typeArray = Nothing

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

End Class
