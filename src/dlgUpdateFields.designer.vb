<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgUpdateFields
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgUpdateFields))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.lblCount = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.lstSource = New System.Windows.Forms.ListBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboTarget = New System.Windows.Forms.ComboBox()
        Me.txtFilterSource = New System.Windows.Forms.TextBox()
        Me.cboSource = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnMatchDelete = New System.Windows.Forms.Button()
        Me.btnMatchAdd = New System.Windows.Forms.Button()
        Me.lstTarget = New System.Windows.Forms.ListBox()
        Me.lstMatch = New System.Windows.Forms.ListBox()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnClear = New System.Windows.Forms.Button()
        Me.btnAutoMatch = New System.Windows.Forms.Button()
        Me.chkUpdateEmptyOnly = New System.Windows.Forms.CheckBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.txtFilterTarget = New System.Windows.Forms.TextBox()
        Me.btnShowFlds = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.sepSave = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSaveSettings = New System.Windows.Forms.ToolStripButton()
        Me.sepLoad = New System.Windows.Forms.ToolStripSeparator()
        Me.btnLoadSettings = New System.Windows.Forms.ToolStripButton()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 7
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Label6, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lstSource, 5, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cboTarget, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtFilterSource, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.cboSource, 3, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.lstTarget, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lstMatch, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 5, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.chkUpdateEmptyOnly, 5, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.txtFilterTarget, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel5, 5, 4)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(13, 42)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(949, 600)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'lblCount
        '
        Me.lblCount.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblCount.AutoSize = True
        Me.lblCount.BackColor = System.Drawing.Color.Transparent
        Me.lblCount.ForeColor = System.Drawing.Color.Black
        Me.lblCount.Location = New System.Drawing.Point(13, 51)
        Me.lblCount.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(110, 15)
        Me.lblCount.TabIndex = 2
        Me.lblCount.Text = "Matched Fields = 0"
        Me.lblCount.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(26, 156)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(153, 70)
        Me.Label6.TabIndex = 64
        Me.Label6.Text = "Enter Filter To Be Applied to the Source"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.Label5, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnConnect, 0, 1)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 333)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(200, 232)
        Me.TableLayoutPanel2.TabIndex = 6
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(23, 135)
        Me.Label5.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(153, 70)
        Me.Label5.TabIndex = 58
        Me.Label5.Text = "Double-click on connected fields to Disconnect"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(23, 0)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(153, 70)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "Click on fields to update, then click 'Connect'"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnConnect
        '
        Me.btnConnect.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnConnect.Location = New System.Drawing.Point(35, 73)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(130, 33)
        Me.btnConnect.TabIndex = 0
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        '
        'lstSource
        '
        Me.lstSource.BackColor = System.Drawing.Color.White
        Me.lstSource.ForeColor = System.Drawing.Color.Black
        Me.lstSource.FormattingEnabled = True
        Me.lstSource.ItemHeight = 15
        Me.lstSource.Location = New System.Drawing.Point(687, 320)
        Me.lstSource.Name = "lstSource"
        Me.lstSource.Size = New System.Drawing.Size(233, 259)
        Me.lstSource.TabIndex = 10
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(45, 42)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(116, 15)
        Me.Label4.TabIndex = 63
        Me.Label4.Text = "Match on Key Fields"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(276, 10)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(79, 15)
        Me.Label3.TabIndex = 62
        Me.Label3.Text = "Target Fields"
        '
        'cboTarget
        '
        Me.cboTarget.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboTarget.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboTarget.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboTarget.BackColor = System.Drawing.Color.White
        Me.cboTarget.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTarget.ForeColor = System.Drawing.Color.Black
        Me.cboTarget.FormattingEnabled = True
        Me.cboTarget.Location = New System.Drawing.Point(209, 38)
        Me.cboTarget.Name = "cboTarget"
        Me.cboTarget.Size = New System.Drawing.Size(213, 23)
        Me.cboTarget.TabIndex = 0
        '
        'txtFilterSource
        '
        Me.txtFilterSource.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtFilterSource.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtFilterSource, 3)
        Me.txtFilterSource.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFilterSource.ForeColor = System.Drawing.Color.MediumBlue
        Me.txtFilterSource.Location = New System.Drawing.Point(209, 157)
        Me.txtFilterSource.Multiline = True
        Me.txtFilterSource.Name = "txtFilterSource"
        Me.txtFilterSource.Size = New System.Drawing.Size(452, 67)
        Me.txtFilterSource.TabIndex = 4
        '
        'cboSource
        '
        Me.cboSource.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboSource.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboSource.BackColor = System.Drawing.Color.White
        Me.cboSource.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSource.ForeColor = System.Drawing.Color.Black
        Me.cboSource.FormattingEnabled = True
        Me.cboSource.Location = New System.Drawing.Point(448, 38)
        Me.cboSource.Name = "cboSource"
        Me.cboSource.Size = New System.Drawing.Size(213, 23)
        Me.cboSource.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(512, 10)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(84, 15)
        Me.Label1.TabIndex = 61
        Me.Label1.Text = "Source Fields"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 1
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.btnMatchDelete, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.btnMatchAdd, 0, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(35, 67)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(136, 78)
        Me.TableLayoutPanel3.TabIndex = 2
        '
        'btnMatchDelete
        '
        Me.btnMatchDelete.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMatchDelete.Location = New System.Drawing.Point(3, 42)
        Me.btnMatchDelete.Name = "btnMatchDelete"
        Me.btnMatchDelete.Size = New System.Drawing.Size(130, 33)
        Me.btnMatchDelete.TabIndex = 1
        Me.btnMatchDelete.Text = "Delete Match"
        Me.btnMatchDelete.UseVisualStyleBackColor = True
        '
        'btnMatchAdd
        '
        Me.btnMatchAdd.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMatchAdd.Location = New System.Drawing.Point(3, 3)
        Me.btnMatchAdd.Name = "btnMatchAdd"
        Me.btnMatchAdd.Size = New System.Drawing.Size(130, 33)
        Me.btnMatchAdd.TabIndex = 0
        Me.btnMatchAdd.Text = "Add Match"
        Me.btnMatchAdd.UseVisualStyleBackColor = True
        '
        'lstTarget
        '
        Me.lstTarget.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.lstTarget, 3)
        Me.lstTarget.ForeColor = System.Drawing.Color.Black
        Me.lstTarget.FormattingEnabled = True
        Me.lstTarget.ItemHeight = 15
        Me.lstTarget.Location = New System.Drawing.Point(209, 320)
        Me.lstTarget.Name = "lstTarget"
        Me.lstTarget.Size = New System.Drawing.Size(452, 259)
        Me.lstTarget.TabIndex = 7
        '
        'lstMatch
        '
        Me.lstMatch.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.lstMatch, 3)
        Me.lstMatch.ForeColor = System.Drawing.Color.Black
        Me.lstMatch.FormattingEnabled = True
        Me.lstMatch.ItemHeight = 15
        Me.lstMatch.Location = New System.Drawing.Point(209, 67)
        Me.lstMatch.Name = "lstMatch"
        Me.lstMatch.Size = New System.Drawing.Size(452, 79)
        Me.lstMatch.TabIndex = 3
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel4.AutoSize = True
        Me.TableLayoutPanel4.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.btnClear, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.btnAutoMatch, 0, 0)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(735, 152)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(136, 78)
        Me.TableLayoutPanel4.TabIndex = 8
        '
        'btnClear
        '
        Me.btnClear.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnClear.Location = New System.Drawing.Point(3, 42)
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(130, 33)
        Me.btnClear.TabIndex = 1
        Me.btnClear.Text = "Clear Connections"
        Me.btnClear.UseVisualStyleBackColor = True
        '
        'btnAutoMatch
        '
        Me.btnAutoMatch.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAutoMatch.Location = New System.Drawing.Point(3, 3)
        Me.btnAutoMatch.Name = "btnAutoMatch"
        Me.btnAutoMatch.Size = New System.Drawing.Size(130, 33)
        Me.btnAutoMatch.TabIndex = 0
        Me.btnAutoMatch.Text = "Auto Match"
        Me.btnAutoMatch.UseVisualStyleBackColor = True
        '
        'chkUpdateEmptyOnly
        '
        Me.chkUpdateEmptyOnly.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkUpdateEmptyOnly.Location = New System.Drawing.Point(720, 77)
        Me.chkUpdateEmptyOnly.Name = "chkUpdateEmptyOnly"
        Me.chkUpdateEmptyOnly.Size = New System.Drawing.Size(167, 58)
        Me.chkUpdateEmptyOnly.TabIndex = 8
        Me.chkUpdateEmptyOnly.Text = "Only update EMPTY Target Fields"
        Me.chkUpdateEmptyOnly.UseVisualStyleBackColor = True
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(26, 240)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(153, 70)
        Me.Label7.TabIndex = 65
        Me.Label7.Text = "Enter Filter To Be Applied to the Target"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'txtFilterTarget
        '
        Me.txtFilterTarget.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtFilterTarget.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtFilterTarget, 3)
        Me.txtFilterTarget.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFilterTarget.ForeColor = System.Drawing.Color.MediumBlue
        Me.txtFilterTarget.Location = New System.Drawing.Point(209, 241)
        Me.txtFilterTarget.Multiline = True
        Me.txtFilterTarget.Name = "txtFilterTarget"
        Me.txtFilterTarget.Size = New System.Drawing.Size(452, 67)
        Me.txtFilterTarget.TabIndex = 5
        '
        'btnShowFlds
        '
        Me.btnShowFlds.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnShowFlds.Location = New System.Drawing.Point(3, 3)
        Me.btnShowFlds.Name = "btnShowFlds"
        Me.btnShowFlds.Size = New System.Drawing.Size(130, 33)
        Me.btnShowFlds.TabIndex = 0
        Me.btnShowFlds.Text = "Show Matches"
        Me.btnShowFlds.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnCancel, Me.sepSave, Me.btnSaveSettings, Me.sepLoad, Me.btnLoadSettings})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(975, 27)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(81, 24)
        Me.btnOK.Text = "Continue"
        '
        'sepCancel
        '
        Me.sepCancel.Name = "sepCancel"
        Me.sepCancel.Size = New System.Drawing.Size(6, 27)
        '
        'btnCancel
        '
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.Image = CType(resources.GetObject("btnCancel.Image"), System.Drawing.Image)
        Me.btnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(70, 24)
        Me.btnCancel.Text = "Cancel"
        '
        'sepSave
        '
        Me.sepSave.Name = "sepSave"
        Me.sepSave.Size = New System.Drawing.Size(6, 27)
        '
        'btnSaveSettings
        '
        Me.btnSaveSettings.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveSettings.Image = CType(resources.GetObject("btnSaveSettings.Image"), System.Drawing.Image)
        Me.btnSaveSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSaveSettings.Name = "btnSaveSettings"
        Me.btnSaveSettings.Size = New System.Drawing.Size(106, 24)
        Me.btnSaveSettings.Text = "Save Settings"
        '
        'sepLoad
        '
        Me.sepLoad.Name = "sepLoad"
        Me.sepLoad.Size = New System.Drawing.Size(6, 27)
        '
        'btnLoadSettings
        '
        Me.btnLoadSettings.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLoadSettings.Image = CType(resources.GetObject("btnLoadSettings.Image"), System.Drawing.Image)
        Me.btnLoadSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLoadSettings.Name = "btnLoadSettings"
        Me.btnLoadSettings.Size = New System.Drawing.Size(107, 24)
        Me.btnLoadSettings.Text = "Load Settings"
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel5.AutoSize = True
        Me.TableLayoutPanel5.ColumnCount = 1
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.lblCount, 0, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.btnShowFlds, 0, 0)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(735, 236)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(136, 78)
        Me.TableLayoutPanel5.TabIndex = 9
        '
        'dlgUpdateFields
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(975, 646)
        Me.ControlBox = False
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.Name = "dlgUpdateFields"
        Me.ShowIcon = False
        Me.Text = "Update Fields from Data Source"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents sepCancel As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lstSource As System.Windows.Forms.ListBox
    Friend WithEvents lstTarget As System.Windows.Forms.ListBox
    Friend WithEvents cboSource As System.Windows.Forms.ComboBox
    Friend WithEvents cboTarget As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnConnect As System.Windows.Forms.Button
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtFilterSource As System.Windows.Forms.TextBox
    Friend WithEvents lstMatch As System.Windows.Forms.ListBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnMatchDelete As System.Windows.Forms.Button
    Friend WithEvents btnMatchAdd As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnClear As System.Windows.Forms.Button
    Friend WithEvents btnAutoMatch As System.Windows.Forms.Button
    Friend WithEvents sepSave As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSaveSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepLoad As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnLoadSettings As System.Windows.Forms.ToolStripButton
    Friend WithEvents chkUpdateEmptyOnly As System.Windows.Forms.CheckBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents txtFilterTarget As System.Windows.Forms.TextBox
    Friend WithEvents btnShowFlds As System.Windows.Forms.Button
    Friend WithEvents lblCount As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
End Class
