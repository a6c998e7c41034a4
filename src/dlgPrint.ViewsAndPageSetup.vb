' Runs, saves and deletes named custom data views, and holds the printer and page setup for the
' print dialog. The query text in txtViewQry and the custom info in Custom_Info are the shared
' state. The Query Builder fills them. The grid and web views run them through gData.ReadDataTable
' after prompting for "@" parameters. Save and delete store them as system settings keyed by
' _viewSettingsKey plus the view name. The printer and page dialogs share _prtSettings and
' _pgSettings and keep the landscape radio button rBtnL in step with them, and PrintSettingMargins
' turns the margins into a string.
Partial Class dlgPrint
    Inherits baseDlg

    Private Sub btnWebPgView_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnWebPgView.Click
        '<Summary> Display the current Query in a Web Browser tab.
        '</Summary>
        Dim sConnString As String = CurrentConnectionString
        ' An empty query skips everything and the user is told to build one with Edit Filter.
        Dim sQry As String = txtViewQry.Text
        Try
            If sQry.Length > 0 Then
                If sQry.Length > 0 Then
                    ' A query containing "@" is treated as needing values from the user first, and
                    ' cancelling that prompt leaves without reading any data.
                    If sQry.Contains("@") Then
                        If Not ShowQueryPrompt(sQry, sConnString, "", "Edit Query", "") Then Exit Sub
                    End If
                    ' A Nothing result ends the click quietly, with no message shown.
                    Dim oDT As DataTable = gData.ReadDataTable(sConnString, sQry, "", "", "", "", "", "", "", 0, False)
                    If oDT IsNot Nothing Then
                        Dim sTitle As String = ""
                        Dim sSubTitle As String = ""
                        Dim sColHdrs As String = ""
                        Dim sSource As String = ""
                        Dim sNotes As String = ""
                        Dim sTimeStamp As String = ""
                        Dim sIncludeImages As String = ""
                        Dim dlg As New dlgWebReport
                        ' The strings start empty and are handed to the report setup dialog. The
                        ' HTML is built only when that dialog returns True. The include-images and
                        ' notes settings become booleans by comparing them to "Yes".
                        If dlg.ShowWebReportSetup(oDT, sColHdrs, sSubTitle, sSource, sTitle, sTimeStamp, sIncludeImages, sNotes) Then
                            Dim sBuff As String = gText.ConvertDataTableToHTML(oDT, sTitle, sTimeStamp, sColHdrs, sSubTitle, sSource, sIncludeImages = "Yes", sNotes = "Yes")
                            If sBuff.Length > 0 Then
                                ' The HTML goes to a temp .html file that is then launched. An
                                ' empty buffer, an empty file name or a missing file each stop
                                ' quietly without an error.
                                Dim sNewFile As String = gFiles.CreateTempDirTempFile(".html", "", "")
                                If sNewFile.Length > 0 Then
                                    IO.File.WriteAllText(sNewFile, sBuff)
                                    If IO.File.Exists(sNewFile) Then
                                        Call gFiles.LaunchFile(sNewFile, 0, False)
                                    End If
                                End If
                            End If
                        End If
                        dlg = Nothing
                        oDT = Nothing
                    End If
                End If
            Else
                MessageBox.Show("Please click 'Edit Filter' to create a valid Data Query.", "No Data Query", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If
        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnViewSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewSave.Click
        '<Summary> Save the view settings to the System Settings
        '</Summary>
        Dim sCurrName As String = cboViewList.Text
        Dim bRemove As Boolean = False
        Try
            ' InputBox returns an empty string when cancelled, so a cancel saves nothing.
            Dim sNewName As String = InputBox("Edit the name for this Custom View.", "Enter Name", sCurrName)
            If sNewName.Length > 0 Then
                'see if the name has been changed and the new one needs to replace the old
                If sCurrName.Length > 0 And sCurrName <> sNewName Then
                    If MessageBox.Show("Do you want to replace the current saved View with this one?", "Replace View?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                        bRemove = True
                    End If
                End If

                ' The stored value is the query and the custom info joined by "|", saved under
                ' _viewSettingsKey followed by the view name.
                Dim sValue As String = txtViewQry.Text & "|" & Custom_Info.Text
                If gBase.SaveSystemSetting(_viewSettingsKey & sNewName, sValue, False, "", False) Then
                    ' A name already in the list is not added again, and the selection only
                    ' switches to a newly added name.
                    If Not cboViewList.Items.Contains(sNewName) Then
                        cboViewList.Items.Add(sNewName)
                        cboViewList.Text = sNewName
                    End If
                End If

                'remove the old View
                If bRemove Then
                    ' The old setting is removed only after the new one is saved, and its list
                    ' entry goes only if the delete succeeds.
                    If gBase.DeleteSystemSetting(_viewSettingsKey & sCurrName) Then Call cboViewList.Items.Remove(sCurrName)
                End If
            End If

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnViewDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewDel.Click
        '<Summary> Remove a View from System Settings
        '</Summary>
        Dim sCurrName As String = cboViewList.Text
        Try
            If sCurrName.Length > 0 Then
                If MessageBox.Show("Do you want to remove this Custom View from the list?", "Delete Selection?", System.Windows.Forms.MessageBoxButtons.YesNo, System.Windows.Forms.MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                    ' The key is looked up in the system settings table rather than built
                    ' directly. An empty result means no stored setting matched, so nothing is
                    ' removed.
                    Dim sKey As String = gBase.KeyIDByNavigator(gBase._tblSysSettings, _viewSettingsKey & sCurrName)
                    If sKey.Length > 0 Then
                        If gBase.DeleteSystemSetting(sKey) Then
                            cboViewList.Items.Remove(sCurrName)
                            cboViewList.Text = ""   'clear the fields in the UI
                            txtViewQry.Text = ""
                            Custom_Info.Text = ""
                        End If
                    End If
                End If
            End If

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnViewDisplay_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewDisplay.Click
        '<Summary> Display the current Query in a datagrid in this dialog. Previously called: btnViewRun_Click.
        '</Summary>
        ShowCustomView()
    End Sub

    ''' <summary>
    ''' The message text is cleared only once the worksheet is shown. So a Nothing table or a failed
    ''' custom-info conversion both end in the "No Data" message.
    ''' </summary>
    Private Sub ShowCustomView()
        Dim sQry As String = txtViewQry.Text
        Dim sConnString As String = CurrentConnectionString
        Dim sCustInfo As String = Custom_Info.Text
        Dim sMsg As String = "This query is not correct, or it isn't reading any data based on your selections. Open the Query Builder and review your choices."
        Try
            If sQry.Contains("@") Then
                If Not ShowQueryPrompt(sQry, sConnString, "", "Choose Data", "") Then Exit Sub
            End If
            Dim oDT As DataTable = gData.ReadDataTable(sConnString, sQry, "", "", "", "", "", "", "", 0, False)
            If oDT IsNot Nothing Then
                Dim bOK As Boolean = True
                ' Without custom info the table is shown exactly as read.
                If sCustInfo.Length > 0 Then bOK = mData.ConvertTablePerCustomInfo(oDT, sCustInfo)
                If bOK Then
                    sMsg = ""
                    Call ShowWorksheet(oDT, "Sample_Data", True, "", "")
                End If
            End If
            If sMsg.Length > 0 Then MessageBox.Show(sMsg, "No Data", MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        End Try
    End Sub

    Private Sub btnViewEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnViewEdit.Click
        '<Summary> Open the Build Query Dialog. Previously called: btnViewQuery_Click.
        '</Summary>
        Dim sQry As String = txtViewQry.Text
        Dim sCustInfo As String = Custom_Info.Text
        Dim sConnString As String = CurrentConnectionString
        Dim sDBType As String = CurrentDatabaseType
        Dim sDefTable As String = ""
        Dim sDefField As String = ""
        Dim sParams As String = ""
        ' The builder gets the current query, custom info and connection. The edited values are
        ' copied back only when it returns True.
        If ShowQueryBuilder(sQry, sParams, sDBType, sCustInfo, sDefField, sConnString, sDefTable, True) Then
            txtViewQry.Text = sQry      'sQry is returned by the Query Builder
            Custom_Info.Text = sCustInfo
            If sCustInfo.Length > 0 Then
                ' The custom action shown is the part of the custom info before "(FIELDS",
                ' trimmed. For example, "Pivot (FIELDS a,b)" gives "Pivot".
                txtCustomAction.Text = sCustInfo.Substring(0, sCustInfo.IndexOf("(FIELDS")).Trim
            Else
                txtCustomAction.Text = ""
            End If
        End If
    End Sub

    Private Sub btnPrtrSetup_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPrtrSetup.Click
        '<Summary> Show the Windows Print Setup dialog
        '</Summary>
        Call ShowPrintSetupDialog()
    End Sub

    Private Sub ShowPrintSetupDialog()
        ' The dialog starts from the stored printer settings. On OK the chosen settings are kept,
        ' and the page orientation is taken from the radio button rather than from the dialog.
        Dim dlg As New PrintDialog
        Try
            With dlg
                .PrinterSettings = _prtSettings
                If .ShowDialog() = Windows.Forms.DialogResult.OK Then
                    _prtSettings = dlg.PrinterSettings
                    _pgSettings.Landscape = rBtnL.Checked
                End If
            End With

        Catch ex As Exception
            Call gLogs.WriteToLog(ex, True, "")
        Finally
            dlg = Nothing
        End Try
    End Sub

    Private Sub btnPageSettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPageSettings.Click
        '<Summary> Show the Windows Page Setup dialog
        '</Summary>
        Call ShowPageSettings()
    End Sub

    Private Sub ShowPageSettings()
        Try
            ' The stored margins in _pgSettings are copied onto the printer's default page
            ' settings before the page dialog opens.
            With _prtSettings.DefaultPageSettings.Margins   'dialog clears the print margins, if we have stored values; so, update the pageSettings object
                .Top = _pgSettings.Margins.Top
                .Bottom = _pgSettings.Margins.Bottom
                .Left = _pgSettings.Margins.Left
                .Right = _pgSettings.Margins.Right
            End With


            'the next statements endured too much testing. i wanted a Page Setup dialog that incorporated the pageSetup object; after a lot of testing, that never worked; at the end, this was the only way to get the Printer name, page orientation, and margins to be remembered when opening this dialog.
            _pgSettings.PaperSize = _pgSettings.PaperSize
            _pgSettings.PaperSource = _pgSettings.PaperSource
            _pgSettings.Landscape = rBtnL.Checked

            ' The returned page settings replace _pgSettings. The radio button is then set from
            ' them so the form shows the orientation chosen in the dialog.
            _pgSettings = gDialogs.ShowPageSetupDialog(_pgSettings)

            rBtnL.Checked = _pgSettings.Landscape


        Catch ex As Exception
            Call gLogs.WriteToLog(ex, False, "")
        End Try
    End Sub

    ''' <summary>
    ''' Returns the margins in the order Right|Left|Top|Bottom. For example, right 100, left 50, top
    ''' 75 and bottom 60 give "100|50|75|60". A Nothing _pgSettings gives an empty string, and an
    ''' exception gives "50|50|50|50".
    ''' </summary>
    Private Function PrintSettingMargins() As String
        Dim sBuff As String = ""
        Try
            If _pgSettings IsNot Nothing Then
                sBuff = _pgSettings.Margins.Right.ToString & "|" & _pgSettings.Margins.Left.ToString & "|" & _pgSettings.Margins.Top.ToString & "|" & _pgSettings.Margins.Bottom.ToString
            End If
        Catch ex As Exception
            sBuff = "50|50|50|50"
        End Try
        Return sBuff
    End Function

End Class
