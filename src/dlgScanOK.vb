' Shows a modal confirmation dialog and returns its outcome both as a Boolean and through a ByRef
' selection string. ShowScanConfirmation prepares the base dialog state, restores the saved
' position and blocks on ShowDialog. The OK and Scan buttons both close with DialogResult.OK and
' differ only in the stored selection, while Cancel makes the method return False.
Imports System.Windows.Forms

Friend Class dlgScanOK
  Inherits baseDlg

  Private _userSelection As String = "ok"
  Friend ReadOnly Property UserSelection As String
    Get
      Return _userSelection
    End Get
  End Property

  Friend Function ShowScanConfirmation(ByRef userSelection As String) As Boolean

    _retValue = False

    Try
      _myName = "ScanOK."
      _allowEnterToCloseForm = True
      _isClosing = False
      btnOK.Select()
      gForms.LocateMe(Me, False, "", False, False)

      If Me.ShowDialog = Windows.Forms.DialogResult.OK Then
        ' The caller's variable is written only on OK, so after Cancel or an error it keeps
        ' whatever it held before.
        userSelection = _userSelection
        _retValue = True
      End If

      gForms.LocateMeSave(Me, "")

    Catch ex As Exception
      _retValue = False
      gLogs.WriteErrorLog(_myName & "ShowScanConfirmation:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try

    Return _retValue

  End Function

  Private Sub btnScan_Click(sender As Object, e As EventArgs) Handles btnScan.Click
    Try
      _userSelection = "scan"
      _OKToClose = True
      ' Scan closes the dialog without calling ValidateInput.
      Me.DialogResult = Windows.Forms.DialogResult.OK
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub

  Private Sub btnOK_Click(sender As Object, e As EventArgs) Handles btnOK.Click
    Try
      ' ValidateInput returns True unless it throws, so OK closes the dialog and leaves the stored
      ' selection unchanged.
      If ValidateInput() Then
        _isClosing = True
        Me.DialogResult = Windows.Forms.DialogResult.OK
      End If
    Catch ex As Exception
      gLogs.WriteToLog(ex, True, "")
    End Try
  End Sub

  Private Sub btnCancel_Click(sender As Object, e As EventArgs) Handles btnCancel.Click
    On Error Resume Next
    _isClosing = True
    Me.DialogResult = Windows.Forms.DialogResult.Cancel
  End Sub

  ''' <summary>
  ''' ValidateInput:
  ''' Call this function to make sure all the input on the dialog is valid
  ''' </summary>
  ''' <returns>TRUE if all is valid else FALSE</returns>
  Private Function ValidateInput() As Boolean

    ValidateInput = False

    Try

      'any validation here:

      ValidateInput = True
    Catch ex As Exception
      ValidateInput = False
      gLogs.WriteErrorLog("ValidateInput:" & vbCrLf & ex.Message, ex.ToString, False)
    End Try

  End Function

End Class
