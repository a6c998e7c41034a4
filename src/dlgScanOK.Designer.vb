<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgScanOK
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
    Me.Label8 = New System.Windows.Forms.Label()
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
    Me.Label1 = New System.Windows.Forms.Label()
    Me.btnScan = New System.Windows.Forms.Button()
    Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
    Me.btnOK = New System.Windows.Forms.ToolStripButton()
    Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
    Me.btnCancel = New System.Windows.Forms.ToolStripButton()
    Me.TableLayoutPanel1.SuspendLayout()
    Me.ToolStrip1.SuspendLayout()
    Me.SuspendLayout()
    '
    'Label8
    '
    Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.Label8.AutoSize = True
    Me.Label8.BackColor = System.Drawing.Color.Transparent
    Me.Label8.ForeColor = System.Drawing.Color.Black
    Me.Label8.Location = New System.Drawing.Point(74, 42)
    Me.Label8.Name = "Label8"
    Me.Label8.Size = New System.Drawing.Size(249, 15)
    Me.Label8.TabIndex = 28
    Me.Label8.Text = "or click 'Cancel' to discard the scanned item."
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
    Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
    Me.TableLayoutPanel1.ColumnCount = 1
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.Label8, 0, 1)
    Me.TableLayoutPanel1.Controls.Add(Me.btnScan, 0, 3)
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(13, 49)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 5
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(397, 133)
    Me.TableLayoutPanel1.TabIndex = 0
    '
    'Label1
    '
    Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Top
    Me.Label1.BackColor = System.Drawing.Color.Transparent
    Me.Label1.ForeColor = System.Drawing.Color.Black
    Me.Label1.Location = New System.Drawing.Point(38, 0)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(321, 42)
    Me.Label1.TabIndex = 33
    Me.Label1.Text = "If the scan was successful, click 'OK', else click 'Re-Scan' to scan the item aga" & _
    "in,"
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
    '
    'btnScan
    '
    Me.btnScan.Anchor = System.Windows.Forms.AnchorStyles.None
    Me.btnScan.BackColor = System.Drawing.Color.WhiteSmoke
    Me.btnScan.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnScan.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnScan.Location = New System.Drawing.Point(138, 80)
    Me.btnScan.Name = "btnScan"
    Me.btnScan.Size = New System.Drawing.Size(120, 28)
    Me.btnScan.TabIndex = 0
    Me.btnScan.TabStop = False
    Me.btnScan.Text = "   Re-Scan"
    Me.btnScan.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.btnScan.UseVisualStyleBackColor = False
    '
    'ToolStrip1
    '
    Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnCancel})
    Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
    Me.ToolStrip1.Name = "ToolStrip1"
    Me.ToolStrip1.Size = New System.Drawing.Size(422, 25)
    Me.ToolStrip1.TabIndex = 513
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
    'dlgScanOK
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.ClientSize = New System.Drawing.Size(422, 187)
    Me.ControlBox = False
    Me.Controls.Add(Me.ToolStrip1)
    Me.Controls.Add(Me.TableLayoutPanel1)
    Me.DoubleBuffered = True
    Me.Font = New System.Drawing.Font("Arial", 9.0!)
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "dlgScanOK"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Verify Scan Results"
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.TableLayoutPanel1.PerformLayout()
    Me.ToolStrip1.ResumeLayout(False)
    Me.ToolStrip1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents Label8 As Label
  Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
  Friend WithEvents btnScan As Button
  Friend WithEvents Label1 As Label
  Friend WithEvents ToolStrip1 As ToolStrip
  Friend WithEvents btnOK As ToolStripButton
  Friend WithEvents btnCancel As ToolStripButton
  Friend WithEvents sepCancel As ToolStripSeparator
End Class
