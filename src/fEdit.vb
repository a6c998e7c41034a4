''' <summary>
''' Shows a record's field panel as a dialog for adding, editing, batch editing or read-only
''' viewing, while the host does the actual validating and saving through events. AddEditRecord sets
''' which toolbar buttons show and the caption from the mode and the user's editor rights, restores
''' the saved geometry under a section key, then shows the form modally and returns True only on a
''' DialogResult of OK. ViewRecord instead shows the form modeless, with a saved stay-on-top choice.
''' The buttons raise events carrying ByRef flags that the handler sets, and the form closes or
''' resets for the next record based on those flags. _isClosing, set by the closing buttons, stops
''' the gradient repaint, and the attachment commands act on the key read from a control named
''' "KeyID".
''' </summary>
Friend Class fEdit
    Dim _tableName As String = ""
    ''' <summary>
    ''' Preference section under which window geometry and the stay-on-top choice are stored;
    ''' AddEditRecord and ViewRecord derive it from the table name and the mode.
    ''' </summary>
    Dim _sectionKey As String = ""
    ''' <summary>
    ''' Set once a closing button is pressed, so the paint and resize handlers stop drawing the
    ''' gradient while the form goes away.
    ''' </summary>
    Dim _isClosing As Boolean = False
    Dim _caption As String = ""
    Dim _isNewRecord As Boolean = False
    Dim _currentRecordKey As String = ""
    Dim _isBatchEditing As Boolean = False
    Dim _isEditor As Boolean = True
    Dim _isShowingFieldNames As Boolean = False
    ''' <summary>
    ''' Evaluated once when the form is created: a portrait working area counts as tablet mode, and
    ''' AddEditRecord then adds "-TAB" to the section key so portrait layouts keep their own saved
    ''' geometry.
    ''' </summary>
    Dim _isTabletMode As Boolean = My.Computer.Screen.WorkingArea.Height > My.Computer.Screen.WorkingArea.Width

    Friend Event _RequestPrintReports(ByVal selectedKey As String)
    ''' <summary>
    ''' The form passes rowIsOK as False, so the dialog only closes if some handler sets it to True.
    ''' </summary>
    Friend Event _RequestValidateBeforeSave(ByRef rowIsOK As Boolean, ByVal isNewRecord As Boolean)
    ''' <summary>
    ''' The handler may change isNewRecord, but SaveAndAddNew overwrites _isNewRecord itself
    ''' whenever the save reports success.
    ''' </summary>
    Friend Event _RequestSaveAddNew(ByRef rowIsOK As Boolean, ByRef isNewRecord As Boolean, ByVal editNext As Boolean)
    Friend Event _RequestCustomAction(ByRef continueAction As Boolean, ByVal isNewRecord As Boolean, ByVal selectedKey As String)
    Friend Event _RequestToggleFieldNames()
    Friend Event _RequestCustomColorFields()
    Friend Event _FormIsClosing()

    Friend IsViewOnly As Boolean = False
    Dim _customButtonText As String = ""
    ''' <summary>
    ''' Lets the caller of AddEditRecord tell, after it returns True, whether the OK result came
    ''' from the custom button rather than from btnOK.
    ''' </summary>
    Friend CustomActionSelected As Boolean = False
    Friend EnableSaveAddNewEdit As Boolean = True
    ''' <summary>
    ''' Gradient colours for PaintBackground: dark at the left edge, light at the right.
    ''' </summary>
    Friend _enableGradiant As Boolean = True
    Friend _backcolorDark As Color = Color.Silver
    Friend _backcolorLight As Color = Color.White

    Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub
    ''' <summary>
    ''' Must be called before AddEditRecord, because that method reads _customButtonText to decide
    ''' whether the button shows; empty text keeps it hidden. Also clears any earlier custom-action
    ''' result.
    ''' </summary>
    Friend Sub ShowCustomButton(ByVal customButtonText As String)

        _customButtonText = customButtonText
        Me.CustomActionSelected = False

    End Sub
    ''' <summary>
    ''' Blocks until the dialog closes and returns True only when btnOK or btnCustom set
    ''' DialogResult.OK after validation; any exception is logged and gives False.
    ''' </summary>
    Friend Function AddEditRecord(ByVal currentRecordKeyID As String, ByVal dialogCaption As String, ByVal tableName As String, _
                                  ByVal isNewRecord As Boolean, Optional ByVal isBatchEditing As Boolean = False, _
                                  Optional ByVal alternateSectionKey As String = "", Optional ByVal allowEdit As Boolean = True, Optional showPrintAttachButtons As Boolean = True) As Boolean
        Dim isOK As Boolean = False
        Try
            _tableName = tableName
            _isEditor = gBase.UserIsEditor(_tableName)
            _caption = dialogCaption
            _isNewRecord = isNewRecord
            _sectionKey = "Flds" & _tableName
            ' Example: table "Orders" with no alternate key gives "FldsOrders", and in tablet mode
            ' "FldsOrders-TAB"; batch editing replaces the whole key with "Orders-Batch", whatever
            ' the alternate key or tablet mode.
            If alternateSectionKey.Length > 0 Then
                _sectionKey = alternateSectionKey
            Else
                _sectionKey = "Flds" & _tableName
            End If
            If _isTabletMode Then _sectionKey &= "-TAB"
            _currentRecordKey = currentRecordKeyID
            _isBatchEditing = isBatchEditing
            If _isBatchEditing Then
                _sectionKey = _tableName & "-Batch"
                _backcolorDark = gPrefs.PrefBatchEditFormColor
            Else
                _backcolorDark = gPrefs.PrefFormBackColorByTable(_tableName)
            End If
            Me.DoubleBuffered = True
            Me.Hide()
            Me.AutoScaleMode = AutoScaleMode.Dpi
            Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
            Me.AutoScroll = True

            Me.ControlBox = False
            sepCustom.Visible = _customButtonText.Length > 0
            btnCustom.Visible = _customButtonText.Length > 0
            btnCustom.Text = _customButtonText
            btnSaveNew.Visible = Me.EnableSaveAddNewEdit
            chkSaveEdit.Visible = Me.EnableSaveAddNewEdit
            chkStayOnTop.Checked = False
            chkStayOnTop.Visible = False
            ' Attachments are hidden for the attachment table itself, for batch edits, and when
            ' the caller turns them off.
            If _tableName = gBase._tblSysAttach Or _isBatchEditing Or showPrintAttachButtons = False Then
                btnAttach.Visible = False
                sepAttach.Visible = False
            End If
            ' Matches only when alternateSectionKey was exactly "SubForm-" plus the table name and
            ' tablet mode did not add "-TAB".
            If _sectionKey = "SubForm-" & _tableName Or _isBatchEditing Then
                btnSaveNew.Visible = False
                chkSaveEdit.Visible = False
            End If
            ' Read-only when the caller forbids editing or the user is not an editor; the "Close"
            ' caption is what btnCancel_Click checks to choose Close() over a Cancel result.
            If Not allowEdit Or _isEditor = False Then
                btnOK.Visible = False
                btnCancel.Text = "Close"
                dialogCaption = "View " & _caption & " Record"
            Else
                If _isBatchEditing Then
                    dialogCaption = "Batch Editing " & _tableName.Replace("_", " ")
                Else
                    If _isNewRecord Then
                        dialogCaption = "Add New " & _caption & " Record"
                    Else
                        dialogCaption = "Edit " & _caption & " Record"
                    End If
                End If
            End If
            Me.Text = dialogCaption
            ' Restores the saved geometry first, so the size and position limits below act on the
            ' restored values.
            gForms.LocateMe(Me, False, _sectionKey, False, False)
            If Me.WindowState <> FormWindowState.Maximized Then
                If Me.MinimumSize.Width > 0 Then
                    If Me.Width < Me.MinimumSize.Width Then Me.Width = Me.MinimumSize.Width
                End If
                Dim screenSize As Screen = Screen.FromControl(Me)
                ' Height cap is the working area plus 12: a 1040-pixel working area caps the form
                ' at 1052, and a taller form is shrunk and scrolled back to the top. A shorter one
                ' is instead grown to reach 120 pixels past the bottom of the first ctrlFlds
                ' control.
                Dim newHeight As Integer = screenSize.WorkingArea.Height + 12
                If Me.Height > newHeight Then
                    Me.Height = newHeight
                    Me.AutoScrollPosition = New Point(0, 0)
                Else
                    Dim ctrlFlds() As Control = pnlFlds.Controls.Find("ctrlFlds", True)
                    If IsNothing(ctrlFlds) = False Then
                        If ctrlFlds.Length > 0 Then
                            newHeight = ctrlFlds(0).Top + ctrlFlds(0).Height + 120
                            If Me.Height < newHeight Then Me.Height = newHeight
                        End If
                        ctrlFlds = Nothing
                    End If
                End If
                ' Keeps the top-left corner inside the screen's working area so the title bar can
                ' always be reached.
                If Me.Top < screenSize.WorkingArea.Top Then Me.Top = screenSize.WorkingArea.Top
                If Me.Left < screenSize.WorkingArea.Left Then Me.Left = screenSize.WorkingArea.Left
            End If
            Me.TopMost = False
            Me.BringToFront()
            ' Modal; the code below runs only after the dialog has closed.
            If Me.ShowDialog() = DialogResult.OK Then
                isOK = True
            End If
            ' Saves the geometry here for edit dialogs; dlgBase_FormClosing saves it only for view
            ' windows.
            gForms.LocateMeSave(Me, _sectionKey)
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return isOK

    End Function
    ''' <summary>
    ''' Raised for both the modal edit dialog and the modeless view window.
    ''' </summary>
    Private Sub fEdit_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing

        RaiseEvent _FormIsClosing()

    End Sub
    ''' <summary>
    ''' Modeless, read-only display: editor rights are forced off and every save, attach, custom and
    ''' colour button is hidden; geometry lives under "itmView-" plus the table name.
    ''' </summary>
    Friend Sub ViewRecord(ByVal dialogCaption As String, ByVal tableName As String)
        Try
            _tableName = tableName
            _caption = dialogCaption
            _sectionKey = "itmView-" & _tableName
            _isEditor = False
            Me.IsViewOnly = True
            _backcolorDark = gPrefs.PrefViewBackColor
            Me.DoubleBuffered = True
            Me.AutoScaleMode = AutoScaleMode.Dpi
            Me.FormBorderStyle = FormBorderStyle.SizableToolWindow
            Me.ControlBox = False
            Me.Text = "View " & _caption & " Record"
            btnOK.Visible = False
            sepSave.Visible = False
            btnCancel.Text = "Close"
            btnAttach.Visible = False
            sepAttach.Visible = False
            btnCustom.Visible = False
            sepCustom.Visible = False
            btnSaveNew.Visible = False
            chkSaveEdit.Visible = False
            btnColor.Visible = False
            sepColor.Visible = False
            chkStayOnTop.Visible = True
            ' The choice is stored as the string "1" or "0"; any other value leaves the box
            ' unchecked.
            Dim setting As String = gPrefs.UserPrefRead(_sectionKey, "StayOnTop", False)
            ' Checking the box here fires chkStayOnTop_CheckedChanged, which, since IsViewOnly is
            ' already True, writes the same value back and sets TopMost.
            chkStayOnTop.Checked = (setting = "1")
            gForms.LocateMe(Me, False, _sectionKey, False, False)
            ' Only shows the form when it is hidden, so calling this again on an open viewer
            ' updates its caption and buttons without showing it a second time.
            If Me.Visible = False Then
                Me.Show()
                Me.BringToFront()
                If chkStayOnTop.Checked Then
                    Me.TopMost = True
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    Private Sub chkStayOnTop_CheckedChanged(sender As Object, e As EventArgs) Handles chkStayOnTop.CheckedChanged

        ' Only view windows save this choice; in edit mode the box stays hidden and unchecked.
        If Me.IsViewOnly Then
            Dim setting As String = "0"
            If chkStayOnTop.Checked Then setting = "1"
            gPrefs.UserPrefSave(_sectionKey, "StayOnTop", setting, False)
            Me.TopMost = chkStayOnTop.Checked
        End If

    End Sub
    ''' <summary>
    ''' Only view windows save geometry here, because their section key is the only one built from
    ''' "itmView-".
    ''' </summary>
    Private Sub dlgBase_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        If _sectionKey = "itmView-" & _tableName Then
            gForms.LocateMeSave(Me, _sectionKey)
        End If

    End Sub
    Friend Sub ShowEditInfo(editorInfo As String)

        lblEditInfo.Text = editorInfo

    End Sub
    ''' <summary>
    ''' The event is raised before the flag flips. While field names show, OK and Attach are
    ''' disabled, and a second double-click enables them again.
    ''' </summary>
    Private Sub lblEditInfo_DoubleClick(sender As Object, e As EventArgs) Handles lblEditInfo.DoubleClick

        RaiseEvent _RequestToggleFieldNames()

        _isShowingFieldNames = Not (_isShowingFieldNames)
        btnOK.Enabled = Not (_isShowingFieldNames)
        btnAttach.Enabled = Not (_isShowingFieldNames)

    End Sub
    Private Sub btnColor_Click(sender As Object, e As EventArgs) Handles btnColor.Click

        RaiseEvent _RequestCustomColorFields()

    End Sub
    ''' <summary>
    ''' Changes only the caption; SaveAndAddNew reads the box itself when the button is clicked.
    ''' </summary>
    Private Sub chkSaveEdit_CheckedChanged(sender As Object, e As EventArgs) Handles chkSaveEdit.CheckedChanged

        If chkSaveEdit.Checked = True Then
            btnSaveNew.Text = "Save & Edit Next"
        Else
            btnSaveNew.Text = "Save & Add New"
        End If

    End Sub
    Private Sub btnSaveNew_Click(sender As Object, e As EventArgs) Handles btnSaveNew.Click

        SaveAndAddNew()

    End Sub
    ''' <summary>
    ''' The handler does the save. On success, edit-next keeps existing-record mode, while add-new
    ''' switches to new-record mode and takes the key now in the KeyID control. Focus then goes to
    ''' the first empty input of the first ctrlFlds control found.
    ''' </summary>
    Friend Sub SaveAndAddNew()
        Dim rowIsOK As Boolean = False

        Me.Cursor = Cursors.WaitCursor
        Dim editNext As Boolean = Me.chkSaveEdit.Checked
        RaiseEvent _RequestSaveAddNew(rowIsOK, _isNewRecord, editNext)
        Try
            If rowIsOK Then
                If editNext Then
                    _isNewRecord = False
                Else
                    _isNewRecord = True
                    _currentRecordKey = CurrentRecordKeyID()
                End If
                For Each ctrl As Control In pnlFlds.Controls
                    If TypeOf (ctrl) Is ctrlFlds Then
                        Dim fld As ctrlFlds = ctrl
                        If fld IsNot Nothing Then
                            fld.SelectFirstEmptyControl(True)
                            Exit For
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        Finally
            Me.Cursor = Cursors.Default
        End Try

    End Sub
    ''' <summary>
    ''' Searches pnlFlds recursively for a control named "KeyID" and accepts its text only when it
    ''' is exactly 32 characters long; otherwise, or on any exception, it returns an empty string.
    ''' </summary>
    Private Function CurrentRecordKeyID() As String
        Dim keyID As String = ""

        Try
            Dim fld() As Control = pnlFlds.Controls.Find("KeyID", True)
            If IsNothing(fld) = False Then
                If fld.Length > 0 Then
                    Dim newKeyID As String = fld(0).Text
                    If newKeyID.Length = 32 Then
                        keyID = newKeyID
                    End If
                End If
                fld = Nothing
            End If
        Catch ex As Exception
            keyID = ""
        End Try

        Return keyID

    End Function
    ''' <summary>
    ''' Uses the same validation as OK and sets CustomActionSelected before DialogResult, so the
    ''' flag is ready when AddEditRecord returns.
    ''' </summary>
    Private Sub btnCustom_Click(sender As Object, e As EventArgs) Handles btnCustom.Click
        Dim rowIsOK As Boolean = False

        Try
            RaiseEvent _RequestValidateBeforeSave(rowIsOK, _isNewRecord)
            If rowIsOK Then
                _isClosing = True
                Me.CustomActionSelected = True
                Me.DialogResult = DialogResult.OK
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
        Dim rowIsOK As Boolean = False

        ' Batch edits skip the validation event and always close with OK.
        If _isBatchEditing = False Then
            RaiseEvent _RequestValidateBeforeSave(rowIsOK, _isNewRecord)
        Else
            rowIsOK = True
        End If
        If rowIsOK Then
            _isClosing = True
            Me.DialogResult = DialogResult.OK
        End If

    End Sub
    Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click

        On Error Resume Next

        _isClosing = True
        ' A "Close" caption means the form may be the modeless viewer, where setting DialogResult
        ' would not close it, so Close() is called directly.
        If btnCancel.Text = "Close" Then
            Me.Close()
        Else
            Me.DialogResult = DialogResult.Cancel
        End If


    End Sub
    ''' <summary>
    ''' Copies an image of the whole form, borders included, to the clipboard and beeps when it
    ''' succeeds.
    ''' </summary>
    Private Sub btnClip_Click(sender As Object, e As EventArgs) Handles btnClip.Click

        Dim bitmap As Bitmap = CreateBitmapFromForm(0)
        Try
            If bitmap Is Nothing = False Then
                Clipboard.SetImage(bitmap)
                Beep()
            End If
            bitmap.Dispose()
        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub
    ''' <summary>
    ''' addHeight leaves an empty band at the top: with addHeight 40 and a 500-pixel form, the
    ''' bitmap is 540 high and the form is drawn from row 40. Returns Nothing if drawing fails.
    ''' </summary>
    Private Function CreateBitmapFromForm(Optional addHeight As Integer = 0) As Bitmap
        Dim bitmap As New Bitmap(Me.Width, Me.Height + addHeight)
        Try
            Me.DrawToBitmap(bitmap, New Rectangle(0, addHeight, Me.Width, Me.Height))
        Catch ex As Exception
            bitmap = Nothing
        End Try

        Return bitmap

    End Function
    ''' <summary>
    ''' Reads the key before opening the menu; the Outlook, text, file and image items use this
    ''' stored key and do not read it again.
    ''' </summary>
    Private Sub btnAttach_Click(sender As Object, e As EventArgs) Handles btnAttach.Click

        _currentRecordKey = CurrentRecordKeyID()
        Me.mnuAttach.Show(ToolStrip1, btnAttach.Bounds.Left, btnAttach.Bounds.Bottom)

    End Sub
    Private Sub miAttachOpen_Click(sender As Object, e As EventArgs) Handles miAttachOpen.Click

        ButtonClickAttach()

    End Sub
    ''' <summary>
    ''' Reads the key again, and opens nothing while KeyID holds no 32-character value.
    ''' </summary>
    Private Sub ButtonClickAttach()

        Try
            _currentRecordKey = CurrentRecordKeyID()
            If _currentRecordKey.Length > 0 Then
                gBase.AttachmentsShowByParentKey(_currentRecordKey, _tableName)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try


    End Sub
    ''' <summary>
    ''' Each menu item closes the menu first, then acts only if btnAttach_Click found a key.
    ''' </summary>
    Private Sub miAttachOutlookMsgs_Click(sender As Object, e As EventArgs) Handles miAttachOutlookMsgs.Click

        Try
            mnuAttach.Close()
            If _currentRecordKey.Length > 0 Then
                gBase.AddAttachmentsFromOutlook(_currentRecordKey, _tableName, "", False)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    Private Sub miAttachText_Click(sender As Object, e As EventArgs) Handles miAttachText.Click

        Try
            mnuAttach.Close()
            If _currentRecordKey.Length > 0 Then
                ' Text and file pastes differ only in the first Boolean argument; the image paste
                ' sets the last one instead.
                gBase.PasteFromClipboard(True, False, _currentRecordKey, _tableName, False)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    Private Sub miAttachFiles_Click(sender As Object, e As EventArgs) Handles miAttachFiles.Click

        Try
            mnuAttach.Close()
            If _currentRecordKey.Length > 0 Then
                gBase.PasteFromClipboard(False, False, _currentRecordKey, _tableName, False)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub
    Private Sub miAttachImage_Click(sender As Object, e As EventArgs) Handles miAttachImage.Click

        Try
            mnuAttach.Close()
            If _currentRecordKey.Length > 0 Then
                gBase.PasteFromClipboard(False, False, _currentRecordKey, _tableName, True)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Friend Property BackColorDark() As Color
        Get
            Return Me._backcolorDark
        End Get
        Set(value As Color)
            Me._backcolorDark = value
        End Set
    End Property
    ''' <summary>
    ''' Horizontal gradient spanning the outer form width and filled over the client area; skipped
    ''' once a closing button has set _isClosing or when _enableGradiant is off.
    ''' </summary>
    Private Sub PaintBackground(sender As Object, e As PaintEventArgs) Handles Me.Paint

        On Error Resume Next

        If _isClosing = False Then
            If _enableGradiant = True Then
                Dim graphic As Graphics = e.Graphics
                Dim linearGradientBrush = New System.Drawing.Drawing2D.LinearGradientBrush(New Point(0, 0), New Point(Me.Width, 0), _backcolorDark, _backcolorLight)
                graphic.FillRectangle(linearGradientBrush, Me.ClientRectangle)
                linearGradientBrush.Dispose()
            End If
        End If

    End Sub
    ''' <summary>
    ''' The gradient depends on the width, so the whole form is repainted on resize rather than just
    ''' the newly exposed strip.
    ''' </summary>
    Private Sub Me_Resize(sender As Object, e As EventArgs) Handles MyBase.Resize

        On Error Resume Next

        If _isClosing = False Then
            If _enableGradiant = True Then
                Me.Refresh()
            End If
        End If

    End Sub


End Class
