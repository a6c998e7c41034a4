Partial Class dlgFeatures
    Inherits baseDlg

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFeatures))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepCustom = New System.Windows.Forms.ToolStripSeparator()
        Me.btnRegister = New System.Windows.Forms.ToolStripButton()
        Me.tblPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.btnAppSettings = New System.Windows.Forms.Button()
        Me.btnSystemSettings = New System.Windows.Forms.Button()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.btnReportDesigner = New System.Windows.Forms.Button()
        Me.btnDBNew = New System.Windows.Forms.Button()
        Me.btnDBOpenList = New System.Windows.Forms.Button()
        Me.btnDBOpen = New System.Windows.Forms.Button()
        Me.btnBackup = New System.Windows.Forms.Button()
        Me.btnLabelPrinter = New System.Windows.Forms.Button()
        Me.btnMailbox = New System.Windows.Forms.Button()
        Me.btnAttach = New System.Windows.Forms.Button()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.btnChgLogin = New System.Windows.Forms.Button()
        Me.btnChgPwd = New System.Windows.Forms.Button()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.btnReplication = New System.Windows.Forms.Button()
        Me.btnScriptMgr = New System.Windows.Forms.Button()
        Me.btnSecurity = New System.Windows.Forms.Button()
        Me.btnSecurityOpts = New System.Windows.Forms.Button()
        Me.btnSQLSettings = New System.Windows.Forms.Button()
        Me.btnConvertDB = New System.Windows.Forms.Button()
        Me.btnListener = New System.Windows.Forms.Button()
        Me.btnCompanyInfo = New System.Windows.Forms.Button()
        Me.btnRptRestore = New System.Windows.Forms.Button()
        Me.btnChartDesigner = New System.Windows.Forms.Button()
        Me.btnMailMerge = New System.Windows.Forms.Button()
        Me.btnChartRestore = New System.Windows.Forms.Button()
        Me.btnTextSearch = New System.Windows.Forms.Button()
        Me.btnSearchOutlook = New System.Windows.Forms.Button()
        Me.btnHolidays = New System.Windows.Forms.Button()
        Me.btnTicTacToe = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.tabCalc = New System.Windows.Forms.TabControl()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.tPnlLoans = New System.Windows.Forms.TableLayoutPanel()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtBalance = New System.Windows.Forms.TextBox()
        Me.txtPayment = New System.Windows.Forms.TextBox()
        Me.txtTotalPymts = New System.Windows.Forms.TextBox()
        Me.txtMonths = New System.Windows.Forms.TextBox()
        Me.txtYears = New System.Windows.Forms.TextBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtIntRate = New System.Windows.Forms.TextBox()
        Me.txtLoanAmt = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtTotalInt = New System.Windows.Forms.TextBox()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.tPnlTime = New System.Windows.Forms.TableLayoutPanel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtTimeYears = New System.Windows.Forms.TextBox()
        Me.txtTimeMonths = New System.Windows.Forms.TextBox()
        Me.txtTimeMonthPymt = New System.Windows.Forms.TextBox()
        Me.txtTimeIntRate = New System.Windows.Forms.TextBox()
        Me.txtTimeAmount = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.tPnlSave = New System.Windows.Forms.TableLayoutPanel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.txtSaveMonthlyAmt = New System.Windows.Forms.TextBox()
        Me.txtSaveYears = New System.Windows.Forms.TextBox()
        Me.txtSaveIntRate = New System.Windows.Forms.TextBox()
        Me.txtSaveAmount = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.tPnlFuture = New System.Windows.Forms.TableLayoutPanel()
        Me.txtFVMonthlyAmt = New System.Windows.Forms.TextBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.txtFVAmount = New System.Windows.Forms.TextBox()
        Me.txtFVYears = New System.Windows.Forms.TextBox()
        Me.txtFVIntRate = New System.Windows.Forms.TextBox()
        Me.txtFVPresentValue = New System.Windows.Forms.TextBox()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnClear = New System.Windows.Forms.ToolStripButton()
        Me.sepCalc = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCalc = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.sepPrint = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.cboType = New System.Windows.Forms.ComboBox()
        Me.cboFrom = New System.Windows.Forms.ComboBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.txtNumber = New System.Windows.Forms.TextBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.txtResults = New System.Windows.Forms.TextBox()
        Me.cboTo = New System.Windows.Forms.ComboBox()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.btnConvert = New System.Windows.Forms.Button()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.btnConvertImg = New System.Windows.Forms.Button()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnSystemInfo = New System.Windows.Forms.Button()
        Me.btnMoveWindows = New System.Windows.Forms.Button()
        Me.btnRestart = New System.Windows.Forms.Button()
        Me.btnLogFileEmail = New System.Windows.Forms.Button()
        Me.btnLogFileView = New System.Windows.Forms.Button()
        Me.lblAppName = New System.Windows.Forms.Label()
        Me.lblSupport = New System.Windows.Forms.Label()
        Me.lblWebsite = New System.Windows.Forms.Label()
        Me.lblVersion = New System.Windows.Forms.Label()
        Me.lblAppDescription = New System.Windows.Forms.Label()
        Me.btnUpdater = New System.Windows.Forms.Button()
        Me.ToolStrip1.SuspendLayout()
        Me.tblPanel1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.tabCalc.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.tPnlLoans.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.tPnlTime.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.tPnlSave.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.tPnlFuture.SuspendLayout()
        Me.ToolStrip2.SuspendLayout()
        Me.TabPage8.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCustom, Me.btnRegister})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(564, 25)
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
        'sepCustom
        '
        Me.sepCustom.Name = "sepCustom"
        Me.sepCustom.Size = New System.Drawing.Size(6, 25)
        '
        'btnRegister
        '
        Me.btnRegister.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnRegister.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRegister.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRegister.Name = "btnRegister"
        Me.btnRegister.Size = New System.Drawing.Size(105, 22)
        Me.btnRegister.Text = "Register License"
        '
        'tblPanel1
        '
        Me.tblPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblPanel1.BackColor = System.Drawing.Color.Transparent
        Me.tblPanel1.ColumnCount = 6
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel1.Controls.Add(Me.Label18, 0, 0)
        Me.tblPanel1.Controls.Add(Me.Label42, 2, 0)
        Me.tblPanel1.Controls.Add(Me.btnAppSettings, 2, 1)
        Me.tblPanel1.Controls.Add(Me.btnSystemSettings, 2, 2)
        Me.tblPanel1.Controls.Add(Me.Label44, 4, 0)
        Me.tblPanel1.Controls.Add(Me.btnReportDesigner, 4, 1)
        Me.tblPanel1.Controls.Add(Me.btnDBNew, 0, 4)
        Me.tblPanel1.Controls.Add(Me.btnDBOpenList, 0, 3)
        Me.tblPanel1.Controls.Add(Me.btnDBOpen, 0, 2)
        Me.tblPanel1.Controls.Add(Me.btnBackup, 0, 1)
        Me.tblPanel1.Controls.Add(Me.btnLabelPrinter, 4, 11)
        Me.tblPanel1.Controls.Add(Me.btnMailbox, 4, 10)
        Me.tblPanel1.Controls.Add(Me.btnAttach, 4, 9)
        Me.tblPanel1.Controls.Add(Me.Label45, 4, 8)
        Me.tblPanel1.Controls.Add(Me.Label1, 2, 8)
        Me.tblPanel1.Controls.Add(Me.btnChgLogin, 0, 10)
        Me.tblPanel1.Controls.Add(Me.btnChgPwd, 0, 9)
        Me.tblPanel1.Controls.Add(Me.Label43, 0, 8)
        Me.tblPanel1.Controls.Add(Me.btnReplication, 0, 11)
        Me.tblPanel1.Controls.Add(Me.btnScriptMgr, 2, 5)
        Me.tblPanel1.Controls.Add(Me.btnSecurity, 2, 4)
        Me.tblPanel1.Controls.Add(Me.btnSecurityOpts, 2, 3)
        Me.tblPanel1.Controls.Add(Me.btnSQLSettings, 0, 6)
        Me.tblPanel1.Controls.Add(Me.btnConvertDB, 0, 5)
        Me.tblPanel1.Controls.Add(Me.btnListener, 2, 6)
        Me.tblPanel1.Controls.Add(Me.btnCompanyInfo, 4, 3)
        Me.tblPanel1.Controls.Add(Me.btnRptRestore, 4, 2)
        Me.tblPanel1.Controls.Add(Me.btnChartDesigner, 4, 4)
        Me.tblPanel1.Controls.Add(Me.btnMailMerge, 4, 6)
        Me.tblPanel1.Controls.Add(Me.btnChartRestore, 4, 5)
        Me.tblPanel1.Controls.Add(Me.btnTextSearch, 2, 9)
        Me.tblPanel1.Controls.Add(Me.btnSearchOutlook, 2, 10)
        Me.tblPanel1.Controls.Add(Me.btnHolidays, 2, 11)
        Me.tblPanel1.Location = New System.Drawing.Point(19, 15)
        Me.tblPanel1.Name = "tblPanel1"
        Me.tblPanel1.RowCount = 13
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.Size = New System.Drawing.Size(507, 365)
        Me.tblPanel1.TabIndex = 0
        '
        'Label18
        '
        Me.Label18.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(22, 7)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(108, 15)
        Me.Label18.TabIndex = 542
        Me.Label18.Text = "Database Utilities"
        '
        'Label42
        '
        Me.Label42.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(173, 7)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(132, 15)
        Me.Label42.TabIndex = 548
        Me.Label42.Text = "Administrator Utilities"
        '
        'btnAppSettings
        '
        Me.btnAppSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAppSettings.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAppSettings.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAppSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAppSettings.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAppSettings.ForeColor = System.Drawing.Color.Navy
        Me.btnAppSettings.Location = New System.Drawing.Point(166, 33)
        Me.btnAppSettings.Name = "btnAppSettings"
        Me.btnAppSettings.Size = New System.Drawing.Size(147, 24)
        Me.btnAppSettings.TabIndex = 9
        Me.btnAppSettings.Text = "Application Settings"
        Me.btnAppSettings.UseVisualStyleBackColor = False
        '
        'btnSystemSettings
        '
        Me.btnSystemSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSystemSettings.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSystemSettings.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSystemSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSystemSettings.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSystemSettings.ForeColor = System.Drawing.Color.Navy
        Me.btnSystemSettings.Location = New System.Drawing.Point(166, 63)
        Me.btnSystemSettings.Name = "btnSystemSettings"
        Me.btnSystemSettings.Size = New System.Drawing.Size(147, 24)
        Me.btnSystemSettings.TabIndex = 10
        Me.btnSystemSettings.Text = "System Settings"
        Me.btnSystemSettings.UseVisualStyleBackColor = False
        '
        'Label44
        '
        Me.Label44.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label44.Location = New System.Drawing.Point(349, 7)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(107, 15)
        Me.Label44.TabIndex = 554
        Me.Label44.Text = "Reports & Charts"
        Me.Label44.UseMnemonic = False
        '
        'btnReportDesigner
        '
        Me.btnReportDesigner.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnReportDesigner.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnReportDesigner.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnReportDesigner.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnReportDesigner.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReportDesigner.ForeColor = System.Drawing.Color.Navy
        Me.btnReportDesigner.Location = New System.Drawing.Point(329, 33)
        Me.btnReportDesigner.Name = "btnReportDesigner"
        Me.btnReportDesigner.Size = New System.Drawing.Size(147, 24)
        Me.btnReportDesigner.TabIndex = 18
        Me.btnReportDesigner.Text = "Report Designer"
        Me.btnReportDesigner.UseVisualStyleBackColor = False
        '
        'btnDBNew
        '
        Me.btnDBNew.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDBNew.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnDBNew.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDBNew.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDBNew.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDBNew.ForeColor = System.Drawing.Color.Navy
        Me.btnDBNew.Location = New System.Drawing.Point(3, 123)
        Me.btnDBNew.Name = "btnDBNew"
        Me.btnDBNew.Size = New System.Drawing.Size(147, 24)
        Me.btnDBNew.TabIndex = 3
        Me.btnDBNew.Text = "Create A New Database"
        Me.btnDBNew.UseVisualStyleBackColor = False
        '
        'btnDBOpenList
        '
        Me.btnDBOpenList.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDBOpenList.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnDBOpenList.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDBOpenList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDBOpenList.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDBOpenList.ForeColor = System.Drawing.Color.Navy
        Me.btnDBOpenList.Location = New System.Drawing.Point(3, 93)
        Me.btnDBOpenList.Name = "btnDBOpenList"
        Me.btnDBOpenList.Size = New System.Drawing.Size(147, 24)
        Me.btnDBOpenList.TabIndex = 2
        Me.btnDBOpenList.Text = "Open A Database from List"
        Me.btnDBOpenList.UseVisualStyleBackColor = False
        '
        'btnDBOpen
        '
        Me.btnDBOpen.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDBOpen.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnDBOpen.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnDBOpen.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDBOpen.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDBOpen.ForeColor = System.Drawing.Color.Navy
        Me.btnDBOpen.Location = New System.Drawing.Point(3, 63)
        Me.btnDBOpen.Name = "btnDBOpen"
        Me.btnDBOpen.Size = New System.Drawing.Size(147, 24)
        Me.btnDBOpen.TabIndex = 1
        Me.btnDBOpen.Text = "Open A Database"
        Me.btnDBOpen.UseVisualStyleBackColor = False
        '
        'btnBackup
        '
        Me.btnBackup.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBackup.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBackup.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnBackup.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackup.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackup.ForeColor = System.Drawing.Color.Navy
        Me.btnBackup.Location = New System.Drawing.Point(3, 33)
        Me.btnBackup.Name = "btnBackup"
        Me.btnBackup.Size = New System.Drawing.Size(147, 24)
        Me.btnBackup.TabIndex = 0
        Me.btnBackup.Text = "Backup & Restore"
        Me.btnBackup.UseMnemonic = False
        Me.btnBackup.UseVisualStyleBackColor = False
        '
        'btnLabelPrinter
        '
        Me.btnLabelPrinter.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnLabelPrinter.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnLabelPrinter.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnLabelPrinter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLabelPrinter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLabelPrinter.ForeColor = System.Drawing.Color.Navy
        Me.btnLabelPrinter.Location = New System.Drawing.Point(329, 313)
        Me.btnLabelPrinter.Name = "btnLabelPrinter"
        Me.btnLabelPrinter.Size = New System.Drawing.Size(147, 24)
        Me.btnLabelPrinter.TabIndex = 26
        Me.btnLabelPrinter.Text = "Label Printer"
        Me.btnLabelPrinter.UseVisualStyleBackColor = False
        '
        'btnMailbox
        '
        Me.btnMailbox.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMailbox.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnMailbox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMailbox.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMailbox.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMailbox.ForeColor = System.Drawing.Color.Navy
        Me.btnMailbox.Location = New System.Drawing.Point(329, 283)
        Me.btnMailbox.Name = "btnMailbox"
        Me.btnMailbox.Size = New System.Drawing.Size(147, 24)
        Me.btnMailbox.TabIndex = 25
        Me.btnMailbox.Text = "Open Mailbox"
        Me.btnMailbox.UseVisualStyleBackColor = False
        '
        'btnAttach
        '
        Me.btnAttach.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAttach.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAttach.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAttach.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAttach.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAttach.ForeColor = System.Drawing.Color.Navy
        Me.btnAttach.Location = New System.Drawing.Point(329, 253)
        Me.btnAttach.Name = "btnAttach"
        Me.btnAttach.Size = New System.Drawing.Size(147, 24)
        Me.btnAttach.TabIndex = 24
        Me.btnAttach.Text = "Open Attachments"
        Me.btnAttach.UseVisualStyleBackColor = False
        '
        'Label45
        '
        Me.Label45.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label45.AutoSize = True
        Me.Label45.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label45.Location = New System.Drawing.Point(357, 227)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(91, 15)
        Me.Label45.TabIndex = 555
        Me.Label45.Text = "More Features"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(179, 227)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(120, 15)
        Me.Label1.TabIndex = 538
        Me.Label1.Text = "Resources / Search"
        '
        'btnChgLogin
        '
        Me.btnChgLogin.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnChgLogin.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnChgLogin.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnChgLogin.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChgLogin.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChgLogin.ForeColor = System.Drawing.Color.Navy
        Me.btnChgLogin.Location = New System.Drawing.Point(3, 283)
        Me.btnChgLogin.Name = "btnChgLogin"
        Me.btnChgLogin.Size = New System.Drawing.Size(147, 24)
        Me.btnChgLogin.TabIndex = 7
        Me.btnChgLogin.Text = "Change Login"
        Me.btnChgLogin.UseVisualStyleBackColor = False
        '
        'btnChgPwd
        '
        Me.btnChgPwd.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnChgPwd.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnChgPwd.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnChgPwd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChgPwd.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChgPwd.ForeColor = System.Drawing.Color.Navy
        Me.btnChgPwd.Location = New System.Drawing.Point(3, 253)
        Me.btnChgPwd.Name = "btnChgPwd"
        Me.btnChgPwd.Size = New System.Drawing.Size(147, 24)
        Me.btnChgPwd.TabIndex = 6
        Me.btnChgPwd.Text = "Change Password"
        Me.btnChgPwd.UseVisualStyleBackColor = False
        '
        'Label43
        '
        Me.Label43.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(35, 227)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(82, 15)
        Me.Label43.TabIndex = 551
        Me.Label43.Text = "User Options"
        '
        'btnReplication
        '
        Me.btnReplication.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnReplication.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnReplication.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnReplication.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnReplication.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReplication.ForeColor = System.Drawing.Color.Navy
        Me.btnReplication.Location = New System.Drawing.Point(3, 313)
        Me.btnReplication.Name = "btnReplication"
        Me.btnReplication.Size = New System.Drawing.Size(147, 24)
        Me.btnReplication.TabIndex = 8
        Me.btnReplication.Text = "Replication"
        Me.btnReplication.UseVisualStyleBackColor = False
        '
        'btnScriptMgr
        '
        Me.btnScriptMgr.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnScriptMgr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnScriptMgr.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnScriptMgr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnScriptMgr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScriptMgr.ForeColor = System.Drawing.Color.Navy
        Me.btnScriptMgr.Location = New System.Drawing.Point(166, 153)
        Me.btnScriptMgr.Name = "btnScriptMgr"
        Me.btnScriptMgr.Size = New System.Drawing.Size(147, 24)
        Me.btnScriptMgr.TabIndex = 13
        Me.btnScriptMgr.Text = "Script Manager"
        Me.btnScriptMgr.UseMnemonic = False
        Me.btnScriptMgr.UseVisualStyleBackColor = False
        '
        'btnSecurity
        '
        Me.btnSecurity.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSecurity.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSecurity.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSecurity.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSecurity.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSecurity.ForeColor = System.Drawing.Color.Navy
        Me.btnSecurity.Location = New System.Drawing.Point(166, 123)
        Me.btnSecurity.Name = "btnSecurity"
        Me.btnSecurity.Size = New System.Drawing.Size(147, 24)
        Me.btnSecurity.TabIndex = 12
        Me.btnSecurity.Text = "Security / User Logins"
        Me.btnSecurity.UseVisualStyleBackColor = False
        '
        'btnSecurityOpts
        '
        Me.btnSecurityOpts.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSecurityOpts.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSecurityOpts.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSecurityOpts.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSecurityOpts.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSecurityOpts.ForeColor = System.Drawing.Color.Navy
        Me.btnSecurityOpts.Location = New System.Drawing.Point(166, 93)
        Me.btnSecurityOpts.Name = "btnSecurityOpts"
        Me.btnSecurityOpts.Size = New System.Drawing.Size(147, 24)
        Me.btnSecurityOpts.TabIndex = 11
        Me.btnSecurityOpts.Text = "Security Options"
        Me.btnSecurityOpts.UseVisualStyleBackColor = False
        '
        'btnSQLSettings
        '
        Me.btnSQLSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSQLSettings.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSQLSettings.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSQLSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQLSettings.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSQLSettings.ForeColor = System.Drawing.Color.Navy
        Me.btnSQLSettings.Location = New System.Drawing.Point(3, 183)
        Me.btnSQLSettings.Name = "btnSQLSettings"
        Me.btnSQLSettings.Size = New System.Drawing.Size(147, 24)
        Me.btnSQLSettings.TabIndex = 5
        Me.btnSQLSettings.Text = "Update SQL Credentials"
        Me.btnSQLSettings.UseVisualStyleBackColor = False
        '
        'btnConvertDB
        '
        Me.btnConvertDB.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnConvertDB.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnConvertDB.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnConvertDB.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConvertDB.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConvertDB.ForeColor = System.Drawing.Color.Navy
        Me.btnConvertDB.Location = New System.Drawing.Point(3, 153)
        Me.btnConvertDB.Name = "btnConvertDB"
        Me.btnConvertDB.Size = New System.Drawing.Size(147, 24)
        Me.btnConvertDB.TabIndex = 4
        Me.btnConvertDB.Text = "Convert Database"
        Me.btnConvertDB.UseVisualStyleBackColor = False
        '
        'btnListener
        '
        Me.btnListener.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnListener.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnListener.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnListener.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnListener.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnListener.ForeColor = System.Drawing.Color.Navy
        Me.btnListener.Location = New System.Drawing.Point(166, 183)
        Me.btnListener.Name = "btnListener"
        Me.btnListener.Size = New System.Drawing.Size(147, 24)
        Me.btnListener.TabIndex = 14
        Me.btnListener.Text = "Review Listener History"
        Me.btnListener.UseMnemonic = False
        Me.btnListener.UseVisualStyleBackColor = False
        '
        'btnCompanyInfo
        '
        Me.btnCompanyInfo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCompanyInfo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCompanyInfo.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnCompanyInfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCompanyInfo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCompanyInfo.ForeColor = System.Drawing.Color.Navy
        Me.btnCompanyInfo.Location = New System.Drawing.Point(329, 93)
        Me.btnCompanyInfo.Name = "btnCompanyInfo"
        Me.btnCompanyInfo.Size = New System.Drawing.Size(147, 24)
        Me.btnCompanyInfo.TabIndex = 20
        Me.btnCompanyInfo.Text = "Custom Report Settings"
        Me.btnCompanyInfo.UseVisualStyleBackColor = False
        '
        'btnRptRestore
        '
        Me.btnRptRestore.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnRptRestore.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRptRestore.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnRptRestore.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRptRestore.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRptRestore.ForeColor = System.Drawing.Color.Navy
        Me.btnRptRestore.Location = New System.Drawing.Point(329, 63)
        Me.btnRptRestore.Name = "btnRptRestore"
        Me.btnRptRestore.Size = New System.Drawing.Size(147, 24)
        Me.btnRptRestore.TabIndex = 19
        Me.btnRptRestore.Text = "Update Reports"
        Me.btnRptRestore.UseVisualStyleBackColor = False
        '
        'btnChartDesigner
        '
        Me.btnChartDesigner.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnChartDesigner.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnChartDesigner.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnChartDesigner.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChartDesigner.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChartDesigner.ForeColor = System.Drawing.Color.Navy
        Me.btnChartDesigner.Location = New System.Drawing.Point(329, 123)
        Me.btnChartDesigner.Name = "btnChartDesigner"
        Me.btnChartDesigner.Size = New System.Drawing.Size(147, 24)
        Me.btnChartDesigner.TabIndex = 21
        Me.btnChartDesigner.Text = "Chart Designer"
        Me.btnChartDesigner.UseVisualStyleBackColor = False
        '
        'btnMailMerge
        '
        Me.btnMailMerge.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMailMerge.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnMailMerge.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMailMerge.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMailMerge.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMailMerge.ForeColor = System.Drawing.Color.Navy
        Me.btnMailMerge.Location = New System.Drawing.Point(329, 183)
        Me.btnMailMerge.Name = "btnMailMerge"
        Me.btnMailMerge.Size = New System.Drawing.Size(147, 24)
        Me.btnMailMerge.TabIndex = 23
        Me.btnMailMerge.Text = "Word Mail Merge"
        Me.btnMailMerge.UseVisualStyleBackColor = False
        '
        'btnChartRestore
        '
        Me.btnChartRestore.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnChartRestore.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnChartRestore.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnChartRestore.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnChartRestore.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnChartRestore.ForeColor = System.Drawing.Color.Navy
        Me.btnChartRestore.Location = New System.Drawing.Point(329, 153)
        Me.btnChartRestore.Name = "btnChartRestore"
        Me.btnChartRestore.Size = New System.Drawing.Size(147, 24)
        Me.btnChartRestore.TabIndex = 22
        Me.btnChartRestore.Text = "Update Charts"
        Me.btnChartRestore.UseVisualStyleBackColor = False
        '
        'btnTextSearch
        '
        Me.btnTextSearch.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnTextSearch.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnTextSearch.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnTextSearch.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTextSearch.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTextSearch.ForeColor = System.Drawing.Color.Navy
        Me.btnTextSearch.Location = New System.Drawing.Point(166, 253)
        Me.btnTextSearch.Name = "btnTextSearch"
        Me.btnTextSearch.Size = New System.Drawing.Size(147, 24)
        Me.btnTextSearch.TabIndex = 15
        Me.btnTextSearch.Text = "Full Text Search"
        Me.btnTextSearch.UseVisualStyleBackColor = False
        '
        'btnSearchOutlook
        '
        Me.btnSearchOutlook.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSearchOutlook.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSearchOutlook.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSearchOutlook.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearchOutlook.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchOutlook.ForeColor = System.Drawing.Color.Navy
        Me.btnSearchOutlook.Location = New System.Drawing.Point(166, 283)
        Me.btnSearchOutlook.Name = "btnSearchOutlook"
        Me.btnSearchOutlook.Size = New System.Drawing.Size(147, 24)
        Me.btnSearchOutlook.TabIndex = 16
        Me.btnSearchOutlook.Text = "Search Outlook Messages"
        Me.btnSearchOutlook.UseVisualStyleBackColor = False
        '
        'btnHolidays
        '
        Me.btnHolidays.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnHolidays.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnHolidays.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnHolidays.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHolidays.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHolidays.ForeColor = System.Drawing.Color.Navy
        Me.btnHolidays.Location = New System.Drawing.Point(166, 313)
        Me.btnHolidays.Name = "btnHolidays"
        Me.btnHolidays.Size = New System.Drawing.Size(147, 24)
        Me.btnHolidays.TabIndex = 17
        Me.btnHolidays.Text = "Federal Holidays"
        Me.btnHolidays.UseVisualStyleBackColor = False
        '
        'btnTicTacToe
        '
        Me.btnTicTacToe.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnTicTacToe.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnTicTacToe.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnTicTacToe.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTicTacToe.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTicTacToe.ForeColor = System.Drawing.Color.Navy
        Me.btnTicTacToe.Location = New System.Drawing.Point(166, 330)
        Me.btnTicTacToe.Name = "btnTicTacToe"
        Me.btnTicTacToe.Size = New System.Drawing.Size(151, 24)
        Me.btnTicTacToe.TabIndex = 8
        Me.btnTicTacToe.Text = "Play Tic-Tac-Toe"
        Me.btnTicTacToe.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(12, 39)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(540, 414)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.tblPanel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(532, 386)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.tabCalc)
        Me.TabPage2.Controls.Add(Me.ToolStrip2)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(532, 386)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Financial Calculators"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'tabCalc
        '
        Me.tabCalc.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tabCalc.Controls.Add(Me.TabPage4)
        Me.tabCalc.Controls.Add(Me.TabPage5)
        Me.tabCalc.Controls.Add(Me.TabPage6)
        Me.tabCalc.Controls.Add(Me.TabPage7)
        Me.tabCalc.Location = New System.Drawing.Point(36, 33)
        Me.tabCalc.Name = "tabCalc"
        Me.tabCalc.SelectedIndex = 0
        Me.tabCalc.Size = New System.Drawing.Size(451, 343)
        Me.tabCalc.TabIndex = 0
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Label30)
        Me.TabPage4.Controls.Add(Me.tPnlLoans)
        Me.TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage4.Size = New System.Drawing.Size(443, 315)
        Me.TabPage4.TabIndex = 0
        Me.TabPage4.Text = "Loan Amortization"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(17, 38)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(115, 110)
        Me.Label30.TabIndex = 25
        Me.Label30.Text = "Use this calculator to create an amortization schedule. Click 'Print' to view and" & _
    " print it."
        '
        'tPnlLoans
        '
        Me.tPnlLoans.AutoSize = True
        Me.tPnlLoans.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tPnlLoans.BackColor = System.Drawing.Color.Transparent
        Me.tPnlLoans.ColumnCount = 2
        Me.tPnlLoans.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlLoans.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlLoans.Controls.Add(Me.Label9, 0, 0)
        Me.tPnlLoans.Controls.Add(Me.Label2, 0, 1)
        Me.tPnlLoans.Controls.Add(Me.Label3, 0, 2)
        Me.tPnlLoans.Controls.Add(Me.Label4, 0, 3)
        Me.tPnlLoans.Controls.Add(Me.txtBalance, 1, 8)
        Me.tPnlLoans.Controls.Add(Me.txtPayment, 1, 7)
        Me.tPnlLoans.Controls.Add(Me.txtTotalPymts, 1, 5)
        Me.tPnlLoans.Controls.Add(Me.txtMonths, 1, 4)
        Me.tPnlLoans.Controls.Add(Me.txtYears, 1, 3)
        Me.tPnlLoans.Controls.Add(Me.Label8, 0, 8)
        Me.tPnlLoans.Controls.Add(Me.txtIntRate, 1, 2)
        Me.tPnlLoans.Controls.Add(Me.txtLoanAmt, 1, 1)
        Me.tPnlLoans.Controls.Add(Me.Label5, 0, 4)
        Me.tPnlLoans.Controls.Add(Me.Label6, 0, 5)
        Me.tPnlLoans.Controls.Add(Me.Label7, 0, 7)
        Me.tPnlLoans.Controls.Add(Me.Label10, 0, 6)
        Me.tPnlLoans.Controls.Add(Me.txtTotalInt, 1, 6)
        Me.tPnlLoans.Location = New System.Drawing.Point(149, 22)
        Me.tPnlLoans.Name = "tPnlLoans"
        Me.tPnlLoans.RowCount = 9
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlLoans.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tPnlLoans.Size = New System.Drawing.Size(245, 246)
        Me.tPnlLoans.TabIndex = 0
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.tPnlLoans.SetColumnSpan(Me.Label9, 2)
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(3, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(205, 14)
        Me.Label9.TabIndex = 38
        Me.Label9.Text = "Calculate Amortization (Loan Payments)"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(3, 36)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(82, 15)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Loan Amount:"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(3, 63)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(80, 15)
        Me.Label3.TabIndex = 28
        Me.Label3.Text = "Interest Rate:"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(3, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 15)
        Me.Label4.TabIndex = 29
        Me.Label4.Text = "No. of Years:"
        '
        'txtBalance
        '
        Me.txtBalance.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtBalance.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBalance.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtBalance.ForeColor = System.Drawing.Color.Black
        Me.txtBalance.Location = New System.Drawing.Point(106, 222)
        Me.txtBalance.Name = "txtBalance"
        Me.txtBalance.ReadOnly = True
        Me.txtBalance.Size = New System.Drawing.Size(136, 21)
        Me.txtBalance.TabIndex = 6
        Me.txtBalance.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtPayment
        '
        Me.txtPayment.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtPayment.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtPayment.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtPayment.ForeColor = System.Drawing.Color.Black
        Me.txtPayment.Location = New System.Drawing.Point(106, 195)
        Me.txtPayment.Name = "txtPayment"
        Me.txtPayment.ReadOnly = True
        Me.txtPayment.Size = New System.Drawing.Size(136, 21)
        Me.txtPayment.TabIndex = 6
        Me.txtPayment.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTotalPymts
        '
        Me.txtTotalPymts.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTotalPymts.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTotalPymts.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalPymts.ForeColor = System.Drawing.Color.Black
        Me.txtTotalPymts.Location = New System.Drawing.Point(106, 141)
        Me.txtTotalPymts.Name = "txtTotalPymts"
        Me.txtTotalPymts.ReadOnly = True
        Me.txtTotalPymts.Size = New System.Drawing.Size(136, 21)
        Me.txtTotalPymts.TabIndex = 4
        Me.txtTotalPymts.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtMonths
        '
        Me.txtMonths.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtMonths.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtMonths.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtMonths.ForeColor = System.Drawing.Color.Black
        Me.txtMonths.Location = New System.Drawing.Point(106, 114)
        Me.txtMonths.Name = "txtMonths"
        Me.txtMonths.ReadOnly = True
        Me.txtMonths.Size = New System.Drawing.Size(136, 21)
        Me.txtMonths.TabIndex = 3
        Me.txtMonths.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtYears
        '
        Me.txtYears.BackColor = System.Drawing.Color.White
        Me.txtYears.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtYears.ForeColor = System.Drawing.Color.Black
        Me.txtYears.Location = New System.Drawing.Point(106, 87)
        Me.txtYears.Name = "txtYears"
        Me.txtYears.Size = New System.Drawing.Size(136, 21)
        Me.txtYears.TabIndex = 2
        Me.txtYears.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(3, 225)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(97, 15)
        Me.Label8.TabIndex = 34
        Me.Label8.Text = "Ending Balance:"
        '
        'txtIntRate
        '
        Me.txtIntRate.BackColor = System.Drawing.Color.White
        Me.txtIntRate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtIntRate.ForeColor = System.Drawing.Color.Black
        Me.txtIntRate.Location = New System.Drawing.Point(106, 60)
        Me.txtIntRate.Name = "txtIntRate"
        Me.txtIntRate.Size = New System.Drawing.Size(136, 21)
        Me.txtIntRate.TabIndex = 1
        Me.txtIntRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtLoanAmt
        '
        Me.txtLoanAmt.BackColor = System.Drawing.Color.White
        Me.txtLoanAmt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtLoanAmt.ForeColor = System.Drawing.Color.Black
        Me.txtLoanAmt.Location = New System.Drawing.Point(106, 33)
        Me.txtLoanAmt.Name = "txtLoanAmt"
        Me.txtLoanAmt.Size = New System.Drawing.Size(136, 21)
        Me.txtLoanAmt.TabIndex = 0
        Me.txtLoanAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(3, 117)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 15)
        Me.Label5.TabIndex = 30
        Me.Label5.Text = "Term (Months):"
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(3, 144)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(94, 15)
        Me.Label6.TabIndex = 31
        Me.Label6.Text = "Total Payments:"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(3, 198)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(81, 15)
        Me.Label7.TabIndex = 33
        Me.Label7.Text = "Monthly Pymt:"
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(3, 171)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(80, 15)
        Me.Label10.TabIndex = 32
        Me.Label10.Text = "Total Interest:"
        '
        'txtTotalInt
        '
        Me.txtTotalInt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTotalInt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTotalInt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTotalInt.ForeColor = System.Drawing.Color.Black
        Me.txtTotalInt.Location = New System.Drawing.Point(106, 168)
        Me.txtTotalInt.Name = "txtTotalInt"
        Me.txtTotalInt.ReadOnly = True
        Me.txtTotalInt.Size = New System.Drawing.Size(136, 21)
        Me.txtTotalInt.TabIndex = 5
        Me.txtTotalInt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Label29)
        Me.TabPage5.Controls.Add(Me.tPnlTime)
        Me.TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(443, 315)
        Me.TabPage5.TabIndex = 1
        Me.TabPage5.Text = "Time to Pay Loan"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(17, 38)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(126, 143)
        Me.Label29.TabIndex = 25
        Me.Label29.Text = "Use this calculator to determine how many months it will take to pay off a loan i" & _
    "f you commit to paying a fixed amount each month at a fixed interest rate."
        '
        'tPnlTime
        '
        Me.tPnlTime.AutoSize = True
        Me.tPnlTime.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tPnlTime.BackColor = System.Drawing.Color.Transparent
        Me.tPnlTime.ColumnCount = 2
        Me.tPnlTime.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlTime.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlTime.Controls.Add(Me.Label11, 0, 1)
        Me.tPnlTime.Controls.Add(Me.Label12, 0, 2)
        Me.tPnlTime.Controls.Add(Me.Label13, 0, 3)
        Me.tPnlTime.Controls.Add(Me.txtTimeYears, 1, 5)
        Me.tPnlTime.Controls.Add(Me.txtTimeMonths, 1, 4)
        Me.tPnlTime.Controls.Add(Me.txtTimeMonthPymt, 1, 3)
        Me.tPnlTime.Controls.Add(Me.txtTimeIntRate, 1, 2)
        Me.tPnlTime.Controls.Add(Me.txtTimeAmount, 1, 1)
        Me.tPnlTime.Controls.Add(Me.Label15, 0, 4)
        Me.tPnlTime.Controls.Add(Me.Label16, 0, 5)
        Me.tPnlTime.Controls.Add(Me.Label14, 0, 0)
        Me.tPnlTime.Location = New System.Drawing.Point(149, 22)
        Me.tPnlTime.Name = "tPnlTime"
        Me.tPnlTime.RowCount = 6
        Me.tPnlTime.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tPnlTime.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlTime.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlTime.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlTime.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlTime.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlTime.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tPnlTime.Size = New System.Drawing.Size(246, 165)
        Me.tPnlTime.TabIndex = 0
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(3, 36)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(82, 15)
        Me.Label11.TabIndex = 27
        Me.Label11.Text = "Loan Amount:"
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(3, 63)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(80, 15)
        Me.Label12.TabIndex = 28
        Me.Label12.Text = "Interest Rate:"
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(3, 90)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(99, 15)
        Me.Label13.TabIndex = 29
        Me.Label13.Text = "Monthly Payment"
        '
        'txtTimeYears
        '
        Me.txtTimeYears.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTimeYears.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTimeYears.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeYears.ForeColor = System.Drawing.Color.Black
        Me.txtTimeYears.Location = New System.Drawing.Point(108, 141)
        Me.txtTimeYears.Name = "txtTimeYears"
        Me.txtTimeYears.ReadOnly = True
        Me.txtTimeYears.Size = New System.Drawing.Size(134, 21)
        Me.txtTimeYears.TabIndex = 4
        Me.txtTimeYears.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTimeMonths
        '
        Me.txtTimeMonths.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtTimeMonths.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTimeMonths.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeMonths.ForeColor = System.Drawing.Color.Black
        Me.txtTimeMonths.Location = New System.Drawing.Point(108, 114)
        Me.txtTimeMonths.Name = "txtTimeMonths"
        Me.txtTimeMonths.ReadOnly = True
        Me.txtTimeMonths.Size = New System.Drawing.Size(134, 21)
        Me.txtTimeMonths.TabIndex = 3
        Me.txtTimeMonths.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTimeMonthPymt
        '
        Me.txtTimeMonthPymt.BackColor = System.Drawing.Color.White
        Me.txtTimeMonthPymt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeMonthPymt.ForeColor = System.Drawing.Color.Black
        Me.txtTimeMonthPymt.Location = New System.Drawing.Point(108, 87)
        Me.txtTimeMonthPymt.Name = "txtTimeMonthPymt"
        Me.txtTimeMonthPymt.Size = New System.Drawing.Size(135, 21)
        Me.txtTimeMonthPymt.TabIndex = 2
        Me.txtTimeMonthPymt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTimeIntRate
        '
        Me.txtTimeIntRate.BackColor = System.Drawing.Color.White
        Me.txtTimeIntRate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeIntRate.ForeColor = System.Drawing.Color.Black
        Me.txtTimeIntRate.Location = New System.Drawing.Point(108, 60)
        Me.txtTimeIntRate.Name = "txtTimeIntRate"
        Me.txtTimeIntRate.Size = New System.Drawing.Size(135, 21)
        Me.txtTimeIntRate.TabIndex = 1
        Me.txtTimeIntRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtTimeAmount
        '
        Me.txtTimeAmount.BackColor = System.Drawing.Color.White
        Me.txtTimeAmount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtTimeAmount.ForeColor = System.Drawing.Color.Black
        Me.txtTimeAmount.Location = New System.Drawing.Point(108, 33)
        Me.txtTimeAmount.Name = "txtTimeAmount"
        Me.txtTimeAmount.Size = New System.Drawing.Size(135, 21)
        Me.txtTimeAmount.TabIndex = 0
        Me.txtTimeAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label15.AutoSize = True
        Me.Label15.BackColor = System.Drawing.Color.Transparent
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.ForeColor = System.Drawing.Color.Black
        Me.Label15.Location = New System.Drawing.Point(3, 117)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(75, 15)
        Me.Label15.TabIndex = 30
        Me.Label15.Text = "No of Month:"
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label16.AutoSize = True
        Me.Label16.BackColor = System.Drawing.Color.Transparent
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.ForeColor = System.Drawing.Color.Black
        Me.Label16.Location = New System.Drawing.Point(3, 144)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(86, 15)
        Me.Label16.TabIndex = 31
        Me.Label16.Text = "= No. of Years:"
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label14.AutoSize = True
        Me.Label14.BackColor = System.Drawing.Color.Transparent
        Me.tPnlTime.SetColumnSpan(Me.Label14, 2)
        Me.Label14.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.ForeColor = System.Drawing.Color.Black
        Me.Label14.Location = New System.Drawing.Point(3, 8)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(173, 14)
        Me.Label14.TabIndex = 38
        Me.Label14.Text = "Calculate Time To Pay Off A Loan"
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Label28)
        Me.TabPage6.Controls.Add(Me.tPnlSave)
        Me.TabPage6.Location = New System.Drawing.Point(4, 24)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(443, 315)
        Me.TabPage6.TabIndex = 2
        Me.TabPage6.Text = "Savings Goal"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(17, 38)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(126, 134)
        Me.Label28.TabIndex = 25
        Me.Label28.Text = "Use this calculator to determine how much you need to save each month in order to" & _
    " reach the goal amount in the specified number of years."
        '
        'tPnlSave
        '
        Me.tPnlSave.AutoSize = True
        Me.tPnlSave.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tPnlSave.BackColor = System.Drawing.Color.Transparent
        Me.tPnlSave.ColumnCount = 2
        Me.tPnlSave.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlSave.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlSave.Controls.Add(Me.Label17, 0, 0)
        Me.tPnlSave.Controls.Add(Me.Label19, 0, 1)
        Me.tPnlSave.Controls.Add(Me.Label20, 0, 2)
        Me.tPnlSave.Controls.Add(Me.Label21, 0, 3)
        Me.tPnlSave.Controls.Add(Me.txtSaveMonthlyAmt, 1, 4)
        Me.tPnlSave.Controls.Add(Me.txtSaveYears, 1, 3)
        Me.tPnlSave.Controls.Add(Me.txtSaveIntRate, 1, 2)
        Me.tPnlSave.Controls.Add(Me.txtSaveAmount, 1, 1)
        Me.tPnlSave.Controls.Add(Me.Label22, 0, 4)
        Me.tPnlSave.Location = New System.Drawing.Point(149, 22)
        Me.tPnlSave.Name = "tPnlSave"
        Me.tPnlSave.RowCount = 5
        Me.tPnlSave.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tPnlSave.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlSave.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlSave.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlSave.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlSave.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tPnlSave.Size = New System.Drawing.Size(245, 138)
        Me.tPnlSave.TabIndex = 0
        '
        'Label17
        '
        Me.Label17.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.tPnlSave.SetColumnSpan(Me.Label17, 2)
        Me.Label17.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(3, 8)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(137, 14)
        Me.Label17.TabIndex = 38
        Me.Label17.Text = "Calculate Monthly Savings"
        '
        'Label19
        '
        Me.Label19.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(3, 36)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(80, 15)
        Me.Label19.TabIndex = 27
        Me.Label19.Text = "Goal Amount:"
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(3, 63)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(80, 15)
        Me.Label20.TabIndex = 28
        Me.Label20.Text = "Interest Rate:"
        '
        'Label21
        '
        Me.Label21.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label21.AutoSize = True
        Me.Label21.BackColor = System.Drawing.Color.Transparent
        Me.Label21.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.ForeColor = System.Drawing.Color.Black
        Me.Label21.Location = New System.Drawing.Point(3, 90)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(73, 15)
        Me.Label21.TabIndex = 29
        Me.Label21.Text = "No. of Years"
        '
        'txtSaveMonthlyAmt
        '
        Me.txtSaveMonthlyAmt.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtSaveMonthlyAmt.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtSaveMonthlyAmt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaveMonthlyAmt.ForeColor = System.Drawing.Color.Black
        Me.txtSaveMonthlyAmt.Location = New System.Drawing.Point(104, 114)
        Me.txtSaveMonthlyAmt.Name = "txtSaveMonthlyAmt"
        Me.txtSaveMonthlyAmt.ReadOnly = True
        Me.txtSaveMonthlyAmt.Size = New System.Drawing.Size(138, 21)
        Me.txtSaveMonthlyAmt.TabIndex = 3
        Me.txtSaveMonthlyAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSaveYears
        '
        Me.txtSaveYears.BackColor = System.Drawing.Color.White
        Me.txtSaveYears.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaveYears.ForeColor = System.Drawing.Color.Black
        Me.txtSaveYears.Location = New System.Drawing.Point(104, 87)
        Me.txtSaveYears.Name = "txtSaveYears"
        Me.txtSaveYears.Size = New System.Drawing.Size(138, 21)
        Me.txtSaveYears.TabIndex = 2
        Me.txtSaveYears.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSaveIntRate
        '
        Me.txtSaveIntRate.BackColor = System.Drawing.Color.White
        Me.txtSaveIntRate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaveIntRate.ForeColor = System.Drawing.Color.Black
        Me.txtSaveIntRate.Location = New System.Drawing.Point(104, 60)
        Me.txtSaveIntRate.Name = "txtSaveIntRate"
        Me.txtSaveIntRate.Size = New System.Drawing.Size(138, 21)
        Me.txtSaveIntRate.TabIndex = 1
        Me.txtSaveIntRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtSaveAmount
        '
        Me.txtSaveAmount.BackColor = System.Drawing.Color.White
        Me.txtSaveAmount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtSaveAmount.ForeColor = System.Drawing.Color.Black
        Me.txtSaveAmount.Location = New System.Drawing.Point(104, 33)
        Me.txtSaveAmount.Name = "txtSaveAmount"
        Me.txtSaveAmount.Size = New System.Drawing.Size(138, 21)
        Me.txtSaveAmount.TabIndex = 0
        Me.txtSaveAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label22
        '
        Me.Label22.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(3, 117)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(95, 15)
        Me.Label22.TabIndex = 30
        Me.Label22.Text = "Monthly Amount:"
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.Label27)
        Me.TabPage7.Controls.Add(Me.tPnlFuture)
        Me.TabPage7.Location = New System.Drawing.Point(4, 24)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(443, 315)
        Me.TabPage7.TabIndex = 3
        Me.TabPage7.Text = "Future Value"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(17, 38)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(118, 143)
        Me.Label27.TabIndex = 24
        Me.Label27.Text = "Use this calculator to determine how much your monthly investments will be worth " & _
    "at a fixed interest rate after a specified number of years."
        '
        'tPnlFuture
        '
        Me.tPnlFuture.AutoSize = True
        Me.tPnlFuture.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.tPnlFuture.BackColor = System.Drawing.Color.Transparent
        Me.tPnlFuture.ColumnCount = 2
        Me.tPnlFuture.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlFuture.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tPnlFuture.Controls.Add(Me.txtFVMonthlyAmt, 1, 4)
        Me.tPnlFuture.Controls.Add(Me.Label23, 0, 0)
        Me.tPnlFuture.Controls.Add(Me.Label24, 0, 1)
        Me.tPnlFuture.Controls.Add(Me.Label25, 0, 2)
        Me.tPnlFuture.Controls.Add(Me.Label26, 0, 3)
        Me.tPnlFuture.Controls.Add(Me.txtFVAmount, 1, 5)
        Me.tPnlFuture.Controls.Add(Me.txtFVYears, 1, 3)
        Me.tPnlFuture.Controls.Add(Me.txtFVIntRate, 1, 2)
        Me.tPnlFuture.Controls.Add(Me.txtFVPresentValue, 1, 1)
        Me.tPnlFuture.Controls.Add(Me.Label31, 0, 4)
        Me.tPnlFuture.Controls.Add(Me.Label32, 0, 5)
        Me.tPnlFuture.Location = New System.Drawing.Point(149, 22)
        Me.tPnlFuture.Name = "tPnlFuture"
        Me.tPnlFuture.RowCount = 6
        Me.tPnlFuture.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tPnlFuture.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlFuture.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlFuture.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlFuture.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlFuture.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tPnlFuture.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tPnlFuture.Size = New System.Drawing.Size(245, 165)
        Me.tPnlFuture.TabIndex = 0
        '
        'txtFVMonthlyAmt
        '
        Me.txtFVMonthlyAmt.BackColor = System.Drawing.Color.White
        Me.txtFVMonthlyAmt.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFVMonthlyAmt.ForeColor = System.Drawing.Color.Black
        Me.txtFVMonthlyAmt.Location = New System.Drawing.Point(103, 114)
        Me.txtFVMonthlyAmt.Name = "txtFVMonthlyAmt"
        Me.txtFVMonthlyAmt.Size = New System.Drawing.Size(139, 21)
        Me.txtFVMonthlyAmt.TabIndex = 3
        Me.txtFVMonthlyAmt.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label23
        '
        Me.Label23.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.tPnlFuture.SetColumnSpan(Me.Label23, 2)
        Me.Label23.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(3, 8)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(120, 14)
        Me.Label23.TabIndex = 38
        Me.Label23.Text = "Calculate Future Value"
        '
        'Label24
        '
        Me.Label24.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(3, 36)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(86, 15)
        Me.Label24.TabIndex = 27
        Me.Label24.Text = "Present Value:"
        '
        'Label25
        '
        Me.Label25.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(3, 63)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(80, 15)
        Me.Label25.TabIndex = 28
        Me.Label25.Text = "Interest Rate:"
        '
        'Label26
        '
        Me.Label26.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(3, 90)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(87, 15)
        Me.Label26.TabIndex = 29
        Me.Label26.Text = "Years To Save:"
        '
        'txtFVAmount
        '
        Me.txtFVAmount.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtFVAmount.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFVAmount.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFVAmount.ForeColor = System.Drawing.Color.Black
        Me.txtFVAmount.Location = New System.Drawing.Point(103, 141)
        Me.txtFVAmount.Name = "txtFVAmount"
        Me.txtFVAmount.ReadOnly = True
        Me.txtFVAmount.Size = New System.Drawing.Size(138, 21)
        Me.txtFVAmount.TabIndex = 4
        Me.txtFVAmount.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFVYears
        '
        Me.txtFVYears.BackColor = System.Drawing.Color.White
        Me.txtFVYears.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFVYears.ForeColor = System.Drawing.Color.Black
        Me.txtFVYears.Location = New System.Drawing.Point(103, 87)
        Me.txtFVYears.Name = "txtFVYears"
        Me.txtFVYears.Size = New System.Drawing.Size(139, 21)
        Me.txtFVYears.TabIndex = 2
        Me.txtFVYears.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFVIntRate
        '
        Me.txtFVIntRate.BackColor = System.Drawing.Color.White
        Me.txtFVIntRate.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFVIntRate.ForeColor = System.Drawing.Color.Black
        Me.txtFVIntRate.Location = New System.Drawing.Point(103, 60)
        Me.txtFVIntRate.Name = "txtFVIntRate"
        Me.txtFVIntRate.Size = New System.Drawing.Size(139, 21)
        Me.txtFVIntRate.TabIndex = 1
        Me.txtFVIntRate.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'txtFVPresentValue
        '
        Me.txtFVPresentValue.BackColor = System.Drawing.Color.White
        Me.txtFVPresentValue.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFVPresentValue.ForeColor = System.Drawing.Color.Black
        Me.txtFVPresentValue.Location = New System.Drawing.Point(103, 33)
        Me.txtFVPresentValue.Name = "txtFVPresentValue"
        Me.txtFVPresentValue.Size = New System.Drawing.Size(139, 21)
        Me.txtFVPresentValue.TabIndex = 0
        Me.txtFVPresentValue.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label31
        '
        Me.Label31.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label31.AutoSize = True
        Me.Label31.BackColor = System.Drawing.Color.Transparent
        Me.Label31.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.ForeColor = System.Drawing.Color.Black
        Me.Label31.Location = New System.Drawing.Point(3, 117)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(94, 15)
        Me.Label31.TabIndex = 30
        Me.Label31.Text = "Amount / Month:"
        '
        'Label32
        '
        Me.Label32.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label32.AutoSize = True
        Me.Label32.BackColor = System.Drawing.Color.Transparent
        Me.Label32.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.ForeColor = System.Drawing.Color.Black
        Me.Label32.Location = New System.Drawing.Point(3, 144)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(78, 15)
        Me.Label32.TabIndex = 31
        Me.Label32.Text = "Future Value:"
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnClear, Me.sepCalc, Me.btnCalc, Me.ToolStripSeparator2, Me.btnCopy, Me.sepPrint, Me.btnPrint})
        Me.ToolStrip2.Location = New System.Drawing.Point(3, 3)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(526, 25)
        Me.ToolStrip2.TabIndex = 0
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnClear
        '
        Me.btnClear.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClear.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClear.Name = "btnClear"
        Me.btnClear.Size = New System.Drawing.Size(78, 22)
        Me.btnClear.Text = "Clear Fields"
        '
        'sepCalc
        '
        Me.sepCalc.Name = "sepCalc"
        Me.sepCalc.Size = New System.Drawing.Size(6, 25)
        '
        'btnCalc
        '
        Me.btnCalc.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCalc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCalc.Name = "btnCalc"
        Me.btnCalc.Size = New System.Drawing.Size(63, 22)
        Me.btnCalc.Text = "Calculate"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnCopy
        '
        Me.btnCopy.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(109, 22)
        Me.btnCopy.Text = "Copy to Clipboard"
        '
        'sepPrint
        '
        Me.sepPrint.Name = "sepPrint"
        Me.sepPrint.Size = New System.Drawing.Size(6, 25)
        '
        'btnPrint
        '
        Me.btnPrint.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(36, 22)
        Me.btnPrint.Text = "Print"
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage8.Location = New System.Drawing.Point(4, 24)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage8.Size = New System.Drawing.Size(532, 386)
        Me.TabPage8.TabIndex = 3
        Me.TabPage8.Text = "Converters"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 3
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Label39, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.cboType, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.cboFrom, 1, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label33, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.txtNumber, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label34, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label35, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label36, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label37, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtResults, 1, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.cboTo, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label38, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.btnConvert, 2, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label40, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.btnConvertImg, 2, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.Label41, 0, 9)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(24, 19)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 12
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(485, 357)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label39
        '
        Me.Label39.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label39.AutoSize = True
        Me.Label39.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label39, 2)
        Me.Label39.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label39.ForeColor = System.Drawing.Color.Black
        Me.Label39.Location = New System.Drawing.Point(3, 7)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(145, 15)
        Me.Label39.TabIndex = 14
        Me.Label39.Text = "Measurement Converter"
        '
        'cboType
        '
        Me.cboType.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboType.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboType.BackColor = System.Drawing.Color.White
        Me.cboType.ForeColor = System.Drawing.Color.Black
        Me.cboType.FormattingEnabled = True
        Me.cboType.Location = New System.Drawing.Point(96, 63)
        Me.cboType.Name = "cboType"
        Me.cboType.Size = New System.Drawing.Size(205, 23)
        Me.cboType.Sorted = True
        Me.cboType.TabIndex = 0
        '
        'cboFrom
        '
        Me.cboFrom.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFrom.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFrom.BackColor = System.Drawing.Color.White
        Me.cboFrom.ForeColor = System.Drawing.Color.Black
        Me.cboFrom.FormattingEnabled = True
        Me.cboFrom.Location = New System.Drawing.Point(96, 92)
        Me.cboFrom.Name = "cboFrom"
        Me.cboFrom.Size = New System.Drawing.Size(205, 23)
        Me.cboFrom.Sorted = True
        Me.cboFrom.TabIndex = 1
        '
        'Label33
        '
        Me.Label33.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label33.AutoSize = True
        Me.Label33.BackColor = System.Drawing.Color.Transparent
        Me.Label33.Location = New System.Drawing.Point(3, 182)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(53, 15)
        Me.Label33.TabIndex = 11
        Me.Label33.Text = "Results:"
        '
        'txtNumber
        '
        Me.txtNumber.BackColor = System.Drawing.Color.White
        Me.txtNumber.ForeColor = System.Drawing.Color.Black
        Me.txtNumber.Location = New System.Drawing.Point(96, 150)
        Me.txtNumber.Name = "txtNumber"
        Me.txtNumber.Size = New System.Drawing.Size(205, 21)
        Me.txtNumber.TabIndex = 3
        '
        'Label34
        '
        Me.Label34.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label34.AutoSize = True
        Me.Label34.BackColor = System.Drawing.Color.Transparent
        Me.Label34.Location = New System.Drawing.Point(3, 153)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(87, 15)
        Me.Label34.TabIndex = 10
        Me.Label34.Text = "Enter Number:"
        '
        'Label35
        '
        Me.Label35.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label35.AutoSize = True
        Me.Label35.BackColor = System.Drawing.Color.Transparent
        Me.Label35.Location = New System.Drawing.Point(3, 125)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(68, 15)
        Me.Label35.TabIndex = 8
        Me.Label35.Text = "Convert To:"
        '
        'Label36
        '
        Me.Label36.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label36.AutoSize = True
        Me.Label36.BackColor = System.Drawing.Color.Transparent
        Me.Label36.Location = New System.Drawing.Point(3, 96)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(84, 15)
        Me.Label36.TabIndex = 7
        Me.Label36.Text = "Convert From:"
        '
        'Label37
        '
        Me.Label37.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label37.AutoSize = True
        Me.Label37.BackColor = System.Drawing.Color.Transparent
        Me.Label37.Location = New System.Drawing.Point(3, 67)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(82, 15)
        Me.Label37.TabIndex = 3
        Me.Label37.Text = "Choose Type:"
        '
        'txtResults
        '
        Me.txtResults.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtResults.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtResults.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtResults.ForeColor = System.Drawing.Color.Black
        Me.txtResults.Location = New System.Drawing.Point(96, 179)
        Me.txtResults.Name = "txtResults"
        Me.txtResults.ReadOnly = True
        Me.txtResults.Size = New System.Drawing.Size(135, 21)
        Me.txtResults.TabIndex = 6
        Me.txtResults.TabStop = False
        '
        'cboTo
        '
        Me.cboTo.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboTo.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboTo.BackColor = System.Drawing.Color.White
        Me.cboTo.ForeColor = System.Drawing.Color.Black
        Me.cboTo.FormattingEnabled = True
        Me.cboTo.Location = New System.Drawing.Point(96, 121)
        Me.cboTo.Name = "cboTo"
        Me.cboTo.Size = New System.Drawing.Size(205, 23)
        Me.cboTo.Sorted = True
        Me.cboTo.TabIndex = 2
        '
        'Label38
        '
        Me.Label38.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label38.AutoSize = True
        Me.Label38.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label38, 2)
        Me.Label38.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.ForeColor = System.Drawing.Color.Black
        Me.Label38.Location = New System.Drawing.Point(3, 38)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(259, 14)
        Me.Label38.TabIndex = 13
        Me.Label38.Text = "Choose from the drop-down lists and click 'Convert'"
        '
        'btnConvert
        '
        Me.btnConvert.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnConvert.AutoSize = True
        Me.btnConvert.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnConvert.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConvert.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConvert.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnConvert.Location = New System.Drawing.Point(329, 177)
        Me.btnConvert.Name = "btnConvert"
        Me.btnConvert.Size = New System.Drawing.Size(131, 26)
        Me.btnConvert.TabIndex = 4
        Me.btnConvert.Text = "Convert"
        Me.btnConvert.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnConvert.UseVisualStyleBackColor = False
        '
        'Label40
        '
        Me.Label40.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label40.AutoSize = True
        Me.Label40.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label40, 2)
        Me.Label40.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.ForeColor = System.Drawing.Color.Black
        Me.Label40.Location = New System.Drawing.Point(3, 233)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(101, 15)
        Me.Label40.TabIndex = 15
        Me.Label40.Text = "Image Converter"
        '
        'btnConvertImg
        '
        Me.btnConvertImg.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnConvertImg.AutoSize = True
        Me.btnConvertImg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnConvertImg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnConvertImg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnConvertImg.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnConvertImg.Location = New System.Drawing.Point(329, 289)
        Me.btnConvertImg.Name = "btnConvertImg"
        Me.btnConvertImg.Size = New System.Drawing.Size(131, 26)
        Me.btnConvertImg.TabIndex = 5
        Me.btnConvertImg.Text = "Convert Image"
        Me.btnConvertImg.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnConvertImg.UseVisualStyleBackColor = False
        '
        'Label41
        '
        Me.Label41.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label41.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label41, 3)
        Me.Label41.Location = New System.Drawing.Point(3, 259)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(446, 23)
        Me.Label41.TabIndex = 17
        Me.Label41.Text = "Click 'Convert Image' to convert an image from one type to another."
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TableLayoutPanel2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(532, 386)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Support"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.btnTicTacToe, 0, 11)
        Me.TableLayoutPanel2.Controls.Add(Me.btnSystemInfo, 0, 4)
        Me.TableLayoutPanel2.Controls.Add(Me.btnMoveWindows, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnRestart, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLogFileEmail, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnLogFileView, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblAppName, 0, 6)
        Me.TableLayoutPanel2.Controls.Add(Me.lblSupport, 0, 9)
        Me.TableLayoutPanel2.Controls.Add(Me.lblWebsite, 0, 10)
        Me.TableLayoutPanel2.Controls.Add(Me.lblVersion, 0, 7)
        Me.TableLayoutPanel2.Controls.Add(Me.lblAppDescription, 0, 8)
        Me.TableLayoutPanel2.Controls.Add(Me.btnUpdater, 0, 5)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(24, 21)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 12
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(484, 365)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'btnSystemInfo
        '
        Me.btnSystemInfo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSystemInfo.AutoSize = True
        Me.btnSystemInfo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSystemInfo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSystemInfo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSystemInfo.ForeColor = System.Drawing.Color.Navy
        Me.btnSystemInfo.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnSystemInfo.Location = New System.Drawing.Point(118, 131)
        Me.btnSystemInfo.Name = "btnSystemInfo"
        Me.btnSystemInfo.Size = New System.Drawing.Size(247, 26)
        Me.btnSystemInfo.TabIndex = 4
        Me.btnSystemInfo.Text = "System Information"
        Me.btnSystemInfo.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSystemInfo.UseVisualStyleBackColor = False
        '
        'btnMoveWindows
        '
        Me.btnMoveWindows.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMoveWindows.AutoSize = True
        Me.btnMoveWindows.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnMoveWindows.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMoveWindows.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMoveWindows.ForeColor = System.Drawing.Color.Navy
        Me.btnMoveWindows.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnMoveWindows.Location = New System.Drawing.Point(118, 99)
        Me.btnMoveWindows.Name = "btnMoveWindows"
        Me.btnMoveWindows.Size = New System.Drawing.Size(247, 26)
        Me.btnMoveWindows.TabIndex = 3
        Me.btnMoveWindows.Text = "Move All Windows to Primary Screen"
        Me.btnMoveWindows.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnMoveWindows.UseVisualStyleBackColor = False
        '
        'btnRestart
        '
        Me.btnRestart.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnRestart.AutoSize = True
        Me.btnRestart.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRestart.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRestart.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRestart.ForeColor = System.Drawing.Color.Navy
        Me.btnRestart.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnRestart.Location = New System.Drawing.Point(118, 67)
        Me.btnRestart.Name = "btnRestart"
        Me.btnRestart.Size = New System.Drawing.Size(247, 26)
        Me.btnRestart.TabIndex = 2
        Me.btnRestart.Text = "Restart / Refresh All Pages"
        Me.btnRestart.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRestart.UseVisualStyleBackColor = False
        '
        'btnLogFileEmail
        '
        Me.btnLogFileEmail.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnLogFileEmail.AutoSize = True
        Me.btnLogFileEmail.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnLogFileEmail.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLogFileEmail.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogFileEmail.ForeColor = System.Drawing.Color.Navy
        Me.btnLogFileEmail.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLogFileEmail.Location = New System.Drawing.Point(118, 35)
        Me.btnLogFileEmail.Name = "btnLogFileEmail"
        Me.btnLogFileEmail.Size = New System.Drawing.Size(247, 26)
        Me.btnLogFileEmail.TabIndex = 1
        Me.btnLogFileEmail.Text = "Email Log File to Support"
        Me.btnLogFileEmail.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnLogFileEmail.UseVisualStyleBackColor = False
        '
        'btnLogFileView
        '
        Me.btnLogFileView.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnLogFileView.AutoSize = True
        Me.btnLogFileView.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnLogFileView.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLogFileView.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLogFileView.ForeColor = System.Drawing.Color.Navy
        Me.btnLogFileView.ImageAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnLogFileView.Location = New System.Drawing.Point(118, 3)
        Me.btnLogFileView.Name = "btnLogFileView"
        Me.btnLogFileView.Size = New System.Drawing.Size(247, 26)
        Me.btnLogFileView.TabIndex = 0
        Me.btnLogFileView.Text = "View Log File"
        Me.btnLogFileView.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnLogFileView.UseVisualStyleBackColor = False
        '
        'lblAppName
        '
        Me.lblAppName.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblAppName.AutoSize = True
        Me.lblAppName.BackColor = System.Drawing.Color.Transparent
        Me.lblAppName.Font = New System.Drawing.Font("Arial", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAppName.ForeColor = System.Drawing.Color.Black
        Me.lblAppName.Location = New System.Drawing.Point(177, 196)
        Me.lblAppName.Name = "lblAppName"
        Me.lblAppName.Size = New System.Drawing.Size(130, 18)
        Me.lblAppName.TabIndex = 28
        Me.lblAppName.Text = "Application Name"
        '
        'lblSupport
        '
        Me.lblSupport.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblSupport.AutoSize = True
        Me.lblSupport.BackColor = System.Drawing.Color.Transparent
        Me.lblSupport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSupport.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSupport.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblSupport.Location = New System.Drawing.Point(204, 275)
        Me.lblSupport.Name = "lblSupport"
        Me.lblSupport.Size = New System.Drawing.Size(76, 15)
        Me.lblSupport.TabIndex = 6
        Me.lblSupport.Text = "Support Link"
        '
        'lblWebsite
        '
        Me.lblWebsite.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblWebsite.AutoSize = True
        Me.lblWebsite.BackColor = System.Drawing.Color.Transparent
        Me.lblWebsite.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblWebsite.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWebsite.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblWebsite.Location = New System.Drawing.Point(203, 300)
        Me.lblWebsite.Name = "lblWebsite"
        Me.lblWebsite.Size = New System.Drawing.Size(78, 15)
        Me.lblWebsite.TabIndex = 7
        Me.lblWebsite.Text = "Website Link"
        '
        'lblVersion
        '
        Me.lblVersion.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblVersion.AutoSize = True
        Me.lblVersion.BackColor = System.Drawing.Color.Transparent
        Me.lblVersion.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblVersion.ForeColor = System.Drawing.Color.Black
        Me.lblVersion.Location = New System.Drawing.Point(206, 225)
        Me.lblVersion.Name = "lblVersion"
        Me.lblVersion.Size = New System.Drawing.Size(71, 15)
        Me.lblVersion.TabIndex = 41
        Me.lblVersion.Text = "Version No."
        '
        'lblAppDescription
        '
        Me.lblAppDescription.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblAppDescription.AutoSize = True
        Me.lblAppDescription.BackColor = System.Drawing.Color.Transparent
        Me.lblAppDescription.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.lblAppDescription.ForeColor = System.Drawing.Color.Black
        Me.lblAppDescription.Location = New System.Drawing.Point(175, 250)
        Me.lblAppDescription.Name = "lblAppDescription"
        Me.lblAppDescription.Size = New System.Drawing.Size(133, 15)
        Me.lblAppDescription.TabIndex = 44
        Me.lblAppDescription.Text = "Application Description"
        Me.lblAppDescription.UseMnemonic = False
        '
        'btnUpdater
        '
        Me.btnUpdater.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnUpdater.BackColor = System.Drawing.Color.LightGreen
        Me.btnUpdater.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnUpdater.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUpdater.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdater.ForeColor = System.Drawing.Color.Black
        Me.btnUpdater.Location = New System.Drawing.Point(117, 163)
        Me.btnUpdater.Name = "btnUpdater"
        Me.btnUpdater.Size = New System.Drawing.Size(249, 24)
        Me.btnUpdater.TabIndex = 5
        Me.btnUpdater.Text = "Check for Updates"
        Me.btnUpdater.UseVisualStyleBackColor = False
        '
        'dlgFeatures
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(564, 471)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(580, 510)
        Me.Name = "dlgFeatures"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Utilities & Features"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.tblPanel1.ResumeLayout(False)
        Me.tblPanel1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.tabCalc.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.tPnlLoans.ResumeLayout(False)
        Me.tPnlLoans.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.tPnlTime.ResumeLayout(False)
        Me.tPnlTime.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.tPnlSave.ResumeLayout(False)
        Me.tPnlSave.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.tPnlFuture.ResumeLayout(False)
        Me.tPnlFuture.PerformLayout()
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.TabPage8.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
