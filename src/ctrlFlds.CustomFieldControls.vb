' Builds the data-entry controls for a field layout and places them on Panel1 at the caller's
' coordinates: text boxes with optional companion buttons, attachment lists, link lists, record
' grids, rich text boxes and section labels. Each adder first adds the control to Panel1, then
' sets size, position and tab order, and pushes the shared LastCtrlRight up to the control's right
' edge. Each then wires the control's events and calls AddCustomButton when customBtns is not
' empty. Events from the child attachment, link list and grid controls are raised again as this
' control's own public events. Any exception in these methods is logged through gLogs rather than
' thrown to the caller.
Partial Friend Class ctrlFlds
    Inherits System.Windows.Forms.UserControl

    '---------- isPageModeNone ----------------------------------------<
    '---------- isPageModeNone ----------------------------------------<

#Region "Custom Field Controls - Text Box"

    ''' <summary>
    ''' ctrlType is matched by substring, so one type can combine several options: "txt-m" or
    ''' "txt-script" for multi-line, "-ro" for read-only, and "txt-browse", "-btn", "-clr" or
    ''' "-lbtn" for extra buttons. fldFormat picks the display behaviour (nowrap, url, email, pwd,
    ''' or a format code), and fldType picks alignment and the double-click helper.
    ''' </summary>
    Private Sub AddTextBox(ByVal ctrlType As String, ByVal fldType As String, ByVal fldName As String, ByVal fldFormat As String, ByVal rowHeight As Integer, ByVal fldWidth As Integer, ByVal fldLength As String, ByVal topPosition As Integer, ByVal leftPosition As Integer, ByVal tabCtr As Integer, ByVal customBtns As String, Optional ByVal ctrlIsInGroup As Boolean = False, Optional enableWordWrap As Boolean = True)

        Dim currRight As Integer

        ' Set once from ctrlType and read again later to decide on scroll bars and on which key
        ' handlers to attach.
        Dim isMultiLine As Boolean = False
        Dim tb As New TextBox

        Try

            Panel1.Controls.Add(tb)
            With tb
                ' Any type containing "txt-m" or "txt-script" counts as multi-line, so
                ' "txt-script" boxes also get scroll bars and accept Enter.
                isMultiLine = IIf(ctrlType.Contains("txt-m"), True, IIf(ctrlType.Contains("txt-script"), True, False))
                .AcceptsReturn = False
                ' Multiline starts on for every type and Enter and word wrap start off; only the
                ' "pwd" format switches Multiline back off below.
                .Multiline = True
                .AcceptsTab = False
                .WordWrap = False
                .ShortcutsEnabled = True
                ' Replaces the standard edit menu with the shared _blankContextMenu, while
                ' keyboard shortcuts stay enabled.
                .ContextMenu = _blankContextMenu
                ' Only multi-line boxes take rowHeight here; other types keep the default height
                ' unless a style branch below sets it.
                If isMultiLine Then
                    .ScrollBars = ScrollBars.Vertical
                    .WordWrap = enableWordWrap
                    .AcceptsReturn = True
                    .Height = rowHeight
                End If
                .Name = fldName
                .Width = fldWidth
                .Top = topPosition
                .Left = leftPosition
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                .TextAlign = HorizontalAlignment.Left
                .ForeColor = Color.Black
                .Font = Me.Font

                ' Every type containing "-ro" except "txt-alert-ro" gets the grey read-only style
                ' and leaves the tab order. "txt-alert-ro" drops to the Else branch so that it can
                ' keep red text.
                If ctrlType.Contains("-ro") And ctrlType <> "txt-alert-ro" Then
                    .BorderStyle = BorderStyle.FixedSingle
                    .BackColor = Color.WhiteSmoke
                    .ForeColor = Color.Black
                    .ReadOnly = True
                    .TabStop = False
                Else
                    ' Script boxes use a fixed-width font in blue and always take the full
                    ' rowHeight.
                    If ctrlType.StartsWith("txt-script") Then
                        .BorderStyle = BorderStyle.Fixed3D
                        .BackColor = Color.White
                        .ForeColor = Color.MediumBlue
                        .Font = New Font("Courier New", 9, FontStyle.Regular)
                        .ReadOnly = False
                        .TabStop = True
                        .TabIndex = tabCtr
                        .Height = rowHeight
                    ElseIf ctrlType = "txt-alert" Then
                        .BorderStyle = BorderStyle.Fixed3D
                        .BackColor = Color.White
                        .ForeColor = Color.Red
                        .ReadOnly = False
                        .TabStop = True
                        .TabIndex = tabCtr
                        .Height = rowHeight
                    ElseIf ctrlType = "txt-alert-ro" Then
                        .BorderStyle = BorderStyle.FixedSingle
                        .BackColor = Color.WhiteSmoke
                        .ForeColor = Color.Red
                        .ReadOnly = True
                        .TabStop = False
                        .Height = rowHeight
                    Else
                        .BorderStyle = BorderStyle.Fixed3D
                        .BackColor = Color.White
                        .ForeColor = Color.Black
                        .ReadOnly = False
                        .TabStop = True
                        .TabIndex = tabCtr
                    End If
                End If
                ' The fore colour is saved in Tag after the style branch but before the format
                ' block, so red alert colours are stored while the url/email blue is not.
                tb.Tag = tb.ForeColor.ToArgb
                ' The browse button sits to the right inside the field's width. For fldWidth 200
                ' and a 22-pixel button, the box shrinks to 176 and the button starts 178 pixels
                ' after tb.Left.
                If ctrlType.Contains("txt-browse") Then
                    Dim oBtn As New Button
                    Panel1.Controls.Add(oBtn)
                    With oBtn
                        .Name = "btnBrowse" & fldName
                        .Tag = ""
                        .TabStop = False
                        .TabIndex = tabCtr
                        .Height = btnBrowse.Height
                        .Width = btnBrowse.Width
                        .Image = btnBrowse.Image
                        ' Computed from fldWidth, not from the current tb.Width, so each
                        ' right-hand button type measures from the full field width.
                        tb.Width = fldWidth - (.Width + 2)
                        .Left = tb.Left + tb.Width + 2
                        ' Raised one pixel so the button lines up with the text box border.
                        .Top = topPosition - 1
                        .BringToFront()
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                        .FlatStyle = FlatStyle.Flat
                        .BackColor = Color.WhiteSmoke
                        .Visible = True
                    End With
                    AddHandler oBtn.Click, AddressOf ButtonBrowse
                End If
                ' Custom button on the right; "-btn+" marks it with Tag "+" for ButtonCustomClick
                ' to read.
                If ctrlType.Contains("-btn") Then
                    Dim oBtn As New Button
                    Panel1.Controls.Add(oBtn)
                    With oBtn
                        .Name = "btnCustom" & fldName
                        .Tag = ""
                        If ctrlType.Contains("-btn+") Then .Tag = "+"
                        .TabStop = False
                        .TabIndex = tabCtr
                        .Height = btnCustomSm.Height
                        .Width = btnCustomSm.Width
                        .Image = btnCustomSm.Image
                        tb.Width = fldWidth - (.Width + 2)
                        .Left = tb.Left + tb.Width + 2
                        .Top = topPosition - 1
                        .BringToFront()
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                        .FlatStyle = FlatStyle.Flat
                        .BackColor = Color.WhiteSmoke
                        .Visible = True
                    End With
                    AddHandler oBtn.Click, AddressOf ButtonCustomClick
                End If
                ' The colour button sits to the left of the box, outside leftPosition, and the box
                ' keeps its full width.
                If ctrlType.Contains("-clr") Then
                    Dim oBtn As New Button
                    Panel1.Controls.Add(oBtn)
                    With oBtn
                        .Name = "btnColor" & fldName
                        .Tag = "Color"
                        .TabStop = False
                        .TabIndex = tabCtr
                        .Height = btnColor.Height
                        .Width = btnColor.Width
                        .Image = btnColor.Image
                        .Left = tb.Left - (.Width + 2)
                        .Top = topPosition - 1
                        .BringToFront()
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                        .FlatStyle = FlatStyle.Flat
                        .BackColor = Color.WhiteSmoke
                        .Visible = True
                    End With
                    AddHandler oBtn.Click, AddressOf ButtonColorClick
                End If
                ' Left-side custom button. It uses the same "btnCustom" name prefix, the same Tag
                ' "+" rule and the same click handler as the "-btn" button, but takes its size and
                ' image from btnCustomFront.
                If ctrlType.Contains("-lbtn") Then
                    Dim oBtn As New Button
                    Panel1.Controls.Add(oBtn)
                    With oBtn
                        .Name = "btnCustom" & fldName
                        .Tag = ""
                        If ctrlType.Contains("-lbtn+") Then .Tag = "+"
                        .TabStop = False
                        .TabIndex = tabCtr
                        .Height = btnCustomFront.Height
                        .Width = btnCustomFront.Width
                        .Image = btnCustomFront.Image
                        .Left = tb.Left - (.Width + 2)
                        .Top = topPosition - 1
                        .BringToFront()
                        .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                        .FlatStyle = FlatStyle.Flat
                        .BackColor = Color.WhiteSmoke
                        .Visible = True
                    End With
                    AddHandler oBtn.Click, AddressOf ButtonCustomClick
                End If

                Select Case fldFormat
                    ' With no wrapping, a multi-line box also needs a horizontal scroll bar to
                    ' reach long lines.
                    Case "nowrap"
                        .WordWrap = False
                        If isMultiLine Then
                            .ScrollBars = ScrollBars.Both
                        End If
                    ' URL and email fields look like links and act on double-click; fldType may
                    ' still add another double-click handler below.
                    Case "url"
                        .ForeColor = Color.MediumBlue
                        .Font = New Font(.Font.Name, .Font.Size, FontStyle.Underline)
                        AddHandler tb.DoubleClick, AddressOf OpenWebsite
                    Case "email"
                        .ForeColor = Color.MediumBlue
                        .Font = New Font(.Font.Name, .Font.Size, FontStyle.Underline)
                        AddHandler tb.DoubleClick, AddressOf SendEmail
                    Case "pwd"
                        ' A TextBox only masks input while Multiline is off, so the box returns to
                        ' single-line.
                        .Multiline = False
                        .PasswordChar = "*"c
                        '----- create a button to un-mask the password when hold down left mouse button
                        Dim oBtn As New Button
                        Panel1.Controls.Add(oBtn)
                        With oBtn
                            .Name = "btnPwd" & fldName
                            .Tag = "/"
                            .TabStop = False
                            .TabIndex = tabCtr
                            .Height = btnPwd.Height
                            .Width = btnPwd.Width
                            .Image = btnPwd.Image
                            ' Leaves room for two buttons. For fldWidth 200 and a 22-pixel toggle
                            ' button: 200 - 2*24 = 152, the toggle button sits at tb.Left+154, and
                            ' the copy button sits 2 pixels after it.
                            tb.Width = fldWidth - (2 * (.Width + 2))
                            .Left = tb.Left + tb.Width + 2
                            .Top = topPosition - 1
                            .BringToFront()
                            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                            .FlatStyle = FlatStyle.Flat
                            .BackColor = Color.WhiteSmoke
                            .Visible = True
                        End With
                        AddHandler oBtn.Click, AddressOf ButtonTogglePasswordChar
                        AddHandler tb.TextChanged, AddressOf PasswordFieldTextChanged
                        '----------- create a button to copy the password into the clipboard --------<
                        Dim oBtnC As New Button
                        Panel1.Controls.Add(oBtnC)
                        With oBtnC
                            .Name = "btnPwdC" & fldName
                            .Tag = "/"
                            .TabStop = False
                            .TabIndex = tabCtr
                            .Height = btnAll.Height
                            .Width = btnAll.Width
                            .Image = btnAll.Image
                            .Left = oBtn.Left + oBtn.Width + 2
                            .Top = topPosition - 1
                            .BringToFront()
                            .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                            .FlatStyle = FlatStyle.Flat
                            .BackColor = Color.WhiteSmoke
                            .Visible = True
                        End With
                        AddHandler oBtnC.Click, AddressOf ButtonPasswordCopyFieldText
                    ' Any other non-empty format is stored in AccessibleDescription, with the
                    ' field type in AccessibleName, for TextBoxLeave to read.
                    Case Else
                        If fldFormat.Length > 0 Then
                            .AccessibleDescription = fldFormat
                            .AccessibleName = fldType
                            ' A read-only box is not tab-stopped, so TextBoxLeave is tied to text
                            ' changes instead of Leave for these boxes.
                            If .ReadOnly Then
                                AddHandler tb.TextChanged, AddressOf TextBoxLeave
                            Else
                                AddHandler tb.Leave, AddressOf TextBoxLeave
                            End If
                        End If
                End Select

                Select Case fldType
                    ' Numeric types are right-aligned and open a calculator on double-click; date
                    ' fields open a calendar; image fields get neither.
                    Case mData.FLDTYPE_NUMERIC, mData.FLDTYPE_INT, mData.FLDTYPE_BIGINT
                        .TextAlign = HorizontalAlignment.Right
                        AddHandler tb.DoubleClick, AddressOf OpenCalculator
                    Case mData.FLDTYPE_DATE
                        AddHandler tb.DoubleClick, AddressOf OpenCalendar
                    Case mData.FLDTYPE_IMAGE
                        'skip
                    Case Else
                        '30jan2020 also add number check on the format for when user wants to right align numbers in a text box
                        Select Case fldFormat
                            ' These format codes right-align text-typed fields that hold numbers,
                            ' without adding a calculator.
                            Case "nt", "n0", "n1", "n2", "c0", "c2"
                                .TextAlign = HorizontalAlignment.Right
                            ' Left out of the text editor because url and email already have
                            ' double-click handlers from the format block.
                            Case "url", "email", "phone"
                                'do nothing
                            Case Else
                                AddHandler tb.DoubleClick, AddressOf OpenTextEditor
                        End Select
                End Select

                ' Only the field whose name matches _attachFldFile or _attachFldImg gets the
                ' attachment preview handlers.
                If fldName = _attachFldFile Then
                    AddHandler tb.TextChanged, AddressOf AttachmentImagePreview
                ElseIf fldName = _attachFldImg Then
                    AddHandler tb.TextChanged, AddressOf AttachmentEnablePreviewButton
                End If

                '14May2020 - add this so that the code's KeyUp event doesn't fire when ENTER is pressed on a form that allows Multi-Line text
                If Not isMultiLine Then
                    ' Handlers run in the order they are added, so on KeyUp the lookup runs before
                    ' EnterToTabForward, which is added further down.
                    AddHandler tb.KeyUp, AddressOf TextBoxLookupAutoType
                    AddHandler tb.LostFocus, AddressOf TextBoxLostFocus

                    ' A length limit applies only to editable single-line boxes with a positive
                    ' numeric fldLength. For example "50" sets MaxLength 50 and adds the KeyDown
                    ' check, while "", "abc" and "0" leave the box unlimited.
                    If Not tb.ReadOnly Then
                        If fldLength.Length > 0 Then
                            If IsNumeric(fldLength) Then
                                If CInt(fldLength) > 0 Then
                                    .MaxLength = CInt(fldLength)
                                    AddHandler tb.KeyDown, AddressOf TextBoxCheckTextLength
                                End If
                            End If
                        End If
                    End If
                End If

                '18may2020 - don't capture these keys for Multi-Line text controls
                If Not isMultiLine Then
                    ' These two handlers are also attached only to single-line boxes.
                    AddHandler tb.KeyPress, AddressOf EnterToTabForwardKillBeep
                    AddHandler tb.KeyUp, AddressOf EnterToTabForward
                End If
                ' A substring test, so "txt-alert-ro" is excluded here as well, even though it
                ' took the alert style above.
                If Not ctrlType.Contains("-ro") Then
                    '27jan2021 - add Mouse Up event to add a default value; the AddOrUpd Defaults & Clear values Custom buttons stick the default into the ctrl, but they don't fire the value's ChangeEvent
                    AddHandler tb.MouseUp, AddressOf DefaultValueAdd
                End If

                .Visible = True
                ' Measured from the text box itself, after any narrowing for right-hand buttons,
                ' so companion buttons do not count toward LastCtrlRight.
                currRight = .Left + .Width
                If currRight > LastCtrlRight Then LastCtrlRight = currRight
            End With
            ' Custom buttons are added only after the box is fully placed, and get zeros for their
            ' position arguments.
            If customBtns.Length > 0 Then
                AddCustomButton(customBtns, fldName, False, 0, 0, 0)
            End If

        Catch ex As Exception
            ' The box is already on Panel1 before the Try body configures it, so a failure
            ' part-way through leaves a partly set-up box on the panel.
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

#End Region
#Region "Custom Field Controls - Attachment List"

    ''' <summary>
    ''' Adds a ctrlAttach two pixels shorter than the row, then routes its request to add
    ''' attachments out through this control's own event.
    ''' </summary>
    Private Sub AddAttachmentList(ByVal fldName As String, ByVal rowHeight As Integer, ByVal fldWidth As Integer, ByVal topPosition As Integer, ByVal leftPosition As Integer, ByVal tabCtr As Integer, ByVal customBtns As String)

        Dim currRight As Integer
        Dim ctrlAttach As New ctrlAttach
        Try
            Panel1.Controls.Add(ctrlAttach)
            With ctrlAttach
                .Name = fldName
                .Height = rowHeight - 2
                rowHeight = .Height
                .Width = fldWidth
                .Top = topPosition
                .Left = leftPosition
                .TabStop = True
                .TabIndex = tabCtr
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                .Tag = ""
                .Visible = True
                currRight = .Left + .Width
                If currRight > LastCtrlRight Then LastCtrlRight = currRight
            End With
            If customBtns.Length > 0 Then
                AddCustomButton(customBtns, fldName, False, 0, 0, 0)
            End If
            ' Subscribed last, after any custom buttons exist.
            AddHandler ctrlAttach._RequestAddAttachments, AddressOf RequestAddAttachments

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Public Event _RequestAddAttachments As _RequestAddAttachmentsEventHandler
    ''' <summary>
    ''' Passes the arguments on unchanged, letting the host decide how attachments are added for
    ''' parentKeyID and parentTable.
    ''' </summary>
    Private Sub RequestAddAttachments(ByRef documentsAdded As Boolean, ByVal parentKeyID As String, ByVal parentTable As String)

        '29jun2018 - allow user to specify which related Record Type (e.g. ATTACHMENT, CUSTOMER-ATTACHMENT) when uploading attachments
        RaiseEvent _RequestAddAttachments(documentsAdded, parentKeyID, parentTable)
    End Sub

#End Region
#Region "Custom Field Controls - Link List"

    ''' <summary>
    ''' Adds a ctrlLinks with a transparent background. Unlike the other adders, it takes no custom
    ''' button list.
    ''' </summary>
    Private Sub AddLinkList(ByVal fldName As String, ByVal rowHeight As Integer, ByVal fldWidth As Integer, ByVal topPosition As Integer, ByVal leftPosition As Integer, ByVal tabCtr As Integer)

        Dim currRight As Integer
        Dim ctrlLinkList As New ctrlLinks
        Try
            Panel1.Controls.Add(ctrlLinkList)
            With ctrlLinkList
                .Name = fldName
                .Height = rowHeight
                .Width = fldWidth
                .Top = topPosition
                .Left = leftPosition
                .TabStop = True
                .TabIndex = tabCtr
                .ForeColor = Color.Black
                .BackColor = Color.Transparent
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                .Tag = ""
                .Visible = True
                currRight = .Left + .Width
                If currRight > LastCtrlRight Then LastCtrlRight = currRight
            End With
            AddHandler ctrlLinkList._RequestLinkListButtonClick, AddressOf LinkListButtonClick
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Public Event _RequestLinkListButtonClick As _RequestLinkListButtonClickEventHandler
    Private Sub LinkListButtonClick(ByVal fieldName As String, ByVal buttonText As String, ByVal selectedValue As String)

        ' Clicks are passed to the host only while _isPageModeNone is set; otherwise they are
        ' dropped.
        If _isPageModeNone Then
            RaiseEvent _RequestLinkListButtonClick(fieldName, buttonText, selectedValue)
        End If

    End Sub

    ''' <summary>
    ''' All of the LinkList methods below use the same lookup. An empty field name or an unknown
    ''' control does nothing, and a control that is not a ctrlLinks makes CType throw, which is
    ''' logged.
    ''' </summary>
    Friend Sub LinkListAddValue(ByVal ctrlFieldName As String, ByVal listValue As String)

        Try
            If ctrlFieldName.Length > 0 Then
                Dim ctrl As Control = FindMyControl(ctrlFieldName)
                If Not ctrl Is Nothing Then
                    Dim ctrlLinkList As ctrlLinks = CType(ctrl, ctrlLinks)
                    ctrlLinkList.AddValueToList(listValue)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup as LinkListAddValue, then asks the list to update listValue.
    ''' </summary>
    Friend Sub LinkListEditValue(ByVal ctrlFieldName As String, ByVal listValue As String)

        Try
            If ctrlFieldName.Length > 0 Then
                Dim ctrl As Control = FindMyControl(ctrlFieldName)
                If Not ctrl Is Nothing Then
                    Dim ctrlLinkList As ctrlLinks = CType(ctrl, ctrlLinks)
                    ctrlLinkList.EditValueInList(listValue)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Same lookup as LinkListAddValue, then asks the list to remove listValue.
    ''' </summary>
    Friend Sub LinkListDeleteValue(ByVal ctrlFieldName As String, ByVal listValue As String)

        Try
            If ctrlFieldName.Length > 0 Then
                Dim ctrl As Control = FindMyControl(ctrlFieldName)
                If Not ctrl Is Nothing Then
                    Dim ctrlLinkList As ctrlLinks = CType(ctrl, ctrlLinks)
                    ctrlLinkList.RemoveValueFromList(listValue)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Fills the link list from the given column of dtTbl, using the same lookup and error handling
    ''' as LinkListAddValue.
    ''' </summary>
    Friend Sub FillCtrlLinkList(ByRef dtTbl As DataTable, ByVal ctrlFieldName As String, ByVal columnName As String)

        Try
            If ctrlFieldName.Length > 0 Then
                Dim ctrl As Control = FindMyControl(ctrlFieldName)
                If Not ctrl Is Nothing Then
                    Dim ctrlLinkList As ctrlLinks = CType(ctrl, ctrlLinks)
                    ctrlLinkList.FillList(dtTbl, columnName)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Friend Sub FillCtrlLinkList(itmList As ArrayList, ByVal ctrlFieldName As String)

        Try
            If ctrlFieldName.Length > 0 Then
                Dim ctrl As Control = FindMyControl(ctrlFieldName)
                If Not ctrl Is Nothing Then
                    ' Unlike the DataTable overload, this one checks the type first, so a control
                    ' that is not a link list is skipped silently instead of logged.
                    If TypeOf ctrl Is ctrlLinks Then
                        Dim ctrlLinkList As ctrlLinks = CType(ctrl, ctrlLinks)
                        ctrlLinkList.FillList(itmList)
                    End If
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

#End Region
#Region "Custom Field Controls - Record List"

    ''' <summary>
    ''' Adds a ctrlSimpleGrid and passes its row-open requests out through _SimpleGridEditRow.
    ''' </summary>
    Private Sub AddSimpleGrid(ByVal fldName As String, ByVal rowHeight As Integer, ByVal fldWidth As Integer, ByVal topPosition As Integer, ByVal leftPosition As Integer, ByVal tabCtr As Integer, ByVal customBtns As String)

        Dim currRight As Integer
        Dim ctrlSimpleGrid As New ctrlSimpleGrid
        Try
            Panel1.Controls.Add(ctrlSimpleGrid)
            With ctrlSimpleGrid
                .Name = fldName
                .Height = rowHeight
                .Width = fldWidth
                .Top = topPosition
                .Left = leftPosition
                .TabStop = True
                .TabIndex = tabCtr
                .ForeColor = Color.Black
                .BackColor = Color.Transparent
                .BorderStyle = BorderStyle.None
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                .Tag = ""
                .Visible = True
                currRight = .Left + .Width
                If currRight > LastCtrlRight Then LastCtrlRight = currRight

                ' The grid receives customBtns before AddCustomButton runs below, and the order
                ' between the two must stay this way.
                .InitializeControlOnForm(customBtns)                'I have to call this before adding the custom buttons
                AddHandler ctrlSimpleGrid._OpenDataRow, AddressOf SimpleGridEditRecord

            End With

            If customBtns.Length > 0 Then AddCustomButton(customBtns, fldName, False, 0, 0, 0)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Public Event _SimpleGridEditRow As _SimpleGridEditRowEventHandler
    ''' <summary>
    ''' On Error Resume Next means an error raised while the event's handlers run does not reach the
    ''' grid that asked to open the row.
    ''' </summary>
    Friend Sub SimpleGridEditRecord(ByRef dRow As DataRow)
        On Error Resume Next
        RaiseEvent _SimpleGridEditRow(dRow)
    End Sub

#End Region
#Region "Custom Field Controls - Rich Text Box"

    ''' <summary>
    ''' Adds a ctrlRichText at the given position; only the name, size, tab index and double-click
    ''' event are set from the arguments.
    ''' </summary>
    Private Sub AddRichTextBox(ByVal ctrlType As String, ByVal fldType As String, ByVal fldName As String, ByVal fldFormat As String, ByVal rowHeight As Integer, ByVal fldWidth As Integer, ByVal topPosition As Integer, ByVal leftPosition As Integer, ByVal tabCtr As Integer, ByVal customBtns As String)

        Dim currRight As Integer
        Dim ctrlRich As New ctrlRichText
        Try
            Panel1.Controls.Add(ctrlRich)
            With ctrlRich
                .Name = fldName
                .TabStop = True
                .TabIndex = tabCtr
                .Width = fldWidth
                .Top = topPosition
                .Left = leftPosition
                .Height = rowHeight

                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                .Visible = True
                currRight = .Left + .Width
                If currRight > LastCtrlRight Then LastCtrlRight = currRight
                AddHandler ctrlRich._RTFDoubleClicked, AddressOf RichTextDoubleClick
            End With
            If customBtns.Length > 0 Then
                AddCustomButton(customBtns, fldName, False, 0, 0, 0)
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

#End Region
#Region "Custom Field Controls - Section Label"

    ''' <summary>
    ''' Adds a label whose text may end with a "-@" instruction suffix, read one character at a
    ''' time: style (b bold, i italic, else regular), border (y), background (w white, g grey, y
    ''' yellow, else transparent) and alignment (l or r, else centred). Section labels get no tab
    ''' index and do not move LastCtrlRight.
    ''' </summary>
    Private Sub AddSectionLabel(ByVal fldIdx As Integer, ByVal lblText As String, ByVal rowHeight As Integer, ByVal lblWidth As Integer, ByVal topPosition As Integer, ByVal leftPosition As Integer)

        '---- defaults
        Dim isBold As FontStyle = FontStyle.Bold
        ' These defaults apply only when the text has no "-@" suffix: bold, bordered, light grey
        ' and centred.
        Dim setBorder As Boolean = True
        Dim bgColor As Color = Color.LightGray
        Dim sParms As String
        Dim sAlignment As String = ""
        Try
            '---- get from label any AddOn Instructions from the Label Text starting with "-@" 
            '---- (the Text cannot contain "@" preceded by "-")
            '---- pull the suffix off the Label Text and break it into Label properties
            '---- - Boldface
            '---- - border
            '---- - background color
            '---- - alignment
            If lblText.Contains("-@") Then
                ' Only the last "-@" starts the suffix. For "Customer Info-@bnwr" the label shows
                ' "Customer Info", and the suffix means bold, no border, white background and
                ' right-aligned.
                sParms = lblText.Substring(lblText.LastIndexOf("-@"))
                lblText = lblText.Replace(sParms, "")
                ' Padding to three characters keeps the three Substring calls in range. For "-@b"
                ' the suffix becomes "b  ", giving bold, no border and a transparent background;
                ' for "-@ x" it becomes " x ", giving regular, no border and transparent.
                sParms = sParms.Replace("-@", "").ToLower.PadRight(3)        'e.g. Boldface [b/i/x] border [y/n] background color [w/g/y/x]
                ' -@ x                                              e.g. no boldface, no border, transparent background color

                '---- font style
                Select Case sParms.Substring(0, 1)
                    Case "b"
                        isBold = FontStyle.Bold
                    Case "i"
                        isBold = FontStyle.Italic
                    Case Else
                        isBold = FontStyle.Regular
                End Select
                '---- set border
                setBorder = (sParms.Substring(1, 1) = "y")
                '---- background color
                Select Case sParms.Substring(2, 1)
                    Case "w"
                        bgColor = Color.White
                    Case "g"
                        bgColor = Color.LightGray
                    Case "y"
                        bgColor = Color.LightYellow
                    Case Else
                        bgColor = Color.Transparent
                End Select

                ' The alignment character is optional; without a fourth character sAlignment stays
                ' empty and the label is centred.
                If sParms.Length > 3 Then sAlignment = sParms.Substring(3, 1)

            End If
            Dim lblHelp As New Label
            Panel1.Controls.Add(lblHelp)
            With lblHelp
                ' The name includes fldIdx so that each section label on the panel gets a
                ' different name.
                .Name = "lblHelp_" & fldIdx
                .AutoSize = False
                .Text = lblText
                ' Moved 4 pixels down and made 2 pixels shorter than the row.
                .Top = topPosition + 4
                .Left = leftPosition
                .Height = rowHeight - 2
                .Width = lblWidth
                .Anchor = AnchorStyles.Top Or AnchorStyles.Left
                '---- Alignment
                If sAlignment = "l" Then
                    .TextAlign = ContentAlignment.MiddleLeft
                ElseIf sAlignment = "r" Then
                    .TextAlign = ContentAlignment.MiddleRight
                Else
                    .TextAlign = ContentAlignment.MiddleCenter
                End If
                '---- Border
                If setBorder Then
                    .BorderStyle = BorderStyle.FixedSingle
                Else
                    .BorderStyle = BorderStyle.None
                End If
                '---- Background color
                .BackColor = bgColor
                '---- Foreground color
                .ForeColor = Color.Black
                '---- Font style
                .Font = New Font(Me.Font.Name, Me.Font.Size, isBold)
                '---- Ampersand(s) in label text is interpreted as UnderLine follow the & char instead of just showing an &
                .UseMnemonic = False
                .Visible = True
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

#End Region


End Class
