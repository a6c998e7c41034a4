<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlRichText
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlRichText))
        Me.mnuLineSpacing = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miSpace1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miSpace15 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miSpace2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.btnFontApplyDefault = New System.Windows.Forms.ToolStripButton()
        Me.miFontSetDefault = New System.Windows.Forms.ToolStripButton()
        Me.cboFont = New System.Windows.Forms.ToolStripComboBox()
        Me.cboFontSize = New System.Windows.Forms.ToolStripComboBox()
        Me.btnSpace = New System.Windows.Forms.ToolStripButton()
        Me.btnReColor = New System.Windows.Forms.ToolStripButton()
        Me.btnFont = New System.Windows.Forms.ToolStripButton()
        Me.btnAlignLeft = New System.Windows.Forms.ToolStripButton()
        Me.btnAlignCtr = New System.Windows.Forms.ToolStripButton()
        Me.btnAlignRt = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBullets = New System.Windows.Forms.ToolStripButton()
        Me.btnBulletsOff = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnIndentLft = New System.Windows.Forms.ToolStripButton()
        Me.btnIndentRt = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBold = New System.Windows.Forms.ToolStripButton()
        Me.btnItalic = New System.Windows.Forms.ToolStripButton()
        Me.btnUnderline = New System.Windows.Forms.ToolStripButton()
        Me.btnNormal = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUndo = New System.Windows.Forms.ToolStripButton()
        Me.btnRedo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFind = New System.Windows.Forms.ToolStripButton()
        Me.btnReplace = New System.Windows.Forms.ToolStripButton()
        Me.rtfToolbar = New System.Windows.Forms.ToolStrip()
        Me.lblFieldName = New System.Windows.Forms.ToolStripLabel()
        Me.btnImage = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miAddImageFile = New System.Windows.Forms.ToolStripMenuItem()
        Me.miAddImagePaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuLineSpacing.SuspendLayout()
        Me.rtfToolbar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuLineSpacing
        '
        Me.mnuLineSpacing.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuLineSpacing.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miSpace1, Me.miSpace15, Me.miSpace2})
        Me.mnuLineSpacing.Name = "mnuScan"
        Me.mnuLineSpacing.Size = New System.Drawing.Size(142, 70)
        '
        'miSpace1
        '
        Me.miSpace1.Image = CType(resources.GetObject("miSpace1.Image"), System.Drawing.Image)
        Me.miSpace1.Name = "miSpace1"
        Me.miSpace1.Size = New System.Drawing.Size(141, 22)
        Me.miSpace1.Text = "Single Space"
        '
        'miSpace15
        '
        Me.miSpace15.Image = CType(resources.GetObject("miSpace15.Image"), System.Drawing.Image)
        Me.miSpace15.Name = "miSpace15"
        Me.miSpace15.Size = New System.Drawing.Size(141, 22)
        Me.miSpace15.Text = "1-1/2 Space"
        '
        'miSpace2
        '
        Me.miSpace2.Image = CType(resources.GetObject("miSpace2.Image"), System.Drawing.Image)
        Me.miSpace2.Name = "miSpace2"
        Me.miSpace2.Size = New System.Drawing.Size(141, 22)
        Me.miSpace2.Text = "Double Space"
        '
        'btnFontApplyDefault
        '
        Me.btnFontApplyDefault.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFontApplyDefault.Image = CType(resources.GetObject("btnFontApplyDefault.Image"), System.Drawing.Image)
        Me.btnFontApplyDefault.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFontApplyDefault.Name = "btnFontApplyDefault"
        Me.btnFontApplyDefault.Size = New System.Drawing.Size(23, 20)
        Me.btnFontApplyDefault.Text = "Apply Default Font"
        '
        'miFontSetDefault
        '
        Me.miFontSetDefault.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.miFontSetDefault.Image = CType(resources.GetObject("miFontSetDefault.Image"), System.Drawing.Image)
        Me.miFontSetDefault.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.miFontSetDefault.Name = "miFontSetDefault"
        Me.miFontSetDefault.Size = New System.Drawing.Size(23, 20)
        Me.miFontSetDefault.Text = "Set Current Font as Default"
        '
        'cboFont
        '
        Me.cboFont.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFont.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFont.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFont.Name = "cboFont"
        Me.cboFont.Size = New System.Drawing.Size(120, 23)
        '
        'cboFontSize
        '
        Me.cboFontSize.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFontSize.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFontSize.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFontSize.Name = "cboFontSize"
        Me.cboFontSize.Size = New System.Drawing.Size(75, 23)
        '
        'btnSpace
        '
        Me.btnSpace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSpace.Image = CType(resources.GetObject("btnSpace.Image"), System.Drawing.Image)
        Me.btnSpace.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSpace.Name = "btnSpace"
        Me.btnSpace.Size = New System.Drawing.Size(23, 20)
        Me.btnSpace.Text = "Line Spacing"
        '
        'btnReColor
        '
        Me.btnReColor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnReColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReColor.Image = CType(resources.GetObject("btnReColor.Image"), System.Drawing.Image)
        Me.btnReColor.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReColor.Name = "btnReColor"
        Me.btnReColor.Size = New System.Drawing.Size(23, 20)
        Me.btnReColor.Text = "Change Font Style"
        '
        'btnFont
        '
        Me.btnFont.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFont.Image = CType(resources.GetObject("btnFont.Image"), System.Drawing.Image)
        Me.btnFont.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFont.Name = "btnFont"
        Me.btnFont.Size = New System.Drawing.Size(23, 20)
        Me.btnFont.Text = "Change Font Style"
        '
        'btnAlignLeft
        '
        Me.btnAlignLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignLeft.Image = CType(resources.GetObject("btnAlignLeft.Image"), System.Drawing.Image)
        Me.btnAlignLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAlignLeft.Name = "btnAlignLeft"
        Me.btnAlignLeft.Size = New System.Drawing.Size(23, 20)
        Me.btnAlignLeft.Text = "Align Text Left"
        '
        'btnAlignCtr
        '
        Me.btnAlignCtr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignCtr.Image = CType(resources.GetObject("btnAlignCtr.Image"), System.Drawing.Image)
        Me.btnAlignCtr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAlignCtr.Name = "btnAlignCtr"
        Me.btnAlignCtr.Size = New System.Drawing.Size(23, 20)
        Me.btnAlignCtr.Text = "Align Text Center"
        '
        'btnAlignRt
        '
        Me.btnAlignRt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignRt.Image = CType(resources.GetObject("btnAlignRt.Image"), System.Drawing.Image)
        Me.btnAlignRt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAlignRt.Name = "btnAlignRt"
        Me.btnAlignRt.Size = New System.Drawing.Size(23, 20)
        Me.btnAlignRt.Text = "Align Text Right"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 23)
        '
        'btnBullets
        '
        Me.btnBullets.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnBullets.Image = CType(resources.GetObject("btnBullets.Image"), System.Drawing.Image)
        Me.btnBullets.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBullets.Name = "btnBullets"
        Me.btnBullets.Size = New System.Drawing.Size(23, 20)
        Me.btnBullets.Text = "Add Bullets"
        '
        'btnBulletsOff
        '
        Me.btnBulletsOff.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnBulletsOff.Image = CType(resources.GetObject("btnBulletsOff.Image"), System.Drawing.Image)
        Me.btnBulletsOff.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBulletsOff.Name = "btnBulletsOff"
        Me.btnBulletsOff.Size = New System.Drawing.Size(23, 20)
        Me.btnBulletsOff.Text = "Remove Bullets"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 23)
        '
        'btnIndentLft
        '
        Me.btnIndentLft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnIndentLft.Image = CType(resources.GetObject("btnIndentLft.Image"), System.Drawing.Image)
        Me.btnIndentLft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnIndentLft.Name = "btnIndentLft"
        Me.btnIndentLft.Size = New System.Drawing.Size(23, 20)
        Me.btnIndentLft.Text = "Indent Left"
        '
        'btnIndentRt
        '
        Me.btnIndentRt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnIndentRt.Image = CType(resources.GetObject("btnIndentRt.Image"), System.Drawing.Image)
        Me.btnIndentRt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnIndentRt.Name = "btnIndentRt"
        Me.btnIndentRt.Size = New System.Drawing.Size(23, 20)
        Me.btnIndentRt.Text = "Indent Right"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 23)
        '
        'btnBold
        '
        Me.btnBold.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnBold.Image = CType(resources.GetObject("btnBold.Image"), System.Drawing.Image)
        Me.btnBold.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBold.Name = "btnBold"
        Me.btnBold.Size = New System.Drawing.Size(23, 20)
        Me.btnBold.Text = "Bold Font"
        '
        'btnItalic
        '
        Me.btnItalic.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnItalic.Image = CType(resources.GetObject("btnItalic.Image"), System.Drawing.Image)
        Me.btnItalic.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnItalic.Name = "btnItalic"
        Me.btnItalic.Size = New System.Drawing.Size(23, 20)
        Me.btnItalic.Text = "Italic Font"
        '
        'btnUnderline
        '
        Me.btnUnderline.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUnderline.Image = CType(resources.GetObject("btnUnderline.Image"), System.Drawing.Image)
        Me.btnUnderline.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUnderline.Name = "btnUnderline"
        Me.btnUnderline.Size = New System.Drawing.Size(23, 20)
        Me.btnUnderline.Text = "Underline"
        '
        'btnNormal
        '
        Me.btnNormal.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnNormal.Image = CType(resources.GetObject("btnNormal.Image"), System.Drawing.Image)
        Me.btnNormal.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNormal.Name = "btnNormal"
        Me.btnNormal.Size = New System.Drawing.Size(23, 20)
        Me.btnNormal.Text = "Normal Font"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 23)
        '
        'btnUndo
        '
        Me.btnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUndo.Image = CType(resources.GetObject("btnUndo.Image"), System.Drawing.Image)
        Me.btnUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(23, 20)
        Me.btnUndo.Text = "Undo Last Action"
        '
        'btnRedo
        '
        Me.btnRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRedo.Image = CType(resources.GetObject("btnRedo.Image"), System.Drawing.Image)
        Me.btnRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRedo.Name = "btnRedo"
        Me.btnRedo.Size = New System.Drawing.Size(23, 20)
        Me.btnRedo.Text = "Redo Last Action"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 23)
        '
        'btnFind
        '
        Me.btnFind.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFind.Image = CType(resources.GetObject("btnFind.Image"), System.Drawing.Image)
        Me.btnFind.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFind.Name = "btnFind"
        Me.btnFind.Size = New System.Drawing.Size(23, 20)
        Me.btnFind.Text = "Find Text"
        '
        'btnReplace
        '
        Me.btnReplace.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReplace.Image = CType(resources.GetObject("btnReplace.Image"), System.Drawing.Image)
        Me.btnReplace.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReplace.Name = "btnReplace"
        Me.btnReplace.Size = New System.Drawing.Size(23, 20)
        Me.btnReplace.Text = "Find/Replace Text"
        '
        'rtfToolbar
        '
        Me.rtfToolbar.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.rtfToolbar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFieldName, Me.cboFont, Me.cboFontSize, Me.btnFontApplyDefault, Me.miFontSetDefault, Me.btnSpace, Me.btnReColor, Me.btnFont, Me.btnAlignLeft, Me.btnAlignCtr, Me.btnAlignRt, Me.ToolStripSeparator4, Me.btnBullets, Me.btnBulletsOff, Me.ToolStripSeparator5, Me.btnIndentLft, Me.btnIndentRt, Me.ToolStripSeparator6, Me.btnBold, Me.btnItalic, Me.btnUnderline, Me.btnNormal, Me.ToolStripSeparator7, Me.btnImage, Me.btnUndo, Me.btnRedo, Me.ToolStripSeparator9, Me.btnFind, Me.btnReplace})
        Me.rtfToolbar.Location = New System.Drawing.Point(0, 0)
        Me.rtfToolbar.Name = "rtfToolbar"
        Me.rtfToolbar.Padding = New System.Windows.Forms.Padding(3)
        Me.rtfToolbar.Size = New System.Drawing.Size(306, 29)
        Me.rtfToolbar.TabIndex = 0
        Me.rtfToolbar.Text = "ToolStrip1"
        '
        'lblFieldName
        '
        Me.lblFieldName.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFieldName.ForeColor = System.Drawing.Color.Red
        Me.lblFieldName.Name = "lblFieldName"
        Me.lblFieldName.Size = New System.Drawing.Size(69, 20)
        Me.lblFieldName.Text = "Field Name"
        '
        'btnImage
        '
        Me.btnImage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnImage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miAddImageFile, Me.miAddImagePaste})
        Me.btnImage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnImage.Name = "btnImage"
        Me.btnImage.Size = New System.Drawing.Size(71, 18)
        Me.btnImage.Text = "Add Image"
        Me.btnImage.ToolTipText = "Insert Image File"
        '
        'miAddImageFile
        '
        Me.miAddImageFile.Name = "miAddImageFile"
        Me.miAddImageFile.Size = New System.Drawing.Size(167, 22)
        Me.miAddImageFile.Text = "Select Image File"
        '
        'miAddImagePaste
        '
        Me.miAddImagePaste.Name = "miAddImagePaste"
        Me.miAddImagePaste.ShowShortcutKeys = False
        Me.miAddImagePaste.Size = New System.Drawing.Size(167, 22)
        Me.miAddImagePaste.Text = "Paste from Clipboard"
        '
        'ctrlRichText
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Controls.Add(Me.rtfToolbar)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ForeColor = System.Drawing.Color.Black
        Me.Name = "ctrlRichText"
        Me.Size = New System.Drawing.Size(306, 219)
        Me.mnuLineSpacing.ResumeLayout(False)
        Me.rtfToolbar.ResumeLayout(False)
        Me.rtfToolbar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents mnuLineSpacing As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miSpace1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miSpace15 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miSpace2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnFontApplyDefault As System.Windows.Forms.ToolStripButton
    Friend WithEvents miFontSetDefault As System.Windows.Forms.ToolStripButton
    Friend WithEvents cboFont As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents cboFontSize As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents btnSpace As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReColor As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnFont As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAlignLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAlignCtr As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAlignRt As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnBullets As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnBulletsOff As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnIndentLft As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnIndentRt As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnBold As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnItalic As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnUnderline As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNormal As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnFind As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnReplace As System.Windows.Forms.ToolStripButton
    Friend WithEvents rtfToolbar As System.Windows.Forms.ToolStrip
    Friend WithEvents lblFieldName As System.Windows.Forms.ToolStripLabel
    Friend WithEvents btnImage As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents miAddImageFile As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miAddImagePaste As System.Windows.Forms.ToolStripMenuItem

End Class
