<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class fEdit
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fEdit))
        Me.mnuAttach = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miAttachOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepAttachX = New System.Windows.Forms.ToolStripSeparator()
        Me.miAttachOutlookMsgs = New System.Windows.Forms.ToolStripMenuItem()
        Me.miAttachText = New System.Windows.Forms.ToolStripMenuItem()
        Me.miAttachFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.miAttachImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUtils = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.miResave = New System.Windows.Forms.ToolStripMenuItem()
        Me.miDeduplicate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.miExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.miExportDisplayed = New System.Windows.Forms.ToolStripMenuItem()
        Me.miExportRecord = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepUserFilter = New System.Windows.Forms.ToolStripSeparator()
        Me.miUserFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.miUserFilterClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepTemplates = New System.Windows.Forms.ToolStripSeparator()
        Me.miCustomColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.miDefaultColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlFlds = New System.Windows.Forms.Panel()
        Me.pnlInfo = New System.Windows.Forms.Panel()
        Me.chkSaveEdit = New System.Windows.Forms.CheckBox()
        Me.chkStayOnTop = New System.Windows.Forms.CheckBox()
        Me.btnSaveNew = New System.Windows.Forms.Button()
        Me.lblEditInfo = New System.Windows.Forms.Label()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepSave = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.sepAttach = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAttach = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.sepCustom = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCustom = New System.Windows.Forms.ToolStripButton()
        Me.sepColor = New System.Windows.Forms.ToolStripSeparator()
        Me.btnColor = New System.Windows.Forms.ToolStripButton()
        Me.sepClip = New System.Windows.Forms.ToolStripSeparator()
        Me.btnClip = New System.Windows.Forms.ToolStripButton()
        Me.mnuAttach.SuspendLayout()
        Me.mnuUtils.SuspendLayout()
        Me.pnlInfo.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuAttach
        '
        Me.mnuAttach.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuAttach.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miAttachOpen, Me.sepAttachX, Me.miAttachOutlookMsgs, Me.miAttachText, Me.miAttachFiles, Me.miAttachImage})
        Me.mnuAttach.Name = "mnuAttach"
        Me.mnuAttach.Size = New System.Drawing.Size(231, 120)
        '
        'miAttachOpen
        '
        Me.miAttachOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miAttachOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miAttachOpen.Name = "miAttachOpen"
        Me.miAttachOpen.Size = New System.Drawing.Size(230, 22)
        Me.miAttachOpen.Text = "Open Attachments"
        '
        'sepAttachX
        '
        Me.sepAttachX.Name = "sepAttachX"
        Me.sepAttachX.Size = New System.Drawing.Size(227, 6)
        '
        'miAttachOutlookMsgs
        '
        Me.miAttachOutlookMsgs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miAttachOutlookMsgs.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miAttachOutlookMsgs.Name = "miAttachOutlookMsgs"
        Me.miAttachOutlookMsgs.Size = New System.Drawing.Size(230, 22)
        Me.miAttachOutlookMsgs.Text = "Attach Outlook Message(s)"
        '
        'miAttachText
        '
        Me.miAttachText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miAttachText.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miAttachText.Name = "miAttachText"
        Me.miAttachText.Size = New System.Drawing.Size(230, 22)
        Me.miAttachText.Text = "Attach Text from Clipboard"
        '
        'miAttachFiles
        '
        Me.miAttachFiles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miAttachFiles.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miAttachFiles.Name = "miAttachFiles"
        Me.miAttachFiles.Size = New System.Drawing.Size(230, 22)
        Me.miAttachFiles.Text = "Attach File(s) from Clipboard"
        '
        'miAttachImage
        '
        Me.miAttachImage.Name = "miAttachImage"
        Me.miAttachImage.Size = New System.Drawing.Size(230, 22)
        Me.miAttachImage.Text = "Attach Image from Clipboard"
        '
        'mnuUtils
        '
        Me.mnuUtils.AccessibleDescription = ""
        Me.mnuUtils.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuUtils.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miImport, Me.miRefresh, Me.miResave, Me.miDeduplicate, Me.ToolStripSeparator1, Me.miExport, Me.miExportDisplayed, Me.miExportRecord, Me.sepUserFilter, Me.miUserFilter, Me.miUserFilterClear, Me.sepTemplates, Me.miCustomColor, Me.miDefaultColor})
        Me.mnuUtils.Name = "mnuUtils"
        Me.mnuUtils.Size = New System.Drawing.Size(217, 264)
        '
        'miImport
        '
        Me.miImport.Name = "miImport"
        Me.miImport.Size = New System.Drawing.Size(216, 22)
        Me.miImport.Tag = "x"
        Me.miImport.Text = "Import Data"
        '
        'miRefresh
        '
        Me.miRefresh.Name = "miRefresh"
        Me.miRefresh.Size = New System.Drawing.Size(216, 22)
        Me.miRefresh.Tag = "x"
        Me.miRefresh.Text = "Reload Data"
        '
        'miResave
        '
        Me.miResave.Name = "miResave"
        Me.miResave.Size = New System.Drawing.Size(216, 22)
        Me.miResave.Tag = "x"
        Me.miResave.Text = "Resave Records"
        '
        'miDeduplicate
        '
        Me.miDeduplicate.Name = "miDeduplicate"
        Me.miDeduplicate.Size = New System.Drawing.Size(216, 22)
        Me.miDeduplicate.Tag = "x"
        Me.miDeduplicate.Text = "De-Duplicate Records"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(213, 6)
        '
        'miExport
        '
        Me.miExport.Name = "miExport"
        Me.miExport.Size = New System.Drawing.Size(216, 22)
        Me.miExport.Tag = "x"
        Me.miExport.Text = "Export All Data"
        '
        'miExportDisplayed
        '
        Me.miExportDisplayed.Name = "miExportDisplayed"
        Me.miExportDisplayed.Size = New System.Drawing.Size(216, 22)
        Me.miExportDisplayed.Tag = "x"
        Me.miExportDisplayed.Text = "Export Displayed Records"
        '
        'miExportRecord
        '
        Me.miExportRecord.Name = "miExportRecord"
        Me.miExportRecord.Size = New System.Drawing.Size(216, 22)
        Me.miExportRecord.Tag = "x"
        Me.miExportRecord.Text = "Export Selected Record"
        '
        'sepUserFilter
        '
        Me.sepUserFilter.Name = "sepUserFilter"
        Me.sepUserFilter.Size = New System.Drawing.Size(213, 6)
        '
        'miUserFilter
        '
        Me.miUserFilter.Name = "miUserFilter"
        Me.miUserFilter.Size = New System.Drawing.Size(216, 22)
        Me.miUserFilter.Tag = "x"
        Me.miUserFilter.Text = "Edit User Filter"
        '
        'miUserFilterClear
        '
        Me.miUserFilterClear.Name = "miUserFilterClear"
        Me.miUserFilterClear.Size = New System.Drawing.Size(216, 22)
        Me.miUserFilterClear.Tag = "x"
        Me.miUserFilterClear.Text = "Clear User Filter"
        '
        'sepTemplates
        '
        Me.sepTemplates.Name = "sepTemplates"
        Me.sepTemplates.Size = New System.Drawing.Size(213, 6)
        '
        'miCustomColor
        '
        Me.miCustomColor.Name = "miCustomColor"
        Me.miCustomColor.Size = New System.Drawing.Size(216, 22)
        Me.miCustomColor.Text = "Customize Form Color"
        '
        'miDefaultColor
        '
        Me.miDefaultColor.Name = "miDefaultColor"
        Me.miDefaultColor.Size = New System.Drawing.Size(216, 22)
        Me.miDefaultColor.Text = "Default Form Color"
        '
        'pnlFlds
        '
        Me.pnlFlds.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlFlds.AutoScroll = True
        Me.pnlFlds.AutoScrollMargin = New System.Drawing.Size(10, 10)
        Me.pnlFlds.BackColor = System.Drawing.Color.Transparent
        Me.pnlFlds.Location = New System.Drawing.Point(8, 28)
        Me.pnlFlds.Name = "pnlFlds"
        Me.pnlFlds.Size = New System.Drawing.Size(463, 91)
        Me.pnlFlds.TabIndex = 0
        '
        'pnlInfo
        '
        Me.pnlInfo.BackColor = System.Drawing.Color.White
        Me.pnlInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlInfo.Controls.Add(Me.chkSaveEdit)
        Me.pnlInfo.Controls.Add(Me.chkStayOnTop)
        Me.pnlInfo.Controls.Add(Me.btnSaveNew)
        Me.pnlInfo.Controls.Add(Me.lblEditInfo)
        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlInfo.Location = New System.Drawing.Point(0, 125)
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Size = New System.Drawing.Size(480, 33)
        Me.pnlInfo.TabIndex = 8
        '
        'chkSaveEdit
        '
        Me.chkSaveEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.chkSaveEdit.AutoSize = True
        Me.chkSaveEdit.Location = New System.Drawing.Point(252, 6)
        Me.chkSaveEdit.Name = "chkSaveEdit"
        Me.chkSaveEdit.Size = New System.Drawing.Size(74, 19)
        Me.chkSaveEdit.TabIndex = 3
        Me.chkSaveEdit.Text = "Edit Next"
        Me.chkSaveEdit.UseVisualStyleBackColor = True
        '
        'chkStayOnTop
        '
        Me.chkStayOnTop.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.chkStayOnTop.AutoSize = True
        Me.chkStayOnTop.Location = New System.Drawing.Point(377, 6)
        Me.chkStayOnTop.Name = "chkStayOnTop"
        Me.chkStayOnTop.Size = New System.Drawing.Size(89, 19)
        Me.chkStayOnTop.TabIndex = 2
        Me.chkStayOnTop.Text = "Stay on Top"
        Me.chkStayOnTop.UseVisualStyleBackColor = True
        '
        'btnSaveNew
        '
        Me.btnSaveNew.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnSaveNew.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveNew.Location = New System.Drawing.Point(332, 4)
        Me.btnSaveNew.Name = "btnSaveNew"
        Me.btnSaveNew.Size = New System.Drawing.Size(113, 23)
        Me.btnSaveNew.TabIndex = 1
        Me.btnSaveNew.Text = "Save & Add New"
        Me.btnSaveNew.UseMnemonic = False
        Me.btnSaveNew.UseVisualStyleBackColor = True
        '
        'lblEditInfo
        '
        Me.lblEditInfo.AutoSize = True
        Me.lblEditInfo.Location = New System.Drawing.Point(10, 7)
        Me.lblEditInfo.Name = "lblEditInfo"
        Me.lblEditInfo.Size = New System.Drawing.Size(62, 15)
        Me.lblEditInfo.TabIndex = 0
        Me.lblEditInfo.Text = "Editor Info"
        '
        'btnOK
        '
        Me.btnOK.AutoToolTip = False
        Me.btnOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOK.ForeColor = System.Drawing.Color.Green
        Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(85, 22)
        Me.btnOK.Text = "Save && Close"
        '
        'sepSave
        '
        Me.sepSave.Name = "sepSave"
        Me.sepSave.Size = New System.Drawing.Size(6, 25)
        '
        'btnCancel
        '
        Me.btnCancel.AutoToolTip = False
        Me.btnCancel.ForeColor = System.Drawing.Color.Red
        Me.btnCancel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(50, 22)
        Me.btnCancel.Text = "Cancel"
        '
        'sepAttach
        '
        Me.sepAttach.Name = "sepAttach"
        Me.sepAttach.Size = New System.Drawing.Size(6, 25)
        '
        'btnAttach
        '
        Me.btnAttach.AutoToolTip = False
        Me.btnAttach.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnAttach.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAttach.Name = "btnAttach"
        Me.btnAttach.Size = New System.Drawing.Size(79, 22)
        Me.btnAttach.Text = "Attachments"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCustom, Me.btnCustom, Me.sepSave, Me.btnCancel, Me.sepAttach, Me.btnAttach, Me.sepColor, Me.btnColor, Me.sepClip, Me.btnClip})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(480, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'sepCustom
        '
        Me.sepCustom.Name = "sepCustom"
        Me.sepCustom.Size = New System.Drawing.Size(6, 25)
        '
        'btnCustom
        '
        Me.btnCustom.AutoToolTip = False
        Me.btnCustom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnCustom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCustom.Name = "btnCustom"
        Me.btnCustom.Size = New System.Drawing.Size(90, 22)
        Me.btnCustom.Text = "Custom Action"
        '
        'sepColor
        '
        Me.sepColor.Name = "sepColor"
        Me.sepColor.Size = New System.Drawing.Size(6, 25)
        '
        'btnColor
        '
        Me.btnColor.AccessibleDescription = ""
        Me.btnColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnColor.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(78, 22)
        Me.btnColor.Text = "Field Colors"
        '
        'sepClip
        '
        Me.sepClip.Name = "sepClip"
        Me.sepClip.Size = New System.Drawing.Size(6, 25)
        '
        'btnClip
        '
        Me.btnClip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClip.Image = CType(resources.GetObject("btnClip.Image"), System.Drawing.Image)
        Me.btnClip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClip.Name = "btnClip"
        Me.btnClip.Size = New System.Drawing.Size(23, 22)
        Me.btnClip.ToolTipText = "Copy Form to Clipboard"
        '
        'fEdit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(480, 158)
        Me.Controls.Add(Me.pnlInfo)
        Me.Controls.Add(Me.pnlFlds)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "fEdit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.mnuAttach.ResumeLayout(False)
        Me.mnuUtils.ResumeLayout(False)
        Me.pnlInfo.ResumeLayout(False)
        Me.pnlInfo.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuAttach As ContextMenuStrip
    Friend WithEvents miAttachOutlookMsgs As ToolStripMenuItem
    Friend WithEvents miAttachText As ToolStripMenuItem
    Friend WithEvents miAttachFiles As ToolStripMenuItem
    Friend WithEvents miAttachOpen As ToolStripMenuItem
    Friend WithEvents sepAttachX As ToolStripSeparator
    Friend WithEvents mnuUtils As ContextMenuStrip
    Friend WithEvents miImport As ToolStripMenuItem
    Friend WithEvents miRefresh As ToolStripMenuItem
    Friend WithEvents miResave As ToolStripMenuItem
    Friend WithEvents miDeduplicate As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents miExport As ToolStripMenuItem
    Friend WithEvents miExportDisplayed As ToolStripMenuItem
    Friend WithEvents miExportRecord As ToolStripMenuItem
    Friend WithEvents sepUserFilter As ToolStripSeparator
    Friend WithEvents miUserFilter As ToolStripMenuItem
    Friend WithEvents miUserFilterClear As ToolStripMenuItem
    Friend WithEvents sepTemplates As ToolStripSeparator
    Friend WithEvents miCustomColor As ToolStripMenuItem
    Friend WithEvents miDefaultColor As ToolStripMenuItem
    Friend WithEvents pnlFlds As Panel
    Friend WithEvents pnlInfo As Panel
    Friend WithEvents lblEditInfo As Label
    Friend WithEvents btnOK As ToolStripButton
    Friend WithEvents sepSave As ToolStripSeparator
    Friend WithEvents btnCancel As ToolStripButton
    Friend WithEvents sepAttach As ToolStripSeparator
    Friend WithEvents btnAttach As ToolStripButton
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents sepColor As ToolStripSeparator
    Friend WithEvents btnColor As ToolStripButton
    Friend WithEvents btnSaveNew As Button
    Friend WithEvents sepCustom As ToolStripSeparator
    Friend WithEvents btnCustom As ToolStripButton
    Friend WithEvents chkStayOnTop As CheckBox
    Friend WithEvents sepClip As ToolStripSeparator
    Friend WithEvents btnClip As ToolStripButton
    Friend WithEvents chkSaveEdit As CheckBox
    Friend WithEvents miAttachImage As ToolStripMenuItem
End Class
