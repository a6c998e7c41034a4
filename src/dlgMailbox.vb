' Keeps a working list of files for later emailing, opening, printing, attaching to a record or
' merging into one PDF, by copying each added file into a subfolder of the temp directory and
' showing its name in a checked list box. The list box items and the two parallel ArrayLists of
' names and full paths are kept in step by file name, and every action looks up a checked item's
' path by matching its name. AddDocumentFileToList is the entry point: its first call sets up the
' form, later calls only add a file and bring the form forward. Most changes end with
' EnableCustomButtons, so the buttons follow the list's contents.
Imports System.IO

Friend Class dlgMailbox
  ''' <summary>
  ''' Parallel to _filePaths: index i in both refers to the same file, so every add or remove must
  ''' touch both lists at the same index.
  ''' </summary>
  Private _fileNames As New ArrayList
  Private _filePaths As New ArrayList
  Private _emailAddresses As String = ""
  Private _emailListUsesBCC As Boolean = False
  Private _parentRecordKeyID As String = ""
  Private _parentTable As String = ""
  ''' <summary>
  ''' Gates the one-time setup in AddDocumentFileToList; CloseThisDialog and btnOK_Click clear it so
  ''' the next call sets the form up again.
  ''' </summary>
  Private _isInitialized As Boolean = False
  ''' <summary>
  ''' Form-wide suffix counter for renaming duplicate file names; it only grows and is not reset
  ''' when the list is cleared.
  ''' </summary>
  Private _fileCtr As Integer = 0
  ''' <summary>
  ''' Section key under which the float-on-top user preference is read and saved.
  ''' </summary>
  Private _thisKey As String = "dlgMailbox"
  Private _clearListAfterEmail As Boolean = False

#Region "form handling"
  ''' <summary>
  ''' An empty fileName only shows the form. The parent record key and table are stored only when a
  ''' key is given, and only during first-time setup.
  ''' </summary>
  Friend Sub AddDocumentFileToList(ByVal fileName As String, Optional ByVal parentRecordKeyID As String = "", Optional ByVal parentTable As String = "")
    Dim floatOnTop As String = ""

    Try
      If _isInitialized = False Then
        Me.Visible = False
        _isClosing = False
        btnDocuments.Visible = True
        btnEmail.Visible = True
        sepEmail.Visible = True

        If parentRecordKeyID.Length > 0 Then
          _parentRecordKeyID = parentRecordKeyID
          _parentTable = parentTable
        End If

        _allowEnterToCloseForm = False
        _myName = Me.Name
        btnOK.ToolTipText = "Clear List & Close"
        btnOK.Text = "Close"

        ArrangeControls()
        gForms.LocateMe(Me, True, "", False, False)
        _isInitialized = True

        EnableCustomButtons()

        'place on top?
        floatOnTop = gPrefs.UserPrefRead(_thisKey, "FloatOnTop", False)

        ' No saved preference yet, so the form floats on top by default; btnPin_Click later saves
        ' "1" or "0".
        If floatOnTop.Length = 0 Then
          'default to true
          floatOnTop = "1"
        End If

        Me.TopMost = (floatOnTop = "1")

        If Me.TopMost Then
          btnPin.Text = "Unpin on Top"
        Else
          btnPin.Text = "Pin on Top"
        End If
      End If

      ' Re-read on every call so a preference change applies to the next email without reopening
      ' the form.
      _clearListAfterEmail = gPrefs.PrefMailboxAutoClear

      If fileName.Length > 0 Then
        AddFileToList(fileName)
      End If

      Me.BringToFront()
      Me.Visible = True

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub

  Private Sub ArrangeControls()
    Try
      ' Places the list 2 pixels below the button panel and fills the rest of the form, leaving 30
      ' pixels of width and 40 at the bottom.
      lstFiles.Top = tblPanelBtns.Top + tblPanelBtns.Height + 2
      lstFiles.Width = Me.Width - 30
      lstFiles.Height = Me.Height - (lstFiles.Top + 40)

    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    End Try
  End Sub

  Friend Sub CloseThisDialog()
    On Error Resume Next

    ' Resetting both flags makes the next AddDocumentFileToList call run the full setup again.
    _isInitialized = False
    _isLoaded = False

    lstFiles.Items.Clear()
    _fileNames.Clear()
    _filePaths.Clear()

    Me.Close()

  End Sub
#End Region

#Region "file handling"
  Private Sub btnAdd_Click(sender As Object, e As EventArgs) Handles btnAdd.Click
    AddFileToList("")
  End Sub

  ''' <summary>
  ''' An empty filePath prompts the user with an open dialog; cancelling that returns an empty path,
  ''' in which case only the button states are refreshed.
  ''' </summary>
  Private Sub AddFileToList(ByVal filePath As String)
    Dim destFile As String = ""
    Dim dir As String = gFiles.GetTempDirectory()
    Dim ctr As Integer = 0

    Try
      ' Copies go into a named subfolder of the temp directory, created on first use.
      dir += gFiles.TempFolderName() + "\"

      If Directory.Exists(dir) = False Then
        Directory.CreateDirectory(dir)
      End If

      If filePath.Length = 0 Then
        filePath = gDialogs.ShowOpenDialog("Select A File To Include", "*.*", "", False)
      End If

      If filePath.Length > 0 Then
        With lstFiles
          destFile = Path.GetFileName(filePath)
          Dim baseFile As String = Path.GetFileNameWithoutExtension(destFile)
          Dim extFile As String = Path.GetExtension(destFile)

          ' Renames until the name is unique in the list. Example: with "report.pdf" already
          ' listed and _fileCtr at 0, the counter becomes 1 and the new copy is named
          ' "report_1.pdf". Because the counter is shared, a later duplicate of another file gets
          ' _2, not _1.
          Do While .Items.Contains(destFile)
            _fileCtr += 1
            baseFile = baseFile + "_" + _fileCtr.ToString + extFile
            destFile = baseFile
          Loop

          Dim destPath As String = dir + destFile
          ' A file that already lives at the destination is not copied onto itself; otherwise any
          ' older copy of that name is overwritten.
          If filePath <> destPath Then
            File.Copy(filePath, destPath, True)
          End If

          ' New entries start checked, so they are included in the next email, open, print or
          ' attach without an extra click.
          If Not .Items.Contains(destFile) Then
            .Items.Add(destFile)

            For ctr = 0 To .Items.Count - 1
              If .Items(ctr).ToString = destFile Then
                .SetItemChecked(ctr, True)
                Exit For
              End If
            Next

            _fileNames.Add(destFile)
            _filePaths.Add(destPath)
          End If
        End With
      End If

      EnableCustomButtons()

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub

  ''' <summary>
  ''' Returns True when the file is absent after the delete attempt, and also True when the attempt
  ''' throws.
  ''' </summary>
  Private Function FileWillNotDelete(ByVal filePath As String) As Boolean
    Dim returnVal As Boolean = False

    Try
      If File.Exists(filePath) Then
        File.Delete(filePath)
      End If

      returnVal = Not File.Exists(filePath)

    Catch ex As Exception
      returnVal = True
      gLogs.WriteToLog(ex, False, "")
    End Try

    Return returnVal
  End Function

  Private Sub btnRemove_Click(sender As Object, e As EventArgs) Handles btnRemove.Click
    RemoveFileFromList()
  End Sub

  ''' <summary>
  ''' Only the list entries are removed; the copied file stays in the temp folder. The first entry
  ''' with a matching name is removed, which is enough because AddFileToList keeps names unique.
  ''' </summary>
  Private Sub RemoveFileFromList()
    Dim selectedFile As String = ""

    Try
      With lstFiles
        If .SelectedIndex > -1 Then
          selectedFile = .SelectedItem.ToString()
        End If

        If selectedFile.Length > 0 Then
          .Items.Remove(selectedFile)

          Dim ctr As Integer = 0
          For ctr = 0 To _fileNames.Count - 1
            If _fileNames(ctr).ToString = selectedFile Then
              _fileNames.RemoveAt(ctr)
              _filePaths.RemoveAt(ctr)
              Exit For
            End If
          Next
        End If
      End With

      EnableCustomButtons()

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub

  Private Sub btnSave_Click(sender As Object, e As EventArgs) Handles btnSave.Click
    DetachFile()
  End Sub

  ''' <summary>
  ''' Copies the selected file's temp copy to a location the user picks, overwriting any existing
  ''' file there; the beep is the only confirmation of success.
  ''' </summary>
  Private Sub DetachFile()
    Dim selectedFile As String = ""
    Dim ctr As Integer = 0

    Try
      With lstFiles
        If .SelectedIndex > -1 Then
          selectedFile = .SelectedItem.ToString()
        End If

        If selectedFile.Length > 0 Then
          Dim saveFilePath As String = gDialogs.ShowSaveDialog("Save File As", "", selectedFile, "", True, "")

          If saveFilePath.Length > 0 Then
            For ctr = 0 To _fileNames.Count - 1
              If _fileNames(ctr).ToString = selectedFile Then
                File.Copy(_filePaths(ctr).ToString, saveFilePath, True)
                Beep()
                Exit For
              End If
            Next
          End If
        End If
      End With

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub

  Private Sub btnClear_Click(sender As Object, e As EventArgs) Handles btnClear.Click
    ClearFileList(True)
  End Sub

  ''' <summary>
  ''' Besides the files, this also clears the email address list and its BCC flag. SendFilesInEmail
  ''' passes False to clear without asking.
  ''' </summary>
  Private Sub ClearFileList(Optional ByVal promptUser As Boolean = True)
    Dim ok As Boolean = True

    Try
      If promptUser Then
        ok = MessageBox.Show("Are you sure you want to remove all files?",
                                         "Clear List?", MessageBoxButtons.YesNo,
                                         MessageBoxIcon.Question) = DialogResult.Yes
      End If

      If ok Then
        lstFiles.Items.Clear()
        _fileNames.Clear()
        _filePaths.Clear()
        _emailListUsesBCC = False
        _emailAddresses = ""
        EnableCustomButtons()
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub

  Private Sub EnableCustomButtons()
    ' Clear, Remove, Save, Email and Print need at least one file; Up and Down need at least two.
    Dim ok As Boolean = lstFiles.Items.Count > 0
    Dim ctr As Integer

    Try
      btnClear.Enabled = ok
      btnRemove.Enabled = ok
      btnSave.Enabled = ok
      btnEmail.Enabled = ok
      btnPrint.Enabled = ok

      ok = lstFiles.Items.Count > 1
      btnUp.Enabled = ok
      btnDown.Enabled = ok

      ctr = 0
      With lstFiles
        ' Combine is enabled only when two or more checked items end in ".pdf" (case-insensitive),
        ' matching the filter in CombineSelectedFiles.
        For Each fileName As String In .CheckedItems
          If fileName.ToLower.EndsWith(".pdf") Then
            ctr += 1
          End If
        Next
      End With

      btnCombine.Enabled = ctr > 1

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub
#End Region

#Region "file menu"
  Private Sub lstFiles_MouseUp(sender As Object, e As MouseEventArgs) Handles lstFiles.MouseUp
    Try
      ' Refreshed on every mouse up because clicking can change the check marks that Combine
      ' depends on.
      EnableCustomButtons()

      ' The context menu appears only on a right click over a selected item, offset slightly from
      ' the cursor.
      If e.Button = MouseButtons.Right Then
        With lstFiles
          If .SelectedIndex > -1 Then
            mnuFile.Show(lstFiles, e.X + 9, e.Y + 2)
          End If
        End With
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub

  Private Sub miRename_Click(sender As Object, e As EventArgs) Handles miRename.Click
    Try
      ' The mailbox is hidden while the input box is open and shown again in Finally, whatever the
      ' outcome.
      gMailbox.HideMailbox()

      With lstFiles
        If .SelectedIndex > -1 Then
          Dim selectedItem As String = .SelectedItem.ToString
          ' Takes the text from the last dot on. A name without a dot makes Substring receive -1
          ' and throw, which is caught and logged, so no rename happens.
          Dim ext As String = selectedItem.Substring(selectedItem.LastIndexOf("."c))
          ' The default text is the name with its extension removed, e.g. "scan.pdf" is offered as
          ' "scan". Cancelling returns an empty string and skips the rename.
          Dim newName As String = InputBox("Enter the new name for this file",
                                           "Rename File",
                                           selectedItem.Replace(ext, ""))

          If newName.Length > 0 Then
            Dim ctr As Integer = 0
            For ctr = 0 To _fileNames.Count - 1
              If _fileNames(ctr).ToString = selectedItem Then
                ' The extension is appended unless the user already typed it (in any case), so
                ' "invoice" and "invoice.PDF" both keep a ".pdf" style extension.
                If newName.ToLower.EndsWith(ext.ToLower) Then
                  ext = ""
                Else
                  newName += ext
                End If

                Dim newPath As String = Path.GetDirectoryName(CStr(_filePaths(ctr)))
                newPath = mData.CheckSeparator(newPath)
                newPath += newName
                ' For a new name the file is copied, replacing any file already at the target
                ' path, and the old copy is left in place. If only letter case differs, no copy is
                ' made and only the listed name changes.
                If String.Compare(newName, selectedItem, True) <> 0 Then
                  If File.Exists(newPath) Then
                    File.Delete(newPath)
                  End If

                  File.Copy(_filePaths(ctr).ToString, newPath)
                End If

                ' Entries are updated only when the file exists at the new path, so a failed copy
                ' leaves the list as it was.
                If File.Exists(newPath) Then
                  _filePaths(ctr) = newPath
                  _fileNames(ctr) = newName
                  .Items(.SelectedIndex) = newName
                End If
                Exit For
              End If
            Next
          End If
        End If
      End With

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")

    Finally
      gMailbox.ShowMailbox()
    End Try
  End Sub

  Private Sub btnUp_Click(sender As Object, e As EventArgs) Handles btnUp.Click
    With lstFiles
      ' The button handlers keep the target index in range: Up needs an index above 0 and Down an
      ' index below the last.
      If .SelectedIndex > 0 Then
        MoveItem(True)
      End If
    End With
  End Sub

  Private Sub btnDown_Click(sender As Object, e As EventArgs) Handles btnDown.Click
    With lstFiles
      If .SelectedIndex < (.Items.Count - 1) Then
        MoveItem(False)
      End If
    End With
  End Sub

  ''' <summary>
  ''' Only the list box order changes; the parallel lists are searched by name, so their order does
  ''' not matter. Check order in the list decides the order used for combining, emailing, opening
  ''' and attaching.
  ''' </summary>
  Private Sub MoveItem(ByVal moveUp As Boolean)
    Dim selectedItem As String = ""
    Dim ctr As Integer = 0

    Try
      With lstFiles
        selectedItem = .SelectedItem.ToString()

        For ctr = 0 To .Items.Count - 1
          If .Items(ctr).ToString = selectedItem Then
            ' Removing and re-inserting an item loses its check mark, so the state is captured
            ' here and restored after the insert.
            Dim wasChecked As Boolean = .GetItemChecked(ctr)
            .Items.Remove(selectedItem)

            If moveUp Then
              'put file one space earlier
              .Items.Insert(ctr - 1, selectedItem)
            Else
              'put file one space later (down)
              .Items.Insert(ctr + 1, selectedItem)
            End If

            .SelectedItem = selectedItem
            .SetItemChecked(.SelectedIndex, wasChecked)
            Exit For
          End If
        Next
      End With

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub

  Private Sub btnCombine_Click(sender As Object, e As EventArgs) Handles btnCombine.Click
    CombineSelectedFiles()
  End Sub

  ''' <summary>
  ''' TopMost is turned off before the input box so the prompt cannot sit behind this form; Finally
  ''' restores it and the cursor, including after the early Exit Sub.
  ''' </summary>
  Private Sub CombineSelectedFiles()
    Dim filesToBeJoined As New ArrayList
    Dim onTop As Boolean = Me.TopMost
    Me.TopMost = False
    Dim combinedName As String = InputBox("Please enter the name of the new (combined) file.",
                                          "New Filename", "")
    Dim combinedPath As String = ""
    Dim srcFileName As String = ""
    Dim srcFilePath As String = ""
    Dim ctr As Integer = 0
    Dim ctr2 As Integer = 0
    Dim ctr3 As Integer = 0

    Try
      Me.Cursor = Cursors.WaitCursor

      If lstFiles.CheckedItems.Count > 1 Then
        If combinedName.Length = 0 Then
          Exit Sub
        End If

        'assure that combined name has proper extension and cleanup name
        combinedName = gText.CleanupTableName(combinedName, False)
        If Not combinedName.ToLower.EndsWith(".pdf") Then
          combinedName += ".pdf"
        End If

        combinedPath = gFiles.GetTempDirectory + combinedName

        ' Only checked PDFs are joined, in the order they appear in the list.
        For ctr = 0 To lstFiles.CheckedItems.Count - 1
          srcFileName = lstFiles.CheckedItems(ctr).ToString

          If srcFileName.ToLower.EndsWith(".pdf") Then
            srcFilePath = ""
            For ctr2 = 0 To _filePaths.Count - 1
              If _fileNames(ctr2) = srcFileName Then
                srcFilePath = _filePaths(ctr2)
                Exit For
              End If
            Next

            If srcFilePath.Length > 0 Then
              filesToBeJoined.Add(srcFilePath)
            End If
          End If
        Next

        If filesToBeJoined.Count > 0 Then
          ' Source entries are removed only when CombineFiles reports success; they are dropped
          ' from the list and replaced by one unchecked combined entry, while the source files
          ' stay on disk.
          If gPDFUtils.CombineFiles(filesToBeJoined, combinedPath) Then
            For ctr2 = 0 To filesToBeJoined.Count - 1
              Dim joinedPath As String = filesToBeJoined(ctr2).ToString
              For ctr3 = 0 To _filePaths.Count - 1
                If joinedPath = _filePaths(ctr3) Then
                  _filePaths.RemoveAt(ctr3)
                  _fileNames.RemoveAt(ctr3)
                  joinedPath = Path.GetFileName(joinedPath)
                  lstFiles.Items.Remove(joinedPath)
                  Exit For
                End If
              Next
            Next
            lstFiles.Items.Add(combinedName)
            _fileNames.Add(combinedName)
            _filePaths.Add(combinedPath)
          End If
        End If
      End If

      EnableCustomButtons()

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")

    Finally
      Me.Cursor = Cursors.Default
      Me.TopMost = onTop
    End Try
  End Sub

  Private Sub btnDocuments_Click(sender As Object, e As EventArgs) Handles btnDocuments.Click
    AttachSelectedFiles()
  End Sub

  Private Sub AttachSelectedFiles()
    Dim filesToBeAttached As New ArrayList
    Dim onTop As Boolean = Me.TopMost
    Me.TopMost = False
    Dim fileName As String = ""
    Dim fqn As String = ""
    Dim ctr As Integer = 0
    Dim ctr2 As Integer = 0

    Try
      Me.Cursor = Cursors.WaitCursor

      If lstFiles.CheckedItems.Count > 0 Then
        For ctr = 0 To lstFiles.CheckedItems.Count - 1
          fileName = lstFiles.CheckedItems(ctr).ToString

          fqn = ""
          For ctr2 = 0 To _filePaths.Count - 1
            If _fileNames(ctr2) = fileName Then
              fqn = _filePaths(ctr2)
              Exit For
            End If
          Next

          If fqn.Length > 0 Then
            filesToBeAttached.Add(fqn)
          End If
        Next

        ' ctr2 is reused here as the count of successful attachments.
        ctr2 = 0
        If filesToBeAttached.Count > 0 Then
          Dim msg As String = "Do you want to attach the selected file"
          ' The table clause is added only when a parent table was given to AddDocumentFileToList.
          If _parentTable.Length > 0 Then
            msg += " to the current record in the " + _parentTable + " table?"
          End If

          If filesToBeAttached.Count > 1 Then
            msg = msg.Replace("file", "files")
          End If

          If MessageBox.Show(msg, "Attach File(s)?",
                             MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
            For ctr = 0 To filesToBeAttached.Count - 1
              fqn = filesToBeAttached(ctr).ToString

              If File.Exists(fqn) Then
                Dim result As String = gBase.AddAttachmentFromSourceTable(fqn, "Added from Mailbox",
                                                                          _parentRecordKeyID, _parentTable,
                                                                          "Documentation", "", "", "")

                ' A non-empty result from AddAttachmentFromSourceTable counts as success; files
                ' missing from disk are skipped and not counted.
                If result.Length > 0 Then
                  ctr2 += 1
                End If
              End If
            Next

            ' Example: three of four attached gives "3 Files were successfully attached."; exactly
            ' one gives the singular wording.
            msg = FormatNumber(ctr2, 0) + " Files were successfully attached."
            If ctr2 = 1 Then
              msg = "This file was successfully attached."
            End If

            MessageBox.Show(msg, "Document(s) Added", MessageBoxButtons.OK, MessageBoxIcon.Information)
          End If
        Else
          MessageBox.Show("Please check at least ONE file to attach.",
                          "No Files Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
        End If
      Else
        MessageBox.Show("Please check at least ONE file to attach.",
                        "No Files Selected", MessageBoxButtons.OK, MessageBoxIcon.Information)
      End If

      EnableCustomButtons()

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")

    Finally
      Me.Cursor = Cursors.Default
      Me.TopMost = onTop
    End Try
  End Sub

  ''' <summary>
  ''' Returns the stored paths of checked items in list order. Any error returns an empty list,
  ''' which callers treat as nothing checked.
  ''' </summary>
  Private Function ReadCheckedItems() As ArrayList
    Dim returnVal As New ArrayList
    Dim ctr As Integer = 0
    Dim ctr2 As Integer = 0

    Try
      With lstFiles
        If .CheckedItems.Count > 0 Then
          For ctr = 0 To .CheckedItems.Count - 1
            Dim srcFileName As String = .CheckedItems(ctr).ToString

            For ctr2 = 0 To _fileNames.Count - 1
              If _fileNames(ctr2).ToString = srcFileName Then
                returnVal.Add(_filePaths(ctr2).ToString)
              End If
            Next
          Next
        End If
      End With

    Catch ex As Exception
      returnVal.Clear()
      gLogs.WriteToLog(ex, True, "")
    End Try

    Return returnVal
  End Function

  Private Sub btnPin_Click(sender As Object, e As EventArgs) Handles btnPin.Click
    Dim onTop As Boolean = Me.TopMost
    Dim dbValue As String = "0"

    Try
      ' Toggles the state and saves it as "1" or "0", the values AddDocumentFileToList reads back.
      onTop = Not onTop
      Me.TopMost = onTop

      If onTop Then
        dbValue = "1"
      End If

      gPrefs.UserPrefSave(_thisKey, "FloatOnTop", dbValue, False)

      If Me.TopMost Then
        btnPin.Text = "Unpin on Top"
      Else
        btnPin.Text = "Pin on Top"
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, False, "")
    End Try

  End Sub
#End Region

#Region "email and open"
  Private Sub btnEmail_Click(sender As Object, e As EventArgs) Handles btnEmail.Click
    SendFilesInEmail()
  End Sub

  Private Sub SendFilesInEmail()
    Dim selectedFiles As ArrayList = ReadCheckedItems()
    Dim toAddress As String = ""
    Dim emailSubject As String = ""
    Dim emailMessage As String = ""
    Dim bccAddr As String = ""

    Try
      ' Nothing is sent unless at least one item is checked, and there is no message in that case.
      If selectedFiles.Count > 0 Then
        If _emailAddresses.Length > 0 Then
          toAddress = _emailAddresses

          ' With the BCC flag set, the whole address list moves to BCC and the To field is left
          ' empty.
          If _emailListUsesBCC Then
            bccAddr = toAddress
            toAddress = ""
          End If
        End If

        gMailbox.HideMailbox()
        gMSOutlook.SendEmailMessage(toAddress, emailSubject, emailMessage,
                                    selectedFiles, "", bccAddr, True, "HTML", "")

        ' The list is cleared without a prompt only when the auto-clear preference was set when
        ' the form was last called.
        If _clearListAfterEmail Then
          ClearFileList(False)
        End If
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub

  Private Sub btnOpen_Click(sender As Object, e As EventArgs) Handles btnOpen.Click
    OpenFiles(0)
  End Sub

  Private Sub btnPrint_Click(sender As Object, e As EventArgs) Handles btnPrint.Click
    OpenFiles(1)
  End Sub

  ''' <summary>
  ''' The button handlers pass 0 to open and 1 to print; the value is forwarded unchanged to
  ''' gFiles.LaunchFile.
  ''' </summary>
  Private Sub OpenFiles(ByVal openOption As Integer)
    Dim selectedFiles As ArrayList = ReadCheckedItems()
    Dim ctr As Integer = 0

    Try
      If selectedFiles.Count > 0 Then
        For ctr = 0 To selectedFiles.Count - 1
          Dim fileToOpen As String = selectedFiles(ctr).ToString

          If File.Exists(fileToOpen) Then
            ' The form is minimized for each file that exists, so the launched applications are
            ' not covered by it.
            Me.WindowState = FormWindowState.Minimized
            gFiles.LaunchFile(fileToOpen, openOption, False)
          End If
        Next
      Else
        MessageBox.Show("Please check at least one item.",
                        "No Selection", MessageBoxButtons.OK,
                        MessageBoxIcon.Information)
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub
#End Region

#Region "validations"
  Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
    Try
      ' Closing needs the user's confirmation when files are listed; the position is saved before
      ' gMailbox closes the mailbox.
      If ValidateInput() Then
        _isClosing = True
        _isInitialized = False

        gForms.LocateMeSave(Me, "")
        gMailbox.CloseMailbox()
      End If

    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub

  ''' <summary>
  ''' Returns True straight away when the list is empty; False when the user answers No or an error
  ''' occurs.
  ''' </summary>
  Private Function ValidateInput() As Boolean
    Dim returnVal As Boolean = False

    Try
      If lstFiles.Items.Count > 0 Then
        If MessageBox.Show("Closing this dialog will remove all of the current files. " +
                           "Are you sure you want to clear all files and close?",
                           "Close?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.No Then
          Return returnVal
        End If
      End If

      returnVal = True

    Catch ex As Exception
      returnVal = False
      gLogs.WriteToLog(ex, False, "")
    End Try

    Return returnVal
  End Function
#End Region

End Class
