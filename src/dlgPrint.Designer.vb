Partial Class dlgPrint
    Inherits baseDlg

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgPrint))
        Me.lblSngReports = New System.Windows.Forms.Label()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPageSettings = New System.Windows.Forms.ToolStripButton()
        Me.sepSetup = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrtrSetup = New System.Windows.Forms.ToolStripButton()
        Me.sepRpt = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSimpleRpt = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miTxtRptCurRecord = New System.Windows.Forms.ToolStripMenuItem()
        Me.miTxtRptCurRecordP = New System.Windows.Forms.ToolStripMenuItem()
        Me.miTxtRptCurRecordL = New System.Windows.Forms.ToolStripMenuItem()
        Me.miTxtRptAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.miTxtRptAllP = New System.Windows.Forms.ToolStripMenuItem()
        Me.miTxtRptAllL = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepMailMerge = New System.Windows.Forms.ToolStripSeparator()
        Me.btnMailMerge = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.chkPrintSelections = New System.Windows.Forms.CheckBox()
        Me.lstReports = New System.Windows.Forms.CheckedListBox()
        Me.lblFullReports = New System.Windows.Forms.Label()
        Me.lstCurrentRecord = New System.Windows.Forms.CheckedListBox()
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnRptPreview = New System.Windows.Forms.Button()
        Me.btnRptPrint = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.btnRptMailbox = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.btnReportsNone = New System.Windows.Forms.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.pReturn = New System.Windows.Forms.PictureBox()
        Me.pReturn60 = New System.Windows.Forms.PictureBox()
        Me.pShipping6 = New System.Windows.Forms.PictureBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.btnLblPrint = New System.Windows.Forms.Button()
        Me.btnLblPreview = New System.Windows.Forms.Button()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.cboLblFields = New System.Windows.Forms.ComboBox()
        Me.btnLblClearLines = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.grpLblPreview = New System.Windows.Forms.GroupBox()
        Me.lblPreview = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.cboLblType = New System.Windows.Forms.ComboBox()
        Me.txtLbl0 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtLbl1 = New System.Windows.Forms.TextBox()
        Me.txtLbl2 = New System.Windows.Forms.TextBox()
        Me.txtLbl3 = New System.Windows.Forms.TextBox()
        Me.txtLbl4 = New System.Windows.Forms.TextBox()
        Me.picLblDisplay = New System.Windows.Forms.PictureBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtLblSample = New System.Windows.Forms.TextBox()
        Me.btnLblFont = New System.Windows.Forms.Button()
        Me.txtLblNum = New System.Windows.Forms.TextBox()
        Me.lblCopies = New System.Windows.Forms.Label()
        Me.chkCurLbl = New System.Windows.Forms.CheckBox()
        Me.chkLblUnique = New System.Windows.Forms.CheckBox()
        Me.cboLblNo = New System.Windows.Forms.ComboBox()
        Me.btnLblDefTemplate = New System.Windows.Forms.Button()
        Me.pPriceTags = New System.Windows.Forms.PictureBox()
        Me.pShipping = New System.Windows.Forms.PictureBox()
        Me.pAddress = New System.Windows.Forms.PictureBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.tblPanelCalendar = New System.Windows.Forms.TableLayoutPanel()
        Me.txtCalF2 = New System.Windows.Forms.TextBox()
        Me.rBtnL = New System.Windows.Forms.RadioButton()
        Me.rBtnP = New System.Windows.Forms.RadioButton()
        Me.cboCalF3 = New System.Windows.Forms.ComboBox()
        Me.txtCalSample = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboCalTextFlds = New System.Windows.Forms.ComboBox()
        Me.btnCalGridFont = New System.Windows.Forms.Button()
        Me.txtCalTitle3 = New System.Windows.Forms.TextBox()
        Me.cboCalDateFlds = New System.Windows.Forms.ComboBox()
        Me.txtCalF1 = New System.Windows.Forms.TextBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.txtCalTitle1 = New System.Windows.Forms.TextBox()
        Me.txtCalTitle2 = New System.Windows.Forms.TextBox()
        Me.btnCalTitleFont = New System.Windows.Forms.Button()
        Me.cboCalF1 = New System.Windows.Forms.ComboBox()
        Me.cboCalF2 = New System.Windows.Forms.ComboBox()
        Me.txtCalF3 = New System.Windows.Forms.TextBox()
        Me.btnCalPreview = New System.Windows.Forms.Button()
        Me.btnCalPrint = New System.Windows.Forms.Button()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.lstCharts = New System.Windows.Forms.ListBox()
        Me.btnChtView = New System.Windows.Forms.Button()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnViewDel = New System.Windows.Forms.Button()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.cboViewList = New System.Windows.Forms.ComboBox()
        Me.txtViewQry = New System.Windows.Forms.TextBox()
        Me.btnViewEdit = New System.Windows.Forms.Button()
        Me.btnWebPgView = New System.Windows.Forms.Button()
        Me.btnViewSave = New System.Windows.Forms.Button()
        Me.btnViewDisplay = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.txtCustomAction = New System.Windows.Forms.TextBox()
        Me.Custom_Info = New System.Windows.Forms.TextBox()
        Me.lblSize = New System.Windows.Forms.Label()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        CType(Me.pReturn, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pReturn60, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pShipping6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.grpLblPreview.SuspendLayout()
        CType(Me.picLblDisplay, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pPriceTags, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pShipping, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.pAddress, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage2.SuspendLayout()
        Me.tblPanelCalendar.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblSngReports
        '
        Me.lblSngReports.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSngReports.AutoSize = True
        Me.lblSngReports.BackColor = System.Drawing.Color.Transparent
        Me.lblSngReports.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSngReports.ForeColor = System.Drawing.Color.Black
        Me.lblSngReports.Location = New System.Drawing.Point(3, 5)
        Me.lblSngReports.Name = "lblSngReports"
        Me.lblSngReports.Size = New System.Drawing.Size(312, 15)
        Me.lblSngReports.TabIndex = 29
        Me.lblSngReports.Text = "Choose One or More SINGLE RECORD Reports to Print"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnCancel, Me.sepCancel, Me.btnPageSettings, Me.sepSetup, Me.btnPrtrSetup, Me.sepRpt, Me.btnSimpleRpt, Me.sepMailMerge, Me.btnMailMerge})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(763, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnCancel
        '
        Me.btnCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnCancel.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(44, 22)
        Me.btnCancel.Text = "Close"
        '
        'sepCancel
        '
        Me.sepCancel.Name = "sepCancel"
        Me.sepCancel.Size = New System.Drawing.Size(6, 25)
        '
        'btnPageSettings
        '
        Me.btnPageSettings.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPageSettings.Name = "btnPageSettings"
        Me.btnPageSettings.Size = New System.Drawing.Size(88, 22)
        Me.btnPageSettings.Text = "Page Settings"
        Me.btnPageSettings.ToolTipText = "Print Labels"
        '
        'sepSetup
        '
        Me.sepSetup.Name = "sepSetup"
        Me.sepSetup.Size = New System.Drawing.Size(6, 25)
        '
        'btnPrtrSetup
        '
        Me.btnPrtrSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrtrSetup.Name = "btnPrtrSetup"
        Me.btnPrtrSetup.Size = New System.Drawing.Size(82, 22)
        Me.btnPrtrSetup.Text = "Printer Setup"
        Me.btnPrtrSetup.ToolTipText = "Change Printer Settings"
        '
        'sepRpt
        '
        Me.sepRpt.Name = "sepRpt"
        Me.sepRpt.Size = New System.Drawing.Size(6, 25)
        '
        'btnSimpleRpt
        '
        Me.btnSimpleRpt.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miTxtRptCurRecord, Me.miTxtRptAll})
        Me.btnSimpleRpt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSimpleRpt.Name = "btnSimpleRpt"
        Me.btnSimpleRpt.Size = New System.Drawing.Size(147, 22)
        Me.btnSimpleRpt.Text = "Field: Value Text Report"
        Me.btnSimpleRpt.ToolTipText = "Change Printer Settings"
        '
        'miTxtRptCurRecord
        '
        Me.miTxtRptCurRecord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miTxtRptCurRecord.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miTxtRptCurRecordP, Me.miTxtRptCurRecordL})
        Me.miTxtRptCurRecord.Name = "miTxtRptCurRecord"
        Me.miTxtRptCurRecord.Size = New System.Drawing.Size(158, 22)
        Me.miTxtRptCurRecord.Text = "Current Record"
        '
        'miTxtRptCurRecordP
        '
        Me.miTxtRptCurRecordP.Name = "miTxtRptCurRecordP"
        Me.miTxtRptCurRecordP.Size = New System.Drawing.Size(136, 22)
        Me.miTxtRptCurRecordP.Text = "Portrait"
        '
        'miTxtRptCurRecordL
        '
        Me.miTxtRptCurRecordL.Name = "miTxtRptCurRecordL"
        Me.miTxtRptCurRecordL.Size = New System.Drawing.Size(136, 22)
        Me.miTxtRptCurRecordL.Text = "Landscape"
        '
        'miTxtRptAll
        '
        Me.miTxtRptAll.AccessibleRole = System.Windows.Forms.AccessibleRole.Link
        Me.miTxtRptAll.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miTxtRptAll.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miTxtRptAllP, Me.miTxtRptAllL})
        Me.miTxtRptAll.Name = "miTxtRptAll"
        Me.miTxtRptAll.ShowShortcutKeys = False
        Me.miTxtRptAll.Size = New System.Drawing.Size(158, 22)
        Me.miTxtRptAll.Text = "All Records"
        '
        'miTxtRptAllP
        '
        Me.miTxtRptAllP.Name = "miTxtRptAllP"
        Me.miTxtRptAllP.Size = New System.Drawing.Size(136, 22)
        Me.miTxtRptAllP.Text = "Portrait"
        '
        'miTxtRptAllL
        '
        Me.miTxtRptAllL.Name = "miTxtRptAllL"
        Me.miTxtRptAllL.Size = New System.Drawing.Size(136, 22)
        Me.miTxtRptAllL.Text = "Landscape"
        '
        'sepMailMerge
        '
        Me.sepMailMerge.Name = "sepMailMerge"
        Me.sepMailMerge.Size = New System.Drawing.Size(6, 25)
        '
        'btnMailMerge
        '
        Me.btnMailMerge.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnMailMerge.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnMailMerge.Name = "btnMailMerge"
        Me.btnMailMerge.Size = New System.Drawing.Size(70, 22)
        Me.btnMailMerge.Text = "Mail Merge"
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(12, 39)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(739, 488)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel3)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(731, 460)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Reports"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.lblSngReports, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.chkPrintSelections, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.lstReports, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.lblFullReports, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.lstCurrentRecord, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 1, 1)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(20, 17)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(2)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 5
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(693, 425)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'chkPrintSelections
        '
        Me.chkPrintSelections.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkPrintSelections.AutoSize = True
        Me.chkPrintSelections.BackColor = System.Drawing.Color.Transparent
        Me.chkPrintSelections.Location = New System.Drawing.Point(529, 3)
        Me.chkPrintSelections.Name = "chkPrintSelections"
        Me.chkPrintSelections.Size = New System.Drawing.Size(150, 19)
        Me.chkPrintSelections.TabIndex = 0
        Me.chkPrintSelections.Text = "Remember Selections"
        Me.chkPrintSelections.UseMnemonic = False
        Me.chkPrintSelections.UseVisualStyleBackColor = False
        '
        'lstReports
        '
        Me.lstReports.BackColor = System.Drawing.Color.White
        Me.lstReports.CheckOnClick = True
        Me.lstReports.ForeColor = System.Drawing.Color.Black
        Me.lstReports.FormattingEnabled = True
        Me.lstReports.Location = New System.Drawing.Point(3, 223)
        Me.lstReports.Name = "lstReports"
        Me.lstReports.Size = New System.Drawing.Size(510, 180)
        Me.lstReports.Sorted = True
        Me.lstReports.TabIndex = 1
        '
        'lblFullReports
        '
        Me.lblFullReports.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFullReports.AutoSize = True
        Me.lblFullReports.BackColor = System.Drawing.Color.Transparent
        Me.lblFullReports.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFullReports.ForeColor = System.Drawing.Color.Black
        Me.lblFullReports.Location = New System.Drawing.Point(3, 200)
        Me.lblFullReports.Name = "lblFullReports"
        Me.lblFullReports.Size = New System.Drawing.Size(325, 15)
        Me.lblFullReports.TabIndex = 30
        Me.lblFullReports.Text = "Choose One or More MULTIPLE RECORD Reports to Print"
        '
        'lstCurrentRecord
        '
        Me.lstCurrentRecord.BackColor = System.Drawing.Color.White
        Me.lstCurrentRecord.CheckOnClick = True
        Me.lstCurrentRecord.ForeColor = System.Drawing.Color.Black
        Me.lstCurrentRecord.FormattingEnabled = True
        Me.lstCurrentRecord.Location = New System.Drawing.Point(3, 28)
        Me.lstCurrentRecord.Name = "lstCurrentRecord"
        Me.lstCurrentRecord.Size = New System.Drawing.Size(510, 164)
        Me.lstCurrentRecord.Sorted = True
        Me.lstCurrentRecord.TabIndex = 0
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel4.AutoSize = True
        Me.TableLayoutPanel4.ColumnCount = 1
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel4.Controls.Add(Me.btnRptPreview, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.btnRptPrint, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label19, 0, 5)
        Me.TableLayoutPanel4.Controls.Add(Me.btnRptMailbox, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.Label3, 0, 4)
        Me.TableLayoutPanel4.Controls.Add(Me.btnReportsNone, 0, 6)
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(530, 78)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 7
        Me.TableLayoutPanel3.SetRowSpan(Me.TableLayoutPanel4, 5)
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(148, 295)
        Me.TableLayoutPanel4.TabIndex = 2
        '
        'btnRptPreview
        '
        Me.btnRptPreview.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnRptPreview.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRptPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRptPreview.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRptPreview.Location = New System.Drawing.Point(3, 3)
        Me.btnRptPreview.Name = "btnRptPreview"
        Me.btnRptPreview.Size = New System.Drawing.Size(142, 34)
        Me.btnRptPreview.TabIndex = 0
        Me.btnRptPreview.Text = "  Preview Reports"
        Me.btnRptPreview.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRptPreview.UseVisualStyleBackColor = False
        '
        'btnRptPrint
        '
        Me.btnRptPrint.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnRptPrint.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRptPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRptPrint.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRptPrint.Location = New System.Drawing.Point(3, 43)
        Me.btnRptPrint.Name = "btnRptPrint"
        Me.btnRptPrint.Size = New System.Drawing.Size(142, 34)
        Me.btnRptPrint.TabIndex = 1
        Me.btnRptPrint.Text = "  Print Reports"
        Me.btnRptPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRptPrint.UseVisualStyleBackColor = False
        '
        'Label19
        '
        Me.Label19.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(3, 189)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(141, 66)
        Me.Label19.TabIndex = 35
        Me.Label19.Text = "NOTE:  Page Orientation is determined by the Report Design."
        Me.Label19.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnRptMailbox
        '
        Me.btnRptMailbox.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnRptMailbox.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRptMailbox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRptMailbox.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRptMailbox.Location = New System.Drawing.Point(3, 83)
        Me.btnRptMailbox.Name = "btnRptMailbox"
        Me.btnRptMailbox.Size = New System.Drawing.Size(142, 34)
        Me.btnRptMailbox.TabIndex = 2
        Me.btnRptMailbox.Text = "  Send to Mailbox"
        Me.btnRptMailbox.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRptMailbox.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(11, 120)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(126, 69)
        Me.Label3.TabIndex = 34
        Me.Label3.Text = "Click a button above to process the selected reports"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnReportsNone
        '
        Me.btnReportsNone.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnReportsNone.AutoSize = True
        Me.btnReportsNone.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnReportsNone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnReportsNone.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReportsNone.Location = New System.Drawing.Point(3, 258)
        Me.btnReportsNone.Name = "btnReportsNone"
        Me.btnReportsNone.Size = New System.Drawing.Size(142, 34)
        Me.btnReportsNone.TabIndex = 4
        Me.btnReportsNone.Text = "Clear Selections"
        Me.btnReportsNone.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnReportsNone.UseVisualStyleBackColor = False
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.pReturn)
        Me.TabPage5.Controls.Add(Me.pReturn60)
        Me.TabPage5.Controls.Add(Me.pShipping6)
        Me.TabPage5.Controls.Add(Me.TableLayoutPanel2)
        Me.TabPage5.Controls.Add(Me.pPriceTags)
        Me.TabPage5.Controls.Add(Me.pShipping)
        Me.TabPage5.Controls.Add(Me.pAddress)
        Me.TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(731, 460)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Labels"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'pReturn
        '
        Me.pReturn.Image = CType(resources.GetObject("pReturn.Image"), System.Drawing.Image)
        Me.pReturn.Location = New System.Drawing.Point(721, 272)
        Me.pReturn.Name = "pReturn"
        Me.pReturn.Size = New System.Drawing.Size(95, 173)
        Me.pReturn.TabIndex = 122
        Me.pReturn.TabStop = False
        Me.pReturn.Visible = False
        '
        'pReturn60
        '
        Me.pReturn60.Image = CType(resources.GetObject("pReturn60.Image"), System.Drawing.Image)
        Me.pReturn60.Location = New System.Drawing.Point(822, 3)
        Me.pReturn60.Name = "pReturn60"
        Me.pReturn60.Size = New System.Drawing.Size(91, 174)
        Me.pReturn60.TabIndex = 126
        Me.pReturn60.TabStop = False
        Me.pReturn60.Visible = False
        '
        'pShipping6
        '
        Me.pShipping6.Image = CType(resources.GetObject("pShipping6.Image"), System.Drawing.Image)
        Me.pShipping6.Location = New System.Drawing.Point(725, 3)
        Me.pShipping6.Name = "pShipping6"
        Me.pShipping6.Size = New System.Drawing.Size(91, 174)
        Me.pShipping6.TabIndex = 124
        Me.pShipping6.TabStop = False
        Me.pShipping6.Visible = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.ColumnCount = 7
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 9.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.lblSize, 6, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label20, 6, 13)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLblPrint, 4, 13)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLblPreview, 3, 13)
        Me.TableLayoutPanel2.Controls.Add(Me.Label9, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cboLblFields, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLblClearLines, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label10, 0, 9)
        Me.TableLayoutPanel2.Controls.Add(Me.grpLblPreview, 0, 10)
        Me.TableLayoutPanel2.Controls.Add(Me.Label8, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cboLblType, 4, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtLbl0, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.Label11, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtLbl1, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.txtLbl2, 0, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.txtLbl3, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.txtLbl4, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.picLblDisplay, 6, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.Label12, 3, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txtLblSample, 3, 11)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLblFont, 3, 10)
        Me.TableLayoutPanel2.Controls.Add(Me.txtLblNum, 3, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.lblCopies, 4, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.chkCurLbl, 3, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.chkLblUnique, 3, 5)
        Me.TableLayoutPanel2.Controls.Add(Me.cboLblNo, 4, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLblDefTemplate, 1, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(14, 14)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 15
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 9.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(705, 431)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(558, 338)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(141, 53)
        Me.Label20.TabIndex = 36
        Me.Label20.Text = "NOTE:  Page Orientation is always 'Portrait'"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnLblPrint
        '
        Me.btnLblPrint.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnLblPrint.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnLblPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLblPrint.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLblPrint.Location = New System.Drawing.Point(417, 343)
        Me.btnLblPrint.Name = "btnLblPrint"
        Me.btnLblPrint.Size = New System.Drawing.Size(103, 43)
        Me.btnLblPrint.TabIndex = 14
        Me.btnLblPrint.Text = "  Print Labels"
        Me.btnLblPrint.UseVisualStyleBackColor = False
        '
        'btnLblPreview
        '
        Me.btnLblPreview.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnLblPreview.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnLblPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLblPreview.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLblPreview.Location = New System.Drawing.Point(288, 343)
        Me.btnLblPreview.Name = "btnLblPreview"
        Me.btnLblPreview.Size = New System.Drawing.Size(103, 43)
        Me.btnLblPreview.TabIndex = 13
        Me.btnLblPreview.Text = "  Preview Labels"
        Me.btnLblPreview.UseVisualStyleBackColor = False
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.SetColumnSpan(Me.Label9, 2)
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(288, 10)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(143, 14)
        Me.Label9.TabIndex = 119
        Me.Label9.Text = "Choose Formatting Options"
        '
        'cboLblFields
        '
        Me.cboLblFields.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboLblFields.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboLblFields.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboLblFields.BackColor = System.Drawing.Color.White
        Me.cboLblFields.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLblFields.ForeColor = System.Drawing.Color.Black
        Me.cboLblFields.FormattingEnabled = True
        Me.cboLblFields.Location = New System.Drawing.Point(3, 39)
        Me.cboLblFields.Name = "cboLblFields"
        Me.cboLblFields.Size = New System.Drawing.Size(223, 23)
        Me.cboLblFields.Sorted = True
        Me.cboLblFields.TabIndex = 0
        '
        'btnLblClearLines
        '
        Me.btnLblClearLines.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnLblClearLines.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnLblClearLines.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLblClearLines.Image = CType(resources.GetObject("btnLblClearLines.Image"), System.Drawing.Image)
        Me.btnLblClearLines.Location = New System.Drawing.Point(233, 37)
        Me.btnLblClearLines.Name = "btnLblClearLines"
        Me.btnLblClearLines.Size = New System.Drawing.Size(28, 28)
        Me.btnLblClearLines.TabIndex = 1
        Me.btnLblClearLines.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(3, 224)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(84, 15)
        Me.Label10.TabIndex = 110
        Me.Label10.Text = "Label Preview"
        '
        'grpLblPreview
        '
        Me.grpLblPreview.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.grpLblPreview.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel2.SetColumnSpan(Me.grpLblPreview, 2)
        Me.grpLblPreview.Controls.Add(Me.lblPreview)
        Me.grpLblPreview.ForeColor = System.Drawing.Color.Black
        Me.grpLblPreview.Location = New System.Drawing.Point(3, 242)
        Me.grpLblPreview.Name = "grpLblPreview"
        Me.TableLayoutPanel2.SetRowSpan(Me.grpLblPreview, 4)
        Me.grpLblPreview.Size = New System.Drawing.Size(259, 164)
        Me.grpLblPreview.TabIndex = 109
        Me.grpLblPreview.TabStop = False
        '
        'lblPreview
        '
        Me.lblPreview.AutoSize = True
        Me.lblPreview.BackColor = System.Drawing.Color.White
        Me.lblPreview.ForeColor = System.Drawing.Color.Black
        Me.lblPreview.Location = New System.Drawing.Point(17, 16)
        Me.lblPreview.Name = "lblPreview"
        Me.lblPreview.Size = New System.Drawing.Size(50, 15)
        Me.lblPreview.TabIndex = 108
        Me.lblPreview.Text = "Preview"
        Me.lblPreview.UseMnemonic = False
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(3, 10)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(211, 14)
        Me.Label8.TabIndex = 113
        Me.Label8.Text = "Choose Field or Enter Text For Each Line"
        '
        'cboLblType
        '
        Me.cboLblType.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboLblType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboLblType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboLblType.BackColor = System.Drawing.Color.White
        Me.cboLblType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLblType.ForeColor = System.Drawing.Color.Black
        Me.cboLblType.FormattingEnabled = True
        Me.cboLblType.Location = New System.Drawing.Point(397, 39)
        Me.cboLblType.Name = "cboLblType"
        Me.cboLblType.Size = New System.Drawing.Size(144, 23)
        Me.cboLblType.TabIndex = 7
        '
        'txtLbl0
        '
        Me.txtLbl0.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtLbl0.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtLbl0, 2)
        Me.txtLbl0.ForeColor = System.Drawing.Color.Black
        Me.txtLbl0.Location = New System.Drawing.Point(3, 82)
        Me.txtLbl0.Name = "txtLbl0"
        Me.txtLbl0.Size = New System.Drawing.Size(259, 21)
        Me.txtLbl0.TabIndex = 2
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(288, 43)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(69, 15)
        Me.Label11.TabIndex = 102
        Me.Label11.Text = "Label Type:"
        '
        'txtLbl1
        '
        Me.txtLbl1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtLbl1.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtLbl1, 2)
        Me.txtLbl1.ForeColor = System.Drawing.Color.Black
        Me.txtLbl1.Location = New System.Drawing.Point(3, 110)
        Me.txtLbl1.Name = "txtLbl1"
        Me.txtLbl1.Size = New System.Drawing.Size(259, 21)
        Me.txtLbl1.TabIndex = 3
        '
        'txtLbl2
        '
        Me.txtLbl2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtLbl2.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtLbl2, 2)
        Me.txtLbl2.ForeColor = System.Drawing.Color.Black
        Me.txtLbl2.Location = New System.Drawing.Point(3, 137)
        Me.txtLbl2.Name = "txtLbl2"
        Me.txtLbl2.Size = New System.Drawing.Size(259, 21)
        Me.txtLbl2.TabIndex = 4
        '
        'txtLbl3
        '
        Me.txtLbl3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtLbl3.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtLbl3, 2)
        Me.txtLbl3.ForeColor = System.Drawing.Color.Black
        Me.txtLbl3.Location = New System.Drawing.Point(3, 164)
        Me.txtLbl3.Name = "txtLbl3"
        Me.txtLbl3.Size = New System.Drawing.Size(259, 21)
        Me.txtLbl3.TabIndex = 5
        '
        'txtLbl4
        '
        Me.txtLbl4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtLbl4.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtLbl4, 2)
        Me.txtLbl4.ForeColor = System.Drawing.Color.Black
        Me.txtLbl4.Location = New System.Drawing.Point(3, 191)
        Me.txtLbl4.Name = "txtLbl4"
        Me.txtLbl4.Size = New System.Drawing.Size(259, 21)
        Me.txtLbl4.TabIndex = 6
        '
        'picLblDisplay
        '
        Me.picLblDisplay.Image = CType(resources.GetObject("picLblDisplay.Image"), System.Drawing.Image)
        Me.picLblDisplay.Location = New System.Drawing.Point(556, 37)
        Me.picLblDisplay.Name = "picLblDisplay"
        Me.TableLayoutPanel2.SetRowSpan(Me.picLblDisplay, 10)
        Me.picLblDisplay.Size = New System.Drawing.Size(135, 223)
        Me.picLblDisplay.TabIndex = 121
        Me.picLblDisplay.TabStop = False
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(288, 85)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(85, 15)
        Me.Label12.TabIndex = 103
        Me.Label12.Text = "Start On Label"
        '
        'txtLblSample
        '
        Me.txtLblSample.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.txtLblSample.BackColor = System.Drawing.Color.White
        Me.txtLblSample.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel2.SetColumnSpan(Me.txtLblSample, 2)
        Me.txtLblSample.ForeColor = System.Drawing.Color.Black
        Me.txtLblSample.Location = New System.Drawing.Point(327, 276)
        Me.txtLblSample.Name = "txtLblSample"
        Me.txtLblSample.Size = New System.Drawing.Size(175, 21)
        Me.txtLblSample.TabIndex = 14
        Me.txtLblSample.Text = "Sample"
        Me.txtLblSample.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnLblFont
        '
        Me.btnLblFont.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.btnLblFont.BackColor = System.Drawing.Color.WhiteSmoke
        Me.TableLayoutPanel2.SetColumnSpan(Me.btnLblFont, 2)
        Me.btnLblFont.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLblFont.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLblFont.Location = New System.Drawing.Point(327, 242)
        Me.btnLblFont.Name = "btnLblFont"
        Me.btnLblFont.Size = New System.Drawing.Size(175, 28)
        Me.btnLblFont.TabIndex = 12
        Me.btnLblFont.Text = "Text Font && Color"
        Me.btnLblFont.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnLblFont.UseVisualStyleBackColor = False
        '
        'txtLblNum
        '
        Me.txtLblNum.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtLblNum.BackColor = System.Drawing.Color.White
        Me.txtLblNum.ForeColor = System.Drawing.Color.Black
        Me.txtLblNum.Location = New System.Drawing.Point(357, 191)
        Me.txtLblNum.Name = "txtLblNum"
        Me.txtLblNum.Size = New System.Drawing.Size(34, 21)
        Me.txtLblNum.TabIndex = 11
        Me.txtLblNum.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblCopies
        '
        Me.lblCopies.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCopies.AutoSize = True
        Me.lblCopies.BackColor = System.Drawing.Color.Transparent
        Me.lblCopies.ForeColor = System.Drawing.Color.Black
        Me.lblCopies.Location = New System.Drawing.Point(397, 194)
        Me.lblCopies.Name = "lblCopies"
        Me.lblCopies.Size = New System.Drawing.Size(47, 15)
        Me.lblCopies.TabIndex = 12
        Me.lblCopies.Text = "Copies"
        '
        'chkCurLbl
        '
        Me.chkCurLbl.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkCurLbl.AutoSize = True
        Me.chkCurLbl.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.SetColumnSpan(Me.chkCurLbl, 2)
        Me.chkCurLbl.ForeColor = System.Drawing.Color.Black
        Me.chkCurLbl.Location = New System.Drawing.Point(288, 165)
        Me.chkCurLbl.Name = "chkCurLbl"
        Me.chkCurLbl.Size = New System.Drawing.Size(155, 19)
        Me.chkCurLbl.TabIndex = 10
        Me.chkCurLbl.Text = "Print current record only"
        Me.chkCurLbl.UseVisualStyleBackColor = False
        '
        'chkLblUnique
        '
        Me.chkLblUnique.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkLblUnique.AutoSize = True
        Me.chkLblUnique.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.SetColumnSpan(Me.chkLblUnique, 2)
        Me.chkLblUnique.ForeColor = System.Drawing.Color.Black
        Me.chkLblUnique.Location = New System.Drawing.Point(288, 138)
        Me.chkLblUnique.Name = "chkLblUnique"
        Me.chkLblUnique.Size = New System.Drawing.Size(156, 19)
        Me.chkLblUnique.TabIndex = 9
        Me.chkLblUnique.Text = "Print unique values only"
        Me.chkLblUnique.UseVisualStyleBackColor = False
        '
        'cboLblNo
        '
        Me.cboLblNo.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboLblNo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboLblNo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboLblNo.BackColor = System.Drawing.Color.White
        Me.cboLblNo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboLblNo.ForeColor = System.Drawing.Color.Black
        Me.cboLblNo.FormattingEnabled = True
        Me.cboLblNo.Location = New System.Drawing.Point(397, 81)
        Me.cboLblNo.Name = "cboLblNo"
        Me.cboLblNo.Size = New System.Drawing.Size(86, 23)
        Me.cboLblNo.TabIndex = 8
        '
        'btnLblDefTemplate
        '
        Me.btnLblDefTemplate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnLblDefTemplate.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnLblDefTemplate.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLblDefTemplate.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLblDefTemplate.Image = CType(resources.GetObject("btnLblDefTemplate.Image"), System.Drawing.Image)
        Me.btnLblDefTemplate.Location = New System.Drawing.Point(233, 3)
        Me.btnLblDefTemplate.Name = "btnLblDefTemplate"
        Me.btnLblDefTemplate.Size = New System.Drawing.Size(28, 28)
        Me.btnLblDefTemplate.TabIndex = 122
        Me.btnLblDefTemplate.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnLblDefTemplate.UseVisualStyleBackColor = False
        '
        'pPriceTags
        '
        Me.pPriceTags.Image = CType(resources.GetObject("pPriceTags.Image"), System.Drawing.Image)
        Me.pPriceTags.Location = New System.Drawing.Point(534, 50)
        Me.pPriceTags.Name = "pPriceTags"
        Me.pPriceTags.Size = New System.Drawing.Size(107, 178)
        Me.pPriceTags.TabIndex = 125
        Me.pPriceTags.TabStop = False
        Me.pPriceTags.Visible = False
        '
        'pShipping
        '
        Me.pShipping.Image = CType(resources.GetObject("pShipping.Image"), System.Drawing.Image)
        Me.pShipping.Location = New System.Drawing.Point(721, 139)
        Me.pShipping.Name = "pShipping"
        Me.pShipping.Size = New System.Drawing.Size(91, 174)
        Me.pShipping.TabIndex = 123
        Me.pShipping.TabStop = False
        Me.pShipping.Visible = False
        '
        'pAddress
        '
        Me.pAddress.Image = CType(resources.GetObject("pAddress.Image"), System.Drawing.Image)
        Me.pAddress.Location = New System.Drawing.Point(721, 50)
        Me.pAddress.Name = "pAddress"
        Me.pAddress.Size = New System.Drawing.Size(95, 178)
        Me.pAddress.TabIndex = 121
        Me.pAddress.TabStop = False
        Me.pAddress.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.tblPanelCalendar)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(731, 460)
        Me.TabPage2.TabIndex = 6
        Me.TabPage2.Text = "Calendars"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'tblPanelCalendar
        '
        Me.tblPanelCalendar.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.tblPanelCalendar.BackColor = System.Drawing.Color.Transparent
        Me.tblPanelCalendar.ColumnCount = 8
        Me.tblPanelCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.tblPanelCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 5.0!))
        Me.tblPanelCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelCalendar.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelCalendar.Controls.Add(Me.txtCalF2, 4, 8)
        Me.tblPanelCalendar.Controls.Add(Me.rBtnL, 6, 5)
        Me.tblPanelCalendar.Controls.Add(Me.rBtnP, 6, 4)
        Me.tblPanelCalendar.Controls.Add(Me.cboCalF3, 6, 7)
        Me.tblPanelCalendar.Controls.Add(Me.txtCalSample, 4, 5)
        Me.tblPanelCalendar.Controls.Add(Me.Label15, 0, 2)
        Me.tblPanelCalendar.Controls.Add(Me.cboCalTextFlds, 1, 5)
        Me.tblPanelCalendar.Controls.Add(Me.btnCalGridFont, 4, 4)
        Me.tblPanelCalendar.Controls.Add(Me.txtCalTitle3, 6, 2)
        Me.tblPanelCalendar.Controls.Add(Me.cboCalDateFlds, 1, 4)
        Me.tblPanelCalendar.Controls.Add(Me.txtCalF1, 1, 8)
        Me.tblPanelCalendar.Controls.Add(Me.Label16, 0, 4)
        Me.tblPanelCalendar.Controls.Add(Me.Label17, 0, 5)
        Me.tblPanelCalendar.Controls.Add(Me.Label18, 0, 7)
        Me.tblPanelCalendar.Controls.Add(Me.txtCalTitle1, 1, 2)
        Me.tblPanelCalendar.Controls.Add(Me.txtCalTitle2, 4, 2)
        Me.tblPanelCalendar.Controls.Add(Me.btnCalTitleFont, 4, 0)
        Me.tblPanelCalendar.Controls.Add(Me.cboCalF1, 1, 7)
        Me.tblPanelCalendar.Controls.Add(Me.cboCalF2, 4, 7)
        Me.tblPanelCalendar.Controls.Add(Me.txtCalF3, 6, 8)
        Me.tblPanelCalendar.Controls.Add(Me.btnCalPreview, 4, 10)
        Me.tblPanelCalendar.Controls.Add(Me.btnCalPrint, 4, 11)
        Me.tblPanelCalendar.Location = New System.Drawing.Point(20, 27)
        Me.tblPanelCalendar.Name = "tblPanelCalendar"
        Me.tblPanelCalendar.RowCount = 13
        Me.tblPanelCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblPanelCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblPanelCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblPanelCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblPanelCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelCalendar.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelCalendar.Size = New System.Drawing.Size(698, 387)
        Me.tblPanelCalendar.TabIndex = 0
        '
        'txtCalF2
        '
        Me.txtCalF2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCalF2.BackColor = System.Drawing.Color.White
        Me.txtCalF2.ForeColor = System.Drawing.Color.Black
        Me.txtCalF2.Location = New System.Drawing.Point(285, 178)
        Me.txtCalF2.Name = "txtCalF2"
        Me.txtCalF2.Size = New System.Drawing.Size(187, 21)
        Me.txtCalF2.TabIndex = 13
        '
        'rBtnL
        '
        Me.rBtnL.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rBtnL.AutoSize = True
        Me.rBtnL.BackColor = System.Drawing.Color.Transparent
        Me.rBtnL.ForeColor = System.Drawing.Color.Black
        Me.rBtnL.Location = New System.Drawing.Point(483, 112)
        Me.rBtnL.Name = "rBtnL"
        Me.rBtnL.Size = New System.Drawing.Size(87, 19)
        Me.rBtnL.TabIndex = 1
        Me.rBtnL.Text = "Landscape"
        Me.rBtnL.UseVisualStyleBackColor = False
        '
        'rBtnP
        '
        Me.rBtnP.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.rBtnP.AutoSize = True
        Me.rBtnP.BackColor = System.Drawing.Color.Transparent
        Me.rBtnP.Checked = True
        Me.rBtnP.ForeColor = System.Drawing.Color.Black
        Me.rBtnP.Location = New System.Drawing.Point(483, 82)
        Me.rBtnP.Name = "rBtnP"
        Me.rBtnP.Size = New System.Drawing.Size(64, 19)
        Me.rBtnP.TabIndex = 0
        Me.rBtnP.TabStop = True
        Me.rBtnP.Text = "Portrait"
        Me.rBtnP.UseVisualStyleBackColor = False
        '
        'cboCalF3
        '
        Me.cboCalF3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboCalF3.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCalF3.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCalF3.BackColor = System.Drawing.Color.White
        Me.cboCalF3.ForeColor = System.Drawing.Color.Black
        Me.cboCalF3.FormattingEnabled = True
        Me.cboCalF3.Location = New System.Drawing.Point(483, 149)
        Me.cboCalF3.Name = "cboCalF3"
        Me.cboCalF3.Size = New System.Drawing.Size(187, 23)
        Me.cboCalF3.TabIndex = 11
        '
        'txtCalSample
        '
        Me.txtCalSample.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCalSample.BackColor = System.Drawing.Color.White
        Me.txtCalSample.ForeColor = System.Drawing.Color.Black
        Me.txtCalSample.Location = New System.Drawing.Point(285, 111)
        Me.txtCalSample.Name = "txtCalSample"
        Me.txtCalSample.Size = New System.Drawing.Size(187, 21)
        Me.txtCalSample.TabIndex = 146
        Me.txtCalSample.Text = "Sample"
        Me.txtCalSample.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(3, 46)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(30, 15)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "Title"
        '
        'cboCalTextFlds
        '
        Me.cboCalTextFlds.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboCalTextFlds.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCalTextFlds.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCalTextFlds.BackColor = System.Drawing.Color.White
        Me.tblPanelCalendar.SetColumnSpan(Me.cboCalTextFlds, 2)
        Me.cboCalTextFlds.ForeColor = System.Drawing.Color.Black
        Me.cboCalTextFlds.FormattingEnabled = True
        Me.cboCalTextFlds.Location = New System.Drawing.Point(87, 110)
        Me.cboCalTextFlds.Name = "cboCalTextFlds"
        Me.cboCalTextFlds.Size = New System.Drawing.Size(187, 23)
        Me.cboCalTextFlds.TabIndex = 7
        '
        'btnCalGridFont
        '
        Me.btnCalGridFont.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCalGridFont.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCalGridFont.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCalGridFont.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCalGridFont.Location = New System.Drawing.Point(285, 80)
        Me.btnCalGridFont.Name = "btnCalGridFont"
        Me.btnCalGridFont.Size = New System.Drawing.Size(187, 24)
        Me.btnCalGridFont.TabIndex = 8
        Me.btnCalGridFont.Text = "Change Calendar Font"
        Me.btnCalGridFont.UseVisualStyleBackColor = False
        '
        'txtCalTitle3
        '
        Me.txtCalTitle3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCalTitle3.BackColor = System.Drawing.Color.White
        Me.txtCalTitle3.ForeColor = System.Drawing.Color.Black
        Me.txtCalTitle3.Location = New System.Drawing.Point(483, 43)
        Me.txtCalTitle3.Name = "txtCalTitle3"
        Me.txtCalTitle3.Size = New System.Drawing.Size(187, 21)
        Me.txtCalTitle3.TabIndex = 5
        '
        'cboCalDateFlds
        '
        Me.cboCalDateFlds.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboCalDateFlds.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCalDateFlds.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCalDateFlds.BackColor = System.Drawing.Color.White
        Me.tblPanelCalendar.SetColumnSpan(Me.cboCalDateFlds, 2)
        Me.cboCalDateFlds.ForeColor = System.Drawing.Color.Black
        Me.cboCalDateFlds.FormattingEnabled = True
        Me.cboCalDateFlds.Location = New System.Drawing.Point(87, 80)
        Me.cboCalDateFlds.Name = "cboCalDateFlds"
        Me.cboCalDateFlds.Size = New System.Drawing.Size(187, 23)
        Me.cboCalDateFlds.TabIndex = 6
        '
        'txtCalF1
        '
        Me.txtCalF1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCalF1.BackColor = System.Drawing.Color.White
        Me.tblPanelCalendar.SetColumnSpan(Me.txtCalF1, 2)
        Me.txtCalF1.ForeColor = System.Drawing.Color.Black
        Me.txtCalF1.Location = New System.Drawing.Point(87, 178)
        Me.txtCalF1.Name = "txtCalF1"
        Me.txtCalF1.Size = New System.Drawing.Size(187, 21)
        Me.txtCalF1.TabIndex = 12
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(3, 84)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(63, 15)
        Me.Label16.TabIndex = 16
        Me.Label16.Text = "Date Field"
        '
        'Label17
        '
        Me.Label17.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(3, 114)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(78, 15)
        Me.Label17.TabIndex = 114
        Me.Label17.Text = "Subject Field"
        '
        'Label18
        '
        Me.Label18.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(3, 153)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(42, 15)
        Me.Label18.TabIndex = 9
        Me.Label18.Text = "Footer"
        '
        'txtCalTitle1
        '
        Me.txtCalTitle1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCalTitle1.BackColor = System.Drawing.Color.White
        Me.tblPanelCalendar.SetColumnSpan(Me.txtCalTitle1, 2)
        Me.txtCalTitle1.ForeColor = System.Drawing.Color.Black
        Me.txtCalTitle1.Location = New System.Drawing.Point(87, 43)
        Me.txtCalTitle1.Name = "txtCalTitle1"
        Me.txtCalTitle1.Size = New System.Drawing.Size(186, 21)
        Me.txtCalTitle1.TabIndex = 3
        '
        'txtCalTitle2
        '
        Me.txtCalTitle2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCalTitle2.BackColor = System.Drawing.Color.White
        Me.txtCalTitle2.ForeColor = System.Drawing.Color.Black
        Me.txtCalTitle2.Location = New System.Drawing.Point(285, 43)
        Me.txtCalTitle2.Name = "txtCalTitle2"
        Me.txtCalTitle2.ReadOnly = True
        Me.txtCalTitle2.Size = New System.Drawing.Size(187, 21)
        Me.txtCalTitle2.TabIndex = 4
        Me.txtCalTitle2.Text = "Month - Year"
        Me.txtCalTitle2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'btnCalTitleFont
        '
        Me.btnCalTitleFont.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCalTitleFont.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCalTitleFont.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCalTitleFont.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCalTitleFont.Location = New System.Drawing.Point(285, 3)
        Me.btnCalTitleFont.Name = "btnCalTitleFont"
        Me.btnCalTitleFont.Size = New System.Drawing.Size(187, 24)
        Me.btnCalTitleFont.TabIndex = 2
        Me.btnCalTitleFont.Text = "Change Title Font"
        Me.btnCalTitleFont.UseVisualStyleBackColor = False
        '
        'cboCalF1
        '
        Me.cboCalF1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboCalF1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCalF1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCalF1.BackColor = System.Drawing.Color.White
        Me.tblPanelCalendar.SetColumnSpan(Me.cboCalF1, 2)
        Me.cboCalF1.ForeColor = System.Drawing.Color.Black
        Me.cboCalF1.FormattingEnabled = True
        Me.cboCalF1.Location = New System.Drawing.Point(87, 149)
        Me.cboCalF1.Name = "cboCalF1"
        Me.cboCalF1.Size = New System.Drawing.Size(187, 23)
        Me.cboCalF1.TabIndex = 9
        '
        'cboCalF2
        '
        Me.cboCalF2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboCalF2.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCalF2.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCalF2.BackColor = System.Drawing.Color.White
        Me.cboCalF2.ForeColor = System.Drawing.Color.Black
        Me.cboCalF2.FormattingEnabled = True
        Me.cboCalF2.Location = New System.Drawing.Point(285, 149)
        Me.cboCalF2.Name = "cboCalF2"
        Me.cboCalF2.Size = New System.Drawing.Size(187, 23)
        Me.cboCalF2.TabIndex = 10
        '
        'txtCalF3
        '
        Me.txtCalF3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCalF3.BackColor = System.Drawing.Color.White
        Me.txtCalF3.ForeColor = System.Drawing.Color.Black
        Me.txtCalF3.Location = New System.Drawing.Point(483, 178)
        Me.txtCalF3.Name = "txtCalF3"
        Me.txtCalF3.Size = New System.Drawing.Size(187, 21)
        Me.txtCalF3.TabIndex = 14
        '
        'btnCalPreview
        '
        Me.btnCalPreview.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCalPreview.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCalPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCalPreview.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCalPreview.Location = New System.Drawing.Point(312, 225)
        Me.btnCalPreview.Name = "btnCalPreview"
        Me.btnCalPreview.Size = New System.Drawing.Size(132, 38)
        Me.btnCalPreview.TabIndex = 15
        Me.btnCalPreview.Text = "  Preview Calendar"
        Me.btnCalPreview.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCalPreview.UseVisualStyleBackColor = False
        '
        'btnCalPrint
        '
        Me.btnCalPrint.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCalPrint.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCalPrint.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCalPrint.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCalPrint.Location = New System.Drawing.Point(312, 269)
        Me.btnCalPrint.Name = "btnCalPrint"
        Me.btnCalPrint.Size = New System.Drawing.Size(132, 38)
        Me.btnCalPrint.TabIndex = 16
        Me.btnCalPrint.Text = "  Print Calendar"
        Me.btnCalPrint.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCalPrint.UseVisualStyleBackColor = False
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage6.Location = New System.Drawing.Point(4, 24)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(731, 460)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Charts"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.lstCharts, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btnChtView, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(28, 24)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 5
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(689, 421)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(3, 150)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(152, 70)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Select Chart; click 'Open Chart Designer', or double-click on a Chart Name to ope" & _
    "n it."
        '
        'lstCharts
        '
        Me.lstCharts.BackColor = System.Drawing.Color.White
        Me.lstCharts.ForeColor = System.Drawing.Color.Black
        Me.lstCharts.FormattingEnabled = True
        Me.lstCharts.ItemHeight = 15
        Me.lstCharts.Location = New System.Drawing.Point(161, 41)
        Me.lstCharts.Name = "lstCharts"
        Me.lstCharts.Size = New System.Drawing.Size(497, 289)
        Me.lstCharts.TabIndex = 0
        '
        'btnChtView
        '
        Me.btnChtView.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnChtView.AutoSize = True
        Me.btnChtView.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnChtView.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChtView.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChtView.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnChtView.Location = New System.Drawing.Point(339, 366)
        Me.btnChtView.Name = "btnChtView"
        Me.btnChtView.Size = New System.Drawing.Size(140, 24)
        Me.btnChtView.TabIndex = 1
        Me.btnChtView.Text = "Open Chart Designer"
        Me.btnChtView.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnChtView.UseVisualStyleBackColor = False
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label2, 3)
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(686, 38)
        Me.Label2.TabIndex = 2
        Me.Label2.Text = "Charts are created or permanently edited in the Main Menu >> General (tab) >> Cha" & _
    "rt Designer," & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "but allow formatting changes when viewed from the list below."
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TableLayoutPanel5)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Margin = New System.Windows.Forms.Padding(2)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(731, 460)
        Me.TabPage3.TabIndex = 7
        Me.TabPage3.Text = "Quick Views"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel5.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel5.ColumnCount = 7
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.Controls.Add(Me.btnViewDel, 4, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.Label24, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.cboViewList, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.txtViewQry, 1, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.btnViewEdit, 0, 2)
        Me.TableLayoutPanel5.Controls.Add(Me.btnWebPgView, 3, 4)
        Me.TableLayoutPanel5.Controls.Add(Me.btnViewSave, 3, 5)
        Me.TableLayoutPanel5.Controls.Add(Me.btnViewDisplay, 3, 3)
        Me.TableLayoutPanel5.Controls.Add(Me.Label6, 0, 3)
        Me.TableLayoutPanel5.Controls.Add(Me.txtCustomAction, 1, 3)
        Me.TableLayoutPanel5.Controls.Add(Me.Custom_Info, 1, 4)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(21, 20)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 7
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(701, 424)
        Me.TableLayoutPanel5.TabIndex = 0
        '
        'btnViewDel
        '
        Me.btnViewDel.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnViewDel.AutoSize = True
        Me.btnViewDel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnViewDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnViewDel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewDel.Image = CType(resources.GetObject("btnViewDel.Image"), System.Drawing.Image)
        Me.btnViewDel.Location = New System.Drawing.Point(633, 3)
        Me.btnViewDel.Name = "btnViewDel"
        Me.btnViewDel.Size = New System.Drawing.Size(26, 26)
        Me.btnViewDel.TabIndex = 1
        Me.btnViewDel.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnViewDel.UseVisualStyleBackColor = False
        '
        'Label24
        '
        Me.Label24.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Location = New System.Drawing.Point(3, 8)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(77, 15)
        Me.Label24.TabIndex = 20
        Me.Label24.Text = "Saved Views"
        '
        'cboViewList
        '
        Me.cboViewList.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboViewList.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboViewList.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboViewList.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel5.SetColumnSpan(Me.cboViewList, 3)
        Me.cboViewList.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboViewList.ForeColor = System.Drawing.Color.Black
        Me.cboViewList.FormattingEnabled = True
        Me.cboViewList.Location = New System.Drawing.Point(95, 4)
        Me.cboViewList.Name = "cboViewList"
        Me.cboViewList.Size = New System.Drawing.Size(532, 23)
        Me.cboViewList.Sorted = True
        Me.cboViewList.TabIndex = 0
        '
        'txtViewQry
        '
        Me.txtViewQry.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtViewQry.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel5.SetColumnSpan(Me.txtViewQry, 4)
        Me.txtViewQry.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtViewQry.ForeColor = System.Drawing.Color.MediumBlue
        Me.txtViewQry.Location = New System.Drawing.Point(95, 45)
        Me.txtViewQry.Multiline = True
        Me.txtViewQry.Name = "txtViewQry"
        Me.txtViewQry.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtViewQry.Size = New System.Drawing.Size(564, 240)
        Me.txtViewQry.TabIndex = 3
        '
        'btnViewEdit
        '
        Me.btnViewEdit.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnViewEdit.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnViewEdit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnViewEdit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewEdit.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnViewEdit.Location = New System.Drawing.Point(8, 148)
        Me.btnViewEdit.Name = "btnViewEdit"
        Me.btnViewEdit.Size = New System.Drawing.Size(76, 34)
        Me.btnViewEdit.TabIndex = 2
        Me.btnViewEdit.Text = "Edit Filter"
        Me.btnViewEdit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnViewEdit.UseVisualStyleBackColor = False
        '
        'btnWebPgView
        '
        Me.btnWebPgView.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnWebPgView.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnWebPgView.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnWebPgView.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWebPgView.Location = New System.Drawing.Point(452, 331)
        Me.btnWebPgView.Name = "btnWebPgView"
        Me.btnWebPgView.Size = New System.Drawing.Size(144, 34)
        Me.btnWebPgView.TabIndex = 5
        Me.btnWebPgView.Text = "View As Web Page"
        Me.btnWebPgView.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnWebPgView.UseVisualStyleBackColor = False
        '
        'btnViewSave
        '
        Me.btnViewSave.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnViewSave.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnViewSave.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnViewSave.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewSave.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnViewSave.Location = New System.Drawing.Point(452, 371)
        Me.btnViewSave.Name = "btnViewSave"
        Me.btnViewSave.Size = New System.Drawing.Size(144, 34)
        Me.btnViewSave.TabIndex = 6
        Me.btnViewSave.Text = "Save View"
        Me.btnViewSave.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnViewSave.UseVisualStyleBackColor = False
        '
        'btnViewDisplay
        '
        Me.btnViewDisplay.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnViewDisplay.AutoSize = True
        Me.btnViewDisplay.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnViewDisplay.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnViewDisplay.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnViewDisplay.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnViewDisplay.Location = New System.Drawing.Point(452, 291)
        Me.btnViewDisplay.Name = "btnViewDisplay"
        Me.btnViewDisplay.Size = New System.Drawing.Size(144, 34)
        Me.btnViewDisplay.TabIndex = 4
        Me.btnViewDisplay.Text = "View Data in Worksheet"
        Me.btnViewDisplay.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnViewDisplay.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Location = New System.Drawing.Point(3, 300)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(86, 15)
        Me.Label6.TabIndex = 23
        Me.Label6.Text = "Custom Action"
        '
        'txtCustomAction
        '
        Me.txtCustomAction.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCustomAction.BackColor = System.Drawing.Color.White
        Me.txtCustomAction.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel5.SetColumnSpan(Me.txtCustomAction, 2)
        Me.txtCustomAction.ForeColor = System.Drawing.Color.Black
        Me.txtCustomAction.Location = New System.Drawing.Point(95, 297)
        Me.txtCustomAction.Name = "txtCustomAction"
        Me.txtCustomAction.ReadOnly = True
        Me.txtCustomAction.Size = New System.Drawing.Size(320, 21)
        Me.txtCustomAction.TabIndex = 3
        '
        'Custom_Info
        '
        Me.Custom_Info.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Custom_Info.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel5.SetColumnSpan(Me.Custom_Info, 2)
        Me.Custom_Info.ForeColor = System.Drawing.Color.Black
        Me.Custom_Info.Location = New System.Drawing.Point(95, 337)
        Me.Custom_Info.Name = "Custom_Info"
        Me.Custom_Info.Size = New System.Drawing.Size(320, 21)
        Me.Custom_Info.TabIndex = 24
        Me.Custom_Info.Visible = False
        '
        'lblSize
        '
        Me.lblSize.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSize.AutoSize = True
        Me.lblSize.BackColor = System.Drawing.Color.Transparent
        Me.lblSize.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSize.ForeColor = System.Drawing.Color.Black
        Me.lblSize.Location = New System.Drawing.Point(556, 10)
        Me.lblSize.Name = "lblSize"
        Me.lblSize.Size = New System.Drawing.Size(95, 14)
        Me.lblSize.TabIndex = 123
        Me.lblSize.Text = "W x H: 2-5/8"" x 1"""
        '
        'dlgPrint
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(763, 539)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimumSize = New System.Drawing.Size(779, 578)
        Me.Name = "dlgPrint"
        Me.Text = "Print & Data Options"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        CType(Me.pReturn, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pReturn60, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pShipping6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.grpLblPreview.ResumeLayout(False)
        Me.grpLblPreview.PerformLayout()
        CType(Me.picLblDisplay, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pPriceTags, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pShipping, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.pAddress, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage2.ResumeLayout(False)
        Me.tblPanelCalendar.ResumeLayout(False)
        Me.tblPanelCalendar.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
