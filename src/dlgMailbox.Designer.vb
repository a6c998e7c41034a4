<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class dlgMailbox
  Inherits baseDlg

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()>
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
  <System.Diagnostics.DebuggerStepThrough()>
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgMailbox))
    Me.btnAdd = New System.Windows.Forms.Button()
    Me.btnRemove = New System.Windows.Forms.Button()
    Me.btnSave = New System.Windows.Forms.Button()
    Me.btnClear = New System.Windows.Forms.Button()
    Me.lstFiles = New System.Windows.Forms.CheckedListBox()
    Me.btnDown = New System.Windows.Forms.Button()
    Me.btnUp = New System.Windows.Forms.Button()
    Me.btnCombine = New System.Windows.Forms.Button()
    Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
    Me.btnDocuments = New System.Windows.Forms.Button()
    Me.mnuFile = New System.Windows.Forms.ContextMenuStrip(Me.components)
    Me.miRename = New System.Windows.Forms.ToolStripMenuItem()
    Me.tblPanelBtns = New System.Windows.Forms.TableLayoutPanel()
    Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
    Me.btnOK = New System.Windows.Forms.ToolStripButton()
    Me.sepEmail = New System.Windows.Forms.ToolStripSeparator()
    Me.btnEmail = New System.Windows.Forms.ToolStripButton()
    Me.sepOpen = New System.Windows.Forms.ToolStripSeparator()
    Me.btnOpen = New System.Windows.Forms.ToolStripButton()
    Me.sepPrint = New System.Windows.Forms.ToolStripSeparator()
    Me.btnPrint = New System.Windows.Forms.ToolStripButton()
    Me.sepPin = New System.Windows.Forms.ToolStripSeparator()
    Me.btnPin = New System.Windows.Forms.ToolStripButton()
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
    Me.mnuFile.SuspendLayout()
    Me.tblPanelBtns.SuspendLayout()
    Me.ToolStrip1.SuspendLayout()
    Me.TableLayoutPanel1.SuspendLayout()
    Me.SuspendLayout()
    '
    'btnAdd
    '
    Me.btnAdd.BackColor = System.Drawing.Color.WhiteSmoke
    Me.btnAdd.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnAdd.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnAdd.Location = New System.Drawing.Point(3, 3)
    Me.btnAdd.Name = "btnAdd"
    Me.btnAdd.Size = New System.Drawing.Size(45, 28)
    Me.btnAdd.TabIndex = 0
    Me.btnAdd.Text = "Add"
    Me.btnAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.ToolTip1.SetToolTip(Me.btnAdd, "Add a file to the list")
    Me.btnAdd.UseVisualStyleBackColor = False
    '
    'btnRemove
    '
    Me.btnRemove.BackColor = System.Drawing.Color.WhiteSmoke
    Me.btnRemove.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnRemove.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnRemove.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnRemove.Location = New System.Drawing.Point(54, 3)
    Me.btnRemove.Name = "btnRemove"
    Me.btnRemove.Size = New System.Drawing.Size(61, 28)
    Me.btnRemove.TabIndex = 1
    Me.btnRemove.Text = "Remove"
    Me.btnRemove.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.ToolTip1.SetToolTip(Me.btnRemove, "Remove the selected file")
    Me.btnRemove.UseVisualStyleBackColor = False
    '
    'btnSave
    '
    Me.btnSave.BackColor = System.Drawing.Color.WhiteSmoke
    Me.btnSave.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnSave.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnSave.Location = New System.Drawing.Point(121, 3)
    Me.btnSave.Name = "btnSave"
    Me.btnSave.Size = New System.Drawing.Size(45, 28)
    Me.btnSave.TabIndex = 2
    Me.btnSave.Text = "Save"
    Me.btnSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.ToolTip1.SetToolTip(Me.btnSave, "Detach and save the selected file")
    Me.btnSave.UseVisualStyleBackColor = False
    '
    'btnClear
    '
    Me.btnClear.BackColor = System.Drawing.Color.WhiteSmoke
    Me.btnClear.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnClear.Location = New System.Drawing.Point(172, 3)
    Me.btnClear.Name = "btnClear"
    Me.btnClear.Size = New System.Drawing.Size(45, 28)
    Me.btnClear.TabIndex = 3
    Me.btnClear.Text = "Clear"
    Me.btnClear.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.ToolTip1.SetToolTip(Me.btnClear, "Clear all files from the list")
    Me.btnClear.UseVisualStyleBackColor = False
    '
    'lstFiles
    '
    Me.lstFiles.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.lstFiles.BackColor = System.Drawing.Color.White
    Me.lstFiles.CheckOnClick = True
    Me.lstFiles.ForeColor = System.Drawing.Color.Black
    Me.lstFiles.FormattingEnabled = True
    Me.lstFiles.Location = New System.Drawing.Point(3, 43)
    Me.lstFiles.Name = "lstFiles"
    Me.lstFiles.Size = New System.Drawing.Size(414, 148)
    Me.lstFiles.TabIndex = 1
    Me.ToolTip1.SetToolTip(Me.lstFiles, "Check a filename to select it for combining PDFs")
    '
    'btnDown
    '
    Me.btnDown.BackColor = System.Drawing.Color.White
    Me.btnDown.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnDown.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnDown.ForeColor = System.Drawing.Color.Black
    Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
    Me.btnDown.Location = New System.Drawing.Point(255, 3)
    Me.btnDown.Name = "btnDown"
    Me.btnDown.Size = New System.Drawing.Size(26, 28)
    Me.btnDown.TabIndex = 6
    Me.ToolTip1.SetToolTip(Me.btnDown, "Move selected item down")
    Me.btnDown.UseVisualStyleBackColor = False
    '
    'btnUp
    '
    Me.btnUp.BackColor = System.Drawing.Color.White
    Me.btnUp.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnUp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnUp.ForeColor = System.Drawing.Color.Black
    Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
    Me.btnUp.Location = New System.Drawing.Point(223, 3)
    Me.btnUp.Name = "btnUp"
    Me.btnUp.Size = New System.Drawing.Size(26, 28)
    Me.btnUp.TabIndex = 5
    Me.ToolTip1.SetToolTip(Me.btnUp, "Move selected item up")
    Me.btnUp.UseVisualStyleBackColor = False
    '
    'btnCombine
    '
    Me.btnCombine.BackColor = System.Drawing.Color.WhiteSmoke
    Me.btnCombine.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnCombine.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnCombine.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnCombine.Location = New System.Drawing.Point(287, 3)
    Me.btnCombine.Name = "btnCombine"
    Me.btnCombine.Size = New System.Drawing.Size(56, 28)
    Me.btnCombine.TabIndex = 7
    Me.btnCombine.Text = "Merge"
    Me.btnCombine.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.ToolTip1.SetToolTip(Me.btnCombine, "Combine all checked files")
    Me.btnCombine.UseVisualStyleBackColor = False
    '
    'btnDocuments
    '
    Me.btnDocuments.BackColor = System.Drawing.Color.WhiteSmoke
    Me.btnDocuments.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
    Me.btnDocuments.FlatStyle = System.Windows.Forms.FlatStyle.Flat
    Me.btnDocuments.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnDocuments.Location = New System.Drawing.Point(349, 3)
    Me.btnDocuments.Name = "btnDocuments"
    Me.btnDocuments.Size = New System.Drawing.Size(56, 28)
    Me.btnDocuments.TabIndex = 8
    Me.btnDocuments.Text = "Attach"
    Me.btnDocuments.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
    Me.ToolTip1.SetToolTip(Me.btnDocuments, "Save Selected Files As Documents")
    Me.btnDocuments.UseVisualStyleBackColor = False
    '
    'mnuFile
    '
    Me.mnuFile.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.mnuFile.ImageScalingSize = New System.Drawing.Size(24, 24)
    Me.mnuFile.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miRename})
    Me.mnuFile.Name = "mnuFile"
    Me.mnuFile.ShowImageMargin = False
    Me.mnuFile.Size = New System.Drawing.Size(121, 26)
    '
    'miRename
    '
    Me.miRename.Name = "miRename"
    Me.miRename.Size = New System.Drawing.Size(120, 22)
    Me.miRename.Text = "Rename File"
    '
    'tblPanelBtns
    '
    Me.tblPanelBtns.AutoSize = True
    Me.tblPanelBtns.BackColor = System.Drawing.Color.Transparent
    Me.tblPanelBtns.ColumnCount = 8
    Me.tblPanelBtns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.tblPanelBtns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.tblPanelBtns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.tblPanelBtns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.tblPanelBtns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.tblPanelBtns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.tblPanelBtns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.tblPanelBtns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.tblPanelBtns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
    Me.tblPanelBtns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
    Me.tblPanelBtns.Controls.Add(Me.btnAdd, 0, 0)
    Me.tblPanelBtns.Controls.Add(Me.btnRemove, 1, 0)
    Me.tblPanelBtns.Controls.Add(Me.btnSave, 2, 0)
    Me.tblPanelBtns.Controls.Add(Me.btnClear, 3, 0)
    Me.tblPanelBtns.Controls.Add(Me.btnUp, 4, 0)
    Me.tblPanelBtns.Controls.Add(Me.btnDown, 5, 0)
    Me.tblPanelBtns.Controls.Add(Me.btnCombine, 6, 0)
    Me.tblPanelBtns.Controls.Add(Me.btnDocuments, 7, 0)
    Me.tblPanelBtns.Location = New System.Drawing.Point(3, 3)
    Me.tblPanelBtns.Name = "tblPanelBtns"
    Me.tblPanelBtns.RowCount = 1
    Me.tblPanelBtns.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.tblPanelBtns.Size = New System.Drawing.Size(408, 34)
    Me.tblPanelBtns.TabIndex = 0
    '
    'ToolStrip1
    '
    Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!)
    Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
    Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepEmail, Me.btnEmail, Me.sepOpen, Me.btnOpen, Me.sepPrint, Me.btnPrint, Me.sepPin, Me.btnPin})
    Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
    Me.ToolStrip1.Name = "ToolStrip1"
    Me.ToolStrip1.Size = New System.Drawing.Size(444, 25)
    Me.ToolStrip1.TabIndex = 1
    Me.ToolStrip1.Text = "ToolStrip1"
    '
    'btnOK
    '
    Me.btnOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
    Me.btnOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.btnOK.Name = "btnOK"
    Me.btnOK.Size = New System.Drawing.Size(44, 22)
    Me.btnOK.Text = "Close"
    '
    'sepEmail
    '
    Me.sepEmail.Name = "sepEmail"
    Me.sepEmail.Size = New System.Drawing.Size(6, 25)
    '
    'btnEmail
    '
    Me.btnEmail.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.btnEmail.Name = "btnEmail"
    Me.btnEmail.Size = New System.Drawing.Size(43, 22)
    Me.btnEmail.Text = "Email"
    Me.btnEmail.ToolTipText = "Email Checked Files"
    '
    'sepOpen
    '
    Me.sepOpen.Name = "sepOpen"
    Me.sepOpen.Size = New System.Drawing.Size(6, 25)
    '
    'btnOpen
    '
    Me.btnOpen.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.btnOpen.Name = "btnOpen"
    Me.btnOpen.Size = New System.Drawing.Size(41, 22)
    Me.btnOpen.Text = "Open"
    Me.btnOpen.ToolTipText = "Open Checked Files"
    '
    'sepPrint
    '
    Me.sepPrint.Name = "sepPrint"
    Me.sepPrint.Size = New System.Drawing.Size(6, 25)
    '
    'btnPrint
    '
    Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.btnPrint.Name = "btnPrint"
    Me.btnPrint.Size = New System.Drawing.Size(36, 22)
    Me.btnPrint.Text = "Print"
    Me.btnPrint.ToolTipText = "Print Checked Files"
    '
    'sepPin
    '
    Me.sepPin.Name = "sepPin"
    Me.sepPin.Size = New System.Drawing.Size(6, 25)
    '
    'btnPin
    '
    Me.btnPin.ImageTransparentColor = System.Drawing.Color.Magenta
    Me.btnPin.Name = "btnPin"
    Me.btnPin.Size = New System.Drawing.Size(69, 22)
    Me.btnPin.Text = "Pin on Top"
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
    Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
    Me.TableLayoutPanel1.ColumnCount = 1
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
    Me.TableLayoutPanel1.Controls.Add(Me.lstFiles, 0, 1)
    Me.TableLayoutPanel1.Controls.Add(Me.tblPanelBtns, 0, 0)
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(12, 38)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 2
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(420, 206)
    Me.TableLayoutPanel1.TabIndex = 0
    '
    'dlgMailbox
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
    Me.ClientSize = New System.Drawing.Size(444, 256)
    Me.Controls.Add(Me.TableLayoutPanel1)
    Me.Controls.Add(Me.ToolStrip1)
    Me.DoubleBuffered = True
    Me.Font = New System.Drawing.Font("Arial", 9.0!)
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.MinimumSize = New System.Drawing.Size(460, 295)
    Me.Name = "dlgMailbox"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
    Me.Text = "Mailbox"
    Me.mnuFile.ResumeLayout(False)
    Me.tblPanelBtns.ResumeLayout(False)
    Me.ToolStrip1.ResumeLayout(False)
    Me.ToolStrip1.PerformLayout()
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.TableLayoutPanel1.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub
  Friend WithEvents btnAdd As Button
  Friend WithEvents btnRemove As Button
  Friend WithEvents btnSave As Button
  Friend WithEvents btnClear As Button
  Friend WithEvents lstFiles As CheckedListBox
  Friend WithEvents btnDown As Button
  Friend WithEvents btnUp As Button
  Friend WithEvents btnCombine As Button
  Friend WithEvents ToolTip1 As ToolTip
  Friend WithEvents mnuFile As ContextMenuStrip
  Friend WithEvents miRename As ToolStripMenuItem
  Friend WithEvents tblPanelBtns As TableLayoutPanel
  Friend WithEvents ToolStrip1 As ToolStrip
  Friend WithEvents btnOK As ToolStripButton
  Friend WithEvents sepEmail As ToolStripSeparator
  Friend WithEvents btnEmail As ToolStripButton
  Friend WithEvents sepPrint As ToolStripSeparator
  Friend WithEvents btnPrint As ToolStripButton
  Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
  Friend WithEvents btnDocuments As Button
  Friend WithEvents sepPin As ToolStripSeparator
  Friend WithEvents btnPin As ToolStripButton
  Friend WithEvents sepOpen As ToolStripSeparator
  Friend WithEvents btnOpen As ToolStripButton
End Class
