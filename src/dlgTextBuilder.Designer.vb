<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgTextBuilder
	Inherits baseDlg

	'Form overrides dispose to clean up the component list.
	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub Dispose(ByVal disposing As Boolean)
		If disposing AndAlso components IsNot Nothing Then
			components.Dispose()
		End If
		MyBase.Dispose(disposing)
	End Sub

	'Required by the Windows Form Designer
	Private components As System.ComponentModel.IContainer

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.  
	'Do not modify it using the code editor.
	<System.Diagnostics.DebuggerStepThrough()> _
	Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgTextBuilder))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
		Me.btnOK = New System.Windows.Forms.ToolStripButton()
		Me.btnCancel = New System.Windows.Forms.ToolStripButton()
		Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
		Me.Label4 = New System.Windows.Forms.Label()
		Me.Label2 = New System.Windows.Forms.Label()
		Me.lblHelp = New System.Windows.Forms.Label()
		Me.cboFields = New System.Windows.Forms.ComboBox()
		Me.Label5 = New System.Windows.Forms.Label()
		Me.btnClear = New System.Windows.Forms.Button()
		Me.txt0 = New System.Windows.Forms.TextBox()
		Me.txt1 = New System.Windows.Forms.TextBox()
		Me.ToolStrip1.SuspendLayout()
		Me.TableLayoutPanel1.SuspendLayout()
		Me.SuspendLayout()
		'
		'ToolStrip1
		'
		Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.btnCancel})
		Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
		Me.ToolStrip1.Name = "ToolStrip1"
		Me.ToolStrip1.Padding = New System.Windows.Forms.Padding(0, 0, 14, 0)
		Me.ToolStrip1.Size = New System.Drawing.Size(486, 25)
		Me.ToolStrip1.TabIndex = 5
		Me.ToolStrip1.Text = "ToolStrip1"
		'
		'btnOK
		'
		Me.btnOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		Me.btnOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnOK.Name = "btnOK"
		Me.btnOK.Size = New System.Drawing.Size(28, 22)
		Me.btnOK.Text = "OK"
		'
		'btnCancel
		'
		Me.btnCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		Me.btnCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnCancel.Name = "btnCancel"
		Me.btnCancel.Size = New System.Drawing.Size(50, 22)
		Me.btnCancel.Text = "Cancel"
		'
		'TableLayoutPanel1
		'
		Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
		Me.TableLayoutPanel1.ColumnCount = 4
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
		Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 2)
		Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
		Me.TableLayoutPanel1.Controls.Add(Me.lblHelp, 0, 0)
		Me.TableLayoutPanel1.Controls.Add(Me.cboFields, 1, 1)
		Me.TableLayoutPanel1.Controls.Add(Me.Label5, 0, 3)
		Me.TableLayoutPanel1.Controls.Add(Me.btnClear, 2, 1)
		Me.TableLayoutPanel1.Controls.Add(Me.txt0, 1, 2)
		Me.TableLayoutPanel1.Controls.Add(Me.txt1, 1, 3)
		Me.TableLayoutPanel1.Location = New System.Drawing.Point(22, 46)
		Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
		Me.TableLayoutPanel1.RowCount = 5
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
		Me.TableLayoutPanel1.Size = New System.Drawing.Size(456, 207)
		Me.TableLayoutPanel1.TabIndex = 0
		'
		'Label4
		'
		Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.Label4.Location = New System.Drawing.Point(3, 58)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(129, 45)
		Me.Label4.TabIndex = 118
		Me.Label4.Text = "Enter text on either side of any field:"
		Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
		'
		'Label2
		'
		Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.Label2.AutoSize = True
		Me.Label2.Location = New System.Drawing.Point(3, 33)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(90, 15)
		Me.Label2.TabIndex = 117
		Me.Label2.Text = "Choose a field:"
		'
		'lblHelp
		'
		Me.lblHelp.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.lblHelp.AutoSize = True
		Me.TableLayoutPanel1.SetColumnSpan(Me.lblHelp, 2)
		Me.lblHelp.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.lblHelp.Location = New System.Drawing.Point(3, 5)
		Me.lblHelp.Name = "lblHelp"
		Me.lblHelp.Size = New System.Drawing.Size(295, 15)
		Me.lblHelp.TabIndex = 114
		Me.lblHelp.Text = "Choose Fields and Enter Text to Create a Template"
		'
		'cboFields
		'
		Me.cboFields.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.cboFields.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
		Me.cboFields.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
		Me.cboFields.BackColor = System.Drawing.Color.White
		Me.cboFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboFields.ForeColor = System.Drawing.Color.Black
		Me.cboFields.FormattingEnabled = True
		Me.cboFields.Location = New System.Drawing.Point(138, 29)
		Me.cboFields.Name = "cboFields"
		Me.cboFields.Size = New System.Drawing.Size(212, 23)
		Me.cboFields.TabIndex = 0
		'
		'Label5
		'
		Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.Label5.AutoSize = True
		Me.Label5.Location = New System.Drawing.Point(3, 127)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(77, 15)
		Me.Label5.TabIndex = 119
		Me.Label5.Text = "Text Preview:"
		'
		'btnClear
		'
		Me.btnClear.BackColor = System.Drawing.Color.WhiteSmoke
		Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnClear.Image = CType(resources.GetObject("btnClear.Image"), System.Drawing.Image)
		Me.btnClear.Location = New System.Drawing.Point(356, 28)
		Me.btnClear.Name = "btnClear"
		Me.btnClear.Size = New System.Drawing.Size(26, 26)
		Me.btnClear.TabIndex = 3
		Me.btnClear.UseVisualStyleBackColor = False
		'
		'txt0
		'
		Me.txt0.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.txt0.BackColor = System.Drawing.Color.White
		Me.TableLayoutPanel1.SetColumnSpan(Me.txt0, 2)
		Me.txt0.ForeColor = System.Drawing.Color.Black
		Me.txt0.Location = New System.Drawing.Point(138, 60)
		Me.txt0.Multiline = True
		Me.txt0.Name = "txt0"
		Me.txt0.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txt0.Size = New System.Drawing.Size(289, 42)
		Me.txt0.TabIndex = 1
		'
		'txt1
		'
		Me.txt1.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.txt1.BackColor = System.Drawing.Color.White
		Me.TableLayoutPanel1.SetColumnSpan(Me.txt1, 2)
		Me.txt1.ForeColor = System.Drawing.Color.Black
		Me.txt1.Location = New System.Drawing.Point(138, 108)
		Me.txt1.Multiline = True
		Me.txt1.Name = "txt1"
		Me.txt1.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txt1.Size = New System.Drawing.Size(289, 53)
		Me.txt1.TabIndex = 2
		'
		'dlgTextBuilder
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.AutoScroll = True
		Me.ClientSize = New System.Drawing.Size(486, 258)
		Me.Controls.Add(Me.TableLayoutPanel1)
		Me.Controls.Add(Me.ToolStrip1)
		Me.DoubleBuffered = True
		Me.Font = New System.Drawing.Font("Arial", 9.0!)
		Me.Margin = New System.Windows.Forms.Padding(41, 19, 41, 19)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "dlgTextBuilder"
		Me.ShowIcon = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
		Me.Text = "Text Builder"
		Me.ToolStrip1.ResumeLayout(False)
		Me.ToolStrip1.PerformLayout()
		Me.TableLayoutPanel1.ResumeLayout(False)
		Me.TableLayoutPanel1.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnOK As ToolStripButton
    Friend WithEvents btnCancel As ToolStripButton
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label4 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents lblHelp As Label
    Friend WithEvents Label5 As Label
    Friend WithEvents txt1 As TextBox
    Friend WithEvents cboFields As ComboBox
    Friend WithEvents txt0 As TextBox
    Friend WithEvents btnClear As Button
End Class
