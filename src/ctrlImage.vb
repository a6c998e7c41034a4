' Shows an image held as a byte array inside a user control and lets the user place numbered,
' draggable marker labels on it. The bytes can come from the ImageBinary setter, a browsed or
' scanned file, the clipboard or the clipper dialog. Each of these paths stores _imageByte, calls
' LookupSettings to refresh the size limits and display area, then calls LoadSelectedImage, which
' decodes into the hidden picMeasure box, optionally downscales, and puts a copy into picImage
' scaled to fit. Markers are Label children of picImage whose positions are kept in _lblLocs as
' fractions of the box size and serialized into _markerInfo. Freed marker numbers go into _ctrList
' and are reused before _lblCtr grows, and every change is reported through the _ImageChanged,
' _ValueChanged and _ImageMarkerUpdated events.
Imports System.IO
Imports System.Drawing.Imaging

Friend Class ctrlImage

    ''' <summary>
    ''' Encoded image bytes as loaded or pasted; ImageBinary returns this array, and it becomes
    ''' Nothing on clear or when decoding fails.
    ''' </summary>
    Private _imageByte As Byte() = Nothing
    ''' <summary>
    ''' Size of picMeasure captured by ResetImageBoxes on its first call, or whenever either value
    ''' is still zero.
    ''' </summary>
    Private _origWidth As Single = 0F
    Private _origHeight As Single = 0F
    ''' <summary>
    ''' Display area for picImage, set by LookupSettings to the control's width minus 10 and height
    ''' minus 40; LoadSelectedImage changes nothing while either is zero.
    ''' </summary>
    Private _idealWidth As Single = 0F
    Private _idealHt As Single = 0F
    ''' <summary>
    ''' Largest stored image size, filled by gImages.ImageResizeValues; an image exceeding either
    ''' value goes through gImages.ResizeImage, and a zero in either skips that step.
    ''' </summary>
    Private _imageResizeWidth As Integer = 0
    Private _imageResizeHeight As Integer = 0
    Private _imageResizeValuesRead As Boolean = False
    Private _desktopPath As String = Environment.GetFolderPath(Environment.SpecialFolder.Desktop) & "\"
    Private _tempDir As String = gFiles.GetTempDirectory
    ''' <summary>
    ''' Last file chosen in the open dialog, passed back as the starting path to both the open and
    ''' save dialogs.
    ''' </summary>
    Private _lastPath As String = ""
    Private _myName As String = "ctrlImage."
    ''' <summary>
    ''' True only after PageMode was set to a value other than gBase.PGModeNone; it gates marker
    ''' creation, dragging and the marker menu.
    ''' </summary>
    Friend _isInEditMode As Boolean = False

    'Image types
    Private Const ImageExtensionsBMP As String = "Bitmap Image Files (*.bmp)|*.bmp|"
    ''' <summary>
    ''' Each fragment is "description|pattern|"; BrowseForImageFile joins four of them and trims the
    ''' final pipe.
    ''' </summary>
    Private Const ImageExtensionsJPG As String = "JPG Image Files (*.jpg)|*.jpg|"
    Private Const ImageExtensionsGIF As String = "GIF Image Files (*.gif)|*.gif|"
    Private Const ImageExtensionsPNG As String = "PNG Image Files (*.png)|*.png|"

    ''' <summary>
    ''' imageCleared is True for file, scan and delete changes, and carries the clearMarkers
    ''' argument for pastes.
    ''' </summary>
    Friend Event _ImageChanged(imageCleared As Boolean, fieldName As String)
    Friend Event _ValueChanged(sender As Object, e As System.EventArgs)
    ''' <summary>
    ''' markerNumber is the marker's text; newMarker is True when a marker is created or clicked,
    ''' and markerDeleted is True when one marker or all of them are removed (an empty number means
    ''' all).
    ''' </summary>
    Friend Event _ImageMarkerUpdated(ByRef markerNumber As String, newMarker As Boolean, markerDeleted As Boolean, fieldName As String)

    ' Used for "marking" an image
    Private Structure LabelLocation
        ''' <summary>
        ''' A marker's text plus its position as fractions of picImage width and height, so markers
        ''' can be re-placed after the box is resized; for example, Left 50 in a 200-wide box stores
        ''' 0.25.
        ''' </summary>
        Dim labelText As String
        Dim pctFromTop As Single
        Dim pctFromLeft As Single
    End Structure

    ''' <summary>
    ''' Drag state: set on a left mouse down over a marker, with _mouseX/_mouseY holding the grab
    ''' point inside the label and _selectedLbl naming the label dragged or right-clicked.
    ''' </summary>
    Private _blnMoving As Boolean = False
    Private _mouseX As Integer
    Private _mouseY As Integer
    ''' <summary>
    ''' Highest marker number issued or loaded; a new marker takes _lblCtr + 1 when no freed number
    ''' is waiting in _ctrList.
    ''' </summary>
    Private _lblCtr As Integer = 0
    ''' <summary>
    ''' Freed marker numbers kept as strings; picImage_MouseUp reuses the lowest one first.
    ''' </summary>
    Private _ctrList As New ArrayList
    Private _selectedLbl As String = ""
    Private _showMarkers As Boolean = False
    ''' <summary>
    ''' Serialized markers such as "1|0.25|0.5#2|0.1|0.9": entries joined by "#", each holding
    ''' number, fraction from left and fraction from top.
    ''' </summary>
    Private _markerInfo As String = ""

    ''' <summary>
    ''' Marker position store; slots with empty labelText are free and are reused before the array
    ''' grows.
    ''' </summary>
    Private _lblLocs() As LabelLocation = Nothing
    Private _autoResizeImgCtrl As Boolean = False   ' Set prior to image binary being passed

    ''' <summary>
    ''' Resets every menu and button state. gBase.PGModeNone disables all editing and leaves only
    ''' detaching for an existing image. Any other value enables browsing and scanning, enables the
    ''' image-dependent items only when picImage has an image, and turns edit mode on.
    ''' </summary>
    Friend WriteOnly Property PageMode() As String
        Set(value As String)
            ' Read before the Select so both branches agree on whether an image is present.
            Dim blnHasImage As Boolean = (Me.picImage.Image IsNot Nothing)

            picMeasure.Visible = False
            miScanImg.Visible = True

            miModifyImg.Enabled = True
            miCopyImage.Enabled = blnHasImage
            Me._isInEditMode = False

            btnPreview.Visible = False

            Select Case value
                Case gBase.PGModeNone
                    btnMarkers.Enabled = False
                    miModifyImg.Enabled = False

                    btnTools.Enabled = False
                    btnClipper.Enabled = False
                    miBrowseImg.Enabled = False
                    miDeleteImg.Enabled = False
                    miScanImg.Enabled = False
                    miDetachImg.Enabled = blnHasImage
                Case Else
                    btnMarkers.Enabled = blnHasImage
                    miModifyImg.Enabled = blnHasImage

                    btnTools.Enabled = True
                    btnClipper.Enabled = blnHasImage
                    miBrowseImg.Enabled = True
                    miDeleteImg.Enabled = blnHasImage
                    miScanImg.Enabled = True
                    miDetachImg.Enabled = blnHasImage
                    Me._isInEditMode = True
            End Select

            Me.Enabled = True

            ' Refreshes the limits and display area, since the control may have been resized since
            ' the last load.
            LookupSettings()

        End Set
    End Property

    Friend WriteOnly Property ShowToolBar() As Boolean
        Set(value As Boolean)
            ToolStrip1.Visible = value
        End Set
    End Property

    Friend WriteOnly Property ShowMarkers() As Boolean
        Set(value As Boolean)
            ' Also decides whether marker labels are drawn and whether clicks on the image create
            ' them.
            btnMarkers.Visible = value
            _showMarkers = value
        End Set
    End Property

    Friend WriteOnly Property AutoResizeImgCtrl As Boolean
        Set(value As Boolean)
            ' Must be set before the image bytes are given, because the first VisibleChanged with
            ' this flag reloads the image to fit the control's size at that moment.
            _autoResizeImgCtrl = value
        End Set
    End Property


    ''' <summary>
    ''' Setting a different non-empty string rebuilds the marker labels from it; setting an empty
    ''' one removes them; setting the current value does nothing.
    ''' </summary>
    Friend Property MarkerInfo() As String
        Get
            Return _markerInfo
        End Get
        Set(value As String)
            If _markerInfo <> value Then
                _markerInfo = value
                If _markerInfo.Length > 0 Then
                    ShowLocations()
                Else
                    ClearLocations()
                End If
            End If

        End Set
    End Property

    ''' <summary>
    ''' Accepts a Byte array, Nothing or DBNull; anything that is not an array, or is an array of
    ''' two or fewer bytes, clears the image instead of loading it.
    ''' </summary>
    Friend Property ImageBinary() As Object
        Get
            Return _imageByte
        End Get

        Set(value As Object)
            Dim blnClear As Boolean = True

            If value IsNot Nothing And value IsNot System.DBNull.Value Then
                If IsArray(value) = True Then

                    _imageByte = value

                    ' Arrays of 0 to 2 bytes are treated as empty rather than decoded.
                    If _imageByte.Length > 2 Then
                        LookupSettings()
                        LoadSelectedImage()
                        blnClear = False
                    End If

                End If
            End If

            If blnClear = True Then
                ClearImage()
            End If

            Me.Refresh()

        End Set
    End Property

    ''' <summary>
    ''' Must run before LoadSelectedImage, which skips all sizing while either ideal dimension is
    ''' zero; on an error the earlier values stay and the error is logged.
    ''' </summary>
    Private Sub LookupSettings()
        Try
            gImages.ImageResizeValues(_imageResizeWidth, _imageResizeHeight)
            ' For example, a 372 by 162 control gives an area of 362 by 122, the sizes noted in
            ' LoadSelectedImage.
            _idealHt = Me.Height - 40
            _idealWidth = Me.Width - 10
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Shows bytes without storing them in _imageByte, so ImageBinary keeps its earlier value; it
    ''' needs more than one byte, while the ImageBinary setter needs more than two.
    ''' </summary>
    Friend Sub DisplayImageOnUI(value As Object)

        Try
            Dim blnClear As Boolean = True

            If value IsNot Nothing And value IsNot System.DBNull.Value Then
                If IsArray(value) = True Then
                    Dim bAry As Byte() = value

                    If bAry.Length > 1 Then
                        Dim memStrmSource As New MemoryStream
                        memStrmSource.Write(bAry, 0, bAry.Length)
                        ' Rewound so the bitmap decoder reads from the first byte.
                        memStrmSource.Position = 0

                        LoadSelectedImageFromMemoryStream(memStrmSource)
                        blnClear = False
                        memStrmSource.Close()
                        memStrmSource = Nothing
                    End If
                End If
            End If

            If blnClear = True Then
                ClearImage()
            End If

            Me.Refresh()

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Returns the file's bytes, a one-element zero array when the file does not exist, or Nothing
    ''' when reading throws. A one-byte array fails to decode in LoadSelectedImage, whose handler
    ''' then sets _imageByte to Nothing.
    ''' </summary>
    Private Function ReadBinaryFile(ByVal fileName As String) As Byte()
        Dim fileCtnt As Byte() = New Byte(0) {}
        Try
            If File.Exists(fileName) Then
                fileCtnt = My.Computer.FileSystem.ReadAllBytes(fileName)
            End If
        Catch ex As Exception
            fileCtnt = Nothing
        End Try

        Return fileCtnt

    End Function

    ''' <summary>
    ''' Overwrites any existing file; returns False and logs the error when writing throws.
    ''' </summary>
    Private Function WriteBinaryFile(ByVal fileName As String, ByRef bAry As Byte()) As Boolean
        Dim blnSuccess As Boolean = True
        Try
            My.Computer.FileSystem.WriteAllBytes(fileName, bAry, False)
        Catch ex As Exception
            blnSuccess = False
            gLogs.WriteToLog(ex, False, "")
        End Try

        Return blnSuccess

    End Function

    Private Sub miBrowseImg_Click(sender As Object, e As EventArgs) Handles miBrowseImg.Click

        BrowseForImageFile()

    End Sub

    Private Sub miDetachImg_Click(sender As Object, e As EventArgs) Handles miDetachImg.Click

        DetachImageFile()

    End Sub

    Private Sub miDeleteImg_Click(sender As Object, e As EventArgs) Handles miDeleteImg.Click
        Try
            ' Clears the picture, the bytes and, when markers are shown, every marker label before
            ' listeners are notified.
            ClearImage()

            RaiseEvent _ImageChanged(True, Me.Name)
            RaiseEvent _ValueChanged(Me, Nothing)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miSelectScanner_Click(sender As Object, e As EventArgs) Handles miSelectScanner.Click

        gImages.SelectScanner()

    End Sub

    Private Sub miScanImage_Click(sender As Object, e As EventArgs) Handles miScanImage.Click

        ' The scanner call is given txtFileName; any path placed in that box is loaded by
        ' txtFileName_TextChanged.
        gImages.StartScanner(txtFileName)

    End Sub

    Private Sub miCopyImage_Click(sender As Object, e As EventArgs) Handles miCopyImage.Click
        If picImage.Image Is Nothing Then Exit Sub
        ' Copied into a new bitmap so the clipboard gets its own image and the copy can be
        ' disposed here.
        Dim imgValue As New Bitmap(picImage.Image)

        Try
            If imgValue IsNot Nothing Then
                Clipboard.SetImage(imgValue)
                Beep()
            End If

            imgValue.Dispose()
            imgValue = Nothing
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Opens the stored bytes in the clipper dialog; when it returns True, PasteImage(False) takes
    ''' the edited result from the clipboard and keeps the existing markers.
    ''' </summary>
    Private Sub miModifyImg_Click(sender As Object, e As EventArgs) Handles miModifyImg.Click
        Try
            If _imageByte IsNot Nothing Then
                If _imageByte.Length > 2 Then
                    If gDialogs.ShowImageOnClipper(_imageByte) = True Then
                        PasteImage(False)
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miPasteImg_Click(sender As Object, e As EventArgs) Handles miPasteImg.Click
        PasteImage()
    End Sub

    Private Sub picImage_DoubleClick(sender As Object, e As EventArgs) Handles picImage.DoubleClick
        ViewImage()
    End Sub

    ''' <summary>
    ''' Saves a copy of the displayed image to a new temp file and hands that file to
    ''' gFiles.LaunchFile.
    ''' </summary>
    Private Sub ViewImage()

        Dim tempFile As String = ""

        Try
            If picImage.Image IsNot Nothing Then

                tempFile = gFiles.CreateTempDirTempFile(".jpg", "", "")

                Dim imgValue As New Bitmap(picImage.Image)
                imgValue.Save(tempFile)
                imgValue.Dispose()

            End If

            If tempFile.Length > 0 Then
                If File.Exists(tempFile) = True Then
                    gFiles.LaunchFile(tempFile, 0, False)
                End If
            End If


        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Saves the displayed image, not the raw bytes, to a path chosen in the save dialog, in the
    ''' format that matches the chosen extension; the exclamation sound confirms the file exists
    ''' afterwards.
    ''' </summary>
    Private Sub DetachImageFile()

        Dim tempFileName As String = ""

        Try
            If (_imageByte IsNot Nothing) Then

                Dim destFileName As String = gDialogs.ShowSaveDialog("Save Image As...", "jpg", _lastPath, "", True, "")
                If destFileName.Length > 0 Then

                    Dim imgValue As New Bitmap(picImage.Image)
                    imgValue.Save(destFileName, ImageFormatForFile(destFileName))

                    If System.IO.File.Exists(destFileName) = True Then
                        My.Computer.Audio.PlaySystemSound(System.Media.SystemSounds.Exclamation)
                    End If

                    imgValue.Dispose()

                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Function ImageFormatForFile(fileName As String) As ImageFormat
        ' Compared case-insensitively, so "Photo.JPEG" gives Jpeg; any other extension, or none,
        ' gives Png.
        Select Case Path.GetExtension(fileName).ToLowerInvariant()
            Case ".jpg", ".jpeg"
                Return ImageFormat.Jpeg
            Case ".bmp"
                Return ImageFormat.Bmp
            Case ".gif"
                Return ImageFormat.Gif
            Case Else
                Return ImageFormat.Png
        End Select
    End Function

    ''' <summary>
    ''' Orders the filter so the type opened last comes first, loads the picked file, and saves its
    ''' extension as the new preference.
    ''' </summary>
    Private Sub BrowseForImageFile()
        Dim ext As String = ""

        Try
            Dim lastImgType As String = gPrefs.UserPrefRead("General", "LastImageType", False)
            Select Case lastImgType
                Case "JPG"
                    ext = ImageExtensionsJPG & ImageExtensionsBMP & ImageExtensionsGIF & ImageExtensionsPNG

                Case "GIF"
                    ext = ImageExtensionsGIF & ImageExtensionsJPG & ImageExtensionsBMP & ImageExtensionsPNG

                Case "PNG"
                    ext = ImageExtensionsPNG & ImageExtensionsJPG & ImageExtensionsBMP & ImageExtensionsGIF

                ' A stored "BMP", or any value not listed, uses the default order, which starts
                ' with bitmaps.
                Case Else
                    ext = ImageExtensionsBMP & ImageExtensionsJPG & ImageExtensionsGIF & ImageExtensionsPNG

            End Select

            ' Removes the separator left by the last fragment, since a dialog filter must not end
            ' with "|".
            ext = ext.TrimEnd(New Char() {"|"c})

            Dim fileName As String = gDialogs.ShowOpenDialog("Select Image File", ext, _lastPath, False)
            If fileName.Length > 0 Then
                ' Takes the text after the last dot, so "C:\a\pic.Png" stores "PNG"; for a name
                ' without a dot, the index is -1 + 1 = 0 and the whole path is stored.
                lastImgType = fileName.Substring(fileName.LastIndexOf("."c) + 1)
                gPrefs.UserPrefSave("General", "LastImageType", lastImgType.ToUpper(), False)

                _lastPath = fileName
                _imageByte = ReadBinaryFile(fileName)
                LookupSettings()
                LoadSelectedImage()

                RaiseEvent _ImageChanged(True, Me.Name)
                RaiseEvent _ValueChanged(Me, Nothing)

            End If

        Catch ex As Exception
            gLogs.WriteErrorLog(_myName & "BrowseForImageFile:" & vbCrLf & ex.Message, ex.ToString, True)
        End Try

    End Sub

    ''' <summary>
    ''' Restores both boxes to the size captured on the first call; picMeasure goes back to AutoSize
    ''' and picImage to Zoom.
    ''' </summary>
    Private Sub ResetImageBoxes()
        Try
            ' Picture box - measurement 
            If _origWidth = 0F Or _origHeight = 0F Then
                _origWidth = picMeasure.Width
                _origHeight = picMeasure.Height
            End If

            picMeasure.Width = _origWidth
            picMeasure.Height = _origHeight

            ' Picture box - Online display
            picImage.Width = _origWidth
            picImage.Height = _origHeight
            picMeasure.SizeMode = PictureBoxSizeMode.AutoSize
            picImage.SizeMode = PictureBoxSizeMode.Zoom

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub


    ''' <summary>
    ''' Decodes _imageByte into picMeasure in AutoSize mode, so that box takes the image's pixel
    ''' size. It shrinks the image through gImages.ResizeImage when it exceeds the configured
    ''' limits, then puts a copy into picImage. If the image is still larger than the display area,
    ''' picImage zooms and is sized by the smaller of the width and height ratios, which keeps the
    ''' aspect ratio.
    ''' </summary>
    Private Sub LoadSelectedImage()
        ' Lots of code to handle resizing.  No real easy way to do this.  Appears to be best way.
        Dim blnImgResizeRqd As Boolean = False  ' Is image larger than allowed screen area?
        Dim idealResize As Single = 1.0F
        Dim idealHtResize As Single = 1.0F
        Dim idealWidthResize As Single = 1.0F
        ' Temp path handed to gImages.ResizeImage.
        Dim tempFile As String = gFiles.CreateTempDirTempFile(".bmp", "", "")

        Try
            ' Nothing is sized until LookupSettings has produced a positive display area.
            If _idealHt > 0 And _idealWidth > 0 And _imageByte IsNot Nothing Then

                ' Default measure box - Not visible, used solely for iimage measurements
                With picMeasure
                    .SizeMode = PictureBoxSizeMode.AutoSize ' Allow image box to fill to physical dimensions
                    ' The stream stays open for as long as the image reads from it.
                    Dim ms As MemoryStream = New MemoryStream(_imageByte)
                    .Image = Image.FromStream(ms)

                    ' See if image meets size requirements
                    Dim imgBitMap As System.Drawing.Image
                    If _imageResizeWidth > 0 And _imageResizeHeight > 0 Then
                        ' Resizes when either side exceeds its limit, for example a 3000 by 2000
                        ' image against limits of 1600 by 1200.
                        If .Width > _imageResizeWidth Or .Height > _imageResizeHeight Then
                            imgBitMap = gImages.ResizeImage(.Image, _imageResizeWidth, _imageResizeHeight, True, tempFile)
                            .Image = imgBitMap
                        End If
                    End If

                    ' Checked after the optional resize, so only the stored-size image is compared
                    ' with the display area.
                    If .Width > _idealWidth Or .Height > _idealHt Then
                        blnImgResizeRqd = True
                    End If

                End With

                ' Set to online box to current size
                With picImage
                    ' Starts at the full area; it is shrunk below only when the image is larger.
                    .Width = _idealWidth ' 362
                    .Height = _idealHt '122

                    ' Mono reads no resolution from a decoded photo and then draws nothing at its own
                    ' size, so the box shows a copy, which has the screen's resolution.
                    .Image = New Bitmap(picMeasure.Image)

                    If blnImgResizeRqd = True Then
                        .SizeMode = PictureBoxSizeMode.Zoom

                        ' Calculate ratio
                        If picMeasure.Width > _idealWidth Then
                            idealWidthResize = _idealWidth / (picMeasure.Width)
                        End If

                        If picMeasure.Height > _idealHt Then
                            idealHtResize = _idealHt / (picMeasure.Height)
                        End If

                        ' The smaller ratio wins. With an area of 362 by 122 and an image of 724
                        ' by 183, the ratios are 0.5 and about 0.667, so the box becomes 362 by 92
                        ' (91.5 rounds to even).
                        idealResize = idealWidthResize
                        If idealHtResize < idealWidthResize Then
                            idealResize = idealHtResize
                        End If

                        .Width = picMeasure.Width * idealResize
                        .Height = picMeasure.Height * idealResize

                    Else
                        ' An image that fits is shown at its own size.
                        .SizeMode = PictureBoxSizeMode.AutoSize
                    End If
                End With

                ' Markers can be used only when they are shown and the control is in edit mode.
                btnMarkers.Enabled = _showMarkers And _isInEditMode

            End If

            miModifyImg.Enabled = _isInEditMode And picImage.Image IsNot Nothing

            ' Setting the page mode again re-checks every button against the new image; PageMode
            ' calls only LookupSettings, so it does not reload.
            If _isInEditMode = True Then Me.PageMode = gBase.PGModeEdit

        Catch ex As Exception

            ' After any decode or resize failure the bytes are dropped, so ImageBinary returns
            ' Nothing for an image that could not be shown.
            _imageByte = Nothing
            miModifyImg.Enabled = False

            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub


    ''' <summary>
    ''' Uses the same sizing as LoadSelectedImage, but decodes the given stream directly, leaves
    ''' _imageByte untouched, and hides picImage while it is sized and filled.
    ''' </summary>
    Private Sub LoadSelectedImageFromMemoryStream(ByRef memStream As MemoryStream)
        Dim blnImgResizeRqd As Boolean = False  ' Is image larger than allowed screen area?
        ' Created outside the Try, so a stream that cannot be decoded throws to the caller;
        ' DisplayImageOnUI catches and logs it.
        Dim imgBitMap As Bitmap = New Bitmap(memStream)
        Dim idealResize As Single = 1.0F
        Dim idealHtResize As Single = 1.0F
        Dim idealWidthResize As Single = 1.0F

        Try
            If _idealHt > 0 And _idealWidth > 0 Then
                ' Default measure box - Not visible, used solely for image measurements
                With picMeasure
                    .SizeMode = PictureBoxSizeMode.AutoSize ' Allow image box to fill to physical dimensions
                    .Image = imgBitMap

                    ' Runs after the image is assigned to refresh the resize limits; the display
                    ' area is then set again below with the same formulas.
                    LookupSettings()
                    Dim imgBuffer As System.Drawing.Image
                    If _imageResizeWidth > 0 And _imageResizeHeight > 0 Then

                        If .Width > _imageResizeWidth Or .Height > _imageResizeHeight Then
                            imgBuffer = .Image
                            ' Passes an empty temp path, unlike LoadSelectedImage.
                            .Image = gImages.ResizeImage(imgBuffer, _imageResizeWidth, _imageResizeHeight, True, "")
                        End If

                    End If

                    _idealHt = Me.Height - 40
                    _idealWidth = Me.Width - 10

                    If .Width > _idealWidth Or .Height > _idealHt Then
                        blnImgResizeRqd = True
                    End If

                End With

                ' Set to online box to current size
                With picImage
                    ' Hidden while resizing so intermediate sizes are not drawn.
                    .Visible = False

                    .Width = _idealWidth ' 362
                    .Height = _idealHt '122

                    .Image = New Bitmap(picMeasure.Image)

                    If blnImgResizeRqd = True Then
                        .SizeMode = PictureBoxSizeMode.Zoom

                        ' Calculate ratio
                        If picMeasure.Width > _idealWidth Then
                            idealWidthResize = _idealWidth / (picMeasure.Width)
                        End If

                        If picMeasure.Height > _idealHt Then
                            idealHtResize = _idealHt / (picMeasure.Height)
                        End If

                        idealResize = idealWidthResize
                        If idealHtResize < idealWidthResize Then
                            idealResize = idealHtResize
                        End If

                        .Width = picMeasure.Width * idealResize
                        .Height = picMeasure.Height * idealResize

                    Else
                        .SizeMode = PictureBoxSizeMode.AutoSize
                    End If
                    .Visible = True
                End With

                btnMarkers.Enabled = _showMarkers And _isInEditMode

            End If
        Catch ex As Exception

            _imageByte = Nothing
            miModifyImg.Enabled = False

            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Sub ClearImage()

        ' Errors are ignored so each later step still runs if one fails; marker labels are removed
        ' only when markers are shown.
        On Error Resume Next

        Me.picImage.Image = Nothing
        Me.picMeasure.Image = Nothing
        btnMarkers.Enabled = False

        _imageByte = Nothing
        miModifyImg.Enabled = False

        If _showMarkers = True Then ClearLocations()

    End Sub

    ''' <summary>
    ''' Loads the file named in the box, using only the text before the first "|" when one is
    ''' present, then empties the box. The reset raises this handler again with empty text, which
    ''' does nothing.
    ''' </summary>
    Private Sub txtFileName_TextChanged(sender As Object, e As EventArgs) Handles txtFileName.TextChanged

        Dim fPath As String = txtFileName.Text

        Try
            If fPath.Length > 0 Then
                If fPath.Contains("|") Then
                    fPath = fPath.Substring(0, fPath.IndexOf("|"))
                End If

                If File.Exists(fPath) = True Then
                    _imageByte = ReadBinaryFile(fPath)
                    miModifyImg.Enabled = True
                    LookupSettings()
                    LoadSelectedImage()
                    RaiseEvent _ImageChanged(True, Me.Name)

                    RaiseEvent _ValueChanged(Me, Nothing)
                End If
            End If

            txtFileName.Text = ""

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    ''' <summary>
    ''' Loads the clipboard image, stores it as BMP bytes and shows it. With clearMarkers False, as
    ''' after the clipper dialog, the marker labels and _markerInfo are kept. When the clipboard
    ''' holds no image, picMeasure is emptied and nothing else changes.
    ''' </summary>
    Friend Sub PasteImage(Optional clearMarkers As Boolean = True)
        Dim imgValue As Image = Nothing

        Try
            imgValue = My.Computer.Clipboard.GetImage

            ' Assigned through picMeasure so the check below covers a missing clipboard image.
            picMeasure.Image = imgValue

            picMeasure.Refresh()

            If picMeasure.Image IsNot Nothing Then

                miModifyImg.Enabled = True

                Dim memStr As New MemoryStream
                ' Re-encoded as BMP so the stored bytes can be decoded by LoadSelectedImage,
                ' whatever format the clipboard held.
                picMeasure.Image.Save(memStr, System.Drawing.Imaging.ImageFormat.Bmp)
                _imageByte = memStr.ToArray()

                ' Clear marker info
                If _showMarkers = True And clearMarkers = True Then
                    ClearLocations()
                    _markerInfo = ""
                End If

                LookupSettings()
                LoadSelectedImage()

                RaiseEvent _ImageChanged(clearMarkers, Me.Name)
                RaiseEvent _ValueChanged(Me, Nothing)

                btnMarkers.Enabled = _showMarkers
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    Private Sub btnPreview_Click(sender As Object, e As EventArgs) Handles btnPreview.Click

    End Sub

    ''' <summary>
    ''' Copies the on-screen pixels of picImage, so marker labels drawn over it are included, saves
    ''' them as a BMP temp file, reads the bytes back and deletes the file. It returns Nothing when
    ''' there is no image or an error occurs. Since CopyFromScreen reads the screen, the box must be
    ''' visible and uncovered.
    ''' </summary>
    Friend Function CreateImageWithMarkers() As Object
        Dim bAry As Object = Nothing
        Dim tempFile As String = ""

        Try
            If picImage.Image IsNot Nothing Then
                tempFile = gFiles.CreateTempDirTempFile(".bmp", "", "")

                Using imgValue As New Bitmap(picImage.Width, picImage.Height)

                    Using graphic As Graphics = System.Drawing.Graphics.FromImage(imgValue)

                        ' Top-left corner of the box in screen coordinates, used as the copy
                        ' source.
                        Dim screenLocation As Point = New Point(picImage.PointToScreen(Point.Empty))

                        graphic.CopyFromScreen(screenLocation, Point.Empty, New Size(picImage.Width, picImage.Height))
                    End Using

                    ' Backslashes become the platform separator so the path works where that
                    ' separator is not "\".
                    imgValue.Save(tempFile.Replace("\"c, IO.Path.DirectorySeparatorChar), ImageFormat.Bmp)

                End Using

                ' If the file is not there yet, messages are pumped for about two seconds before
                ' checking again.
                If Not System.IO.File.Exists(tempFile) = True Then
                    Const wait_seconds As Double = 2.0
                    Dim start_time As Date = DateAdd(DateInterval.Second, wait_seconds, Date.Now)


                    Do Until (DateTime.Compare(Date.Now, start_time) > 0)
                        System.Windows.Forms.Application.DoEvents()
                    Loop
                End If


                If System.IO.File.Exists(tempFile) = True Then
                    bAry = ReadBinaryFile(tempFile)
                    System.IO.File.Delete(tempFile)
                End If

            End If

        Catch ex As Exception
            bAry = Nothing
        End Try

        Return bAry

    End Function

    Private Sub btnMarkers_Click(sender As Object, e As EventArgs) Handles btnMarkers.Click

        Try
            ' Removes every marker and empties _markerInfo, then reports a deletion with an empty
            ' marker number.
            If _isInEditMode = True And _showMarkers = True Then

                ClearLocations()
                _markerInfo = ""
                RaiseEvent _ImageMarkerUpdated("", False, True, Me.Name)
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Clamps the label into the box, then stores its position as fractions of picImage size in its
    ''' own slot, the first free slot or a new one, and rebuilds _markerInfo in edit mode. For
    ''' example, Top 0 in a 100-high box moves to 20 and stores 0.2, and Left 250 in a 200-wide box
    ''' moves to 170 and stores 0.85.
    ''' </summary>
    Private Sub UpdateLocationPosition(ByRef thisLabel As Label)
        If _showMarkers = False Then Exit Sub
        Dim picWidth As Integer = picImage.Width
        Dim picHeight As Integer = picImage.Height
        Dim blnFound As Boolean = False
        Dim idx As Integer = 0
        Dim i As Integer = 0
        Dim leftVal As Integer
        Dim topVal As Integer

        Try
            ' The first marker creates a one-slot array holding its text, which the loop below
            ' then matches.
            If _lblLocs Is Nothing Then
                ReDim _lblLocs(0)
                _lblLocs(0).labelText = thisLabel.Text
            End If

            ' Stops at the first slot holding this text or the first empty slot, whichever comes
            ' first.
            For i = 0 To _lblLocs.GetUpperBound(0)
                If _lblLocs(i).labelText.Length > 0 Then
                    If _lblLocs(i).labelText = thisLabel.Text Then
                        idx = i
                        blnFound = True
                        Exit For
                    End If
                Else
                    _lblLocs(i).labelText = thisLabel.Text
                    idx = i
                    blnFound = True
                    Exit For
                End If
            Next

            ' With no match and no free slot, the array grows by one and keeps the existing
            ' entries.
            If blnFound = False Then
                idx = _lblLocs.GetUpperBound(0) + 1
                ReDim Preserve _lblLocs(idx)
                _lblLocs(idx).labelText = thisLabel.Text
            End If

            If thisLabel.Top <= 0 Then thisLabel.Top = 20
            If thisLabel.Left <= 0 Then thisLabel.Left = 20

            ' Labels past the right or bottom edge are pulled back to 30 pixels inside.
            If thisLabel.Top >= picHeight Then thisLabel.Top = picHeight - 30
            If thisLabel.Left >= picWidth Then thisLabel.Left = picWidth - 30

            topVal = thisLabel.Top
            leftVal = thisLabel.Left

            ' The "/" operator gives a floating result here, so positions are not truncated to
            ' whole numbers.
            _lblLocs(idx).pctFromTop = topVal / picHeight
            _lblLocs(idx).pctFromLeft = leftVal / picWidth

            If _isInEditMode = True Then ReadLocations()

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Rebuilds _markerInfo from _lblLocs in array order, skipping empty slots and any entry whose
    ''' label is no longer a child of picImage. The fractions are written with the current culture's
    ''' number format.
    ''' </summary>
    Private Sub ReadLocations()
        Dim i As Integer = 0

        Try
            _markerInfo = ""

            For i = 0 To _lblLocs.GetUpperBound(0)
                If _lblLocs(i).labelText.Length > 0 Then
                    Dim lblText As String = _lblLocs(i).labelText
                    Dim ctrlsFound() As Control = picImage.Controls.Find(lblText, False)

                    If ctrlsFound IsNot Nothing Then
                        If ctrlsFound.Length > 0 Then
                            Dim info As String = lblText & _
                                "|" & _lblLocs(i).pctFromLeft.ToString() & _
                                "|" & _lblLocs(i).pctFromTop.ToString()

                            If _markerInfo.Length > 0 Then
                                _markerInfo &= "#" & info
                            Else
                                _markerInfo = info
                            End If

                        End If
                    End If

                    ctrlsFound = Nothing
                End If
            Next

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes the existing labels, then adds a label for each entry, placed at its fractions times
    ''' the current box size. _lblCtr rises to the highest number found, and each lower number that
    ''' is not present is queued in _ctrList for reuse. For example, "1|0.1|0.1#3|0.5|0.5" leaves
    ''' _lblCtr at 3 and _ctrList holding "2".
    ''' </summary>
    Private Sub ShowLocations()
        If _showMarkers = False Then Exit Sub

        Dim picWidth As Integer = picImage.Width
        Dim picHeight As Integer = picImage.Height
        Dim coll As New ArrayList
        Dim i As Integer = 0

        Try
            ClearLocations()

            If _markerInfo.Length > 0 And picWidth > 0 And picHeight > 0 Then
                Me.SuspendLayout()

                ' Split before any label is added, since in edit mode each AddMarker call rewrites
                ' _markerInfo through ReadLocations.
                Dim entries() As String = _markerInfo.Split(New Char() {"#"c})

                For Each entry As String In entries

                    If entry.Length > 0 Then
                        Dim data() As String = entry.Split(New Char() {"|"c})

                        ' Exactly three parts: number, fraction from left, fraction from top.
                        If data.GetUpperBound(0) = 2 Then
                            If data(0).Length > 0 And IsNumeric(data(1)) And IsNumeric(data(2)) Then

                                ' Fractions become pixels; for example, 0.25 of a 362-wide box is
                                ' 90.5, which CInt rounds to 90.
                                Dim x As Integer = CInt(picWidth * CDbl(data(1)))
                                Dim y As Integer = CInt(picHeight * CDbl(data(2)))

                                AddMarker(CInt(data(0)), x, y, False)

                                If IsNumeric(data(0)) Then
                                    If CInt(data(0)) > _lblCtr Then
                                        _lblCtr = CInt(data(0))
                                    End If
                                    If coll.Contains(CInt(data(0))) = False Then coll.Add(CInt(data(0)))
                                End If
                            End If
                        End If

                        data = Nothing
                    End If

                Next

                entries = Nothing
                Me.ResumeLayout()

            End If

            If coll.Count > 0 Then
                For i = 1 To _lblCtr
                    If coll.Contains(i) = False Then _ctrList.Add(i.ToString())
                Next
            End If

            coll.Clear()


        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes only Label children whose text is numeric, which are the markers, then drops the
    ''' position store, the counter and the free-number list. _markerInfo itself is left unchanged.
    ''' </summary>
    Private Sub ClearLocations()
        Dim i As Integer = 0

        Try
            Me.SuspendLayout()
            ' Walks backwards so each removal does not shift the indexes still to be visited.
            For i = (picImage.Controls.Count - 1) To 0 Step -1
                Dim ctrlLoc As Control = picImage.Controls.Item(i)

                If (TypeOf (ctrlLoc) Is Label) Then

                    If IsNumeric(ctrlLoc.Text) = True Then
                        picImage.Controls.Remove(ctrlLoc)
                        ctrlLoc.Dispose()

                    End If

                End If
            Next

            Me.ResumeLayout()
            picImage.Refresh()

            ' _lblCtr is reset only when positions were stored.
            If _lblLocs IsNot Nothing Then
                _lblLocs = Nothing
                _lblLocs = Nothing
                _lblCtr = 0
            End If

            _ctrList.Clear()

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub


    ''' <summary>
    ''' Creates a yellow numbered label at the given point inside picImage, named by its number so
    ''' Controls.Find can locate it. It attaches the drag handlers, takes the number off the free
    ''' list and records the position. With onlyAddIfNotExist True, an existing label with that
    ''' number is left alone.
    ''' </summary>
    Friend Sub AddMarker(lblIdx As Integer, posLeft As Integer, posTop As Integer, Optional onlyAddIfNotExist As Boolean = False)
        If Me._showMarkers = False Then Exit Sub

        Try
            If onlyAddIfNotExist = True Then
                Dim ctrlsFound As Control() = picImage.Controls.Find(lblIdx.ToString, False)
                If ctrlsFound IsNot Nothing Then
                    If ctrlsFound.Length > 0 Then
                        ctrlsFound = Nothing
                        Exit Sub
                    End If
                End If
            End If

            Dim thisLoc As New Label
            Dim thisPoint As New Point(posLeft, posTop)

            picImage.Controls.Add(thisLoc)

            With thisLoc
                .BackColor = Color.Yellow
                .BorderStyle = BorderStyle.FixedSingle
                .Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold)
                .TextAlign = System.Drawing.ContentAlignment.MiddleCenter
                .UseCompatibleTextRendering = True
                .AutoSize = True
                .Text = lblIdx.ToString
                .Name = lblIdx.ToString
                .Cursor = Cursors.Hand
                .Location = thisPoint

                .Visible = True
                .BringToFront()
            End With

            ' The same handlers serve every label; LabelMouseMove finds the dragged label by the
            ' name stored in _selectedLbl.
            AddHandler thisLoc.MouseUp, AddressOf LabelMouseUp
            AddHandler thisLoc.MouseDown, AddressOf LabelMouseDown
            AddHandler thisLoc.MouseMove, AddressOf LabelMouseMove

            If _ctrList.Contains(lblIdx.ToString) Then _ctrList.Remove(lblIdx.ToString)
            UpdateLocationPosition(thisLoc)

        Catch ex As Exception
            gLogs.WriteToLog(ex, False, "")
        End Try

    End Sub

    Private Sub picImage_MouseUp(sender As Object, e As MouseEventArgs) Handles picImage.MouseUp

        Try
            ' In edit mode with markers shown, a left click places the lowest freed number, or
            ' _lblCtr + 1 when none is free, at the click point; listeners are told before the
            ' label exists.
            If _isInEditMode = True And _showMarkers = True Then
                If e.Button = MouseButtons.Left Then
                    Dim lblIdx As Integer = 0

                    If _ctrList.Count = 0 Then
                        _lblCtr += 1
                        lblIdx = _lblCtr
                    Else
                        ' String sorting puts "10" before "2", so the loop below picks the numeric
                        ' minimum.
                        _ctrList.Sort()
                        lblIdx = CInt(_ctrList(0))
                        For Each freeNo As String In _ctrList
                            If CInt(freeNo) < lblIdx Then lblIdx = CInt(freeNo)
                        Next
                    End If

                    RaiseEvent _ImageMarkerUpdated(lblIdx.ToString, True, False, Me.Name)
                    AddMarker(lblIdx, e.X, e.Y)
                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    ''' <summary>
    ''' Set when the control is hidden after its first reload; it blocks the marker branch of the
    ''' reload.
    ''' </summary>
    Private _isClosing As Boolean = False
    Private Sub ctrlImage_VisibleChanged(sender As Object, e As EventArgs) Handles Me.VisibleChanged
        ' Keeps its value between calls for this instance, so the reload happens at most once.
        Static blnLoaded As Boolean

        Try
            If Me.Visible = True Then

                ' On first becoming visible, reloads and draws the markers when marker text
                ' exists; otherwise, when auto-resize was requested, it only reloads the image to
                ' fit the current size.
                If Not blnLoaded And Not _isClosing And _showMarkers And _markerInfo.Length > 0 Then
                    blnLoaded = True
                    LookupSettings()
                    LoadSelectedImage()
                    ShowLocations()

                ElseIf Not blnLoaded And _autoResizeImgCtrl Then
                    blnLoaded = True
                    LookupSettings()
                    LoadSelectedImage()

                End If

            Else
                If blnLoaded = True Then _isClosing = True
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        End Try

    End Sub

    ''' <summary>
    ''' In edit mode, remembers the label and the grab point; a left button starts a drag and any
    ''' other button opens the marker menu at the click. The marker-selected event is raised in
    ''' every mode.
    ''' </summary>
    Private Sub LabelMouseDown(sender As Object, e As MouseEventArgs)
        Dim thisLbl As Label = CType(sender, Label)

        Try
            If _isInEditMode = True Then
                _selectedLbl = thisLbl.Name
                _mouseX = e.X
                _mouseY = e.Y

                If e.Button = MouseButtons.Left Then
                    _blnMoving = True
                Else
                    mnuMarker.Show(thisLbl, _mouseX, _mouseY)
                End If

            End If

            RaiseEvent _ImageMarkerUpdated(thisLbl.Text, True, False, Me.Name)

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub miDeleteMarker_Click(sender As Object, e As EventArgs) Handles miDeleteMarker.Click

        ' Errors are ignored so the delete still runs if closing the menu fails.
        On Error Resume Next
        mnuMarker.Close()

        DeleteMarker(_selectedLbl)

    End Sub

    ''' <summary>
    ''' Finds the label by name, frees its number into _ctrList, blanks its slot in _lblLocs,
    ''' removes it from picImage, rebuilds _markerInfo and reports the deletion; a number with no
    ''' label does nothing.
    ''' </summary>
    Friend Sub DeleteMarker(markerNo As String)
        Dim cntrlsFound As Control() = Me.picImage.Controls.Find(markerNo, False)

        Try
            If cntrlsFound IsNot Nothing Then
                If cntrlsFound.Length > 0 Then
                    Dim lblIdx As Integer = CInt(cntrlsFound(0).Name)
                    Dim i As Integer = 0

                    For i = 0 To _lblLocs.GetUpperBound(0)
                        If _lblLocs(i).labelText.Length > 0 Then
                            If _lblLocs(i).labelText = cntrlsFound(0).Text Then
                                If _ctrList.Contains(cntrlsFound(0).Text) = False Then
                                    _ctrList.Add(cntrlsFound(0).Text)
                                End If
                                _lblLocs(i).labelText = ""
                                _lblLocs(i).pctFromLeft = 0.0F
                                _lblLocs(i).pctFromTop = 0.0F
                                Exit For
                            End If
                        End If
                    Next

                    picImage.Controls.Remove(cntrlsFound(0))

                    ReadLocations()

                    RaiseEvent _ImageMarkerUpdated(lblIdx.ToString, False, True, Me.Name)

                End If
            End If


            cntrlsFound = Nothing
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")

        End Try
    End Sub

    ''' <summary>
    ''' A left release in edit mode stores the new position, which clamps the label into the box and
    ''' rewrites _markerInfo, and then ends the drag.
    ''' </summary>
    Private Sub LabelMouseUp(sender As Object, e As MouseEventArgs)
        Try

            If _isInEditMode = True Then
                If e.Button = MouseButtons.Left Then
                    Dim thisLbl As Label = DirectCast(sender, Label)

                    ' Store Physical Location (for forms)
                    UpdateLocationPosition(thisLbl)

                    _blnMoving = False
                    _selectedLbl = ""
                Else
                End If

            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub


    ''' <summary>
    ''' While dragging, moves the selected label by the pointer's movement since the grab. Mouse
    ''' coordinates are relative to the label, which moves with the pointer, so the grab point stays
    ''' fixed; grabbed at (5,4), an event at (9,4) moves the label 4 pixels right.
    ''' </summary>
    Private Sub LabelMouseMove(sender As Object, e As MouseEventArgs)
        Dim thisLoc As Control()

        Try
            If _isInEditMode = True Then
                If _blnMoving = True Then
                    thisLoc = Me.picImage.Controls.Find(_selectedLbl, False)

                    If thisLoc IsNot Nothing Then
                        If thisLoc.Length > 0 Then
                            Dim thispt As New Point

                            thispt.X = thisLoc(0).Location.X + (e.X - _mouseX)
                            thispt.Y = thisLoc(0).Location.Y + (e.Y - _mouseY)

                            thisLoc(0).Location = thispt
                        End If
                    End If

                End If
            End If

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

End Class
