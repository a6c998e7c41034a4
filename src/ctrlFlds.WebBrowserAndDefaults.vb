' Builds and runs the web browser fields inside Panel1 and the right-click defaults menu for field
' controls. A browser field is made of three parts: a label named "lbl" plus the field name, the
' WebBrowser itself, and a column of action buttons stacked under that label. The buttons are tied
' back to their field only through their names and captions. The current zoom level is kept as
' percent text in the browser's Tag. The defaults menu stores the right-clicked control's name in
' _ctrlClicked, and the menu item handlers read it from there. The file also declares the delegate
' types for the control's events and the OLE command values that zoom uses.
Option Explicit On
Imports System.Data
Imports baseTalvelia.gTables
Imports baseTalvelia.gDB
Imports baseTalvelia.gMain
Imports baseTalvelia.gControls

Partial Class ctrlFlds
    Inherits System.Windows.Forms.UserControl

#Region "Declarations"

#End Region

#Region "Form Level Methods"
    ''' <summary>
    ''' Finds the label by the same "lbl" plus field name pattern that AddLabelNew uses, and also
    ''' searches nested children of Panel1. The first match wins, and if nothing matches nothing
    ''' changes. Exceptions are logged, not raised.
    ''' </summary>
    Friend Sub SetLabelText(ByVal fieldName As String, ByVal labelText As String)
        Dim ctrlName As String = "lbl" & fieldName
        Try
            Dim arrMatches As Control() = Panel1.Controls.Find(ctrlName, True)
            If Not arrMatches Is Nothing Then
                If arrMatches.Length > 0 Then
                    Dim currentCtrl As Control = arrMatches(0)
                    currentCtrl.Text = labelText
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' topPosition is ByRef. In tablet mode it moves the caller's row position down by the label
    ''' height plus _defaultGap, so the field is placed below its label. In any other mode the
    ''' caller's value is not changed.
    ''' </summary>
    Private Sub AddLabelNew(ByVal fldName As String, ByVal lblText As String, ByRef topPosition As Integer, _
                            ByVal leftPosition As Integer, ByVal isAlertLabel As Boolean)
        Dim newLabel As New Label
        Try
            Panel1.Controls.Add(newLabel)
            ' UseMnemonic is False, so a doubled ampersand would show twice; collapsing it lets
            ' "R&&D" display as "R&D".
            lblText = lblText.Replace("&&", "&")
            With newLabel
                .Name = "lbl" & fldName
                .AutoSize = True
                .Text = lblText
                ' The 2-pixel offset lines the label text up with a field control placed at
                ' topPosition.
                .Top = topPosition + 2
                .Left = leftPosition
                .Anchor = AnchorStyles.Left Or AnchorStyles.Top

                .TextAlign = ContentAlignment.TopLeft
                .BorderStyle = BorderStyle.None
                .BackColor = Color.Transparent
                .ForeColor = Color.Black
                .UseMnemonic = False
                If _isTabletMode Then
                    topPosition = topPosition + newLabel.Height + _defaultGap
                End If
                If isAlertLabel Then
                    .ForeColor = Color.Red
                    .Font = New Font(Me.Font.Name, Me.Font.Size, FontStyle.Bold)
                End If
                ' This assignment always runs, so it sets the final font, and alert labels keep
                ' the bold font along with the red colour from above.
                If isAlertLabel Or (_requiredFieldsBold And _requiredFields.Contains(fldName)) Then
                    .Font = New Font(Me.Font.Name, Me.Font.Size, FontStyle.Bold)
                Else
                    .Font = New Font(Me.Font.Name, Me.Font.Size, FontStyle.Regular)
                End If
                .Visible = True
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Places the browser, widens LastCtrlRight when needed, then stacks six standard buttons below
    ''' the field's label, using the label's left edge and width. The label must already exist.
    ''' Without it the browser is still added, but no buttons are created. Both Tag and the zoom
    ''' logic start from an empty Tag, which means 100 percent.
    ''' </summary>
    Private Sub AddWebBrowserControl(ByVal fldName As String, ByVal rowHeight As Integer, ByVal fldWidth As Integer, _
                                 ByVal topPosition As Integer, ByVal leftPosition As Integer, ByVal tabCtr As Integer, _
                                 Optional ByVal customButtons As String = "")
        Dim newCtrl As New WebBrowser
        Dim i As Integer = 0
        Try
            Panel1.Controls.Add(newCtrl)
            With newCtrl
                .Name = fldName
                .Height = rowHeight - 2
                .Width = fldWidth
                .Top = topPosition
                .Left = leftPosition
                .TabStop = True
                .TabIndex = tabCtr
                .Anchor = AnchorStyles.Left Or AnchorStyles.Top
                .Tag = ""

                .Visible = True
                ' LastCtrlRight holds the rightmost edge reached so far. For example, Left 120 and
                ' Width 300 raise it to 420 if it was smaller.
                Dim tmpR As Integer = .Left + .Width
                If tmpR > LastCtrlRight Then
                    LastCtrlRight = tmpR
                End If
            End With
            ' -----Add browser buttons
            Dim lLabel As Label = Nothing
            Dim existCtrl As Control = FindMyControl("lbl" & fldName)
            If Not existCtrl Is Nothing Then
                lLabel = existCtrl
            Else
                Exit Sub
            End If

            ' Each button adds its own height plus 6 before it is placed. So the first button sits
            ' one button height plus 10 below the label's top.
            Dim btnTop As Integer = lLabel.Top + 4
            Dim btnLeft As Integer = 0
            Dim btnRight As Integer = lLabel.Left
            Dim btnWidth As Integer = 0
            Dim newF As New Font(Me.Font.Name, 8.25, FontStyle.Regular)
            ' These captions also act as commands, because WebBrowserButtonClick matches on their
            ' lowercase text. A caption changed here needs the matching Case changed there.
            Dim s As String = "Import|Clear|View|Print|Zoom In|Zoom Out"
            Dim arrS() As String = s.Split("|")
            Dim intLen As Integer
            ' The button width is the widest caption measurement plus 24 padding, counting only
            ' captions that fit within the label width minus 4. With a 100-pixel label, a caption
            ' measuring 60 gives 84 and counts, while one measuring 80 gives 104 and is skipped.
            For i = 0 To arrS.GetUpperBound(0)
                intLen = gText.MeasureTextLength(arrS(i).Trim, newF)
                intLen += 24
                If intLen < lLabel.Width - 4 Then
                    If intLen > btnWidth Then btnWidth = intLen
                End If
            Next
            ' When no caption fits, every button falls back to the label width minus 1.
            If btnWidth = 0 Then
                btnWidth = lLabel.Width - 1
                btnRight = lLabel.Left
            End If
            For i = 0 To arrS.GetUpperBound(0)
                Dim addButton = False
                Dim btnTxt As String = arrS(i).Trim
                Dim newButton As New Button
                Panel1.Controls.Add(newButton)
                With newButton
                    ' The name carries both the field and the index, for example btnCustomNotes_2.
                    ' The click handler strips the prefix and everything from the last underscore,
                    ' so field names that contain underscores still come back intact.
                    .Name = "btnCustom" & fldName & "_" & i.ToString
                    .UseMnemonic = True
                    .Text = btnTxt
                    .TabStop = False
                    .Tag = ""

                    ' Size is copied from the btnCustom template, and then btnWidth overrides the
                    ' width.
                    .Height = btnCustom.Height
                    .Width = btnCustom.Width
                    .Font = newF
                    .Left = btnRight
                    .Width = btnWidth
                    btnTop += .Height + 6
                    .Top = btnTop
                    .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                    .FlatStyle = FlatStyle.Flat
                    .BackColor = Color.WhiteSmoke
                    .BringToFront()
                    .Visible = True
                End With
                ' All six standard buttons share one handler, which tells them apart by caption.
                AddHandler newButton.Click, AddressOf WebBrowserButtonClick
            Next
            arrS = Nothing
            ' ----- add custom web browser buttons
            If customButtons.Length > 0 Then
                btnTop = btnTop + 4
                AddCustomButton(customButtons, fldName, False, btnTop, btnRight, btnWidth)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Picks the action from the lowercased caption and rebuilds the field name from the button's
    ''' name. A caption with no matching Case does nothing. This handler has no Try block of its
    ''' own, so file errors are not logged here.
    ''' </summary>
    Private Sub WebBrowserButtonClick(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim thisButton As Button
        thisButton = CType(sender, Button)
        Dim btnText As String = thisButton.Text.ToLower
        Dim fldName As String = thisButton.Name.Replace("btnCustom", "")
        If fldName.Contains("_") Then fldName = fldName.Substring(0, fldName.LastIndexOf("_"))
        Select Case btnText
            Case "import"
                ' An empty path means the dialog was cancelled. Otherwise the whole file text
                ' becomes the field value.
                Dim s As String = gDialogs.ShowOpenDialog("Select an HTML File", "*.html")
                If s.Length > 0 Then
                    Dim currValue As String = IO.File.ReadAllText(s)
                    SetFieldValue(currValue, fldName)
                End If
            Case "clear"
                If MessageBox.Show("Are you sure you want to clear the data?", "Clear All?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    SetFieldValue("", fldName)
                End If
            Case "view"
                Dim currValue As String = GetFieldValue(fldName)
                If currValue.Length > 0 Then
                    ' Viewing writes the current value to a new temporary .html file and launches
                    ' it. An empty value or an empty temporary path skips this step.
                    Dim tmpFile As String = gFiles.CreateTempDirTempFile(".html")
                    If tmpFile.Length > 0 Then
                        IO.File.WriteAllText(tmpFile, currValue)
                        If IO.File.Exists(tmpFile) Then
                            gFiles.LaunchFile(tmpFile, 0)
                        End If
                    End If
                End If
            Case "print"
                Dim exCtrl As Control = FindMyControl(fldName)
                If Not exCtrl Is Nothing Then
                    If TypeOf exCtrl Is Windows.Forms.WebBrowser Then
                        Dim currBrowser As WebBrowser = CType(exCtrl, WebBrowser)
                        ' Shows the browser's print preview instead of printing directly.
                        currBrowser.ShowPrintPreviewDialog()

                    End If
                End If
            Case "zoom in"
                PerformZoom(fldName, True)
            Case "zoom out"
                PerformZoom(fldName, False)
        End Select
    End Sub

    ''' <summary>
    ''' Zoom changes by 10 percent per call, starting from the number in Tag, or from 100 when Tag
    ''' is missing or not numeric. From an empty Tag, zoom in gives 110 and a second zoom in gives
    ''' 120. Zoom out from 100 gives 90. The new value is written back to Tag before the command
    ''' runs.
    ''' </summary>
    Private Sub PerformZoom(fieldName As String, zoomIn As Boolean)
        ' ----- zoom in or out
        Try
            Dim exCtrl As Control = FindMyControl(fieldName)
            If Not exCtrl Is Nothing Then
                If TypeOf exCtrl Is Windows.Forms.WebBrowser Then
                    Dim currBrowser As WebBrowser = CType(exCtrl, WebBrowser)
                    Dim tmpZoom As Integer = 100
                    If Not exCtrl.Tag Is Nothing Then
                        If IsNumeric(exCtrl.Tag.ToString) Then
                            tmpZoom = CInt(exCtrl.Tag.ToString)
                        End If
                    End If
                    If zoomIn Then
                        tmpZoom += 10
                    Else
                        tmpZoom -= 10
                    End If
                    exCtrl.Tag = tmpZoom.ToString
                    ' ActiveXInstance is used late-bound here. ExecWB receives the optical zoom
                    ' command with tmpZoom as the percentage.
                    Dim ocx = currBrowser.ActiveXInstance
                    ocx.ExecWB(Exec.OLECMDID_OPTICAL_ZOOM, execOpt.OLECMDEXECOPT_PROMPTUSER, tmpZoom, IntPtr.Zero)

                    Dim lblCtrl As Control = FindMyControl("lbl" & fieldName)
                    If Not lblCtrl Is Nothing Then
                        Dim lblText As String = lblCtrl.Text
                        ' Cutting the text at an existing " : " replaces the old zoom suffix
                        ' instead of adding another. For example, "Notes : 110%" becomes "Notes :
                        ' 120%".
                        If lblText.Contains(" : ") Then lblText = lblText.Substring(0, lblText.IndexOf(" : ")).Trim
                        lblCtrl.Text = lblText & " : " & tmpZoom.ToString & "%"
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when the field is a WebBrowser and both commands run without an exception.
    ''' A missing control or a control of another type returns False. The browser's content stays
    ''' fully selected afterwards.
    ''' </summary>
    Friend Function WebBrowserCopyToClipboard(ByVal fieldName As String) As Boolean
        Dim success As Boolean = False
        Try
            Dim exCtrl As Control = FindMyControl(fieldName)
            If Not exCtrl Is Nothing Then
                If TypeOf exCtrl Is Windows.Forms.WebBrowser Then
                    ' ----- Select everything in the web browser control and copy it to the clipboard.
                    Dim currBrowser As WebBrowser = CType(exCtrl, WebBrowser)
                    currBrowser.Document.ExecCommand("SelectAll", False, Nothing)
                    currBrowser.Document.ExecCommand("Copy", False, Nothing)

                    success = True
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex)
            success = False
        End Try
        Return success
    End Function
#End Region

#Region "Control Level Methods"
    ''' <summary>
    ''' Responds only to the right mouse button, and only when _isPageModeNone is False. The clicked
    ''' control's name is stored for the menu handlers. The search and refresh items, with their
    ''' separator, appear only for combo boxes. With On Error Resume Next, a failing step is skipped
    ''' silently.
    ''' </summary>
    Private Sub DefaultValueAdd(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs)
        On Error Resume Next
        If Not _isPageModeNone Then
            If e.Button = System.Windows.Forms.MouseButtons.Right Then
                _ctrlClicked = sender.Name

                Dim showList As Boolean = False
                Dim ctrlMatch As Control = FindMyControl(_ctrlClicked)
                If Not ctrlMatch Is Nothing Then
                    If TypeOf ctrlMatch Is ComboBox Then
                        showList = True
                    End If
                End If
                sepList.Visible = showList
                miSearchList.Visible = showList
                miRefreshList.Visible = showList

                mnuDefaults.Show(sender, e.X, e.Y)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sets the clicked field's current value as its default.
    ''' </summary>
    Private Sub miDefaultSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDefaultSet.Click
        On Error Resume Next
        mnuDefaults.Close()
        If _ctrlClicked.Length > 0 Then
            Dim newValue As String = GetFieldValue(_ctrlClicked)
            DefaultValueUpdate(newValue)
        End If
    End Sub

    ''' <summary>
    ''' Clearing sends an empty string as the new default.
    ''' </summary>
    Private Sub miDefaultClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miDefaultClear.Click
        If _ctrlClicked.Length > 0 Then
            DefaultValueUpdate("")
        End If
    End Sub

    ''' <summary>
    ''' After the event is raised, _ctrlClicked is emptied. This makes Set and Clear do nothing
    ''' until another right-click records a control.
    ''' </summary>
    Private Sub DefaultValueUpdate(ByVal setting As String)
        On Error Resume Next
        UpdateDefaultValueByField(_ctrlClicked, setting)
        _ctrlClicked = ""
    End Sub

    ''' <summary>
    ''' Declared Friend so other code can change a default without going through the menu. Listeners
    ''' receive the field name and the new value.
    ''' </summary>
    Friend Sub UpdateDefaultValueByField(ByVal fieldName As String, ByVal newDefaultValue As String)
        RaiseEvent _DefaultValueChanged(fieldName, newDefaultValue)
    End Sub

    ''' <summary>
    ''' Raises the refresh request with an empty field name, not the name of the clicked field.
    ''' </summary>
    Private Sub miRefreshList_Click(sender As Object, e As EventArgs) Handles miRefreshList.Click
        mnuDefaults.Close()
        Dim existCtrl As Control = FindMyControl(_ctrlClicked)
        If Not existCtrl Is Nothing Then
            If TypeOf existCtrl Is Windows.Forms.ComboBox Then
                RaiseEvent _RequestRefreshList("")
            End If
        End If
    End Sub

    ''' <summary>
    ''' Prompts for text and selects the first item whose text contains it, ignoring case. Empty
    ''' input, or no matching item, leaves the selection as it was.
    ''' </summary>
    Private Sub miSearchList_Click(sender As Object, e As EventArgs) Handles miSearchList.Click
        Dim fc As ComboBox
        mnuDefaults.Close()
        Dim existCtrl As Control = FindMyControl(_ctrlClicked)
        If Not existCtrl Is Nothing Then
            fc = CType(existCtrl, ComboBox)
            If fc Is Nothing Then Exit Sub
            Dim searchStr As String = InputBox("Search For...", "Enter Text To Find (NOT Case-Sensitive)")
            If searchStr.Length > 0 Then
                Dim ctr As Integer = 0
                searchStr = searchStr.ToLower
                With fc
                    For ctr = 0 To .Items.Count - 1
                        Dim cmpVal As String = .Items(ctr).ToString
                        If cmpVal.ToLower.Contains(searchStr) Then
                            .Text = .Items(ctr).ToString
                            .SelectedIndex = ctr
                            Exit For
                        End If
                    Next
                End With
            End If
        End If
    End Sub
#End Region

    ''' <summary>
    ''' Command id that PerformZoom passes to ExecWB.
    ''' </summary>
    Friend Enum Exec As Integer
        OLECMDID_OPTICAL_ZOOM = 63
    End Enum

    ''' <summary>
    ''' Event signatures for the control. ByRef parameters let a handler send a value back, as when
    ''' _RequestDefaultValueEventHandler fills in defaultValue for the raiser.
    ''' </summary>
    Friend Delegate Sub _ButtonClickBrowseEventHandler(ByVal fieldName As String)
    Friend Delegate Sub _ButtonClickColorEventHandler(ByVal fieldName As String, ByVal fieldValue As String)
    Friend Delegate Sub _ButtonClickCustomEventHandler(ByVal fieldName As String, ByVal buttonText As String)
    Friend Delegate Sub _CheckBoxValueChangedEventHandler(ByVal fieldName As String, ByVal isChecked As Boolean)
    Friend Delegate Sub _CheckedListBoxClickEventHandler(ByVal fieldName As String)
    Friend Delegate Sub _ComboBoxValueChangedEventHandler(ByVal fieldName As String, ByVal selectedValue As String)
    Friend Delegate Sub _DefaultValueChangedEventHandler(ByVal fieldName As String, ByVal newValue As String)
    Friend Delegate Sub _ImageChangedEventHandler(ByVal imageCleared As Boolean, ByVal fieldName As String)
    Friend Delegate Sub _ImageMarkerUpdatedEventHandler(ByRef markerNumber As String, ByVal newMarker As Boolean, ByVal markerDeleted As Boolean, ByVal fieldName As String)
    Friend Delegate Sub _ListBoxDoubleClickEventHandler(ByVal fieldName As String, ByVal isEnabled As Boolean)
    Friend Delegate Sub _ListBoxItemSelectedEventHandler(ByVal fieldName As String, ByVal isEnabled As Boolean, ByVal selectedIndex As Integer, ByVal topIndex As Integer)
    Friend Delegate Sub _RequestAddAttachmentsEventHandler(ByRef documentsAdded As Boolean, ByVal parentKeyID As String, ByVal parentTable As String)
    Friend Delegate Sub _RequestAppSettingsActionEventHandler(ByVal fieldName As String, ByVal actionType As String)
    Friend Delegate Sub _RequestDefaultValueEventHandler(ByRef defaultValue As String, ByVal fieldName As String)
    Friend Delegate Sub _RequestLinkListButtonClickEventHandler(ByVal fieldName As String, ByVal buttonText As String, ByVal selectedValue As String)
    Friend Delegate Sub _RequestOpenWebsiteEventHandler(ByVal fieldName As String, ByVal fieldValue As String)
    Friend Delegate Sub _RequestRTFEditEventHandler(ByVal fieldName As String, ByVal allowEdit As Boolean)
    Friend Delegate Sub _RequestRefreshAddEditItemEventHandler(ByRef navigatorValue As String, ByVal fieldName As String)
    Friend Delegate Sub _RequestRefreshListEventHandler(ByVal fieldName As String)
    Friend Delegate Sub _RequestSendEmailEventHandler(ByVal fieldName As String, ByVal fieldValue As String)
    Friend Delegate Sub _RequestTableListLoadDataEventHandler(ByRef tableName As String, ByRef parentKeyID As String, ByRef parentName As String, ByVal fieldName As String)
    Friend Delegate Sub _ScannerTXTFileInfoChangedEventHandler(ByVal fileInfo As String)
    Friend Delegate Sub _SimpleGridEditRowEventHandler(ByRef dRow As DataRow)
    Friend Delegate Sub _SimpleGridReloadEventHandler()
    Friend Delegate Sub _SimpleGridSaveEventHandler(ByRef itmTbl As DataTable)
    Friend Delegate Sub _TextBoxLookupTypeaheadValueEventHandler(ByRef txtBox As TextBox, ByVal fieldName As String, ByVal keyCode As Integer)
    Friend Delegate Sub _TextBoxLostFocusEventHandler(ByVal fieldName As String, ByVal selectedValue As String)

    ''' <summary>
    ''' Execution options for ExecWB. PerformZoom uses OLECMDEXECOPT_PROMPTUSER.
    ''' </summary>
    Private Enum execOpt As Integer
        OLECMDEXECOPT_DODEFAULT = 0
        OLECMDEXECOPT_PROMPTUSER = 1
        OLECMDEXECOPT_DONTPROMPTUSER = 2
        OLECMDEXECOPT_SHOWHELP = 3
    End Enum

End Class
