' Hosts an end-user report layout designer control in a dialog so a report template can be edited
' against a table supplied by the caller. ShowReportDesigner creates or reuses the designer,
' places it below the toolbar through AddDesigner, binds the table, and loads the named layout
' file or applies new-template defaults. It then shows the form modeless or modal. Every toolbar
' click passes a lowercase action name to RunButtonClick, which either runs a designer command or
' calls the file helpers; those helpers share _layoutFile, _dataTbl and _isChanged. Selection and
' layout events keep the toolbar's enabled states in step, and closing offers to save unsaved
' edits before the designer is disposed.
Imports System.IO

Friend Class dlgRptLayout
    Inherits baseDlg
    ''' <summary>
    ''' Set when the designer raises LayoutChanged or default scripts are added, and cleared only by
    ''' a SaveFile call that writes a file; ClosingForm reads it to decide whether to ask about
    ''' saving.
    ''' </summary>
    Private _isChanged As Boolean = False
    ''' <summary>
    ''' When True, SaveFile always asks for a file name through the save dialog instead of writing
    ''' straight to _layoutFile.
    ''' </summary>
    Private _useSaveAs As Boolean = False
    ''' <summary>
    ''' The caller's table, kept so it can be assigned again as the report DataSource after a layout
    ''' is opened, imported or started fresh.
    ''' </summary>
    Private _dataTbl As DataTable = Nothing
    ''' <summary>
    ''' Path of the current layout; an empty string means a new, unsaved template, which changes the
    ''' caption, the defaults SetupInterface applies and whether SaveFile can write without a
    ''' dialog.
    ''' </summary>
    Private _layoutFile As String = ""
    ''' <summary>
    ''' Declared WithEvents so the SelectionChanged and LayoutChanged handlers below run; it is
    ''' recreated when Nothing or disposed and is disposed again in ClosingForm.
    ''' </summary>
    Private WithEvents _dsnBuild As DataReports.Design.UserDesigner.EndUserDesigner = Nothing

    ' shows the external report layout designer for the given table format and data source
    Friend Sub ShowReportDesigner(ByRef rptDataTable As DataTable, ByRef layoutFileName As String, Optional ByVal showModal As Boolean = False, _
                                  Optional ByVal useSaveAs As Boolean = False)
        _myName = "dlgReportLayout."
        _isClosing = False
        ' Stored for SaveFile, which checks it on every save, including the one run by the close
        ' button.
        _useSaveAs = useSaveAs
        ' ClosingForm disposes the designer and sets it to Nothing, so a later call on the same
        ' form instance builds a new one here; a disposed instance that is still referenced is
        ' replaced too.
        If _dsnBuild Is Nothing Then
            _dsnBuild = New DataReports.Design.UserDesigner.EndUserDesigner
        Else
            If _dsnBuild.IsDisposed Then _dsnBuild = New DataReports.Design.UserDesigner.EndUserDesigner
        End If
        Try
            ' If placing the designer fails, the whole setup is skipped and the form is never
            ' shown; AddDesigner has already logged the error.
            If AddDesigner() Then
                _dataTbl = rptDataTable
                _layoutFile = layoutFileName
                ' A Nothing table leaves the designer's DataSource as it was.
                If _dataTbl IsNot Nothing Then _dsnBuild.Report.DataSource = _dataTbl
                ' An empty name runs SetupInterface for a new template. A missing file loads no
                ' layout, so SetupInterface, the caption and maximising are skipped on that path.
                If _layoutFile.Length > 0 Then
                    If System.IO.File.Exists(_layoutFile) Then
                        _dsnBuild.LoadLayout(_layoutFile)
                        SetupInterface()
                        Dim mstr As New MemoryStream
                        _dsnBuild.SaveLayout(mstr)
                        mstr.Position = 0
                        ' The DataSource is assigned again after LoadLayout, so the caller's table
                        ' is the one in place once the file's layout has been applied.
                        _dsnBuild.Report.DataSource = _dataTbl
                    End If
                Else
                    SetupInterface()
                End If
                ' This runs only when no layout file was loaded, so margins read from a file are kept.
                ' Each margin is the control's Margin divided by 10, e.g. a Margin.Top of 5 gives
                ' 0.5.
                If Not System.IO.File.Exists(_layoutFile) Then
                    _dsnBuild.Report.PageSetting.Margins.Top = _dsnBuild.Margin.Top / 10
                    _dsnBuild.Report.PageSetting.Margins.Bottom = _dsnBuild.Margin.Bottom / 10
                    _dsnBuild.Report.PageSetting.Margins.Left = _dsnBuild.Margin.Left / 10
                    _dsnBuild.Report.PageSetting.Margins.Right = _dsnBuild.Margin.Right / 10
                End If

                ' ResizeMe recomputes the designer's size from the form's current size and keeps
                ' the Top that AddDesigner set.
                ResizeMe()
                _isLoaded = True
                ' ShowDialog blocks until the form closes, and only a result of OK, which the
                ' close action in RunButtonClick sets, copies the possibly renamed _layoutFile
                ' back into the ByRef argument. The modeless path returns at once and never
                ' updates layoutFileName.
                If Not showModal Then Me.Show() Else If ShowDialog() = DialogResult.OK Then layoutFileName = _layoutFile
            End If
        Catch ex As Exception
            ' Errors are logged and not rethrown, so the caller sees no exception.
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Sets the caption and maximises the form. Only when no layout file is named does it also give
    ''' the report and its PageSetting Letter paper in portrait, default paper size, default paper
    ''' source, VBScript as the script language, and margins of 0.5.
    ''' </summary>
    Private Sub SetupInterface()
        Try
            ShowCaption()

            If _layoutFile.Length = 0 Then
                With _dsnBuild.Report
                    .PaperKind = Printing.PaperKind.Letter
                    .Orientation = DataReports.PageOrientation.Portrait
                    .DefaultPaperSource = True
                    .DefaultPaperSize = True
                    .ScriptLanguage = DataReports.ScriptLanguage.VBScript
                End With
                With _dsnBuild.Report.PageSetting
                    .PaperKind = Printing.PaperKind.Letter
                    .DefaultPaperSize = True
                    .Orientation = DataReports.PageOrientation.Portrait
                    .Margins.Top = 0.5
                    .Margins.Bottom = 0.5
                    .Margins.Left = 0.5
                    .Margins.Right = 0.5
                End With
            End If
            ' Maximising changes the form's size, which raises Resize and so runs ResizeMe to
            ' stretch the designer.
            Me.WindowState = FormWindowState.Maximized
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub

    ''' <summary>
    ''' Places the designer directly below ToolStrip2 with a 4-pixel gap and adds it to the form's
    ''' controls; it returns False only when an exception was caught and logged. Example: a 1000 x
    ''' 700 form whose ToolStrip2 has Top 0 and Height 25 gives Top 29, Left 2 and a size of 970 x
    ''' 621.
    ''' </summary>
    Private Function AddDesigner() As Boolean
        Dim bln As Boolean = True
        Try
            With _dsnBuild
                .Top = ToolStrip2.Top + ToolStrip2.Height + 4
                .Left = 2
                .Size = New System.Drawing.Size(Me.Width - 30, Me.Height - .Top - 50)
                .Anchor = AnchorStyles.Top OrElse AnchorStyles.Left OrElse AnchorStyles.Bottom OrElse AnchorStyles.Right
                .Visible = True
            End With
            Me.Controls.Add(_dsnBuild)
        Catch ex As Exception
            bln = False
            gLogs.WriteToLog(ex, True)
        End Try
        Return bln
    End Function

#Region "Form procedures"
    ''' <summary>
    ''' The designer's Top stays where AddDesigner put it, so only its size follows the form.
    ''' </summary>
    Private Sub dlgRptLayout_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Resize
        ResizeMe()
    End Sub
    Private Sub dlgRptLayout_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles Me.VisibleChanged
        ' Becoming visible also triggers a resize, which covers size changes made while the form
        ' was hidden.
        If Me.Visible Then
            ResizeMe()
        End If
    End Sub
    ''' <summary>
    ''' Uses the same formula as AddDesigner: width is the form width minus 30, and height is the
    ''' form height minus the designer's Top minus 50. The Nothing check covers calls made while no
    ''' designer exists, such as after ClosingForm has cleared it.
    ''' </summary>
    Private Sub ResizeMe()
        Try
            If _dsnBuild Is Nothing Then Exit Sub
            With _dsnBuild
                .Size = New System.Drawing.Size(Me.Width - 30, Me.Height - .Top - 50)
            End With
        Catch ex As Exception
            gLogs.WriteToLog(ex, False)
        End Try
    End Sub
    ''' <summary>
    ''' Builds the title from _layoutFile, e.g. report.xml gives "Report Designer [report.xml]" and
    ''' an empty name gives "Report Designer [New Template]". The file helpers call it after each
    ''' change of path, so the title names the file a plain save will write to.
    ''' </summary>
    Private Sub ShowCaption()
        Dim pth As String = _layoutFile
        Dim msg As String = "Report Designer"
        Try
            If pth.Length > 0 Then
                msg &= " [" & pth & "]"
            Else
                msg &= " [New Template]"
            End If
            Me.Text = msg
        Catch ex As Exception
            gLogs.WriteToLog(ex, False)
        End Try
    End Sub
    Private Sub LoadingForm(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles Me.Load
        ' Load fires on the first Show or ShowDialog, after ShowReportDesigner has added and bound
        ' the designer, so the toolbar starts from the designer's initial selection.
        SetLayoutToolBar()
        SetReportToolBar()
    End Sub
    Private Sub ClosingForm(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
            Handles Me.FormClosing
        ' With On Error Resume Next, any failing statement is skipped, so the disposal steps below
        ' still run after a failed save.
        On Error Resume Next
        ' _isChanged is still True here if the close action's SaveFile wrote nothing, for example
        ' on a new template without save-as or after a cancelled save dialog. In that case the
        ' user is asked again, and Yes runs the designer's own FileSave command, not SaveFile.
        If _isChanged Then
            If MessageBox.Show("Do you want to save this Report Layout?", "Save Changes?", MessageBoxButtons.YesNo, _
                               MessageBoxIcon.Question) = DialogResult.Yes Then
                _dsnBuild.Execute(DataReports.Design.CommandType.FileSave)
            End If
        End If
        ' Releasing the table and disposing the report and the designer means the next
        ' ShowReportDesigner call creates a fresh designer.
        _dataTbl = Nothing
        If _dsnBuild IsNot Nothing Then
            _dsnBuild.Report.Dispose()
            _dsnBuild.Dispose()
            _dsnBuild = Nothing
        Else
            If Not _dsnBuild.IsDisposed Then
                _dsnBuild.Report.Dispose()
                _dsnBuild.Dispose()
                _dsnBuild = Nothing
            End If
        End If
    End Sub
    Private Sub _dsnBuild_SelectionChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles _dsnBuild.SelectionChanged
        ' A selection change only updates enabled states; it does not mark the layout as changed.
        SetLayoutToolBar()
        SetReportToolBar()
    End Sub
    Private Sub _dsnBuild_LayoutChanged(ByVal sender As System.Object, ByVal e As DataReports.Design.LayoutChangedArgs) _
            Handles _dsnBuild.LayoutChanged
        SetLayoutToolBar()
        SetReportToolBar()
        ' Any layout edit marks the template as unsaved, which ClosingForm checks.
        _isChanged = True
    End Sub

#End Region

#Region "Toolbar Procedures"
    ''' <summary>
    ''' Enables the arrange buttons by the number of selected controls. Above two, every button is
    ''' on. At two, the spacing increase, decrease and equal buttons go off. At one, only
    ''' align-to-grid, the two centre buttons, front, back and size-to-grid stay on. At zero, all of
    ''' them are off. Open, save, close and page setup are enabled in every case.
    ''' </summary>
    Private Sub SetLayoutToolBar()
        Try
            ' An instance created here is not added to the form; it only supplies a count for the
            ' branches below.
            If _dsnBuild Is Nothing Then
                _dsnBuild = New DataReports.Design.UserDesigner.EndUserDesigner
            Else
                If _dsnBuild.IsDisposed Then _dsnBuild = New DataReports.Design.UserDesigner.EndUserDesigner
            End If
            ' SuspendLayout and ResumeLayout group the many Enabled changes into one layout pass.
            Me.SuspendLayout()
            ' Read once, so every branch below tests the same count.
            Dim selCount As Integer = _dsnBuild.SelectedControlCount
            btnClose.Enabled = True
            btnOpen.Enabled = True
            btnSave.Enabled = True
            btnPageSetup.Enabled = True
            If selCount > 2 Then
                btnAlignBtm.Enabled = True
                btnAlignCtr.Enabled = True
                btnAlignLeft.Enabled = True
                btnAlignMiddle.Enabled = True
                btnRightAlign.Enabled = True
                btnAlignToGrid.Enabled = True
                btnAlignTop.Enabled = True
                btnFront.Enabled = True
                btnCtrHoriz.Enabled = True
                btnCtrVert.Enabled = True
                btnHorizDec.Enabled = True
                btnVertDec.Enabled = True
                btnHorizInc.Enabled = True
                btnVertInc.Enabled = True
                btnHorizEqual.Enabled = True
                btnSizeWidth.Enabled = True
                btnSizeHt.Enabled = True
                btnSizeBoth.Enabled = True
                btnVertEqual.Enabled = True
                btnHorizRemove.Enabled = True
                btnVertRemove.Enabled = True
                btnBack.Enabled = True
                btnSizeToGrid.Enabled = True
            ElseIf selCount = 2 Then
                btnAlignBtm.Enabled = True
                btnAlignCtr.Enabled = True
                btnAlignLeft.Enabled = True
                btnAlignMiddle.Enabled = True
                btnRightAlign.Enabled = True
                btnAlignToGrid.Enabled = True
                btnAlignTop.Enabled = True
                btnFront.Enabled = True
                btnCtrHoriz.Enabled = True
                btnCtrVert.Enabled = True
                btnHorizDec.Enabled = False
                btnVertDec.Enabled = False
                btnHorizInc.Enabled = False
                btnVertInc.Enabled = False
                btnHorizEqual.Enabled = False
                btnSizeWidth.Enabled = True
                btnSizeHt.Enabled = True
                btnSizeBoth.Enabled = True
                btnVertEqual.Enabled = False
                btnHorizRemove.Enabled = True
                btnVertRemove.Enabled = True
                btnBack.Enabled = True
                btnSizeToGrid.Enabled = True
            ElseIf selCount = 1 Then
                btnAlignBtm.Enabled = False
                btnAlignCtr.Enabled = False
                btnAlignLeft.Enabled = False
                btnAlignMiddle.Enabled = False
                btnRightAlign.Enabled = False
                btnAlignToGrid.Enabled = True
                btnAlignTop.Enabled = False
                btnCtrHoriz.Enabled = True
                btnCtrVert.Enabled = True
                btnVertDec.Enabled = False
                btnVertInc.Enabled = False
                btnHorizDec.Enabled = False
                btnHorizInc.Enabled = False
                btnHorizEqual.Enabled = False
                btnSizeWidth.Enabled = False
                btnSizeHt.Enabled = False
                btnSizeBoth.Enabled = False
                btnVertEqual.Enabled = False
                btnHorizRemove.Enabled = False
                btnVertRemove.Enabled = False
                btnBack.Enabled = True
                btnSizeToGrid.Enabled = True
                btnFront.Enabled = True
            ElseIf selCount = 0 Then
                btnAlignBtm.Enabled = False
                btnAlignCtr.Enabled = False
                btnAlignLeft.Enabled = False
                btnAlignMiddle.Enabled = False
                btnRightAlign.Enabled = False
                btnAlignToGrid.Enabled = False
                btnAlignTop.Enabled = False
                btnFront.Enabled = False
                btnCtrHoriz.Enabled = False
                btnCtrVert.Enabled = False
                btnHorizDec.Enabled = False
                btnVertDec.Enabled = False
                btnHorizInc.Enabled = False
                btnVertInc.Enabled = False
                btnHorizEqual.Enabled = False
                btnSizeWidth.Enabled = False
                btnSizeHt.Enabled = False
                btnSizeBoth.Enabled = False
                btnVertEqual.Enabled = False
                btnHorizRemove.Enabled = False
                btnVertRemove.Enabled = False
                btnBack.Enabled = False
                btnSizeToGrid.Enabled = False
            End If
            Me.ResumeLayout()
        Catch ex As Exception
            gLogs.WriteToLog(ex, False)
        End Try
    End Sub
    ''' <summary>
    ''' Reads _dsnBuild without a Nothing check, so each caller runs SetLayoutToolBar first, which
    ''' creates an instance when none exists. Delete, cut and copy need at least one selected
    ''' control. Paste follows the designer's ClipBoardStatus, so it can stay enabled with nothing
    ''' selected.
    ''' </summary>
    Private Sub SetReportToolBar()
        Try
            Me.SuspendLayout()
            If _dsnBuild.SelectedControlCount > 0 Then
                btnDelete.Enabled = True
                btnCut.Enabled = True
                btnCopy.Enabled = True
            Else
                btnDelete.Enabled = False
                btnCut.Enabled = False
                btnCopy.Enabled = False
            End If
            btnPaste.Enabled = _dsnBuild.ClipBoardStatus
            Me.ResumeLayout()
        Catch ex As Exception
            gLogs.WriteToLog(ex, False)
        End Try
    End Sub

    ''' <summary>
    ''' Each toolbar handler only passes an action name to RunButtonClick, which does the work and
    ''' logs any error.
    ''' </summary>
    Private Sub btnOpen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOpen.Click
        RunButtonClick("fileopen")
    End Sub
    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click
        RunButtonClick("filesave")
    End Sub
    Private Sub btnDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDelete.Click
        RunButtonClick("delete")
    End Sub
    Private Sub btnCut_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCut.Click
        RunButtonClick("cut")
    End Sub
    Private Sub btnCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCopy.Click
        RunButtonClick("copy")
    End Sub
    Private Sub btnPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPaste.Click
        RunButtonClick("paste")
    End Sub
    Private Sub btnExplorer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnExplorer.Click
        RunButtonClick("viewreportexplorer")
    End Sub
    Private Sub btnProperties_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnProperties.Click
        RunButtonClick("viewpropgrid")
    End Sub
    Private Sub btnGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnGrid.Click
        RunButtonClick("viewgrid")
    End Sub
    Private Sub btnReorder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnReorder.Click
        RunButtonClick("reordergroup")
    End Sub
    Private Sub btnScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnScript.Click
        RunButtonClick("editscript")
    End Sub
    Private Sub btnUndo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUndo.Click
        RunButtonClick("undo")
    End Sub
    Private Sub btnRedo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRedo.Click
        RunButtonClick("redo")
    End Sub
    Private Sub btnAlignToGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignToGrid.Click
        RunButtonClick("aligntogrid")
    End Sub
    Private Sub btnSizeToGrid_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSizeToGrid.Click
        RunButtonClick("sizetogrid")
    End Sub
    Private Sub btnAlignLeft_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignLeft.Click
        RunButtonClick("alignleft")
    End Sub
    Private Sub btnAlignCtr_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignCtr.Click
        RunButtonClick("aligncenter")
    End Sub
    Private Sub btnRightAlign_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnRightAlign.Click
        RunButtonClick("alignright")
    End Sub
    Private Sub btnAlignTop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignTop.Click
        RunButtonClick("aligntop")
    End Sub
    Private Sub btnAlignMiddle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignMiddle.Click
        RunButtonClick("alignmiddle")
    End Sub
    Private Sub btnAlignBtm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAlignBtm.Click
        RunButtonClick("alignbottom")
    End Sub
    Private Sub btnSizeWidth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSizeWidth.Click
        RunButtonClick("equalwidth")
    End Sub
    Private Sub btnSizeHt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSizeHt.Click
        RunButtonClick("equalheight")
    End Sub
    Private Sub btnSizeBoth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSizeBoth.Click
        RunButtonClick("equalsize")
    End Sub
    Private Sub btnHorizEqual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHorizEqual.Click
        RunButtonClick("horizspaceequal")
    End Sub
    Private Sub btnHorizInc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHorizInc.Click
        RunButtonClick("horizspaceincrease")
    End Sub
    Private Sub btnHorizDec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHorizDec.Click
        RunButtonClick("horizspacedecrease")
    End Sub
    Private Sub btnHorizRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnHorizRemove.Click
        RunButtonClick("horizspaceremove")
    End Sub
    Private Sub btnVertEqual_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVertEqual.Click
        RunButtonClick("vertspaceequal")
    End Sub
    Private Sub btnVertInc_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVertInc.Click
        RunButtonClick("vertspaceincrease")
    End Sub
    Private Sub btnVertDec_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVertDec.Click
        RunButtonClick("vertspacedecrease")
    End Sub
    Private Sub btnVertRemove_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVertRemove.Click
        RunButtonClick("vertspaceremove")
    End Sub
    Private Sub btnCtrHoriz_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCtrHoriz.Click
        RunButtonClick("centerhoriz")
    End Sub
    Private Sub btnCtrVert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCtrVert.Click
        RunButtonClick("centervert")
    End Sub
    Private Sub btnFront_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnFront.Click
        RunButtonClick("bringtofront")
    End Sub
    Private Sub btnBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBack.Click
        RunButtonClick("sendtoback")
    End Sub
    Private Sub btnPageSetup_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnPageSetup.Click
        RunButtonClick("pagesetup")
    End Sub
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        On Error Resume Next
        ' ShowReportDesigner cleared _isClosing at the start, and it is raised here just before
        ' the close action runs.
        _isClosing = True
        RunButtonClick("close")
    End Sub
    Private Sub btnVBScript_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVBScript.Click
        ' Leads to AddVBScripts, which asks first before replacing the report script.
        RunButtonClick("pagescriptvb")
    End Sub

    ''' <summary>
    ''' Action names are compared after ToLower, so case does not matter, and a name with no
    ''' matching Case does nothing. Most names map one-to-one to a designer command; close, filenew,
    ''' fileopen, filesave and pagescriptvb call the helpers below. None of the handlers in this
    ''' class passes filenew.
    ''' </summary>
    Private Sub RunButtonClick(ByVal action As String)
        Try
            Select Case action.ToLower
                Case "close"
                    ' SaveFile runs first and clears _isChanged when it writes, so FormClosing
                    ' does not ask again. Setting DialogResult to OK is what lets
                    ' ShowReportDesigner copy _layoutFile back to its caller.
                    SaveFile()
                    Me.DialogResult = Windows.Forms.DialogResult.OK
                    Me.Close()

                Case "filenew" : NewFile()
                Case "fileopen" : OpenFile()
                Case "pagesetup" : _dsnBuild.Execute(DataReports.Design.CommandType.PageSetup)
                Case "filesave" : SaveFile()
                Case "pagescriptvb" : AddVBScripts()
                Case "delete" : _dsnBuild.Execute(DataReports.Design.CommandType.Delete)
                Case "cut" : _dsnBuild.Execute(DataReports.Design.CommandType.Cut)
                Case "copy" : _dsnBuild.Execute(DataReports.Design.CommandType.Copy)
                Case "paste" : _dsnBuild.Execute(DataReports.Design.CommandType.Paste)
                Case "viewreportexplorer" : _dsnBuild.Execute(DataReports.Design.CommandType.ViewReportExplorer)
                Case "viewpropgrid" : _dsnBuild.Execute(DataReports.Design.CommandType.ViewPropGrid)
                Case "viewgrid" : _dsnBuild.Execute(DataReports.Design.CommandType.ViewGrid)
                Case "reordergroup" : _dsnBuild.Execute(DataReports.Design.CommandType.ReorderGroups)
                Case "editscript" : _dsnBuild.Execute(DataReports.Design.CommandType.EditScript)
                Case "undo" : _dsnBuild.Execute(DataReports.Design.CommandType.Undo)
                Case "redo" : _dsnBuild.Execute(DataReports.Design.CommandType.Redo)

                Case "alignleft" : _dsnBuild.Execute(DataReports.Design.CommandType.AlignLeft)
                Case "aligncenter" : _dsnBuild.Execute(DataReports.Design.CommandType.AlignCenter)
                Case "alignright" : _dsnBuild.Execute(DataReports.Design.CommandType.AlignRight)
                Case "aligntop" : _dsnBuild.Execute(DataReports.Design.CommandType.AlignTop)
                Case "alignmiddle" : _dsnBuild.Execute(DataReports.Design.CommandType.AlignMiddle)
                Case "alignbottom" : _dsnBuild.Execute(DataReports.Design.CommandType.AlignBottom)

                Case "equalwidth" : _dsnBuild.Execute(DataReports.Design.CommandType.EqualWidth)
                Case "equalheight" : _dsnBuild.Execute(DataReports.Design.CommandType.EqualHeight)
                Case "equalsize" : _dsnBuild.Execute(DataReports.Design.CommandType.EqualSize)

                Case "horizspaceequal" : _dsnBuild.Execute(DataReports.Design.CommandType.HorizSpaceEqual)
                Case "horizspaceincrease" : _dsnBuild.Execute(DataReports.Design.CommandType.HorizSpaceIncrease)
                Case "horizspacedecrease" : _dsnBuild.Execute(DataReports.Design.CommandType.HorizSpaceDecrease)
                Case "horizspaceremove" : _dsnBuild.Execute(DataReports.Design.CommandType.HorizSpaceRemove)

                Case "vertspaceequal" : _dsnBuild.Execute(DataReports.Design.CommandType.VertSpaceEqual)
                Case "vertspaceincrease" : _dsnBuild.Execute(DataReports.Design.CommandType.VertSpaceIncrease)
                Case "vertspacedecrease" : _dsnBuild.Execute(DataReports.Design.CommandType.VertSpaceDecrease)
                Case "vertspaceremove" : _dsnBuild.Execute(DataReports.Design.CommandType.VertSpaceRemove)

                Case "centerhoriz" : _dsnBuild.Execute(DataReports.Design.CommandType.CenterHoriz)
                Case "centervert" : _dsnBuild.Execute(DataReports.Design.CommandType.CenterVert)

                Case "aligntogrid" : _dsnBuild.Execute(DataReports.Design.CommandType.AlignToGrid)
                Case "sizetogrid" : _dsnBuild.Execute(DataReports.Design.CommandType.SizeToGrid)
                Case "sendtoback" : _dsnBuild.Execute(DataReports.Design.CommandType.SendToBack)
                Case "bringtofront" : _dsnBuild.Execute(DataReports.Design.CommandType.BringToFront)
            End Select
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' The designer starts an empty layout. The table is bound again and the path cleared only when
    ''' a table was passed; otherwise _layoutFile keeps the previous name, and a later plain save
    ''' writes to that file.
    ''' </summary>
    Private Sub NewFile()
        Try
            _dsnBuild.Execute(DataReports.Design.CommandType.FileNew)
            If _dataTbl IsNot Nothing Then
                _dsnBuild.Report.DataSource = _dataTbl
                _layoutFile = ""
                ShowCaption()
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' An empty name from the dialog keeps the current layout and path. The caption refresh and the
    ''' rebinding of the table run in either case.
    ''' </summary>
    Private Sub OpenFile()
        Dim flName As String = gDialogs.ShowOpenDialog("Open Report Template", ".xml", _layoutFile, False)
        Try
            If flName.Length > 0 Then
                _layoutFile = flName
                _dsnBuild.LoadLayout(_layoutFile)
            End If
            ShowCaption()
            If _dataTbl IsNot Nothing Then _dsnBuild.Report.DataSource = _dataTbl
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub
    ''' <summary>
    ''' Without save-as, it writes to _layoutFile, so a new template with an empty name is not
    ''' written and _isChanged stays True. With save-as, the dialog's result replaces the path, and
    ''' an empty result writes nothing. _isChanged is cleared only after SaveLayout returns, so a
    ''' failed write leaves the layout marked as unsaved.
    ''' </summary>
    Private Sub SaveFile()
        Dim flName As String = _layoutFile
        Try
            If _useSaveAs Then flName = gDialogs.ShowSaveDialog("Save Report Template As...", ".xml", _layoutFile, "", True, "")
            If flName.Length > 0 Then
                _layoutFile = flName
                _dsnBuild.Report.SaveLayout(_layoutFile)
                _isChanged = False
            End If
            ShowCaption()
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub
    Private Sub AddVBScripts()
        Try
            If MessageBox.Show("Do you want to add the default VB scripts for populating the Company information " & _
                               "image and text controls, and for printing the Report ID, page numbers & the " & _
                               "current date on the page footer?", _
                              "Add Script?", MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                Dim str As String = ""
                ' The file name is joined by plain string concatenation, so ResourceFolder must
                ' already end with a path separator for the file to be found.
                Dim fln As String = gFiles.ResourceFolder & "VBScript.txt"
                If System.IO.File.Exists(fln) Then
                    str = System.IO.File.ReadAllText(fln)
                    With _dsnBuild.Report
                        ' The whole file text replaces any existing report script, and the
                        ' language is set to VBScript to match it.
                        .ScriptLanguage = DataReports.ScriptLanguage.VBScript
                        .Script = str
                    End With
                    MessageBox.Show("Please refer to the User Guide to fine-tune these scripts and add " & _
                                    "the appropriate controls in each section.", "More Info")
                    ' Marks the layout as unsaved so that closing will prompt.
                    _isChanged = True
                Else
                    MessageBox.Show("The scripts file, '" & fln & "', is not available.", "File Not Found")
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub

#End Region

    Private Sub btnCompInfo_Click(sender As Object, e As EventArgs) Handles btnCompInfo.Click
        ' Opens the shared custom-report settings; nothing on this form is refreshed afterwards.
        gBase.ShowCustomReportSettings()
    End Sub
    ''' <summary>
    ''' After confirmation, replaces the current layout with a template chosen through gBase. An
    ''' empty choice or a path that does not exist leaves everything unchanged. The caption is set
    ''' before LoadLayout, and the table is bound again afterwards, as in ShowReportDesigner.
    ''' _isChanged is not touched, so edits made before the import still bring up the save prompt on
    ''' close.
    ''' </summary>
    Private Sub btnLayouts_Click(sender As Object, e As EventArgs) Handles btnLayouts.Click
        Try
            If MessageBox.Show("Do you want to start over with a new Report Template?", "Import Template?",
                               MessageBoxButtons.YesNo, MessageBoxIcon.Question) = DialogResult.Yes Then
                Dim pth As String = gBase.ChooseReportTemplate()
                If pth.Length > 0 Then
                    If System.IO.File.Exists(pth) Then
                        _layoutFile = pth
                        ShowCaption()
                        _dsnBuild.LoadLayout(_layoutFile)
                        Dim mstr As New MemoryStream
                        _dsnBuild.SaveLayout(mstr)
                        mstr.Position = 0
                        _dsnBuild.Report.DataSource = _dataTbl
                    End If
                End If
            End If
        Catch ex As Exception
            gLogs.WriteToLog(ex, True)
        End Try
    End Sub

End Class
