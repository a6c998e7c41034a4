' Lets the user rename and show or hide the fields of a table's form, then saves those choices as
' pipe-delimited strings. LoadFormEditorControls splits the incoming strings into parallel arrays
' indexed by field position. SetupInterface then turns each eligible field into a row of label,
' textbox and checkbox, reusing Label0, Textbox0 and Checkbox0 for the first row and creating the
' rest with AddControlRow. Edits raise _IsChanged through SetChangedStatus. OK copies the controls
' back into the arrays with ReadCustomOptions, joins them, passes them to gBase.SaveCustomOptions
' and raises _OptionsUpdated, while Cancel and the two reset buttons write stored or default
' values back into the controls.
Imports System.Windows.Forms

Friend Class ctrlCustomOpts
    ''' <summary>
    ''' Parallel arrays split from pipe-delimited strings, all indexed by the same field position,
    ''' so every string given to LoadFormEditorControls needs at least as many entries as fldNames
    ''' or indexing throws. The _custom arrays hold the current user values and are overwritten in
    ''' place by ReadCustomOptions.
    ''' </summary>
    Private _fldNames() As String = Nothing
    Private _fldLabelsDef() As String = Nothing
    Private _fldVisibleDef() As String = Nothing
    Private _fldGroupsDef() As String = Nothing
    Private _fldRequiredDef() As String = Nothing
    Private _customLabels() As String = Nothing
    Private _customVisible() As String = Nothing
    Private _customRequired() As String = Nothing
    Private _tableName As String = ""
    ''' <summary>
    ''' Passed through unchanged to SaveCustomOptions and to the _OptionsUpdated event as the
    ''' section tag.
    ''' </summary>
    Private _customTag As String = ""
    Private _lblsTemp As String = ""
    Private _vissTemp As String = ""
    ''' <summary>
    ''' Gates SetChangedStatus, so TextChanged and CheckedChanged events raised while rows are being
    ''' filled do not count as user edits.
    ''' </summary>
    Private _isLoaded As Boolean = False
    Private _hasChanges As Boolean = False
    ''' <summary>
    ''' Raised after each save attempt from OK, carrying the joined strings and whether
    ''' SaveCustomOptions succeeded.
    ''' </summary>
    Friend Event _OptionsUpdated(settingsWereUpdated As Boolean, tableName As String, sectionTag As String, fldNames As String, fldLabels As String, fldVisible As String)
    Friend Event _IsChanged(hasChanges As Boolean)

#Region "User Control Loader"
    Private _controlNames As String() = "Label|Textbox|Checkbox".Split("|")
    ''' <summary>
    ''' Fields named in mData.SystemFields never get a row, and ReadCustomOptions and Cancel leave
    ''' their entries untouched.
    ''' </summary>
    Private _sysFlds As String() = mData.SystemFields.Split("|")

    Friend Sub LoadFormEditorControls(fldNames As String, fldLabelsDef As String, fldVisibleDef As String,
                                      fldGroupsDef As String, fldRequiredDef As String,
                                      customLabels As String, customVisible As String, customRequired As String, tableName As String,
                                      Optional customTag As String = "", Optional formTitle As String = "")
        Try
            ' Cleared first so that loading values into the template controls does not enable OK
            ' and Cancel.
            _isLoaded = False
            _hasChanges = False
            Me.AutoScroll = True
            ' With no title given, a table name such as Work_Orders shows as Work Orders.
            If formTitle.Length = 0 Then formTitle = tableName.Replace("_", " ")
            lblTitle.Text = "Customize the " & formTitle & " Form"
            _lblsTemp = customLabels
            _vissTemp = customVisible
            _customTag = customTag

            _tableName = tableName
            _fldNames = fldNames.Split("|")
            _fldLabelsDef = fldLabelsDef.Split("|")
            ' Any g markers are stripped before splitting, so a default like x|xg| becomes x, x
            ' and an empty entry; the _customVisible fallback below uses this stripped string too.
            fldVisibleDef = fldVisibleDef.Replace("g", "")
            _fldVisibleDef = fldVisibleDef.Split("|")
            _fldGroupsDef = fldGroupsDef.Split("|")
            _fldRequiredDef = fldRequiredDef.Split("|")
            ' An empty custom string means nothing has been customized yet, so each custom array
            ' starts as a copy of its default.
            If customLabels.Length > 0 Then
                _customLabels = customLabels.Split("|")
            Else
                _customLabels = fldLabelsDef.Split("|")
            End If
            If customVisible.Length > 0 Then
                _customVisible = customVisible.Split("|")
            Else
                _customVisible = fldVisibleDef.Split("|")
            End If
            If customRequired.Length > 0 Then
                _customRequired = customRequired.Split("|")
            Else
                _customRequired = fldRequiredDef.Split("|")
            End If

            ' Old rows must go before SetupInterface starts laying out again from just below
            ' Textbox0.
            ClearControls()
            SetupInterface()
            _isLoaded = True
            ' Runs after _isLoaded is set, so it really disables OK and Cancel and raises
            ' _IsChanged(False).
            SetChangedStatus(False)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Sub CloseControl()
        ' Errors are ignored so teardown runs every step; afterwards LoadFormEditorControls must
        ' run again before any button handler, since they all index these arrays.
        On Error Resume Next
        Panel1.Visible = False
        lblTitle.Text = ""
        ClearControls()
        _controlNames = Nothing
        _fldNames = Nothing
        _fldLabelsDef = Nothing
        _fldVisibleDef = Nothing
        _fldGroupsDef = Nothing
        _fldRequiredDef = Nothing
        _customRequired = Nothing
        _customLabels = Nothing
        _customVisible = Nothing
    End Sub

    Private Sub ClearControls()
        Dim eIdx As Integer = 0
        Try
            Panel1.SuspendLayout()
            ' Passes repeat until no more than five controls remain, the count this loop leaves in
            ' place; only rows named with the _LBL, _TXT or _CHK suffix by AddControlRow are
            ' removed.
            While Panel1.Controls.Count > 5
                For Each ctrl As Control In Panel1.Controls
                    Dim ctrlName As String = ctrl.Name
                    If ctrlName.EndsWith("_LBL") Or ctrlName.EndsWith("_TXT") Or ctrlName.EndsWith("_CHK") Then
                        ctrl.Visible = False
                        Panel1.Controls.Remove(ctrl)
                        ctrl.Dispose()
                    End If
                Next ctrl
            End While
            ' Resets the layout cursor to 4 pixels below the template textbox and the tab order to
            ' zero.
            _nextTop = Textbox0.Top + Textbox0.Height + 4
            _nextTab = 0
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            Panel1.ResumeLayout()
            Panel1.Refresh()
        End Try
    End Sub

    Private _nextTop As Integer = 0
    Private _nextTab As Integer = 0
    ''' <summary>
    ''' Index of the field shown in the template controls, or -1 when none; the handlers use it to
    ''' swap in Textbox0 and Checkbox0, which are not named after a field.
    ''' </summary>
    Private _templateIdx As Integer = -1
    Private Sub SetupInterface()
        Dim eIdx As Integer = 0
        ' Counts eligible fields from -1, so the first one reaches 0 and takes the template row.
        Dim startTop As Integer = -1
        _templateIdx = -1
        Try
            _nextTop = Textbox0.Top + Textbox0.Height + 4
            _nextTab = 0
            Panel1.SuspendLayout()
            If _fldNames IsNot Nothing Then
                Dim upper As Integer = _fldNames.GetUpperBound(0)
                For eIdx = 0 To upper
                    If Not _sysFlds.Contains(_fldNames(eIdx)) Then
                        ' A field gets a row only if it is visible by default and has a non-empty
                        ' custom label. With fields ID|Name|Notes|Phone, where ID is a system
                        ' field and the default visible entry for Notes is empty, Name takes the
                        ' template row (_templateIdx 1) and Phone gets a new row.
                        If _fldVisibleDef(eIdx).Length > 0 And _customLabels(eIdx).Length > 0 Then
                            startTop += 1
                            If startTop > 0 Then
                                AddControlRow(eIdx)
                            Else
                                'use previously added controls
                                _templateIdx = eIdx
                                Label0.Text = _fldLabelsDef(eIdx)
                                Textbox0.Text = _customLabels(eIdx)
                                Checkbox0.Checked = _customVisible(eIdx).Length > 0
                                'set tab indexes for controls - they need to be in display order so that tab works correctly
                                Textbox0.TabIndex = _nextTab : _nextTab += 1
                                Checkbox0.TabIndex = _nextTab : _nextTab += 1
                            End If
                        End If
                    End If
                Next eIdx
            End If
            Textbox0.Select()
            ' The panel grows to fit all rows plus 48 pixels below the last one.
            Panel1.Height = _nextTop + 48
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            Panel1.ResumeLayout()
            Panel1.Refresh()
        End Try
    End Sub

    ''' <summary>
    ''' Builds one row for field rowIdx at _nextTop, copying look and position from the template
    ''' controls. The names it sets are how the other handlers find the row and how ClearControls
    ''' recognizes it.
    ''' </summary>
    Private Sub AddControlRow(rowIdx As Integer)
        Try
            'Add new label and set properties for the custom label
            Dim crtlLbl As New Label
            Panel1.Controls.Add(crtlLbl)
            With crtlLbl
                .Name = _fldNames(rowIdx) & "_LBL"
                .Font = Label0.Font
                .Top = _nextTop
                .Left = Label0.Left
                .AutoSize = True
                .ForeColor = Label0.ForeColor
                .BackColor = Label0.BackColor
                .BorderStyle = Label0.BorderStyle
                .Text = _fldLabelsDef(rowIdx)
                .TabStop = False
                .Visible = True
            End With

            'Add new textbox and set properties for the displayed value
            Dim crtlTxt As New TextBox
            Panel1.Controls.Add(crtlTxt)
            With crtlTxt
                .Name = _fldNames(rowIdx) & "_TXT"
                .Font = Textbox0.Font
                .Top = _nextTop
                .Left = Textbox0.Left
                .Width = Textbox0.Width
                .ForeColor = Textbox0.ForeColor
                .BackColor = Textbox0.BackColor
                .BorderStyle = Textbox0.BorderStyle
                .Text = _customLabels(rowIdx)
                .TabIndex = _nextTab : _nextTab += 1
                .Visible = True
                ' Edits in any row reach SetChangedStatus through the same handler as Textbox0.
                AddHandler crtlTxt.TextChanged, AddressOf TextUpdated
            End With

            'Add new checkbox and set properties for the visible checkbox
            Dim crtlChk As New CheckBox
            Panel1.Controls.Add(crtlChk)
            With crtlChk
                .Name = _fldNames(rowIdx) & "_CHK"
                .Font = Checkbox0.Font
                .Text = Checkbox0.Text
                .Top = _nextTop
                .Left = Checkbox0.Left
                .Width = Checkbox0.Width
                .Height = Checkbox0.Height
                .AutoSize = False
                .ForeColor = Checkbox0.ForeColor
                .BackColor = Checkbox0.BackColor
                ' A required field's checkbox is fixed as checked and disabled, with no handler
                ' and no tab stop, so its visibility cannot change and Cancel skips it.
                If _customRequired(rowIdx).Length > 0 Then
                    .Checked = True
                    .Enabled = False
                    .TabStop = False
                Else
                    ' Only the exact value x counts as visible here.
                    .Checked = _customVisible(rowIdx) = "x"
                    .Enabled = True
                    AddHandler crtlChk.CheckedChanged, AddressOf CheckboxUpdated
                    .TabIndex = _nextTab : _nextTab += 1
                End If
                .Visible = True
            End With

            ' Advances by the textbox height plus a 4-pixel gap.
            _nextTop = crtlTxt.Top + crtlTxt.Height + 4 'keep track of next top to add the next row
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Copies control values back into _customLabels and _customVisible in place and returns False
    ''' if anything throws; updates made before the exception stay in the arrays.
    ''' </summary>
    Private Function ReadCustomOptions() As Boolean
        Dim success As Boolean = False
        Dim eIdx As Integer = 0
        Dim groupCount As Integer = 0
        Dim gIdx As Integer = 0
        Try
            Dim upper As Integer = _fldNames.GetUpperBound(0)
            For eIdx = 0 To upper
                If Not _sysFlds.Contains(_fldNames(eIdx)) Then
                    Dim ctrlName As String = _fldNames(eIdx) & "_TXT"
                    Dim ctrl As Control = Panel1.Controls(ctrlName)
                    If eIdx = _templateIdx Then ctrl = Textbox0
                    If ctrl IsNot Nothing Then
                        Dim txt As String = ctrl.Text
                        ' An emptied textbox keeps the previous label rather than storing a blank,
                        ' while a field with no textbox gets its default label.
                        If txt.Length > 0 Then _customLabels(eIdx) = txt
                    Else
                        _customLabels(eIdx) = _fldLabelsDef(eIdx)
                    End If

                    Dim selected As String = ""
                    ctrlName = _fldNames(eIdx) & "_CHK"
                    ctrl = Panel1.Controls(ctrlName)
                    If eIdx = _templateIdx Then ctrl = Checkbox0
                    If ctrl IsNot Nothing Then
                        Dim chk As CheckBox = ctrl
                        ' Checked stores x and unchecked stores an empty string; a field with no
                        ' checkbox keeps its stored value.
                        If chk.Checked Then selected = "x"
                        _customVisible(eIdx) = selected
                    End If

                    'set matching fields if a group leader
                    If _fldGroupsDef(eIdx).Length > 0 Then
                        ' A group entry such as +2 marks a leader, and the 2 following fields take
                        ' the leader's visible value and an empty label. Because the loop later
                        ' visits those fields itself, one with its own checkbox takes that
                        ' checkbox's state instead, and one with no textbox gets its default label
                        ' back. A count reaching past the last field throws, so the function
                        ' returns False and OK saves nothing.
                        Dim gtext As String = _fldGroupsDef(eIdx).Replace("+", "")
                        If IsNumeric(gtext) Then
                            selected = _customVisible(eIdx)
                            groupCount = CInt(gtext)
                            gIdx = eIdx
                            Do Until groupCount <= 0
                                gIdx += 1
                                _customVisible(gIdx) = selected
                                _customLabels(gIdx) = ""
                                groupCount -= 1
                            Loop
                        End If
                    End If

                End If
            Next eIdx
            success = True
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return success
    End Function

    Private Sub btnResetFields_Click(sender As Object, e As EventArgs) Handles btnResetFields.Click
        Dim eIdx As Integer = 0
        Try
            ' Only the checkboxes change; the stored arrays stay untouched until OK. Setting
            ' Checked on a checkbox with a handler marks the form changed, and system fields have
            ' no checkbox, so the name lookup passes over them.
            If MessageBox.Show("Do you want to reset the Visible property on all fields to their original values?", "Reset Visible Fields?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Dim upper As Integer = _fldNames.GetUpperBound(0)
                For eIdx = 0 To upper
                    Dim ctrlName As String = _fldNames(eIdx) & "_CHK"

                    Dim ctrl As Control = Panel1.Controls(ctrlName)
                    If eIdx = _templateIdx Then ctrl = Checkbox0
                    If ctrl IsNot Nothing Then
                        Dim chk As CheckBox = ctrl
                        If chk IsNot Nothing Then
                            chk.Checked = _fldVisibleDef(eIdx).Length > 0
                            chk.Enabled = _customRequired(eIdx).Length = 0
                        End If
                    End If
                Next eIdx
                Textbox0.Select()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnResetLbls_Click(sender As Object, e As EventArgs) Handles btnResetLbls.Click
        Dim eIdx As Integer = 0
        Try
            ' Restores default labels in the textboxes only; each change raises TextChanged, which
            ' enables OK and Cancel.
            If MessageBox.Show("Do you want to reset the Labels on all fields to their original values?", "Reset Labels?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                Dim upper As Integer = _fldNames.GetUpperBound(0)

                For eIdx = 0 To upper
                    Dim ctrlName As String = _fldNames(eIdx) & "_TXT"

                    Dim ctrl As Control = Panel1.Controls(ctrlName)
                    If eIdx = _templateIdx Then ctrl = Textbox0
                    If ctrl IsNot Nothing Then ctrl.Text = _fldLabelsDef(eIdx)
                Next eIdx
                Textbox0.Select()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub TextUpdated(sender As Object, e As EventArgs) Handles Textbox0.TextChanged
        SetChangedStatus(True)
    End Sub

    Private Sub CheckboxUpdated(sender As Object, e As EventArgs) Handles Checkbox0.CheckedChanged
        SetChangedStatus(True)
    End Sub


    ''' <summary>
    ''' OK and Cancel are enabled together whenever there are unsaved edits.
    ''' </summary>
    Private Sub SetChangedStatus(hasChanges As Boolean)
        On Error Resume Next
        If _isLoaded Then
            _hasChanges = hasChanges
            btnOK.Enabled = _hasChanges
            btnCancel.Enabled = _hasChanges
            RaiseEvent _IsChanged(_hasChanges)
        End If
    End Sub

    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
        Dim eIdx As Integer = 0
        Try
            ' Restores the controls from the stored arrays, which hold the values from load or
            ' from the last OK, so after a save Cancel returns to the saved values.
            If MessageBox.Show("Are you sure you want to cancel all of your changes.", "Cancel Updates?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then

                Dim upper As Integer = _fldNames.GetUpperBound(0)

                For eIdx = 0 To upper
                    If Not _sysFlds.Contains(_fldNames(eIdx)) Then
                        Dim ctrlName As String = _fldNames(eIdx) & "_TXT"
                        Dim ctrl As Control = Panel1.Controls(ctrlName)
                        If eIdx = _templateIdx Then ctrl = Textbox0
                        If ctrl IsNot Nothing Then ctrl.Text = _customLabels(eIdx)

                        Dim selected As String = ""
                        ctrlName = _fldNames(eIdx) & "_CHK"
                        ctrl = Panel1.Controls(ctrlName)
                        If eIdx = _templateIdx Then ctrl = Checkbox0
                        If ctrl IsNot Nothing Then
                            Dim chk As CheckBox = ctrl
                            ' Disabled checkboxes belong to required fields and stay checked.
                            If chk.Enabled Then chk.Checked = _customVisible(eIdx).Length > 0
                        End If

                    End If
                Next eIdx
                ' Must come last, because setting the texts above raised TextChanged and marked
                ' the form changed.
                SetChangedStatus(False)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Try
            ' ValidateInput also copies the control values into the arrays, which must happen
            ' before they are joined.
            If Me.ValidateInput Then
                ' Joined in field order, so each entry lines up with the same position in
                ' fldNames.
                Dim fldLabels As String = String.Join("|", _customLabels)
                Dim fldVisible As String = String.Join("|", _customVisible)
                Dim fldNames As String = String.Join("|", _fldNames)

                Dim Success As Boolean = True
                Success = gBase.SaveCustomOptions(fldLabels, fldVisible, fldNames, _tableName, _customTag)
                If Success Then SetChangedStatus(False)
                ' Raised on failure as well, with Success telling listeners whether the save went
                ' through; the changed status stays set when the save fails.
                RaiseEvent _OptionsUpdated(Success, _tableName, _customTag, fldNames, fldLabels, fldVisible)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the result of ReadCustomOptions; an exception escaping it is written to the error
    ''' log and reported as False, so OK saves nothing.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        Dim success As Boolean = False
        Try
            success = ReadCustomOptions()
        Catch ex As Exception
            success = False
            gLogs.WriteErrorLog(
                "ValidateInput" + vbCrLf +
                ex.Message, ex.ToString, False)
        End Try
        Return success
    End Function


End Class
