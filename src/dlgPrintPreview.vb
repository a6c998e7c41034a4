''' <summary>
''' Extends the standard print preview dialog. OpenPage first runs SetupInterface, which restyles
''' the built-in toolbar, moves its main buttons to the front, adds Change Printer, Mailbox and Send
''' Email buttons, and adds a status strip naming the active printer, then shows the dialog modally.
''' When no control named ToolStrip1 exists, that toolbar work is skipped and only the ToolBar's
''' print button is handled. The Mailbox and Email buttons raise StoreInMailbox or SendEmail
''' directly, or open mnuEmailDoc for rich-text documents. In that case _useMailBox records which
''' button opened the menu, so the menu items raise the matching event.
''' </summary>
Friend Class dlgPrintPreview
    Inherits PrintPreviewDialog

    ''' <summary>
    ''' A single PrintDialog is reused for every Change Printer click, so its settings carry over
    ''' between clicks while the preview is open.
    ''' </summary>
    Private WithEvents dlgPrint As New PrintDialog
    Private WithEvents myToolbar As ToolStrip
    ''' <summary>
    ''' Assigned only when ToolStrip1 is not found. WithEvents lets monoToolbar_ButtonClick receive
    ''' its clicks.
    ''' </summary>
    Private WithEvents monoToolbar As ToolBar
    Private WithEvents btnZoom As ToolStripSplitButton
    ''' <summary>
    ''' Scratch reference reused for the five page-layout buttons, only so each can get its image.
    ''' After setup it holds the six-pages button.
    ''' </summary>
    Private WithEvents btnXtra As ToolStripButton
    Private WithEvents btnClose As ToolStripButton
    Private WithEvents btnPrint As ToolStripButton
    ''' <summary>
    ''' Created with the form rather than in SetupInterface, so ShowEmailButton can set visibility
    ''' before OpenPage without a null reference.
    ''' </summary>
    Private WithEvents btnMailBox As New ToolStripButton
    Private WithEvents btnEmail As New ToolStripButton
    Private WithEvents btnPrinter As New ToolStripButton
    Private WithEvents myStatusStrip As New StatusStrip
    Private myPrinterNameLabel As New ToolStripStatusLabel

    Private _myName As String = "dlgPrintPreview."
    ''' <summary>
    ''' Set by the Mailbox or Email click just before mnuEmailDoc opens. The menu handlers read it
    ''' to choose StoreInMailbox (True) or SendEmail (False).
    ''' </summary>
    Private _useMailBox As Boolean = False

    ''' <summary>
    ''' Frees the native icon handle that Bitmap.GetHicon allocates, which the .NET Icon does not
    ''' release on its own.
    ''' </summary>
    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As System.IntPtr) As Boolean

    ''' <summary>
    ''' Defaults to True, so both buttons open the attachment-type menu unless the caller sets this
    ''' to False first.
    ''' </summary>
    Private _isRichTextDocument As Boolean = True

    Friend Event SendEmail(ByVal attachAsWordDoc As Boolean)
    Friend Event StoreInMailbox(ByVal attachAsWordDoc As Boolean)

    ''' <summary>
    ''' Shows or hides the Mailbox and Email buttons together. In the ToolStrip path, SetupInterface
    ''' overwrites any value set before OpenPage with the OutlookInstalled preference.
    ''' </summary>
    Friend WriteOnly Property ShowEmailButton As Boolean
        Set(ByVal Value As Boolean)
            btnEmail.Visible = Value
            btnMailBox.Visible = Value
        End Set
    End Property

    Friend Property IsRichTextDocument As Boolean
        Get
            Return _isRichTextDocument
        End Get
        Set(value As Boolean)
            _isRichTextDocument = value
        End Set
    End Property

    ''' <summary>
    ''' SetupInterface must run before ShowDialog, because the toolbar and status strip are built
    ''' there. The call blocks until the dialog closes, and any exception is logged instead of
    ''' rethrown.
    ''' </summary>
    Friend Sub OpenPage()
        Try

            Call SetupInterface()

            Me.CenterToScreen()
            Me.BringToFront()
            Me.ShowDialog()

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub SetupInterface()
        'first ... let's set all the form properties
        Dim myFontSize As Single = 9.0F

        Try

            dlgPrint.ShowNetwork = True

            ' Guarantees a Document, so the later reads of PrinterSettings.PrinterName do not hit
            ' Nothing.
            If Me.Document Is Nothing Then Me.Document = New Drawing.Printing.PrintDocument

            'set the title
            Me.Icon = Me.GetIconImage("PrintPreview")
            Me.Text = "Print Preview"

            'set the size of the form width
            Me.Width = CInt(Windows.Forms.Screen.PrimaryScreen.Bounds.Width * 0.9)
            Me.Height = CInt(Windows.Forms.Screen.PrimaryScreen.Bounds.Height * 0.9)

            ' make sure the zoom level is set to automatic
            Me.PrintPreviewControl.AutoZoom = True

            ' Looked up by name. The result is Nothing when no such control exists, and that
            ' choice decides which toolbar path runs.
            myToolbar = CType(Me.Controls("ToolStrip1"), ToolStrip)
            ' Mono's PrintPreviewDialog has a ToolBar of its own instead, and keeps its own buttons.
            If myToolbar Is Nothing Then
                monoToolbar = Me.Controls.OfType(Of ToolBar).FirstOrDefault
                ' Leaves the Try block, so the email preference, the printer status strip and the
                ' cursor reset are all skipped in this path.
                Exit Try
            End If
            myToolbar.Font = New Font("Arial", myFontSize, FontStyle.Regular)

            ' Built-in items are fetched by their name strings. If a name is absent, the following
            ' property set throws, and the rest of setup is abandoned and logged.
            btnXtra = CType(myToolbar.Items("onepageToolStripButton"), ToolStripButton)
            btnXtra.Image = Me.GetImage("Page1")

            btnXtra = CType(myToolbar.Items("twopagesToolStripButton"), ToolStripButton)
            btnXtra.Image = Me.GetImage("Page2")

            btnXtra = CType(myToolbar.Items("threepagesToolStripButton"), ToolStripButton)
            btnXtra.Image = Me.GetImage("Page3")

            btnXtra = CType(myToolbar.Items("fourpagesToolStripButton"), ToolStripButton)
            btnXtra.Image = Me.GetImage("Page4")

            btnXtra = CType(myToolbar.Items("sixpagesToolStripButton"), ToolStripButton)
            btnXtra.Image = Me.GetImage("Page6")

            btnClose = CType(myToolbar.Items("CloseToolStripButton"), ToolStripButton)
            btnClose.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            btnClose.TextImageRelation = TextImageRelation.ImageBeforeText
            btnClose.Image = Me.GetImage("Close")

            btnZoom = CType(myToolbar.Items("zoomToolStripSplitButton"), ToolStripSplitButton)
            btnZoom.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            btnZoom.TextImageRelation = TextImageRelation.ImageBeforeText
            btnZoom.Image = Me.GetImage("Zoom")

            btnPrint = CType(myToolbar.Items("PrintToolStripButton"), ToolStripButton)
            btnPrint.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            btnPrint.TextImageRelation = TextImageRelation.ImageBeforeText
            btnPrint.Image = Me.GetImage("Printer")
            btnPrint.Text = "Print"

            'create a change printer button
            btnPrinter.Name = "btnPrinter"
            btnPrinter.Text = "Change Printer"
            btnPrinter.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            btnPrinter.TextImageRelation = TextImageRelation.ImageBeforeText
            btnPrinter.Image = Me.GetImage("Change")
            myToolbar.Items.Add(btnPrinter)

            btnMailBox.Name = "btnMailBox"
            btnMailBox.Text = "Mailbox"
            btnMailBox.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            btnMailBox.TextImageRelation = TextImageRelation.ImageBeforeText
            btnMailBox.Image = Me.GetImage("Mailbox")
            myToolbar.Items.Add(btnMailBox)

            'create an Email Send Now button
            btnEmail.Name = "btnEmail"
            btnEmail.Text = "Send Email"
            btnEmail.DisplayStyle = ToolStripItemDisplayStyle.ImageAndText
            btnEmail.TextImageRelation = TextImageRelation.ImageBeforeText
            btnEmail.Image = Me.GetImage("Email")
            myToolbar.Items.Add(btnEmail)

            Dim tssPageSetupSeparator As New ToolStripSeparator
            Dim tssPrinterSeparator As New ToolStripSeparator
            Dim tssEmailSeparator As New ToolStripSeparator
            Dim tssMailboxSeparator As New ToolStripSeparator

            ' rearrange the order of things
            myToolbar.Items.Insert(0, btnClose)
            myToolbar.Items.Insert(1, tssPageSetupSeparator)
            myToolbar.Items.Insert(2, btnPrinter)
            myToolbar.Items.Insert(3, tssPrinterSeparator)
            myToolbar.Items.Insert(4, btnPrint)
            myToolbar.Items.Insert(5, tssEmailSeparator)
            myToolbar.Items.Insert(6, btnMailBox)
            myToolbar.Items.Insert(7, tssMailboxSeparator)
            myToolbar.Items.Insert(8, btnEmail)

            ' Only the exact string "1" shows the email buttons. Any other stored value hides
            ' both.
            Dim isOutlookInstalled As String = gPrefs.UserPrefRead("General", "OutlookInstalled", False)
            Me.ShowEmailButton = isOutlookInstalled = "1"

            'add the printer status strip
            myPrinterNameLabel.Text = "Active Printer: " & Me.Document.PrinterSettings.PrinterName
            myStatusStrip.Items.Add(myPrinterNameLabel)
            Me.Controls.Add(myStatusStrip)

            Me.Cursor = Cursors.Default

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Turns an ImageList bitmap into an Icon through a native handle. The clone gives the returned
    ''' Icon its own copy, so the handle can be destroyed afterwards. Returns Nothing when the name
    ''' is not in ImageList1 or conversion fails, and the failure is logged without a message to the
    ''' user.
    ''' </summary>
    Private Function GetIconImage(ByVal iconName As String) As System.Drawing.Icon
        Dim myImage As Bitmap
        Dim iconImage As System.Drawing.Icon = Nothing
        Dim iconHandle As System.IntPtr

        Try
            With ImageList1
                If .Images.ContainsKey(iconName) Then
                    myImage = CType(.Images(iconName), System.Drawing.Bitmap)
                    iconHandle = myImage.GetHicon
                    Try
                        Using tempIcon As System.Drawing.Icon = System.Drawing.Icon.FromHandle(iconHandle)
                            iconImage = CType(tempIcon.Clone(), System.Drawing.Icon)
                        End Using
                    Finally
                        ' Runs in Finally, so the handle is released even if cloning throws.
                        ' DestroyIcon is skipped when the Mono.Runtime type is present.
                        If Type.GetType("Mono.Runtime") Is Nothing Then DestroyIcon(iconHandle)
                    End Try
                End If
            End With

        Catch ex As Exception
            iconImage = Nothing
            Call gLogs.WriteErrorLog(Me._myName & "GetIconImage:" & vbNewLine & ex.Message, ex.ToString, False)
        End Try

        Return iconImage
    End Function

    ''' <summary>
    ''' Returns Nothing for an unknown name, so that button is simply left without an image rather
    ''' than failing setup.
    ''' </summary>
    Private Function GetImage(ByVal imageName As String) As Image
        Dim myImage As Image = Nothing

        Try
            With ImageList1
                If .Images.ContainsKey(imageName) Then
                    myImage = .Images(imageName)
                End If
            End With

        Catch ex As Exception
            myImage = Nothing
            Call gLogs.WriteErrorLog(Me._myName & "GetImage:" & vbNewLine & ex.Message, ex.ToString, False)
        End Try

        Return myImage
    End Function

    ''' <summary>
    ''' Page-range options are disabled, so only whole-document printing can be chosen. On OK the
    ''' document takes the dialog's PrinterSettings and the status label is refreshed. On cancel
    ''' nothing changes.
    ''' </summary>
    Private Sub btnPrinter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPrinter.Click
        Try
            With dlgPrint

                .AllowSelection = False
                .AllowSomePages = False
                .AllowCurrentPage = False

                If .ShowDialog = DialogResult.OK Then
                    If Not Me.Document Is Nothing Then
                        Me.Document.PrinterSettings = .PrinterSettings
                        myPrinterNameLabel.Text = "Active Printer: " & Me.Document.PrinterSettings.PrinterName
                    End If
                End If

            End With

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Only the button whose Tag equals 0 is acted on. All other ToolBar buttons keep their default
    ''' behaviour.
    ''' </summary>
    Private Sub monoToolbar_ButtonClick(ByVal sender As Object, ByVal e As ToolBarButtonClickEventArgs) Handles monoToolbar.ButtonClick
        Try
            ' Mono's Print button (Tag 0) prints nothing itself; it prints the Document, as the framework's does,
            ' through a printer controller in place of the preview's.
            If Not Equals(e.Button.Tag, 0) Then Exit Sub
            ' Replaces the preview's controller, so Print sends pages to the printer instead of
            ' rendering them into the preview again.
            Me.Document.PrintController = New Drawing.Printing.StandardPrintController
            Me.Document.Print()
        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The flag is set before the menu opens, because the menu handlers run later and depend on it.
    ''' For non-rich-text documents the event is raised at once with attachAsWordDoc True.
    ''' </summary>
    Private Sub btnMailBox_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnMailBox.Click
        Try
            _useMailBox = True

            If _isRichTextDocument Then
                ' show the context menu options
                mnuEmailDoc.Show(myToolbar, btnMailBox.Bounds.Left, btnMailBox.Bounds.Bottom)
            Else
                RaiseEvent StoreInMailbox(True)
            End If
        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clearing the flag routes a later menu choice to SendEmail. Non-rich-text documents skip the
    ''' menu and send with attachAsWordDoc False.
    ''' </summary>
    Private Sub btnEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEmail.Click
        Try
            _useMailBox = False

            If _isRichTextDocument Then
                ' show the context menu options
                mnuEmailDoc.Show(myToolbar, btnEmail.Bounds.Left, btnEmail.Bounds.Bottom)
            Else
                ' just save the RTF attachment
                RaiseEvent SendEmail(False)
            End If
        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The RTF choice always passes False for attachAsWordDoc. The destination depends on the
    ''' button that opened the menu.
    ''' </summary>
    Private Sub miAttachRTF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles miAttachRTF.Click
        Try

            If _useMailBox Then
                RaiseEvent StoreInMailbox(False)
            Else
                ' just save the RTF attachment
                RaiseEvent SendEmail(False)
            End If

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' The Word choice passes True for attachAsWordDoc, to whichever event the opening button
    ''' selected.
    ''' </summary>
    Private Sub miAttachWordDoc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles miAttachWordDoc.Click
        Try
            If _useMailBox Then
                RaiseEvent StoreInMailbox(True)
            Else
                RaiseEvent SendEmail(True)
            End If

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub
End Class
