<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgOutlook
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgOutlook))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepCopy = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSelMsgs = New System.Windows.Forms.ToolStripButton()
        Me.sepSearch = New System.Windows.Forms.ToolStripSeparator()
        Me.btnTextSearch = New System.Windows.Forms.ToolStripButton()
        Me.sepClear = New System.Windows.Forms.ToolStripSeparator()
        Me.btnClear = New System.Windows.Forms.ToolStripButton()
        Me.sepResults = New System.Windows.Forms.ToolStripSeparator()
        Me.btnClearResults = New System.Windows.Forms.ToolStripButton()
        Me.sepCount = New System.Windows.Forms.ToolStripSeparator()
        Me.lblCount = New System.Windows.Forms.ToolStripLabel()
        Me.pnlToolbar = New System.Windows.Forms.TableLayoutPanel()
        Me.lblSearchText = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.cboImportance = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.cboOps = New System.Windows.Forms.ComboBox()
        Me.txtDate = New System.Windows.Forms.TextBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboSender = New System.Windows.Forms.ComboBox()
        Me.cboStatus = New System.Windows.Forms.ComboBox()
        Me.chkFullMsg = New System.Windows.Forms.CheckBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.mnuCols = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miViewMsg = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepViewMsg = New System.Windows.Forms.ToolStripSeparator()
        Me.miClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepRowHt = New System.Windows.Forms.ToolStripSeparator()
        Me.miRowHt = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRowHtAuto = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepGridClr = New System.Windows.Forms.ToolStripSeparator()
        Me.miSelColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.pnlMain = New System.Windows.Forms.Panel()
        Me.mnuDate = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.miClearDate = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1.SuspendLayout()
        Me.pnlToolbar.SuspendLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuCols.SuspendLayout()
        Me.pnlMain.SuspendLayout()
        Me.mnuDate.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCopy, Me.btnSelMsgs, Me.sepSearch, Me.btnTextSearch, Me.sepClear, Me.btnClear, Me.sepResults, Me.btnClearResults, Me.sepCount, Me.lblCount})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(764, 25)
        Me.ToolStrip1.TabIndex = 0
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
        'sepCopy
        '
        Me.sepCopy.Name = "sepCopy"
        Me.sepCopy.Size = New System.Drawing.Size(6, 25)
        '
        'btnSelMsgs
        '
        Me.btnSelMsgs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSelMsgs.Image = CType(resources.GetObject("btnSelMsgs.Image"), System.Drawing.Image)
        Me.btnSelMsgs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSelMsgs.Name = "btnSelMsgs"
        Me.btnSelMsgs.Size = New System.Drawing.Size(154, 22)
        Me.btnSelMsgs.Text = "Show Selected Messages"
        '
        'sepSearch
        '
        Me.sepSearch.Name = "sepSearch"
        Me.sepSearch.Size = New System.Drawing.Size(6, 25)
        '
        'btnTextSearch
        '
        Me.btnTextSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnTextSearch.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTextSearch.ForeColor = System.Drawing.Color.Green
        Me.btnTextSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTextSearch.Name = "btnTextSearch"
        Me.btnTextSearch.Size = New System.Drawing.Size(103, 22)
        Me.btnTextSearch.Text = "Start Text-Search"
        '
        'sepClear
        '
        Me.sepClear.Name = "sepClear"
        Me.sepClear.Size = New System.Drawing.Size(6, 25)
        '
        'btnClear
        '
        Me.btnClear.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.ForeColor = System.Drawing.Color.Blue
        Me.btnClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(78, 22)
        Me.btnClear.Text = "Clear Filters"
        '
        'sepResults
        '
        Me.sepResults.Name = "sepResults"
        Me.sepResults.Size = New System.Drawing.Size(6, 25)
        '
        'btnClearResults
        '
        Me.btnClearResults.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearResults.ForeColor = System.Drawing.Color.Red
        Me.btnClearResults.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClearResults.Name = "btnClearResults"
        Me.btnClearResults.Size = New System.Drawing.Size(87, 22)
        Me.btnClearResults.Text = "Clear Results"
        '
        'sepCount
        '
        Me.sepCount.Name = "sepCount"
        Me.sepCount.Size = New System.Drawing.Size(6, 25)
        '
        'lblCount
        '
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(60, 22)
        Me.lblCount.Text = "Count = 0"
        '
        'pnlToolbar
        '
        Me.pnlToolbar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlToolbar.AutoSize = True
        Me.pnlToolbar.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlToolbar.BackColor = System.Drawing.Color.Transparent
        Me.pnlToolbar.ColumnCount = 6
        Me.pnlToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlToolbar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlToolbar.Controls.Add(Me.lblSearchText, 2, 0)
        Me.pnlToolbar.Controls.Add(Me.Label3, 2, 1)
        Me.pnlToolbar.Controls.Add(Me.Label2, 1, 1)
        Me.pnlToolbar.Controls.Add(Me.cboImportance, 0, 2)
        Me.pnlToolbar.Controls.Add(Me.Label1, 0, 1)
        Me.pnlToolbar.Controls.Add(Me.cboOps, 2, 2)
        Me.pnlToolbar.Controls.Add(Me.txtDate, 3, 2)
        Me.pnlToolbar.Controls.Add(Me.Label4, 4, 1)
        Me.pnlToolbar.Controls.Add(Me.cboSender, 4, 2)
        Me.pnlToolbar.Controls.Add(Me.cboStatus, 1, 2)
        Me.pnlToolbar.Controls.Add(Me.chkFullMsg, 5, 1)
        Me.pnlToolbar.Controls.Add(Me.Label5, 0, 0)
        Me.pnlToolbar.Location = New System.Drawing.Point(10, 10)
        Me.pnlToolbar.Name = "pnlToolbar"
        Me.pnlToolbar.RowCount = 3
        Me.pnlToolbar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlToolbar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlToolbar.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlToolbar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlToolbar.Size = New System.Drawing.Size(738, 79)
        Me.pnlToolbar.TabIndex = 0
        '
        'lblSearchText
        '
        Me.lblSearchText.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSearchText.AutoSize = True
        Me.pnlToolbar.SetColumnSpan(Me.lblSearchText, 4)
        Me.lblSearchText.ForeColor = System.Drawing.Color.Red
        Me.lblSearchText.Location = New System.Drawing.Point(198, 5)
        Me.lblSearchText.Name = "lblSearchText"
        Me.lblSearchText.Size = New System.Drawing.Size(92, 15)
        Me.lblSearchText.TabIndex = 10
        Me.lblSearchText.Text = "Search Results"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label3.AutoSize = True
        Me.pnlToolbar.SetColumnSpan(Me.Label3, 2)
        Me.Label3.Location = New System.Drawing.Point(233, 30)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(135, 15)
        Me.Label3.TabIndex = 4
        Me.Label3.Text = "Where Date Received..."
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(123, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 15)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Is Read?"
        '
        'cboImportance
        '
        Me.cboImportance.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboImportance.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboImportance.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboImportance.BackColor = System.Drawing.Color.White
        Me.cboImportance.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImportance.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboImportance.ForeColor = System.Drawing.Color.Black
        Me.cboImportance.FormattingEnabled = True
        Me.cboImportance.Location = New System.Drawing.Point(3, 53)
        Me.cboImportance.Name = "cboImportance"
        Me.cboImportance.Size = New System.Drawing.Size(103, 23)
        Me.cboImportance.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(20, 30)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(69, 15)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Importance"
        '
        'cboOps
        '
        Me.cboOps.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboOps.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboOps.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboOps.BackColor = System.Drawing.Color.White
        Me.cboOps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOps.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOps.ForeColor = System.Drawing.Color.Black
        Me.cboOps.FormattingEnabled = True
        Me.cboOps.Location = New System.Drawing.Point(198, 53)
        Me.cboOps.Name = "cboOps"
        Me.cboOps.Size = New System.Drawing.Size(59, 23)
        Me.cboOps.TabIndex = 2
        '
        'txtDate
        '
        Me.txtDate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtDate.BackColor = System.Drawing.Color.White
        Me.txtDate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDate.ForeColor = System.Drawing.Color.Black
        Me.txtDate.Location = New System.Drawing.Point(263, 54)
        Me.txtDate.Name = "txtDate"
        Me.txtDate.ShortcutsEnabled = False
        Me.txtDate.Size = New System.Drawing.Size(141, 21)
        Me.txtDate.TabIndex = 3
        Me.txtDate.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(469, 30)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(47, 15)
        Me.Label4.TabIndex = 7
        Me.Label4.Text = "Sender"
        '
        'cboSender
        '
        Me.cboSender.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboSender.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboSender.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboSender.BackColor = System.Drawing.Color.White
        Me.cboSender.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSender.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboSender.ForeColor = System.Drawing.Color.Black
        Me.cboSender.FormattingEnabled = True
        Me.cboSender.Location = New System.Drawing.Point(410, 53)
        Me.cboSender.Name = "cboSender"
        Me.cboSender.Size = New System.Drawing.Size(166, 23)
        Me.cboSender.TabIndex = 4
        '
        'cboStatus
        '
        Me.cboStatus.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cboStatus.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboStatus.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboStatus.BackColor = System.Drawing.Color.White
        Me.cboStatus.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStatus.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboStatus.ForeColor = System.Drawing.Color.Black
        Me.cboStatus.FormattingEnabled = True
        Me.cboStatus.Location = New System.Drawing.Point(112, 53)
        Me.cboStatus.Name = "cboStatus"
        Me.cboStatus.Size = New System.Drawing.Size(80, 23)
        Me.cboStatus.TabIndex = 1
        '
        'chkFullMsg
        '
        Me.chkFullMsg.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkFullMsg.Location = New System.Drawing.Point(582, 33)
        Me.chkFullMsg.Name = "chkFullMsg"
        Me.pnlToolbar.SetRowSpan(Me.chkFullMsg, 2)
        Me.chkFullMsg.Size = New System.Drawing.Size(153, 37)
        Me.chkFullMsg.TabIndex = 9
        Me.chkFullMsg.Text = "Include All Messages in Email Chain"
        Me.chkFullMsg.UseVisualStyleBackColor = True
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(3, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(81, 15)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "Select Filters"
        '
        'DataGridView1
        '
        Me.DataGridView1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Location = New System.Drawing.Point(12, 130)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.RowHeadersWidth = 51
        Me.DataGridView1.RowTemplate.Height = 24
        Me.DataGridView1.Size = New System.Drawing.Size(735, 311)
        Me.DataGridView1.TabIndex = 2
        '
        'mnuCols
        '
        Me.mnuCols.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuCols.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuCols.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miViewMsg, Me.sepViewMsg, Me.miClipboard, Me.sepRowHt, Me.miRowHt, Me.miRowHtAuto, Me.sepGridClr, Me.miSelColor})
        Me.mnuCols.Name = "mnuCols"
        Me.mnuCols.ShowCheckMargin = True
        Me.mnuCols.ShowImageMargin = False
        Me.mnuCols.Size = New System.Drawing.Size(227, 132)
        '
        'miViewMsg
        '
        Me.miViewMsg.Name = "miViewMsg"
        Me.miViewMsg.Size = New System.Drawing.Size(226, 22)
        Me.miViewMsg.Text = "View Message"
        '
        'sepViewMsg
        '
        Me.sepViewMsg.Name = "sepViewMsg"
        Me.sepViewMsg.Size = New System.Drawing.Size(223, 6)
        '
        'miClipboard
        '
        Me.miClipboard.Name = "miClipboard"
        Me.miClipboard.Size = New System.Drawing.Size(226, 22)
        Me.miClipboard.Text = "Copy Message to Clipboard"
        '
        'sepRowHt
        '
        Me.sepRowHt.Name = "sepRowHt"
        Me.sepRowHt.Size = New System.Drawing.Size(223, 6)
        '
        'miRowHt
        '
        Me.miRowHt.Name = "miRowHt"
        Me.miRowHt.Size = New System.Drawing.Size(226, 22)
        Me.miRowHt.Text = "Set Row Height"
        '
        'miRowHtAuto
        '
        Me.miRowHtAuto.Name = "miRowHtAuto"
        Me.miRowHtAuto.Size = New System.Drawing.Size(226, 22)
        Me.miRowHtAuto.Text = "Toggle Auto-Row Height"
        '
        'sepGridClr
        '
        Me.sepGridClr.Name = "sepGridClr"
        Me.sepGridClr.Size = New System.Drawing.Size(223, 6)
        '
        'miSelColor
        '
        Me.miSelColor.Name = "miSelColor"
        Me.miSelColor.Size = New System.Drawing.Size(226, 22)
        Me.miSelColor.Text = "Grid Selection Color"
        '
        'pnlMain
        '
        Me.pnlMain.BackColor = System.Drawing.Color.White
        Me.pnlMain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlMain.Controls.Add(Me.pnlToolbar)
        Me.pnlMain.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlMain.Location = New System.Drawing.Point(0, 25)
        Me.pnlMain.Name = "pnlMain"
        Me.pnlMain.Size = New System.Drawing.Size(764, 99)
        Me.pnlMain.TabIndex = 1
        '
        'mnuDate
        '
        Me.mnuDate.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuDate.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuDate.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripSeparator1, Me.miClearDate})
        Me.mnuDate.Name = "mnuCols"
        Me.mnuDate.ShowCheckMargin = True
        Me.mnuDate.ShowImageMargin = False
        Me.mnuDate.Size = New System.Drawing.Size(134, 32)
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(130, 6)
        '
        'miClearDate
        '
        Me.miClearDate.Name = "miClearDate"
        Me.miClearDate.Size = New System.Drawing.Size(133, 22)
        Me.miClearDate.Text = "Clear Date"
        '
        'dlgOutlook
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.ClientSize = New System.Drawing.Size(764, 461)
        Me.Controls.Add(Me.pnlMain)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MinimumSize = New System.Drawing.Size(780, 500)
        Me.Name = "dlgOutlook"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Outlook Search Utility"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.pnlToolbar.ResumeLayout(False)
        Me.pnlToolbar.PerformLayout()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuCols.ResumeLayout(False)
        Me.pnlMain.ResumeLayout(False)
        Me.pnlMain.PerformLayout()
        Me.mnuDate.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents pnlToolbar As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboImportance As System.Windows.Forms.ComboBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboStatus As System.Windows.Forms.ComboBox
    Friend WithEvents cboOps As System.Windows.Forms.ComboBox
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents cboSender As System.Windows.Forms.ComboBox
    Friend WithEvents DataGridView1 As System.Windows.Forms.DataGridView
    Friend WithEvents sepCount As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents lblCount As System.Windows.Forms.ToolStripLabel
    Friend WithEvents mnuCols As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miViewMsg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepViewMsg As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepRowHt As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miRowHtAuto As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miRowHt As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents pnlMain As System.Windows.Forms.Panel
    Friend WithEvents sepSearch As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnTextSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents miClipboard As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents chkFullMsg As System.Windows.Forms.CheckBox
    Friend WithEvents sepGridClr As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miSelColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnClear As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepClear As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuDate As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miClearDate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepResults As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnClearResults As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepCopy As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSelMsgs As System.Windows.Forms.ToolStripButton
    Friend WithEvents lblSearchText As System.Windows.Forms.Label
End Class
