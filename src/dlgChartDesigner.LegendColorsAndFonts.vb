' Sets up the chart designer's legend placement, series gradient and label number formats, and
' runs the shared font-editing panel for six preview labels. SetupFontProperties builds each
' stored Font from its name, size, bold and italic fields and puts it on its preview label in
' pnlProps1. A font button records the target label's name in _lblToUpdate, and UpdateFontSettings
' copies that label's font, color and format into the panel, then locks pnlProps1 and shows
' pnlFonts. btnFontOK_Click builds a Font from the panel and writes it back to the field and label
' picked by _lblToUpdate, while btnFontCancel_Click only closes the panel. Exceptions are passed
' to gLogs.WriteToLog and not rethrown.
Imports System.Windows.Forms.DataVisualization.Charting

Partial Friend Class dlgChartDesigner
    Inherits baseDlg


    ''' <summary>
    ''' Maps the _legendLocation text to a docking edge of the first legend in Chart1, plus an
    ''' alignment along that edge. For example, "Bottom Right" gives Docking.Bottom with
    ''' StringAlignment.Far. The match is exact and case-sensitive. If the chart has no legend at
    ''' index 0, the exception is logged and nothing changes.
    ''' </summary>
    Private Sub SetLegendLocation()
        Try
            'Setup Legend based on selected location property
            With Chart1.Legends(0)
                .Position.Auto = True 'This is required in order to set location prop
                Select Case _legendLocation
                    Case "Top Left"
                        .Alignment = StringAlignment.Near
                        .Docking = Docking.Top
                    Case "Top Center"
                        .Alignment = StringAlignment.Center
                        .Docking = Docking.Top
                    Case "Top Right"
                        .Alignment = StringAlignment.Far
                        .Docking = Docking.Top
                    Case "Bottom Left"
                        .Alignment = StringAlignment.Near
                        .Docking = Docking.Bottom
                    Case "Bottom Center"
                        .Alignment = StringAlignment.Center
                        .Docking = Docking.Bottom
                    Case "Bottom Right"
                        .Alignment = StringAlignment.Far
                        .Docking = Docking.Bottom
                    ' The Left and Right edges are only offered centered, so Near and Far are used
                    ' only on the top and bottom edges.
                    Case "Left Center"
                        .Alignment = StringAlignment.Center
                        .Docking = Docking.Left
                    Case "Right Center"
                        .Alignment = StringAlignment.Center
                        .Docking = Docking.Right
                    ' Any unrecognized or empty location text puts the legend top-centered.
                    Case Else
                        .Alignment = StringAlignment.Center
                        .Docking = Docking.Top
                End Select
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sets the background gradient of one series from the _chartColorGradient text, which must
    ''' exactly match a GradientStyle member name. Any other value, including empty, clears the
    ''' gradient. A seriesIndex outside Chart1.Series throws, and the exception is logged.
    ''' </summary>
    Private Sub SetGradientColors(seriesIndex As Integer)
        Try
            'Set gradient color styles for the Series Background
            Select Case _chartColorGradient
                Case "Center"
                    Chart1.Series(seriesIndex).BackGradientStyle = GradientStyle.Center

                Case "DiagonalLeft"
                    Chart1.Series(seriesIndex).BackGradientStyle = GradientStyle.DiagonalLeft

                Case "DiagonalRight"
                    Chart1.Series(seriesIndex).BackGradientStyle = GradientStyle.DiagonalRight

                Case "HorizontalCenter"
                    Chart1.Series(seriesIndex).BackGradientStyle = GradientStyle.HorizontalCenter

                Case "LeftRight"
                    Chart1.Series(seriesIndex).BackGradientStyle = GradientStyle.LeftRight

                Case "TopBottom"
                    Chart1.Series(seriesIndex).BackGradientStyle = GradientStyle.TopBottom

                Case "VerticalCenter"
                    Chart1.Series(seriesIndex).BackGradientStyle = GradientStyle.VerticalCenter

                Case Else
                    Chart1.Series(seriesIndex).BackGradientStyle = GradientStyle.None
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
    ''' <summary>
    ''' Each of the six blocks turns two Boolean flags into a FontStyle through four branches, which
    ''' is the same as OR-ing Bold and Italic. The Font goes into a field and onto a preview label,
    ''' and UpdateFontSettings later reads the font and color back from that label. A Font
    ''' constructor failure, such as a size of zero or less, skips every later block.
    ''' </summary>
    Private Sub SetupFontProperties()
        'Setup text fonts to reflect all configured props and add labels to the panel
        Try
            'Set font for X axis labels
            If _fontBoldX Then
                If _fontItalicX Then
                    _lblFontX = New Font(_fontNameX, _fontSizeX, FontStyle.Bold Or FontStyle.Italic)
                Else
                    _lblFontX = New Font(_fontNameX, _fontSizeX, FontStyle.Bold)
                End If
            Else
                If _fontItalicX Then
                    _lblFontX = New Font(_fontNameX, _fontSizeX, FontStyle.Italic)
                Else
                    _lblFontX = New Font(_fontNameX, _fontSizeX, FontStyle.Regular)
                End If
            End If
            ' The preview label carries the font and color, so the edit panel opens with exactly
            ' what is stored in the fields.
            Font_Name_X.Font = _lblFontX
            Font_Name_X.ForeColor = _fontColorX

            'Set font for Y axis labels
            If _fontBoldY Then
                If _fontItalicY Then
                    _lblFontY = New Font(_fontNameY, _fontSizeY, FontStyle.Bold Or FontStyle.Italic)
                Else
                    _lblFontY = New Font(_fontNameY, _fontSizeY, FontStyle.Bold)
                End If
            Else
                If _fontItalicY Then
                    _lblFontY = New Font(_fontNameY, _fontSizeY, FontStyle.Italic)
                Else
                    _lblFontY = New Font(_fontNameY, _fontSizeY, FontStyle.Regular)
                End If
            End If
            Font_Name_Y.Font = _lblFontY
            Font_Name_Y.ForeColor = _fontColorY

            'Set font for Legend Title
            If _legendTitleFontBold Then
                If _legendTitleFontItalic Then
                    _titleFont = New Font(_legendTitleFontName, _legendTitleFontSize, FontStyle.Bold Or
                        FontStyle.Italic)
                Else
                    _titleFont = New Font(_legendTitleFontName, _legendTitleFontSize, FontStyle.Bold)
                End If
            Else
                If _legendTitleFontItalic Then
                    _titleFont = New Font(_legendTitleFontName, _legendTitleFontSize, FontStyle.Italic)
                Else
                    _titleFont = New Font(_legendTitleFontName, _legendTitleFontSize, FontStyle.Regular)
                End If
            End If
            Legend_Title_Font_Name.Font = _titleFont
            Legend_Title_Font_Name.ForeColor = _titleFontColor

            'Set font for Legend Items
            If _legendFontBold Then
                If _legendFontItalic Then
                    _legendFont = New Font(_legendFontName, _legendFontSize, FontStyle.Bold Or
                        FontStyle.Italic)
                Else
                    _legendFont = New Font(_legendFontName, _legendFontSize, FontStyle.Bold)
                End If
            Else
                If _legendFontItalic Then
                    _legendFont = New Font(_legendFontName, _legendFontSize, FontStyle.Italic)
                Else
                    _legendFont = New Font(_legendFontName, _legendFontSize, FontStyle.Regular)
                End If
            End If
            Legend_Font_Name.Font = _legendFont
            Legend_Font_Name.ForeColor = _legendColor

            'Set font for Data Values on chart
            If _dataFontBold Then
                If _dataFontItalic Then
                    _lblFontData = New Font(_dataFontName, _dataFontSize, FontStyle.Bold Or FontStyle.Italic)
                Else
                    _lblFontData = New Font(_dataFontName, _dataFontSize, FontStyle.Bold)
                End If
            Else
                If _dataFontItalic Then
                    _lblFontData = New Font(_dataFontName, _dataFontSize, FontStyle.Italic)
                Else
                    _lblFontData = New Font(_dataFontName, _dataFontSize, FontStyle.Regular)
                End If
            End If
            Data_Font_Name.Font = _lblFontData
            Data_Font_Name.ForeColor = _dataColor

            'Set font for X and Y axis title (text)
            If _lblXYFontBold Then
                If _lblXYFontItalic Then
                    _lblXYFont = New Font(_lblXYFontName, _lblXYFontSize, FontStyle.Bold Or FontStyle.Italic)
                Else
                    _lblXYFont = New Font(_lblXYFontName, _lblXYFontSize, FontStyle.Bold)
                End If
            Else
                If _lblXYFontItalic Then
                    _lblXYFont = New Font(_lblXYFontName, _lblXYFontSize, FontStyle.Italic)
                Else
                    _lblXYFont = New Font(_lblXYFontName, _lblXYFontSize, FontStyle.Regular)
                End If
            End If
            LblXY_Font_Name.Font = _lblXYFont
            LblXY_Font_Name.ForeColor = _lblXYColor
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Turns a saved label-format name into a .NET composite format string. For example,
    ''' "Currency-2" gives "{0:c2}", and "Percent-1" gives "{0:p1}", which shows 0.125 as a
    ''' one-decimal percent in the current culture. The match is exact, so "Text", empty strings and
    ''' unknown names all get the general "{0:G}".
    ''' </summary>
    Private Function TranslateLabelFormat(propValue As String) As String
        TranslateLabelFormat = ""
        Try
            'Convert saved property label value to VB Format
            Select Case propValue
                Case "Number-0" : TranslateLabelFormat = "{0:n0}"
                Case "Number-1" : TranslateLabelFormat = "{0:n1}"
                Case "Number-2" : TranslateLabelFormat = "{0:n2}"
                Case "Currency-0" : TranslateLabelFormat = "{0:c0}"
                Case "Currency-2" : TranslateLabelFormat = "{0:c2}"
                Case "Percent-0" : TranslateLabelFormat = "{0:p0}"
                Case "Percent-1" : TranslateLabelFormat = "{0:p1}"
                Case "Percent-2" : TranslateLabelFormat = "{0:p2}"
                Case "Date" : TranslateLabelFormat = "{0:d}"
                Case Else : TranslateLabelFormat = "{0:G}"
            End Select
        Catch ex As Exception
            ' Any failure still returns the general format, so callers always get a usable format
            ' string.
            TranslateLabelFormat = "{0:G}"
        End Try
    End Function
    ''' <summary>
    ''' Applies the font panel's settings to the label named in _lblToUpdate. The panel is hidden
    ''' and pnlProps1 re-enabled before the Font is built, so the dialog is unlocked even when
    ''' building the font throws.
    ''' </summary>
    Private Sub btnFontOK_Click(sender As Object, e As EventArgs) Handles btnFontOK.Click
        Dim fontText, fontSize As String : Dim fontSelected As Font = Nothing

        fontText = cboFontName.Text : fontSize = cboFontSize.Text
        Try
            'Save changes to the property in the dataGrid and update font object
            pnlFonts.Visible = False
            pnlProps1.Enabled = True
            ' A size that IsNumeric rejects, such as "abc" or "", becomes 10. A size such as
            ' "12.5" passes and becomes 12.5 through CSng.
            If IsNumeric(fontSize) = False Then fontSize = "10" 'default Size
            If chkFontBold.Checked Then
                If chkFontItalic.Checked Then
                    fontSelected = New Font(fontText, CSng(fontSize), FontStyle.Bold Or FontStyle.Italic)
                Else
                    fontSelected = New Font(fontText, CSng(fontSize), FontStyle.Bold)
                End If
            Else
                If chkFontItalic.Checked Then
                    fontSelected = New Font(fontText, CSng(fontSize), FontStyle.Italic)
                Else
                    fontSelected = New Font(fontText, CSng(fontSize), FontStyle.Regular)
                End If
            End If

            'Update font object for specified property
            Select Case _lblToUpdate
                Case Font_Name_X.Name
                    _lblFontX = fontSelected
                    Font_Name_X.Font = fontSelected
                    Label_Format_X.Text = cboFontFormat.Text
                    Font_Name_X.ForeColor = lblColor.ForeColor

                Case Font_Name_Y.Name
                    _lblFontY = fontSelected
                    Font_Name_Y.Font = fontSelected
                    Label_Format_Y.Text = cboFontFormat.Text
                    Font_Name_Y.ForeColor = lblColor.ForeColor

                Case Legend_Title_Font_Name.Name
                    _titleFont = fontSelected
                    Legend_Title_Font_Name.Font = fontSelected
                    Legend_Title_Font_Name.ForeColor = lblColor.ForeColor

                Case Legend_Font_Name.Name
                    _legendFont = fontSelected
                    Legend_Font_Name.Font = fontSelected
                    Legend_Font_Format.Text = cboFontFormat.Text
                    Legend_Font_Name.ForeColor = lblColor.ForeColor

                Case Data_Font_Name.Name
                    _lblFontData = fontSelected
                    Data_Font_Name.Font = fontSelected
                    _dataFontFormat = cboFontFormat.Text
                    Data_Font_Format.Text = _dataFontFormat
                    Data_Font_Name.ForeColor = lblColor.ForeColor

                Case LblXY_Font_Name.Name
                    _lblXYFont = fontSelected
                    LblXY_Font_Name.Font = fontSelected
                    LblXY_Font_Format.Text = "Text"
                    LblXY_Font_Name.ForeColor = lblColor.ForeColor

                ' An unmatched name applies nothing, so the new Font and color are dropped.
                Case Else
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ' Font control code - end
    Private Sub btnFontColor_Click(sender As Object, e As EventArgs) Handles btnFontColor.Click
        ' If the color dialog call fails, the assignment is skipped and cColor keeps the current
        ' color. lblColor only holds the chosen color until OK copies it to the target label.
        On Error Resume Next
        Dim cColor As Color = lblColor.ForeColor
        cColor = gDialogs.ShowColorDialog(cColor, True)
        lblColor.ForeColor = cColor
    End Sub

    ''' <summary>
    ''' Panel edits are discarded, because only btnFontOK_Click writes to the fields and labels.
    ''' </summary>
    Private Sub btnFontCancel_Click(sender As Object, e As EventArgs) Handles btnFontCancel.Click
        pnlFonts.Visible = False
        pnlProps1.Enabled = True
    End Sub

    ''' <summary>
    ''' Each font button sets _lblToUpdate before calling UpdateFontSettings, which uses it to find
    ''' the label, and btnFontOK_Click later uses the same value to pick the target. The button
    ''' passes its label's current format text and color.
    ''' </summary>
    Private Sub btnFont_X_Click(sender As Object, e As EventArgs) Handles btnFont_X.Click
        _lblToUpdate = Font_Name_X.Name
        UpdateFontSettings(Label_Format_X.Text, Font_Name_X.ForeColor)
    End Sub

    Private Sub btnFont_Y_Click(sender As Object, e As EventArgs) Handles btnFont_Y.Click
        _lblToUpdate = Font_Name_Y.Name
        UpdateFontSettings(Label_Format_Y.Text, Font_Name_Y.ForeColor)
    End Sub

    Private Sub btnXYLabels_Click(sender As Object, e As EventArgs) Handles btnXYLabels.Click
        _lblToUpdate = LblXY_Font_Name.Name
        ' The XY axis titles have no number format, so "Text" is passed.
        UpdateFontSettings("Text", LblXY_Font_Name.ForeColor)
    End Sub

    Private Sub btnFontValues_Click(sender As Object, e As EventArgs) Handles btnFontValues.Click
        _lblToUpdate = Data_Font_Name.Name
        UpdateFontSettings(Data_Font_Format.Text, Data_Font_Name.ForeColor)
    End Sub

    Private Sub btnFont_Title_Click(sender As Object, e As EventArgs) Handles btnFont_Title.Click
        _lblToUpdate = Legend_Title_Font_Name.Name
        ' The legend title also has no number format, so "Text" is passed here too.
        UpdateFontSettings("Text", Legend_Title_Font_Name.ForeColor)
    End Sub

    Private Sub btnFontLegend_Click(sender As Object, e As EventArgs) Handles btnFontLegend.Click
        _lblToUpdate = Legend_Font_Name.Name
        UpdateFontSettings(Legend_Font_Format.Text, Legend_Font_Name.ForeColor)
    End Sub

    ''' <summary>
    ''' Fills the font panel from the label named in _lblToUpdate and opens it. An empty
    ''' _lblToUpdate does nothing. The search covers only the direct children of pnlProps1. If no
    ''' child has that name, or the control is not a Label, the lookup throws, the exception is
    ''' logged and the panel stays hidden.
    ''' </summary>
    Private Sub UpdateFontSettings(formatText As String, labelColor As Color)
        Dim propLabel As Label = Nothing
        Try
            'Show property sheet setup for font
            If _lblToUpdate.Length > 0 Then
                ' An empty format text is shown as "Text".
                If formatText.Length = 0 Then formatText = "Text" 'default value
                'Locate label and pick-up font info
                Dim controlCollection As Control() = pnlProps1.Controls.Find(_lblToUpdate, False)
                If controlCollection IsNot Nothing Then
                    ' Controls.Find returns an array, so the first match with that name is used.
                    propLabel = CType(controlCollection(0), Label)
                    If propLabel IsNot Nothing Then
                        '3-24-2016 - change in function to acquire control names for pnlProps
                        lblColor.ForeColor = propLabel.ForeColor
                        'Setup font name, size, format, italic, bold
                        Dim lf As Font = propLabel.Font
                        ' The font size is shown through ToString, so btnFontOK_Click later reads
                        ' it back from cboFontSize.Text as text.
                        cboFontName.Text = lf.Name
                        cboFontSize.Text = lf.Size.ToString
                        ' The legend title and XY title labels display only text, so their format
                        ' combo is disabled and forced to "Text". The combo is re-enabled for the
                        ' four formatted labels.
                        Select Case _lblToUpdate
                            'disable editing of prop- for these two labels
                            Case "Legend_Title_Font_Name", "LblXY_Font_Name"
                                cboFontFormat.Enabled = False
                                formatText = "Text"
                            Case Else
                                cboFontFormat.Enabled = True
                        End Select
                        ' The italic and bold boxes are set from the label's current font, so
                        ' pressing OK without changes rebuilds an equal font.
                        cboFontFormat.Text = formatText
                        chkFontItalic.Checked = lf.Italic
                        chkFontBold.Checked = lf.Bold

                        ' Moves focus to the font name so the user can start editing right away.
                        cboFontName.Select()

                        'display font panel
                        pnlProps1.Enabled = False
                        pnlFonts.Visible = True
                    End If
                    ' The local array reference is cleared. The found label keeps its font and
                    ' color unchanged until OK writes to it.
                    controlCollection = Nothing
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub
End Class
