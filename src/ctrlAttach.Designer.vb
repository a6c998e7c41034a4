<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlAttach
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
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
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlAttach))
        Me.lst = New System.Windows.Forms.ListBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnAdd = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miAddFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepScan = New System.Windows.Forms.ToolStripSeparator()
        Me.miScanImg = New System.Windows.Forms.ToolStripMenuItem()
        Me.miScanImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.miSelectScanner = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepAttachOutlook = New System.Windows.Forms.ToolStripSeparator()
        Me.miAttachOutlookMsgs = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepClipbrd = New System.Windows.Forms.ToolStripSeparator()
        Me.miAttachText = New System.Windows.Forms.ToolStripMenuItem()
        Me.miAttachFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.miAttachImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.sep0 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOpen = New System.Windows.Forms.ToolStripButton()
        Me.btnReAttach = New System.Windows.Forms.ToolStripButton()
        Me.sep1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.sepCount = New System.Windows.Forms.ToolStripSeparator()
        Me.lblCount = New System.Windows.Forms.ToolStripLabel()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.mnuOpts = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miRename = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1.SuspendLayout()
        Me.mnuOpts.SuspendLayout()
        Me.SuspendLayout()
        '
        'lst
        '
        Me.lst.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lst.BackColor = System.Drawing.Color.White
        Me.lst.ForeColor = System.Drawing.Color.Black
        Me.lst.FormattingEnabled = True
        Me.lst.ItemHeight = 15
        Me.lst.Location = New System.Drawing.Point(3, 28)
        Me.lst.Name = "lst"
        Me.lst.Size = New System.Drawing.Size(283, 79)
        Me.lst.TabIndex = 0
        '
        'ToolStrip1
        '
        Me.ToolStrip1.AutoSize = False
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAdd, Me.sep0, Me.btnOpen, Me.btnReAttach, Me.sep1, Me.btnDelete, Me.sepCount, Me.lblCount})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(289, 25)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnAdd
        '
        Me.btnAdd.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miAddFile, Me.sepScan, Me.miScanImg, Me.sepAttachOutlook, Me.miAttachOutlookMsgs, Me.sepClipbrd, Me.miAttachText, Me.miAttachFiles, Me.miAttachImage})
        Me.btnAdd.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(40, 22)
        Me.btnAdd.Text = "Add"
        Me.btnAdd.ToolTipText = "Add New File"
        '
        'miAddFile
        '
        Me.miAddFile.Name = "miAddFile"
        Me.miAddFile.Size = New System.Drawing.Size(212, 22)
        Me.miAddFile.Text = "Browse for File"
        '
        'sepScan
        '
        Me.sepScan.Name = "sepScan"
        Me.sepScan.Size = New System.Drawing.Size(209, 6)
        '
        'miScanImg
        '
        Me.miScanImg.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miScanImage, Me.miSelectScanner})
        Me.miScanImg.Name = "miScanImg"
        Me.miScanImg.Size = New System.Drawing.Size(212, 22)
        Me.miScanImg.Text = "Scanner/Digital Camera"
        '
        'miScanImage
        '
        Me.miScanImage.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.miScanImage.Image = CType(resources.GetObject("miScanImage.Image"), System.Drawing.Image)
        Me.miScanImage.Name = "miScanImage"
        Me.miScanImage.Size = New System.Drawing.Size(152, 22)
        Me.miScanImage.Text = "Scan Image"
        '
        'miSelectScanner
        '
        Me.miSelectScanner.Image = CType(resources.GetObject("miSelectScanner.Image"), System.Drawing.Image)
        Me.miSelectScanner.Name = "miSelectScanner"
        Me.miSelectScanner.Size = New System.Drawing.Size(152, 22)
        Me.miSelectScanner.Text = "Select Scanner"
        '
        'sepAttachOutlook
        '
        Me.sepAttachOutlook.Name = "sepAttachOutlook"
        Me.sepAttachOutlook.Size = New System.Drawing.Size(209, 6)
        '
        'miAttachOutlookMsgs
        '
        Me.miAttachOutlookMsgs.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miAttachOutlookMsgs.Name = "miAttachOutlookMsgs"
        Me.miAttachOutlookMsgs.Size = New System.Drawing.Size(212, 22)
        Me.miAttachOutlookMsgs.Text = "Attach Outlook Message(s)"
        '
        'sepClipbrd
        '
        Me.sepClipbrd.Name = "sepClipbrd"
        Me.sepClipbrd.Size = New System.Drawing.Size(209, 6)
        '
        'miAttachText
        '
        Me.miAttachText.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miAttachText.Name = "miAttachText"
        Me.miAttachText.Size = New System.Drawing.Size(212, 22)
        Me.miAttachText.Text = "Attach Text from Clipboard"
        '
        'miAttachFiles
        '
        Me.miAttachFiles.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miAttachFiles.Name = "miAttachFiles"
        Me.miAttachFiles.Size = New System.Drawing.Size(212, 22)
        Me.miAttachFiles.Text = "Attach File(s) from Clipboard"
        '
        'miAttachImage
        '
        Me.miAttachImage.Name = "miAttachImage"
        Me.miAttachImage.Size = New System.Drawing.Size(212, 22)
        Me.miAttachImage.Text = "Attach Image from Clipboard"
        '
        'sep0
        '
        Me.sep0.Name = "sep0"
        Me.sep0.Size = New System.Drawing.Size(6, 25)
        '
        'btnOpen
        '
        Me.btnOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(37, 22)
        Me.btnOpen.Text = "Open"
        Me.btnOpen.ToolTipText = "Open File"
        '
        'btnReAttach
        '
        Me.btnReAttach.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReAttach.Name = "btnReAttach"
        Me.btnReAttach.Size = New System.Drawing.Size(56, 22)
        Me.btnReAttach.Text = "ReAttach"
        Me.btnReAttach.ToolTipText = "Save Changes"
        '
        'sep1
        '
        Me.sep1.Name = "sep1"
        Me.sep1.Size = New System.Drawing.Size(6, 25)
        '
        'btnDelete
        '
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(41, 22)
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.ToolTipText = "Delete File"
        '
        'sepCount
        '
        Me.sepCount.Name = "sepCount"
        Me.sepCount.Size = New System.Drawing.Size(6, 25)
        '
        'lblCount
        '
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(13, 22)
        Me.lblCount.Text = "0"
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(253, 59)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(10, 21)
        Me.txtFileName.TabIndex = 3
        Me.txtFileName.Visible = False
        '
        'mnuOpts
        '
        Me.mnuOpts.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuOpts.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miRename})
        Me.mnuOpts.Name = "mnuGrid"
        Me.mnuOpts.Size = New System.Drawing.Size(186, 26)
        '
        'miRename
        '
        Me.miRename.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miRename.Name = "miRename"
        Me.miRename.Size = New System.Drawing.Size(185, 22)
        Me.miRename.Text = "Rename Attachment"
        '
        'ctrlAttach
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.txtFileName)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.lst)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctrlAttach"
        Me.Size = New System.Drawing.Size(289, 111)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.mnuOpts.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lst As System.Windows.Forms.ListBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents sep0 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReAttach As System.Windows.Forms.ToolStripButton
    Friend WithEvents sep1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepCount As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblCount As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnAdd As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents miAddFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepScan As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miScanImg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miScanImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miSelectScanner As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents sepAttachOutlook As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miAttachOutlookMsgs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miAttachText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miAttachFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miAttachImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepClipbrd As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuOpts As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miRename As System.Windows.Forms.ToolStripMenuItem

End Class
