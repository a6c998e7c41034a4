<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDataEntry2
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

    'Required by the Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgDataEntry2))
    Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
    Me.btnOK = New System.Windows.Forms.ToolStripButton()
    Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
    Me.btnCancel = New System.Windows.Forms.ToolStripButton()
    Me.sepPwd = New System.Windows.Forms.ToolStripSeparator()
    Me.btnPwd = New System.Windows.Forms.ToolStripButton()
    Me.txtEntry1 = New System.Windows.Forms.TextBox()
    Me.lblEntry1 = New System.Windows.Forms.Label()
    Me.lblEntry2 = New System.Windows.Forms.Label()
    Me.txtEntry2 = New System.Windows.Forms.TextBox()
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
    Me.ToolStrip1.SuspendLayout()
    Me.TableLayoutPanel1.SuspendLayout()
    Me.SuspendLayout()
    '
    'ToolStrip1
    '
    Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnCancel, Me.sepPwd, Me.btnPwd})
    Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
    Me.ToolStrip1.Name = "ToolStrip1"
    Me.ToolStrip1.Size = New System.Drawing.Size(385, 25)
    Me.ToolStrip1.TabIndex = 4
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
    'sepPwd
    '
    Me.sepPwd.Name = "sepPwd"
    Me.sepPwd.Size = New System.Drawing.Size(6, 25)
    '
    'btnPwd
    '
    Me.btnPwd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.btnPwd.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnPwd.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.btnPwd.Name = "btnPwd"
    Me.btnPwd.Size = New System.Drawing.Size(71, 22)
    Me.btnPwd.Text = "Show/Hide"
    '
    'txtEntry1
    '
    Me.txtEntry1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtEntry1.BackColor = System.Drawing.Color.White
    Me.txtEntry1.ForeColor = System.Drawing.Color.Black
    Me.txtEntry1.Location = New System.Drawing.Point(123, 3)
    Me.txtEntry1.Name = "txtEntry1"
    Me.txtEntry1.Size = New System.Drawing.Size(196, 21)
    Me.txtEntry1.TabIndex = 0
    '
    'lblEntry1
    '
    Me.lblEntry1.Anchor = System.Windows.Forms.AnchorStyles.Left
    Me.lblEntry1.AutoSize = True
    Me.lblEntry1.BackColor = System.Drawing.Color.Transparent
    Me.lblEntry1.ForeColor = System.Drawing.Color.Black
    Me.lblEntry1.Location = New System.Drawing.Point(3, 6)
    Me.lblEntry1.Name = "lblEntry1"
    Me.lblEntry1.Size = New System.Drawing.Size(96, 15)
    Me.lblEntry1.TabIndex = 8
    Me.lblEntry1.Text = "Enter First Value"
    '
    'lblEntry2
    '
    Me.lblEntry2.Anchor = System.Windows.Forms.AnchorStyles.Left
    Me.lblEntry2.AutoSize = True
    Me.lblEntry2.BackColor = System.Drawing.Color.Transparent
    Me.lblEntry2.ForeColor = System.Drawing.Color.Black
    Me.lblEntry2.Location = New System.Drawing.Point(3, 33)
    Me.lblEntry2.Name = "lblEntry2"
    Me.lblEntry2.Size = New System.Drawing.Size(114, 15)
    Me.lblEntry2.TabIndex = 14
    Me.lblEntry2.Text = "Enter Second Value"
    '
    'txtEntry2
    '
    Me.txtEntry2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.txtEntry2.BackColor = System.Drawing.Color.White
    Me.txtEntry2.ForeColor = System.Drawing.Color.Black
    Me.txtEntry2.Location = New System.Drawing.Point(123, 30)
    Me.txtEntry2.Name = "txtEntry2"
    Me.txtEntry2.Size = New System.Drawing.Size(196, 21)
    Me.txtEntry2.TabIndex = 1
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
    Me.TableLayoutPanel1.ColumnCount = 2
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.TableLayoutPanel1.Controls.Add(Me.lblEntry1, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.txtEntry2, 1, 1)
    Me.TableLayoutPanel1.Controls.Add(Me.lblEntry2, 0, 1)
    Me.TableLayoutPanel1.Controls.Add(Me.txtEntry1, 1, 0)
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(28, 41)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 3
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(322, 83)
    Me.TableLayoutPanel1.TabIndex = 0
    '
    'dlgDataEntry2
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.ClientSize = New System.Drawing.Size(385, 127)
    Me.Controls.Add(Me.TableLayoutPanel1)
    Me.Controls.Add(Me.ToolStrip1)
    Me.DoubleBuffered = True
    Me.Font = New System.Drawing.Font("Arial", 9.0!)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.MinimumSize = New System.Drawing.Size(401, 166)
    Me.Name = "dlgDataEntry2"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
    Me.Text = "Enter Values"
    Me.ToolStrip1.ResumeLayout(False)
    Me.ToolStrip1.PerformLayout()
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.TableLayoutPanel1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub

  Friend WithEvents ToolStrip1 As ToolStrip
  Friend WithEvents btnOK As ToolStripButton
  Friend WithEvents btnCancel As ToolStripButton
  Friend WithEvents txtEntry1 As TextBox
  Friend WithEvents lblEntry1 As Label
  Friend WithEvents lblEntry2 As Label
  Friend WithEvents txtEntry2 As TextBox
  Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
  Friend WithEvents sepCancel As ToolStripSeparator
  Friend WithEvents sepPwd As ToolStripSeparator
  Friend WithEvents btnPwd As ToolStripButton
End Class
