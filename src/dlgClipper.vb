''' <summary>
''' Shows a modal form in one of two modes. ShowClipper captures the primary screen and shows it
''' full screen so the user can drag out a rectangle to crop. ShowImageOnClipper shows an image from
''' a file or a byte array in a sizable window with zoom, rotate and flip tools. Both set up the
''' form and then block in ShowDialog. The mouse handlers share _pntStart and _rectSelect, Paint
''' draws the mask from _rectSelect, and MouseUp crops from picImage.BackgroundImage. picOriginal
''' holds the unscaled image that zoom and rotate start from, and FormClosing disposes the images.
''' </summary>
Friend Class dlgClipper
    ''' <summary>
    ''' Current selection in picImage client coordinates. When it is empty at (0,0), Paint's
    ''' right-hand strip spans the whole control, so the entire picture is masked.
    ''' </summary>
    Private _rectSelect As Rectangle = Nothing
    Private _pntStart As Point
    ''' <summary>
    ''' Cropped bitmap from the last completed drag. It is disposed on the next left MouseDown and
    ''' again in FormClosing.
    ''' </summary>
    Private _myImage As Image = Nothing
    ''' <summary>
    ''' Path of the temp file written by MouseUp in save mode. ShowClipper hands it back through its
    ''' ByRef argument.
    ''' </summary>
    Private _myFileName As String = ""
    ''' <summary>
    ''' True only when ShowClipper got a non-empty file name. MouseUp then saves the crop and closes
    ''' with OK instead of copying the crop to the clipboard.
    ''' </summary>
    Private _saveAsFile As Boolean = False
    Private _isClosing As Boolean = False
    Private _sizeRatio As Double = 0.0R
    ''' <summary>
    ''' Set only by the ShowImageOnClipper overloads. FormClosing saves the window placement only
    ''' when it is set, so the borderless maximized capture window is never stored.
    ''' </summary>
    Private _isShowingDialog As Boolean = False

    ''' <summary>
    ''' Returns True only when the dialog ends with OK and the file at _myFileName exists. The
    ''' incoming name is used only as a flag: non-empty means save to a new temp file, and empty
    ''' means copy the crop to the clipboard. The ByRef argument is overwritten only on OK.
    ''' </summary>
    Friend Function ShowClipper(ByRef imageFileName As String) As Boolean
        'Note: imageFileName should be a temp file, if the imageFileName is saved as a field then the temp file
        'Should be deleted as soon as stored in the database

        ShowClipper = False

        Try

            Dim myBounds As Rectangle = Screen.PrimaryScreen.Bounds
            ' Only the primary screen's bounds are captured, into a 32bpp premultiplied bitmap of
            ' that size.
            Dim shotImage As Bitmap = New Bitmap(myBounds.Width, myBounds.Height, Drawing.Imaging.PixelFormat.Format32bppPArgb)

            'use the using statement to dispose of the Graphics after use
            Using g As Graphics = Graphics.FromImage(shotImage)
                ' Copies from screen origin (0,0) to bitmap origin (0,0) for the full bitmap size.
                g.CopyFromScreen(0, 0, 0, 0, shotImage.Size)
            End Using


            ' Capture mode offers no zoom, so the zoom combo and its separator are hidden.
            cboZoom.Visible = False
            sepZoom.Visible = False
            picImage.BackgroundImage = shotImage
            Me.StartPosition = FormStartPosition.Manual

            Me.FormBorderStyle = FormBorderStyle.None
            Me.WindowState = FormWindowState.Maximized
            Me.Cursor = Cursors.Default

            picImage.Location = New Point(0, 0)
            ' The size is read after the form is set to maximized, so the picture box covers the
            ' whole form.
            picImage.Size = New Size(Me.Width, Me.Height)
            ' -1 sets every AnchorStyles bit, anchoring the box to all four edges.
            picImage.Anchor = CType(-1, AnchorStyles)
            picImage.Cursor = Cursors.Cross
            Me.ShowIcon = False
            Me.ShowInTaskbar = False
            Me.MaximizeBox = False
            Me.MinimizeBox = False
            Me.AutoScroll = False
            Me.DoubleBuffered = True

            ToolStrip1.Visible = False

            ' For example, "x" gives True (save mode), while "" gives False (clipboard mode).
            _saveAsFile = (imageFileName.Length > 0)
            _isShowingDialog = False

            ' Blocks until the dialog closes. In save mode MouseUp sets OK after the first valid
            ' drag, and Escape gives Cancel and a False result.
            If Me.ShowDialog = Windows.Forms.DialogResult.OK Then
                imageFileName = _myFileName
                ShowClipper = System.IO.File.Exists(_myFileName)
            End If

            shotImage.Dispose()
        Catch eX As Exception
            ShowClipper = False
            gLogs.WriteErrorLog("ShowClipper:" & ControlChars.CrLf & eX.Message, eX.ToString, False)
        End Try

    End Function

    ''' <summary>
    ''' Loads the image with Image.FromFile, which keeps the file open while the image lives.
    ''' FormClosing disposes it. Returns True only when the dialog closes with OK through btnOK.
    ''' </summary>
    Friend Function ShowImageOnClipper(ByVal imageFileName As String) As Boolean
        'This loads an image from disk and shows it on this form

        ShowImageOnClipper = False
        Dim iCtr As Integer = 0

        Try

            ToolStrip1.Visible = True
            _isShowingDialog = True

            sepZoom.Visible = True
            With cboZoom
                .Visible = True
                .Items.Clear()
                .Sorted = False
                ' Adds ten entries, 100% down to 10% in steps of 10. Sorting is turned off so they
                ' stay in descending order.
                For iCtr = 100 To 10 Step -10
                    .Items.Add(iCtr.ToString & "%")
                Next
                .Text = "100%"
            End With

            With picImage
                .BackgroundImageLayout = ImageLayout.None
                .BackgroundImage = Image.FromFile(imageFileName)
                ' The box is sized to the image's pixel size and the layout draws it unscaled from
                ' the top-left corner. At 100%, selection coordinates therefore equal image
                ' pixels.
                .Width = .BackgroundImage.Width
                .Height = .BackgroundImage.Height
                .Cursor = Cursors.Cross
            End With

            ' Both boxes start out sharing one Image object. The zoom and rotate code compare
            ' references to tell the original from a scaled copy.
            picOriginal.BackgroundImage = picImage.BackgroundImage

            Me.FormBorderStyle = FormBorderStyle.Sizable
            Me.WindowState = FormWindowState.Normal
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.Cursor = Cursors.Default
            Me.ShowIcon = True
            Me.ShowInTaskbar = True
            Me.MaximizeBox = True
            Me.MinimizeBox = True
            Me.DoubleBuffered = True
            ' In this mode crops always go to the clipboard and the window stays open.
            _saveAsFile = False

            gForms.LocateMe(Me, False, "", False, False)

            If Me.ShowDialog = Windows.Forms.DialogResult.OK Then ShowImageOnClipper = True

        Catch eX As Exception
            ShowImageOnClipper = False
            gLogs.WriteErrorLog("ShowClipper:" & ControlChars.CrLf & eX.Message, eX.ToString, False)
        End Try
    End Function

    ''' <summary>
    ''' Same setup as the file overload, but the image is decoded from a MemoryStream over the
    ''' array. The stream is left open because the image reads from it for its lifetime.
    ''' </summary>
    Friend Function ShowImageOnClipper(ByRef imageByte() As Byte) As Boolean
        ShowImageOnClipper = False
        Dim iCtr As Integer = 0

        Try

            ToolStrip1.Visible = True
            _isShowingDialog = True

            sepZoom.Visible = True
            With cboZoom
                .Visible = True
                .Items.Clear()
                .Sorted = False
                For iCtr = 100 To 10 Step -10
                    .Items.Add(iCtr.ToString & "%")
                Next
                .Text = "100%"
            End With

            With picImage
                .BackgroundImageLayout = ImageLayout.None
                .BackgroundImage = Image.FromStream(New System.IO.MemoryStream(imageByte))
                .Width = .BackgroundImage.Width
                .Height = .BackgroundImage.Height
                .Cursor = Cursors.Cross
            End With

            picOriginal.BackgroundImage = picImage.BackgroundImage

            Me.FormBorderStyle = FormBorderStyle.Sizable
            Me.WindowState = FormWindowState.Normal
            Me.StartPosition = FormStartPosition.CenterScreen
            Me.Cursor = Cursors.Default
            Me.ShowIcon = True
            Me.ShowInTaskbar = True
            Me.MaximizeBox = True
            Me.MinimizeBox = True
            Me.DoubleBuffered = True
            _saveAsFile = False

            gForms.LocateMe(Me, False, "", False, False)

            If Me.ShowDialog = Windows.Forms.DialogResult.OK Then ShowImageOnClipper = True

        Catch eX As Exception
            ShowImageOnClipper = False
            gLogs.WriteErrorLog("ShowClipper:" & ControlChars.CrLf & eX.Message, eX.ToString, False)
        End Try
    End Function

    ''' <summary>
    ''' Disposes the crop, the original and the displayed image. When no zoom is active, the last
    ''' two are the same object. On Error Resume Next skips any failure so the form still closes.
    ''' </summary>
    Private Sub dlgClipper_FormClosing(ByVal sender As System.Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        On Error Resume Next

        If _myImage Is Nothing Then
        Else
            _myImage.Dispose()
        End If

        If picOriginal.BackgroundImage Is Nothing Then
        Else
            picOriginal.BackgroundImage.Dispose()
        End If

        If picImage.BackgroundImage Is Nothing Then
        Else
            picImage.BackgroundImage.Dispose()
        End If

        If _isShowingDialog Then
            gForms.LocateMeSave(Me, "")
        End If
    End Sub

    Private Sub Me_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles Me.KeyUp
        On Error Resume Next
        ' Escape cancels in every mode, which is the way out of capture mode when nothing is
        ' saved.
        If e.KeyData = Keys.Escape Then Me.DialogResult = Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' A left press starts a new zero-size selection at the cursor and drops the previous crop.
    ''' </summary>
    Private Sub picImage_MouseDown(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseDown
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If _myImage Is Nothing Then Else _myImage.Dispose()
                _pntStart = e.Location
                _rectSelect = New Rectangle(e.Location, New Size())
                ' Repainting with the zero-size selection masks the whole picture again.
                picImage.Invalidate()
            End If
        Catch eX As Exception
            gLogs.WriteToLog(eX, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Uses Min and Max so the rectangle keeps a non-negative size in any drag direction. For
    ''' example, start (50,40) and cursor (20,70) give (20,40,30,30).
    ''' </summary>
    Private Sub picImage_MouseMove(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseMove
        On Error Resume Next
        If e.Button = Windows.Forms.MouseButtons.Left Then
            Dim pointX As Integer = Math.Min(e.X, _pntStart.X)
            Dim pointY As Integer = Math.Min(e.Y, _pntStart.Y)
            Dim pointXX As Integer = Math.Max(e.X, _pntStart.X)
            Dim pointYY As Integer = Math.Max(e.Y, _pntStart.Y)
            _rectSelect = New Rectangle(pointX, pointY, pointXX - pointX, pointYY - pointY)
            picImage.Invalidate()
        End If
    End Sub

    ''' <summary>
    ''' A crop is made only when the selection has positive width and height, so a click without a
    ''' drag does nothing. The selection is used directly as the source rectangle in image pixels.
    ''' </summary>
    Private Sub picImage_MouseUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picImage.MouseUp
        Try
            If e.Button = Windows.Forms.MouseButtons.Left Then
                If _rectSelect.Width > 0 And _rectSelect.Height > 0 Then
                    _myImage = New Bitmap(_rectSelect.Width, _rectSelect.Height)

                    Using g As Graphics = Graphics.FromImage(_myImage)
                        g.DrawImage(picImage.BackgroundImage, New Rectangle(0, 0, _myImage.Width, _myImage.Height), _rectSelect, GraphicsUnit.Pixel)
                    End Using

                    If _myImage Is Nothing Then
                    Else

                        If _saveAsFile Then
                            ' Writes to a new temp file with a .bmp extension. Setting OK ends the
                            ' dialog, and ShowClipper then checks that the file exists.
                            _myFileName = gFiles.CreateTempDirTempFile(".bmp", "", "")
                            _myImage.Save(_myFileName)
                            Me.DialogResult = System.Windows.Forms.DialogResult.OK
                        Else
                            ' In clipboard mode the dialog stays open, so several crops can be
                            ' taken one after another.
                            Clipboard.SetImage(_myImage)
                        End If

                        ' The selection is reset, so the next repaint masks the whole picture.
                        _rectSelect = Nothing
                    End If

                End If
            End If
        Catch eX As Exception
            gLogs.WriteToLog(eX, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Draws four translucent white strips around the selection. The left and right strips run the
    ''' full height, and the top and bottom strips span only the selection's columns. For example,
    ''' box 800x600 and selection (100,50,200,100) give left 0-100, right 300-800, top x 100-300 y
    ''' 0-50, and bottom x 100-300 y 150-600. A dotted lime border is then drawn on the selection.
    ''' </summary>
    Private Sub picImage_Paint(sender As Object, e As PaintEventArgs) Handles picImage.Paint
        Try
            Dim myBrush As Brush = New SolidBrush(Color.FromArgb(120, Color.White))
            Dim selLeft As Integer = _rectSelect.X
            Dim selRight As Integer = _rectSelect.X + _rectSelect.Width
            Dim selTop As Integer = _rectSelect.Y
            Dim selBottom As Integer = _rectSelect.Y + _rectSelect.Height

            e.Graphics.FillRectangle(myBrush, New Rectangle(0, 0, selLeft, picImage.Height))
            e.Graphics.FillRectangle(myBrush, New Rectangle(selRight, 0, picImage.Width - selRight, picImage.Height))
            e.Graphics.FillRectangle(myBrush, New Rectangle(selLeft, 0, selRight - selLeft, selTop))
            e.Graphics.FillRectangle(myBrush, New Rectangle(selLeft, selBottom, selRight - selLeft, picImage.Height - selBottom))
            myBrush.Dispose()

            Dim myPen As Pen = New Pen(Color.LimeGreen, 2)
            myPen.DashStyle = Drawing.Drawing2D.DashStyle.Dot
            e.Graphics.DrawRectangle(myPen, _rectSelect)
            myPen.Dispose()
        Catch eX As Exception
            gLogs.WriteErrorLog("Error on Paint Event:" & ControlChars.CrLf & eX.Message, eX.ToString, False)
        End Try
    End Sub

    ''' <summary>
    ''' Parses the combo text, so "70%" becomes 70 and then 0.7. Every zoom is built from
    ''' picOriginal, never from the image on screen, so repeated zooms do not lose quality. 100%
    ''' puts back the shared original object.
    ''' </summary>
    Private Sub cboZoom_DropDownClosed(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboZoom.DropDownClosed
        On Error Resume Next
        Dim selectedValue As String = cboZoom.Text

        If selectedValue.Length > 0 Then
            Dim zoomPerc As Double = CType(selectedValue.Replace("%", ""), Double)
            Dim oldImage As Image = picImage.BackgroundImage

            If zoomPerc = 100.0R Then
                picImage.BackgroundImage = picOriginal.BackgroundImage
            Else
                zoomPerc = zoomPerc / 100.0R
                picImage.BackgroundImage = Nothing
                picImage.BackgroundImage = PictureBoxZoom(picOriginal.BackgroundImage, zoomPerc)
            End If
            ' The replaced image is disposed only when it was a scaled copy, never when it is the
            ' original that picOriginal still holds.
            If oldImage IsNot Nothing AndAlso oldImage IsNot picOriginal.BackgroundImage Then oldImage.Dispose()

        End If

    End Sub

    Private Function PictureBoxZoom(ByVal img As Image, ByVal zoomFactor As Double) As Image
        On Error Resume Next
        ' CInt rounds the scaled size. For example, 1000x750 at 0.7 gives 700x525.
        Dim bmp As New Bitmap(CInt(img.Width * zoomFactor), CInt(img.Height * zoomFactor))
        Dim g As Graphics = Graphics.FromImage(bmp)
        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        g.DrawImage(img, 0, 0, bmp.Width, bmp.Height)
        g.Dispose()
        Return bmp
    End Function

#Region "Flip and Rotate"

    Private Sub miRotateRight_Click(sender As Object, e As EventArgs) Handles miRotateRight.Click
        RotateOrFlipImage(RotateFlipType.Rotate90FlipNone)

    End Sub

    Private Sub miRotateLeft_Click(sender As Object, e As EventArgs) Handles miRotateLeft.Click
        RotateOrFlipImage(RotateFlipType.Rotate270FlipNone)
    End Sub

    Private Sub miFlipVertical_Click(sender As Object, e As EventArgs) Handles miFlipVertical.Click
        RotateOrFlipImage(RotateFlipType.RotateNoneFlipY)
    End Sub

    Private Sub miFlipHorizontal_Click(sender As Object, e As EventArgs) Handles miFlipHorizontal.Click
        RotateOrFlipImage(RotateFlipType.RotateNoneFlipX)
    End Sub

    ''' <summary>
    ''' Turns the displayed image in place and puts a copy of the result on the clipboard. For 90
    ''' and 270 degree turns it swaps both boxes' sizes using the original's size read beforehand,
    ''' so 800x600 becomes 600x800.
    ''' </summary>
    Private Sub RotateOrFlipImage(ByVal actionType As Int32)

        Dim originalWidth As Integer = picOriginal.BackgroundImage.Width
        Dim originalHeight As Integer = picOriginal.BackgroundImage.Height

        If picImage.BackgroundImage Is Nothing Then
        Else
            picImage.BackgroundImage.RotateFlip(CType(actionType, RotateFlipType))

            ' The clipboard gets a separate Bitmap copy, which is disposed once the refresh is
            ' done.
            Dim myImage As Bitmap = New Bitmap(picImage.BackgroundImage)

            If myImage Is Nothing Then
            Else
                Clipboard.SetImage(myImage)

                With picImage
                    Select Case actionType
                        ' A flip keeps the width and height, so only rotations swap them.
                        Case RotateFlipType.RotateNoneFlipX, RotateFlipType.RotateNoneFlipY
                            'Leave Image Size Alone
                        Case Else
                            'Rotate Means Width becomes Height
                            picOriginal.Height = originalWidth
                            picOriginal.Width = originalHeight
                            picImage.Height = originalWidth
                            picImage.Width = originalHeight
                    End Select

                    ' The original is turned as well, so later zooms start from it. If a zoom
                    ' below 100% is showing, that smaller copy is a separate object turned above.
                    If picOriginal.BackgroundImage IsNot .BackgroundImage Then picOriginal.BackgroundImage.RotateFlip(CType(actionType, RotateFlipType))
                    picOriginal.Refresh()
                    picImage.Refresh()
                End With
            End If

            myImage.Dispose()
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Closes with OK only when ValidateInput passes. That makes ShowImageOnClipper return True,
    ''' and in ShowClipper it leads to the file existence check.
    ''' </summary>
    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        On Error Resume Next
        If Me.ValidateInput Then
            _isClosing = True
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        On Error Resume Next

        _isClosing = True
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    ''' <summary>
    ''' Returns True unless something inside the Try raises an exception.
    ''' </summary>
    Private Function ValidateInput() As Boolean
        ValidateInput = False

        Try

            ValidateInput = True

        Catch eX As Exception
            ValidateInput = False
            gLogs.WriteErrorLog("ValidateInput Failed:" & ControlChars.CrLf & eX.Message, eX.ToString, False)
        End Try
    End Function

End Class
