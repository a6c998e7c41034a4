''' <summary>
''' A modal dialog for building formula text: the user inserts field names and known formula names
''' at the caret of a results text box. ShowCustomFormulaDialog stores the parallel name and type
''' lists and wraps every name in brackets when any name contains a space. It then fills both combo
''' boxes, seeds the text box and shows the form. Only the OK path copies the box text into
''' _currentFormula, via ValidateInput, and the function returns that value. Cancel returns the
''' formula it was given, and an exception returns an empty string.
''' </summary>
Friend Class dlgImportCustom
    Inherits baseDlg

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub


    Private _currentTable As String = ""

    ''' <summary>
    ''' Parallel lists: index j of the names matches index j of the types, so FillFieldCombo needs
    ''' the type list to be at least as long as the name list.
    ''' </summary>
    Private _fldList As ArrayList = Nothing
    Private _typList As ArrayList = Nothing
    Private _currentFormula As String = ""
    Friend Property CurrentFormula() As String
        Get
            Return _currentFormula
        End Get
        Set(ByVal value As String)
            _currentFormula = value
        End Set
    End Property
    Friend Function ShowCustomFormulaDialog(ByRef fldNameList As ArrayList, ByRef fldTypeList As ArrayList,
                                           ByVal thisFormula As String) As String

        Dim result As String = thisFormula      'if user clicks on cancel this will be remembered

        Dim blnHasSpaces As Boolean = False
        Dim intCount As Integer = 0
        Dim colFormulas As ArrayList

        ' These fields hold the caller's own list objects, so the bracketing below also changes
        ' the caller's name list.
        _fldList = fldNameList
        _typList = fldTypeList
        _currentFormula = thisFormula

        Try
            _myName = "ImportCustom."
            _isClosing = False

            'detect any field name with a space in it 
            For Each fldName As String In fldNameList
                If fldName.Contains(" ") Then
                    blnHasSpaces = True
                    Exit For
                End If
            Next
            'change names that have spaces to [name]
            If blnHasSpaces Then
                ' Once any name has a space, each name not already ending in "]" is wrapped; for
                ' example "Last Name" becomes "[Last Name]" and "City" becomes "[City]".
                For intCount = 0 To fldNameList.Count - 1
                    If Not fldNameList(intCount).ToString.EndsWith("]") Then
                        fldNameList(intCount) = "[" & fldNameList(intCount).ToString() & "]"
                    End If
                Next
            End If

            'populate fields combobox
            Call FillFieldCombo()

            colFormulas = gCalcs.AllFormulas()

            With cboFormulas
                .Items.Clear()
                ' Sorted is set before adding, so the formula names appear alphabetically whatever
                ' order AllFormulas returns them in.
                .Sorted = True

                For Each strName As String In colFormulas
                    .Items.Add(strName)
                Next
            End With

            colFormulas.Clear()

            txtResults.Text = _currentFormula

            _isLoaded = True
            gForms.LocateMe(Me, False, "", False, False)
            Me.BringToFront()

            ' This blocks until a button handler sets DialogResult. At that point btnOK has
            ' already stored the edited text in _currentFormula.
            If Me.ShowDialog = Windows.Forms.DialogResult.OK Then
                result = _currentFormula
            End If

            gForms.LocateMeSave(Me, "")

        Catch ex As Exception
            result = ""
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return result

    End Function

    Private Sub FillFieldCombo()
        Dim j As Integer = 0

        Try
            With cboFields
                .Items.Clear()
                ' The blank first entry lets the combo show nothing chosen, and btnAddField
                ' ignores empty text.
                .Items.Add("")
                If _fldList.Count > 0 Then
                    For j = 0 To _fldList.Count - 1
                        Dim fldName As String = _fldList(j).ToString
                        Dim fldType As String = _typList(j).ToString

                        ' Excluded names are blanked rather than skipped, and the length test
                        ' below drops them. Image fields, names ending in _ID or _KeyID, and
                        ' dupcheck in any letter case are all excluded.
                        If fldType = mData.FLDTYPE_IMAGE Then
                            fldName = ""
                        ElseIf fldName.EndsWith("_ID") Or fldName.EndsWith("_KeyID") Or fldName.ToLower = "dupcheck" Then
                            fldName = ""
                        End If

                        If fldName.Length > 0 Then .Items.Add(fldName)

                    Next
                End If
                .Text = ""
            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnFormula_Click(sender As System.Object, e As System.EventArgs) Handles btnFormula.Click
        If cboFormulas.Text.Length > 0 Then Call AddTextToResultsBox(cboFormulas.Text)
    End Sub

    Private Sub btnAddField_Click(sender As System.Object, e As System.EventArgs) Handles btnAddField.Click
        If cboFields.Text.Length > 0 Then Call AddTextToResultsBox(cboFields.Text)
    End Sub

    ''' <summary>
    ''' Replaces the selection, or inserts at the caret, with newText padded by single spaces. For
    ''' example, with "A+B", the caret at 2 and newText "C", this gives "A+ C B" and puts the caret
    ''' at 2+1+1=4, just after C.
    ''' </summary>
    Private Sub AddTextToResultsBox(ByVal newText As String)
        'insert at the current cursor position inside txtResults

        Try
            With txtResults
                Dim currPos As Integer
                Dim selEnd As Integer

                Dim mainText As String
                Dim subFirst As String
                Dim subLast As String

                mainText = .Text
                currPos = .SelectionStart
                selEnd = currPos     'if selectlength = 0 , selEnd = currPos
                If .SelectionLength > 0 Then selEnd = currPos + .SelectionLength

                If currPos > -1 Then
                    subFirst = mainText.Substring(0, currPos).Trim
                    subLast = mainText.Substring(selEnd).Trim

                    ' Trimming both halves and then joining with spaces can produce doubled
                    ' spaces, and Replace merges each pair once.
                    .Text = (subFirst & " " & newText & " " & subLast).Replace("  ", " ")
                    .SelectionStart = subFirst.Length + 1 + newText.Length
                    .Select()
                End If

            End With

        Catch ex As Exception
            gLogs.WriteToLog(ex, True, "")
        End Try

    End Sub

    Private Sub btnOK_Click(sender As System.Object, e As System.EventArgs) Handles btnOK.Click

        ' The dialog stays open when ValidateInput returns False. Its side effect of copying the
        ' box text is what ShowCustomFormulaDialog returns on OK.
        If ValidateInput() Then
            _isClosing = True
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If

    End Sub

    Private Sub btnCancel_Click(sender As System.Object, e As System.EventArgs) Handles btnCancel.Click
        _isClosing = True
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Function ValidateInput() As Boolean
        Dim result As Boolean = True

        Try
            _currentFormula = txtResults.Text

            result = True

        Catch ex As Exception
            result = False
            gLogs.WriteToLog(ex, True, "")
        End Try

        Return result

    End Function

End Class
