<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgWebReport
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgWebReport))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.sep23 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnColumns = New System.Windows.Forms.ToolStripButton()
        Me.txtWidths = New System.Windows.Forms.TextBox()
        Me.lblEntry1 = New System.Windows.Forms.Label()
        Me.lblEntry2 = New System.Windows.Forms.Label()
        Me.txtFormats = New System.Windows.Forms.TextBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cboSize = New System.Windows.Forms.ComboBox()
        Me.cboFont = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboColor = New System.Windows.Forms.ComboBox()
        Me.chkExcludeSysFlds = New System.Windows.Forms.CheckBox()
        Me.chkIncludeHeaders = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnCancel, Me.sep23, Me.btnColumns})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(535, 25)
        Me.ToolStrip1.TabIndex = 0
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
        'sep23
        '
        Me.sep23.Name = "sep23"
        Me.sep23.Size = New System.Drawing.Size(6, 25)
        '
        'btnColumns
        '
        Me.btnColumns.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnColumns.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnColumns.Image = CType(resources.GetObject("btnColumns.Image"), System.Drawing.Image)
        Me.btnColumns.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnColumns.Name = "btnColumns"
        Me.btnColumns.Size = New System.Drawing.Size(114, 22)
        Me.btnColumns.Text = "Reset Column Info"
        '
        'txtWidths
        '
        Me.txtWidths.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtWidths.BackColor = System.Drawing.Color.White
        Me.txtWidths.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWidths.ForeColor = System.Drawing.Color.DarkBlue
        Me.txtWidths.Location = New System.Drawing.Point(180, 90)
        Me.txtWidths.Multiline = True
        Me.txtWidths.Name = "txtWidths"
        Me.txtWidths.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtWidths.Size = New System.Drawing.Size(297, 56)
        Me.txtWidths.TabIndex = 3
        '
        'lblEntry1
        '
        Me.lblEntry1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblEntry1.AutoSize = True
        Me.lblEntry1.BackColor = System.Drawing.Color.Transparent
        Me.lblEntry1.ForeColor = System.Drawing.Color.Black
        Me.lblEntry1.Location = New System.Drawing.Point(3, 110)
        Me.lblEntry1.Name = "lblEntry1"
        Me.lblEntry1.Size = New System.Drawing.Size(171, 15)
        Me.lblEntry1.TabIndex = 8
        Me.lblEntry1.Text = "Column Widths (pipe-delim'd)"
        '
        'lblEntry2
        '
        Me.lblEntry2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblEntry2.AutoSize = True
        Me.lblEntry2.BackColor = System.Drawing.Color.Transparent
        Me.lblEntry2.ForeColor = System.Drawing.Color.Black
        Me.lblEntry2.Location = New System.Drawing.Point(3, 172)
        Me.lblEntry2.Name = "lblEntry2"
        Me.lblEntry2.Size = New System.Drawing.Size(145, 15)
        Me.lblEntry2.TabIndex = 14
        Me.lblEntry2.Text = "Formatting (pipe-delim'd)"
        '
        'txtFormats
        '
        Me.txtFormats.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFormats.BackColor = System.Drawing.Color.White
        Me.txtFormats.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFormats.ForeColor = System.Drawing.Color.DarkBlue
        Me.txtFormats.Location = New System.Drawing.Point(180, 152)
        Me.txtFormats.Multiline = True
        Me.txtFormats.Name = "txtFormats"
        Me.txtFormats.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFormats.Size = New System.Drawing.Size(297, 56)
        Me.txtFormats.TabIndex = 4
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
        Me.TableLayoutPanel1.Controls.Add(Me.cboSize, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cboFont, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lblEntry1, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.txtFormats, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.lblEntry2, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtWidths, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cboColor, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkExcludeSysFlds, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.chkIncludeHeaders, 1, 6)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(28, 41)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 8
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(480, 306)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'cboSize
        '
        Me.cboSize.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboSize.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboSize.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboSize.BackColor = System.Drawing.Color.White
        Me.cboSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSize.ForeColor = System.Drawing.Color.Black
        Me.cboSize.FormattingEnabled = True
        Me.cboSize.Location = New System.Drawing.Point(180, 61)
        Me.cboSize.Name = "cboSize"
        Me.cboSize.Size = New System.Drawing.Size(136, 23)
        Me.cboSize.TabIndex = 2
        '
        'cboFont
        '
        Me.cboFont.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboFont.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFont.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFont.BackColor = System.Drawing.Color.White
        Me.cboFont.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFont.ForeColor = System.Drawing.Color.Black
        Me.cboFont.FormattingEnabled = True
        Me.cboFont.Location = New System.Drawing.Point(180, 32)
        Me.cboFont.Name = "cboFont"
        Me.cboFont.Size = New System.Drawing.Size(297, 23)
        Me.cboFont.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(3, 7)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(150, 15)
        Me.Label1.TabIndex = 15
        Me.Label1.Text = "Header Background Color"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(3, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(68, 15)
        Me.Label2.TabIndex = 16
        Me.Label2.Text = "Font Name"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(3, 65)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(57, 15)
        Me.Label3.TabIndex = 17
        Me.Label3.Text = "Font Size"
        '
        'cboColor
        '
        Me.cboColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboColor.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboColor.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboColor.BackColor = System.Drawing.Color.White
        Me.cboColor.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboColor.ForeColor = System.Drawing.Color.Black
        Me.cboColor.FormattingEnabled = True
        Me.cboColor.Location = New System.Drawing.Point(180, 3)
        Me.cboColor.Name = "cboColor"
        Me.cboColor.Size = New System.Drawing.Size(297, 23)
        Me.cboColor.TabIndex = 0
        '
        'chkExcludeSysFlds
        '
        Me.chkExcludeSysFlds.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkExcludeSysFlds.AutoSize = True
        Me.chkExcludeSysFlds.Location = New System.Drawing.Point(180, 214)
        Me.chkExcludeSysFlds.Name = "chkExcludeSysFlds"
        Me.chkExcludeSysFlds.Size = New System.Drawing.Size(150, 19)
        Me.chkExcludeSysFlds.TabIndex = 5
        Me.chkExcludeSysFlds.Text = "Exclude System Fields"
        Me.chkExcludeSysFlds.UseVisualStyleBackColor = True
        '
        'chkIncludeHeaders
        '
        Me.chkIncludeHeaders.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkIncludeHeaders.AutoSize = True
        Me.chkIncludeHeaders.Location = New System.Drawing.Point(180, 239)
        Me.chkIncludeHeaders.Name = "chkIncludeHeaders"
        Me.chkIncludeHeaders.Size = New System.Drawing.Size(164, 19)
        Me.chkIncludeHeaders.TabIndex = 6
        Me.chkIncludeHeaders.Text = "Include Column Headers"
        Me.chkIncludeHeaders.UseVisualStyleBackColor = True
        '
        'dlgWebReport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(535, 350)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(401, 166)
        Me.Name = "dlgWebReport"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Create Web Page Report"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtWidths As System.Windows.Forms.TextBox
    Friend WithEvents lblEntry1 As System.Windows.Forms.Label
    Friend WithEvents lblEntry2 As System.Windows.Forms.Label
    Friend WithEvents txtFormats As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents sepCancel As ToolStripSeparator
    Friend WithEvents cboSize As ComboBox
    Friend WithEvents cboFont As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents cboColor As ComboBox
    Friend WithEvents chkExcludeSysFlds As CheckBox
    Friend WithEvents chkIncludeHeaders As CheckBox
    Friend WithEvents sep23 As ToolStripSeparator
    Friend WithEvents btnColumns As ToolStripButton
End Class
