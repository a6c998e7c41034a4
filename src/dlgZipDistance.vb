Friend Class dlgZipDistance
    Inherits baseDlg

    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Asks for the two zip codes to measure between, filled in with the values passed. Returns True
    ''' only when the user confirms; the ByRef values then hold the entries.
    ''' </summary>
    Friend Function ShowZipSearch(ByRef zipCodeStart As String, ByRef zipCodeEnd As String) As Boolean
        Dim functionReturnValue As Boolean = False

        Try
            _myName = "ZipDistance."
            Me.txtZipStart.Text = zipCodeStart
            Me.txtZipEnd.Text = zipCodeEnd

            If Me.ShowDialog() = Windows.Forms.DialogResult.OK Then
                zipCodeStart = Me.txtZipStart.Text.Trim
                zipCodeEnd = Me.txtZipEnd.Text.Trim
                functionReturnValue = True
            End If

        Catch ex As Exception
            functionReturnValue = False
            gLogs.WriteErrorLog(_myName & "ShowZipSearch Failed " & vbNewLine & ex.Message, ex.ToString, True)
        End Try

        Return functionReturnValue

    End Function

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Both zip codes are needed; the dialog stays open until they are entered.
        If Me.txtZipStart.Text.Trim.Length = 0 Then
            MessageBox.Show("Please enter the Starting Zip Code.", "No Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.txtZipStart.Select()
        ElseIf Me.txtZipEnd.Text.Trim.Length = 0 Then
            MessageBox.Show("Please enter the Ending Zip Code.", "No Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
            Me.txtZipEnd.Select()
        Else
            Me.DialogResult = System.Windows.Forms.DialogResult.OK
        End If
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

End Class
