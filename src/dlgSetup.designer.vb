Partial Class dlgSetup
    Inherits baseDlg

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnSaveContact = New System.Windows.Forms.Button()
        Me.txtPhone = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtEmail = New System.Windows.Forms.TextBox()
        Me.txtFirstName = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.txtCompanyName = New System.Windows.Forms.TextBox()
        Me.txtAddress = New System.Windows.Forms.TextBox()
        Me.txtLastName = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtCity = New System.Windows.Forms.TextBox()
        Me.cboState = New System.Windows.Forms.ComboBox()
        Me.txtZip = New System.Windows.Forms.TextBox()
        Me.txtCountry = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.pnlPreferences = New System.Windows.Forms.TableLayoutPanel()
        Me.btnPrefs = New System.Windows.Forms.Button()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.pnlSQLServer = New System.Windows.Forms.TableLayoutPanel()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.btnSQLServer = New System.Windows.Forms.Button()
        Me.pnlReports = New System.Windows.Forms.TableLayoutPanel()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.btnReportSettings = New System.Windows.Forms.Button()
        Me.pnlImport = New System.Windows.Forms.TableLayoutPanel()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.cboVersion = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnVersionBrowse = New System.Windows.Forms.Button()
        Me.txtVersion = New System.Windows.Forms.TextBox()
        Me.btnVersion = New System.Windows.Forms.Button()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.pnlSupport = New System.Windows.Forms.TableLayoutPanel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.lblSupport = New System.Windows.Forms.Label()
        Me.lblWebAddress = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.pnlSecurity = New System.Windows.Forms.TableLayoutPanel()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.btnSecurity = New System.Windows.Forms.Button()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.chkSecurityEnable = New System.Windows.Forms.CheckBox()
        Me.chkSecurityWinLogin = New System.Windows.Forms.CheckBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.pnlFormDesigner = New System.Windows.Forms.TableLayoutPanel()
        Me.lblChg1 = New System.Windows.Forms.Label()
        Me.CtrlCustomOpts1 = New baseTalvelia.ctrlCustomOpts()
        Me.lblChg2 = New System.Windows.Forms.Label()
        Me.lblChg3 = New System.Windows.Forms.Label()
        Me.cboFormName = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.btnClearSettings = New System.Windows.Forms.Button()
        Me.btnPreview = New System.Windows.Forms.Button()
        Me.lblFormTitle = New System.Windows.Forms.Label()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.pnlLists = New System.Windows.Forms.TableLayoutPanel()
        Me.btnLists = New System.Windows.Forms.Button()
        Me.County = New System.Windows.Forms.ListBox()
        Me.Location_Group = New System.Windows.Forms.ListBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.lblLocation_Group = New System.Windows.Forms.Label()
        Me.Country = New System.Windows.Forms.ListBox()
        Me.lblCommunication_Type = New System.Windows.Forms.Label()
        Me.Communication_Type = New System.Windows.Forms.ListBox()
        Me.btnCommunication_Type = New System.Windows.Forms.Button()
        Me.btnCounty = New System.Windows.Forms.Button()
        Me.lblLocation_Name = New System.Windows.Forms.Label()
        Me.btnCountry = New System.Windows.Forms.Button()
        Me.Current_Status = New System.Windows.Forms.ListBox()
        Me.lblCountry = New System.Windows.Forms.Label()
        Me.lblCounty = New System.Windows.Forms.Label()
        Me.btnCurrent_Status = New System.Windows.Forms.Button()
        Me.Item_Unit = New System.Windows.Forms.ListBox()
        Me.btnItem_Unit = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Item_Category = New System.Windows.Forms.ListBox()
        Me.btnItem_Category = New System.Windows.Forms.Button()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.lblCurrent_Status = New System.Windows.Forms.Label()
        Me.lblItem_Unit = New System.Windows.Forms.Label()
        Me.lblItem_Category = New System.Windows.Forms.Label()
        Me.lblItem_Condition = New System.Windows.Forms.Label()
        Me.btnItem_Condition = New System.Windows.Forms.Button()
        Me.Location_Name = New System.Windows.Forms.ListBox()
        Me.btnLocation_Name = New System.Windows.Forms.Button()
        Me.btnLocation_Group = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnSaveLists = New System.Windows.Forms.Button()
        Me.Item_Condition = New System.Windows.Forms.ListBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.mnuLists = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miMoveUp = New System.Windows.Forms.ToolStripMenuItem()
        Me.miMoveDown = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepList1 = New System.Windows.Forms.ToolStripSeparator()
        Me.miListCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.miListPaste = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.pnlPreferences.SuspendLayout()
        Me.pnlSQLServer.SuspendLayout()
        Me.pnlReports.SuspendLayout()
        Me.pnlImport.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.pnlSupport.SuspendLayout()
        Me.pnlSecurity.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.pnlFormDesigner.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.pnlLists.SuspendLayout()
        Me.mnuLists.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnCancel})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(950, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnOK
        '
        Me.btnOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(85, 22)
        Me.btnOK.Text = "Save && Close"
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
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Location = New System.Drawing.Point(12, 39)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(927, 581)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.TableLayoutPanel3)
        Me.TabPage1.Controls.Add(Me.pnlPreferences)
        Me.TabPage1.Controls.Add(Me.pnlSQLServer)
        Me.TabPage1.Controls.Add(Me.pnlReports)
        Me.TabPage1.Controls.Add(Me.pnlImport)
        Me.TabPage1.Controls.Add(Me.pnlSupport)
        Me.TabPage1.Controls.Add(Me.pnlSecurity)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(919, 553)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "General Settings"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 5
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.btnSaveContact, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtPhone, 2, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.Label6, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label10, 0, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtEmail, 1, 6)
        Me.TableLayoutPanel3.Controls.Add(Me.txtFirstName, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label2, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label4, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.txtCompanyName, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.txtAddress, 1, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.txtLastName, 2, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label9, 0, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.txtCity, 1, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.cboState, 2, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.txtZip, 3, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.txtCountry, 1, 5)
        Me.TableLayoutPanel3.Controls.Add(Me.Label11, 0, 6)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(25, 9)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 8
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(387, 202)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'btnSaveContact
        '
        Me.btnSaveContact.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSaveContact.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSaveContact.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveContact.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveContact.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnSaveContact.Location = New System.Drawing.Point(299, 2)
        Me.btnSaveContact.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSaveContact.Name = "btnSaveContact"
        Me.btnSaveContact.Size = New System.Drawing.Size(65, 26)
        Me.btnSaveContact.TabIndex = 10
        Me.btnSaveContact.Tag = ""
        Me.btnSaveContact.Text = "Save"
        Me.btnSaveContact.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSaveContact.UseVisualStyleBackColor = False
        '
        'txtPhone
        '
        Me.txtPhone.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtPhone.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel3.SetColumnSpan(Me.txtPhone, 2)
        Me.txtPhone.ForeColor = System.Drawing.Color.Black
        Me.txtPhone.Location = New System.Drawing.Point(228, 143)
        Me.txtPhone.Name = "txtPhone"
        Me.txtPhone.Size = New System.Drawing.Size(144, 21)
        Me.txtPhone.TabIndex = 8
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.TableLayoutPanel3.SetColumnSpan(Me.Label6, 3)
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 7)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(167, 15)
        Me.Label6.TabIndex = 6
        Me.Label6.Text = "Primary Contact Information"
        Me.Label6.UseMnemonic = False
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(3, 146)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(94, 15)
        Me.Label10.TabIndex = 20
        Me.Label10.Text = "Country / Phone"
        Me.Label10.UseMnemonic = False
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 36)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 15)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "First / Last Name"
        Me.Label1.UseMnemonic = False
        '
        'txtEmail
        '
        Me.txtEmail.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtEmail.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel3.SetColumnSpan(Me.txtEmail, 3)
        Me.txtEmail.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Underline, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtEmail.ForeColor = System.Drawing.Color.MediumBlue
        Me.txtEmail.Location = New System.Drawing.Point(110, 170)
        Me.txtEmail.Name = "txtEmail"
        Me.txtEmail.Size = New System.Drawing.Size(261, 21)
        Me.txtEmail.TabIndex = 9
        '
        'txtFirstName
        '
        Me.txtFirstName.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtFirstName.BackColor = System.Drawing.Color.White
        Me.txtFirstName.ForeColor = System.Drawing.Color.Black
        Me.txtFirstName.Location = New System.Drawing.Point(110, 33)
        Me.txtFirstName.Name = "txtFirstName"
        Me.txtFirstName.Size = New System.Drawing.Size(111, 21)
        Me.txtFirstName.TabIndex = 0
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 63)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(97, 15)
        Me.Label2.TabIndex = 9
        Me.Label2.Text = "Company Name"
        Me.Label2.UseMnemonic = False
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 90)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(87, 15)
        Me.Label4.TabIndex = 10
        Me.Label4.Text = "Street Address"
        Me.Label4.UseMnemonic = False
        '
        'txtCompanyName
        '
        Me.txtCompanyName.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCompanyName.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel3.SetColumnSpan(Me.txtCompanyName, 3)
        Me.txtCompanyName.ForeColor = System.Drawing.Color.Black
        Me.txtCompanyName.Location = New System.Drawing.Point(110, 60)
        Me.txtCompanyName.Name = "txtCompanyName"
        Me.txtCompanyName.Size = New System.Drawing.Size(261, 21)
        Me.txtCompanyName.TabIndex = 2
        '
        'txtAddress
        '
        Me.txtAddress.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtAddress.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel3.SetColumnSpan(Me.txtAddress, 3)
        Me.txtAddress.ForeColor = System.Drawing.Color.Black
        Me.txtAddress.Location = New System.Drawing.Point(110, 87)
        Me.txtAddress.Name = "txtAddress"
        Me.txtAddress.Size = New System.Drawing.Size(261, 21)
        Me.txtAddress.TabIndex = 3
        '
        'txtLastName
        '
        Me.txtLastName.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtLastName.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel3.SetColumnSpan(Me.txtLastName, 2)
        Me.txtLastName.ForeColor = System.Drawing.Color.Black
        Me.txtLastName.Location = New System.Drawing.Point(228, 33)
        Me.txtLastName.Name = "txtLastName"
        Me.txtLastName.Size = New System.Drawing.Size(144, 21)
        Me.txtLastName.TabIndex = 1
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(3, 118)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(90, 15)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "City / State / Zip"
        Me.Label9.UseMnemonic = False
        '
        'txtCity
        '
        Me.txtCity.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCity.BackColor = System.Drawing.Color.White
        Me.txtCity.ForeColor = System.Drawing.Color.Black
        Me.txtCity.Location = New System.Drawing.Point(110, 115)
        Me.txtCity.Name = "txtCity"
        Me.txtCity.Size = New System.Drawing.Size(112, 21)
        Me.txtCity.TabIndex = 4
        '
        'cboState
        '
        Me.cboState.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboState.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboState.BackColor = System.Drawing.Color.White
        Me.cboState.ForeColor = System.Drawing.Color.Black
        Me.cboState.FormattingEnabled = True
        Me.cboState.Location = New System.Drawing.Point(228, 114)
        Me.cboState.Name = "cboState"
        Me.cboState.Size = New System.Drawing.Size(57, 23)
        Me.cboState.Sorted = True
        Me.cboState.TabIndex = 5
        '
        'txtZip
        '
        Me.txtZip.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtZip.BackColor = System.Drawing.Color.White
        Me.txtZip.ForeColor = System.Drawing.Color.Black
        Me.txtZip.Location = New System.Drawing.Point(291, 115)
        Me.txtZip.Name = "txtZip"
        Me.txtZip.Size = New System.Drawing.Size(80, 21)
        Me.txtZip.TabIndex = 6
        '
        'txtCountry
        '
        Me.txtCountry.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCountry.BackColor = System.Drawing.Color.White
        Me.txtCountry.ForeColor = System.Drawing.Color.Black
        Me.txtCountry.Location = New System.Drawing.Point(110, 143)
        Me.txtCountry.Name = "txtCountry"
        Me.txtCountry.Size = New System.Drawing.Size(111, 21)
        Me.txtCountry.TabIndex = 7
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label11.Location = New System.Drawing.Point(3, 173)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(87, 15)
        Me.Label11.TabIndex = 23
        Me.Label11.Text = "Email Address"
        Me.Label11.UseMnemonic = False
        '
        'pnlPreferences
        '
        Me.pnlPreferences.ColumnCount = 2
        Me.pnlPreferences.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlPreferences.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlPreferences.Controls.Add(Me.btnPrefs, 1, 1)
        Me.pnlPreferences.Controls.Add(Me.Label35, 0, 0)
        Me.pnlPreferences.Controls.Add(Me.Label43, 1, 0)
        Me.pnlPreferences.Location = New System.Drawing.Point(429, 358)
        Me.pnlPreferences.Name = "pnlPreferences"
        Me.pnlPreferences.RowCount = 3
        Me.pnlPreferences.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlPreferences.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.pnlPreferences.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlPreferences.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlPreferences.Size = New System.Drawing.Size(449, 75)
        Me.pnlPreferences.TabIndex = 4
        '
        'btnPrefs
        '
        Me.btnPrefs.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnPrefs.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnPrefs.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPrefs.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrefs.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnPrefs.Location = New System.Drawing.Point(116, 32)
        Me.btnPrefs.Margin = New System.Windows.Forms.Padding(2)
        Me.btnPrefs.Name = "btnPrefs"
        Me.btnPrefs.Size = New System.Drawing.Size(226, 26)
        Me.btnPrefs.TabIndex = 0
        Me.btnPrefs.Tag = ""
        Me.btnPrefs.Text = "Backup Options / User Preferences"
        Me.btnPrefs.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnPrefs.UseMnemonic = False
        Me.btnPrefs.UseVisualStyleBackColor = False
        '
        'Label35
        '
        Me.Label35.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label35.AutoSize = True
        Me.Label35.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label35.Location = New System.Drawing.Point(3, 5)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(108, 15)
        Me.Label35.TabIndex = 32
        Me.Label35.Text = "User Preferences"
        '
        'Label43
        '
        Me.Label43.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label43.Location = New System.Drawing.Point(125, 5)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(313, 15)
        Me.Label43.TabIndex = 41
        Me.Label43.Text = "Setup Backup & Restore Options / Personal Preferences"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label43.UseMnemonic = False
        '
        'pnlSQLServer
        '
        Me.pnlSQLServer.ColumnCount = 1
        Me.pnlSQLServer.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlSQLServer.Controls.Add(Me.Label33, 0, 0)
        Me.pnlSQLServer.Controls.Add(Me.Label42, 0, 1)
        Me.pnlSQLServer.Controls.Add(Me.btnSQLServer, 0, 2)
        Me.pnlSQLServer.Location = New System.Drawing.Point(429, 442)
        Me.pnlSQLServer.Name = "pnlSQLServer"
        Me.pnlSQLServer.RowCount = 4
        Me.pnlSQLServer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSQLServer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSQLServer.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.pnlSQLServer.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlSQLServer.Size = New System.Drawing.Size(449, 100)
        Me.pnlSQLServer.TabIndex = 5
        '
        'Label33
        '
        Me.Label33.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label33.AutoSize = True
        Me.Label33.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label33.Location = New System.Drawing.Point(3, 5)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(108, 15)
        Me.Label33.TabIndex = 32
        Me.Label33.Text = "SQL Server Setup"
        '
        'Label42
        '
        Me.Label42.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(18, 30)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(413, 15)
        Me.Label42.TabIndex = 41
        Me.Label42.Text = "Click the button below to change the SQL Server Login Name & Password."
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label42.UseMnemonic = False
        '
        'btnSQLServer
        '
        Me.btnSQLServer.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSQLServer.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSQLServer.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSQLServer.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSQLServer.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnSQLServer.Location = New System.Drawing.Point(111, 57)
        Me.btnSQLServer.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSQLServer.Name = "btnSQLServer"
        Me.btnSQLServer.Size = New System.Drawing.Size(226, 26)
        Me.btnSQLServer.TabIndex = 0
        Me.btnSQLServer.Tag = ""
        Me.btnSQLServer.Text = "Update SQL Server Settings"
        Me.btnSQLServer.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSQLServer.UseVisualStyleBackColor = False
        '
        'pnlReports
        '
        Me.pnlReports.ColumnCount = 1
        Me.pnlReports.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlReports.Controls.Add(Me.Label30, 0, 0)
        Me.pnlReports.Controls.Add(Me.Label34, 0, 1)
        Me.pnlReports.Controls.Add(Me.btnReportSettings, 0, 2)
        Me.pnlReports.Location = New System.Drawing.Point(429, 9)
        Me.pnlReports.Name = "pnlReports"
        Me.pnlReports.RowCount = 4
        Me.pnlReports.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlReports.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlReports.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.pnlReports.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlReports.Size = New System.Drawing.Size(449, 99)
        Me.pnlReports.TabIndex = 2
        '
        'Label30
        '
        Me.Label30.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label30.AutoSize = True
        Me.Label30.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label30.Location = New System.Drawing.Point(3, 5)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(142, 15)
        Me.Label30.TabIndex = 32
        Me.Label30.Text = "Report Custom Settings"
        '
        'Label34
        '
        Me.Label34.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label34.AutoSize = True
        Me.Label34.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(20, 30)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(409, 15)
        Me.Label34.TabIndex = 41
        Me.Label34.Text = "Click the button below to setup Primary Information & Report preferences."
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.Label34.UseMnemonic = False
        '
        'btnReportSettings
        '
        Me.btnReportSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnReportSettings.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnReportSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnReportSettings.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReportSettings.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnReportSettings.Location = New System.Drawing.Point(111, 57)
        Me.btnReportSettings.Margin = New System.Windows.Forms.Padding(2)
        Me.btnReportSettings.Name = "btnReportSettings"
        Me.btnReportSettings.Size = New System.Drawing.Size(226, 26)
        Me.btnReportSettings.TabIndex = 0
        Me.btnReportSettings.Tag = ""
        Me.btnReportSettings.Text = "Report Custom Settings"
        Me.btnReportSettings.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnReportSettings.UseVisualStyleBackColor = False
        '
        'pnlImport
        '
        Me.pnlImport.ColumnCount = 1
        Me.pnlImport.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlImport.Controls.Add(Me.Label28, 0, 0)
        Me.pnlImport.Controls.Add(Me.cboVersion, 0, 2)
        Me.pnlImport.Controls.Add(Me.Label32, 0, 3)
        Me.pnlImport.Controls.Add(Me.TableLayoutPanel5, 0, 4)
        Me.pnlImport.Controls.Add(Me.btnVersion, 0, 5)
        Me.pnlImport.Controls.Add(Me.Label29, 0, 1)
        Me.pnlImport.Location = New System.Drawing.Point(26, 214)
        Me.pnlImport.Name = "pnlImport"
        Me.pnlImport.RowCount = 7
        Me.pnlImport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlImport.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlImport.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlImport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlImport.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlImport.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlImport.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlImport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlImport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlImport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlImport.Size = New System.Drawing.Size(386, 222)
        Me.pnlImport.TabIndex = 1
        '
        'Label28
        '
        Me.Label28.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(3, 5)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(124, 15)
        Me.Label28.TabIndex = 30
        Me.Label28.Text = "Version Import Utility"
        '
        'cboVersion
        '
        Me.cboVersion.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.cboVersion.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboVersion.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboVersion.BackColor = System.Drawing.Color.White
        Me.cboVersion.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboVersion.ForeColor = System.Drawing.Color.Black
        Me.cboVersion.FormattingEnabled = True
        Me.cboVersion.Location = New System.Drawing.Point(11, 75)
        Me.cboVersion.Name = "cboVersion"
        Me.cboVersion.Size = New System.Drawing.Size(363, 23)
        Me.cboVersion.Sorted = True
        Me.cboVersion.TabIndex = 0
        '
        'Label32
        '
        Me.Label32.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label32.AutoSize = True
        Me.Label32.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label32.Location = New System.Drawing.Point(38, 106)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(310, 15)
        Me.Label32.TabIndex = 37
        Me.Label32.Text = "Click the Browse button to select the database to import"
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel5.AutoSize = True
        Me.TableLayoutPanel5.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel5.Controls.Add(Me.btnVersionBrowse, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.txtVersion, 0, 0)
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(9, 129)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(367, 46)
        Me.TableLayoutPanel5.TabIndex = 1
        '
        'btnVersionBrowse
        '
        Me.btnVersionBrowse.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnVersionBrowse.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnVersionBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVersionBrowse.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVersionBrowse.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnVersionBrowse.Location = New System.Drawing.Point(300, 10)
        Me.btnVersionBrowse.Margin = New System.Windows.Forms.Padding(2)
        Me.btnVersionBrowse.Name = "btnVersionBrowse"
        Me.btnVersionBrowse.Size = New System.Drawing.Size(65, 26)
        Me.btnVersionBrowse.TabIndex = 0
        Me.btnVersionBrowse.Tag = ""
        Me.btnVersionBrowse.Text = "Browse"
        Me.btnVersionBrowse.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnVersionBrowse.UseVisualStyleBackColor = False
        '
        'txtVersion
        '
        Me.txtVersion.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtVersion.BackColor = System.Drawing.Color.White
        Me.txtVersion.ForeColor = System.Drawing.Color.Black
        Me.txtVersion.Location = New System.Drawing.Point(3, 3)
        Me.txtVersion.Multiline = True
        Me.txtVersion.Name = "txtVersion"
        Me.txtVersion.Size = New System.Drawing.Size(292, 40)
        Me.txtVersion.TabIndex = 1
        '
        'btnVersion
        '
        Me.btnVersion.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnVersion.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnVersion.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVersion.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVersion.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnVersion.Location = New System.Drawing.Point(130, 180)
        Me.btnVersion.Margin = New System.Windows.Forms.Padding(2)
        Me.btnVersion.Name = "btnVersion"
        Me.btnVersion.Size = New System.Drawing.Size(126, 26)
        Me.btnVersion.TabIndex = 1
        Me.btnVersion.Tag = ""
        Me.btnVersion.Text = "Start Import"
        Me.btnVersion.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnVersion.UseVisualStyleBackColor = False
        '
        'Label29
        '
        Me.Label29.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label29.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label29.Location = New System.Drawing.Point(31, 25)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(323, 47)
        Me.Label29.TabIndex = 31
        Me.Label29.Text = "Use this feature to import data from a previous version (select from the drop-dow" & _
    "n list)  into this database."
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'pnlSupport
        '
        Me.pnlSupport.ColumnCount = 2
        Me.pnlSupport.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlSupport.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlSupport.Controls.Add(Me.Label36, 0, 1)
        Me.pnlSupport.Controls.Add(Me.lblSupport, 1, 2)
        Me.pnlSupport.Controls.Add(Me.lblWebAddress, 1, 1)
        Me.pnlSupport.Controls.Add(Me.Label40, 0, 0)
        Me.pnlSupport.Location = New System.Drawing.Point(26, 442)
        Me.pnlSupport.Name = "pnlSupport"
        Me.pnlSupport.RowCount = 4
        Me.pnlSupport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSupport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSupport.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSupport.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlSupport.Size = New System.Drawing.Size(386, 90)
        Me.pnlSupport.TabIndex = 6
        '
        'Label36
        '
        Me.Label36.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label36.AutoSize = True
        Me.Label36.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label36.Location = New System.Drawing.Point(3, 30)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(99, 15)
        Me.Label36.TabIndex = 7
        Me.Label36.Text = "Visit us online at:"
        '
        'lblSupport
        '
        Me.lblSupport.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblSupport.AutoSize = True
        Me.lblSupport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblSupport.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSupport.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblSupport.Location = New System.Drawing.Point(108, 55)
        Me.lblSupport.Name = "lblSupport"
        Me.lblSupport.Size = New System.Drawing.Size(156, 15)
        Me.lblSupport.TabIndex = 1
        Me.lblSupport.Text = "Click here to email Support"
        '
        'lblWebAddress
        '
        Me.lblWebAddress.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblWebAddress.AutoSize = True
        Me.lblWebAddress.Cursor = System.Windows.Forms.Cursors.Hand
        Me.lblWebAddress.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWebAddress.ForeColor = System.Drawing.Color.DarkBlue
        Me.lblWebAddress.Location = New System.Drawing.Point(108, 30)
        Me.lblWebAddress.Name = "lblWebAddress"
        Me.lblWebAddress.Size = New System.Drawing.Size(117, 15)
        Me.lblWebAddress.TabIndex = 0
        Me.lblWebAddress.Text = "https://vendor.example"
        '
        'Label40
        '
        Me.Label40.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label40.AutoSize = True
        Me.pnlSupport.SetColumnSpan(Me.Label40, 2)
        Me.Label40.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label40.Location = New System.Drawing.Point(3, 5)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(158, 15)
        Me.Label40.TabIndex = 6
        Me.Label40.Text = "Contact & Support Options"
        Me.Label40.UseMnemonic = False
        '
        'pnlSecurity
        '
        Me.pnlSecurity.ColumnCount = 2
        Me.pnlSecurity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlSecurity.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlSecurity.Controls.Add(Me.Label41, 1, 0)
        Me.pnlSecurity.Controls.Add(Me.btnSecurity, 0, 3)
        Me.pnlSecurity.Controls.Add(Me.Label37, 0, 0)
        Me.pnlSecurity.Controls.Add(Me.Label38, 0, 1)
        Me.pnlSecurity.Controls.Add(Me.Label39, 0, 4)
        Me.pnlSecurity.Controls.Add(Me.chkSecurityEnable, 1, 2)
        Me.pnlSecurity.Controls.Add(Me.chkSecurityWinLogin, 1, 5)
        Me.pnlSecurity.Location = New System.Drawing.Point(429, 127)
        Me.pnlSecurity.Name = "pnlSecurity"
        Me.pnlSecurity.RowCount = 7
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlSecurity.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlSecurity.Size = New System.Drawing.Size(449, 218)
        Me.pnlSecurity.TabIndex = 3
        '
        'Label41
        '
        Me.Label41.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label41.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label41.ForeColor = System.Drawing.Color.DarkBlue
        Me.Label41.Location = New System.Drawing.Point(145, 0)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(266, 37)
        Me.Label41.TabIndex = 4
        Me.Label41.Text = "See the section called ""Security Setup"" in the Selvizo Software User Guide for mo" & _
    "re information."
        Me.Label41.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.Label41.UseMnemonic = False
        '
        'btnSecurity
        '
        Me.btnSecurity.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSecurity.BackColor = System.Drawing.Color.WhiteSmoke
        Me.pnlSecurity.SetColumnSpan(Me.btnSecurity, 2)
        Me.btnSecurity.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSecurity.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSecurity.ForeColor = System.Drawing.Color.DarkBlue
        Me.btnSecurity.Location = New System.Drawing.Point(111, 94)
        Me.btnSecurity.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSecurity.Name = "btnSecurity"
        Me.btnSecurity.Size = New System.Drawing.Size(226, 26)
        Me.btnSecurity.TabIndex = 1
        Me.btnSecurity.Tag = ""
        Me.btnSecurity.Text = "Setup Users & Passwords"
        Me.btnSecurity.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSecurity.UseMnemonic = False
        Me.btnSecurity.UseVisualStyleBackColor = False
        '
        'Label37
        '
        Me.Label37.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label37.AutoSize = True
        Me.Label37.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label37.Location = New System.Drawing.Point(3, 11)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(101, 15)
        Me.Label37.TabIndex = 1
        Me.Label37.Text = "Security Options"
        '
        'Label38
        '
        Me.Label38.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label38.AutoSize = True
        Me.pnlSecurity.SetColumnSpan(Me.Label38, 2)
        Me.Label38.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label38.Location = New System.Drawing.Point(3, 42)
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
        Me.Label39.Location = New System.Drawing.Point(3, 127)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(430, 44)
        Me.Label39.TabIndex = 4
        Me.Label39.Text = "Check this option to use your Windows Login to connect to this application's Secu" & _
    "rity credentials.  This eliminates a login prompt from this application." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkSecurityEnable
        '
        Me.chkSecurityEnable.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkSecurityEnable.AutoSize = True
        Me.chkSecurityEnable.Location = New System.Drawing.Point(110, 65)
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
        Me.chkSecurityWinLogin.Location = New System.Drawing.Point(110, 174)
        Me.chkSecurityWinLogin.Name = "chkSecurityWinLogin"
        Me.chkSecurityWinLogin.Size = New System.Drawing.Size(180, 19)
        Me.chkSecurityWinLogin.TabIndex = 2
        Me.chkSecurityWinLogin.Text = "Enable Windows Auto-Login"
        Me.chkSecurityWinLogin.UseMnemonic = False
        Me.chkSecurityWinLogin.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.pnlFormDesigner)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(919, 553)
        Me.TabPage2.TabIndex = 3
        Me.TabPage2.Text = "Custom Form Designer"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'pnlFormDesigner
        '
        Me.pnlFormDesigner.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.pnlFormDesigner.ColumnCount = 8
        Me.pnlFormDesigner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFormDesigner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFormDesigner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFormDesigner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFormDesigner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.pnlFormDesigner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFormDesigner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFormDesigner.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFormDesigner.Controls.Add(Me.lblChg1, 0, 1)
        Me.pnlFormDesigner.Controls.Add(Me.CtrlCustomOpts1, 0, 2)
        Me.pnlFormDesigner.Controls.Add(Me.lblChg2, 1, 1)
        Me.pnlFormDesigner.Controls.Add(Me.lblChg3, 2, 1)
        Me.pnlFormDesigner.Controls.Add(Me.cboFormName, 2, 0)
        Me.pnlFormDesigner.Controls.Add(Me.Label8, 0, 0)
        Me.pnlFormDesigner.Controls.Add(Me.btnClearSettings, 6, 1)
        Me.pnlFormDesigner.Controls.Add(Me.btnPreview, 5, 1)
        Me.pnlFormDesigner.Controls.Add(Me.lblFormTitle, 5, 0)
        Me.pnlFormDesigner.Location = New System.Drawing.Point(9, 12)
        Me.pnlFormDesigner.Name = "pnlFormDesigner"
        Me.pnlFormDesigner.RowCount = 5
        Me.pnlFormDesigner.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlFormDesigner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlFormDesigner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlFormDesigner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlFormDesigner.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlFormDesigner.Size = New System.Drawing.Size(914, 563)
        Me.pnlFormDesigner.TabIndex = 3
        '
        'lblChg1
        '
        Me.lblChg1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblChg1.AutoSize = True
        Me.lblChg1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChg1.ForeColor = System.Drawing.Color.Green
        Me.lblChg1.Location = New System.Drawing.Point(3, 39)
        Me.lblChg1.Name = "lblChg1"
        Me.lblChg1.Size = New System.Drawing.Size(70, 15)
        Me.lblChg1.TabIndex = 20
        Me.lblChg1.Text = "Click 'Save'"
        '
        'CtrlCustomOpts1
        '
        Me.CtrlCustomOpts1.AutoScroll = True
        Me.CtrlCustomOpts1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.CtrlCustomOpts1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.CtrlCustomOpts1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlFormDesigner.SetColumnSpan(Me.CtrlCustomOpts1, 7)
        Me.CtrlCustomOpts1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtrlCustomOpts1.Location = New System.Drawing.Point(3, 66)
        Me.CtrlCustomOpts1.Name = "CtrlCustomOpts1"
        Me.pnlFormDesigner.SetRowSpan(Me.CtrlCustomOpts1, 2)
        Me.CtrlCustomOpts1.Size = New System.Drawing.Size(883, 451)
        Me.CtrlCustomOpts1.TabIndex = 21
        '
        'lblChg2
        '
        Me.lblChg2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblChg2.AutoSize = True
        Me.lblChg2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChg2.ForeColor = System.Drawing.Color.Red
        Me.lblChg2.Location = New System.Drawing.Point(79, 39)
        Me.lblChg2.Name = "lblChg2"
        Me.lblChg2.Size = New System.Drawing.Size(71, 15)
        Me.lblChg2.TabIndex = 23
        Me.lblChg2.Text = "OR 'Cancel'"
        '
        'lblChg3
        '
        Me.lblChg3.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.lblChg3.AutoSize = True
        Me.lblChg3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblChg3.ForeColor = System.Drawing.Color.Black
        Me.lblChg3.Location = New System.Drawing.Point(156, 39)
        Me.lblChg3.Name = "lblChg3"
        Me.lblChg3.Size = New System.Drawing.Size(82, 15)
        Me.lblChg3.TabIndex = 24
        Me.lblChg3.Text = "...to Continue."
        '
        'cboFormName
        '
        Me.cboFormName.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboFormName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFormName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFormName.BackColor = System.Drawing.Color.White
        Me.pnlFormDesigner.SetColumnSpan(Me.cboFormName, 2)
        Me.cboFormName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFormName.ForeColor = System.Drawing.Color.Black
        Me.cboFormName.FormattingEnabled = True
        Me.cboFormName.Location = New System.Drawing.Point(156, 3)
        Me.cboFormName.Name = "cboFormName"
        Me.cboFormName.Size = New System.Drawing.Size(240, 23)
        Me.cboFormName.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.pnlFormDesigner.SetColumnSpan(Me.Label8, 2)
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(3, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(134, 15)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "Select the Form >>>>>"
        '
        'btnClearSettings
        '
        Me.btnClearSettings.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnClearSettings.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnClearSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearSettings.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearSettings.Location = New System.Drawing.Point(697, 33)
        Me.btnClearSettings.Name = "btnClearSettings"
        Me.btnClearSettings.Size = New System.Drawing.Size(133, 27)
        Me.btnClearSettings.TabIndex = 26
        Me.btnClearSettings.Text = "Clear Form Settings"
        Me.btnClearSettings.UseVisualStyleBackColor = False
        '
        'btnPreview
        '
        Me.btnPreview.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnPreview.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPreview.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPreview.Location = New System.Drawing.Point(502, 33)
        Me.btnPreview.Name = "btnPreview"
        Me.btnPreview.Size = New System.Drawing.Size(133, 27)
        Me.btnPreview.TabIndex = 17
        Me.btnPreview.Text = "Preview Form"
        Me.btnPreview.UseVisualStyleBackColor = False
        '
        'lblFormTitle
        '
        Me.lblFormTitle.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFormTitle.AutoSize = True
        Me.pnlFormDesigner.SetColumnSpan(Me.lblFormTitle, 2)
        Me.lblFormTitle.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFormTitle.Location = New System.Drawing.Point(502, 7)
        Me.lblFormTitle.Name = "lblFormTitle"
        Me.lblFormTitle.Size = New System.Drawing.Size(107, 15)
        Me.lblFormTitle.TabIndex = 22
        Me.lblFormTitle.Text = "No Form Selected"
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.pnlLists)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(919, 553)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "User Defined Values Lists"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'pnlLists
        '
        Me.pnlLists.Anchor = CType(((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right)), System.Windows.Forms.AnchorStyles)
        Me.pnlLists.BackColor = System.Drawing.Color.Transparent
        Me.pnlLists.ColumnCount = 9
        Me.pnlLists.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlLists.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlLists.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.pnlLists.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlLists.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlLists.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.pnlLists.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlLists.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlLists.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlLists.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlLists.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlLists.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlLists.Controls.Add(Me.btnLists, 7, 1)
        Me.pnlLists.Controls.Add(Me.County, 0, 3)
        Me.pnlLists.Controls.Add(Me.Location_Group, 3, 7)
        Me.pnlLists.Controls.Add(Me.Label22, 0, 8)
        Me.pnlLists.Controls.Add(Me.lblLocation_Group, 3, 6)
        Me.pnlLists.Controls.Add(Me.Country, 0, 5)
        Me.pnlLists.Controls.Add(Me.lblCommunication_Type, 0, 6)
        Me.pnlLists.Controls.Add(Me.Communication_Type, 0, 7)
        Me.pnlLists.Controls.Add(Me.btnCommunication_Type, 1, 7)
        Me.pnlLists.Controls.Add(Me.btnCounty, 1, 3)
        Me.pnlLists.Controls.Add(Me.lblLocation_Name, 3, 4)
        Me.pnlLists.Controls.Add(Me.btnCountry, 1, 5)
        Me.pnlLists.Controls.Add(Me.Current_Status, 3, 3)
        Me.pnlLists.Controls.Add(Me.lblCountry, 0, 4)
        Me.pnlLists.Controls.Add(Me.lblCounty, 0, 2)
        Me.pnlLists.Controls.Add(Me.btnCurrent_Status, 4, 3)
        Me.pnlLists.Controls.Add(Me.Item_Unit, 6, 3)
        Me.pnlLists.Controls.Add(Me.btnItem_Unit, 7, 3)
        Me.pnlLists.Controls.Add(Me.Label17, 3, 1)
        Me.pnlLists.Controls.Add(Me.Item_Category, 6, 5)
        Me.pnlLists.Controls.Add(Me.btnItem_Category, 7, 5)
        Me.pnlLists.Controls.Add(Me.Label19, 6, 1)
        Me.pnlLists.Controls.Add(Me.lblCurrent_Status, 3, 2)
        Me.pnlLists.Controls.Add(Me.lblItem_Unit, 6, 2)
        Me.pnlLists.Controls.Add(Me.lblItem_Category, 6, 4)
        Me.pnlLists.Controls.Add(Me.lblItem_Condition, 6, 6)
        Me.pnlLists.Controls.Add(Me.btnItem_Condition, 7, 7)
        Me.pnlLists.Controls.Add(Me.Location_Name, 3, 5)
        Me.pnlLists.Controls.Add(Me.btnLocation_Name, 4, 5)
        Me.pnlLists.Controls.Add(Me.btnLocation_Group, 4, 7)
        Me.pnlLists.Controls.Add(Me.Label7, 0, 1)
        Me.pnlLists.Controls.Add(Me.btnSaveLists, 6, 8)
        Me.pnlLists.Controls.Add(Me.Item_Condition, 6, 7)
        Me.pnlLists.Controls.Add(Me.Label27, 0, 0)
        Me.pnlLists.Location = New System.Drawing.Point(32, 16)
        Me.pnlLists.Name = "pnlLists"
        Me.pnlLists.RowCount = 9
        Me.pnlLists.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlLists.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 35.0!))
        Me.pnlLists.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlLists.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlLists.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlLists.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlLists.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlLists.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlLists.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlLists.Size = New System.Drawing.Size(870, 522)
        Me.pnlLists.TabIndex = 0
        '
        'btnLists
        '
        Me.btnLists.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnLists.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnLists.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLists.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLists.ForeColor = System.Drawing.Color.Black
        Me.btnLists.Location = New System.Drawing.Point(778, 29)
        Me.btnLists.Margin = New System.Windows.Forms.Padding(2)
        Me.btnLists.Name = "btnLists"
        Me.btnLists.Size = New System.Drawing.Size(56, 26)
        Me.btnLists.TabIndex = 12
        Me.btnLists.Tag = ""
        Me.btnLists.Text = "Colors"
        Me.btnLists.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnLists.UseVisualStyleBackColor = False
        Me.btnLists.Visible = False
        '
        'County
        '
        Me.County.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.County.BackColor = System.Drawing.Color.White
        Me.County.ForeColor = System.Drawing.Color.Black
        Me.County.FormattingEnabled = True
        Me.County.ItemHeight = 15
        Me.County.Location = New System.Drawing.Point(3, 88)
        Me.County.Name = "County"
        Me.County.Size = New System.Drawing.Size(186, 109)
        Me.County.TabIndex = 0
        Me.County.Tag = "Contacts"
        '
        'Location_Group
        '
        Me.Location_Group.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Location_Group.BackColor = System.Drawing.Color.White
        Me.Location_Group.ForeColor = System.Drawing.Color.Black
        Me.Location_Group.FormattingEnabled = True
        Me.Location_Group.ItemHeight = 15
        Me.Location_Group.Location = New System.Drawing.Point(295, 368)
        Me.Location_Group.Name = "Location_Group"
        Me.Location_Group.Size = New System.Drawing.Size(186, 109)
        Me.Location_Group.TabIndex = 10
        Me.Location_Group.Tag = "Inventory"
        '
        'Label22
        '
        Me.Label22.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label22.AutoSize = True
        Me.pnlLists.SetColumnSpan(Me.Label22, 4)
        Me.Label22.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(118, 493)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(248, 15)
        Me.Label22.TabIndex = 32
        Me.Label22.Text = "Double-click on an item in the list to delete it"
        '
        'lblLocation_Group
        '
        Me.lblLocation_Group.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblLocation_Group.AutoSize = True
        Me.lblLocation_Group.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation_Group.ForeColor = System.Drawing.Color.Black
        Me.lblLocation_Group.Location = New System.Drawing.Point(295, 345)
        Me.lblLocation_Group.Name = "lblLocation_Group"
        Me.lblLocation_Group.Size = New System.Drawing.Size(42, 15)
        Me.lblLocation_Group.TabIndex = 11
        Me.lblLocation_Group.Text = "Group"
        '
        'Country
        '
        Me.Country.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Country.BackColor = System.Drawing.Color.White
        Me.Country.ForeColor = System.Drawing.Color.Black
        Me.Country.FormattingEnabled = True
        Me.Country.ItemHeight = 15
        Me.Country.Location = New System.Drawing.Point(3, 228)
        Me.Country.Name = "Country"
        Me.Country.Size = New System.Drawing.Size(186, 109)
        Me.Country.TabIndex = 2
        Me.Country.Tag = "Contacts"
        '
        'lblCommunication_Type
        '
        Me.lblCommunication_Type.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCommunication_Type.AutoSize = True
        Me.pnlLists.SetColumnSpan(Me.lblCommunication_Type, 2)
        Me.lblCommunication_Type.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCommunication_Type.ForeColor = System.Drawing.Color.Black
        Me.lblCommunication_Type.Location = New System.Drawing.Point(3, 345)
        Me.lblCommunication_Type.Name = "lblCommunication_Type"
        Me.lblCommunication_Type.Size = New System.Drawing.Size(221, 15)
        Me.lblCommunication_Type.TabIndex = 21
        Me.lblCommunication_Type.Text = "Communication Type (Contact Notes)"
        '
        'Communication_Type
        '
        Me.Communication_Type.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Communication_Type.BackColor = System.Drawing.Color.White
        Me.Communication_Type.ForeColor = System.Drawing.Color.Black
        Me.Communication_Type.FormattingEnabled = True
        Me.Communication_Type.ItemHeight = 15
        Me.Communication_Type.Location = New System.Drawing.Point(3, 368)
        Me.Communication_Type.Name = "Communication_Type"
        Me.Communication_Type.Size = New System.Drawing.Size(186, 109)
        Me.Communication_Type.TabIndex = 4
        Me.Communication_Type.Tag = "Contact_Notes"
        '
        'btnCommunication_Type
        '
        Me.btnCommunication_Type.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCommunication_Type.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCommunication_Type.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCommunication_Type.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCommunication_Type.ForeColor = System.Drawing.Color.Black
        Me.btnCommunication_Type.Location = New System.Drawing.Point(194, 409)
        Me.btnCommunication_Type.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCommunication_Type.Name = "btnCommunication_Type"
        Me.btnCommunication_Type.Size = New System.Drawing.Size(56, 26)
        Me.btnCommunication_Type.TabIndex = 5
        Me.btnCommunication_Type.Tag = ""
        Me.btnCommunication_Type.Text = "Add"
        Me.btnCommunication_Type.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCommunication_Type.UseVisualStyleBackColor = False
        '
        'btnCounty
        '
        Me.btnCounty.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCounty.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCounty.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCounty.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCounty.ForeColor = System.Drawing.Color.Black
        Me.btnCounty.Location = New System.Drawing.Point(194, 129)
        Me.btnCounty.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCounty.Name = "btnCounty"
        Me.btnCounty.Size = New System.Drawing.Size(56, 26)
        Me.btnCounty.TabIndex = 1
        Me.btnCounty.Tag = ""
        Me.btnCounty.Text = "Add"
        Me.btnCounty.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCounty.UseVisualStyleBackColor = False
        '
        'lblLocation_Name
        '
        Me.lblLocation_Name.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblLocation_Name.AutoSize = True
        Me.lblLocation_Name.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblLocation_Name.ForeColor = System.Drawing.Color.Black
        Me.lblLocation_Name.Location = New System.Drawing.Point(295, 205)
        Me.lblLocation_Name.Name = "lblLocation_Name"
        Me.lblLocation_Name.Size = New System.Drawing.Size(56, 15)
        Me.lblLocation_Name.TabIndex = 11
        Me.lblLocation_Name.Text = "Location"
        '
        'btnCountry
        '
        Me.btnCountry.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCountry.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCountry.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCountry.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCountry.ForeColor = System.Drawing.Color.Black
        Me.btnCountry.Location = New System.Drawing.Point(194, 269)
        Me.btnCountry.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCountry.Name = "btnCountry"
        Me.btnCountry.Size = New System.Drawing.Size(56, 26)
        Me.btnCountry.TabIndex = 3
        Me.btnCountry.Tag = ""
        Me.btnCountry.Text = "Add"
        Me.btnCountry.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCountry.UseVisualStyleBackColor = False
        '
        'Current_Status
        '
        Me.Current_Status.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Current_Status.BackColor = System.Drawing.Color.White
        Me.Current_Status.ForeColor = System.Drawing.Color.Black
        Me.Current_Status.FormattingEnabled = True
        Me.Current_Status.ItemHeight = 15
        Me.Current_Status.Location = New System.Drawing.Point(295, 88)
        Me.Current_Status.Name = "Current_Status"
        Me.Current_Status.Size = New System.Drawing.Size(186, 109)
        Me.Current_Status.TabIndex = 6
        Me.Current_Status.Tag = "Inventory"
        '
        'lblCountry
        '
        Me.lblCountry.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCountry.AutoSize = True
        Me.lblCountry.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCountry.ForeColor = System.Drawing.Color.Black
        Me.lblCountry.Location = New System.Drawing.Point(3, 205)
        Me.lblCountry.Name = "lblCountry"
        Me.lblCountry.Size = New System.Drawing.Size(53, 15)
        Me.lblCountry.TabIndex = 15
        Me.lblCountry.Text = "Country"
        '
        'lblCounty
        '
        Me.lblCounty.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCounty.AutoSize = True
        Me.lblCounty.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCounty.ForeColor = System.Drawing.Color.Black
        Me.lblCounty.Location = New System.Drawing.Point(3, 65)
        Me.lblCounty.Name = "lblCounty"
        Me.lblCounty.Size = New System.Drawing.Size(48, 15)
        Me.lblCounty.TabIndex = 10
        Me.lblCounty.Text = "County"
        '
        'btnCurrent_Status
        '
        Me.btnCurrent_Status.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnCurrent_Status.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCurrent_Status.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCurrent_Status.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCurrent_Status.ForeColor = System.Drawing.Color.Black
        Me.btnCurrent_Status.Location = New System.Drawing.Point(486, 129)
        Me.btnCurrent_Status.Margin = New System.Windows.Forms.Padding(2)
        Me.btnCurrent_Status.Name = "btnCurrent_Status"
        Me.btnCurrent_Status.Size = New System.Drawing.Size(56, 26)
        Me.btnCurrent_Status.TabIndex = 7
        Me.btnCurrent_Status.Tag = ""
        Me.btnCurrent_Status.Text = "Add"
        Me.btnCurrent_Status.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCurrent_Status.UseVisualStyleBackColor = False
        '
        'Item_Unit
        '
        Me.Item_Unit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Item_Unit.BackColor = System.Drawing.Color.White
        Me.Item_Unit.ForeColor = System.Drawing.Color.Black
        Me.Item_Unit.FormattingEnabled = True
        Me.Item_Unit.ItemHeight = 15
        Me.Item_Unit.Location = New System.Drawing.Point(587, 88)
        Me.Item_Unit.Name = "Item_Unit"
        Me.Item_Unit.Size = New System.Drawing.Size(186, 109)
        Me.Item_Unit.TabIndex = 12
        Me.Item_Unit.Tag = "Inventory_Items"
        '
        'btnItem_Unit
        '
        Me.btnItem_Unit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnItem_Unit.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnItem_Unit.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnItem_Unit.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnItem_Unit.ForeColor = System.Drawing.Color.Black
        Me.btnItem_Unit.Location = New System.Drawing.Point(778, 129)
        Me.btnItem_Unit.Margin = New System.Windows.Forms.Padding(2)
        Me.btnItem_Unit.Name = "btnItem_Unit"
        Me.btnItem_Unit.Size = New System.Drawing.Size(56, 26)
        Me.btnItem_Unit.TabIndex = 13
        Me.btnItem_Unit.Tag = ""
        Me.btnItem_Unit.Text = "Add"
        Me.btnItem_Unit.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnItem_Unit.UseVisualStyleBackColor = False
        '
        'Label17
        '
        Me.Label17.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(295, 33)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(81, 19)
        Me.Label17.TabIndex = 12
        Me.Label17.Text = "Inventory"
        '
        'Item_Category
        '
        Me.Item_Category.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Item_Category.BackColor = System.Drawing.Color.White
        Me.Item_Category.ForeColor = System.Drawing.Color.Black
        Me.Item_Category.FormattingEnabled = True
        Me.Item_Category.ItemHeight = 15
        Me.Item_Category.Location = New System.Drawing.Point(587, 228)
        Me.Item_Category.Name = "Item_Category"
        Me.Item_Category.Size = New System.Drawing.Size(186, 109)
        Me.Item_Category.TabIndex = 14
        Me.Item_Category.Tag = "Inventory_Items"
        '
        'btnItem_Category
        '
        Me.btnItem_Category.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnItem_Category.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnItem_Category.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnItem_Category.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnItem_Category.ForeColor = System.Drawing.Color.Black
        Me.btnItem_Category.Location = New System.Drawing.Point(778, 269)
        Me.btnItem_Category.Margin = New System.Windows.Forms.Padding(2)
        Me.btnItem_Category.Name = "btnItem_Category"
        Me.btnItem_Category.Size = New System.Drawing.Size(56, 26)
        Me.btnItem_Category.TabIndex = 15
        Me.btnItem_Category.Tag = ""
        Me.btnItem_Category.Text = "Add"
        Me.btnItem_Category.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnItem_Category.UseVisualStyleBackColor = False
        '
        'Label19
        '
        Me.Label19.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(587, 33)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(126, 19)
        Me.Label19.TabIndex = 26
        Me.Label19.Text = "Inventory Items"
        '
        'lblCurrent_Status
        '
        Me.lblCurrent_Status.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblCurrent_Status.AutoSize = True
        Me.lblCurrent_Status.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblCurrent_Status.ForeColor = System.Drawing.Color.Black
        Me.lblCurrent_Status.Location = New System.Drawing.Point(295, 65)
        Me.lblCurrent_Status.Name = "lblCurrent_Status"
        Me.lblCurrent_Status.Size = New System.Drawing.Size(91, 15)
        Me.lblCurrent_Status.TabIndex = 10
        Me.lblCurrent_Status.Text = "Current Status"
        '
        'lblItem_Unit
        '
        Me.lblItem_Unit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblItem_Unit.AutoSize = True
        Me.lblItem_Unit.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItem_Unit.ForeColor = System.Drawing.Color.Black
        Me.lblItem_Unit.Location = New System.Drawing.Point(587, 65)
        Me.lblItem_Unit.Name = "lblItem_Unit"
        Me.lblItem_Unit.Size = New System.Drawing.Size(106, 15)
        Me.lblItem_Unit.TabIndex = 14
        Me.lblItem_Unit.Text = "Unit (of Measure)"
        '
        'lblItem_Category
        '
        Me.lblItem_Category.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblItem_Category.AutoSize = True
        Me.lblItem_Category.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItem_Category.ForeColor = System.Drawing.Color.Black
        Me.lblItem_Category.Location = New System.Drawing.Point(587, 205)
        Me.lblItem_Category.Name = "lblItem_Category"
        Me.lblItem_Category.Size = New System.Drawing.Size(60, 15)
        Me.lblItem_Category.TabIndex = 20
        Me.lblItem_Category.Text = "Category"
        '
        'lblItem_Condition
        '
        Me.lblItem_Condition.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblItem_Condition.AutoSize = True
        Me.lblItem_Condition.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblItem_Condition.ForeColor = System.Drawing.Color.Black
        Me.lblItem_Condition.Location = New System.Drawing.Point(587, 345)
        Me.lblItem_Condition.Name = "lblItem_Condition"
        Me.lblItem_Condition.Size = New System.Drawing.Size(61, 15)
        Me.lblItem_Condition.TabIndex = 21
        Me.lblItem_Condition.Text = "Condition"
        '
        'btnItem_Condition
        '
        Me.btnItem_Condition.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnItem_Condition.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnItem_Condition.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnItem_Condition.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnItem_Condition.ForeColor = System.Drawing.Color.Black
        Me.btnItem_Condition.Location = New System.Drawing.Point(778, 409)
        Me.btnItem_Condition.Margin = New System.Windows.Forms.Padding(2)
        Me.btnItem_Condition.Name = "btnItem_Condition"
        Me.btnItem_Condition.Size = New System.Drawing.Size(56, 26)
        Me.btnItem_Condition.TabIndex = 17
        Me.btnItem_Condition.Tag = ""
        Me.btnItem_Condition.Text = "Add"
        Me.btnItem_Condition.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnItem_Condition.UseVisualStyleBackColor = False
        '
        'Location_Name
        '
        Me.Location_Name.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Location_Name.BackColor = System.Drawing.Color.White
        Me.Location_Name.ForeColor = System.Drawing.Color.Black
        Me.Location_Name.FormattingEnabled = True
        Me.Location_Name.ItemHeight = 15
        Me.Location_Name.Location = New System.Drawing.Point(295, 228)
        Me.Location_Name.Name = "Location_Name"
        Me.Location_Name.Size = New System.Drawing.Size(186, 109)
        Me.Location_Name.TabIndex = 8
        Me.Location_Name.Tag = "Inventory"
        '
        'btnLocation_Name
        '
        Me.btnLocation_Name.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnLocation_Name.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnLocation_Name.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLocation_Name.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLocation_Name.ForeColor = System.Drawing.Color.Black
        Me.btnLocation_Name.Location = New System.Drawing.Point(486, 269)
        Me.btnLocation_Name.Margin = New System.Windows.Forms.Padding(2)
        Me.btnLocation_Name.Name = "btnLocation_Name"
        Me.btnLocation_Name.Size = New System.Drawing.Size(56, 26)
        Me.btnLocation_Name.TabIndex = 9
        Me.btnLocation_Name.Tag = ""
        Me.btnLocation_Name.Text = "Add"
        Me.btnLocation_Name.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnLocation_Name.UseVisualStyleBackColor = False
        '
        'btnLocation_Group
        '
        Me.btnLocation_Group.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnLocation_Group.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnLocation_Group.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnLocation_Group.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLocation_Group.ForeColor = System.Drawing.Color.Black
        Me.btnLocation_Group.Location = New System.Drawing.Point(486, 409)
        Me.btnLocation_Group.Margin = New System.Windows.Forms.Padding(2)
        Me.btnLocation_Group.Name = "btnLocation_Group"
        Me.btnLocation_Group.Size = New System.Drawing.Size(56, 26)
        Me.btnLocation_Group.TabIndex = 11
        Me.btnLocation_Group.Tag = ""
        Me.btnLocation_Group.Text = "Add"
        Me.btnLocation_Group.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnLocation_Group.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.AutoSize = True
        Me.pnlLists.SetColumnSpan(Me.Label7, 2)
        Me.Label7.Font = New System.Drawing.Font("Arial", 12.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(3, 33)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(207, 19)
        Me.Label7.TabIndex = 38
        Me.Label7.Text = "Contacts & Contact Notes"
        Me.Label7.UseMnemonic = False
        '
        'btnSaveLists
        '
        Me.btnSaveLists.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSaveLists.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSaveLists.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSaveLists.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSaveLists.ForeColor = System.Drawing.Color.Black
        Me.btnSaveLists.Location = New System.Drawing.Point(609, 488)
        Me.btnSaveLists.Margin = New System.Windows.Forms.Padding(2)
        Me.btnSaveLists.Name = "btnSaveLists"
        Me.btnSaveLists.Size = New System.Drawing.Size(142, 26)
        Me.btnSaveLists.TabIndex = 18
        Me.btnSaveLists.Tag = ""
        Me.btnSaveLists.Text = "Save These Settings"
        Me.btnSaveLists.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSaveLists.UseVisualStyleBackColor = False
        '
        'Item_Condition
        '
        Me.Item_Condition.BackColor = System.Drawing.Color.White
        Me.Item_Condition.ForeColor = System.Drawing.Color.Black
        Me.Item_Condition.FormattingEnabled = True
        Me.Item_Condition.ItemHeight = 15
        Me.Item_Condition.Location = New System.Drawing.Point(587, 368)
        Me.Item_Condition.Name = "Item_Condition"
        Me.Item_Condition.Size = New System.Drawing.Size(186, 109)
        Me.Item_Condition.TabIndex = 16
        Me.Item_Condition.Tag = "Inventory_Items"
        '
        'Label27
        '
        Me.Label27.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label27.AutoSize = True
        Me.pnlLists.SetColumnSpan(Me.Label27, 7)
        Me.Label27.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label27.Location = New System.Drawing.Point(3, 5)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(636, 15)
        Me.Label27.TabIndex = 29
        Me.Label27.Text = "Below are the lists of values for each drop-down field on Contacts, Contact Notes" & _
    ", Inventory and Inventory Items"
        '
        'mnuLists
        '
        Me.mnuLists.BackColor = System.Drawing.Color.White
        Me.mnuLists.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuLists.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMoveUp, Me.miMoveDown, Me.sepList1, Me.miListCopy, Me.miListPaste})
        Me.mnuLists.Name = "mnuSales"
        Me.mnuLists.ShowImageMargin = False
        Me.mnuLists.ShowItemToolTips = False
        Me.mnuLists.Size = New System.Drawing.Size(190, 98)
        '
        'miMoveUp
        '
        Me.miMoveUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miMoveUp.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.miMoveUp.Name = "miMoveUp"
        Me.miMoveUp.Size = New System.Drawing.Size(189, 22)
        Me.miMoveUp.Text = "Move Up"
        '
        'miMoveDown
        '
        Me.miMoveDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miMoveDown.Name = "miMoveDown"
        Me.miMoveDown.Size = New System.Drawing.Size(189, 22)
        Me.miMoveDown.Text = "Move Down"
        '
        'sepList1
        '
        Me.sepList1.Name = "sepList1"
        Me.sepList1.Size = New System.Drawing.Size(186, 6)
        '
        'miListCopy
        '
        Me.miListCopy.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.miListCopy.Name = "miListCopy"
        Me.miListCopy.Size = New System.Drawing.Size(189, 22)
        Me.miListCopy.Text = "Copy List to Clipboard"
        '
        'miListPaste
        '
        Me.miListPaste.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.miListPaste.Name = "miListPaste"
        Me.miListPaste.Size = New System.Drawing.Size(189, 22)
        Me.miListPaste.Text = "Paste List from Clipboard"
        '
        'dlgSetup
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(950, 632)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(500, 370)
        Me.Name = "dlgSetup"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Setup Wizard"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.pnlPreferences.ResumeLayout(False)
        Me.pnlPreferences.PerformLayout()
        Me.pnlSQLServer.ResumeLayout(False)
        Me.pnlSQLServer.PerformLayout()
        Me.pnlReports.ResumeLayout(False)
        Me.pnlReports.PerformLayout()
        Me.pnlImport.ResumeLayout(False)
        Me.pnlImport.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.pnlSupport.ResumeLayout(False)
        Me.pnlSupport.PerformLayout()
        Me.pnlSecurity.ResumeLayout(False)
        Me.pnlSecurity.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.pnlFormDesigner.ResumeLayout(False)
        Me.pnlFormDesigner.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.pnlLists.ResumeLayout(False)
        Me.pnlLists.PerformLayout()
        Me.mnuLists.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
