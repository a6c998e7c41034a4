Partial Class ctrlFlds
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlFlds))
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.tsOptions = New System.Windows.Forms.ToolStrip()
        Me.btnStickyNote = New System.Windows.Forms.PictureBox()
        Me.btnOpts = New System.Windows.Forms.PictureBox()
        Me.pnlControls = New System.Windows.Forms.Panel()
        Me.btnAppSettings = New System.Windows.Forms.Button()
        Me.btnCustomFront = New System.Windows.Forms.Button()
        Me.txtFileName = New System.Windows.Forms.TextBox()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnComment = New System.Windows.Forms.Button()
        Me.btnAttPreview = New System.Windows.Forms.Button()
        Me.btnNone = New System.Windows.Forms.Button()
        Me.btnHelp = New System.Windows.Forms.Button()
        Me.btnCustom = New System.Windows.Forms.Button()
        Me.btnAdd = New System.Windows.Forms.Button()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.btnColor = New System.Windows.Forms.Button()
        Me.btnRefresh = New System.Windows.Forms.Button()
        Me.btnPwd = New System.Windows.Forms.Button()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.btnCustomSm = New System.Windows.Forms.Button()
        Me.btnBrowse = New System.Windows.Forms.Button()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.pnlHidden = New System.Windows.Forms.Panel()
        Me.mnuRefresh = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.miRefreshNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRefreshEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDefaults = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miSearchList = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRefreshList = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepList = New System.Windows.Forms.ToolStripSeparator()
        Me.miDefaultSet = New System.Windows.Forms.ToolStripMenuItem()
        Me.miDefaultClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuOpts = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuToolbarColor = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miTextColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.miToolbarWhite = New System.Windows.Forms.ToolStripMenuItem()
        Me.miToolbarBlack = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAppSettings = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miAppSettingsRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepEdit = New System.Windows.Forms.ToolStripSeparator()
        Me.miAppSettingsEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1.SuspendLayout()
        CType(Me.btnStickyNote, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.btnOpts, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlControls.SuspendLayout()
        Me.mnuRefresh.SuspendLayout()
        Me.mnuDefaults.SuspendLayout()
        Me.mnuToolbarColor.SuspendLayout()
        Me.mnuAppSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.Color.Transparent
        Me.Panel1.Controls.Add(Me.tsOptions)
        Me.Panel1.Controls.Add(Me.btnStickyNote)
        Me.Panel1.Controls.Add(Me.btnOpts)
        Me.Panel1.Controls.Add(Me.pnlControls)
        Me.Panel1.Controls.Add(Me.pnlHidden)
        Me.Panel1.ForeColor = System.Drawing.Color.Black
        Me.Panel1.Location = New System.Drawing.Point(1, 1)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(503, 251)
        Me.Panel1.TabIndex = 0
        '
        'tsOptions
        '
        Me.tsOptions.Location = New System.Drawing.Point(0, 0)
        Me.tsOptions.Name = "tsOptions"
        Me.tsOptions.Size = New System.Drawing.Size(503, 25)
        Me.tsOptions.TabIndex = 82
        Me.tsOptions.Text = "ToolStrip1"
        '
        'btnStickyNote
        '
        Me.btnStickyNote.BackColor = System.Drawing.Color.Transparent
        Me.btnStickyNote.BackgroundImage = CType(resources.GetObject("btnStickyNote.BackgroundImage"), System.Drawing.Image)
        Me.btnStickyNote.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnStickyNote.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnStickyNote.Location = New System.Drawing.Point(405, 108)
        Me.btnStickyNote.Name = "btnStickyNote"
        Me.btnStickyNote.Size = New System.Drawing.Size(28, 28)
        Me.btnStickyNote.TabIndex = 81
        Me.btnStickyNote.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnStickyNote, "Open Sticky Notes")
        '
        'btnOpts
        '
        Me.btnOpts.BackColor = System.Drawing.Color.Transparent
        Me.btnOpts.BackgroundImage = CType(resources.GetObject("btnOpts.BackgroundImage"), System.Drawing.Image)
        Me.btnOpts.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Stretch
        Me.btnOpts.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOpts.Location = New System.Drawing.Point(326, 104)
        Me.btnOpts.Name = "btnOpts"
        Me.btnOpts.Size = New System.Drawing.Size(73, 36)
        Me.btnOpts.TabIndex = 80
        Me.btnOpts.TabStop = False
        Me.ToolTip1.SetToolTip(Me.btnOpts, "Click for Additional Options")
        '
        'pnlControls
        '
        Me.pnlControls.Controls.Add(Me.btnAppSettings)
        Me.pnlControls.Controls.Add(Me.btnCustomFront)
        Me.pnlControls.Controls.Add(Me.txtFileName)
        Me.pnlControls.Controls.Add(Me.btnDown)
        Me.pnlControls.Controls.Add(Me.btnUp)
        Me.pnlControls.Controls.Add(Me.btnComment)
        Me.pnlControls.Controls.Add(Me.btnAttPreview)
        Me.pnlControls.Controls.Add(Me.btnNone)
        Me.pnlControls.Controls.Add(Me.btnHelp)
        Me.pnlControls.Controls.Add(Me.btnCustom)
        Me.pnlControls.Controls.Add(Me.btnAdd)
        Me.pnlControls.Controls.Add(Me.btnAll)
        Me.pnlControls.Controls.Add(Me.ComboBox1)
        Me.pnlControls.Controls.Add(Me.btnColor)
        Me.pnlControls.Controls.Add(Me.btnRefresh)
        Me.pnlControls.Controls.Add(Me.btnPwd)
        Me.pnlControls.Controls.Add(Me.TextBox1)
        Me.pnlControls.Controls.Add(Me.btnCustomSm)
        Me.pnlControls.Controls.Add(Me.btnBrowse)
        Me.pnlControls.Controls.Add(Me.CheckBox1)
        Me.pnlControls.Location = New System.Drawing.Point(7, 34)
        Me.pnlControls.Name = "pnlControls"
        Me.pnlControls.Size = New System.Drawing.Size(406, 64)
        Me.pnlControls.TabIndex = 75
        Me.pnlControls.Visible = False
        '
        'btnAppSettings
        '
        Me.btnAppSettings.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAppSettings.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAppSettings.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAppSettings.Image = CType(resources.GetObject("btnAppSettings.Image"), System.Drawing.Image)
        Me.btnAppSettings.Location = New System.Drawing.Point(379, 37)
        Me.btnAppSettings.Name = "btnAppSettings"
        Me.btnAppSettings.Size = New System.Drawing.Size(24, 24)
        Me.btnAppSettings.TabIndex = 79
        Me.btnAppSettings.UseVisualStyleBackColor = False
        Me.btnAppSettings.Visible = False
        '
        'btnCustomFront
        '
        Me.btnCustomFront.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCustomFront.Image = CType(resources.GetObject("btnCustomFront.Image"), System.Drawing.Image)
        Me.btnCustomFront.Location = New System.Drawing.Point(298, 5)
        Me.btnCustomFront.Name = "btnCustomFront"
        Me.btnCustomFront.Size = New System.Drawing.Size(24, 24)
        Me.btnCustomFront.TabIndex = 78
        Me.btnCustomFront.UseVisualStyleBackColor = True
        Me.btnCustomFront.Visible = False
        '
        'txtFileName
        '
        Me.txtFileName.Location = New System.Drawing.Point(198, 5)
        Me.txtFileName.Name = "txtFileName"
        Me.txtFileName.Size = New System.Drawing.Size(10, 21)
        Me.txtFileName.TabIndex = 76
        Me.txtFileName.Visible = False
        '
        'btnDown
        '
        Me.btnDown.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDown.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.Location = New System.Drawing.Point(334, 31)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(24, 24)
        Me.btnDown.TabIndex = 77
        Me.btnDown.UseVisualStyleBackColor = False
        Me.btnDown.Visible = False
        '
        'btnUp
        '
        Me.btnUp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.Location = New System.Drawing.Point(310, 31)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(24, 24)
        Me.btnUp.TabIndex = 76
        Me.btnUp.UseVisualStyleBackColor = False
        Me.btnUp.Visible = False
        '
        'btnComment
        '
        Me.btnComment.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnComment.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnComment.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnComment.Image = CType(resources.GetObject("btnComment.Image"), System.Drawing.Image)
        Me.btnComment.Location = New System.Drawing.Point(286, 31)
        Me.btnComment.Name = "btnComment"
        Me.btnComment.Size = New System.Drawing.Size(24, 24)
        Me.btnComment.TabIndex = 75
        Me.btnComment.UseVisualStyleBackColor = False
        Me.btnComment.Visible = False
        '
        'btnAttPreview
        '
        Me.btnAttPreview.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnAttPreview.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAttPreview.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAttPreview.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAttPreview.Location = New System.Drawing.Point(328, 5)
        Me.btnAttPreview.Name = "btnAttPreview"
        Me.btnAttPreview.Size = New System.Drawing.Size(75, 40)
        Me.btnAttPreview.TabIndex = 15
        Me.btnAttPreview.Text = "Preview Image"
        Me.btnAttPreview.UseVisualStyleBackColor = False
        Me.btnAttPreview.Visible = False
        '
        'btnNone
        '
        Me.btnNone.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnNone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNone.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNone.Image = CType(resources.GetObject("btnNone.Image"), System.Drawing.Image)
        Me.btnNone.Location = New System.Drawing.Point(142, 31)
        Me.btnNone.Name = "btnNone"
        Me.btnNone.Size = New System.Drawing.Size(24, 24)
        Me.btnNone.TabIndex = 10
        Me.btnNone.UseVisualStyleBackColor = False
        Me.btnNone.Visible = False
        '
        'btnHelp
        '
        Me.btnHelp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnHelp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnHelp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnHelp.Image = CType(resources.GetObject("btnHelp.Image"), System.Drawing.Image)
        Me.btnHelp.Location = New System.Drawing.Point(70, 31)
        Me.btnHelp.Name = "btnHelp"
        Me.btnHelp.Size = New System.Drawing.Size(24, 24)
        Me.btnHelp.TabIndex = 18
        Me.btnHelp.UseVisualStyleBackColor = False
        Me.btnHelp.Visible = False
        '
        'btnCustom
        '
        Me.btnCustom.AutoSize = True
        Me.btnCustom.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.btnCustom.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCustom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCustom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCustom.Location = New System.Drawing.Point(10, 31)
        Me.btnCustom.Name = "btnCustom"
        Me.btnCustom.Size = New System.Drawing.Size(56, 26)
        Me.btnCustom.TabIndex = 11
        Me.btnCustom.Text = "Button1"
        Me.btnCustom.UseVisualStyleBackColor = False
        Me.btnCustom.Visible = False
        '
        'btnAdd
        '
        Me.btnAdd.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAdd.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAdd.Image = CType(resources.GetObject("btnAdd.Image"), System.Drawing.Image)
        Me.btnAdd.Location = New System.Drawing.Point(190, 31)
        Me.btnAdd.Name = "btnAdd"
        Me.btnAdd.Size = New System.Drawing.Size(24, 24)
        Me.btnAdd.TabIndex = 12
        Me.btnAdd.UseVisualStyleBackColor = False
        Me.btnAdd.Visible = False
        '
        'btnAll
        '
        Me.btnAll.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAll.BackgroundImageLayout = System.Windows.Forms.ImageLayout.None
        Me.btnAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAll.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAll.Image = CType(resources.GetObject("btnAll.Image"), System.Drawing.Image)
        Me.btnAll.Location = New System.Drawing.Point(118, 31)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(24, 24)
        Me.btnAll.TabIndex = 9
        Me.btnAll.UseVisualStyleBackColor = False
        Me.btnAll.Visible = False
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(10, 5)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(88, 23)
        Me.ComboBox1.TabIndex = 5
        Me.ComboBox1.Visible = False
        '
        'btnColor
        '
        Me.btnColor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnColor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnColor.Image = CType(resources.GetObject("btnColor.Image"), System.Drawing.Image)
        Me.btnColor.Location = New System.Drawing.Point(262, 31)
        Me.btnColor.Name = "btnColor"
        Me.btnColor.Size = New System.Drawing.Size(24, 24)
        Me.btnColor.TabIndex = 17
        Me.btnColor.UseVisualStyleBackColor = False
        Me.btnColor.Visible = False
        '
        'btnRefresh
        '
        Me.btnRefresh.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRefresh.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRefresh.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRefresh.Image = CType(resources.GetObject("btnRefresh.Image"), System.Drawing.Image)
        Me.btnRefresh.Location = New System.Drawing.Point(214, 31)
        Me.btnRefresh.Name = "btnRefresh"
        Me.btnRefresh.Size = New System.Drawing.Size(24, 24)
        Me.btnRefresh.TabIndex = 13
        Me.btnRefresh.UseVisualStyleBackColor = False
        Me.btnRefresh.Visible = False
        '
        'btnPwd
        '
        Me.btnPwd.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnPwd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPwd.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPwd.Image = CType(resources.GetObject("btnPwd.Image"), System.Drawing.Image)
        Me.btnPwd.Location = New System.Drawing.Point(94, 31)
        Me.btnPwd.Name = "btnPwd"
        Me.btnPwd.Size = New System.Drawing.Size(24, 24)
        Me.btnPwd.TabIndex = 0
        Me.btnPwd.UseVisualStyleBackColor = False
        Me.btnPwd.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(104, 4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(88, 21)
        Me.TextBox1.TabIndex = 7
        Me.TextBox1.Visible = False
        '
        'btnCustomSm
        '
        Me.btnCustomSm.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCustomSm.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCustomSm.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCustomSm.Image = CType(resources.GetObject("btnCustomSm.Image"), System.Drawing.Image)
        Me.btnCustomSm.Location = New System.Drawing.Point(238, 31)
        Me.btnCustomSm.Name = "btnCustomSm"
        Me.btnCustomSm.Size = New System.Drawing.Size(24, 24)
        Me.btnCustomSm.TabIndex = 16
        Me.btnCustomSm.UseVisualStyleBackColor = False
        Me.btnCustomSm.Visible = False
        '
        'btnBrowse
        '
        Me.btnBrowse.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowse.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse.Image = CType(resources.GetObject("btnBrowse.Image"), System.Drawing.Image)
        Me.btnBrowse.Location = New System.Drawing.Point(166, 31)
        Me.btnBrowse.Name = "btnBrowse"
        Me.btnBrowse.Size = New System.Drawing.Size(24, 24)
        Me.btnBrowse.TabIndex = 14
        Me.btnBrowse.TabStop = False
        Me.btnBrowse.UseVisualStyleBackColor = False
        Me.btnBrowse.Visible = False
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(218, 6)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(88, 19)
        Me.CheckBox1.TabIndex = 6
        Me.CheckBox1.Text = "CheckBox1"
        Me.CheckBox1.UseVisualStyleBackColor = True
        Me.CheckBox1.Visible = False
        '
        'pnlHidden
        '
        Me.pnlHidden.BackColor = System.Drawing.Color.Transparent
        Me.pnlHidden.Location = New System.Drawing.Point(419, 34)
        Me.pnlHidden.Name = "pnlHidden"
        Me.pnlHidden.Size = New System.Drawing.Size(77, 64)
        Me.pnlHidden.TabIndex = 1
        Me.pnlHidden.Visible = False
        '
        'mnuRefresh
        '
        Me.mnuRefresh.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuRefresh.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miRefresh, Me.ToolStripSeparator1, Me.miRefreshNew, Me.miRefreshEdit})
        Me.mnuRefresh.Name = "mnuRefresh"
        Me.mnuRefresh.ShowImageMargin = False
        Me.mnuRefresh.Size = New System.Drawing.Size(123, 76)
        '
        'miRefresh
        '
        Me.miRefresh.Name = "miRefresh"
        Me.miRefresh.Size = New System.Drawing.Size(122, 22)
        Me.miRefresh.Text = "Refresh List"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(119, 6)
        '
        'miRefreshNew
        '
        Me.miRefreshNew.Name = "miRefreshNew"
        Me.miRefreshNew.Size = New System.Drawing.Size(122, 22)
        Me.miRefreshNew.Text = "Add New"
        '
        'miRefreshEdit
        '
        Me.miRefreshEdit.Name = "miRefreshEdit"
        Me.miRefreshEdit.Size = New System.Drawing.Size(122, 22)
        Me.miRefreshEdit.Text = "Open Record"
        '
        'mnuDefaults
        '
        Me.mnuDefaults.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuDefaults.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miSearchList, Me.miRefreshList, Me.sepList, Me.miDefaultSet, Me.miDefaultClear})
        Me.mnuDefaults.Name = "mnuDefaults"
        Me.mnuDefaults.ShowImageMargin = False
        Me.mnuDefaults.Size = New System.Drawing.Size(155, 98)
        '
        'miSearchList
        '
        Me.miSearchList.Name = "miSearchList"
        Me.miSearchList.Size = New System.Drawing.Size(154, 22)
        Me.miSearchList.Text = "Search List"
        '
        'miRefreshList
        '
        Me.miRefreshList.Name = "miRefreshList"
        Me.miRefreshList.Size = New System.Drawing.Size(154, 22)
        Me.miRefreshList.Text = "Refresh All Lists"
        '
        'sepList
        '
        Me.sepList.Name = "sepList"
        Me.sepList.Size = New System.Drawing.Size(151, 6)
        '
        'miDefaultSet
        '
        Me.miDefaultSet.Name = "miDefaultSet"
        Me.miDefaultSet.Size = New System.Drawing.Size(154, 22)
        Me.miDefaultSet.Text = "Set Default Value"
        '
        'miDefaultClear
        '
        Me.miDefaultClear.Name = "miDefaultClear"
        Me.miDefaultClear.Size = New System.Drawing.Size(154, 22)
        Me.miDefaultClear.Text = "Clear Default Value"
        '
        'mnuOpts
        '
        Me.mnuOpts.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuOpts.Name = "mnuDefaults"
        Me.mnuOpts.ShowImageMargin = False
        Me.mnuOpts.Size = New System.Drawing.Size(36, 4)
        '
        'mnuToolbarColor
        '
        Me.mnuToolbarColor.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuToolbarColor.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miTextColor})
        Me.mnuToolbarColor.Name = "mnuRefresh"
        Me.mnuToolbarColor.ShowImageMargin = False
        Me.mnuToolbarColor.Size = New System.Drawing.Size(104, 26)
        '
        'miTextColor
        '
        Me.miTextColor.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miToolbarWhite, Me.miToolbarBlack})
        Me.miTextColor.Image = CType(resources.GetObject("miTextColor.Image"), System.Drawing.Image)
        Me.miTextColor.Name = "miTextColor"
        Me.miTextColor.Size = New System.Drawing.Size(103, 22)
        Me.miTextColor.Text = "Text Color"
        '
        'miToolbarWhite
        '
        Me.miToolbarWhite.Name = "miToolbarWhite"
        Me.miToolbarWhite.ShowShortcutKeys = False
        Me.miToolbarWhite.Size = New System.Drawing.Size(104, 22)
        Me.miToolbarWhite.Text = "White"
        '
        'miToolbarBlack
        '
        Me.miToolbarBlack.Name = "miToolbarBlack"
        Me.miToolbarBlack.Size = New System.Drawing.Size(104, 22)
        Me.miToolbarBlack.Text = "Black"
        '
        'mnuAppSettings
        '
        Me.mnuAppSettings.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuAppSettings.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miAppSettingsRefresh, Me.sepEdit, Me.miAppSettingsEdit})
        Me.mnuAppSettings.Name = "mnuRefresh"
        Me.mnuAppSettings.ShowImageMargin = False
        Me.mnuAppSettings.Size = New System.Drawing.Size(119, 54)
        '
        'miAppSettingsRefresh
        '
        Me.miAppSettingsRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miAppSettingsRefresh.Name = "miAppSettingsRefresh"
        Me.miAppSettingsRefresh.Size = New System.Drawing.Size(118, 22)
        Me.miAppSettingsRefresh.Text = "Refresh List"
        '
        'sepEdit
        '
        Me.sepEdit.Name = "sepEdit"
        Me.sepEdit.Size = New System.Drawing.Size(115, 6)
        '
        'miAppSettingsEdit
        '
        Me.miAppSettingsEdit.Name = "miAppSettingsEdit"
        Me.miAppSettingsEdit.Size = New System.Drawing.Size(118, 22)
        Me.miAppSettingsEdit.Text = "Edit Settings"
        '
        'ctrlFlds
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.Controls.Add(Me.Panel1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctrlFlds"
        Me.Size = New System.Drawing.Size(507, 255)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        CType(Me.btnStickyNote, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.btnOpts, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlControls.ResumeLayout(False)
        Me.pnlControls.PerformLayout()
        Me.mnuRefresh.ResumeLayout(False)
        Me.mnuDefaults.ResumeLayout(False)
        Me.mnuToolbarColor.ResumeLayout(False)
        Me.mnuAppSettings.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents pnlHidden As System.Windows.Forms.Panel
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox1 As System.Windows.Forms.CheckBox
    Friend WithEvents ComboBox1 As System.Windows.Forms.ComboBox
    Friend WithEvents btnPwd As System.Windows.Forms.Button
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents btnNone As System.Windows.Forms.Button
    Friend WithEvents btnCustom As System.Windows.Forms.Button
    Friend WithEvents btnAdd As System.Windows.Forms.Button
End Class
