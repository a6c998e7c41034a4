' A modal dialog that gathers the settings for a batch PDF report run: output folder, report file
' name, a folder of PDFs to append, a duplicate-check query, a file for the duplicate list, and
' whether to append or prepend a date. SelectBatchPDFOptions loads each field from user
' preferences kept under a caller-supplied section key and shows the form. On OK it copies the
' values back through its ByRef parameters and saves them to the same section. A floater list of
' field names lets the user add a name to whichever of two textboxes last had focus. OK closes the
' form only after ValidateInput accepts the folder, name and query.
Imports System.IO
Imports System.ComponentModel

Friend Class dlgReportBatch
	Inherits baseDlg
	'
	'  WinForm used to enter the query to build batch report choices
	'
	Private Sub dlgReportBatch_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
		On Error Resume Next
		' Drops the field list as the form closes; any error here is ignored so the close goes
		' ahead.
		_fieldList = Nothing

	End Sub
	'
	Private _fieldList As New List(Of String)
	''' <summary>
	''' Preference section for every read and write in this form, taken from reportKeyID so each
	''' report keeps its own saved choices.
	''' </summary>
	Private _sectionKey As String = ""
	'
	Friend Function SelectBatchPDFOptions(ByRef reportFolder As String, ByRef reportFileName As String, ByRef appendDate As Boolean, ByRef prependDate As Boolean, ByRef dupCheckQry As String, ByRef appendFolder As String, ByRef duplicateListFile As String, ByVal reportTitle As String, ByVal availableFlds() As String, ByVal reportKeyID As String) As Boolean
		Dim isSelected As Boolean = False
		Dim ndx As Integer = 0
		Try
			_myName = "dlgReportBatch."
			_allowEnterToCloseForm = False
			_isClosing = False
			_isLoaded = False
			'
			'	store the user fields
			If Not availableFlds Is Nothing Then
				' For an empty array GetUpperBound gives -1, so the loop adds nothing and the
				' field button stays hidden.
				Dim lastNdx As Integer = availableFlds.GetUpperBound(0)
				ndx = 0
				Do While ndx <= lastNdx
					_fieldList.Add(availableFlds(ndx))
					ndx += 1
				Loop
				availableFlds = Nothing
			End If
			' The field-picker button and its separator appear only when there are field names to
			' pick from.
			btnFields.Visible = _fieldList.Count > 0
			sepList.Visible = _fieldList.Count > 0
			'
			_sectionKey = reportKeyID
            '
            Dim useStr As String = gPrefs.UserPrefRead(_sectionKey, "ReportFileName", False)
            ' A report with no saved file name starts with its title as the name.
            If useStr.Length = 0 Then
                useStr = reportTitle
            End If
            txtRptFileName.Text = useStr
            txtReportFolder.Text = gPrefs.UserPrefRead(_sectionKey, "ReportFolder", False)
			txtAppendFilesFolder.Text = gPrefs.UserPrefRead(_sectionKey, "AppendFilesFolder", False)
			txtDupCheckQry.Text = gPrefs.UserPrefRead(_sectionKey, "DupCheckQry", False)
			txtDupListFile.Text = gPrefs.UserPrefRead(_sectionKey, "DupListFile", False)
            '
            useStr = gPrefs.UserPrefRead(_sectionKey, "AppendDate", False)
            ' The flags are stored as "1" or "0" strings; any other value, including an unset
            ' preference, leaves the box unchecked.
            chkAppend.Checked = useStr = "1"
            useStr = gPrefs.UserPrefRead(_sectionKey, "PrependDate", False)
            chkPrepend.Checked = useStr = "1"
            '
            Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
            gForms.LocateMe(Me, False, "", False, False)
            _isLoaded = True
			' ShowDialog blocks until btnOK or btnCancel sets DialogResult.
			If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then
				isSelected = True
				reportFolder = txtReportFolder.Text
				reportFileName = txtRptFileName.Text
				dupCheckQry = txtDupCheckQry.Text
				appendFolder = txtAppendFilesFolder.Text
				duplicateListFile = txtDupListFile.Text
				appendDate = chkAppend.Checked
				prependDate = chkPrepend.Checked
                ' Preferences are written only on OK, so edits made before a Cancel are not
                ' remembered.
                gPrefs.UserPrefSave(_sectionKey, "ReportFolder", reportFolder, False)
                gPrefs.UserPrefSave(_sectionKey, "ReportFileName", reportFileName, False)
                gPrefs.UserPrefSave(_sectionKey, "DupCheckQry", dupCheckQry, False)
                gPrefs.UserPrefSave(_sectionKey, "AppendFilesFolder", appendFolder, False)
                gPrefs.UserPrefSave(_sectionKey, "DupListFile", duplicateListFile, False)
                useStr = "0"
                If appendDate Then
                    useStr = "1"
                End If
                gPrefs.UserPrefSave(_sectionKey, "AppendDate", useStr, False)
                useStr = "0"
                If prependDate Then
                    useStr = "1"
                End If
                gPrefs.UserPrefSave(_sectionKey, "PrependDate", useStr, False)
            End If
            ' The form position is saved whether the user chose OK or Cancel.
            gForms.LocateMeSave(Me, "")
		Catch ex As Exception
			isSelected = False
			gLogs.WriteToLog(ex, True, "")
		End Try
		Return isSelected
		'
	End Function

	'
	Private WithEvents _dlgList As dlgFloater = Nothing
	Private _selectedControl As String = ""
	''' <summary>
	''' Adds the chosen field name to the end of the last focused textbox, not at the caret; an
	''' empty selection does nothing.
	''' </summary>
	Private Sub _dlgList_ListItemSelected(ByVal selectedItem As String) Handles _dlgList.ListItemSelected
		If selectedItem.Length > 0 Then
			If _selectedControl.Length > 0 Then
				' The lookup is by name within pnlForm.Controls, so the target textbox has to sit
				' directly in that panel.
				Dim txtBox As Control = pnlForm.Controls.Item(_selectedControl)
				If Not txtBox Is Nothing Then
					txtBox.Text &= selectedItem
				End If
			Else
				MessageBox.Show("Click in the Textbox where you want to add this field name, then double-click on the field again.", "No Textbox Selected")
			End If
		End If
	End Sub
	Private Sub btnFields_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnFields.Click
		' One floater is reused until it is disposed; it gets a new ArrayList copy of the field
		' names each time.
		If _dlgList Is Nothing OrElse _dlgList.IsDisposed Then _dlgList = New dlgFloater
		_dlgList.ShowFloaterListBox(Me, New ArrayList(_fieldList), "", "Double-click a Field Name", Nothing, True, True, False, False, False)
	End Sub
	Private Sub btnRptFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRptFolder.Click
		Dim currFolder As String = txtReportFolder.Text
		Dim newFolder As String = gDialogs.ShowOpenFolder("Choose Where the PDFs Will Be Saved", currFolder)
		' An empty result from the folder dialog means nothing was chosen, so the current text is
		' kept.
		If newFolder.Length > 0 Then
			txtReportFolder.Text = newFolder
		End If
	End Sub
	Private Sub btnAppendFolder_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnAppendFolder.Click
		Dim currFolder As String = txtAppendFilesFolder.Text
		Dim newFolder As String = gDialogs.ShowOpenFolder("Append All PDFs in this Folder to Each PDF File", currFolder)
		If newFolder.Length > 0 Then
			txtAppendFilesFolder.Text = newFolder
		End If
	End Sub
	''' <summary>
	''' Only the file name and duplicate-query textboxes record focus, so only they can receive
	''' field names.
	''' </summary>
	Private Sub TextBoxGotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles txtRptFileName.GotFocus, txtDupCheckQry.GotFocus
		Dim txt As TextBox = CType(sender, TextBox)
		_selectedControl = txt.Name
	End Sub
	Private Sub btnDupList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDupList.Click
		Dim currFile As String = txtDupListFile.Text
		' DateTime.Now.ToString can contain characters such as ":" or "/", which is why the
		' default is passed through gText.CleanupFileName.
		Dim defFile As String = "ReportList_" & DateTime.Now.ToString
		If currFile.Length > 0 Then
			' When a file is already set, its name without folder or extension becomes the
			' suggested name.
			defFile = Path.GetFileNameWithoutExtension(currFile)
        Else
            defFile = gText.CleanupFileName(defFile)
		End If
		Dim newFile As String = gDialogs.ShowSaveDialog("Save List of Duplicates as...", "*.txt", currFile, defFile, False, "")
		If newFile.Length > 0 Then
			txtDupListFile.Text = newFile
		End If

	End Sub
	Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
		TryOKClick()
	End Sub
	Private Sub TryOKClick()
		Try
			If ValidateInput() Then
				_isClosing = True
				Me.DialogResult = Windows.Forms.DialogResult.OK
			End If
		Catch ex As Exception
			gLogs.WriteToLog(ex, True, "")
		End Try
	End Sub
	Private Sub btnCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCancel.Click
		On Error Resume Next
		_isClosing = True
		Me.DialogResult = Windows.Forms.DialogResult.Cancel
	End Sub
	''' <summary>
	''' Checks the folder, then the file name, then the query, showing a message for the first one
	''' missing. The name and query are trimmed in place, so the trimmed text is what
	''' SelectBatchPDFOptions returns. The append folder and duplicate list file may be left empty.
	''' </summary>
	Private Function ValidateInput() As Boolean
		ValidateInput = False
		Try
			If txtReportFolder.Text.Length = 0 Then
				MessageBox.Show("Please select the Folder where the PDF reports will be saved.", _
				 "No Target Folder", MessageBoxButtons.OK, MessageBoxIcon.Information)
			Else
				txtRptFileName.Text = txtRptFileName.Text.Trim
				If txtRptFileName.Text.Length = 0 Then
					MessageBox.Show("Please enter the Name for each Report.", _
					  "No Report Name", MessageBoxButtons.OK, MessageBoxIcon.Information)
				Else
					txtDupCheckQry.Text = txtDupCheckQry.Text.Trim
					If txtDupCheckQry.Text.Length = 0 Then
						MessageBox.Show("Please create the Query for the Duplicate Check.", _
						  "No Query", MessageBoxButtons.OK, MessageBoxIcon.Information)
					Else
						ValidateInput = True
					End If
				End If
			End If
		Catch ex As Exception
			ValidateInput = False
			gLogs.WriteToLog(ex, False, "")
		End Try
	End Function

End Class
