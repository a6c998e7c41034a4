<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgImport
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
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.lblSource = New System.Windows.Forms.Label()
        Me.lblTarget = New System.Windows.Forms.Label()
        Me.lvwMappings = New System.Windows.Forms.ListView()
        Me.colTarget = New System.Windows.Forms.ColumnHeader()
        Me.colSource = New System.Windows.Forms.ColumnHeader()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboSource = New System.Windows.Forms.ComboBox()
        Me.btnFormula = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.chkRecalculate = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnCancel})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(560, 25)
        Me.ToolStrip1.TabIndex = 10
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnOK
        '
        Me.btnOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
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
        Me.btnCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(50, 22)
        Me.btnCancel.Text = "Cancel"
        '
        'lblSource
        '
        Me.lblSource.AutoSize = True
        Me.lblSource.BackColor = System.Drawing.Color.Transparent
        Me.lblSource.Location = New System.Drawing.Point(12, 33)
        Me.lblSource.Name = "lblSource"
        Me.lblSource.Size = New System.Drawing.Size(40, 15)
        Me.lblSource.TabIndex = 11
        Me.lblSource.Text = "From:"
        '
        'lblTarget
        '
        Me.lblTarget.AutoSize = True
        Me.lblTarget.BackColor = System.Drawing.Color.Transparent
        Me.lblTarget.Location = New System.Drawing.Point(12, 53)
        Me.lblTarget.Name = "lblTarget"
        Me.lblTarget.Size = New System.Drawing.Size(33, 15)
        Me.lblTarget.TabIndex = 12
        Me.lblTarget.Text = "Into:"
        '
        'lvwMappings
        '
        Me.lvwMappings.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lvwMappings.Columns.AddRange(New System.Windows.Forms.ColumnHeader() {Me.colTarget, Me.colSource})
        Me.lvwMappings.FullRowSelect = True
        Me.lvwMappings.GridLines = True
        Me.lvwMappings.HideSelection = False
        Me.lvwMappings.Location = New System.Drawing.Point(12, 75)
        Me.lvwMappings.MultiSelect = False
        Me.lvwMappings.Name = "lvwMappings"
        Me.lvwMappings.Size = New System.Drawing.Size(536, 250)
        Me.lvwMappings.TabIndex = 0
        Me.lvwMappings.UseCompatibleStateImageBehavior = False
        Me.lvwMappings.View = System.Windows.Forms.View.Details
        '
        'colTarget
        '
        Me.colTarget.Text = "Target Field"
        Me.colTarget.Width = 200
        '
        'colSource
        '
        Me.colSource.Text = "Source Field or Formula"
        Me.colSource.Width = 310
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Location = New System.Drawing.Point(12, 338)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(78, 15)
        Me.Label1.TabIndex = 13
        Me.Label1.Text = "Source Field"
        '
        'cboSource
        '
        Me.cboSource.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cboSource.BackColor = System.Drawing.Color.White
        Me.cboSource.ForeColor = System.Drawing.Color.Black
        Me.cboSource.FormattingEnabled = True
        Me.cboSource.Location = New System.Drawing.Point(110, 334)
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(352, 23)
        Me.cboSource.TabIndex = 1
        '
        'btnFormula
        '
        Me.btnFormula.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnFormula.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFormula.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFormula.Location = New System.Drawing.Point(470, 333)
        Me.btnFormula.Name = "btnFormula"
        Me.btnFormula.Size = New System.Drawing.Size(78, 25)
        Me.btnFormula.TabIndex = 2
        Me.btnFormula.Text = "Formula..."
        Me.btnFormula.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Location = New System.Drawing.Point(12, 370)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 15)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Source Filter"
        '
        'txtFilter
        '
        Me.txtFilter.Anchor = CType(((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left) _
                    Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtFilter.BackColor = System.Drawing.Color.White
        Me.txtFilter.ForeColor = System.Drawing.Color.Black
        Me.txtFilter.Location = New System.Drawing.Point(110, 366)
        Me.txtFilter.Name = "txtFilter"
        Me.txtFilter.Size = New System.Drawing.Size(438, 21)
        Me.txtFilter.TabIndex = 3
        '
        'chkRecalculate
        '
        Me.chkRecalculate.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.chkRecalculate.AutoSize = True
        Me.chkRecalculate.BackColor = System.Drawing.Color.Transparent
        Me.chkRecalculate.Location = New System.Drawing.Point(110, 396)
        Me.chkRecalculate.Name = "chkRecalculate"
        Me.chkRecalculate.Size = New System.Drawing.Size(220, 19)
        Me.chkRecalculate.TabIndex = 4
        Me.chkRecalculate.Text = "Recalculate the imported records"
        Me.chkRecalculate.UseVisualStyleBackColor = False
        '
        'dlgImport
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(560, 425)
        Me.ControlBox = False
        Me.Controls.Add(Me.chkRecalculate)
        Me.Controls.Add(Me.txtFilter)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.btnFormula)
        Me.Controls.Add(Me.cboSource)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.lvwMappings)
        Me.Controls.Add(Me.lblTarget)
        Me.Controls.Add(Me.lblSource)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Name = "dlgImport"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Match the Fields to Import"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnOK As ToolStripButton
    Friend WithEvents sepCancel As ToolStripSeparator
    Friend WithEvents btnCancel As ToolStripButton
    Friend WithEvents lblSource As Label
    Friend WithEvents lblTarget As Label
    Friend WithEvents lvwMappings As ListView
    Friend WithEvents colTarget As ColumnHeader
    Friend WithEvents colSource As ColumnHeader
    Friend WithEvents Label1 As Label
    Friend WithEvents cboSource As ComboBox
    Friend WithEvents btnFormula As Button
    Friend WithEvents Label2 As Label
    Friend WithEvents txtFilter As TextBox
    Friend WithEvents chkRecalculate As CheckBox
End Class
