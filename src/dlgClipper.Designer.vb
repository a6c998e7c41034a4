<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgClipper
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgClipper))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.sepZoom = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripLabel1 = New System.Windows.Forms.ToolStripLabel()
        Me.cboZoom = New System.Windows.Forms.ToolStripComboBox()
        Me.btnRotate = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miRotateRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRotateLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepRotate = New System.Windows.Forms.ToolStripSeparator()
        Me.miFlipVertical = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFlipHorizontal = New System.Windows.Forms.ToolStripMenuItem()
        Me.picImage = New System.Windows.Forms.PictureBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.picOriginal = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1.SuspendLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        CType(Me.picOriginal, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnCancel, Me.sepZoom, Me.ToolStripLabel1, Me.cboZoom, Me.btnRotate})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(764, 25)
        Me.ToolStrip1.TabIndex = 7
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnOK
        '
        Me.btnOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(61, 22)
        Me.btnOK.Text = "Continue"
        '
        'sepCancel
        '
        Me.sepCancel.Name = "sepCancel"
        Me.sepCancel.Size = New System.Drawing.Size(6, 25)
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(50, 22)
        Me.btnCancel.Text = "Cancel"
        '
        'sepZoom
        '
        Me.sepZoom.Name = "sepZoom"
        Me.sepZoom.Size = New System.Drawing.Size(6, 25)
        '
        'ToolStripLabel1
        '
        Me.ToolStripLabel1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ToolStripLabel1.Name = "ToolStripLabel1"
        Me.ToolStripLabel1.Size = New System.Drawing.Size(39, 22)
        Me.ToolStripLabel1.Text = "Zoom"
        '
        'cboZoom
        '
        Me.cboZoom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboZoom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboZoom.BackColor = System.Drawing.Color.White
        Me.cboZoom.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboZoom.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cboZoom.ForeColor = System.Drawing.Color.Black
        Me.cboZoom.Name = "cboZoom"
        Me.cboZoom.Size = New System.Drawing.Size(121, 25)
        '
        'btnRotate
        '
        Me.btnRotate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnRotate.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miRotateRight, Me.miRotateLeft, Me.sepRotate, Me.miFlipVertical, Me.miFlipHorizontal})
        Me.btnRotate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRotate.Image = CType(resources.GetObject("btnRotate.Image"), System.Drawing.Image)
        Me.btnRotate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRotate.Name = "btnRotate"
        Me.btnRotate.Size = New System.Drawing.Size(79, 22)
        Me.btnRotate.Text = "Rotate/Flip"
        '
        'miRotateRight
        '
        Me.miRotateRight.Name = "miRotateRight"
        Me.miRotateRight.Size = New System.Drawing.Size(152, 22)
        Me.miRotateRight.Text = "Rotate Right"
        '
        'miRotateLeft
        '
        Me.miRotateLeft.Name = "miRotateLeft"
        Me.miRotateLeft.Size = New System.Drawing.Size(152, 22)
        Me.miRotateLeft.Text = "Rotate Left"
        '
        'sepRotate
        '
        Me.sepRotate.Name = "sepRotate"
        Me.sepRotate.Size = New System.Drawing.Size(149, 6)
        '
        'miFlipVertical
        '
        Me.miFlipVertical.Name = "miFlipVertical"
        Me.miFlipVertical.Size = New System.Drawing.Size(152, 22)
        Me.miFlipVertical.Text = "Flip Vertical"
        '
        'miFlipHorizontal
        '
        Me.miFlipHorizontal.Name = "miFlipHorizontal"
        Me.miFlipHorizontal.Size = New System.Drawing.Size(152, 22)
        Me.miFlipHorizontal.Text = "Flip Horizontal"
        '
        'picImage
        '
        Me.picImage.BackColor = System.Drawing.Color.Transparent
        Me.picImage.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picImage.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picImage.Location = New System.Drawing.Point(3, 3)
        Me.picImage.Name = "picImage"
        Me.picImage.Size = New System.Drawing.Size(734, 408)
        Me.picImage.TabIndex = 8
        Me.picImage.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.AutoScroll = True
        Me.Panel1.Controls.Add(Me.picOriginal)
        Me.Panel1.Controls.Add(Me.picImage)
        Me.Panel1.Location = New System.Drawing.Point(12, 28)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(740, 422)
        Me.Panel1.TabIndex = 9
        '
        'picOriginal
        '
        Me.picOriginal.BackColor = System.Drawing.Color.Transparent
        Me.picOriginal.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.picOriginal.Cursor = System.Windows.Forms.Cursors.Cross
        Me.picOriginal.Location = New System.Drawing.Point(-12, 3)
        Me.picOriginal.Name = "picOriginal"
        Me.picOriginal.Size = New System.Drawing.Size(78, 56)
        Me.picOriginal.TabIndex = 10
        Me.picOriginal.TabStop = False
        Me.picOriginal.Visible = False
        '
        'dlgClipper
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(764, 462)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "dlgClipper"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Image Clipper"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        CType(Me.picImage, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        CType(Me.picOriginal, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents sepZoom As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripLabel1 As System.Windows.Forms.ToolStripLabel
    Friend WithEvents cboZoom As System.Windows.Forms.ToolStripComboBox
    Friend WithEvents picOriginal As System.Windows.Forms.PictureBox
    Friend WithEvents sepCancel As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnRotate As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents miRotateRight As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miRotateLeft As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepRotate As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miFlipVertical As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFlipHorizontal As System.Windows.Forms.ToolStripMenuItem
End Class
