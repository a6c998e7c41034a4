<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgReplicate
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgReplicate))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnLogs = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miViewLogs = New System.Windows.Forms.ToolStripMenuItem()
        Me.miEmailLogs = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepEmail = New System.Windows.Forms.ToolStripSeparator()
        Me.miRepFolderOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.tblPanelClient = New System.Windows.Forms.TableLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnIncoming = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.dtRepDate = New System.Windows.Forms.DateTimePicker()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.txtNumDays = New System.Windows.Forms.TextBox()
        Me.chkEmptyPkg = New System.Windows.Forms.CheckBox()
        Me.chkViewInOutlook = New System.Windows.Forms.CheckBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.cboSize = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnSendPkg = New System.Windows.Forms.Button()
        Me.txtArchiveFldr = New System.Windows.Forms.TextBox()
        Me.btnArchiveFldr = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.txtOutlookFldr = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.btnOutlookFldr = New System.Windows.Forms.Button()
        Me.txtMyEmail = New System.Windows.Forms.TextBox()
        Me.txtPartnerEmail = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.txtFilter = New System.Windows.Forms.TextBox()
        Me.txtTables = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnTables = New System.Windows.Forms.Button()
        Me.btnFilter = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtDBLocal = New System.Windows.Forms.TextBox()
        Me.chkLocalNew = New System.Windows.Forms.CheckBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.btnRepLocal = New System.Windows.Forms.Button()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnNone = New System.Windows.Forms.Button()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.lstTables = New System.Windows.Forms.CheckedListBox()
        Me.btnDBLocal = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.txtDBSource = New System.Windows.Forms.TextBox()
        Me.cboDirection = New System.Windows.Forms.ComboBox()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.pnlHost = New System.Windows.Forms.TableLayoutPanel()
        Me.txtHostAddress = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkHostAddress = New System.Windows.Forms.CheckBox()
        Me.btnHostAddress = New System.Windows.Forms.Button()
        Me.ToolStrip1.SuspendLayout()
        Me.tblPanelClient.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.pnlHost.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.ToolStripSeparator1, Me.btnLogs})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(654, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.Image = CType(resources.GetObject("btnOK.Image"), System.Drawing.Image)
        Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(60, 22)
        Me.btnOK.Text = "Close"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'btnLogs
        '
        Me.btnLogs.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miViewLogs, Me.miEmailLogs, Me.sepEmail, Me.miRepFolderOpen})
        Me.btnLogs.Image = CType(resources.GetObject("btnLogs.Image"), System.Drawing.Image)
        Me.btnLogs.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLogs.Name = "btnLogs"
        Me.btnLogs.Size = New System.Drawing.Size(129, 22)
        Me.btnLogs.Text = "Replication Logs"
        '
        'miViewLogs
        '
        Me.miViewLogs.Image = CType(resources.GetObject("miViewLogs.Image"), System.Drawing.Image)
        Me.miViewLogs.Name = "miViewLogs"
        Me.miViewLogs.Size = New System.Drawing.Size(207, 22)
        Me.miViewLogs.Text = "View Logs"
        '
        'miEmailLogs
        '
        Me.miEmailLogs.Image = CType(resources.GetObject("miEmailLogs.Image"), System.Drawing.Image)
        Me.miEmailLogs.Name = "miEmailLogs"
        Me.miEmailLogs.Size = New System.Drawing.Size(207, 22)
        Me.miEmailLogs.Text = "Email Logs"
        '
        'sepEmail
        '
        Me.sepEmail.Name = "sepEmail"
        Me.sepEmail.Size = New System.Drawing.Size(204, 6)
        '
        'miRepFolderOpen
        '
        Me.miRepFolderOpen.Image = CType(resources.GetObject("miRepFolderOpen.Image"), System.Drawing.Image)
        Me.miRepFolderOpen.Name = "miRepFolderOpen"
        Me.miRepFolderOpen.Size = New System.Drawing.Size(207, 22)
        Me.miRepFolderOpen.Text = "Open Replication Folder"
        '
        'tblPanelClient
        '
        Me.tblPanelClient.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblPanelClient.BackColor = System.Drawing.Color.Transparent
        Me.tblPanelClient.ColumnCount = 7
        Me.tblPanelClient.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelClient.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelClient.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelClient.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelClient.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelClient.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelClient.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelClient.Controls.Add(Me.Label4, 0, 0)
        Me.tblPanelClient.Controls.Add(Me.btnIncoming, 4, 16)
        Me.tblPanelClient.Controls.Add(Me.Label7, 0, 2)
        Me.tblPanelClient.Controls.Add(Me.Label9, 0, 8)
        Me.tblPanelClient.Controls.Add(Me.dtRepDate, 0, 9)
        Me.tblPanelClient.Controls.Add(Me.Label8, 0, 10)
        Me.tblPanelClient.Controls.Add(Me.txtNumDays, 2, 10)
        Me.tblPanelClient.Controls.Add(Me.chkEmptyPkg, 1, 13)
        Me.tblPanelClient.Controls.Add(Me.chkViewInOutlook, 1, 14)
        Me.tblPanelClient.Controls.Add(Me.Label11, 0, 11)
        Me.tblPanelClient.Controls.Add(Me.cboSize, 2, 11)
        Me.tblPanelClient.Controls.Add(Me.Label12, 3, 11)
        Me.tblPanelClient.Controls.Add(Me.btnSendPkg, 1, 16)
        Me.tblPanelClient.Controls.Add(Me.txtArchiveFldr, 0, 7)
        Me.tblPanelClient.Controls.Add(Me.btnArchiveFldr, 5, 7)
        Me.tblPanelClient.Controls.Add(Me.Label1, 0, 6)
        Me.tblPanelClient.Controls.Add(Me.txtOutlookFldr, 0, 5)
        Me.tblPanelClient.Controls.Add(Me.Label6, 0, 4)
        Me.tblPanelClient.Controls.Add(Me.btnOutlookFldr, 5, 5)
        Me.tblPanelClient.Controls.Add(Me.txtMyEmail, 0, 1)
        Me.tblPanelClient.Controls.Add(Me.txtPartnerEmail, 0, 3)
        Me.tblPanelClient.Controls.Add(Me.Label10, 3, 10)
        Me.tblPanelClient.Location = New System.Drawing.Point(18, 18)
        Me.tblPanelClient.Name = "tblPanelClient"
        Me.tblPanelClient.RowCount = 18
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelClient.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblPanelClient.Size = New System.Drawing.Size(584, 510)
        Me.tblPanelClient.TabIndex = 1
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.tblPanelClient.SetColumnSpan(Me.Label4, 5)
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label4.Location = New System.Drawing.Point(3, 5)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(370, 15)
        Me.Label4.TabIndex = 551
        Me.Label4.Tag = ""
        Me.Label4.Text = "My Email Address (All return packages will be sent to this address)"
        '
        'btnIncoming
        '
        Me.btnIncoming.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnIncoming.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnIncoming.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnIncoming.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnIncoming.Location = New System.Drawing.Point(266, 440)
        Me.btnIncoming.Name = "btnIncoming"
        Me.btnIncoming.Size = New System.Drawing.Size(127, 28)
        Me.btnIncoming.TabIndex = 14
        Me.btnIncoming.Tag = ""
        Me.btnIncoming.Text = "Check INCOMING"
        Me.btnIncoming.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnIncoming.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.AutoSize = True
        Me.tblPanelClient.SetColumnSpan(Me.Label7, 6)
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label7.Location = New System.Drawing.Point(3, 57)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(239, 15)
        Me.Label7.TabIndex = 555
        Me.Label7.Tag = ""
        Me.Label7.Text = "I'm Replicating Data to this Email Address:"
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label9.AutoSize = True
        Me.tblPanelClient.SetColumnSpan(Me.Label9, 5)
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label9.Location = New System.Drawing.Point(102, 227)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(246, 15)
        Me.Label9.TabIndex = 558
        Me.Label9.Tag = ""
        Me.Label9.Text = "The last Replication Package I sent was on:"
        '
        'dtRepDate
        '
        Me.dtRepDate.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.dtRepDate.CalendarForeColor = System.Drawing.Color.Black
        Me.dtRepDate.CalendarMonthBackground = System.Drawing.Color.White
        Me.tblPanelClient.SetColumnSpan(Me.dtRepDate, 5)
        Me.dtRepDate.Location = New System.Drawing.Point(78, 250)
        Me.dtRepDate.Name = "dtRepDate"
        Me.dtRepDate.Size = New System.Drawing.Size(293, 21)
        Me.dtRepDate.TabIndex = 8
        Me.dtRepDate.Tag = ""
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label8.AutoSize = True
        Me.tblPanelClient.SetColumnSpan(Me.Label8, 2)
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label8.Location = New System.Drawing.Point(82, 280)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(73, 15)
        Me.Label8.TabIndex = 557
        Me.Label8.Tag = ""
        Me.Label8.Text = "Return Data"
        '
        'txtNumDays
        '
        Me.txtNumDays.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtNumDays.BackColor = System.Drawing.Color.White
        Me.txtNumDays.ForeColor = System.Drawing.Color.Black
        Me.txtNumDays.Location = New System.Drawing.Point(161, 277)
        Me.txtNumDays.Name = "txtNumDays"
        Me.txtNumDays.Size = New System.Drawing.Size(69, 21)
        Me.txtNumDays.TabIndex = 9
        Me.txtNumDays.Tag = ""
        Me.txtNumDays.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'chkEmptyPkg
        '
        Me.chkEmptyPkg.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.tblPanelClient.SetColumnSpan(Me.chkEmptyPkg, 5)
        Me.chkEmptyPkg.Location = New System.Drawing.Point(82, 353)
        Me.chkEmptyPkg.Name = "chkEmptyPkg"
        Me.chkEmptyPkg.Size = New System.Drawing.Size(421, 46)
        Me.chkEmptyPkg.TabIndex = 11
        Me.chkEmptyPkg.Tag = ""
        Me.chkEmptyPkg.Text = "Send empty package to Partner even if I have no changes; this will tell the Partn" & _
            "er to send data to me based on the date and days set above."
        Me.chkEmptyPkg.UseVisualStyleBackColor = True
        '
        'chkViewInOutlook
        '
        Me.chkViewInOutlook.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkViewInOutlook.AutoSize = True
        Me.tblPanelClient.SetColumnSpan(Me.chkViewInOutlook, 5)
        Me.chkViewInOutlook.Location = New System.Drawing.Point(82, 405)
        Me.chkViewInOutlook.Name = "chkViewInOutlook"
        Me.chkViewInOutlook.Size = New System.Drawing.Size(252, 19)
        Me.chkViewInOutlook.TabIndex = 12
        Me.chkViewInOutlook.Tag = ""
        Me.chkViewInOutlook.Text = "View message in Outlook before sending"
        Me.chkViewInOutlook.UseVisualStyleBackColor = True
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label11.AutoSize = True
        Me.tblPanelClient.SetColumnSpan(Me.Label11, 2)
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label11.Location = New System.Drawing.Point(3, 308)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(152, 15)
        Me.Label11.TabIndex = 559
        Me.Label11.Tag = ""
        Me.Label11.Text = "Maximum Attachment Size:"
        '
        'cboSize
        '
        Me.cboSize.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboSize.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboSize.BackColor = System.Drawing.Color.White
        Me.cboSize.ForeColor = System.Drawing.Color.Black
        Me.cboSize.FormattingEnabled = True
        Me.cboSize.Location = New System.Drawing.Point(161, 304)
        Me.cboSize.Name = "cboSize"
        Me.cboSize.Size = New System.Drawing.Size(69, 23)
        Me.cboSize.TabIndex = 10
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label12.Location = New System.Drawing.Point(236, 308)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(24, 15)
        Me.Label12.TabIndex = 560
        Me.Label12.Tag = ""
        Me.Label12.Text = "MB"
        '
        'btnSendPkg
        '
        Me.btnSendPkg.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnSendPkg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.tblPanelClient.SetColumnSpan(Me.btnSendPkg, 2)
        Me.btnSendPkg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSendPkg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSendPkg.Location = New System.Drawing.Point(92, 440)
        Me.btnSendPkg.Name = "btnSendPkg"
        Me.btnSendPkg.Size = New System.Drawing.Size(127, 28)
        Me.btnSendPkg.TabIndex = 13
        Me.btnSendPkg.Tag = ""
        Me.btnSendPkg.Text = "Send Package"
        Me.btnSendPkg.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSendPkg.UseVisualStyleBackColor = False
        '
        'txtArchiveFldr
        '
        Me.txtArchiveFldr.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtArchiveFldr.BackColor = System.Drawing.Color.White
        Me.tblPanelClient.SetColumnSpan(Me.txtArchiveFldr, 5)
        Me.txtArchiveFldr.ForeColor = System.Drawing.Color.Black
        Me.txtArchiveFldr.Location = New System.Drawing.Point(3, 194)
        Me.txtArchiveFldr.Name = "txtArchiveFldr"
        Me.txtArchiveFldr.Size = New System.Drawing.Size(444, 21)
        Me.txtArchiveFldr.TabIndex = 6
        Me.txtArchiveFldr.Tag = ""
        '
        'btnArchiveFldr
        '
        Me.btnArchiveFldr.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnArchiveFldr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnArchiveFldr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnArchiveFldr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnArchiveFldr.Location = New System.Drawing.Point(453, 191)
        Me.btnArchiveFldr.Name = "btnArchiveFldr"
        Me.btnArchiveFldr.Size = New System.Drawing.Size(105, 28)
        Me.btnArchiveFldr.TabIndex = 7
        Me.btnArchiveFldr.Tag = ""
        Me.btnArchiveFldr.Text = "Verify Folder"
        Me.btnArchiveFldr.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnArchiveFldr.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.tblPanelClient.SetColumnSpan(Me.Label1, 6)
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label1.Location = New System.Drawing.Point(3, 168)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(519, 15)
        Me.Label1.TabIndex = 561
        Me.Label1.Tag = ""
        Me.Label1.Text = "Outlook ARCHIVE Folder (After a Package is processed, move the email to this Out" & _
            "look folder.)"
        '
        'txtOutlookFldr
        '
        Me.txtOutlookFldr.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtOutlookFldr.BackColor = System.Drawing.Color.White
        Me.tblPanelClient.SetColumnSpan(Me.txtOutlookFldr, 5)
        Me.txtOutlookFldr.ForeColor = System.Drawing.Color.Black
        Me.txtOutlookFldr.Location = New System.Drawing.Point(3, 135)
        Me.txtOutlookFldr.Name = "txtOutlookFldr"
        Me.txtOutlookFldr.Size = New System.Drawing.Size(444, 21)
        Me.txtOutlookFldr.TabIndex = 4
        Me.txtOutlookFldr.Tag = ""
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.tblPanelClient.SetColumnSpan(Me.Label6, 5)
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label6.Location = New System.Drawing.Point(3, 109)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(425, 15)
        Me.Label6.TabIndex = 552
        Me.Label6.Tag = ""
        Me.Label6.Text = "Outlook IN BOX (An Outlook Rule will move incoming packages to this folder)"
        '
        'btnOutlookFldr
        '
        Me.btnOutlookFldr.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnOutlookFldr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOutlookFldr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOutlookFldr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOutlookFldr.Location = New System.Drawing.Point(453, 132)
        Me.btnOutlookFldr.Name = "btnOutlookFldr"
        Me.btnOutlookFldr.Size = New System.Drawing.Size(105, 28)
        Me.btnOutlookFldr.TabIndex = 5
        Me.btnOutlookFldr.Tag = ""
        Me.btnOutlookFldr.Text = "Verify Folder"
        Me.btnOutlookFldr.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnOutlookFldr.UseVisualStyleBackColor = False
        '
        'txtMyEmail
        '
        Me.txtMyEmail.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtMyEmail.BackColor = System.Drawing.Color.White
        Me.tblPanelClient.SetColumnSpan(Me.txtMyEmail, 5)
        Me.txtMyEmail.ForeColor = System.Drawing.Color.Black
        Me.txtMyEmail.Location = New System.Drawing.Point(3, 28)
        Me.txtMyEmail.Name = "txtMyEmail"
        Me.txtMyEmail.Size = New System.Drawing.Size(444, 21)
        Me.txtMyEmail.TabIndex = 1
        Me.txtMyEmail.Tag = ""
        '
        'txtPartnerEmail
        '
        Me.txtPartnerEmail.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtPartnerEmail.BackColor = System.Drawing.Color.White
        Me.tblPanelClient.SetColumnSpan(Me.txtPartnerEmail, 5)
        Me.txtPartnerEmail.ForeColor = System.Drawing.Color.Black
        Me.txtPartnerEmail.Location = New System.Drawing.Point(3, 80)
        Me.txtPartnerEmail.Name = "txtPartnerEmail"
        Me.txtPartnerEmail.Size = New System.Drawing.Size(444, 21)
        Me.txtPartnerEmail.TabIndex = 2
        Me.txtPartnerEmail.Tag = ""
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.tblPanelClient.SetColumnSpan(Me.Label10, 2)
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label10.Location = New System.Drawing.Point(236, 280)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(138, 15)
        Me.Label10.TabIndex = 7
        Me.Label10.Tag = ""
        Me.Label10.Text = "Days Before Above Date"
        '
        'txtFilter
        '
        Me.txtFilter.BackColor = System.Drawing.Color.White
        Me.txtFilter.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtFilter.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtFilter.ForeColor = System.Drawing.Color.MediumBlue
        Me.txtFilter.Location = New System.Drawing.Point(297, 33)
        Me.txtFilter.Multiline = True
        Me.txtFilter.Name = "txtFilter"
        Me.pnlHost.SetRowSpan(Me.txtFilter, 2)
        Me.txtFilter.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtFilter.Size = New System.Drawing.Size(278, 144)
        Me.txtFilter.TabIndex = 5
        Me.txtFilter.Tag = ""
        '
        'txtTables
        '
        Me.txtTables.BackColor = System.Drawing.Color.White
        Me.txtTables.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtTables.ForeColor = System.Drawing.Color.Black
        Me.txtTables.Location = New System.Drawing.Point(3, 263)
        Me.txtTables.Multiline = True
        Me.txtTables.Name = "txtTables"
        Me.txtTables.ReadOnly = True
        Me.txtTables.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTables.Size = New System.Drawing.Size(268, 160)
        Me.txtTables.TabIndex = 3
        Me.txtTables.Tag = ""
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 237)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(171, 15)
        Me.Label2.TabIndex = 562
        Me.Label2.Tag = ""
        Me.Label2.Text = "Replicate These Tables ONLY"
        '
        'btnTables
        '
        Me.btnTables.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnTables.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnTables.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTables.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTables.Location = New System.Drawing.Point(71, 437)
        Me.btnTables.Name = "btnTables"
        Me.btnTables.Size = New System.Drawing.Size(131, 28)
        Me.btnTables.TabIndex = 4
        Me.btnTables.Tag = ""
        Me.btnTables.Text = "Update Tables"
        Me.btnTables.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnTables.UseVisualStyleBackColor = False
        '
        'btnFilter
        '
        Me.btnFilter.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnFilter.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFilter.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFilter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFilter.Location = New System.Drawing.Point(370, 191)
        Me.btnFilter.Name = "btnFilter"
        Me.btnFilter.Size = New System.Drawing.Size(131, 28)
        Me.btnFilter.TabIndex = 6
        Me.btnFilter.Tag = ""
        Me.btnFilter.Text = "Save Filter"
        Me.btnFilter.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnFilter.UseVisualStyleBackColor = False
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 38)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(627, 563)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.tblPanelClient)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(619, 535)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Partner Replication"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.TableLayoutPanel1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage3.Size = New System.Drawing.Size(619, 535)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Local Replication"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 5
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Label13, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtDBLocal, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.chkLocalNew, 2, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label14, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.btnRepLocal, 3, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 2, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.lstTables, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.btnDBLocal, 3, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.Label15, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtDBSource, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cboDirection, 2, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(17, 12)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 7
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(584, 510)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label13.Location = New System.Drawing.Point(3, 67)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(135, 15)
        Me.Label13.TabIndex = 551
        Me.Label13.Tag = ""
        Me.Label13.Text = "Select Target Database"
        '
        'txtDBLocal
        '
        Me.txtDBLocal.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtDBLocal.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtDBLocal, 4)
        Me.txtDBLocal.ForeColor = System.Drawing.Color.Black
        Me.txtDBLocal.Location = New System.Drawing.Point(3, 93)
        Me.txtDBLocal.Name = "txtDBLocal"
        Me.txtDBLocal.Size = New System.Drawing.Size(555, 21)
        Me.txtDBLocal.TabIndex = 2
        Me.txtDBLocal.Tag = ""
        '
        'chkLocalNew
        '
        Me.chkLocalNew.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkLocalNew.AutoSize = True
        Me.TableLayoutPanel1.SetColumnSpan(Me.chkLocalNew, 2)
        Me.chkLocalNew.Location = New System.Drawing.Point(315, 65)
        Me.chkLocalNew.Name = "chkLocalNew"
        Me.chkLocalNew.Size = New System.Drawing.Size(185, 19)
        Me.chkLocalNew.TabIndex = 1
        Me.chkLocalNew.Tag = ""
        Me.chkLocalNew.Text = "Create New Target Database"
        Me.chkLocalNew.UseVisualStyleBackColor = True
        '
        'Label14
        '
        Me.Label14.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label14.Location = New System.Drawing.Point(3, 124)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(81, 15)
        Me.Label14.TabIndex = 552
        Me.Label14.Tag = ""
        Me.Label14.Text = "Select Tables"
        '
        'btnRepLocal
        '
        Me.btnRepLocal.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnRepLocal.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRepLocal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRepLocal.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.btnRepLocal.Location = New System.Drawing.Point(436, 300)
        Me.btnRepLocal.Name = "btnRepLocal"
        Me.btnRepLocal.Size = New System.Drawing.Size(122, 24)
        Me.btnRepLocal.TabIndex = 6
        Me.btnRepLocal.Tag = ""
        Me.btnRepLocal.Text = "Replicate"
        Me.btnRepLocal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnRepLocal.UseVisualStyleBackColor = False
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 1
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnNone, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.btnAll, 0, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(315, 282)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 2
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(98, 60)
        Me.TableLayoutPanel2.TabIndex = 4
        '
        'btnNone
        '
        Me.btnNone.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnNone.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnNone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNone.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.btnNone.Location = New System.Drawing.Point(3, 33)
        Me.btnNone.Name = "btnNone"
        Me.btnNone.Size = New System.Drawing.Size(92, 24)
        Me.btnNone.TabIndex = 1
        Me.btnNone.Tag = ""
        Me.btnNone.Text = "Select None"
        Me.btnNone.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnNone.UseVisualStyleBackColor = False
        '
        'btnAll
        '
        Me.btnAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnAll.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAll.Font = New System.Drawing.Font("Arial", 8.25!)
        Me.btnAll.Location = New System.Drawing.Point(3, 3)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(92, 24)
        Me.btnAll.TabIndex = 0
        Me.btnAll.Tag = ""
        Me.btnAll.Text = "Select All"
        Me.btnAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAll.UseVisualStyleBackColor = False
        '
        'lstTables
        '
        Me.lstTables.BackColor = System.Drawing.Color.White
        Me.lstTables.ForeColor = System.Drawing.Color.Black
        Me.lstTables.FormattingEnabled = True
        Me.lstTables.Location = New System.Drawing.Point(3, 150)
        Me.lstTables.Name = "lstTables"
        Me.lstTables.Size = New System.Drawing.Size(286, 324)
        Me.lstTables.TabIndex = 3
        '
        'btnDBLocal
        '
        Me.btnDBLocal.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnDBLocal.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnDBLocal.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDBLocal.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDBLocal.Location = New System.Drawing.Point(436, 120)
        Me.btnDBLocal.Name = "btnDBLocal"
        Me.btnDBLocal.Size = New System.Drawing.Size(122, 24)
        Me.btnDBLocal.TabIndex = 5
        Me.btnDBLocal.Tag = ""
        Me.btnDBLocal.Text = "Browse"
        Me.btnDBLocal.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnDBLocal.UseVisualStyleBackColor = False
        '
        'Label15
        '
        Me.Label15.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label15.Location = New System.Drawing.Point(3, 7)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(155, 15)
        Me.Label15.TabIndex = 553
        Me.Label15.Tag = ""
        Me.Label15.Text = "Current Database (Source)"
        '
        'txtDBSource
        '
        Me.txtDBSource.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtDBSource.BackColor = System.Drawing.Color.WhiteSmoke
        Me.txtDBSource.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtDBSource, 4)
        Me.txtDBSource.ForeColor = System.Drawing.Color.Black
        Me.txtDBSource.Location = New System.Drawing.Point(3, 34)
        Me.txtDBSource.Name = "txtDBSource"
        Me.txtDBSource.ReadOnly = True
        Me.txtDBSource.Size = New System.Drawing.Size(555, 21)
        Me.txtDBSource.TabIndex = 554
        Me.txtDBSource.Tag = ""
        '
        'cboDirection
        '
        Me.cboDirection.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboDirection.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDirection.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDirection.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.cboDirection, 2)
        Me.cboDirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDirection.ForeColor = System.Drawing.Color.Black
        Me.cboDirection.FormattingEnabled = True
        Me.cboDirection.Location = New System.Drawing.Point(315, 3)
        Me.cboDirection.Name = "cboDirection"
        Me.cboDirection.Size = New System.Drawing.Size(243, 23)
        Me.cboDirection.TabIndex = 0
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.pnlHost)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(619, 535)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Replicator Host"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'pnlHost
        '
        Me.pnlHost.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlHost.ColumnCount = 4
        Me.pnlHost.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlHost.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlHost.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlHost.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlHost.Controls.Add(Me.txtHostAddress, 0, 1)
        Me.pnlHost.Controls.Add(Me.btnFilter, 2, 3)
        Me.pnlHost.Controls.Add(Me.txtFilter, 2, 1)
        Me.pnlHost.Controls.Add(Me.Label5, 0, 0)
        Me.pnlHost.Controls.Add(Me.btnTables, 0, 6)
        Me.pnlHost.Controls.Add(Me.txtTables, 0, 5)
        Me.pnlHost.Controls.Add(Me.Label2, 0, 4)
        Me.pnlHost.Controls.Add(Me.Label3, 2, 0)
        Me.pnlHost.Controls.Add(Me.chkHostAddress, 0, 2)
        Me.pnlHost.Controls.Add(Me.btnHostAddress, 0, 3)
        Me.pnlHost.Location = New System.Drawing.Point(18, 18)
        Me.pnlHost.Name = "pnlHost"
        Me.pnlHost.RowCount = 8
        Me.pnlHost.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlHost.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlHost.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlHost.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.pnlHost.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.pnlHost.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlHost.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.pnlHost.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlHost.Size = New System.Drawing.Size(595, 503)
        Me.pnlHost.TabIndex = 0
        '
        'txtHostAddress
        '
        Me.txtHostAddress.BackColor = System.Drawing.Color.White
        Me.txtHostAddress.Font = New System.Drawing.Font("Consolas", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHostAddress.ForeColor = System.Drawing.Color.MediumBlue
        Me.txtHostAddress.Location = New System.Drawing.Point(3, 33)
        Me.txtHostAddress.Multiline = True
        Me.txtHostAddress.Name = "txtHostAddress"
        Me.txtHostAddress.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHostAddress.Size = New System.Drawing.Size(268, 92)
        Me.txtHostAddress.TabIndex = 0
        Me.txtHostAddress.Tag = ""
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(3, 7)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(179, 15)
        Me.Label5.TabIndex = 553
        Me.Label5.Tag = ""
        Me.Label5.Text = "Replicator Host Email Address"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(297, 7)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(164, 15)
        Me.Label3.TabIndex = 563
        Me.Label3.Tag = ""
        Me.Label3.Text = "Apply This Filter to All Users"
        '
        'chkHostAddress
        '
        Me.chkHostAddress.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.chkHostAddress.Location = New System.Drawing.Point(19, 131)
        Me.chkHostAddress.Name = "chkHostAddress"
        Me.chkHostAddress.Size = New System.Drawing.Size(236, 46)
        Me.chkHostAddress.TabIndex = 1
        Me.chkHostAddress.Tag = ""
        Me.chkHostAddress.Text = "All Users MUST Replicate to the Host Email Address (above)"
        Me.chkHostAddress.UseVisualStyleBackColor = True
        '
        'btnHostAddress
        '
        Me.btnHostAddress.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnHostAddress.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnHostAddress.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHostAddress.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHostAddress.Location = New System.Drawing.Point(71, 191)
        Me.btnHostAddress.Name = "btnHostAddress"
        Me.btnHostAddress.Size = New System.Drawing.Size(131, 28)
        Me.btnHostAddress.TabIndex = 2
        Me.btnHostAddress.Tag = ""
        Me.btnHostAddress.Text = "Save Host Address"
        Me.btnHostAddress.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnHostAddress.UseVisualStyleBackColor = False
        '
        'dlgReplicate
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(654, 613)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgReplicate"
        Me.Text = "Partner Replication Utilities"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.tblPanelClient.ResumeLayout(False)
        Me.tblPanelClient.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.pnlHost.ResumeLayout(False)
        Me.pnlHost.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnOK As ToolStripButton
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents btnLogs As ToolStripDropDownButton
    Friend WithEvents miViewLogs As ToolStripMenuItem
    Friend WithEvents sepEmail As ToolStripSeparator
    Friend WithEvents miEmailLogs As ToolStripMenuItem
    Friend WithEvents miRepFolderOpen As ToolStripMenuItem
    Friend WithEvents tblPanelClient As TableLayoutPanel
    Friend WithEvents Label10 As Label
    Friend WithEvents chkEmptyPkg As CheckBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents txtOutlookFldr As TextBox
    Friend WithEvents Label7 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents chkViewInOutlook As CheckBox
    Friend WithEvents btnOutlookFldr As Button
    Friend WithEvents Label9 As Label
    Friend WithEvents dtRepDate As DateTimePicker
    Friend WithEvents btnIncoming As Button
    Friend WithEvents btnSendPkg As Button
    Friend WithEvents txtNumDays As TextBox
    Friend WithEvents Label11 As Label
    Friend WithEvents Label12 As Label
    Friend WithEvents cboSize As ComboBox
    Friend WithEvents Label1 As Label
    Friend WithEvents txtArchiveFldr As TextBox
    Friend WithEvents btnArchiveFldr As Button
    Friend WithEvents txtMyEmail As TextBox
    Friend WithEvents txtPartnerEmail As TextBox
    Friend WithEvents txtTables As TextBox
    Friend WithEvents Label2 As Label
    Friend WithEvents btnFilter As Button
    Friend WithEvents btnTables As Button
    Friend WithEvents txtFilter As TextBox
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents pnlHost As TableLayoutPanel
    Friend WithEvents txtHostAddress As TextBox
    Friend WithEvents Label5 As Label
    Friend WithEvents chkHostAddress As CheckBox
    Friend WithEvents Label3 As Label
    Friend WithEvents btnHostAddress As Button
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TableLayoutPanel1 As TableLayoutPanel
    Friend WithEvents Label13 As Label
    Friend WithEvents btnRepLocal As Button
    Friend WithEvents txtDBLocal As TextBox
    Friend WithEvents btnDBLocal As Button
    Friend WithEvents Label14 As Label
    Friend WithEvents TableLayoutPanel2 As TableLayoutPanel
    Friend WithEvents btnNone As Button
    Friend WithEvents btnAll As Button
    Friend WithEvents lstTables As CheckedListBox
    Friend WithEvents Label15 As Label
    Friend WithEvents txtDBSource As TextBox
    Friend WithEvents chkLocalNew As CheckBox
    Friend WithEvents cboDirection As ComboBox
End Class
