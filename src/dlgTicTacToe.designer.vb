<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgTicTacToe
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgTicTacToe))
        Me.btnTTT7 = New System.Windows.Forms.Button()
        Me.btnTTT8 = New System.Windows.Forms.Button()
        Me.txtDraws = New System.Windows.Forms.TextBox()
        Me.btnTTT5 = New System.Windows.Forms.Button()
        Me.btnTTT4 = New System.Windows.Forms.Button()
        Me.txtGames = New System.Windows.Forms.TextBox()
        Me.btnTTT3 = New System.Windows.Forms.Button()
        Me.txtScore2 = New System.Windows.Forms.TextBox()
        Me.btnTTT6 = New System.Windows.Forms.Button()
        Me.lblTurn = New System.Windows.Forms.Label()
        Me.lbl4 = New System.Windows.Forms.Label()
        Me.lbl3 = New System.Windows.Forms.Label()
        Me.lbl2 = New System.Windows.Forms.Label()
        Me.txtScore1 = New System.Windows.Forms.TextBox()
        Me.lbl1 = New System.Windows.Forms.Label()
        Me.btnTTT2 = New System.Windows.Forms.Button()
        Me.btnTTT1 = New System.Windows.Forms.Button()
        Me.btnTTT0 = New System.Windows.Forms.Button()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnTTT7
        '
        Me.btnTTT7.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnTTT7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTTT7.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTTT7.Location = New System.Drawing.Point(236, 154)
        Me.btnTTT7.Name = "btnTTT7"
        Me.btnTTT7.Size = New System.Drawing.Size(50, 55)
        Me.btnTTT7.TabIndex = 42
        Me.btnTTT7.UseVisualStyleBackColor = False
        '
        'btnTTT8
        '
        Me.btnTTT8.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnTTT8.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTTT8.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTTT8.Location = New System.Drawing.Point(292, 154)
        Me.btnTTT8.Name = "btnTTT8"
        Me.btnTTT8.Size = New System.Drawing.Size(50, 55)
        Me.btnTTT8.TabIndex = 43
        Me.btnTTT8.UseVisualStyleBackColor = False
        '
        'txtDraws
        '
        Me.txtDraws.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtDraws.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDraws.ForeColor = System.Drawing.Color.Black
        Me.txtDraws.Location = New System.Drawing.Point(62, 84)
        Me.txtDraws.Name = "txtDraws"
        Me.txtDraws.Size = New System.Drawing.Size(66, 21)
        Me.txtDraws.TabIndex = 40
        Me.txtDraws.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnTTT5
        '
        Me.btnTTT5.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnTTT5.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTTT5.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTTT5.Location = New System.Drawing.Point(292, 93)
        Me.btnTTT5.Name = "btnTTT5"
        Me.btnTTT5.Size = New System.Drawing.Size(50, 55)
        Me.btnTTT5.TabIndex = 39
        Me.btnTTT5.UseVisualStyleBackColor = False
        '
        'btnTTT4
        '
        Me.btnTTT4.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnTTT4.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTTT4.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTTT4.Location = New System.Drawing.Point(236, 93)
        Me.btnTTT4.Name = "btnTTT4"
        Me.btnTTT4.Size = New System.Drawing.Size(50, 55)
        Me.btnTTT4.TabIndex = 37
        Me.btnTTT4.UseVisualStyleBackColor = False
        '
        'txtGames
        '
        Me.txtGames.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtGames.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtGames.ForeColor = System.Drawing.Color.Black
        Me.txtGames.Location = New System.Drawing.Point(62, 57)
        Me.txtGames.Name = "txtGames"
        Me.txtGames.Size = New System.Drawing.Size(66, 21)
        Me.txtGames.TabIndex = 38
        Me.txtGames.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnTTT3
        '
        Me.btnTTT3.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnTTT3.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTTT3.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTTT3.Location = New System.Drawing.Point(180, 93)
        Me.btnTTT3.Name = "btnTTT3"
        Me.btnTTT3.Size = New System.Drawing.Size(50, 55)
        Me.btnTTT3.TabIndex = 35
        Me.btnTTT3.UseVisualStyleBackColor = False
        '
        'txtScore2
        '
        Me.txtScore2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtScore2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtScore2.ForeColor = System.Drawing.Color.Black
        Me.txtScore2.Location = New System.Drawing.Point(62, 30)
        Me.txtScore2.Name = "txtScore2"
        Me.txtScore2.Size = New System.Drawing.Size(66, 21)
        Me.txtScore2.TabIndex = 36
        Me.txtScore2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'btnTTT6
        '
        Me.btnTTT6.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnTTT6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTTT6.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTTT6.Location = New System.Drawing.Point(180, 154)
        Me.btnTTT6.Name = "btnTTT6"
        Me.btnTTT6.Size = New System.Drawing.Size(50, 55)
        Me.btnTTT6.TabIndex = 41
        Me.btnTTT6.UseVisualStyleBackColor = False
        '
        'lblTurn
        '
        Me.lblTurn.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblTurn.AutoSize = True
        Me.lblTurn.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.SetColumnSpan(Me.lblTurn, 6)
        Me.lblTurn.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTurn.Location = New System.Drawing.Point(37, 242)
        Me.lblTurn.Name = "lblTurn"
        Me.lblTurn.Size = New System.Drawing.Size(290, 15)
        Me.lblTurn.TabIndex = 27
        Me.lblTurn.Text = "Player O - Your Turn Now... Player X - You're up next!"
        Me.lblTurn.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lbl4
        '
        Me.lbl4.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl4.AutoSize = True
        Me.lbl4.BackColor = System.Drawing.Color.Transparent
        Me.lbl4.Location = New System.Drawing.Point(3, 87)
        Me.lbl4.Name = "lbl4"
        Me.lbl4.Size = New System.Drawing.Size(53, 15)
        Me.lbl4.TabIndex = 33
        Me.lbl4.Text = "Draws"
        '
        'lbl3
        '
        Me.lbl3.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl3.AutoSize = True
        Me.lbl3.BackColor = System.Drawing.Color.Transparent
        Me.lbl3.Location = New System.Drawing.Point(3, 60)
        Me.lbl3.Name = "lbl3"
        Me.lbl3.Size = New System.Drawing.Size(53, 15)
        Me.lbl3.TabIndex = 32
        Me.lbl3.Text = "Games"
        '
        'lbl2
        '
        Me.lbl2.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl2.AutoSize = True
        Me.lbl2.BackColor = System.Drawing.Color.Transparent
        Me.lbl2.Location = New System.Drawing.Point(3, 33)
        Me.lbl2.Name = "lbl2"
        Me.lbl2.Size = New System.Drawing.Size(53, 15)
        Me.lbl2.TabIndex = 29
        Me.lbl2.Text = "Player X"
        '
        'txtScore1
        '
        Me.txtScore1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtScore1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtScore1.ForeColor = System.Drawing.Color.Black
        Me.txtScore1.Location = New System.Drawing.Point(62, 3)
        Me.txtScore1.Name = "txtScore1"
        Me.txtScore1.Size = New System.Drawing.Size(66, 21)
        Me.txtScore1.TabIndex = 28
        Me.txtScore1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lbl1
        '
        Me.lbl1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lbl1.AutoSize = True
        Me.lbl1.BackColor = System.Drawing.Color.Transparent
        Me.lbl1.Location = New System.Drawing.Point(3, 6)
        Me.lbl1.Name = "lbl1"
        Me.lbl1.Size = New System.Drawing.Size(53, 15)
        Me.lbl1.TabIndex = 26
        Me.lbl1.Text = "Player O"
        '
        'btnTTT2
        '
        Me.btnTTT2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnTTT2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTTT2.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTTT2.Location = New System.Drawing.Point(292, 32)
        Me.btnTTT2.Name = "btnTTT2"
        Me.btnTTT2.Size = New System.Drawing.Size(50, 55)
        Me.btnTTT2.TabIndex = 34
        Me.btnTTT2.UseVisualStyleBackColor = False
        '
        'btnTTT1
        '
        Me.btnTTT1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnTTT1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTTT1.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTTT1.Location = New System.Drawing.Point(236, 32)
        Me.btnTTT1.Name = "btnTTT1"
        Me.btnTTT1.Size = New System.Drawing.Size(50, 55)
        Me.btnTTT1.TabIndex = 31
        Me.btnTTT1.UseVisualStyleBackColor = False
        '
        'btnTTT0
        '
        Me.btnTTT0.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnTTT0.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTTT0.Font = New System.Drawing.Font("Arial", 24.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTTT0.Location = New System.Drawing.Point(180, 32)
        Me.btnTTT0.Name = "btnTTT0"
        Me.btnTTT0.Size = New System.Drawing.Size(50, 55)
        Me.btnTTT0.TabIndex = 30
        Me.btnTTT0.UseVisualStyleBackColor = False
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.SetColumnSpan(Me.Label14, 3)
        Me.Label14.Font = New System.Drawing.Font("Microsoft Sans Serif", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(3, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(132, 29)
        Me.Label14.TabIndex = 24
        Me.Label14.Text = "TicTacToe"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.ColumnCount = 8
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.TableLayoutPanel3, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblTurn, 1, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.btnTTT8, 6, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnTTT7, 5, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnTTT0, 4, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnTTT6, 4, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnTTT1, 5, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnTTT2, 6, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label14, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnTTT4, 5, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btnTTT5, 6, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btnTTT3, 4, 2)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(22, 63)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 7
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(382, 290)
        Me.TableLayoutPanel2.TabIndex = 44
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel2.SetColumnSpan(Me.TableLayoutPanel3, 2)
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.lbl1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lbl2, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.lbl4, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.txtDraws, 1, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.lbl3, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.txtGames, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.txtScore2, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtScore1, 1, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(23, 66)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel2.SetRowSpan(Me.TableLayoutPanel3, 3)
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(131, 108)
        Me.TableLayoutPanel3.TabIndex = 45
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(410, 25)
        Me.ToolStrip2.TabIndex = 45
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnOK
        '
        Me.btnOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(44, 22)
        Me.btnOK.Text = "Close"
        '
        'dlgTicTacToe
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(410, 362)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.TableLayoutPanel2)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "dlgTicTacToe"
        Me.Text = "Let's Play!"
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnTTT7 As Button
    Friend WithEvents btnTTT8 As Button
    Friend WithEvents txtDraws As TextBox
    Friend WithEvents btnTTT5 As Button
    Friend WithEvents btnTTT4 As Button
    Friend WithEvents txtGames As TextBox
    Friend WithEvents btnTTT3 As Button
    Friend WithEvents txtScore2 As TextBox
    Friend WithEvents btnTTT6 As Button
    Friend WithEvents lblTurn As Label
    Friend WithEvents lbl4 As Label
    Friend WithEvents lbl3 As Label
    Friend WithEvents lbl2 As Label
    Friend WithEvents txtScore1 As TextBox
    Friend WithEvents lbl1 As Label
    Friend WithEvents btnTTT2 As Button
    Friend WithEvents btnTTT1 As Button
    Friend WithEvents btnTTT0 As Button
    Friend WithEvents Label14 As Label
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents ToolStrip2 As ToolStrip
    Friend WithEvents btnOK As ToolStripButton
End Class
