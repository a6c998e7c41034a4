Imports System.IO
Imports DataReports.Viewer
Imports DataReports
Imports DataReports.Design.UserDesigner

''' <summary>
''' Hosts a PrintViewer and a floating toolbar form. Reports are built by ShowReportPrintPreview,
''' PrintReport or SaveReportAsPDFFile. Exports start in the toolbar handlers and finish in the
''' viewer's file-created handlers, which route on the mode flags.
''' </summary>
Friend Class ctrlRptPreview
    Private _myName As String = "ctrlDataRptPreview."

    'User sets these variables to replace those same "merge fields" in the Report Design;
    '(these values can be any of the merge code fields and/or normal text).
    '--ex: "- [quoteNumber!]? - [vDateCreated!]?"
    Friend EMailSubjectTemplate As String = ""
    ''' <summary>
    ''' Copied into _documentName when a preview starts, and offered as the default name in
    ''' RenameFileName.
    ''' </summary>
    Friend EmailFileNameTemplate As String = ""

    'these are the Objects created to: create, view, and export/print a report.
    Private WithEvents _printViewer As PrintViewer = Nothing
    Private _dataRpt As dbATReport = Nothing
    Private _dsnBuild As EndUserDesigner = Nothing

    'this is the report design file that is used to create the report.
    Private _layoutFile As String = ""

    'this determines if the Outlook file attachments are enabled, also depends on userPrefs;
    'will be set in ShowReportPrintPreview() if enabled in User Preferences and the Outlook library is installed on PC.
    Private _outlookEnabled As Boolean = True
    'this is set to the selected Report Design Name (from the Tool button dropdown list) --ex: 'Form 977 Debit Balance'
    Private _designName As String = ""
    'this the table name/datatable for the select data to view/print/pdf/etc.
    Private _rptDataTbl As DataTable = Nothing
    ''' <summary>
    ''' While True, PDFDocumentCreatedFromReport ignores created PDFs. ChooseFileType clears both
    ''' flags.
    ''' </summary>
    Private _isRunningMassEmail As Boolean = False
    Private _isRunningBatchPrint As Boolean = False
    'these are derived from the menu printing calls and form name.
    Private _queryPromptText As String = "" 'used to display the AND conditions for search, when applicable.
    Private _queryResultsText As String = "" 'used to display the OR conditions and other info about the search results, when applicable.

    'these are manually set and used by the report mail merge.
    Private _emailSubject As String = ""
    Private _emailAddressList As String = ""
    Private _emailAddressListCC As String = ""
    Private _emailAddressListBCC As String = ""
    Private _emailBodyText As String = ""

    Private _documentName As String = ""
    Private _exportFilePath As String = ""
    Private _imageExtension As String = ""
    ''' <summary>
    ''' Passed to every ExportDocumentAsPDF call in this class.
    ''' </summary>
    Private _embedFonts As Boolean = True
    ''' <summary>
    ''' When True, ChooseFileType skips the format list and always exports a PDF.
    ''' </summary>
    Private _directExportToPDF As Boolean = False

    'these are determined by the forms main menu command and the report layout;
    Private _reportTitle As String = ""
    Private _reportKey As String = ""
    'these variables are set by any query command from the forms main menu;
    Private _emailFilter As String = ""
    Private _emailCompanyFld As String = ""

    'this is set from the User Preferences in EnableImageFeatures().
    Private _enableImageFeatures As Boolean = False

    'these vars are set from menu print record functions on the Print Options dialog.
    Private _defaultColor As String = "-1" 'black
    Private _defaultFont As String = "Arial"
    Private _attachToRecordID As String = ""
    Private _attachSourceTable As String = ""

    'this event tells the calling form to close the control.
    Friend Event _ClosePage()

    ''' <summary>
    ''' Every occurrence of this text in the layout, not only font names, is replaced by
    ''' CheckXMLFile.
    ''' </summary>
    Dim DEF_FONT As String = "Arial"
    ''' <summary>
    ''' Set once in LoadCompanyInfoData and never cleared in this class. The company images, the
    ''' info texts and the font swap of the layout file run only on the first GenerateReport for
    ''' this control instance. A later call with a different layout file gets no font swap.
    ''' </summary>
    Private _companyInfoDataIsLoaded As Boolean = False
    Private _image1FilePath As String = ""
    Private _image2FilePath As String = ""
    Private _image3FilePath As String = ""
    Private _image4FilePath As String = ""
    Private _imageSignaturePath As String = ""
    Private _infoText1 As String = ""
    Private _infoText2 As String = ""
    Private _infoText3 As String = ""
    Private _infoText4 As String = ""
    Private _infoText5 As String = ""
    Private _infoText6 As String = ""
    Private _infoText7 As String = ""
    Private _infoText8 As String = ""
    Private _infoText9 As String = ""
    Private _infoText10 As String = ""
    Private _infoComments As String = ""
    Private _useTodayDate As Boolean = False

    Public Sub New()
        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' Entry point for on-screen preview. rptDataTable must not be Nothing: its TableName becomes
    ''' _designName, which keys the saved zoom and sets the default title and PDF title. If
    ''' generation fails, _ClosePage is raised so the host closes the control.
    ''' </summary>
    Friend Sub ShowReportPrintPreview(ByRef rptDataTable As DataTable, ByVal layoutFileName As String, ByVal fontColor As String, ByVal fontName As String, ByVal previewReport As Boolean, _
                    Optional ByVal reportTitle As String = "", Optional ByVal reportID As String = "", _
                    Optional ByVal attachToRecordID As String = "", Optional ByVal attachTableName As String = "", _
                    Optional ByVal queryPromptText As String = "", Optional ByVal queryResultsText As String = "", _
                    Optional ByVal useTodayDate As Boolean = False)
        'this shows the Print Preview for the report (only).
        Dim numRecords As Integer = 0
        Try
            'this sets a flag when MS Outlook is installed on machine and enabled in users preferences.
            _outlookEnabled = OutlookIsActive(True, False)
            'this clears memory of any obsolete objects.
            CloseReportObjects()
            'make sure we check the User Preference that enables or disables image features.
            EnableImageFeatures()

            _designName = rptDataTable.TableName
            _rptDataTbl = rptDataTable
            _layoutFile = layoutFileName
            _queryPromptText = queryPromptText
            _queryResultsText = queryResultsText
            _defaultFont = fontName
            _defaultColor = fontColor
            'added these for user changes
            _reportTitle = reportTitle
            _useTodayDate = useTodayDate

            ' The templates are copied at each call, so they must be set before this method runs.
            _emailSubject = EMailSubjectTemplate
            _documentName = EmailFileNameTemplate

            ' With no title, the design name is used with underscores turned into spaces, for
            ' example "Sales_Summary" becomes "Sales Summary".
            If _reportTitle.Length = 0 Then _reportTitle = _designName.Replace("_", " ")
            _attachSourceTable = attachTableName
            _attachToRecordID = attachToRecordID

            Me.Text = "Reports: " & layoutFileName

            ' GenerateReport assigns the new report to the _dataRpt field and then uses it through
            ' its ByRef parameter. Passing the field itself is what makes both names refer to the
            ' same new report.
            If GenerateReport(_dataRpt, reportID) = True Then
                Dim tempFilePath As String = ""
                Dim exportFileName As String = ""
                If reportTitle.Length > 0 Then
                    exportFileName = gText.CleanupFileName(reportTitle) 'this sets the PDF file name to the report name --ex: 'Schedule 1.pdf'
                Else
                    exportFileName = gText.CleanupFileName(_designName) 'this sets the PDF file name to the report name --ex: 'Schedule 1.pdf'
                End If
                'this creates a temp file name for the report;
                tempFilePath = CreateTempDirTempFile(".pdf", exportFileName, "") 'returns complete file name using _reportTitle()

                ' Removes any earlier file with this name so no stale PDF is left at the path
                ' given to the viewer.
                If File.Exists(tempFilePath) Then File.Delete(tempFilePath)

                'this makes sure we have the toolbar form to select from different report functions.
                ShowToolbar()

                'Create a Print Viewer
                If _printViewer Is Nothing Then
                    ' The viewer is reused unless it is missing or was disposed by
                    ' ClosePrintViewerControl. A new one must be added to Controls to be seen.
                    _printViewer = New PrintViewer
                    Me.Controls.Add(_printViewer)
                ElseIf _printViewer.IsDisposed = True Then
                    _printViewer = New PrintViewer
                    Me.Controls.Add(_printViewer)
                End If
                'this checks for a prev user saved zoom setting;
                Dim zoom As String = UserPrefRead(_designName, "ZoomPageWidth", False)
                ' "100%" is used when no zoom was saved for this design name. CloseReportObjects
                ' saves it on close.
                If zoom.Length = 0 Then zoom = "100%"

                With _printViewer
                    .pdfFilename = tempFilePath
                    .pdfTitle = _designName.Replace("_", " ")

                    .Dock = DockStyle.None
                    'this has to have a font;
                    .Font = New Font("Arial", 9, FontStyle.Regular)

                    'this sets the print size (and location) to accommodate the toolbar shown below;
                    .Location = New Point(2, 2)
                    'this sets it to a 1 page below (with the toolbar); user can increase zoom size and scroll up|down after that;
                    'sizing must come before .document...;
                    ResizePrintViewer()

                    ' -1 sets every AnchorStyles bit (Top, Bottom, Left and Right), so the viewer
                    ' stretches with the control.
                    .Anchor = CType(-1, AnchorStyles) 'this line of code causes the print preivewer to resize its width when parent form is resized (do not delete)
                    .Document = _dataRpt.Document
                    .Visible = True
                    .ZoomPageWidth = zoom
                End With

                ' Clears the mailbox mode so a later PDF created by the viewer is not routed to
                ' AddFileToMailbox by a leftover flag from SaveReportAsPDFFile.
                _addToMailbox = False
            Else
                'this closes the ctrlDataRptPreview form (ClosePage event);
                RaiseEvent _ClosePage()
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub ResizePrintViewer()
        Try
            ' Leaves 16 px of width and 8 px of height. For example, an 800x600 control gives a
            ' 784x592 viewer at location (2,2).
            If _printViewer IsNot Nothing Then Me._printViewer.Size = New Size(Me.Width - 16, Me.Height - 8)
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Prints without showing anything. The new viewer is never added to Controls. showPrintDialog
    ''' selects Print, or PrintBatch(False).
    ''' </summary>
    Friend Sub PrintReport(ByRef rptDataTable As DataTable, ByVal layoutFileName As String, ByVal fontColor As String, ByVal fontName As String, Optional ByVal reportID As String = "", Optional ByVal showPrintDialog As Boolean = True, _
                    Optional ByVal queryPromptText As String = "", Optional ByVal queryResultsText As String = "")
        'this clears memory of any obsolete objects.
        CloseReportObjects()
        ClosePrintViewerControl()
        'this sets the layout report and the data for the new report that's being created.
        _layoutFile = layoutFileName
        _queryPromptText = queryPromptText
        _queryResultsText = queryResultsText
        _rptDataTbl = rptDataTable
        _defaultColor = fontColor
        _defaultFont = fontName

        Try
            'make sure we check the User Preference that enables or disables image features.
            EnableImageFeatures()

            If GenerateReport(_dataRpt, reportID) = True Then
                'this creates a new print viewer object here for printing (not previewing the report).
                _printViewer = New PrintViewer

                _printViewer.Document = _dataRpt.Document
                If showPrintDialog = True Then
                    _printViewer.Print()
                Else
                    _printViewer.PrintBatch(False)
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' An empty exportFilePath makes the export methods build a temp path from _reportTitle, which
    ''' this method does not set.
    ''' </summary>
    Friend Sub SaveReportAsPDFFile(ByRef rptDataTable As DataTable, ByVal layoutFileName As String, ByVal fontColor As String, ByVal fontName As String, ByVal exportFilePath As String, ByVal addToMailbox As Boolean, _
                Optional ByVal reportID As String = "", Optional ByVal queryPromptText As String = "", Optional ByVal queryResultsText As String = "")
        'this clears memory of any obsolete objects.
        CloseReportObjects()
        ClosePrintViewerControl()
        'this sets the layout report and the data for the new report that's being created.
        _layoutFile = layoutFileName
        _exportFilePath = exportFilePath
        _queryPromptText = queryPromptText
        _queryResultsText = queryResultsText
        _rptDataTbl = rptDataTable
        _defaultColor = fontColor
        _defaultFont = fontName

        Try
            'make sure we check the User Preference that enables or disables image features.
            EnableImageFeatures()

            If GenerateReport(_dataRpt, reportID) = True Then
                'this creates a new print viewer object here for printing (not previewing the report).
                _printViewer = New PrintViewer

                _printViewer.Document = _dataRpt.Document
                ' AddDocumentToMailbox sets _addToMailbox, so the created PDF is routed to
                ' AddFileToMailbox. CreateDocument clears every mode flag, so the PDF is only
                ' copied to _exportFilePath by PDFFileNameFromPrintViewer.
                If addToMailbox = True Then
                    'this creates the PDF document that's needed to ADD to mailbox.
                    AddDocumentToMailbox()
                Else
                    'this creates the PDF document that's needed for any other file functions below.
                    CreateDocument()
                End If
            End If

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Function GenerateReport(ByRef dataRpt As dbATReport, Optional ByVal reportID As String = "") As Boolean
        'this is used to create the report object with a datatable passed into it, then to be previewed or printed.
        Dim result As Boolean = False
        Dim rptLayout As New MemoryStream
        Dim msg As String = ""

        Try
            If _rptDataTbl IsNot Nothing Then
                If _layoutFile.Length > 0 Then
                    If File.Exists(_layoutFile) = True Then
                        If _companyInfoDataIsLoaded = False Then LoadCompanyInfoData()
                        'this uses a LoadLayout function to load the report named; 
                        'MUST have the extension '.rpx' on the report name.
                        _dsnBuild = New EndUserDesigner
                        ' The layout is loaded through the designer and saved into memory so the
                        ' report loads it from the stream. _dsnBuild is kept because its margins
                        ' are read below.
                        _dsnBuild.LoadLayout(_layoutFile)
                        _dsnBuild.SaveLayout(rptLayout)
                        ' Rewinds the stream after SaveLayout. Without this, LoadLayout would read
                        ' from the end of the stream.
                        rptLayout.Position = 0

                        _dataRpt = New dbATReport

                        'this sets the report data and the report layout file.
                        'NOTE: the datatable and the layout file MUST be the same name; 
                        '--ex: rptDataTable name and the report name saved in the Report Designer.
                        dataRpt.DataSource = _rptDataTbl.DefaultView
                        ' DataSource is the table's DefaultView, so any RowFilter or Sort set on
                        ' that view decides which rows print and in what order.
                        dataRpt.LoadLayout(rptLayout)

                        'this makes sure that the user has set the right margins for the report to print correctly on their printer;
                        With dataRpt
                            ' Designer margins are divided by 10. For example, a designer left
                            ' margin of 50 becomes 5.0.
                            .PageSetting.Margins.Left = CSng(_dsnBuild.Margin.Left / 10)
                            .PageSetting.Margins.Right = CSng(_dsnBuild.Margin.Right / 10)
                            .PageSetting.Margins.Top = CSng(_dsnBuild.Margin.Top / 10)
                            .PageSetting.Margins.Bottom = CSng(_dsnBuild.Margin.Bottom / 10)
                            'added this for QETPrintDocumentOnly (use the report Title instead of ReportID number for document Title and Title Bar).
                            .ReportNumber = reportID

                            Dim imageBytes As Byte() = Nothing
                            Dim imagePath As String = ""

                            'added these two functions for report designer
                            .Image1FilePath = _image1FilePath
                            .Image2FilePath = _image2FilePath
                            .Image3FilePath = _image3FilePath
                            .Image4FilePath = _image4FilePath
                            .ImageSignaturePath = _imageSignaturePath

                            ' Images are read only for non-empty paths. A path to a missing file
                            ' throws, and the Catch below shows the generic design or data message
                            ' and returns False.
                            If _image1FilePath.Length > 0 Then
                                imageBytes = File.ReadAllBytes(_image1FilePath)
                                .ImageFile1 = imageBytes
                                imageBytes = Nothing
                            End If
                            ' Only image 1 is checked. The path is read back from the report and
                            ' compared case-insensitively, and a mismatch is logged without
                            ' stopping generation.
                            imagePath = .Image1FilePath
                            If imagePath.ToLower <> _image1FilePath.ToLower Then
                                WriteErrorLog("Image 1 FilePath = '" & imagePath & "'; Local Image 1 Path = '" & _image1FilePath & "'", False, False)
                            End If

                            If _image2FilePath.Length > 0 Then
                                imageBytes = File.ReadAllBytes(_image2FilePath)
                                .ImageFile2 = imageBytes
                                imageBytes = Nothing
                            End If

                            If _image3FilePath.Length > 0 Then
                                imageBytes = File.ReadAllBytes(_image3FilePath)
                                .ImageFile3 = imageBytes
                                imageBytes = Nothing
                            End If

                            If _image4FilePath.Length > 0 Then
                                imageBytes = File.ReadAllBytes(_image4FilePath)
                                .ImageFile4 = imageBytes
                                imageBytes = Nothing
                            End If

                            If _imageSignaturePath.Length > 0 Then
                                'image placed on staff table user record and synced
                                imageBytes = File.ReadAllBytes(_imageSignaturePath)
                                .ImageSignature = imageBytes
                                imageBytes = Nothing
                            End If

                            .InfoText1 = _infoText1
                            .InfoText2 = _infoText2
                            .InfoText3 = _infoText3
                            .InfoText4 = _infoText4
                            .InfoText5 = _infoText5
                            .InfoText6 = _infoText6
                            .InfoText7 = _infoText7
                            .InfoText8 = _infoText8
                            .InfoText9 = _infoText9
                            .InfoText10 = _infoText10
                            .InfoComments = _infoComments
                            'added these for reports layout and are set from Utility --> Preference and the User Preferences.
                            .QueryPromptText = _queryPromptText
                            .QueryResultsText = _queryResultsText
                            .UseTodayDate = _useTodayDate

                            .TextColor = _defaultColor

                            .CustomFieldNames = ""

                            ' Generate must run last, after every property the layout reads has
                            ' been set.
                            .Generate()
                        End With

                        result = True
                    Else
                        msg = "No report design file found."
                    End If
                Else
                    msg = "No report design file found."
                End If
            Else
                msg = "There is no data available to print."
            End If

            ' Shown only for the three precondition failures. Exceptions show their own message in
            ' the Catch.
            If msg.Length > 0 Then MessageBox.Show(msg, "PrintReport Failed")
        Catch ex As Exception
            result = False
            msg = "PrintReport Failed: " & vbNewLine &
                  "The report design has a field that doesn't exist in the data or a script in the report has failed. Please check the design in Report Designer; if everything appears OK, you may have some 'bad' data in the record(s) you're attempting to print."
            MessageBox.Show(_myName & msg, "Error")
            WriteToLog(ex, False, "")
        Finally
            rptLayout.Close()
        End Try

        Return result
    End Function

    ''' <summary>
    ''' Rewrites the layout file on disk. DEF_FONT is replaced only when fontName is non-empty,
    ''' differs from DEF_FONT and is installed. A "&gt;" is appended when the trimmed text does not
    ''' end with one. The file is written only when either change happened, and then in trimmed
    ''' form.
    ''' </summary>
    Private Sub CheckXMLFile(ByVal fileName As String, ByVal fontName As String)
        'this function replaces the DEF_FONT value in the report layout text with the user selected fontName passed to it.

        Dim xmlText As String = 0
        Dim changed As Boolean = False

        Try
            'this reads in the complete text from the XML file;
            If File.Exists(fileName) Then
                xmlText = File.ReadAllText(fileName)
                xmlText = xmlText.Trim

                'this swaps the fonts in the design;
                If fontName.Length > 0 Then
                    If fontName <> DEF_FONT Then
                        If FontIsInstalled(fontName) = True Then
                            xmlText = xmlText.Replace(DEF_FONT, fontName)
                            changed = True
                        End If
                    End If
                End If

                If xmlText.EndsWith(">") = False Then
                    xmlText &= ">"
                    changed = True
                End If

                If changed = True Then
                    File.Delete(fileName)
                    File.WriteAllText(fileName, xmlText)
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Image paths with single backslashes are doubled, for example "C:\Logos\a.png" becomes
    ''' "C:\\Logos\\a.png". A path that already contains "\\" anywhere is left as it is.
    ''' </summary>
    Private Sub LoadCompanyInfoData()
        Dim transferImage1 As Boolean = True 'Can be changed if we don't want image 1 in every report.
        Dim transferImage2 As Boolean = True 'Can be changed if we don't want image 2 in every report.
        Dim transferImage3 As Boolean = True 'Can be changed if we don't want image 3 in every report.
        Dim transferImage4 As Boolean = True 'Can be changed if we don't want image 4 in every report.

        Try
            If _companyInfoDataIsLoaded = False Then
                If transferImage1 = True Then
                    _image1FilePath = CompanyLogoByIndex(1)
                    'this just makes sure that we have double back whacks in the path names;
                    If _image1FilePath.Contains("\\") = False Then _image1FilePath = _image1FilePath.Replace("\", "\\")
                End If

                If transferImage2 = True Then
                    _image2FilePath = CompanyLogoByIndex(2)
                    'this just makes sure that we have double back whacks in the path names;
                    If _image2FilePath.Contains("\\") = False Then _image2FilePath = _image2FilePath.Replace("\", "\\")
                End If

                If transferImage3 = True Then
                    _image3FilePath = CompanyLogoByIndex(3)
                    'this just makes sure that we have double back whacks in the path names;
                    If _image3FilePath.Contains("\\") = False Then _image3FilePath = _image3FilePath.Replace("\", "\\")
                End If

                If transferImage4 = True Then
                    _image4FilePath = CompanyLogoByIndex(4)
                    'this just makes sure that we have double back whacks in the path names;
                    If _image4FilePath.Contains("\\") = False Then _image4FilePath = _image4FilePath.Replace("\", "\\")
                End If

                Dim userKey As String = UserKeyID()
                ' The signature path is looked up only when there is a current user key. Otherwise
                ' it stays "".
                If userKey.Length > 0 Then _imageSignaturePath = UserValueByKeyOrName(userKey, "", False, False, False, False, True, False, False)

                _infoText1 = CompanyInfoByIndex(1)
                _infoText2 = CompanyInfoByIndex(2)
                _infoText3 = CompanyInfoByIndex(3)
                _infoText4 = CompanyInfoByIndex(4)
                _infoText5 = CompanyInfoByIndex(5)
                _infoText6 = CompanyInfoByIndex(6)
                _infoText7 = CompanyInfoByIndex(7)
                _infoText8 = CompanyInfoByIndex(8)
                _infoText9 = CompanyInfoByIndex(9)
                _infoText10 = CompanyInfoByIndex(10)
                _infoComments = CompanyInfoByIndex(99)

                ' The font swap rewrites the layout file here, before GenerateReport loads it into
                ' the designer. This is the only caller of CheckXMLFile, so the swap follows the
                ' once-only rule of _companyInfoDataIsLoaded.
                If _layoutFile.Length > 0 Then
                    If File.Exists(_layoutFile) = True Then CheckXMLFile(_layoutFile, _defaultFont)
                End If

                _companyInfoDataIsLoaded = True
            End If
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
    End Sub

    Private WithEvents _toolbar As dlgRptToolbar = Nothing

    Private Sub _toolbar__RelocateToolbar() Handles _toolbar._RelocateToolbar
        LocateTheToolbarForm()
    End Sub

    ''' <summary>
    ''' Both Move and Resize keep the viewer sized and the floating toolbar placed next to the
    ''' parent form.
    ''' </summary>
    Private Sub UpdateToolbarLocation(sender As Object, e As EventArgs) Handles MyBase.Move, MyBase.Resize
        'this is used to resize the _printViewer object to keep it shown in the left pane.
        ResizePrintViewer()

        LocateTheToolbarForm()
    End Sub

    Private Sub ShowToolbar()
        Try
            ' Created once and reused. It is shown modelessly with this control as owner.
            If _toolbar Is Nothing Then _toolbar = New dlgRptToolbar
            'this sets some toolbar buttons to not be visible;
            If _outlookEnabled = False Then
                ' _emailFilter is cleared together with hiding the Outlook and mailbox buttons.
                _toolbar.HideButton("btnOutlook")
                _toolbar.HideButton("btnMailbox")
                _emailFilter = ""
            End If
            _toolbar.Show(Me)
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub LocateTheToolbarForm()
        Try
            ' Places the toolbar 40 px right of and 90 px below the parent form's corner. For
            ' example, a form at (100,50) puts the toolbar at (140,140). With no parent form,
            ' ParentForm is Nothing and the error is logged.
            If _toolbar IsNot Nothing Then _toolbar.Location = New System.Drawing.Point(Me.ParentForm.Left + 40, Me.ParentForm.Top + 90)
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
    End Sub

    Private Sub EnableImageFeatures()
        _enableImageFeatures = PrefImageFeaturesEnabled()
    End Sub

#Region " ExportImage Events "
    'this section controls all the image export stuff.

    'this section controls the export of the PDF and stores it in the DB
    Private _attachDocInDB As Boolean = False
    Private _exportToFolder As Boolean = False
    Private _useEmailSelector As Boolean = False
    Private _addToMailbox As Boolean = False
    Private _emailDocument As Boolean = False

    ''' <summary>
    ''' Each toolbar handler sets exactly one mode flag before exporting. The handlers for the
    ''' created file route on these flags.
    ''' </summary>
    Private Sub _toolbar__AttachInDatabase() Handles _toolbar._AttachInDatabase
        Try
            'this is used to save a PDF file into the Database when user clicks button;
            _attachDocInDB = True
            _exportToFolder = False
            _useEmailSelector = False
            _addToMailbox = False
            _emailDocument = False

            ChooseFileType("Choose Format To Attach")
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
    End Sub

    Private Sub _toolbar__EmailDirectToOutlook() Handles _toolbar._EmailDirectToOutlook
        EmailDocument(False)
    End Sub

    Private Sub EmailDocument(ByVal userChoosesEmailAddresses As Boolean)
        Try
            'this is used to send the document by email when user clicks button;
            _attachDocInDB = False
            _exportToFolder = False
            _useEmailSelector = userChoosesEmailAddresses
            _addToMailbox = False
            _emailDocument = True

            ChooseFileType("Choose Format To Email")
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
    End Sub

    Private Sub _toolbar__EmailStoreInFileAttacher() Handles _toolbar._EmailStoreInFileAttacher
        AddDocumentToMailbox()
    End Sub

    ''' <summary>
    ''' Writes the PDF directly, without the format list. The mailbox step runs in
    ''' PDFDocumentCreatedFromReport, which routes on _addToMailbox.
    ''' </summary>
    Private Sub AddDocumentToMailbox()
        'this will actually create the report file to be attached/stored in the mailbox folder
        Try
            'this creates a default Export File Path;
            If _exportFilePath.Length = 0 Then
                _exportFilePath = CreateTempDirTempFile(".pdf", _reportTitle, "")
            End If
            _attachDocInDB = False
            _exportToFolder = False
            _useEmailSelector = False
            _addToMailbox = True
            _emailDocument = False

            'this exports the document to PDF
            _printViewer.pdfFilename = _exportFilePath
            'this only checks the embed font flag and calls _printviewer.ExportDocumentAsPDF(_embedFonts) to create the PDF document.
            _printViewer.ExportDocumentAsPDF(_embedFonts)
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Clears every mode flag, so PDFDocumentCreatedFromReport takes its Case Else branch. Failures
    ''' go to WriteErrorLog with the export path and the design name, not through WriteToLog.
    ''' </summary>
    Private Sub CreateDocument()
        'this will actually create the report file to be first converted to image format, then attached/stored in the database
        Try
            'this creates a default Export File Path;
            If _exportFilePath.Length = 0 Then
                _exportFilePath = CreateTempDirTempFile(".pdf", _reportTitle, "")
            End If
            _attachDocInDB = False
            _exportToFolder = False
            _useEmailSelector = False
            _addToMailbox = False
            _emailDocument = False

            'this exports the document to PDF
            _printViewer.pdfFilename = _exportFilePath
            'this only checks the embed font flag and calls _printviewer.ExportDocumentAsPDF(_embedFonts) to create the PDF document.
            _printViewer.ExportDocumentAsPDF(_embedFonts)
        Catch ex As Exception
            WriteErrorLog("The export file '" & _exportFilePath & "' has failed for the document called '" & _designName & "'.", ex.Message & vbCrLf & ex.ToString, False)
        End Try
    End Sub

    Private Sub _toolbar__ExportPDFToFolder() Handles _toolbar._ExportPDFToFolder
        Try
            'this is used to save a file into a folder when user clicks button;
            _attachDocInDB = False
            _exportToFolder = True
            _useEmailSelector = False
            _addToMailbox = False
            _emailDocument = False

            ChooseFileType("Choose Format To Export")

        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub _toolbar__ExportAsHTML() Handles _toolbar._ExportAsHTML
        ExportToHTMLDoc(_exportFilePath)
    End Sub

    ''' <summary>
    ''' A given path gets its extension replaced, for example "C:\tmp\Report.pdf" becomes
    ''' "C:\tmp\Report.html". A path with no "." makes Substring throw, and the error is logged. An
    ''' empty result from the save dialog skips the export.
    ''' </summary>
    Private Sub ExportToHTMLDoc(ByVal htmlFilePath As String)
        Dim docName As String = _documentName
        Try
            If _rptDataTbl IsNot Nothing Then
                If docName.Length = 0 Then docName = _designName
                If htmlFilePath.Length = 0 Then
                    htmlFilePath = ShowSaveDialog("Save HTML Page As...", ".html", "", "", True, "")
                Else
                    htmlFilePath = htmlFilePath.Substring(0, htmlFilePath.LastIndexOf("."))
                    htmlFilePath &= ".html"
                End If
                If htmlFilePath.Length > 0 Then _printViewer.ExportDocumentAsHTML(docName, htmlFilePath, False)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub _toolbar__ExportData() Handles _toolbar._ExportData
        'this exports the report data to a file;
        Try
            If _rptDataTbl IsNot Nothing Then DataExportFromTable(_rptDataTbl, "", _designName, "", "", "", "", "", False, True, True, False, False, "")
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub _toolbar__ShowWorksheet() Handles _toolbar._ShowWorksheet
        'this shows the report data in a worksheet;

        Try
            If _rptDataTbl IsNot Nothing Then ShowWorksheet(_rptDataTbl, _designName, True, _documentName, "")
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Shows the format list with the last choice preselected and saves the new choice as the
    ''' preference. An empty choice exports nothing and returns False. Both batch flags are cleared
    ''' first so the viewer's completion handlers do not skip the file.
    ''' </summary>
    Private Function ChooseFileType(ByVal userPrompt As String) As Boolean
        Dim result As Boolean = False
        Dim imagetype As String = "PDF Document (.pdf)"

        Try
            _isRunningMassEmail = False
            _isRunningBatchPrint = False

            If _directExportToPDF = False Then
                If userPrompt.Length = 0 Then userPrompt = "Choose Format"
                Dim prtPreviewFileType As String = UserPrefRead("PrtPreview", "PrtPreviewFileType", False)
                If prtPreviewFileType.Length = 0 Then prtPreviewFileType = "PDF Document (.pdf)"

                Dim source As New ArrayList
                source.Add("PDF Document (.pdf)")
                source.Add("BITMAP Image (.bmp)")
                source.Add("GIF Image (.gif)")
                source.Add("JPEG Image (.jpg)")
                source.Add("PNG Image (.png)")
                source.Add("TIFF Image (.tiff)")

                'this get the selected ImageType to be exported;
                'this required choice dialog always must come first;
                imagetype = ShowListBox(source, prtPreviewFileType, userPrompt, False, False, False, False)

                If imagetype.Length > 0 Then
                    UserPrefSave("PrtPreview", "PrtPreviewFileType", imagetype, False)

                    _imageExtension = ""
                    If imagetype <> "PDF Document (.pdf)" Then
                        ' Takes the extension from the list text. For example "TIFF Image (.tiff)"
                        ' becomes "(.tiff" after the last "(", and then "tiff".
                        Dim ext As String = imagetype.Substring(imagetype.LastIndexOf("(") + 1)
                        ext = ext.Replace(")", "")
                        ext = ext.Replace(".", "").Trim
                        _imageExtension = ext

                        ' The image path is built with doubled backslashes.
                        ' ImageDocumentCreatedFromReport turns them back into single ones.
                        _printViewer.imageFilename = CreateImageFileName(_imageExtension, True)
                        _printViewer.CreateImageFromDocument()
                    Else
                        'this only uses 1 page (current page) but can be changed to save only 1 or all pages to a PDF document.
                        _printViewer.ExportDocumentAsPDF(_embedFonts)
                    End If

                    result = True
                End If
            Else
                _printViewer.ExportDocumentAsPDF(_embedFonts)
                result = True
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

        Return result
    End Function

    Private Sub _printViewer_ImageCreatedFromDocument(ByVal sender As Object, ByVal e As System.EventArgs) Handles _printViewer.ImageCreatedFromDocument
        'this function saves the created image to the Database or to file, depending on the user request.
        ImageDocumentCreatedFromReport()
    End Sub

    ''' <summary>
    ''' Routes an image created by the viewer to its destination. JPEG files are used as created.
    ''' Other formats go through the rename prompt and are then converted into a new temp subfolder.
    ''' </summary>
    Private Sub ImageDocumentCreatedFromReport()
        Dim imageFilePath As String = _printViewer.imageFilename

        Try
            If imageFilePath.Length > 0 Then
                ' Undoes the doubled backslashes added by CreateImageFileName before any file
                ' system call.
                imageFilePath = imageFilePath.Replace("\\", "\")
                If File.Exists(imageFilePath) = True Then
                    'this function is used to hide the selector on the report.
                    '--ex: us this if the mailbox grid is selected and remains active on the screen.
                    HideMailbox()

                    Select Case _imageExtension
                        Case "jpg"
                        Case Else
                            'this checks the file name to make sure no reserved characters are there;
                            Dim tempFilePath As String = RenameFileName(imageFilePath)
                            If _imageExtension.Length = 0 Then _imageExtension = Path.GetExtension(imageFilePath)
                            _imageExtension = _imageExtension.Replace(".", "")
                            ' Replaces the extension with _imageExtension, whatever its length,
                            ' for example "Report.png" becomes "Report." plus "png".
                            tempFilePath = Path.ChangeExtension(tempFilePath, _imageExtension)

                            Dim tempName As String = gFiles.TempFolderName() 'this creates a new temp folder (a child of the global TempDirectory);
                            Dim tempDirectory As String = GetTempDirectory()
                            tempDirectory &= tempName & "\"
                            If Directory.Exists(tempDirectory) = False Then Directory.CreateDirectory(tempDirectory)

                            tempDirectory &= Path.GetFileName(tempFilePath)
                            'this creates and then copies the new file name to the TempFolder (GetTempDirectory);
                            If ConvertImageFileFormat(imageFilePath, Nothing, tempDirectory, _imageExtension, False) Then imageFilePath = tempDirectory
                    End Select

                    ' Select Case True routes to the first flag that is True. The toolbar handlers
                    ' set exactly one of these flags, or none. With none set, the image is written
                    ' to _exportFilePath.
                    Select Case True
                        Case _attachDocInDB
                            AttachDocumentToDatabase(imageFilePath)

                        Case _exportToFolder
                            StoreDocumentInFolder(imageFilePath)

                        Case _emailDocument
                            SendDocumentInEmail(imageFilePath)

                        Case _addToMailbox
                            AddFileToMailbox(imageFilePath, _attachToRecordID, _attachSourceTable)

                        Case Else
                            'tis happens when the rptTemplateForm is called from forms with Print Preview command selected;
                            If _exportFilePath.Length > 0 Then
                                If File.Exists(_exportFilePath) Then File.Delete(_exportFilePath)
                            End If

                            If ConvertImageFileFormat(imageFilePath, Nothing, _exportFilePath, _imageExtension, False) Then
                                MessageBox.Show("The image has been successfully saved as " & _exportFilePath & ".", "Image Saved", MessageBoxButtons.OK, MessageBoxIcon.Information)
                            End If
                    End Select
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns "" when an exception occurs. The name comes from _documentName, cleaned, when that
    ''' is set.
    ''' </summary>
    Private Function CreateImageFileName(ByVal fileExtension As String, Optional ByVal includeDoubleBackWhacks As Boolean = True) As String
        Dim fileName As String = ""
        Dim tempFolder As String = ""
        Dim tempFilePath As String = ""

        Try
            If _documentName.Length > 0 Then fileName = CleanupFileName(_documentName) 'this removes extraneous charcters in the file name.

            'this adds a folder below the (global) tempDirectory() folder
            tempFolder = gFiles.TempFolderName()
            tempFilePath = CreateTempDirTempFile(fileExtension, fileName, tempFolder)
            If includeDoubleBackWhacks = True Then tempFilePath = tempFilePath.Replace("\", "\\") 'this makes the file path into a usable app string;
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try

        Return tempFilePath 'this is a complete path to our temp files
    End Function

    ''' <summary>
    ''' Always prompts. An empty answer (InputBox returns "" on Cancel), or a name equal to the
    ''' default when compared case-insensitively, returns the path unchanged. Otherwise the file is
    ''' copied under the new name in the same folder and the original stays in place. If File.Copy
    ''' fails, for example because the target already exists, the original path is returned.
    ''' </summary>
    Private Function RenameFileName(ByVal filePath As String) As String
        'this is used to rename the file name when storing in a folder, emailing to an address, or add to Mailbox folder.
        'this was necessary because some of the characters in the file name may not be valid file charcters in the OS.
        'by default, the file we copy and take the data from is stored in the TempFolder (GetTempDirectory);
        'this is the original file path used for our transactions for the renamed file;
        Dim origFilePath As String = filePath

        Try
            'this creates a default 'file name';
            Dim fileName As String = Path.GetFileNameWithoutExtension(filePath)
            If EmailFileNameTemplate.Length > 0 Then fileName = EmailFileNameTemplate 'this contains the default 'file name';

            Dim userFileName As String = InputBox("Do you want to rename this file?", "Rename File?", fileName, -1, -1)
            If userFileName.Length > 0 Then
                If userFileName.ToLower <> fileName.ToLower Then
                    userFileName = CleanupFileName(userFileName)
                    Dim filePathOnly As String = System.IO.Path.GetDirectoryName(filePath)
                    filePathOnly = CheckSeparator(filePathOnly)

                    Dim ext As String = Path.GetExtension(filePath)

                    'creates the new file name;
                    Dim tempFilePath As String = filePathOnly & userFileName & ext
                    If tempFilePath <> filePath Then
                        File.Copy(filePath, tempFilePath)
                        If File.Exists(tempFilePath) = True Then origFilePath = tempFilePath
                    End If
                End If
            End If
        Catch ex As Exception
            origFilePath = filePath
            WriteToLog(ex, True, "")
        End Try

        Return origFilePath
    End Function
#End Region

#Region " ExportPDF Events "
    'This region controls everything about creating, emailing, attaching, and storing PDF documents from the report_viewer.

    Private Sub _printViewer_PDFFileCreatedForEmail(ByVal sender As Object, ByVal e As System.EventArgs) Handles _printViewer.PDFFileCreatedForEmail
        PDFDocumentCreatedFromReport()
    End Sub

    ''' <summary>
    ''' Ignored while _isRunningMassEmail is True. Only the attach and email modes go through the
    ''' rename prompt.
    ''' </summary>
    Private Sub PDFDocumentCreatedFromReport()
        'this function saves the created PDF to the Database or to file, depending on the user request.
        '_printViewer.pdfFilename = pdfFilePath where this is used to create the PDF file from the Report Design.
        Try
            If _isRunningMassEmail = False Then
                Dim pdfFilePath As String = PDFFileNameFromPrintViewer()

                If pdfFilePath.Length > 0 Then
                    If File.Exists(pdfFilePath) = True Then
                        'this function is used to hide the selector on the report.
                        '--ex: us this if the mailbox grid is selected and remains active on the screen.
                        HideMailbox()

                        Select Case True
                            Case _attachDocInDB
                                '_exportFilePath contains a complete PDF file path (created in the rptTemplate when this ctrlRptPreview form is opened in Print Preview Mode.
                                'this function checks the file name to make sure no reserved characters are there; then changes the file name if needed.
                                pdfFilePath = RenameFileName(pdfFilePath)
                                'this attaches the file to a table record in the database.
                                AttachDocumentToDatabase(pdfFilePath)

                            Case _exportToFolder
                                StoreDocumentInFolder(pdfFilePath)

                            Case _emailDocument
                                'this function checks the file name to make sure no reserved characters are there; then changes the file name if needed.
                                pdfFilePath = RenameFileName(pdfFilePath)
                                SendDocumentInEmail(pdfFilePath)

                            Case _addToMailbox
                                AddFileToMailbox(pdfFilePath, _attachToRecordID, _attachSourceTable) 'either works the same;

                            Case Else
                                'this only happens when the rptTemplateForm pdf document was created with the Print Preview command selected;
                                'no copy of the document is put into the Mailbox after previewing it.
                        End Select
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the path later code should use. There are three cases. If _exportFilePath is set,
    ''' the viewer PDF is copied over it only when a file already exists there, and the viewer path
    ''' is returned. Otherwise the file is renamed from _documentName, or else from _emailSubject.
    ''' With neither, it is moved into a new uniquely named temp subfolder. On any exception the
    ''' viewer's own pdfFilename is returned.
    ''' </summary>
    Private Function PDFFileNameFromPrintViewer() As String
        'this method is used to 'clean up' a pdfFilePath prior to sending it to folder, email, mailbox, or to ImageFromPDF(filePath)...
        Dim pdfFilePath As String = _printViewer.pdfFilename
        Dim exportFileName As String = _documentName
        Dim index As Integer = 0

        Try
            If File.Exists(pdfFilePath) = True Then
                If _exportFilePath.Length > 0 Then
                    If File.Exists(_exportFilePath) = True Then
                        ' Deletes only when the two paths differ. When they are the same, the
                        ' existing file is kept and no copy is made.
                        If pdfFilePath <> _exportFilePath Then File.Delete(_exportFilePath)
                        If File.Exists(_exportFilePath) = False Then File.Copy(pdfFilePath, _exportFilePath)
                    End If
                Else
                    If pdfFilePath.Length > 0 Then
                        If exportFileName.Length = 0 Then
                            'this gives us a default file name for the PDF document;
                            If _emailSubject.Length > 0 Then exportFileName = _emailSubject
                        End If
                        If exportFileName.Length > 0 Then
                            exportFileName = CleanupFileName(exportFileName) 'this removes extraneous charcters in the file name.
                            Dim fPath As String = Path.GetDirectoryName(pdfFilePath) & "\"
                            If Directory.Exists(fPath) = False Then Directory.CreateDirectory(fPath)
                            If exportFileName.Contains(".") Then exportFileName = Path.GetFileNameWithoutExtension(exportFileName)

                            exportFileName = fPath & exportFileName & ".pdf"
                            If File.Exists(pdfFilePath) = True Then
                                If pdfFilePath.ToLower <> exportFileName.ToLower Then
                                    If File.Exists(exportFileName) = True Then
                                        Dim tempFolder As String = gFiles.TempFolderName()
                                        ' Drops the four characters ".pdf" so
                                        ' CreateTempDirTempFile can build a free path in a new
                                        ' temp folder when the target name is already taken.
                                        Dim fName As String = exportFileName.Substring(0, exportFileName.Length - 4)
                                        exportFileName = CreateTempDirTempFile(".pdf", fName, tempFolder) 'returns complete file name using the provided tempFolder;
                                    End If

                                    File.Copy(pdfFilePath, exportFileName)

                                    ' The viewer's file is removed once copied, so the copy
                                    ' becomes the only file. pdfFilePath must be switched to the
                                    ' copy on the next line.
                                    DeleteFileCopy(pdfFilePath)
                                    pdfFilePath = exportFileName
                                End If
                            End If
                        Else
                            'this ends up being the abnormal condition;
                            Dim numStr As String = ""
                            ' Repeats until the file name is free in a new folder named by the
                            ' first 8 characters of CreateUniqueID. Each pass tries a fresh
                            ' folder.
                            Do
                                'this sets up a unique index directory folder for the report;
                                numStr = CreateUniqueID().Substring(0, 8)
                                'this gets the filename with the ext as a copy of the pdfFilePath filename;
                                Dim tempFileName As String = Path.GetFileName(pdfFilePath)

                                ' Strips numeric suffixes "_1." through "_99.", in ascending
                                ' order. For example "Invoice_12.pdf" becomes "Invoice.pdf".
                                For index = 1 To 99
                                    If tempFileName.Contains("_" & index.ToString & ".") Then
                                        tempFileName = tempFileName.Replace("_" & index.ToString & ".", ".")
                                    End If
                                Next

                                'this checks to see if the file already exists in the '..\tmp\1234abcd' folder and that we can use it;
                                exportFileName = GetTempDirectory() & numStr & "\" 'this sets up the new index folder
                                If Directory.Exists(exportFileName) = False Then Directory.CreateDirectory(exportFileName)
                                exportFileName &= tempFileName 'this sets up the new temp file name;
                                If File.Exists(exportFileName) = False Then
                                    File.Copy(pdfFilePath, exportFileName)

                                    DeleteFileCopy(pdfFilePath)
                                    pdfFilePath = exportFileName
                                    Exit Do
                                End If
                            Loop
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            pdfFilePath = _printViewer.pdfFilename
            WriteToLog(ex, True, "")
        End Try

        Return pdfFilePath
    End Function

    ''' <summary>
    ''' The source file is deleted only after AddAttachmentFromSourceTable returns a non-empty ID.
    ''' On failure the file is left in place. Beep is the only success signal.
    ''' </summary>
    Private Sub AttachDocumentToDatabase(ByVal filePath As String)
        Try
            If filePath.Length > 0 Then
                If File.Exists(filePath) = True Then
                    Dim desc As String = _designName.Replace("_", " ")
                    'this adds the current file to an AttachedDocumentTable (from the _attachSourceTable) record (the Attached Document Table);
                    Dim fileAttachmentID As String = AddAttachmentFromSourceTable(filePath, desc, _attachToRecordID, _attachSourceTable, "", "", "", "")
                    If fileAttachmentID.Length > 0 Then
                        Beep()
                        If File.Exists(filePath) = True Then File.Delete(filePath)
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Sends only when _outlookEnabled is True. Otherwise the file is left and nothing is sent. CC
    ''' and BCC come from the fields and are not changed here.
    ''' </summary>
    Private Sub SendDocumentInEmail(ByVal filePath As String)
        Try
            If filePath.Length > 0 Then
                If File.Exists(filePath) Then
                    'this sends the file as an attachment to the selected email address; filePath is the complete path of the attached file.
                    Dim addressList As String = ""
                    Dim addressListBCC As String = ""
                    Dim attachFilePaths As New ArrayList
                    attachFilePaths.Add(filePath)

                    If _emailAddressList.Length > 0 Then addressList = _emailAddressList

                    'please note that these are not "set" in the dialog inputs for code yet...
                    addressListBCC = _emailAddressListBCC

                    If _outlookEnabled Then
                        If SendEmailMessage(addressList, _emailSubject, _emailBodyText, attachFilePaths, _emailAddressListCC, addressListBCC, True, "HTML", "") = True Then
                        End If
                    End If
                End If
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Offers the remembered folder, or the file's own folder when none is saved or the saved one
    ''' no longer exists. The folder is remembered only after a successful save choice. Saving onto
    ''' the source path itself, compared case-insensitively, copies nothing.
    ''' </summary>
    Private Sub StoreDocumentInFolder(ByVal filePath As String)
        'this code stores the UserPref for 'ExportDocToFolder' for preferred or last used folder name.
        Dim folderName As String = ""

        Try
            'this code stores the UserPref for 'ExportDocToFolder' for preferred or last used folder name.
            folderName = UserPrefRead("Printing", "ExportToFolder", False)
            If folderName.Length > 0 Then
                If Directory.Exists(folderName) = False Then folderName = System.IO.Path.GetDirectoryName(filePath)
            Else
                folderName = System.IO.Path.GetDirectoryName(filePath)
            End If
            folderName = CheckSeparator(folderName)

            'get's the file name to save to that folder;
            Dim fileName As String = Path.GetFileName(filePath)
            Dim saveFilePath As String = ShowSaveDialog("Save File As", "", folderName & fileName, fileName, True, "")
            If saveFilePath.Length > 0 Then
                'this changes the file name back to the one the user chooses.
                If filePath.ToLower <> saveFilePath.ToLower Then
                    ' File.Copy without overwrite throws when the target exists, so an existing
                    ' file is deleted first.
                    If File.Exists(saveFilePath) Then File.Delete(saveFilePath)
                    File.Copy(filePath, saveFilePath)
                End If

                If File.Exists(saveFilePath) Then MessageBox.Show("The file, '" & saveFilePath & "', has been saved.", "File Saved")

                'updates the export folder path selection UserPref for Documents
                folderName = System.IO.Path.GetDirectoryName(saveFilePath)
                folderName = CheckSeparator(folderName)
                UserPrefSave("Printing", "ExportToFolder", folderName, False)
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    ''' <summary>
    ''' Retries the delete while the file still exists, at most about 10,000 times. An exception
    ''' from Delete ends the loop and is logged without rethrowing.
    ''' </summary>
    Private Sub DeleteFileCopy(ByVal fileName As String)
        Dim index As Integer = 0
        Try
            Do Until File.Exists(fileName) = False
                File.Delete(fileName)
                index += 1
                If index > 10000 Then Exit Do
            Loop
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' The order of replacements matters. "&lt;=" and "&gt;=" must be replaced before "&lt;",
    ''' "&gt;" and "=". Otherwise "A&lt;=B" would become "ALess_ThanEqualsB" instead of
    ''' "ALess_Than_EqualB". Dots become underscores, so any extension is lost, and callers append
    ''' the extension after cleaning.
    ''' </summary>
    Private Function CleanupFileName(ByVal fileName As String) As String
        'this function is used to clean up and make a valid filename from the inputted 'filename'
        Try
            fileName = fileName.Replace("""", "")
            fileName = fileName.Replace("#", "")
            fileName = fileName.Replace("%", "")
            fileName = fileName.Replace("*", "")
            fileName = fileName.Replace("?", "")
            fileName = fileName.Replace("/", "-")
            fileName = fileName.Replace("\", "-")
            fileName = fileName.Replace("~", "-")
            fileName = fileName.Replace("&", " ")
            fileName = fileName.Replace("{", "")
            fileName = fileName.Replace("}", "")
            fileName = fileName.Replace("__", "_")
            ' Replace works on non-overlapping pairs, so one pass turns "a____b" into "a__b" and
            ' the second pass gives "a_b". Runs of more than four underscores can still leave
            ' doubles.
            fileName = fileName.Replace("__", "_") 'this handles odd condition of X_ -> X__
            fileName = fileName.Replace("(", "")
            fileName = fileName.Replace(")", "")
            fileName = fileName.Replace(".", "_")
            fileName = fileName.Replace(",", "_")
            fileName = fileName.Replace(":", "_")
            fileName = fileName.Replace(";", "_")

            fileName = fileName.Replace("<=", "Less_Than_Equal")
            fileName = fileName.Replace(">=", "Greater_Than_Equal")
            fileName = fileName.Replace("<", "Less_Than")
            fileName = fileName.Replace(">", "Greater_Than")
            fileName = fileName.Replace("=", "Equals")
        Catch ex As Exception
            WriteToLog(ex, False, "")
        End Try

        Return fileName
    End Function
#End Region

    ''' <summary>
    ''' Deletes the layout file given to the preview, so callers must pass a copy they can lose.
    ''' CloseReportObjects runs before ClosePrintViewerControl because it reads the viewer's zoom to
    ''' save it, and that has to happen while the viewer still exists.
    ''' </summary>
    Friend Sub CloseControl()
        'this function is used to clean up the doc temp files, layout files, close objects, and close the dlgRptTemplate form.
        Try
            If File.Exists(_layoutFile) = True Then File.Delete(_layoutFile)

            CloseReportObjects()
            ClosePrintViewerControl()

            If _toolbar IsNot Nothing Then
                _toolbar.Close()
                _toolbar = Nothing
            End If
        Catch ex As Exception
            WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub CloseReportObjects()
        ' Each failing statement is skipped, so a failing step does not stop the disposal of the
        ' others.
        On Error Resume Next
        Me.SuspendLayout()
        If _printViewer IsNot Nothing Then
            ' Saved under _designName while the viewer still exists. ShowReportPrintPreview reads
            ' it back under the same key.
            Dim zoom As String = _printViewer.ZoomPageWidth
            'this fixes the strange zoom factor that shows less than 100 in the report sizing box;
            If zoom.Length > 0 Then
                UserPrefSave(_designName, "ZoomPageWidth", zoom, False)
            End If
        End If

        ' Clears the report's text and image properties before Dispose, then drops the reference
        ' so GenerateReport creates a new one.
        If _dataRpt IsNot Nothing Then
            With _dataRpt
                .Image1FilePath = ""
                .Image2FilePath = ""
                .Image3FilePath = ""
                .Image4FilePath = ""
                .ReportNumber = ""
                .InfoText1 = ""
                .InfoText2 = ""
                .InfoText3 = ""
                .InfoText4 = ""
                .InfoText5 = ""
                .InfoText6 = ""
                .InfoText7 = ""
                .InfoText8 = ""
                .InfoText9 = ""
                .InfoText10 = ""
                .QueryPromptText = ""
                .QueryResultsText = ""
                .Dispose()
            End With
            _dataRpt = Nothing 'Destroy the current report irrelevant of what form of dispatch it uses
        End If

        If _dsnBuild Is Nothing Then
        ElseIf _dsnBuild IsNot Nothing Then
            _dsnBuild.Report.Dispose()
            _dsnBuild.Dispose()
            _dsnBuild = Nothing
        ElseIf _dsnBuild.IsDisposed = False Then
            _dsnBuild.Report.Dispose()
            _dsnBuild.Dispose()
            _dsnBuild = Nothing
        End If
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Disposes and drops the viewer so the next preview creates a new one.
    ''' </summary>
    Private Sub ClosePrintViewerControl()
        On Error Resume Next
        If _printViewer Is Nothing Then
            Exit Sub
        ElseIf _printViewer.IsDisposed = False Then
            _printViewer.Dispose()
            _printViewer = Nothing
        ElseIf _printViewer IsNot Nothing Then
            _printViewer.Dispose()
            _printViewer = Nothing
        End If
    End Sub

End Class
