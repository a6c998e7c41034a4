<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSecurityOpts
    Inherits baseTalvelia.baseDlg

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgSecurityOpts))
        Me.pnlSecurity = New System.Windows.Forms.TableLayoutPanel()
        Me.btnSecurity = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.chkSecurityEnable = New System.Windows.Forms.CheckBox()
        Me.chkSecurityWinLogin = New System.Windows.Forms.CheckBox()
        Me.btnSQLSettings = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.pnlSecurity.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlSecurity
        '
        Me.pnlSecurity.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlSecurity.BackColor = System.Drawing.Color.Transparent
        Me.pnlSecurity.ColumnCount = 2
        Me.pnlSecurity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlSecurity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlSecurity.Controls.Add(Me.btnSecurity, 0, 2)
        Me.pnlSecurity.Controls.Add(Me.Label38, 0, 0)
        Me.pnlSecurity.Controls.Add(Me.Label39, 0, 3)
        Me.pnlSecurity.Controls.Add(Me.chkSecurityEnable, 1, 1)
        Me.pnlSecurity.Controls.Add(Me.chkSecurityWinLogin, 1, 4)
        Me.pnlSecurity.Controls.Add(Me.btnSQLSettings, 0, 5)
        Me.pnlSecurity.Location = New System.Drawing.Point(12, 40)
        Me.pnlSecurity.Name = "pnlSecurity"
        Me.pnlSecurity.RowCount = 7
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlSecurity.Size = New System.Drawing.Size(529, 276)
        Me.pnlSecurity.TabIndex = 1
        '
        'btnSecurity
        '
        Me.btnSecurity.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSecurity.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSecurity.SetColumnSpan(Me.btnSecurity, 2)
        Me.btnSecurity.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSecurity.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSecurity.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnSecurity.Location = New System.Drawing.Point(132, 70)
        Me.btnSecurity.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSecurity.Name = "btnSecurity"
        Me.btnSecurity.Size = New System.Drawing.Size(264, 30)
        Me.btnSecurity.TabIndex = 1
        Me.btnSecurity.Tag = ""
        Me.btnSecurity.Text = "Setup Users & Passwords"
        Me.btnSecurity.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSecurity.UseMnemonic = False
        Me.btnSecurity.UseVisualStyleBackColor = False
        '
        'Label38
        '
        Me.Label38.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label38.AutoSize = True
        Me.pnlSecurity.SetColumnSpan(Me.Label38, 2)
        Me.Label38.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(3, 7)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(367, 15)
        Me.Label38.TabIndex = 3
        Me.Label38.Text = "Check if users will be required to enter Login Name and Password"
        '
        'Label39
        '
        Me.Label39.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.pnlSecurity.SetColumnSpan(Me.Label39, 2)
        Me.Label39.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.Location = New System.Drawing.Point(3, 110)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(502, 61)
        Me.Label39.TabIndex = 4
        Me.Label39.Text = resources.GetString("Label39.Text")
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.BottomLeft
        '
        'chkSecurityEnable
        '
        Me.chkSecurityEnable.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkSecurityEnable.AutoSize = True
        Me.chkSecurityEnable.Location = New System.Drawing.Point(87, 35)
        Me.chkSecurityEnable.Name = "chkSecurityEnable"
        Me.chkSecurityEnable.Size = New System.Drawing.Size(152, 19)
        Me.chkSecurityEnable.TabIndex = 0
        Me.chkSecurityEnable.Text = "Enable Security Logins"
        Me.chkSecurityEnable.UseMnemonic = False
        Me.chkSecurityEnable.UseVisualStyleBackColor = True
        '
        'chkSecurityWinLogin
        '
        Me.chkSecurityWinLogin.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkSecurityWinLogin.AutoSize = True
        Me.chkSecurityWinLogin.Location = New System.Drawing.Point(87, 176)
        Me.chkSecurityWinLogin.Name = "chkSecurityWinLogin"
        Me.chkSecurityWinLogin.Size = New System.Drawing.Size(180, 19)
        Me.chkSecurityWinLogin.TabIndex = 2
        Me.chkSecurityWinLogin.Text = "Enable Windows Auto-Login"
        Me.chkSecurityWinLogin.UseMnemonic = False
        Me.chkSecurityWinLogin.UseVisualStyleBackColor = True
        '
        'btnSQLSettings
        '
        Me.btnSQLSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSQLSettings.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSecurity.SetColumnSpan(Me.btnSQLSettings, 2)
        Me.btnSQLSettings.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSQLSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQLSettings.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSQLSettings.ForeColor = System.Drawing.Color.Navy
        Me.btnSQLSettings.Location = New System.Drawing.Point(132, 211)
        Me.btnSQLSettings.Name = "btnSQLSettings"
        Me.btnSQLSettings.Size = New System.Drawing.Size(264, 30)
        Me.btnSQLSettings.TabIndex = 3
        Me.btnSQLSettings.Text = "Update SQL Credentials"
        Me.btnSQLSettings.UseVisualStyleBackColor = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(553, 25)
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
        'dlgSecurityOpts
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(553, 328)
        Me.ControlBox = False
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.pnlSecurity)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Name = "dlgSecurityOpts"
        Me.Text = "Security Options"
        Me.pnlSecurity.ResumeLayout(False)
        Me.pnlSecurity.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout

End Sub
    Friend WithEvents pnlSecurity As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnSecurity As System.Windows.Forms.Button
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents chkSecurityEnable As System.Windows.Forms.CheckBox
    Friend WithEvents chkSecurityWinLogin As System.Windows.Forms.CheckBox
    Friend WithEvents btnSQLSettings As System.Windows.Forms.Button
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnOK As System.Windows.Forms.ToolStripButton
End Class
