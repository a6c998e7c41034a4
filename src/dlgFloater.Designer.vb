<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgFloater
    Inherits baseDlg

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFloater))
        Me.txtData = New System.Windows.Forms.TextBox()
        Me.lstData = New System.Windows.Forms.ListBox()
        Me.txtRTF = New System.Windows.Forms.RichTextBox()
        Me.picBox = New System.Windows.Forms.PictureBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.sepSave = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.sepEmail = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEmail = New System.Windows.Forms.ToolStripButton()
        Me.sepClipboard = New System.Windows.Forms.ToolStripSeparator()
        Me.btnClipboard = New System.Windows.Forms.ToolStripButton()
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'txtData
        '
        Me.txtData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtData.BackColor = System.Drawing.Color.White
        Me.txtData.ForeColor = System.Drawing.Color.Black
        Me.txtData.Location = New System.Drawing.Point(12, 37)
        Me.txtData.Multiline = True
        Me.txtData.Name = "txtData"
        Me.txtData.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtData.Size = New System.Drawing.Size(400, 124)
        Me.txtData.TabIndex = 0
        '
        'lstData
        '
        Me.lstData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lstData.BackColor = System.Drawing.Color.White
        Me.lstData.ForeColor = System.Drawing.Color.Black
        Me.lstData.FormattingEnabled = True
        Me.lstData.ItemHeight = 15
        Me.lstData.Location = New System.Drawing.Point(12, 37)
        Me.lstData.Name = "lstData"
        Me.lstData.Size = New System.Drawing.Size(400, 124)
        Me.lstData.TabIndex = 3
        '
        'txtRTF
        '
        Me.txtRTF.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtRTF.BackColor = System.Drawing.Color.White
        Me.txtRTF.ForeColor = System.Drawing.Color.Black
        Me.txtRTF.Location = New System.Drawing.Point(12, 37)
        Me.txtRTF.Name = "txtRTF"
        Me.txtRTF.Size = New System.Drawing.Size(400, 124)
        Me.txtRTF.TabIndex = 0
        Me.txtRTF.Text = ""
        '
        'picBox
        '
        Me.picBox.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.picBox.BackColor = System.Drawing.Color.White
        Me.picBox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.picBox.Location = New System.Drawing.Point(12, 37)
        Me.picBox.Name = "picBox"
        Me.picBox.Size = New System.Drawing.Size(400, 124)
        Me.picBox.TabIndex = 4
        Me.picBox.TabStop = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnCancel, Me.sepSave, Me.btnSave, Me.sepEmail, Me.btnEmail, Me.sepClipboard, Me.btnClipboard})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(422, 25)
        Me.ToolStrip1.TabIndex = 7
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnOK
        '
        Me.btnOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(44, 22)
        Me.btnOK.Text = "Close"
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
        'sepSave
        '
        Me.sepSave.Name = "sepSave"
        Me.sepSave.Size = New System.Drawing.Size(6, 25)
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(38, 22)
        Me.btnSave.Text = "Save"
        '
        'sepEmail
        '
        Me.sepEmail.Name = "sepEmail"
        Me.sepEmail.Size = New System.Drawing.Size(6, 25)
        '
        'btnEmail
        '
        Me.btnEmail.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnEmail.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEmail.Name = "btnEmail"
        Me.btnEmail.Size = New System.Drawing.Size(43, 22)
        Me.btnEmail.Text = "Email"
        '
        'sepClipboard
        '
        Me.sepClipboard.Name = "sepClipboard"
        Me.sepClipboard.Size = New System.Drawing.Size(6, 25)
        '
        'btnClipboard
        '
        Me.btnClipboard.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClipboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClipboard.Name = "btnClipboard"
        Me.btnClipboard.Size = New System.Drawing.Size(65, 22)
        Me.btnClipboard.Text = "Clipboard"
        Me.btnClipboard.ToolTipText = "Copy to Clipboard"
        '
        'dlgFloater
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(422, 171)
        Me.Controls.Add(Me.txtData)
        Me.Controls.Add(Me.picBox)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.txtRTF)
        Me.Controls.Add(Me.lstData)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "dlgFloater"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Additional Information"
        CType(Me.picBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtData As TextBox
    Friend WithEvents lstData As ListBox
    Friend WithEvents txtRTF As RichTextBox
    Friend WithEvents picBox As PictureBox
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnOK As ToolStripButton
    Friend WithEvents btnCancel As ToolStripButton
    Friend WithEvents sepEmail As ToolStripSeparator
    Friend WithEvents btnEmail As ToolStripButton
    Friend WithEvents btnSave As ToolStripButton
    Friend WithEvents sepSave As ToolStripSeparator
    Friend WithEvents sepClipboard As ToolStripSeparator
    Friend WithEvents btnClipboard As ToolStripButton
    Friend WithEvents sepCancel As ToolStripSeparator
End Class
