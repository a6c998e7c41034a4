' Shared helpers for image work: rendering a panel to a bitmap, temp file or byte array; reading a
' photo's date-taken tag; converting and shrinking image files; rebuilding images from stored byte
' arrays; and driving a scanner object. The panel helpers form a chain in which
' CreateImageObjectFromPanel calls CreateImageFileFromPanel, which calls CreateBitmapFromPanel.
' ResizeImageToNewFile first converts non-bitmap files to a temp .bmp and then hands the work to
' ResizeImage. For scanning, ScanImage and StartScanner store context in shared fields, and the
' ImageScanned handler reads that context later, when the scanner raises its event. Most methods
' catch exceptions, log them and return a fallback value rather than rethrowing.
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Drawing.Imaging
Imports baseTalvelia.Extensions
Imports System.Windows.Forms.Application

Friend NotInheritable Class gImages

    ''' <summary>
    ''' Set only by StartScanner. The scan handler writes its result into this box and skips the
    ''' write while it is Nothing.
    ''' </summary>
    Private Shared _refToImageCtrlTextBox As TextBox = Nothing

    ''' <summary>
    ''' WithEvents is what wires _objScan_ImageScanned. ScanImage, SelectScanner and StartScanner
    ''' create the object on demand, and CloseScanner releases it.
    ''' </summary>
    Private Shared WithEvents _objScan As objScanner = Nothing
    ''' <summary>
    ''' These six fields are set only by ScanImage and read by the scan handler. They keep their
    ''' last values across later StartScanner calls, and they start out as empty strings and True.
    ''' </summary>
    Private Shared _parentTable As String = ""
    Private Shared _parentKeyID As String = ""
    Private Shared _fileCategory As String = ""
    Private Shared _fileDescription As String = ""
    Private Shared _baseFileName As String = ""
    Private Shared _allowUserToCancel As Boolean = True

    ''' <summary>
    ''' Returns the bytes of the temp image file as a Byte() boxed in Object. It returns Nothing if
    ''' rendering or saving fails, because a Nothing name from the callee throws on .Length and
    ''' lands in this Catch.
    ''' </summary>
    Friend Shared Function CreateImageObjectFromPanel(ByRef thisPanel As Panel) As Object
        Dim outObj As Object = Nothing
        Dim imageByteArray As Byte() = Nothing
        Try
            Dim imageName As String = CreateImageFileFromPanel(thisPanel)
            If imageName.Length > 0 Then
                imageByteArray = File.ReadAllBytes(imageName)
                outObj = imageByteArray
            End If
        Catch ex As Exception
            outObj = Nothing
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return outObj
    End Function

    ''' <summary>
    ''' Returns the temp file path. It returns "" when no bitmap was produced or the file is missing
    ''' after the save, and Nothing when an exception is caught.
    ''' </summary>
    Friend Shared Function CreateImageFileFromPanel(ByRef thisPanel As Panel) As String
        Dim imageName As String = ""
        Try
            Dim thisBitmap As Bitmap = CreateBitmapFromPanel(thisPanel)
            If thisBitmap IsNot Nothing Then
                imageName = gFiles.CreateTempDirTempFile(".bmp", "", "")
                thisBitmap.Save(imageName)
                If Not File.Exists(imageName) Then imageName = ""
            End If
        Catch ex As Exception
            imageName = Nothing
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return imageName
    End Function

    Friend Shared Function CreateBitmapFromPanel(ByRef thisPanel As Panel) As Bitmap
        ' The bitmap is built outside the Try, so a panel with zero width or height throws here to
        ' the caller. CreateImageFileFromPanel catches that.
        Dim thisBitmap As Bitmap = New Bitmap(thisPanel.Width, thisPanel.Height)
        Try

            ' DrawToBitmap paints the panel and its child controls at their on-screen size.
            thisPanel.DrawToBitmap(thisBitmap, New Rectangle(
                                   0, 0, thisPanel.Width,
                                   thisPanel.Height))
        Catch ex As Exception
            thisBitmap = Nothing
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return thisBitmap
    End Function

    ''' <summary>
    ''' Returns the photo's date-taken tag as a short date plus the raw time text, or "" when the
    ''' tag is absent or parsing fails.
    ''' </summary>
    Friend Shared Function PhotoDateTaken(ByVal imageFile As String) As String
        Dim datePictureWasTaken As String = ""
        ' FromFile runs outside the Try, so a missing or unreadable file throws to the caller.
        ' Because thisPhoto is always assigned once the Try starts, the Dispose in Finally is
        ' reached on every later path.
        Dim thisPhoto As Image = Image.FromFile(imageFile.Replace("\"c, Path.DirectorySeparatorChar))
        Try
            For Each propItem As PropertyItem In thisPhoto.PropertyItems
                Select Case propItem.Id
                    Case &H9003 ' Property tag for "Date created"
                        datePictureWasTaken = System.Text.Encoding.ASCII.GetString(propItem.Value).TrimEnd(ControlChars.NullChar)
                        Exit For
                End Select
            Next
            If datePictureWasTaken.Length > 0 Then
                Dim timePictureWasTaken As String = ""
                ' The tag has the form "YYYY:MM:DD hh:mm:ss". Everything after the first space
                ' ("hh:mm:ss") is kept as the time text.
                If datePictureWasTaken.Contains(" ") Then timePictureWasTaken = datePictureWasTaken.Substring(datePictureWasTaken.IndexOf(" ")).Trim
                ' Splitting on ':' gives five parts: "YYYY", "MM", "DD hh", "mm" and "ss". That is
                ' why the day part is cut at its space further down.
                Dim dateArr As String() = datePictureWasTaken.Split(":"c)
                ' Each date part that is not numeric falls back to today's corresponding part.
                Dim pictureYear As Integer = System.DateTime.Today.Year
                Dim pictureMonth As Integer = System.DateTime.Today.Month
                Dim pictureDay As Integer = System.DateTime.Today.Day
                ' Split always returns at least one element, so dateArr(0) exists. The bound check
                ' ensures the month and day parts are present too.
                If IsNumeric(dateArr(0)) And dateArr.GetUpperBound(0) >= 2 Then
                    pictureYear = CInt(dateArr(0))
                    If IsNumeric(dateArr(1)) Then
                        pictureMonth = CInt(dateArr(1))
                        Dim pictureDayStr As String = dateArr(2).ToString
                        If pictureDayStr.Contains(" ") Then pictureDayStr = pictureDayStr.Substring(0, pictureDayStr.IndexOf(" "))
                        If IsNumeric(pictureDayStr) Then pictureDay = CInt(pictureDayStr)
                    End If
                End If
                ' DateSerial rolls out-of-range values forward, so month 13 becomes January of the
                ' next year. The text follows the current culture's short date format.
                datePictureWasTaken = DateSerial(pictureYear, pictureMonth, pictureDay).ToShortDateString
                If timePictureWasTaken.Length > 0 Then datePictureWasTaken &= " " & timePictureWasTaken
                dateArr = Nothing
            End If
        Catch ex As Exception
            datePictureWasTaken = ""
            mData.WriteErrorLog("PhotoDateTaken:" & vbNewLine & ex.Message, ex.ToString, False)
        Finally
            ' Placed in Finally so it runs whether or not the tag parsed.
            gWait.ShowProgressBar("")
            thisPhoto.Dispose()
        End Try
        Return datePictureWasTaken
    End Function

    ''' <summary>
    ''' Prompts for the source file when fileName is empty and for the target when newFilename is
    ''' empty. The chosen target is passed back through ByRef newFilename. Returns True only if the
    ''' target file exists after the save. Cancelling either dialog jumps to cleanup and returns
    ''' False without a message.
    ''' </summary>
    Friend Shared Function ConvertImageFormat(ByVal fileName As String, ByVal newFormat As ImageFormat,
                                              ByRef newFilename As String, Optional defaultSaveAsTypeExt As String = "", Optional showMessage As Boolean = True) As Boolean
        Dim success As Boolean = False
        ' The filter offers six types. The extension mapping below also accepts "ico".
        Dim openFilter As String = "Bitmap Image Files (*.bmp)|*.bmp|JPG Image Files (*.jpg)|*.jpg|GIF Image Files (*.gif)|*.gif|PNG Image Files (*.png)|*.png|TIFF Image Files (*.tiff)|*.tiff|WMF Image Files (*.wmf)|*.wmf"
        Try
            If fileName.Length = 0 Then
                fileName = gDialogs.ShowOpenDialog("Select Image File", openFilter, "", False)
                If fileName.Length = 0 Then GoTo cleanup
            End If
            If newFilename.Length = 0 Then
                newFilename = gDialogs.ShowSaveDialog("Save Image File As...", openFilter, Path.GetFullPath(fileName), fileName, True, defaultSaveAsTypeExt)
                If newFilename.Length = 0 Then GoTo cleanup
            Else
                ' A caller-supplied target is deleted first, so the File.Exists check below can
                ' only succeed from this save.
                If File.Exists(newFilename) Then File.Delete(newFilename)
            End If
            If newFormat Is Nothing Then
                Dim ext As String = Path.GetExtension(newFilename)
                ext = ext.Replace(".", "")
                ' Only exact extensions match. "photo.JPG" maps to Jpeg through ToLower, but
                ' "photo.jpeg" and "scan.tif" fall to Case Else and are saved as Bmp.
                Select Case ext.ToLower
                    Case "bmp"
                        newFormat = ImageFormat.Bmp
                    Case "jpg"
                        newFormat = ImageFormat.Jpeg
                    Case "gif"
                        newFormat = ImageFormat.Gif
                    Case "png"
                        newFormat = ImageFormat.Png
                    Case "ico"
                        newFormat = ImageFormat.Icon
                    Case "tiff"
                        newFormat = ImageFormat.Tiff
                    Case "wmf"
                        newFormat = ImageFormat.Wmf
                    Case Else
                        newFormat = ImageFormat.Bmp
                End Select
            End If
            If newFormat IsNot Nothing Then
                Dim thisImage As Image = Image.FromFile(fileName)
                thisImage.Save(newFilename, newFormat)
                thisImage.Dispose()
                thisImage = Nothing
                ' Success is judged by the file's presence, not by the return of Save.
                success = File.Exists(newFilename)
            End If
            If success And showMessage Then
                MessageBox.Show("The image has been successfully converted.",
                "Image Converted",
                MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            success = False
            gLogs.WriteErrorLog("ConvertImageFormat: " & vbNewLine &
                          ex.Message, ex.ToString, False)
        End Try
cleanup:
        Return success
    End Function

    ''' <summary>
    ''' Looks up the image under the lowercased key and converts it to an Icon through an HICON.
    ''' Returns Nothing when the key is absent or conversion fails.
    ''' </summary>
    Friend Shared Function GetIconImage(ByRef imgList As ImageList, ByVal iconName As String) As Icon
        Dim thisIcon As Icon = Nothing
        Try
            With imgList
                iconName = iconName.ToLower
                If .Images.ContainsKey(iconName) Then
                    Dim thisImage As Image = .Images.Item(iconName)
                    ' This is an implicit narrowing cast. An image that is not a Bitmap throws
                    ' here, and the Catch turns that into a Nothing result.
                    Dim thisBitmap As Bitmap = thisImage
                    Dim hIcon As IntPtr = thisBitmap.GetHicon
                    thisIcon = Icon.FromHandle(hIcon)
                End If
            End With
        Catch ex As Exception
            thisIcon = Nothing
            gLogs.WriteErrorLog("GetIconImage Failed" & vbNewLine & ex.Message, ex.ToString, False)
        End Try
        Return thisIcon
    End Function

    ''' <summary>
    ''' Maps the resize preference to a preset box, so "800" gives 800x600. Any other value,
    ''' including "", gives 0x0, which ResizeImageToNewFile treats as "do not resize".
    ''' </summary>
    Friend Shared Sub ImageResizeValues(ByRef imgWidth As Int32, ByRef imgHeight As Integer)
        Try
            Select Case gPrefs.PrefImageResize
                Case "320"
                    imgWidth = 320
                    imgHeight = 200
                Case "480"
                    imgWidth = 480
                    imgHeight = 320
                Case "640"
                    imgWidth = 640
                    imgHeight = 480
                Case "800"
                    imgWidth = 800
                    imgHeight = 600
                Case "1024"
                    imgWidth = 1024
                    imgHeight = 768
                Case Else
                    imgWidth = 0
                    imgHeight = 0
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Friend Shared Function LightenColor(ByVal baseColor As Color, ByVal percOfLightLight As Single) As Color
        ' If ControlPaint.Light throws, execution resumes and the function returns the default
        ' Color value.
        On Error Resume Next
        Return ControlPaint.Light(baseColor, percOfLightLight)
    End Function

    ''' <summary>
    ''' Returns the path of a shrunk copy, or the input path when no shrink was needed. After a
    ''' successful conversion, the path returned is the temp .bmp rather than the original.
    ''' </summary>
    Friend Shared Function ResizeImageToNewFile(ByVal fileName As String, ByVal imgWidth As Integer, ByVal imgHeight As Integer) As String
        Dim newName As String = fileName
        Dim photoBox As PictureBox = New PictureBox()
        Dim fileExt As String = Path.GetExtension(fileName)
        ' For a file that is already .bmp, this temp file with the same extension becomes the
        ' resize target. Otherwise it is replaced just below.
        Dim tmpFileName As String = gFiles.CreateTempDirTempFile(fileExt, "", "")
        Try
            With photoBox
                If fileExt.ToLower <> ".bmp" Then
                    tmpFileName = gFiles.CreateTempDirTempFile(".bmp", "", "")
                    ' On a successful conversion, the .bmp copy becomes the source and a fresh
                    ' temp name is taken for the resized output. If conversion fails, the original
                    ' file is loaded as is.
                    If gFiles.ConvertImageFileFormat(fileName, Nothing, tmpFileName, ".bmp", False) Then
                        If File.Exists(tmpFileName) Then
                            fileName = tmpFileName
                            tmpFileName = gFiles.CreateTempDirTempFile(".bmp", "", "")
                        End If
                    End If
                End If
                ' AutoSize makes the box's Width and Height equal the loaded image's pixel size,
                ' which is what the limit test compares.
                .SizeMode = PictureBoxSizeMode.AutoSize
                .ImageLocation = fileName.Replace("\"c, Path.DirectorySeparatorChar)
                .Load()
                If .Image IsNot Nothing Then
                    If imgWidth > 0 And imgHeight > 0 Then
                        ' The method only shrinks. With an 800x600 limit, a 1600x1200 image is
                        ' resized but a 640x480 one is returned unchanged.
                        If .Width > imgWidth Or .Height > imgHeight Then
                            Dim newImage As Image = ResizeImage(.Image, imgWidth, imgHeight, True, tmpFileName)
                            ' The result is taken from the file ResizeImage wrote to tmpFileName,
                            ' not from the returned Image.
                            If File.Exists(tmpFileName) Then newName = tmpFileName
                        End If
                    End If
                End If
            End With

        Catch ex As Exception
            ' fileName may already point to the temp .bmp copy at this stage.
            newName = fileName
            gLogs.WriteErrorLog("ResizeImageToNewFile: " & vbNewLine &
                          ex.Message, ex.ToString, False)
        Finally
            photoBox = Nothing
        End Try
        Return newName
    End Function

    '''<summary>
    ''' Resizes an image.
    '''</summary>
    '''<returns>Returns the resized image.</returns>
    '''<param name="origImage">The image to resize.</param>
    '''<param name="imgWidth">The width, in pixels, of the resized image.</param>
    '''<param name="imgHeight">The height, in pixels, of the resized image.</param>
    '''<param name="preserveAspectRatio">preserveAspectRatio if set to <c>true</c> then maintain
    '''the original image's aspect ratio.</param>
    ''' <param name="imageFileName">Name of the image file.</param>
    Friend Shared Function ResizeImage(ByVal origImage As Image, ByVal imgWidth As Integer, ByVal imgHeight As Integer,
                                       Optional ByVal preserveAspectRatio As Boolean = True, Optional imageFileName As String = "") As Image
        Dim newWidth As Integer
        Dim newHeight As Integer
        Dim newSize As Size = New Size(imgWidth, imgHeight)
        Dim theImage As Image = origImage

        Try
            If preserveAspectRatio Then
                Dim originalWidth As Integer = origImage.Width
                Dim originalHeight As Integer = origImage.Height
                ' Both ratios are computed and the smaller one is used, so the result fits inside
                ' the box. For example, 1600x900 into 800x600 gives 0.5 and 0.667, so 0.5 is
                ' chosen and the output is 800x450.
                Dim percentWidth As Single = CSng(newSize.Width) / CSng(originalWidth)
                Dim percentHeight As Single = CSng(newSize.Height) / CSng(originalHeight)
                Dim percent As Single = If(percentHeight < percentWidth, percentHeight, percentWidth)
                newWidth = CInt(originalWidth * percent)
                newHeight = CInt(originalHeight * percent)
            Else
                ' Without aspect preservation, the image is stretched to exactly imgWidth x
                ' imgHeight.
                newWidth = newSize.Width
                newHeight = newSize.Height
            End If
            Dim newImage As New Bitmap(newWidth, newHeight)
            Dim canvas As Graphics = Graphics.FromImage(newImage)
            canvas.CompositingQuality = Drawing2D.CompositingQuality.HighQuality
            canvas.SmoothingMode = Drawing2D.SmoothingMode.HighQuality
            canvas.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
            ' DrawImage scales the whole source into this destination rectangle, which starts at
            ' the origin and fills the new bitmap.
            Dim origRect As New Rectangle(0, 0, newWidth, newHeight)
            canvas.DrawImage(origImage, origRect)
            If imageFileName.Length = 0 Then imageFileName = gFiles.CreateTempDirTempFile(".bmp", "", "")
            ' The encoder comes from the source's RawFormat, not from the target's extension, so a
            ' .bmp temp name can hold, for example, JPEG data.
            newImage.Save(imageFileName.Replace("\"c, Path.DirectorySeparatorChar), origImage.RawFormat)
            ' The image is reloaded from the saved file so the returned Image does not depend on
            ' newImage, which is disposed below.
            Dim tmpPictureBox As PictureBox = New PictureBox()
            tmpPictureBox.ImageLocation = imageFileName.Replace("\"c, Path.DirectorySeparatorChar)
            tmpPictureBox.Load()
            theImage = tmpPictureBox.Image
            gUtils.WaitASec(1)
            tmpPictureBox.Dispose()
            canvas.Dispose()
            newImage.Dispose()
        Catch ex As Exception
            ' On any failure the caller gets back the same image it passed in.
            theImage = origImage
            gLogs.WriteErrorLog("ResizeImage (ImageSize = " & origImage.Size.ToString & "): " & vbNewLine &
                          ex.Message, ex.ToString, False)
        End Try
        Return theImage
    End Function

    ''' <summary>
    ''' Decodes a stored image field into the box's background with Zoom layout. Returns True only
    ''' after the bitmap is assigned. Nothing, DBNull, a non-array value and arrays of one byte or
    ''' less all return False.
    ''' </summary>
    Friend Shared Function LoadBackgroundImage(ByRef picBox As PictureBox, ByRef imgObj As Object) As Boolean
        Dim loadSuccessful As Boolean = False
        Try
            If imgObj Is Nothing = False And imgObj Is DBNull.Value = False Then
                If IsArray(imgObj) Then
                    ' This is an implicit cast. An array that is not Byte() throws here and the
                    ' method returns False.
                    Dim imgArr As Byte() = imgObj
                    If imgArr.Length > 1 Then
                        Dim memStream As New MemoryStream
                        memStream.Write(imgArr, 0, imgArr.Length)
                        memStream.Position = 0
                        Dim thisBitmap As Bitmap = New Bitmap(memStream)
                        With picBox
                            .BackgroundImageLayout = ImageLayout.Zoom
                            .BackgroundImage = thisBitmap
                        End With
                        memStream.Close()
                        memStream = Nothing
                        loadSuccessful = True
                    End If
                End If
            End If
        Catch ex As Exception
            loadSuccessful = False
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return loadSuccessful
    End Function

    ''' <summary>
    ''' Same decoding as LoadBackgroundImage, but the image is returned instead of shown. Nothing
    ''' also yields Nothing, because IsArray(Nothing) is False.
    ''' </summary>
    Friend Shared Function WriteByteArrayToImage(ByRef fieldValue As Object) As Image
        Dim thisImage As Image = Nothing
        Try
            If fieldValue Is DBNull.Value = False Then
                If IsArray(fieldValue) Then
                    Dim imgArr As Byte() = fieldValue
                    If imgArr.Length > 1 Then
                        Dim memStream As New MemoryStream
                        memStream.Write(imgArr, 0, imgArr.Length)
                        memStream.Position = 0
                        Dim thisBitmap As Bitmap = New Bitmap(memStream)
                        thisImage = thisBitmap
                        memStream.Close()
                        memStream = Nothing
                    End If
                    imgArr = Nothing
                End If
            End If
        Catch ex As Exception
            thisImage = Nothing
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return thisImage
    End Function

    ''' <summary>
    ''' Stores the context the scan handler uses and starts the scanner. True only means that
    ''' starting did not throw; the scanned file arrives later through the ImageScanned event. This
    ''' method does not set the target text box.
    ''' </summary>
    Friend Shared Function ScanImage(ByVal parentTable As String, ByVal parentKeyID As String, ByVal fileDescription As String, ByVal fileCategory As String, Optional baseFileName As String = "", Optional allowUserToCancel As Boolean = True) As Boolean
        Dim success As Boolean = True
        Try
            If _objScan Is Nothing Then
                _objScan = New objScanner
                _objScan.Init(fMain.Handle)
            End If
            _parentTable = parentTable
            _parentKeyID = parentKeyID
            _fileCategory = fileCategory
            _fileDescription = fileDescription
            _baseFileName = baseFileName
            _allowUserToCancel = allowUserToCancel
            _objScan.Init(fMain.Handle)
            _objScan.StartScanner()
        Catch ex As Exception
            success = False
            gLogs.WriteErrorLog("ScanImage:" & vbNewLine & ex.Message, ex.ToString, False)
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Dropping the reference also unhooks the WithEvents handler. The next scanner call creates a
    ''' fresh object.
    ''' </summary>
    Friend Shared Sub CloseScanner()
        On Error Resume Next
        If _objScan Is Nothing = False Then
            _objScan = Nothing
        End If
    End Sub

    Friend Shared Sub SelectScanner()
        Try
            If _objScan Is Nothing Then
                _objScan = New objScanner
                _objScan.Init(fMain.Handle)
            End If
            _objScan.SelectScanner()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Remembers the text box that receives the result. The context fields keep whatever ScanImage
    ''' last stored.
    ''' </summary>
    Friend Shared Sub StartScanner(ByRef fileTextBox As TextBox)
        Try
            _refToImageCtrlTextBox = fileTextBox
            If _objScan Is Nothing Then
                _objScan = New objScanner
                _objScan.Init(fMain.Handle)
            End If
            _objScan.StartScanner()

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Processes each scanned file in this order: rename it after the cleaned base name, confirm it
    ''' with the user, then publish it to the stored text box.
    ''' </summary>
    Private Shared Sub _objScan_ImageScanned(ByVal fileName As String) Handles _objScan.ImageScanned
        Try
            If fileName.Length > 0 Then
                If File.Exists(fileName) Then
                    ' The file is renamed in its own folder with its original extension, and an
                    ' existing file of that name is replaced. For example, base "Smith, J. (2)"
                    ' gives "Smith J 2.jpg".
                    If _baseFileName.Length > 0 Then ' base the file name on the object being associated with the file
                        Dim tmpPath As String = IO.Path.GetDirectoryName(fileName)
                        Dim tmpExt As String = IO.Path.GetExtension(fileName)
                        If tmpPath.Length > 0 Then
                            tmpPath = mData.CheckSeparator(tmpPath)
                            ' The cleaned name is written back to the field, so later scans reuse
                            ' it.
                            _baseFileName = CleanupFileName(_baseFileName)
                            tmpPath &= _baseFileName & tmpExt
                            If File.Exists(tmpPath) Then File.Delete(tmpPath)
                            File.Copy(fileName, tmpPath)
                            ' The scanned original is deleted only after the copy is confirmed, so
                            ' a failed copy keeps the scan under its first name.
                            If File.Exists(tmpPath) Then
                                File.Delete(fileName)
                                fileName = tmpPath
                            End If
                        End If
                    End If
                    If _allowUserToCancel Then
                        Dim scanOK As New dlgScanOK
                        Dim clickedButtonName As String = "ok"
                        ' Follow the code, not the variable name. A True result with button "scan"
                        ' restarts the scanner and leaves; True with any other button goes on to
                        ' publish; False leaves without publishing, and the file stays on disk.
                        Dim userHasCanceled As Boolean = scanOK.ShowScanConfirmation(clickedButtonName)
                        scanOK = Nothing
                        If userHasCanceled Then
                            If clickedButtonName = "scan" Then

                                _objScan.StartScanner()
                                Exit Sub
                            End If
                        Else
                            Exit Sub
                        End If
                    End If
                    If File.Exists(fileName) Then
                        If _refToImageCtrlTextBox IsNot Nothing Then
                            ' Published as path|category|description|keyID|table. A reader
                            ' splitting on '|' gets these five parts only if none of them contains
                            ' '|'.
                            _refToImageCtrlTextBox.Text = fileName & "|" & _fileCategory & "|" & _fileDescription & "|" & _parentKeyID & "|" & _parentTable
                        End If

                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Removes common punctuation and path characters and turns '@' into '_'. Letters, digits and
    ''' spaces are kept, so "a.b@c" becomes "ab_c".
    ''' </summary>
    Private Shared Function CleanupFileName(ByVal origName As String) As String
        Dim outName As String = origName
        Try
            outName = outName.Replace("(", "")
            outName = outName.Replace(")", "")
            outName = outName.Replace("-", "")
            outName = outName.Replace(",", "")
            outName = outName.Replace(".", "")
            outName = outName.Replace(";", "")
            outName = outName.Replace(":", "")
            outName = outName.Replace("!", "")
            outName = outName.Replace("@", "_")
            outName = outName.Replace("$", "")
            outName = outName.Replace("%", "")
            outName = outName.Replace("#", "")
            outName = outName.Replace("?", "")
            outName = outName.Replace("^", "")
            outName = outName.Replace("&", "")
            outName = outName.Replace("[", "")
            outName = outName.Replace("]", "")
            outName = outName.Replace("{", "")
            outName = outName.Replace("}", "")
            outName = outName.Replace("|", "")
            outName = outName.Replace("/", "")
            outName = outName.Replace("\", "")
            outName = outName.Replace("*", "")
            outName = outName.Replace("'", "")
            outName = outName.Replace("""", "")
        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try
        Return outName
    End Function

End Class
