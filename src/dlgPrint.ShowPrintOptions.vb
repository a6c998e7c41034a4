#Region "Imports statements"
Imports rs = DataReports

#End Region
Partial Class dlgPrint
    Inherits baseDlg

    ''' <summary>
    ''' The getter creates a default PrinterSettings on first use, and the setter turns an assigned
    ''' Nothing into a new default instance, so callers never receive Nothing.
    ''' </summary>
    Friend Property CurrentPrinterSettings() As System.Drawing.Printing.PrinterSettings
        Get
            If (_prtSettings Is Nothing) Then _prtSettings = New System.Drawing.Printing.PrinterSettings
            Return _prtSettings
        End Get
        Set(value As System.Drawing.Printing.PrinterSettings)
            _prtSettings = value
            If (_prtSettings Is Nothing) Then _prtSettings = New System.Drawing.Printing.PrinterSettings
        End Set
    End Property

    ''' <summary>
    ''' This follows the same rule as CurrentPrinterSettings: assigning Nothing or reading before
    ''' any assignment yields a fresh default PageSettings.
    ''' </summary>
    Friend Property CurrentPageSettings() As System.Drawing.Printing.PageSettings
        Get
            If (_pgSettings Is Nothing) Then _pgSettings = New System.Drawing.Printing.PageSettings
            Return _pgSettings
        End Get
        Set(value As System.Drawing.Printing.PageSettings)
            _pgSettings = value
            If (_pgSettings Is Nothing) Then _pgSettings = New System.Drawing.Printing.PageSettings
        End Set
    End Property

#Region "Public Subs and Functions"

    ''' <summary>
    ''' The function shows the dialog modally and returns the chosen print option, which stays 0
    ''' unless the dialog closes with OK. On OK, it also refills returnParams with values whose
    ''' count and order depend on that option.
    ''' </summary>
    Friend Function ShowPrintOptions(ByRef curRow As DataRow, ByRef returnParams() As Object,
                                     ByVal tableName As String, ByVal fldNames As String,
                                     ByVal fldTypes As String, ByVal fldFmts As String,
                                     ByVal labelTemplate As String) As Integer
        Dim rtn As Integer = 0
        Dim rptCode As Integer = 0
        Try
            _myName = "dlgPrint."
            _curRow = curRow
            'initialize form variables
            _tableName = tableName
            ' The three field descriptions arrive as pipe-delimited strings, so "Name|City"
            ' becomes {"Name", "City"}. An empty string still gives a one-element array holding an
            ' empty string.
            _flds = fldNames.Split(New Char() {"|"c})
            _typs = fldTypes.Split(New Char() {"|"c})
            _fmts = fldFmts.Split(New Char() {"|"c})
            _defLabelTemplate = labelTemplate
            ' Passing Nothing for curRow marks the dialog as having no single current record.
            _hasSingleRow = _curRow IsNot Nothing
            _saveSelections = gPrefs.PrefPrintSelections
            chkPrintSelections.Checked = _saveSelections

            _allowEnterToCloseForm = False
            _isClosing = False

            SetupInterface()

            With Me
                gForms.LocateMe(Me, False, "", False, False)
                ' ShowDialog blocks until the form closes. returnParams is only redimensioned
                ' inside this branch, so on cancel the caller's array is left as it was.
                If ShowDialog() = DialogResult.OK Then
                    rtn = _selectedOption ' pass selected option back to original form
                    ' rptCode is 1 when the landscape button is checked and 0 otherwise. Only the
                    ' calendar case passes it back.
                    If rBtnL.Checked Then rptCode = 1 ' L = 1 , P = 0

                    ' An option that matches none of these cases still returns its value in rtn,
                    ' but leaves returnParams untouched.
                    Select Case _selectedOption
                        Case gBase.PRINT_REPORTS
                            'return the checked reports - create an ArrayList of included reports
                            Dim curRecordList As New ArrayList
                            Dim reportList As New ArrayList
                            Dim olb As CheckedListBox, itm As String, rptItem As String
                            'curRecord
                            olb = Me.lstCurrentRecord 'Values
                            If olb.CheckedItems.Count > 0 Then
                                For Each item In olb.CheckedItems
                                    ' Each checked item is cast to String. A non-string item would
                                    ' throw here, and the Catch block would log it.
                                    itm = CType(item, String)
                                    curRecordList.Add(itm)
                                Next
                            End If
                            olb = Nothing
                            'RepList
                            olb = Me.lstReports  'Reports
                            If olb.CheckedItems.Count > 0 Then
                                For Each item In olb.CheckedItems
                                    rptItem = CType(item, String)
                                    reportList.Add(rptItem)
                                Next
                            End If
                            olb = Nothing
                            ' ReDim without Preserve discards the caller's old contents and makes
                            ' four slots, indexes 0 to 3.
                            ReDim returnParams(3)
                            returnParams(0) = curRecordList
                            returnParams(1) = reportList
                            returnParams(2) = _showPreview
                            returnParams(3) = _addToMailbox

                        Case gBase.PRINT_CALENDAR
                            'Return printMargins and Landscape
                            ReDim returnParams(2)
                            returnParams(0) = PrintSettingMargins()
                            returnParams(1) = rptCode ' L = 1 , P = 0
                            returnParams(2) = _calendarSettings

                        Case gBase.PRINT_LABELS
                            'Return Margins(Individual Twips Values), template, and copies
                            ReDim returnParams(9)

                            returnParams(0) = PrintSettingMargins()
                            returnParams(1) = _showPreview
                            returnParams(2) = _finalLabelTemplate
                            returnParams(3) = _labelNoCopies
                            returnParams(4) = _labelType
                            returnParams(5) = _firstLabelIndex
                            returnParams(6) = _labelFont
                            returnParams(7) = _labelForeColor
                            returnParams(8) = _labelUnique

                            returnParams(9) = _labelCurRecord

                        ' Both text report options share the same two-slot layout: margins and
                        ' orientation.
                        Case gBase.PRINT_TEXTREPORT_RECORD, gBase.PRINT_TEXTREPORT_All
                            ReDim returnParams(1)
                            returnParams(0) = PrintSettingMargins()
                            returnParams(1) = _textRptOrientation

                        Case gBase.PRINT_CHART
                            ' A chart returns a single slot holding the chart options object.
                            ReDim returnParams(0)
                            returnParams(0) = _chtOptions

                    End Select
                End If
            End With

            ' Settings and the window location are saved after every close, whether the user chose
            ' OK or cancelled.
            SaveSettings()

            'remember location
            With Me
                gForms.LocateMeSave(Me, "")
            End With

        Catch ex As Exception
            ' Exceptions are logged and not rethrown. The caller gets whatever rtn held when the
            ' error occurred, which is 0 if it happened before the option was read.
            gLogs.WriteErrorLog("ShowPrintOptions" & vbNewLine & ex.Message & vbNewLine & ex.ToString, True, False)
        End Try
        Return rtn
    End Function

#End Region


End Class
