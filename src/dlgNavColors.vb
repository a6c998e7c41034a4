''' <summary>
''' A color-legend dialog that edits up to fifteen rows, each pairing a field value (row combo) with
''' a color (picked by the row's button, stored as the row text box's ForeColor and shown as the row
''' label's BackColor). PromptForNavColors runs it modally and hands back the pipe-delimited values
''' and ARGB integers through its ByRef arguments. DisplayNavColors reuses the same controls as a
''' read-only, modeless legend. Both paths share _lastCtrl and rely on the naming pattern ComboBoxN,
''' TextBoxN, lblN and ButtonN to find a row's controls. FillComboLists must fill the row combos
''' before LoadColorsInLists runs, because loading only selects saved values already present in a
''' combo's items.
''' </summary>
Friend Class dlgNavColors
    Inherits baseDlg
    Private _isDisplayOnly As Boolean = False
    ''' <summary>
    ''' Highest row number searched by every row loop; a row whose controls are not found under the
    ''' numbered names is skipped.
    ''' </summary>
    Private _lastCtrl As Integer = 15
    Private _tableName As String = ""
    Private _origClrField As String = ""
    ''' <summary>
    ''' When set, each row loaded with a saved value is reduced to that single combo item, so its
    ''' color can change but its value cannot.
    ''' </summary>
    Private _lockFieldValues As Boolean = False

    ''' <summary>
    ''' Returns True only when the user presses OK. Only then are the ByRef arguments rewritten; on
    ''' Cancel or a caught error they keep the caller's values. If "&lt;No Colors&gt;" is chosen,
    ''' the color strings and selectedColorField come back empty and colorsDisabled is left
    ''' untouched.
    ''' </summary>
    Friend Function PromptForNavColors(ByRef fldList As ArrayList,
                                       ByRef colorValues As String,
                                       ByRef colorInts As String,
                                       ByRef colorsDisabled As Boolean,
                                       ByRef selectedColorField As String,
                                       colorFields As String,
                                       tableName As String,
                                       Optional showDisableCheckbox As Boolean = True,
                                       Optional lockFieldValues As Boolean = False) As Boolean
        Dim retFlag As Boolean = False
        Dim flds() As String = Nothing
        Dim i As Integer = 0

        Try
            _myName = "dlgNavColors."
            _allowEnterToCloseForm = False
            _isClosing = False
            _isDisplayOnly = False

            _tableName = tableName
            _origClrField = selectedColorField
            _lockFieldValues = lockFieldValues
            ' The defaults separator and button only make sense when the application has a
            ' scheduler status field to reload from.
            sepDefaults.Visible = (gApp.SchedulerStatusField.Length > 0)
            btnDefaults.Visible = (gApp.SchedulerStatusField.Length > 0)

            ' For example, "Status|Priority" yields two choices, while a string without a bar
            ' becomes the single choice, and an empty string gives one empty item.
            ReDim flds(0)
            If colorFields.Contains("|") Then
                flds = colorFields.Split("|"c)
            Else
                flds(0) = colorFields
            End If

            'Set values
            MinimumSize = New Size(500, 612)

            'Bind values
            With cboColorField
                .Items.Clear()
                .Sorted = True
                For Each fld As String In flds
                    .Items.Add(fld)
                Next
                ' A selected field that is not among the choices leaves the combo text unchanged.
                If .Items.Contains(selectedColorField) Then
                    .Text = selectedColorField
                End If
            End With

            flds = Nothing

            If showDisableCheckbox Then
                chkDisable.Checked = colorsDisabled
                chkDisable.Visible = True
            Else
                chkDisable.Checked = False
                chkDisable.Visible = False
            End If
            ' Passing False keeps the row text, and this fill must come before LoadColorsInLists
            ' so the saved values can be found in the row combos.
            Call FillComboLists(fldList, False)
            Call LoadColorsInLists(colorValues, colorInts)

            FormBorderStyle = FormBorderStyle.Sizable
            gForms.LocateMe(Me, False, "", False, False)

            'Show dialog
            If ShowDialog() = Windows.Forms.DialogResult.OK Then
                retFlag = True
                colorValues = ""  'Return the color data to the caller
                colorInts = ""
                ' This tests the field the user selected in the combo.
                If cboColorField.Text = "<No Colors>" Then
                    selectedColorField = ""
                Else
                    ' Rows are read in order and reading stops at the first row with empty combo
                    ' text, so rows after a blank one are dropped. For example, "Open" in red and
                    ' "Closed" in green give "Open|Closed" and "-65536|-16744448". A row with a
                    ' value but no picked color returns black's ARGB.
                    For i = 1 To _lastCtrl
                        Dim cbo As ComboBox = tblPanel1.Controls("ComboBox" & i.ToString)
                        Dim txt As TextBox = tblPanel1.Controls("TextBox" & i.ToString)

                        If cbo IsNot Nothing Then
                            If cbo.Text.Length > 0 Then
                                colorValues &= cbo.Text & "|"
                                colorInts &= txt.ForeColor.ToArgb.ToString & "|"
                            Else
                                Exit For
                            End If
                        End If
                    Next
                    ' A hidden checkbox is forced off so colorsDisabled is returned as False.
                    If Not showDisableCheckbox Then chkDisable.Checked = False  'Clear even if it is hidden
                    ' Removes the separator appended after the last row.
                    colorValues = colorValues.TrimEnd("|"c)
                    colorInts = colorInts.TrimEnd("|"c)
                    colorsDisabled = chkDisable.Checked
                    selectedColorField = cboColorField.Text
                End If
            End If

            ' The window position is saved whether the dialog ended with OK or Cancel.
            gForms.LocateMeSave(Me, "")
        Catch ex As Exception
            gLogs.WriteErrorLog("PromptForNavColors Failed:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

        Return retFlag
    End Function

    ''' <summary>
    ''' Fills the rows from two parallel pipe-delimited lists, with entry i-1 going to row i. An
    ''' empty label list leaves every row as it is.
    ''' </summary>
    Private Sub LoadColorsInLists(colorLbls As String, colorInts As String)
        Dim i As Integer = 0

        Try
            If colorLbls.Length > 0 Then
                Dim lbls() As String = colorLbls.Split("|"c)
                Dim ints() As String = colorInts.Split("|"c)

                For i = 1 To _lastCtrl
                    Dim cbo As ComboBox = tblPanel1.Controls("ComboBox" & i.ToString)
                    Dim txt As TextBox = tblPanel1.Controls("TextBox" & i.ToString)
                    Dim lbl As Label = tblPanel1.Controls("lbl" & i.ToString)
                    Dim btn As Button = tblPanel1.Controls("Button" & i.ToString)

                    ' All four controls must exist before a row is touched.
                    If cbo IsNot Nothing And txt IsNot Nothing And btn IsNot Nothing And lbl IsNot Nothing Then
                        ' Rows past the end of the list are blanked. For example, a three-entry
                        ' list clears rows 4 to 15.
                        If i - 1 <= lbls.GetUpperBound(0) Then
                            txt.Visible = True
                            Dim clr As Color = Color.Black

                            ' A saved value is only applied if the row combo offers it. For
                            ' example, "Closed" after the field's values changed leaves the row
                            ' blank with a transparent label, but the row is still shown.
                            If cbo.Items.Contains(lbls(i - 1)) Then
                                cbo.Text = lbls(i - 1)
                                txt.Text = "X"
                                ' A missing or non-numeric color stays black, which the dialog
                                ' treats as no color.
                                If IsNumeric(ints(i - 1)) Then clr = Color.FromArgb(CInt(ints(i - 1)))
                                lbl.BackColor = clr
                                If _lockFieldValues And lbls(i - 1).Length > 0 Then
                                    'Limit to the selected color field when we are locking down values
                                    cbo.Items.Clear()
                                    cbo.Items.Add(lbls(i - 1))
                                    cbo.Text = lbls(i - 1)
                                End If
                            Else
                                txt.Text = ""
                                lbl.BackColor = Color.Transparent
                            End If
                            ' ForeColor is where the row's color is kept; ButtonClick seeds the
                            ' picker from it and PromptForNavColors reads it back on OK.
                            txt.ForeColor = clr
                        Else
                            txt.Text = ""
                            cbo.Text = ""
                            lbl.BackColor = Color.Transparent
                            lbl.ForeColor = Color.Black
                        End If
                    End If
                Next
                lbls = Nothing
                ints = Nothing
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Each row whose number is not above fldList.Count gets a blank item plus every value. For
    ''' example, three values fill rows 1 to 3, and rows 4 to 15 get empty lists and are cleared.
    ''' </summary>
    Private Sub FillComboLists(ByRef fldList As ArrayList, Optional clearSelections As Boolean = False)
        Dim i As Integer = 0

        Try
            For i = 1 To _lastCtrl
                Dim cbo As ComboBox = tblPanel1.Controls("ComboBox" & i.ToString)

                If cbo IsNot Nothing Then
                    With cbo
                        .Items.Clear()
                        .Sorted = True
                        If i <= fldList.Count Then
                            ' The blank item lets the user empty a row, which ends the list when
                            ' OK is pressed.
                            .Items.Add("")   'Add a line for null
                            For Each fld As String In fldList
                                .Items.Add(fld)
                            Next
                        Else
                            ' The parameter is reused as a flag; later rows have larger numbers,
                            ' so they are also past the count and get cleared.
                            clearSelections = True
                        End If
                        If clearSelections Then
                            Dim txt As TextBox = tblPanel1.Controls("TextBox" & i.ToString)
                            Dim lbl As Label = tblPanel1.Controls("lbl" & i.ToString)
                            Dim btn As Button = tblPanel1.Controls("Button" & i.ToString)

                            cbo.Text = ""
                            txt.Text = ""
                            btn.Text = ""
                            lbl.BackColor = Color.Transparent
                            lbl.ForeColor = Color.Black
                        End If
                    End With
                End If
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Choosing a color field rebuilds every row's value list from that column of _tableName and
    ''' clears all selections.
    ''' </summary>
    Private Sub cboColorField_SelectedValueChanged(sender As Object, e As EventArgs) Handles cboColorField.SelectedValueChanged
        Dim fld As String = cboColorField.Text

        Try
            If fld.Length > 0 Then
                ' The column name is formed from the displayed name. For example, "Job Status"
                ' becomes "Job_Status".
                fld = fld.Replace(" ", "_")
                Dim list As ArrayList = gBase.ReadFieldList(_tableName, fld, "IsDeleted = 'No'", "", False, False)
                ' With no list returned, row 1 gets a blank-only list and every other row is
                ' cleared.
                If list Is Nothing Then
                    list = New ArrayList()
                    list.Add("")
                End If
                Call FillComboLists(list, True)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnDefaults_Click(sender As Object, e As EventArgs) Handles btnDefaults.Click
        If MessageBox.Show("Do you want to reload the default drop-down values and colors?", "Reset to Default?",
                           MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
            'Load initial colors from the app
            cboColorField.Text = gApp.SchedulerStatusField
            ' The field is set first so that any value-list rebuild it causes happens before the
            ' default values and colors are selected from those lists.
            Call LoadColorsInLists(gApp.SchedulerStatusList, gApp.SchedulerStatusColors)
        End If
    End Sub

    ''' <summary>
    ''' Shows the colors as a read-only legend in a modeless, topmost window: each value appears in
    ''' its text box with the saved color as BackColor, and the combos, labels and buttons are
    ''' hidden.
    ''' </summary>
    Friend Sub DisplayNavColors(colorValues As String, colorInts As String, colorField As String)
        Dim controlsWidth As Integer = ComboBox1.Width
        Dim txtWidth As Integer = TextBox1.Width
        Dim vPosition As Integer = tblPanel1.Top + 80
        Dim hPosition As Integer = tblPanel1.Left + controlsWidth + 48
        Dim i As Integer = 0

        Try
            _myName = "dlgNavLegend."
            _allowEnterToCloseForm = False
            _isClosing = False
            _isDisplayOnly = True

            'Set controls visible state
            cboColorField.Items.Add(colorField)
            cboColorField.Text = colorField
            cboColorField.Visible = False
            lblClrFld.Visible = False
            chkDisable.Visible = False

            sepDefaults.Visible = False
            btnDefaults.Visible = False

            MinimumSize = New Size(0, 0)

            If colorValues.Length > 0 Then
                Dim lbls() As String = colorValues.Split("|"c)
                Dim ints() As String = colorInts.Split("|"c)
                Dim j As Integer = 0

                For j = 1 To _lastCtrl
                    Dim cbo As ComboBox = tblPanel1.Controls("ComboBox" & j.ToString)
                    Dim txt As TextBox = tblPanel1.Controls("TextBox" & j.ToString)
                    Dim lbl As Label = tblPanel1.Controls("lbl" & j.ToString)
                    Dim btn As Button = tblPanel1.Controls("Button" & j.ToString)

                    If cbo IsNot Nothing And txt IsNot Nothing And btn IsNot Nothing And lbl IsNot Nothing Then
                        btn.Visible = False   'Hide all buttons
                        ' The widths are swapped so the text box, which now shows the value, gets
                        ' the wider combo width.
                        cbo.Width = txtWidth
                        cbo.Visible = False
                        lbl.Width = txtWidth
                        lbl.Visible = False
                        txt.Width = controlsWidth
                        txt.TabStop = False

                        If j - 1 <= lbls.GetUpperBound(0) Then
                            txt.Visible = True
                            txt.Text = lbls(j - 1)
                            Dim clr As Color = Color.Transparent
                            ' A missing or non-numeric color leaves the row transparent.
                            If IsNumeric(ints(j - 1)) Then clr = Color.FromArgb(CInt(ints(j - 1)))
                            txt.BackColor = clr
                            txt.ForeColor = Color.Black
                            ' The minimum height grows by one row each time. For example, a panel
                            ' top of 10 and three 20-pixel rows gives 10 + 80 + 66 + 30 = 186.
                            vPosition += (txt.Height + 2)
                        Else
                            txt.Visible = False
                        End If
                    End If
                Next
                lbls = Nothing
                ints = Nothing
            End If
            vPosition += 30

            'Set limits
            MinimumSize = New Size(hPosition, vPosition)
            btnOK.Visible = False
            btnCancel.Text = "Close"
            Text = "Current " & cboColorField.Text & " Colors"

            'Relocate and show
            FormBorderStyle = FormBorderStyle.Sizable
            ' The legend's position is kept under its own name, separate from the modal prompt,
            ' which passes an empty name.
            gForms.LocateMe(Me, True, _myName, False, False)
            Show()
            BringToFront()
            TopMost = True
        Catch ex As Exception
            gLogs.WriteErrorLog("DisplayNavColors Failed:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try
    End Sub

    ''' <summary>
    ''' Finds the row from the button name, so "Button7" gives "7" and targets TextBox7 and lbl7. It
    ''' then opens the color picker seeded with that row's current color.
    ''' </summary>
    Private Sub ButtonClick(sender As Object, e As EventArgs) Handles Button1.Click, Button2.Click, Button3.Click,
        Button4.Click, Button5.Click, Button6.Click, Button7.Click, Button8.Click, Button9.Click, Button10.Click,
        Button11.Click, Button12.Click, Button13.Click, Button14.Click, Button15.Click
        Dim btn As Button = CType(sender, Button)
        Dim ctrlNbr As String = ""
        Dim cClr As Color = Color.Black

        Try
            If btn IsNot Nothing Then
                ctrlNbr = btn.Name.Replace("Button", "")
                Dim txt As TextBox = tblPanel1.Controls("TextBox" & ctrlNbr)
                Dim lbl As Label = tblPanel1.Controls("lbl" & ctrlNbr)

                If txt IsNot Nothing Then
                    cClr = txt.ForeColor
                    Dim nClr As Color = gDialogs.ShowColorDialog(cClr, True)

                    txt.ForeColor = nClr
                    ' Choosing black removes the row's mark and makes its label transparent.
                    If nClr <> Color.Black Then   'Black represents "no color"
                        txt.Text = "X"
                        lbl.BackColor = nClr
                    Else
                        txt.Text = ""
                        lbl.BackColor = Color.Transparent
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Call TryOKClick()
    End Sub

    ''' <summary>
    ''' Setting DialogResult closes the modal dialog, and ShowDialog in PromptForNavColors then sees
    ''' OK.
    ''' </summary>
    Private Sub TryOKClick()
        Try
            If ValidateInput() Then
                _isClosing = True
                DialogResult = Windows.Forms.DialogResult.OK
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The modeless legend is not closed by DialogResult, so it saves its position and closes
    ''' itself; the modal prompt closes through Cancel and saves its position in PromptForNavColors.
    ''' </summary>
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        On Error Resume Next
        _isClosing = True
        If _isDisplayOnly Then
            gForms.LocateMeSave(Me, _myName)
            Me.Close()
        Else
            DialogResult = Windows.Forms.DialogResult.Cancel
        End If
    End Sub

    ''' <summary>
    ''' TryOKClick only closes with OK when this returns True; a thrown error is logged and yields
    ''' False.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Dim retFlag As Boolean = False

        Try
            'Set return flag
            retFlag = True
        Catch ex As Exception
            retFlag = False
            gLogs.WriteErrorLog("ValidateInput" & vbCrLf & ex.Message, ex.ToString, False)
        End Try

        Return retFlag
    End Function

End Class
