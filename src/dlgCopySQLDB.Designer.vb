<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgCopySQLDB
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgCopySQLDB))
        Me.btnUpdateList = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.btnCreateIndexes = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnCreateScripts = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.lstTables = New System.Windows.Forms.CheckedListBox()
        Me.pnlBtns = New System.Windows.Forms.TableLayoutPanel()
        Me.btnAll = New System.Windows.Forms.Button()
        Me.btnNone = New System.Windows.Forms.Button()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.chkExcludeDeleted = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.sepOpen = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOpen = New System.Windows.Forms.ToolStripButton()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtKeyField = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnBrowseTarg = New System.Windows.Forms.Button()
        Me.txtTargetDB = New System.Windows.Forms.TextBox()
        Me.txtSourceDB = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.pnlBtns.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnUpdateList
        '
        Me.btnUpdateList.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnUpdateList.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnUpdateList.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUpdateList.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUpdateList.Location = New System.Drawing.Point(262, 350)
        Me.btnUpdateList.Margin = New System.Windows.Forms.Padding(4)
        Me.btnUpdateList.Name = "btnUpdateList"
        Me.btnUpdateList.Size = New System.Drawing.Size(197, 32)
        Me.btnUpdateList.TabIndex = 6
        Me.btnUpdateList.Text = "Add To List"
        Me.btnUpdateList.UseVisualStyleBackColor = False
        '
        'Label11
        '
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(4, 336)
        Me.Label11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(221, 60)
        Me.Label11.TabIndex = 69
        Me.Label11.Text = "Step #8 - If successful, click the ""Add To List"" button to add this new database " & _
            "to your 'Open by List' options"
        '
        'btnCreateIndexes
        '
        Me.btnCreateIndexes.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCreateIndexes.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCreateIndexes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCreateIndexes.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreateIndexes.Location = New System.Drawing.Point(262, 290)
        Me.btnCreateIndexes.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCreateIndexes.Name = "btnCreateIndexes"
        Me.btnCreateIndexes.Size = New System.Drawing.Size(197, 32)
        Me.btnCreateIndexes.TabIndex = 5
        Me.btnCreateIndexes.Text = "Create Indexes"
        Me.btnCreateIndexes.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(4, 277)
        Me.Label10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(227, 59)
        Me.Label10.TabIndex = 68
        Me.Label10.Text = "Step #7 - Click the ""Create Indexes"" Button to create the Primary Key Indexes on " & _
            "the new database"
        '
        'btnCreateScripts
        '
        Me.btnCreateScripts.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnCreateScripts.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCreateScripts.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCreateScripts.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreateScripts.Location = New System.Drawing.Point(262, 152)
        Me.btnCreateScripts.Margin = New System.Windows.Forms.Padding(4)
        Me.btnCreateScripts.Name = "btnCreateScripts"
        Me.btnCreateScripts.Size = New System.Drawing.Size(197, 32)
        Me.btnCreateScripts.TabIndex = 3
        Me.btnCreateScripts.Text = "  Create Scripts"
        Me.btnCreateScripts.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(-3, -7)
        Me.Label6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(456, 15)
        Me.Label6.TabIndex = 64
        Me.Label6.Text = "The scripts file will be saved to your desktop and opened for editing when finishe" & _
            "d."
        '
        'lstTables
        '
        Me.lstTables.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.lstTables, 3)
        Me.lstTables.ForeColor = System.Drawing.Color.Black
        Me.lstTables.FormattingEnabled = True
        Me.lstTables.Location = New System.Drawing.Point(475, 96)
        Me.lstTables.Name = "lstTables"
        Me.TableLayoutPanel1.SetRowSpan(Me.lstTables, 8)
        Me.lstTables.Size = New System.Drawing.Size(341, 388)
        Me.lstTables.TabIndex = 1
        '
        'pnlBtns
        '
        Me.pnlBtns.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.pnlBtns.AutoSize = True
        Me.pnlBtns.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlBtns.ColumnCount = 2
        Me.pnlBtns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlBtns.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.pnlBtns.Controls.Add(Me.btnAll, 0, 0)
        Me.pnlBtns.Controls.Add(Me.btnNone, 1, 0)
        Me.pnlBtns.Location = New System.Drawing.Point(397, 201)
        Me.pnlBtns.Name = "pnlBtns"
        Me.pnlBtns.RowCount = 1
        Me.pnlBtns.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlBtns.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlBtns.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlBtns.Size = New System.Drawing.Size(72, 36)
        Me.pnlBtns.TabIndex = 7
        '
        'btnAll
        '
        Me.btnAll.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.btnAll.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnAll.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnAll.Image = CType(resources.GetObject("btnAll.Image"), System.Drawing.Image)
        Me.btnAll.Location = New System.Drawing.Point(4, 4)
        Me.btnAll.Margin = New System.Windows.Forms.Padding(4)
        Me.btnAll.Name = "btnAll"
        Me.btnAll.Size = New System.Drawing.Size(28, 28)
        Me.btnAll.TabIndex = 0
        Me.btnAll.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnAll.UseVisualStyleBackColor = False
        '
        'btnNone
        '
        Me.btnNone.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnNone.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnNone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnNone.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnNone.Image = CType(resources.GetObject("btnNone.Image"), System.Drawing.Image)
        Me.btnNone.Location = New System.Drawing.Point(40, 4)
        Me.btnNone.Margin = New System.Windows.Forms.Padding(4)
        Me.btnNone.Name = "btnNone"
        Me.btnNone.Size = New System.Drawing.Size(28, 28)
        Me.btnNone.TabIndex = 1
        Me.btnNone.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnNone.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnNone.UseVisualStyleBackColor = False
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(257, 415)
        Me.Label8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(206, 52)
        Me.Label8.TabIndex = 63
        Me.Label8.Text = "Double-click on a Table Name to add a filter >>>>"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chkExcludeDeleted
        '
        Me.chkExcludeDeleted.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkExcludeDeleted.AutoSize = True
        Me.chkExcludeDeleted.Location = New System.Drawing.Point(252, 126)
        Me.chkExcludeDeleted.Name = "chkExcludeDeleted"
        Me.chkExcludeDeleted.Size = New System.Drawing.Size(217, 19)
        Me.chkExcludeDeleted.TabIndex = 2
        Me.chkExcludeDeleted.Text = "Add Filter to Exclude Deleted Rows"
        Me.chkExcludeDeleted.UseVisualStyleBackColor = True
        '
        'ToolStrip1
        '
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnSave, Me.sepOpen, Me.btnOpen})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(887, 25)
        Me.ToolStrip1.TabIndex = 1
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnOK
        '
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(44, 22)
        Me.btnOK.Text = "Close"
        '
        'sepCancel
        '
        Me.sepCancel.Name = "sepCancel"
        Me.sepCancel.Size = New System.Drawing.Size(6, 25)
        '
        'btnSave
        '
        Me.btnSave.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(38, 22)
        Me.btnSave.Text = "Save"
        '
        'sepOpen
        '
        Me.sepOpen.Name = "sepOpen"
        Me.sepOpen.Size = New System.Drawing.Size(6, 25)
        '
        'btnOpen
        '
        Me.btnOpen.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(101, 22)
        Me.btnOpen.Text = "Open Saved List"
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(4, 128)
        Me.Label13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(241, 15)
        Me.Label13.TabIndex = 69
        Me.Label13.Text = "Step #3 - Check to exclude deleted records"
        '
        'Label9
        '
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(4, 188)
        Me.Label9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(241, 62)
        Me.Label9.TabIndex = 62
        Me.Label9.Text = "Step #5 - Open SQL Management Studio, copy and paste the scripts into a new Query" & _
            " window and run them"
        '
        'txtKeyField
        '
        Me.txtKeyField.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.txtKeyField.BackColor = System.Drawing.Color.White
        Me.txtKeyField.ForeColor = System.Drawing.Color.Black
        Me.txtKeyField.Location = New System.Drawing.Point(261, 253)
        Me.txtKeyField.Name = "txtKeyField"
        Me.txtKeyField.Size = New System.Drawing.Size(198, 21)
        Me.txtKeyField.TabIndex = 4
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(4, 256)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(221, 15)
        Me.Label12.TabIndex = 68
        Me.Label12.Text = "Step #6 - Make sure Key field Is correct:"
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(4, 160)
        Me.Label4.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(227, 15)
        Me.Label4.TabIndex = 62
        Me.Label4.Text = "Step #4 - Create the 'Import Data' scripts"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.AutoSize = True
        Me.Label7.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label7, 2)
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label7.ForeColor = System.Drawing.Color.Black
        Me.Label7.Location = New System.Drawing.Point(4, 100)
        Me.Label7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(452, 15)
        Me.Label7.TabIndex = 67
        Me.Label7.Text = "Step #2 - Choose the tables to copy; double-click on a table name to add filter >" & _
            ">>"
        '
        'btnBrowseTarg
        '
        Me.btnBrowseTarg.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBrowseTarg.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBrowseTarg.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowseTarg.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowseTarg.Image = CType(resources.GetObject("btnBrowseTarg.Image"), System.Drawing.Image)
        Me.btnBrowseTarg.Location = New System.Drawing.Point(785, 61)
        Me.btnBrowseTarg.Margin = New System.Windows.Forms.Padding(4)
        Me.btnBrowseTarg.Name = "btnBrowseTarg"
        Me.btnBrowseTarg.Size = New System.Drawing.Size(28, 28)
        Me.btnBrowseTarg.TabIndex = 0
        Me.btnBrowseTarg.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnBrowseTarg.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnBrowseTarg.UseVisualStyleBackColor = False
        '
        'txtTargetDB
        '
        Me.txtTargetDB.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtTargetDB.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtTargetDB, 2)
        Me.txtTargetDB.ForeColor = System.Drawing.Color.Black
        Me.txtTargetDB.Location = New System.Drawing.Point(252, 64)
        Me.txtTargetDB.Name = "txtTargetDB"
        Me.txtTargetDB.ReadOnly = True
        Me.txtTargetDB.Size = New System.Drawing.Size(525, 21)
        Me.txtTargetDB.TabIndex = 59
        Me.txtTargetDB.TabStop = False
        '
        'txtSourceDB
        '
        Me.txtSourceDB.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtSourceDB.BackColor = System.Drawing.Color.White
        Me.TableLayoutPanel1.SetColumnSpan(Me.txtSourceDB, 3)
        Me.txtSourceDB.ForeColor = System.Drawing.Color.Black
        Me.txtSourceDB.Location = New System.Drawing.Point(252, 33)
        Me.txtSourceDB.Name = "txtSourceDB"
        Me.txtSourceDB.ReadOnly = True
        Me.txtSourceDB.Size = New System.Drawing.Size(564, 21)
        Me.txtSourceDB.TabIndex = 58
        Me.txtSourceDB.TabStop = False
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(111, 67)
        Me.Label3.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(134, 15)
        Me.Label3.TabIndex = 57
        Me.Label3.Text = "Target (New) Database"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(142, 36)
        Me.Label2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(103, 15)
        Me.Label2.TabIndex = 56
        Me.Label2.Text = "Source Database"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.SetColumnSpan(Me.Label1, 3)
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(4, 7)
        Me.Label1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(488, 15)
        Me.Label1.TabIndex = 61
        Me.Label1.Text = "Step #1 - Create the Target (New) Database on the same server as the current data" & _
            "base"
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel1.ColumnCount = 6
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCreateIndexes, 1, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.Label8, 1, 10)
        Me.TableLayoutPanel1.Controls.Add(Me.Label4, 0, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.txtSourceDB, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtTargetDB, 1, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.btnBrowseTarg, 3, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.Label7, 0, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.Label13, 0, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.chkExcludeDeleted, 1, 4)
        Me.TableLayoutPanel1.Controls.Add(Me.btnCreateScripts, 1, 5)
        Me.TableLayoutPanel1.Controls.Add(Me.Label12, 0, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.txtKeyField, 1, 7)
        Me.TableLayoutPanel1.Controls.Add(Me.Label9, 0, 6)
        Me.TableLayoutPanel1.Controls.Add(Me.Label10, 0, 8)
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 0, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.lstTables, 2, 3)
        Me.TableLayoutPanel1.Controls.Add(Me.btnUpdateList, 1, 9)
        Me.TableLayoutPanel1.Controls.Add(Me.pnlBtns, 1, 6)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(23, 50)
        Me.TableLayoutPanel1.Margin = New System.Windows.Forms.Padding(4)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 12
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(851, 531)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'dlgCopySQLDB
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.ClientSize = New System.Drawing.Size(887, 594)
        Me.ControlBox = False
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Label6)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.Name = "dlgCopySQLDB"
        Me.ShowIcon = False
        Me.Text = "Copy SQL Database"
        Me.pnlBtns.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepCancel As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents btnCreateScripts As System.Windows.Forms.Button
    Friend WithEvents lstTables As System.Windows.Forms.CheckedListBox
    Friend WithEvents pnlBtns As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnAll As System.Windows.Forms.Button
    Friend WithEvents btnNone As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents chkExcludeDeleted As System.Windows.Forms.CheckBox
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnCreateIndexes As System.Windows.Forms.Button
    Friend WithEvents btnUpdateList As System.Windows.Forms.Button
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtSourceDB As System.Windows.Forms.TextBox
    Friend WithEvents txtTargetDB As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseTarg As System.Windows.Forms.Button
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents txtKeyField As System.Windows.Forms.TextBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents sepOpen As System.Windows.Forms.ToolStripSeparator

End Class
