''' <summary>
''' A collapsible section panel for one table. InitializeControl sizes a default height to the
''' screen, fills the height and auto-update combo boxes, and restores both from per-table user
''' preferences; only then does it set _isLoaded, which lets height changes resize the control.
''' Choosing a height sets Me.Height and raises _ControlResized, and the reload button raises
''' _RequestReloadSheet for the owner to handle. CloseControl writes both combo texts back under the
''' same "Section-" key. The add button opens a multi-add dialog whose mode follows the auto-update
''' combo.
''' </summary>
Friend Class ctrlSection
    Private _sectionKey As String = ""
    Private _isLoaded As Boolean = False        'must be true before setting values, etc.
    Private _tableName As String = ""
    Private _tableIndex As Integer = 0          'table used for display
    Private _closedHeight As Integer = 50
    Private _defHeight As Integer = 300
    ''' <summary>
    ''' Starts collapsed until ReadSettings applies the stored or default height.
    ''' </summary>
    Private _currentHeight As Integer = _closedHeight
    Private _autoUpdateOn As String = "ON"       'on=automatic read, off=only read when requested
    Private _autoUpdateOff As String = "OFF"       'on=automatic read, off=only read when requested
    Friend Event _ControlResized(ByVal tableName As String, ByVal currentTop As Integer, ByVal currentHeight As Integer)
    Friend Event _RequestReloadSheet(ByVal tableName As String)

    Friend Function InitializeControl(ByVal tableName As String, ByVal tableIndex As Integer, ByVal sectionTitle As String, ByVal addButtonEnabled As Boolean) As Boolean
        Dim result As Boolean = True
        Try
            _tableName = tableName
            _tableIndex = tableIndex
            lblTitle.Text = sectionTitle
            Me.DoubleBuffered = True

            _sectionKey = "Section-" & _tableName
            ' Working area minus 130, capped at 1000, then rounded down to a multiple of 50 so it
            ' matches a cboHeight entry; for example a 1040 working area gives 910, and the loop
            ' lowers that to 900.
            _defHeight = My.Computer.Screen.WorkingArea.Height - 130
            If _defHeight > 1000 Then _defHeight = 1000
            Do While _defHeight Mod 50 > 0
                _defHeight -= 1
            Loop
            SetupInterface()
            ReadSettings()
            ShowAddButton(addButtonEnabled)
            ' Set last so that UpdateMyHeight ignores the height changes made while ReadSettings
            ' fills the combo.
            _isLoaded = True
        Catch ex As Exception
            ' Any failure returns False and leaves _isLoaded False, so later height selections are
            ' ignored.
            result = False
        End Try
        Return result
    End Function

    Private Sub ShowAddButton(ByVal showAddButton As Boolean)
        On Error Resume Next
        btnAdd.Visible = showAddButton
        sep2.Visible = showAddButton
        sep3.Visible = showAddButton
        lblAutoUpdate.Visible = showAddButton
        cboAutoUpdate.Visible = showAddButton
        ' Runs after ReadSettings, so hiding the button overrides any stored auto-update value
        ' with OFF, and that OFF is what SaveSettings later writes.
        If showAddButton = False Then
            'must remove some of the controls ...
            cboAutoUpdate.Text = _autoUpdateOff
        End If
    End Sub

    Friend Sub SetPageMode(ByVal isEditMode As Boolean)
        Try
            ' Edit mode disables the add button and every ctrlSheet placed directly in Panel1;
            ' leaving edit mode re-enables them.
            btnAdd.Enabled = Not isEditMode
            'loop thru and disable  all sheets
            For Each item In Panel1.Controls
                If TypeOf item Is ctrlSheet Then
                    'cast as sheet
                    CType(item, ctrlSheet).Enabled = Not isEditMode
                End If
            Next
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    Friend Sub CloseControl()
        ' Errors are ignored so closing continues even if saving fails.
        On Error Resume Next
        SaveSettings()
    End Sub

    Private Sub SetupInterface()
        'setup comboboxes
        Dim i As Integer = 0
        Try

            With cboAutoUpdate
                .Items.Clear()
                .Sorted = False
                .Items.Add(_autoUpdateOn)
                .Items.Add(_autoUpdateOff)
            End With

            With cboHeight
                .Items.Clear()
                .Sorted = False
                .Items.Add("Collapse")
                ' After "Collapse" this adds 19 entries, 100 through 1000 in steps of 50.
                For i = _closedHeight + 50 To 1000 Step 50
                    .Items.Add(i.ToString)
                Next
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub ReadSettings()
        'read settings, apply defaults
        On Error Resume Next

        Dim sSetting As String = ""
        sSetting = gPrefs.UserPrefRead(_sectionKey, "SectionHeight", False)
        ' "Collapse" maps to 50 and numeric text is used as is, without range checks, so "420"
        ' gives 420. Anything else, including a missing preference, falls back to the default
        ' height.
        If sSetting = "Collapse" Then
            _currentHeight = _closedHeight
            sSetting = "Collapse"
        Else
            If IsNumeric(sSetting) Then
                _currentHeight = CInt(sSetting)
                sSetting = _currentHeight.ToString
            Else
                _currentHeight = _defHeight
                sSetting = _defHeight.ToString
            End If
        End If
        cboHeight.Text = sSetting
        Me.Height = _currentHeight

        sSetting = gPrefs.UserPrefRead(_sectionKey, "SectionAutoUpdate", False)
        ' An empty preference means automatic update is ON.
        If sSetting.Length = 0 Then sSetting = _autoUpdateOn
        cboAutoUpdate.Text = sSetting

    End Sub

    Private Sub SaveSettings()
        On Error Resume Next

        Dim sSetting As String = cboHeight.Text
        ' Empty texts are not saved, so the previously stored value remains.
        If sSetting.Length > 0 Then gPrefs.UserPrefSave(_sectionKey, "SectionHeight", sSetting, False)

        sSetting = cboAutoUpdate.Text
        If sSetting.Length > 0 Then gPrefs.UserPrefSave(_sectionKey, "SectionAutoUpdate", sSetting, False)

    End Sub


    Private Sub cboHeight_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboHeight.SelectedIndexChanged
        UpdateMyHeight()
    End Sub

    Private Sub UpdateMyHeight()
        'this is called during load when text is changed... and when 'size' combobox is changed (set to 'removed' value)
        On Error Resume Next

        If _isLoaded Then
            Dim heightText As String = cboHeight.Text
            If heightText.Length > 0 Then
                If heightText = "" Or heightText = "Collapse" Then
                    _currentHeight = _closedHeight
                Else
                    If IsNumeric(heightText) Then
                        ' Numeric values of 50 or less keep the current height, but the height is
                        ' still reapplied and the event still raised.
                        If CInt(heightText) > _closedHeight Then
                            _currentHeight = CInt(heightText)
                        End If
                    End If
                End If
                Me.Height = _currentHeight
                ' Me.Height is read back rather than _currentHeight, so listeners receive the
                ' height the control actually took.
                RaiseEvent _ControlResized(_tableName, Me.Top, Me.Height)
            End If
        End If
    End Sub

    Private Sub btnAdd_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        'batch add
        Dim bAddMode As Boolean = (cboAutoUpdate.Text = _autoUpdateOn) ' _autoUpdateOn=auto Update mode
        gBase.StartMultiAddDialog(_tableName, bAddMode)
    End Sub

    Private Sub btnReload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReload.Click
        RaiseEvent _RequestReloadSheet(_tableName)
    End Sub

    ''' <summary>
    ''' Runs on selection change: red marks OFF and green marks any other text.
    ''' </summary>
    Private Sub cboAutoUpdate_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboAutoUpdate.SelectedIndexChanged
        On Error Resume Next
        With cboAutoUpdate
            If .Text = _autoUpdateOff Then
                .ForeColor = Color.Red
            Else
                .ForeColor = Color.Green
            End If
        End With
    End Sub
End Class
