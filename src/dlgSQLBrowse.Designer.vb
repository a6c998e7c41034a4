<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSQLBrowse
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgSQLBrowse))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip
        Me.btnOK = New System.Windows.Forms.ToolStripButton
        Me.sepCancel = New System.Windows.Forms.ToolStripSeparator
        Me.btnCancel = New System.Windows.Forms.ToolStripButton
        Me.tblPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboDatabases = New System.Windows.Forms.ComboBox
        Me.lblSQL = New System.Windows.Forms.Label
        Me.cboServer = New System.Windows.Forms.ComboBox
        Me.tblPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkWinAuth = New System.Windows.Forms.CheckBox
        Me.lblBackDoor = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtSQLLoginName = New System.Windows.Forms.TextBox
        Me.txtSQLLoginPwd = New System.Windows.Forms.TextBox
        Me.btnPwd1 = New System.Windows.Forms.Button
        Me.btnPwd2 = New System.Windows.Forms.Button
        Me.btnDefaults = New System.Windows.Forms.Button
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.ToolStrip1.SuspendLayout()
        Me.tblPanel1.SuspendLayout()
        Me.tblPanel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnCancel})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(423, 25)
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
        'tblPanel1
        '
        Me.tblPanel1.BackColor = System.Drawing.Color.Transparent
        Me.tblPanel1.ColumnCount = 3
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblPanel1.Controls.Add(Me.Label2, 0, 2)
        Me.tblPanel1.Controls.Add(Me.Label1, 0, 1)
        Me.tblPanel1.Controls.Add(Me.cboDatabases, 1, 2)
        Me.tblPanel1.Controls.Add(Me.lblSQL, 0, 0)
        Me.tblPanel1.Controls.Add(Me.cboServer, 1, 1)
        Me.tblPanel1.Location = New System.Drawing.Point(3, 3)
        Me.tblPanel1.Name = "tblPanel1"
        Me.tblPanel1.RowCount = 4
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblPanel1.Size = New System.Drawing.Size(376, 104)
        Me.tblPanel1.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 61)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(98, 15)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Database Name"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(79, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Server Name"
        '
        'cboDatabases
        '
        Me.cboDatabases.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDatabases.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDatabases.BackColor = System.Drawing.Color.White
        Me.cboDatabases.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDatabases.ForeColor = System.Drawing.Color.Black
        Me.cboDatabases.FormattingEnabled = True
        Me.cboDatabases.Location = New System.Drawing.Point(107, 57)
        Me.cboDatabases.Name = "cboDatabases"
        Me.cboDatabases.Size = New System.Drawing.Size(242, 23)
        Me.cboDatabases.TabIndex = 1
        '
        'lblSQL
        '
        Me.lblSQL.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSQL.AutoSize = True
        Me.tblPanel1.SetColumnSpan(Me.lblSQL, 2)
        Me.lblSQL.Location = New System.Drawing.Point(3, 5)
        Me.lblSQL.Name = "lblSQL"
        Me.lblSQL.Size = New System.Drawing.Size(276, 15)
        Me.lblSQL.TabIndex = 1
        Me.lblSQL.Text = "Enter the Server Name and choose the Database"
        '
        'cboServer
        '
        Me.cboServer.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboServer.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboServer.BackColor = System.Drawing.Color.White
        Me.cboServer.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboServer.ForeColor = System.Drawing.Color.Black
        Me.cboServer.FormattingEnabled = True
        Me.cboServer.Location = New System.Drawing.Point(107, 28)
        Me.cboServer.Name = "cboServer"
        Me.cboServer.Size = New System.Drawing.Size(242, 23)
        Me.cboServer.TabIndex = 0
        '
        'tblPanel2
        '
        Me.tblPanel2.BackColor = System.Drawing.Color.Transparent
        Me.tblPanel2.ColumnCount = 4
        Me.tblPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.tblPanel2.Controls.Add(Me.Label3, 0, 0)
        Me.tblPanel2.Controls.Add(Me.chkWinAuth, 1, 0)
        Me.tblPanel2.Controls.Add(Me.lblBackDoor, 0, 1)
        Me.tblPanel2.Controls.Add(Me.Label5, 0, 3)
        Me.tblPanel2.Controls.Add(Me.Label6, 0, 2)
        Me.tblPanel2.Controls.Add(Me.txtSQLLoginName, 1, 2)
        Me.tblPanel2.Controls.Add(Me.txtSQLLoginPwd, 1, 3)
        Me.tblPanel2.Controls.Add(Me.btnPwd1, 2, 2)
        Me.tblPanel2.Controls.Add(Me.btnPwd2, 2, 3)
        Me.tblPanel2.Controls.Add(Me.btnDefaults, 2, 1)
        Me.tblPanel2.Location = New System.Drawing.Point(3, 113)
        Me.tblPanel2.Name = "tblPanel2"
        Me.tblPanel2.RowCount = 5
        Me.tblPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tblPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.tblPanel2.Size = New System.Drawing.Size(377, 137)
        Me.tblPanel2.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(62, 15)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "CHOOSE:"
        '
        'chkWinAuth
        '
        Me.chkWinAuth.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkWinAuth.AutoSize = True
        Me.chkWinAuth.Location = New System.Drawing.Point(106, 3)
        Me.chkWinAuth.Name = "chkWinAuth"
        Me.chkWinAuth.Size = New System.Drawing.Size(182, 19)
        Me.chkWinAuth.TabIndex = 0
        Me.chkWinAuth.Text = "Use Windows Authentication"
        Me.chkWinAuth.UseVisualStyleBackColor = True
        '
        'lblBackDoor
        '
        Me.lblBackDoor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblBackDoor.AutoSize = True
        Me.tblPanel2.SetColumnSpan(Me.lblBackDoor, 2)
        Me.lblBackDoor.Location = New System.Drawing.Point(3, 33)
        Me.lblBackDoor.Name = "lblBackDoor"
        Me.lblBackDoor.Size = New System.Drawing.Size(218, 15)
        Me.lblBackDoor.TabIndex = 1
        Me.lblBackDoor.Text = "OR Enter the Login Name && Password"
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 97)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(97, 15)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Login Password"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 65)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(75, 15)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Login Name"
        '
        'txtSQLLoginName
        '
        Me.txtSQLLoginName.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSQLLoginName.BackColor = System.Drawing.Color.White
        Me.txtSQLLoginName.ForeColor = System.Drawing.Color.Black
        Me.txtSQLLoginName.Location = New System.Drawing.Point(106, 62)
        Me.txtSQLLoginName.Name = "txtSQLLoginName"
        Me.txtSQLLoginName.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSQLLoginName.Size = New System.Drawing.Size(210, 21)
        Me.txtSQLLoginName.TabIndex = 1
        '
        'txtSQLLoginPwd
        '
        Me.txtSQLLoginPwd.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSQLLoginPwd.BackColor = System.Drawing.Color.White
        Me.txtSQLLoginPwd.ForeColor = System.Drawing.Color.Black
        Me.txtSQLLoginPwd.Location = New System.Drawing.Point(106, 94)
        Me.txtSQLLoginPwd.Name = "txtSQLLoginPwd"
        Me.txtSQLLoginPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSQLLoginPwd.Size = New System.Drawing.Size(210, 21)
        Me.txtSQLLoginPwd.TabIndex = 2
        '
        'btnPwd1
        '
        Me.btnPwd1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPwd1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnPwd1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPwd1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPwd1.Image = CType(resources.GetObject("btnPwd1.Image"), System.Drawing.Image)
        Me.btnPwd1.Location = New System.Drawing.Point(322, 60)
        Me.btnPwd1.Name = "btnPwd1"
        Me.btnPwd1.Size = New System.Drawing.Size(26, 26)
        Me.btnPwd1.TabIndex = 3
        Me.btnPwd1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnPwd1.UseVisualStyleBackColor = False
        '
        'btnPwd2
        '
        Me.btnPwd2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnPwd2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnPwd2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPwd2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPwd2.Image = CType(resources.GetObject("btnPwd2.Image"), System.Drawing.Image)
        Me.btnPwd2.Location = New System.Drawing.Point(322, 92)
        Me.btnPwd2.Name = "btnPwd2"
        Me.btnPwd2.Size = New System.Drawing.Size(26, 26)
        Me.btnPwd2.TabIndex = 4
        Me.btnPwd2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnPwd2.UseVisualStyleBackColor = False
        '
        'btnDefaults
        '
        Me.btnDefaults.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnDefaults.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnDefaults.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDefaults.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDefaults.Image = CType(resources.GetObject("btnDefaults.Image"), System.Drawing.Image)
        Me.btnDefaults.Location = New System.Drawing.Point(322, 28)
        Me.btnDefaults.Name = "btnDefaults"
        Me.btnDefaults.Size = New System.Drawing.Size(26, 26)
        Me.btnDefaults.TabIndex = 5
        Me.btnDefaults.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDefaults.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle)
        Me.TableLayoutPanel1.Controls.Add(Me.tblPanel1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.tblPanel2, 0, 1)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(16, 42)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle)
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(399, 278)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'dlgSQLBrowse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(423, 322)
        Me.ControlBox = False
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgSQLBrowse"
        Me.Text = "Select SQL Server & Database"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.tblPanel1.ResumeLayout(False)
        Me.tblPanel1.PerformLayout()
        Me.tblPanel2.ResumeLayout(False)
        Me.tblPanel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents tblPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblSQL As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboDatabases As System.Windows.Forms.ComboBox
    Friend WithEvents tblPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblBackDoor As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSQLLoginName As System.Windows.Forms.TextBox
    Friend WithEvents txtSQLLoginPwd As System.Windows.Forms.TextBox
    Friend WithEvents btnPwd1 As System.Windows.Forms.Button
    Friend WithEvents btnPwd2 As System.Windows.Forms.Button
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents chkWinAuth As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cboServer As System.Windows.Forms.ComboBox
    Friend WithEvents sepCancel As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnDefaults As System.Windows.Forms.Button
End Class
