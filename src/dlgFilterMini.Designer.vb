<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgFilterMini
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFilterMini))
		Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
		Me.btnOK = New System.Windows.Forms.ToolStripButton()
		Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
		Me.btnCancel = New System.Windows.Forms.ToolStripButton()
		Me.sepClear = New System.Windows.Forms.ToolStripSeparator()
		Me.btnClear = New System.Windows.Forms.ToolStripButton()
		Me.pnlWhere = New System.Windows.Forms.TableLayoutPanel()
		Me.cboWhereFlds = New System.Windows.Forms.ComboBox()
		Me.cboOps = New System.Windows.Forms.ComboBox()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label7 = New System.Windows.Forms.Label()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.txtWhere = New System.Windows.Forms.TextBox()
		Me.ToolStrip1.SuspendLayout()
		Me.pnlWhere.SuspendLayout()
		Me.SuspendLayout()
		'
		'ToolStrip1
		'
		Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnCancel, Me.sepClear, Me.btnClear})
		Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
		Me.ToolStrip1.Name = "ToolStrip1"
		Me.ToolStrip1.Size = New System.Drawing.Size(524, 25)
		Me.ToolStrip1.TabIndex = 0
		Me.ToolStrip1.Text = "ToolStrip1"
		'
		'btnOK
		'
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
		'sepClear
		'
		Me.sepClear.Name = "sepClear"
		Me.sepClear.Size = New System.Drawing.Size(6, 25)
		'
		'btnClear
		'
		Me.btnClear.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnClear.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnClear.Name = "btnClear"
		Me.btnClear.Size = New System.Drawing.Size(71, 22)
		Me.btnClear.Text = "Clear Filter"
		'
		'pnlWhere
		'
		Me.pnlWhere.AutoSize = True
		Me.pnlWhere.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
		Me.pnlWhere.BackColor = System.Drawing.Color.Transparent
		Me.pnlWhere.ColumnCount = 3
		Me.pnlWhere.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.pnlWhere.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.pnlWhere.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.pnlWhere.Controls.Add(Me.cboWhereFlds, 0, 1)
		Me.pnlWhere.Controls.Add(Me.cboOps, 1, 1)
		Me.pnlWhere.Controls.Add(Me.Label4, 0, 0)
		Me.pnlWhere.Controls.Add(Me.Label7, 2, 0)
		Me.pnlWhere.Controls.Add(Me.Label1, 1, 0)
		Me.pnlWhere.Controls.Add(Me.txtWhere, 2, 1)
		Me.pnlWhere.Location = New System.Drawing.Point(22, 42)
		Me.pnlWhere.Name = "pnlWhere"
		Me.pnlWhere.RowCount = 2
		Me.pnlWhere.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
		Me.pnlWhere.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.pnlWhere.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.pnlWhere.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.pnlWhere.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
		Me.pnlWhere.Size = New System.Drawing.Size(482, 53)
		Me.pnlWhere.TabIndex = 1
		'
		'cboWhereFlds
		'
		Me.cboWhereFlds.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.cboWhereFlds.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
		Me.cboWhereFlds.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
		Me.cboWhereFlds.BackColor = System.Drawing.Color.White
		Me.cboWhereFlds.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboWhereFlds.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboWhereFlds.ForeColor = System.Drawing.Color.Black
		Me.cboWhereFlds.FormattingEnabled = True
		Me.cboWhereFlds.Location = New System.Drawing.Point(3, 28)
		Me.cboWhereFlds.Name = "cboWhereFlds"
		Me.cboWhereFlds.Size = New System.Drawing.Size(218, 22)
		Me.cboWhereFlds.TabIndex = 0
		'
		'cboOps
		'
		Me.cboOps.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.cboOps.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
		Me.cboOps.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
		Me.cboOps.BackColor = System.Drawing.Color.White
		Me.cboOps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboOps.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.cboOps.ForeColor = System.Drawing.Color.Black
		Me.cboOps.FormattingEnabled = True
		Me.cboOps.Location = New System.Drawing.Point(227, 28)
		Me.cboOps.Name = "cboOps"
		Me.cboOps.Size = New System.Drawing.Size(102, 22)
		Me.cboOps.TabIndex = 1
		'
		'Label4
		'
		Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.Label4.AutoSize = True
		Me.Label4.BackColor = System.Drawing.Color.Transparent
		Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!)
		Me.Label4.ForeColor = System.Drawing.Color.Black
		Me.Label4.Location = New System.Drawing.Point(3, 5)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(90, 15)
		Me.Label4.TabIndex = 49
		Me.Label4.Text = "Choose Field..."
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label7
		'
		Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.Label7.AutoSize = True
		Me.Label7.BackColor = System.Drawing.Color.Transparent
		Me.Label7.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.Label7.ForeColor = System.Drawing.Color.Black
		Me.Label7.Location = New System.Drawing.Point(335, 5)
		Me.Label7.Name = "Label7"
		Me.Label7.Size = New System.Drawing.Size(69, 15)
		Me.Label7.TabIndex = 51
		Me.Label7.Text = "Enter Value"
		Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label1
		'
		Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.Label1.AutoSize = True
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!)
		Me.Label1.ForeColor = System.Drawing.Color.Black
		Me.Label1.Location = New System.Drawing.Point(227, 5)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(102, 15)
		Me.Label1.TabIndex = 52
		Me.Label1.Text = "Choose Operator"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'txtWhere
		'
		Me.txtWhere.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.txtWhere.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtWhere.Location = New System.Drawing.Point(335, 29)
		Me.txtWhere.Name = "txtWhere"
		Me.txtWhere.Size = New System.Drawing.Size(144, 20)
		Me.txtWhere.TabIndex = 2
		'
		'dlgFilterMini
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.ClientSize = New System.Drawing.Size(524, 119)
		Me.ControlBox = False
		Me.Controls.Add(Me.pnlWhere)
		Me.Controls.Add(Me.ToolStrip1)
		Me.DoubleBuffered = True
		Me.Font = New System.Drawing.Font("Arial", 9.0!)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "dlgFilterMini"
		Me.Text = "Create A Filter"
		Me.ToolStrip1.ResumeLayout(False)
		Me.ToolStrip1.PerformLayout()
		Me.pnlWhere.ResumeLayout(False)
		Me.pnlWhere.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub

  Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
  Friend WithEvents btnOK As System.Windows.Forms.ToolStripButton
  Friend WithEvents btnCancel As System.Windows.Forms.ToolStripButton
  Friend WithEvents pnlWhere As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents Label7 As System.Windows.Forms.Label
  Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents cboWhereFlds As System.Windows.Forms.ComboBox
	Friend WithEvents cboOps As System.Windows.Forms.ComboBox
	Friend WithEvents txtWhere As System.Windows.Forms.TextBox
	Friend WithEvents Label1 As System.Windows.Forms.Label
	Friend WithEvents sepClear As ToolStripSeparator
	Friend WithEvents btnClear As ToolStripButton
	Friend WithEvents sepCancel As ToolStripSeparator
End Class
