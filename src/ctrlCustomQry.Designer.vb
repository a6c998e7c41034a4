<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlCustomQry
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
        Me.lblAction = New System.Windows.Forms.Label()
        Me.cboAction = New System.Windows.Forms.ComboBox()
        Me.lblFields = New System.Windows.Forms.Label()
        Me.lstFields = New System.Windows.Forms.CheckedListBox()
        Me.lblValue1 = New System.Windows.Forms.Label()
        Me.cboValue1 = New System.Windows.Forms.ComboBox()
        Me.lblValue2 = New System.Windows.Forms.Label()
        Me.cboValue2 = New System.Windows.Forms.ComboBox()
        Me.lblValue3 = New System.Windows.Forms.Label()
        Me.cboValue3 = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'lblAction
        '
        Me.lblAction.AutoSize = True
        Me.lblAction.Location = New System.Drawing.Point(10, 12)
        Me.lblAction.Name = "lblAction"
        Me.lblAction.Size = New System.Drawing.Size(90, 15)
        Me.lblAction.TabIndex = 0
        Me.lblAction.Text = "Custom Action:"
        '
        'cboAction
        '
        Me.cboAction.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAction.FormattingEnabled = True
        Me.cboAction.Location = New System.Drawing.Point(120, 8)
        Me.cboAction.Name = "cboAction"
        Me.cboAction.Size = New System.Drawing.Size(260, 23)
        Me.cboAction.TabIndex = 1
        '
        'lblFields
        '
        Me.lblFields.AutoSize = True
        Me.lblFields.Location = New System.Drawing.Point(10, 44)
        Me.lblFields.Name = "lblFields"
        Me.lblFields.Size = New System.Drawing.Size(60, 15)
        Me.lblFields.TabIndex = 2
        Me.lblFields.Text = "Fields:"
        '
        'lstFields
        '
        Me.lstFields.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.lstFields.CheckOnClick = True
        Me.lstFields.FormattingEnabled = True
        Me.lstFields.Location = New System.Drawing.Point(10, 64)
        Me.lstFields.Name = "lstFields"
        Me.lstFields.Size = New System.Drawing.Size(300, 328)
        Me.lstFields.TabIndex = 3
        '
        'lblValue1
        '
        Me.lblValue1.AutoSize = True
        Me.lblValue1.Location = New System.Drawing.Point(330, 44)
        Me.lblValue1.Name = "lblValue1"
        Me.lblValue1.Size = New System.Drawing.Size(60, 15)
        Me.lblValue1.TabIndex = 4
        Me.lblValue1.Text = "Value:"
        '
        'cboValue1
        '
        Me.cboValue1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboValue1.FormattingEnabled = True
        Me.cboValue1.Location = New System.Drawing.Point(330, 64)
        Me.cboValue1.Name = "cboValue1"
        Me.cboValue1.Size = New System.Drawing.Size(480, 23)
        Me.cboValue1.TabIndex = 5
        '
        'lblValue2
        '
        Me.lblValue2.AutoSize = True
        Me.lblValue2.Location = New System.Drawing.Point(330, 100)
        Me.lblValue2.Name = "lblValue2"
        Me.lblValue2.Size = New System.Drawing.Size(60, 15)
        Me.lblValue2.TabIndex = 6
        Me.lblValue2.Text = "Value:"
        '
        'cboValue2
        '
        Me.cboValue2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboValue2.FormattingEnabled = True
        Me.cboValue2.Location = New System.Drawing.Point(330, 120)
        Me.cboValue2.Name = "cboValue2"
        Me.cboValue2.Size = New System.Drawing.Size(480, 23)
        Me.cboValue2.TabIndex = 7
        '
        'lblValue3
        '
        Me.lblValue3.AutoSize = True
        Me.lblValue3.Location = New System.Drawing.Point(330, 156)
        Me.lblValue3.Name = "lblValue3"
        Me.lblValue3.Size = New System.Drawing.Size(60, 15)
        Me.lblValue3.TabIndex = 8
        Me.lblValue3.Text = "Value:"
        '
        'cboValue3
        '
        Me.cboValue3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDown
        Me.cboValue3.FormattingEnabled = True
        Me.cboValue3.Location = New System.Drawing.Point(330, 176)
        Me.cboValue3.Name = "cboValue3"
        Me.cboValue3.Size = New System.Drawing.Size(480, 23)
        Me.cboValue3.TabIndex = 9
        '
        'ctrlCustomQry
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.lblAction)
        Me.Controls.Add(Me.cboAction)
        Me.Controls.Add(Me.lblFields)
        Me.Controls.Add(Me.lstFields)
        Me.Controls.Add(Me.lblValue1)
        Me.Controls.Add(Me.cboValue1)
        Me.Controls.Add(Me.lblValue2)
        Me.Controls.Add(Me.cboValue2)
        Me.Controls.Add(Me.lblValue3)
        Me.Controls.Add(Me.cboValue3)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctrlCustomQry"
        Me.Size = New System.Drawing.Size(828, 402)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblAction As Label
    Friend WithEvents cboAction As ComboBox
    Friend WithEvents lblFields As Label
    Friend WithEvents lstFields As CheckedListBox
    Friend WithEvents lblValue1 As Label
    Friend WithEvents cboValue1 As ComboBox
    Friend WithEvents lblValue2 As Label
    Friend WithEvents cboValue2 As ComboBox
    Friend WithEvents lblValue3 As Label
    Friend WithEvents cboValue3 As ComboBox
End Class
