<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgReportBatch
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgReportBatch))
		Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
		Me.btnOK = New System.Windows.Forms.ToolStripButton
		Me.sepCancel = New System.Windows.Forms.ToolStripSeparator
		Me.btnCancel = New System.Windows.Forms.ToolStripButton
		Me.sepList = New System.Windows.Forms.ToolStripSeparator
		Me.btnFields = New System.Windows.Forms.ToolStripButton
		Me.pnlForm = New System.Windows.Forms.TableLayoutPanel
		Me.txtDupListFile = New System.Windows.Forms.TextBox
		Me.btnDupList = New System.Windows.Forms.Button
		Me.txtReportFolder = New System.Windows.Forms.TextBox
		Me.lblPwd = New System.Windows.Forms.Label
		Me.Label2 = New System.Windows.Forms.Label
		Me.txtRptFileName = New System.Windows.Forms.TextBox
		Me.btnRptFolder = New System.Windows.Forms.Button
		Me.txtDupCheckQry = New System.Windows.Forms.TextBox
		Me.Label4 = New System.Windows.Forms.Label
		Me.Label3 = New System.Windows.Forms.Label
		Me.txtAppendFilesFolder = New System.Windows.Forms.TextBox
		Me.btnAppendFolder = New System.Windows.Forms.Button
		Me.chkPrepend = New System.Windows.Forms.CheckBox
		Me.chkAppend = New System.Windows.Forms.CheckBox
		Me.Label5 = New System.Windows.Forms.Label
		Me.Label1 = New System.Windows.Forms.Label
		Me.ToolStrip1.SuspendLayout()
		Me.pnlForm.SuspendLayout()
		Me.SuspendLayout()
		'
		'ToolStrip1
		'
		Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!)
		Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnCancel, Me.sepList, Me.btnFields})
		Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
		Me.ToolStrip1.Name = "ToolStrip1"
		Me.ToolStrip1.Size = New System.Drawing.Size(764, 25)
		Me.ToolStrip1.TabIndex = 0
		Me.ToolStrip1.Text = "ToolStrip1"
		'
		'btnOK
		'
		Me.btnOK.BackColor = System.Drawing.SystemColors.Control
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
		'sepList
		'
		Me.sepList.Name = "sepList"
		Me.sepList.Size = New System.Drawing.Size(6, 25)
		'
		'btnFields
		'
		Me.btnFields.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
		Me.btnFields.ImageTransparentColor = System.Drawing.Color.Magenta
		Me.btnFields.Name = "btnFields"
		Me.btnFields.Size = New System.Drawing.Size(95, 22)
		Me.btnFields.Text = "Show Field List"
		'
		'pnlForm
		'
		Me.pnlForm.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
					Or System.Windows.Forms.AnchorStyles.Left) _
					Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
		Me.pnlForm.BackColor = System.Drawing.Color.Transparent
		Me.pnlForm.ColumnCount = 5
		Me.pnlForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
		Me.pnlForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
		Me.pnlForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
		Me.pnlForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
		Me.pnlForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
		Me.pnlForm.Controls.Add(Me.txtDupListFile, 1, 4)
		Me.pnlForm.Controls.Add(Me.btnDupList, 2, 4)
		Me.pnlForm.Controls.Add(Me.txtReportFolder, 1, 0)
		Me.pnlForm.Controls.Add(Me.lblPwd, 0, 0)
		Me.pnlForm.Controls.Add(Me.Label2, 0, 1)
		Me.pnlForm.Controls.Add(Me.txtRptFileName, 1, 1)
		Me.pnlForm.Controls.Add(Me.btnRptFolder, 2, 0)
		Me.pnlForm.Controls.Add(Me.txtDupCheckQry, 1, 3)
		Me.pnlForm.Controls.Add(Me.Label4, 0, 3)
		Me.pnlForm.Controls.Add(Me.Label3, 0, 5)
		Me.pnlForm.Controls.Add(Me.txtAppendFilesFolder, 1, 5)
		Me.pnlForm.Controls.Add(Me.btnAppendFolder, 2, 5)
		Me.pnlForm.Controls.Add(Me.chkPrepend, 1, 6)
		Me.pnlForm.Controls.Add(Me.chkAppend, 1, 7)
		Me.pnlForm.Controls.Add(Me.Label5, 0, 4)
		Me.pnlForm.Controls.Add(Me.Label1, 1, 2)
		Me.pnlForm.Location = New System.Drawing.Point(18, 43)
		Me.pnlForm.Name = "pnlForm"
		Me.pnlForm.RowCount = 9
		Me.pnlForm.RowStyles.Add(New System.Windows.Forms.RowStyle)
		Me.pnlForm.RowStyles.Add(New System.Windows.Forms.RowStyle)
		Me.pnlForm.RowStyles.Add(New System.Windows.Forms.RowStyle)
		Me.pnlForm.RowStyles.Add(New System.Windows.Forms.RowStyle)
		Me.pnlForm.RowStyles.Add(New System.Windows.Forms.RowStyle)
		Me.pnlForm.RowStyles.Add(New System.Windows.Forms.RowStyle)
		Me.pnlForm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
		Me.pnlForm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
		Me.pnlForm.RowStyles.Add(New System.Windows.Forms.RowStyle)
		Me.pnlForm.Size = New System.Drawing.Size(734, 373)
		Me.pnlForm.TabIndex = 1
		'
		'txtDupListFile
		'
		Me.txtDupListFile.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.txtDupListFile.BackColor = System.Drawing.Color.White
		Me.txtDupListFile.ForeColor = System.Drawing.Color.Black
		Me.txtDupListFile.Location = New System.Drawing.Point(166, 232)
		Me.txtDupListFile.Name = "txtDupListFile"
		Me.txtDupListFile.Size = New System.Drawing.Size(513, 21)
		Me.txtDupListFile.TabIndex = 4
		'
		'btnDupList
		'
		Me.btnDupList.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.btnDupList.BackColor = System.Drawing.Color.WhiteSmoke
		Me.btnDupList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnDupList.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnDupList.Image = CType(resources.GetObject("btnDupList.Image"), System.Drawing.Image)
		Me.btnDupList.Location = New System.Drawing.Point(685, 229)
		Me.btnDupList.Name = "btnDupList"
		Me.btnDupList.Size = New System.Drawing.Size(28, 28)
		Me.btnDupList.TabIndex = 5
		Me.btnDupList.TabStop = False
		Me.btnDupList.UseVisualStyleBackColor = False
		'
		'txtReportFolder
		'
		Me.txtReportFolder.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.txtReportFolder.BackColor = System.Drawing.Color.White
		Me.txtReportFolder.ForeColor = System.Drawing.Color.Black
		Me.txtReportFolder.Location = New System.Drawing.Point(166, 6)
		Me.txtReportFolder.Name = "txtReportFolder"
		Me.txtReportFolder.Size = New System.Drawing.Size(513, 21)
		Me.txtReportFolder.TabIndex = 0
		'
		'lblPwd
		'
		Me.lblPwd.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.lblPwd.AutoSize = True
		Me.lblPwd.BackColor = System.Drawing.Color.Transparent
		Me.lblPwd.Location = New System.Drawing.Point(3, 9)
		Me.lblPwd.Name = "lblPwd"
		Me.lblPwd.Size = New System.Drawing.Size(105, 15)
		Me.lblPwd.TabIndex = 8
		Me.lblPwd.Text = "Save All PDFs In..."
		'
		'Label2
		'
		Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.Label2.AutoSize = True
		Me.Label2.BackColor = System.Drawing.Color.Transparent
		Me.Label2.Location = New System.Drawing.Point(3, 40)
		Me.Label2.Name = "Label2"
		Me.Label2.Size = New System.Drawing.Size(117, 15)
		Me.Label2.TabIndex = 17
		Me.Label2.Text = "Save Each PDF As..."
		'
		'txtRptFileName
		'
		Me.txtRptFileName.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.txtRptFileName.BackColor = System.Drawing.Color.White
		Me.txtRptFileName.ForeColor = System.Drawing.Color.Black
		Me.txtRptFileName.Location = New System.Drawing.Point(166, 37)
		Me.txtRptFileName.Name = "txtRptFileName"
		Me.txtRptFileName.Size = New System.Drawing.Size(513, 21)
		Me.txtRptFileName.TabIndex = 2
		'
		'btnRptFolder
		'
		Me.btnRptFolder.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.btnRptFolder.BackColor = System.Drawing.Color.WhiteSmoke
		Me.btnRptFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnRptFolder.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnRptFolder.Image = CType(resources.GetObject("btnRptFolder.Image"), System.Drawing.Image)
		Me.btnRptFolder.Location = New System.Drawing.Point(685, 3)
		Me.btnRptFolder.Name = "btnRptFolder"
		Me.btnRptFolder.Size = New System.Drawing.Size(28, 28)
		Me.btnRptFolder.TabIndex = 1
		Me.btnRptFolder.TabStop = False
		Me.btnRptFolder.UseVisualStyleBackColor = False
		'
		'txtDupCheckQry
		'
		Me.txtDupCheckQry.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.txtDupCheckQry.BackColor = System.Drawing.Color.White
		Me.txtDupCheckQry.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.txtDupCheckQry.ForeColor = System.Drawing.Color.MediumBlue
		Me.txtDupCheckQry.Location = New System.Drawing.Point(166, 100)
		Me.txtDupCheckQry.Multiline = True
		Me.txtDupCheckQry.Name = "txtDupCheckQry"
		Me.txtDupCheckQry.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
		Me.txtDupCheckQry.Size = New System.Drawing.Size(513, 123)
		Me.txtDupCheckQry.TabIndex = 3
		'
		'Label4
		'
		Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.Label4.BackColor = System.Drawing.Color.Transparent
		Me.Label4.Location = New System.Drawing.Point(3, 135)
		Me.Label4.Name = "Label4"
		Me.Label4.Size = New System.Drawing.Size(126, 53)
		Me.Label4.TabIndex = 20
		Me.Label4.Text = "SELECT Query to Read Duplicate Check List"
		'
		'Label3
		'
		Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.Label3.AutoSize = True
		Me.Label3.BackColor = System.Drawing.Color.Transparent
		Me.Label3.Location = New System.Drawing.Point(3, 269)
		Me.Label3.Name = "Label3"
		Me.Label3.Size = New System.Drawing.Size(157, 15)
		Me.Label3.TabIndex = 19
		Me.Label3.Text = "Append PDFs in this Folder"
		'
		'txtAppendFilesFolder
		'
		Me.txtAppendFilesFolder.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.txtAppendFilesFolder.BackColor = System.Drawing.Color.White
		Me.txtAppendFilesFolder.ForeColor = System.Drawing.Color.Black
		Me.txtAppendFilesFolder.Location = New System.Drawing.Point(166, 266)
		Me.txtAppendFilesFolder.Name = "txtAppendFilesFolder"
		Me.txtAppendFilesFolder.Size = New System.Drawing.Size(513, 21)
		Me.txtAppendFilesFolder.TabIndex = 6
		'
		'btnAppendFolder
		'
		Me.btnAppendFolder.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.btnAppendFolder.BackColor = System.Drawing.Color.WhiteSmoke
		Me.btnAppendFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
		Me.btnAppendFolder.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
		Me.btnAppendFolder.Image = CType(resources.GetObject("btnAppendFolder.Image"), System.Drawing.Image)
		Me.btnAppendFolder.Location = New System.Drawing.Point(685, 263)
		Me.btnAppendFolder.Name = "btnAppendFolder"
		Me.btnAppendFolder.Size = New System.Drawing.Size(28, 28)
		Me.btnAppendFolder.TabIndex = 7
		Me.btnAppendFolder.TabStop = False
		Me.btnAppendFolder.UseVisualStyleBackColor = False
		'
		'chkPrepend
		'
		Me.chkPrepend.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.chkPrepend.AutoSize = True
		Me.chkPrepend.Location = New System.Drawing.Point(166, 299)
		Me.chkPrepend.Name = "chkPrepend"
		Me.chkPrepend.Size = New System.Drawing.Size(219, 19)
		Me.chkPrepend.TabIndex = 8
		Me.chkPrepend.Text = "Prepend Today's Date to File Name"
		Me.chkPrepend.UseVisualStyleBackColor = True
		'
		'chkAppend
		'
		Me.chkAppend.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.chkAppend.AutoSize = True
		Me.chkAppend.Location = New System.Drawing.Point(166, 329)
		Me.chkAppend.Name = "chkAppend"
		Me.chkAppend.Size = New System.Drawing.Size(214, 19)
		Me.chkAppend.TabIndex = 9
		Me.chkAppend.Text = "Append Today's Date to File Name"
		Me.chkAppend.UseVisualStyleBackColor = True
		'
		'Label5
		'
		Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
		Me.Label5.AutoSize = True
		Me.Label5.BackColor = System.Drawing.Color.Transparent
		Me.Label5.Location = New System.Drawing.Point(3, 235)
		Me.Label5.Name = "Label5"
		Me.Label5.Size = New System.Drawing.Size(105, 15)
		Me.Label5.TabIndex = 21
		Me.Label5.Text = "Duplicate List File"
		'
		'Label1
		'
		Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
		Me.Label1.BackColor = System.Drawing.Color.Transparent
		Me.pnlForm.SetColumnSpan(Me.Label1, 2)
		Me.Label1.Location = New System.Drawing.Point(259, 61)
		Me.Label1.Name = "Label1"
		Me.Label1.Size = New System.Drawing.Size(360, 36)
		Me.Label1.TabIndex = 18
		Me.Label1.Text = "Include only those fields that would determine a duplicate record in the SELECT st" & _
			"atement below"
		Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'dlgReportBatch
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
		Me.ClientSize = New System.Drawing.Size(764, 428)
		Me.Controls.Add(Me.pnlForm)
		Me.Controls.Add(Me.ToolStrip1)
		Me.DoubleBuffered = True
		Me.Font = New System.Drawing.Font("Arial", 9.0!)
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.MinimumSize = New System.Drawing.Size(780, 467)
		Me.Name = "dlgReportBatch"
		Me.Text = "Batch PDF Report Settings"
		Me.ToolStrip1.ResumeLayout(False)
		Me.ToolStrip1.PerformLayout()
		Me.pnlForm.ResumeLayout(False)
		Me.pnlForm.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
	Friend WithEvents btnOK As System.Windows.Forms.ToolStripButton
	Friend WithEvents btnCancel As System.Windows.Forms.ToolStripButton
	Friend WithEvents pnlForm As System.Windows.Forms.TableLayoutPanel
	Friend WithEvents sepCancel As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents chkAppend As System.Windows.Forms.CheckBox
	Friend WithEvents lblPwd As System.Windows.Forms.Label
	Friend WithEvents txtReportFolder As System.Windows.Forms.TextBox
	Friend WithEvents btnRptFolder As System.Windows.Forms.Button
	Friend WithEvents txtRptFileName As System.Windows.Forms.TextBox
	Friend WithEvents Label2 As System.Windows.Forms.Label
	Friend WithEvents chkPrepend As System.Windows.Forms.CheckBox
	Friend WithEvents sepList As System.Windows.Forms.ToolStripSeparator
	Friend WithEvents btnFields As System.Windows.Forms.ToolStripButton
	Friend WithEvents Label3 As System.Windows.Forms.Label
	Friend WithEvents Label4 As System.Windows.Forms.Label
	Friend WithEvents txtDupCheckQry As System.Windows.Forms.TextBox
	Friend WithEvents txtAppendFilesFolder As System.Windows.Forms.TextBox
	Friend WithEvents btnAppendFolder As System.Windows.Forms.Button
	Friend WithEvents txtDupListFile As System.Windows.Forms.TextBox
	Friend WithEvents btnDupList As System.Windows.Forms.Button
	Friend WithEvents Label5 As System.Windows.Forms.Label
	Friend WithEvents Label1 As System.Windows.Forms.Label
End Class
