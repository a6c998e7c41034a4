<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlCustomOpts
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.sepReset = New System.Windows.Forms.ToolStripSeparator()
        Me.btnResetLbls = New System.Windows.Forms.ToolStripButton()
        Me.sepReset2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnResetFields = New System.Windows.Forms.ToolStripButton()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Textbox0 = New System.Windows.Forms.TextBox()
        Me.Label0 = New System.Windows.Forms.Label()
        Me.Checkbox0 = New System.Windows.Forms.CheckBox()
        Me.lblCustom0 = New System.Windows.Forms.Label()
        Me.lblDefault0 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.ToolStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.White
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnCancel, Me.sepReset, Me.btnResetLbls, Me.sepReset2, Me.btnResetFields})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(803, 25)
        Me.ToolStrip1.TabIndex = 5
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnOK
        '
        Me.btnOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ForeColor = System.Drawing.Color.Green
        Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(92, 22)
        Me.btnOK.Text = "Save Changes"
        '
        'sepCancel
        '
        Me.sepCancel.Name = "sepCancel"
        Me.sepCancel.Size = New System.Drawing.Size(6, 25)
        '
        'btnCancel
        '
        Me.btnCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ForeColor = System.Drawing.Color.Red
        Me.btnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(103, 22)
        Me.btnCancel.Text = "Cancel Changes"
        '
        'sepReset
        '
        Me.sepReset.Name = "sepReset"
        Me.sepReset.Size = New System.Drawing.Size(6, 25)
        '
        'btnResetLbls
        '
        Me.btnResetLbls.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetLbls.ForeColor = System.Drawing.Color.MediumBlue
        Me.btnResetLbls.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnResetLbls.Name = "btnResetLbls"
        Me.btnResetLbls.Size = New System.Drawing.Size(85, 22)
        Me.btnResetLbls.Text = "Reset Labels"
        '
        'sepReset2
        '
        Me.sepReset2.Name = "sepReset2"
        Me.sepReset2.Size = New System.Drawing.Size(6, 25)
        '
        'btnResetFields
        '
        Me.btnResetFields.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnResetFields.ForeColor = System.Drawing.Color.Purple
        Me.btnResetFields.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnResetFields.Name = "btnResetFields"
        Me.btnResetFields.Size = New System.Drawing.Size(121, 22)
        Me.btnResetFields.Text = "Reset Visible Fields"
        '
        'lblTitle
        '
        Me.lblTitle.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTitle.ForeColor = System.Drawing.Color.Black
        Me.lblTitle.Location = New System.Drawing.Point(13, 30)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.Size = New System.Drawing.Size(777, 27)
        Me.lblTitle.TabIndex = 21
        Me.lblTitle.Text = "Form Title"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblTitle.UseMnemonic = False
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.Textbox0)
        Me.Panel1.Controls.Add(Me.Label0)
        Me.Panel1.Controls.Add(Me.Checkbox0)
        Me.Panel1.Controls.Add(Me.lblCustom0)
        Me.Panel1.Controls.Add(Me.lblDefault0)
        Me.Panel1.ForeColor = System.Drawing.Color.Black
        Me.Panel1.Location = New System.Drawing.Point(3, 3)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(784, 310)
        Me.Panel1.TabIndex = 20
        '
        'Textbox0
        '
        Me.Textbox0.BackColor = System.Drawing.Color.White
        Me.Textbox0.ForeColor = System.Drawing.Color.Black
        Me.Textbox0.Location = New System.Drawing.Point(307, 39)
        Me.Textbox0.Name = "Textbox0"
        Me.Textbox0.Size = New System.Drawing.Size(276, 21)
        Me.Textbox0.TabIndex = 0
        '
        'Label0
        '
        Me.Label0.AutoSize = True
        Me.Label0.BackColor = System.Drawing.Color.Transparent
        Me.Label0.ForeColor = System.Drawing.Color.Black
        Me.Label0.Location = New System.Drawing.Point(17, 42)
        Me.Label0.Name = "Label0"
        Me.Label0.Size = New System.Drawing.Size(62, 15)
        Me.Label0.TabIndex = 8
        Me.Label0.Text = "Label Text"
        '
        'Checkbox0
        '
        Me.Checkbox0.BackColor = System.Drawing.Color.Transparent
        Me.Checkbox0.Location = New System.Drawing.Point(598, 41)
        Me.Checkbox0.Name = "Checkbox0"
        Me.Checkbox0.Size = New System.Drawing.Size(157, 19)
        Me.Checkbox0.TabIndex = 17
        Me.Checkbox0.Text = "Show on Form"
        Me.Checkbox0.UseVisualStyleBackColor = False
        '
        'lblCustom0
        '
        Me.lblCustom0.AutoSize = True
        Me.lblCustom0.BackColor = System.Drawing.Color.Transparent
        Me.lblCustom0.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCustom0.ForeColor = System.Drawing.Color.Black
        Me.lblCustom0.Location = New System.Drawing.Point(304, 16)
        Me.lblCustom0.Name = "lblCustom0"
        Me.lblCustom0.Size = New System.Drawing.Size(85, 15)
        Me.lblCustom0.TabIndex = 16
        Me.lblCustom0.Text = "Custom Label"
        '
        'lblDefault0
        '
        Me.lblDefault0.AutoSize = True
        Me.lblDefault0.BackColor = System.Drawing.Color.Transparent
        Me.lblDefault0.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDefault0.ForeColor = System.Drawing.Color.Black
        Me.lblDefault0.Location = New System.Drawing.Point(17, 16)
        Me.lblDefault0.Name = "lblDefault0"
        Me.lblDefault0.Size = New System.Drawing.Size(81, 15)
        Me.lblDefault0.TabIndex = 15
        Me.lblDefault0.Text = "Default Label"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.AutoScroll = True
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Location = New System.Drawing.Point(3, 60)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(797, 343)
        Me.Panel2.TabIndex = 22
        '
        'ctrlCustomOpts
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctrlCustomOpts"
        Me.Size = New System.Drawing.Size(803, 417)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnOK As ToolStripButton
    Friend WithEvents btnResetLbls As ToolStripButton
    Friend WithEvents sepReset2 As ToolStripSeparator
    Friend WithEvents btnResetFields As ToolStripButton
    Friend WithEvents lblTitle As Label
    Friend WithEvents Panel1 As Panel
    Friend WithEvents Textbox0 As TextBox
    Friend WithEvents Label0 As Label
    Friend WithEvents Checkbox0 As CheckBox
    Friend WithEvents lblCustom0 As Label
    Friend WithEvents lblDefault0 As Label
    Friend WithEvents sepReset As ToolStripSeparator
    Friend WithEvents btnCancel As ToolStripButton
    Friend WithEvents sepCancel As ToolStripSeparator
    Friend WithEvents Panel2 As Panel
End Class
