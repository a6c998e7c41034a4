<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgPrefs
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgPrefs))
        Me.chkUseOutlook = New System.Windows.Forms.CheckBox()
        Me.btnBackColorDef = New System.Windows.Forms.Button()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.tblPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.txtAttachSize = New System.Windows.Forms.TextBox()
        Me.chkReqFldsBold = New System.Windows.Forms.CheckBox()
        Me.chkAttachSize = New System.Windows.Forms.CheckBox()
        Me.btnReqFldsColor = New System.Windows.Forms.Button()
        Me.chkShowColors = New System.Windows.Forms.CheckBox()
        Me.btnBackColorCustom = New System.Windows.Forms.Button()
        Me.btnReqFldsDefClr = New System.Windows.Forms.Button()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.btnGridSelColorCustom = New System.Windows.Forms.Button()
        Me.btnGridSelColorDef = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.chkListOpts = New System.Windows.Forms.CheckedListBox()
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.btnOptsAll = New System.Windows.Forms.Button()
        Me.btnOptsNone = New System.Windows.Forms.Button()
        Me.chkTbls = New System.Windows.Forms.CheckedListBox()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.btnWSAll = New System.Windows.Forms.Button()
        Me.btnWSNone = New System.Windows.Forms.Button()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.chkPromptBatchEdit = New System.Windows.Forms.CheckBox()
        Me.btnBatchEditColor = New System.Windows.Forms.Button()
        Me.btnBatchEditColorDef = New System.Windows.Forms.Button()
        Me.chkBatchAdd = New System.Windows.Forms.CheckBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.chkSelectEmptyField = New System.Windows.Forms.CheckBox()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.cboProgBar = New System.Windows.Forms.ComboBox()
        Me.cboImageSize = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnScanner = New System.Windows.Forms.Button()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepCustom = New System.Windows.Forms.ToolStripSeparator()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.tblPanelBackup = New System.Windows.Forms.TableLayoutPanel()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.chkBackup2 = New System.Windows.Forms.CheckBox()
        Me.btnBackupCloudGo = New System.Windows.Forms.Button()
        Me.btnBackupCloudBrowse = New System.Windows.Forms.Button()
        Me.txtBackupCloud = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.chkAppendDate = New System.Windows.Forms.CheckBox()
        Me.chkBackup1 = New System.Windows.Forms.CheckBox()
        Me.btnBackupFldrGo = New System.Windows.Forms.Button()
        Me.btnBackupFldrBrowse = New System.Windows.Forms.Button()
        Me.txtBackupFolder = New System.Windows.Forms.TextBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.txtCurDatabase = New System.Windows.Forms.TextBox()
        Me.btnBackupFldrRestore = New System.Windows.Forms.Button()
        Me.btnBackupCloudRestore = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.btnBackupFldrClear = New System.Windows.Forms.Button()
        Me.btnBackupCloudClear = New System.Windows.Forms.Button()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.cboTablet = New System.Windows.Forms.ComboBox()
        Me.tblPanel1.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.tblPanelBackup.SuspendLayout()
        Me.SuspendLayout()
        '
        'chkUseOutlook
        '
        Me.chkUseOutlook.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkUseOutlook.AutoSize = True
        Me.chkUseOutlook.BackColor = System.Drawing.Color.Transparent
        Me.chkUseOutlook.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkUseOutlook.Location = New System.Drawing.Point(478, 3)
        Me.chkUseOutlook.Name = "chkUseOutlook"
        Me.chkUseOutlook.Size = New System.Drawing.Size(164, 19)
        Me.chkUseOutlook.TabIndex = 16
        Me.chkUseOutlook.Text = "Yes!  I Use Outlook Email"
        Me.chkUseOutlook.UseVisualStyleBackColor = False
        '
        'btnBackColorDef
        '
        Me.btnBackColorDef.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnBackColorDef.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBackColorDef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackColorDef.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackColorDef.Location = New System.Drawing.Point(379, 28)
        Me.btnBackColorDef.Name = "btnBackColorDef"
        Me.btnBackColorDef.Size = New System.Drawing.Size(83, 24)
        Me.btnBackColorDef.TabIndex = 1
        Me.btnBackColorDef.Text = "Default"
        Me.btnBackColorDef.UseVisualStyleBackColor = False
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(23, 32)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(211, 15)
        Me.Label5.TabIndex = 534
        Me.Label5.Text = "Set the background color for all forms"
        '
        'tblPanel1
        '
        Me.tblPanel1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblPanel1.BackColor = System.Drawing.Color.Transparent
        Me.tblPanel1.ColumnCount = 7
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanel1.Controls.Add(Me.cboTablet, 2, 14)
        Me.tblPanel1.Controls.Add(Me.Label12, 1, 14)
        Me.tblPanel1.Controls.Add(Me.TableLayoutPanel1, 5, 2)
        Me.tblPanel1.Controls.Add(Me.chkReqFldsBold, 1, 3)
        Me.tblPanel1.Controls.Add(Me.chkAttachSize, 5, 1)
        Me.tblPanel1.Controls.Add(Me.btnReqFldsColor, 2, 2)
        Me.tblPanel1.Controls.Add(Me.chkShowColors, 1, 4)
        Me.tblPanel1.Controls.Add(Me.btnBackColorCustom, 2, 1)
        Me.tblPanel1.Controls.Add(Me.btnReqFldsDefClr, 3, 2)
        Me.tblPanel1.Controls.Add(Me.Label5, 1, 1)
        Me.tblPanel1.Controls.Add(Me.Label18, 0, 0)
        Me.tblPanel1.Controls.Add(Me.btnBackColorDef, 3, 1)
        Me.tblPanel1.Controls.Add(Me.Label19, 1, 2)
        Me.tblPanel1.Controls.Add(Me.Label20, 1, 6)
        Me.tblPanel1.Controls.Add(Me.btnGridSelColorCustom, 2, 6)
        Me.tblPanel1.Controls.Add(Me.btnGridSelColorDef, 3, 6)
        Me.tblPanel1.Controls.Add(Me.Label1, 0, 5)
        Me.tblPanel1.Controls.Add(Me.chkListOpts, 5, 11)
        Me.tblPanel1.Controls.Add(Me.TableLayoutPanel7, 5, 10)
        Me.tblPanel1.Controls.Add(Me.chkTbls, 5, 5)
        Me.tblPanel1.Controls.Add(Me.TableLayoutPanel2, 5, 4)
        Me.tblPanel1.Controls.Add(Me.chkUseOutlook, 5, 0)
        Me.tblPanel1.Controls.Add(Me.Label6, 0, 7)
        Me.tblPanel1.Controls.Add(Me.chkPromptBatchEdit, 1, 8)
        Me.tblPanel1.Controls.Add(Me.btnBatchEditColor, 2, 8)
        Me.tblPanel1.Controls.Add(Me.btnBatchEditColorDef, 3, 8)
        Me.tblPanel1.Controls.Add(Me.chkBatchAdd, 1, 9)
        Me.tblPanel1.Controls.Add(Me.Label13, 0, 10)
        Me.tblPanel1.Controls.Add(Me.chkSelectEmptyField, 1, 11)
        Me.tblPanel1.Controls.Add(Me.Label16, 1, 12)
        Me.tblPanel1.Controls.Add(Me.Label21, 1, 13)
        Me.tblPanel1.Controls.Add(Me.cboProgBar, 2, 12)
        Me.tblPanel1.Controls.Add(Me.cboImageSize, 2, 13)
        Me.tblPanel1.Controls.Add(Me.TableLayoutPanel3, 5, 3)
        Me.tblPanel1.Location = New System.Drawing.Point(6, 6)
        Me.tblPanel1.Name = "tblPanel1"
        Me.tblPanel1.RowCount = 16
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblPanel1.Size = New System.Drawing.Size(720, 469)
        Me.tblPanel1.TabIndex = 0
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.TableLayoutPanel1.AutoSize = True
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel1.Controls.Add(Me.Label11, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.txtAttachSize, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(537, 58)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(110, 27)
        Me.TableLayoutPanel1.TabIndex = 18
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label11.Location = New System.Drawing.Point(84, 6)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(23, 15)
        Me.Label11.TabIndex = 1
        Me.Label11.Text = "KB"
        '
        'txtAttachSize
        '
        Me.txtAttachSize.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.txtAttachSize.BackColor = System.Drawing.Color.White
        Me.txtAttachSize.ForeColor = System.Drawing.Color.Black
        Me.txtAttachSize.Location = New System.Drawing.Point(3, 3)
        Me.txtAttachSize.Name = "txtAttachSize"
        Me.txtAttachSize.Size = New System.Drawing.Size(75, 21)
        Me.txtAttachSize.TabIndex = 0
        '
        'chkReqFldsBold
        '
        Me.chkReqFldsBold.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkReqFldsBold.AutoSize = True
        Me.chkReqFldsBold.BackColor = System.Drawing.Color.Transparent
        Me.chkReqFldsBold.Location = New System.Drawing.Point(23, 96)
        Me.chkReqFldsBold.Name = "chkReqFldsBold"
        Me.chkReqFldsBold.Size = New System.Drawing.Size(232, 19)
        Me.chkReqFldsBold.TabIndex = 4
        Me.chkReqFldsBold.Text = "Required Fields:  Display in Bold Font"
        Me.chkReqFldsBold.UseVisualStyleBackColor = False
        '
        'chkAttachSize
        '
        Me.chkAttachSize.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkAttachSize.AutoSize = True
        Me.chkAttachSize.BackColor = System.Drawing.Color.Transparent
        Me.chkAttachSize.Location = New System.Drawing.Point(478, 30)
        Me.chkAttachSize.Name = "chkAttachSize"
        Me.chkAttachSize.Size = New System.Drawing.Size(216, 19)
        Me.chkAttachSize.TabIndex = 17
        Me.chkAttachSize.Text = "Exclude Attachments Smaller Than"
        Me.chkAttachSize.UseVisualStyleBackColor = False
        '
        'btnReqFldsColor
        '
        Me.btnReqFldsColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnReqFldsColor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnReqFldsColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnReqFldsColor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReqFldsColor.Location = New System.Drawing.Point(290, 59)
        Me.btnReqFldsColor.Name = "btnReqFldsColor"
        Me.btnReqFldsColor.Size = New System.Drawing.Size(83, 24)
        Me.btnReqFldsColor.TabIndex = 2
        Me.btnReqFldsColor.Text = "Choose Color"
        Me.btnReqFldsColor.UseVisualStyleBackColor = False
        '
        'chkShowColors
        '
        Me.chkShowColors.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkShowColors.AutoSize = True
        Me.chkShowColors.BackColor = System.Drawing.Color.Transparent
        Me.chkShowColors.Location = New System.Drawing.Point(23, 131)
        Me.chkShowColors.Name = "chkShowColors"
        Me.chkShowColors.Size = New System.Drawing.Size(261, 19)
        Me.chkShowColors.TabIndex = 5
        Me.chkShowColors.Text = "Enable Custom Field Colors in Read Mode"
        Me.chkShowColors.UseVisualStyleBackColor = False
        '
        'btnBackColorCustom
        '
        Me.btnBackColorCustom.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnBackColorCustom.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBackColorCustom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackColorCustom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackColorCustom.Location = New System.Drawing.Point(290, 28)
        Me.btnBackColorCustom.Name = "btnBackColorCustom"
        Me.btnBackColorCustom.Size = New System.Drawing.Size(83, 24)
        Me.btnBackColorCustom.TabIndex = 0
        Me.btnBackColorCustom.Text = "Choose Color"
        Me.btnBackColorCustom.UseVisualStyleBackColor = False
        '
        'btnReqFldsDefClr
        '
        Me.btnReqFldsDefClr.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnReqFldsDefClr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnReqFldsDefClr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnReqFldsDefClr.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReqFldsDefClr.Location = New System.Drawing.Point(379, 59)
        Me.btnReqFldsDefClr.Name = "btnReqFldsDefClr"
        Me.btnReqFldsDefClr.Size = New System.Drawing.Size(83, 24)
        Me.btnReqFldsDefClr.TabIndex = 3
        Me.btnReqFldsDefClr.Text = "Default"
        Me.btnReqFldsDefClr.UseVisualStyleBackColor = False
        '
        'Label18
        '
        Me.Label18.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label18.AutoSize = True
        Me.tblPanel1.SetColumnSpan(Me.Label18, 2)
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(3, 5)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(144, 15)
        Me.Label18.TabIndex = 535
        Me.Label18.Text = "Color Options for Forms"
        '
        'Label19
        '
        Me.Label19.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(23, 64)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(258, 15)
        Me.Label19.TabIndex = 549
        Me.Label19.Text = "Set the background color for all required fields"
        '
        'Label20
        '
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(23, 195)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(225, 15)
        Me.Label20.TabIndex = 550
        Me.Label20.Text = "Set background color for selected rows*"
        '
        'btnGridSelColorCustom
        '
        Me.btnGridSelColorCustom.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnGridSelColorCustom.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnGridSelColorCustom.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGridSelColorCustom.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGridSelColorCustom.Location = New System.Drawing.Point(290, 191)
        Me.btnGridSelColorCustom.Name = "btnGridSelColorCustom"
        Me.btnGridSelColorCustom.Size = New System.Drawing.Size(83, 24)
        Me.btnGridSelColorCustom.TabIndex = 6
        Me.btnGridSelColorCustom.Text = "Choose Color"
        Me.btnGridSelColorCustom.UseVisualStyleBackColor = False
        '
        'btnGridSelColorDef
        '
        Me.btnGridSelColorDef.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnGridSelColorDef.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnGridSelColorDef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnGridSelColorDef.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGridSelColorDef.Location = New System.Drawing.Point(379, 191)
        Me.btnGridSelColorDef.Name = "btnGridSelColorDef"
        Me.btnGridSelColorDef.Size = New System.Drawing.Size(83, 24)
        Me.btnGridSelColorDef.TabIndex = 7
        Me.btnGridSelColorDef.Text = "Default"
        Me.btnGridSelColorDef.UseVisualStyleBackColor = False
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.tblPanel1.SetColumnSpan(Me.Label1, 3)
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label1.Location = New System.Drawing.Point(3, 165)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(304, 15)
        Me.Label1.TabIndex = 551
        Me.Label1.Text = "Options for Worksheets & Navigator Selection Color"
        Me.Label1.UseMnemonic = False
        '
        'chkListOpts
        '
        Me.chkListOpts.BackColor = System.Drawing.Color.White
        Me.chkListOpts.CheckOnClick = True
        Me.chkListOpts.ForeColor = System.Drawing.Color.Black
        Me.chkListOpts.FormattingEnabled = True
        Me.chkListOpts.Location = New System.Drawing.Point(478, 340)
        Me.chkListOpts.Name = "chkListOpts"
        Me.tblPanel1.SetRowSpan(Me.chkListOpts, 5)
        Me.chkListOpts.Size = New System.Drawing.Size(228, 116)
        Me.chkListOpts.TabIndex = 24
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.AutoSize = True
        Me.TableLayoutPanel7.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel7.ColumnCount = 3
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel7.Controls.Add(Me.Label42, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.btnOptsAll, 1, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.btnOptsNone, 2, 0)
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(478, 306)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 1
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(228, 28)
        Me.TableLayoutPanel7.TabIndex = 23
        '
        'Label42
        '
        Me.Label42.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label42.Location = New System.Drawing.Point(3, 6)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(129, 15)
        Me.Label42.TabIndex = 561
        Me.Label42.Text = "Use 'Options' Toolbar"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnOptsAll
        '
        Me.btnOptsAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOptsAll.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOptsAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOptsAll.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOptsAll.Location = New System.Drawing.Point(138, 3)
        Me.btnOptsAll.Name = "btnOptsAll"
        Me.btnOptsAll.Size = New System.Drawing.Size(35, 22)
        Me.btnOptsAll.TabIndex = 0
        Me.btnOptsAll.Text = "All"
        Me.btnOptsAll.UseVisualStyleBackColor = False
        '
        'btnOptsNone
        '
        Me.btnOptsNone.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnOptsNone.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOptsNone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOptsNone.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOptsNone.Location = New System.Drawing.Point(179, 3)
        Me.btnOptsNone.Name = "btnOptsNone"
        Me.btnOptsNone.Size = New System.Drawing.Size(46, 22)
        Me.btnOptsNone.TabIndex = 1
        Me.btnOptsNone.Text = "None"
        Me.btnOptsNone.UseVisualStyleBackColor = False
        '
        'chkTbls
        '
        Me.chkTbls.BackColor = System.Drawing.Color.White
        Me.chkTbls.ForeColor = System.Drawing.Color.Black
        Me.chkTbls.FormattingEnabled = True
        Me.chkTbls.Location = New System.Drawing.Point(478, 161)
        Me.chkTbls.Name = "chkTbls"
        Me.tblPanel1.SetRowSpan(Me.chkTbls, 5)
        Me.chkTbls.Size = New System.Drawing.Size(228, 132)
        Me.chkTbls.TabIndex = 22
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.BackColor = System.Drawing.Color.Transparent
        Me.TableLayoutPanel2.ColumnCount = 3
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel2.Controls.Add(Me.Label7, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnWSAll, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnWSNone, 2, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(478, 127)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(228, 28)
        Me.TableLayoutPanel2.TabIndex = 21
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(3, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(127, 21)
        Me.Label7.TabIndex = 561
        Me.Label7.Text = "Open As Worksheet"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnWSAll
        '
        Me.btnWSAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnWSAll.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnWSAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnWSAll.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWSAll.Location = New System.Drawing.Point(136, 3)
        Me.btnWSAll.Name = "btnWSAll"
        Me.btnWSAll.Size = New System.Drawing.Size(37, 22)
        Me.btnWSAll.TabIndex = 0
        Me.btnWSAll.Text = "All"
        Me.btnWSAll.UseVisualStyleBackColor = False
        '
        'btnWSNone
        '
        Me.btnWSNone.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnWSNone.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnWSNone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnWSNone.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWSNone.Location = New System.Drawing.Point(179, 3)
        Me.btnWSNone.Name = "btnWSNone"
        Me.btnWSNone.Size = New System.Drawing.Size(46, 22)
        Me.btnWSNone.TabIndex = 1
        Me.btnWSNone.Text = "None"
        Me.btnWSNone.UseVisualStyleBackColor = False
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.tblPanel1.SetColumnSpan(Me.Label6, 2)
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(3, 225)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(262, 15)
        Me.Label6.TabIndex = 556
        Me.Label6.Text = "Color & Other Options for Batch Editing Form"
        Me.Label6.UseMnemonic = False
        '
        'chkPromptBatchEdit
        '
        Me.chkPromptBatchEdit.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkPromptBatchEdit.AutoSize = True
        Me.chkPromptBatchEdit.BackColor = System.Drawing.Color.Transparent
        Me.chkPromptBatchEdit.Location = New System.Drawing.Point(23, 253)
        Me.chkPromptBatchEdit.Name = "chkPromptBatchEdit"
        Me.chkPromptBatchEdit.Size = New System.Drawing.Size(210, 19)
        Me.chkPromptBatchEdit.TabIndex = 8
        Me.chkPromptBatchEdit.Text = "Show Prompt When Batch Editing"
        Me.chkPromptBatchEdit.UseVisualStyleBackColor = False
        '
        'btnBatchEditColor
        '
        Me.btnBatchEditColor.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnBatchEditColor.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBatchEditColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBatchEditColor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBatchEditColor.Location = New System.Drawing.Point(290, 251)
        Me.btnBatchEditColor.Name = "btnBatchEditColor"
        Me.btnBatchEditColor.Size = New System.Drawing.Size(83, 24)
        Me.btnBatchEditColor.TabIndex = 9
        Me.btnBatchEditColor.Text = "Choose Color"
        Me.btnBatchEditColor.UseVisualStyleBackColor = False
        '
        'btnBatchEditColorDef
        '
        Me.btnBatchEditColorDef.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnBatchEditColorDef.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBatchEditColorDef.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBatchEditColorDef.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBatchEditColorDef.Location = New System.Drawing.Point(379, 251)
        Me.btnBatchEditColorDef.Name = "btnBatchEditColorDef"
        Me.btnBatchEditColorDef.Size = New System.Drawing.Size(83, 24)
        Me.btnBatchEditColorDef.TabIndex = 10
        Me.btnBatchEditColorDef.Text = "Default"
        Me.btnBatchEditColorDef.UseVisualStyleBackColor = False
        '
        'chkBatchAdd
        '
        Me.chkBatchAdd.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkBatchAdd.AutoSize = True
        Me.chkBatchAdd.BackColor = System.Drawing.Color.Transparent
        Me.tblPanel1.SetColumnSpan(Me.chkBatchAdd, 3)
        Me.chkBatchAdd.Location = New System.Drawing.Point(23, 281)
        Me.chkBatchAdd.Name = "chkBatchAdd"
        Me.chkBatchAdd.Size = New System.Drawing.Size(371, 19)
        Me.chkBatchAdd.TabIndex = 11
        Me.chkBatchAdd.Text = "Hide Non-Editable Fields & System Fields on Batch-Add Dialog"
        Me.chkBatchAdd.UseMnemonic = False
        Me.chkBatchAdd.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label13.AutoSize = True
        Me.tblPanel1.SetColumnSpan(Me.Label13, 2)
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(3, 312)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(149, 15)
        Me.Label13.TabIndex = 561
        Me.Label13.Text = "Additional User Features"
        Me.Label13.UseMnemonic = False
        '
        'chkSelectEmptyField
        '
        Me.chkSelectEmptyField.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkSelectEmptyField.AutoSize = True
        Me.chkSelectEmptyField.BackColor = System.Drawing.Color.Transparent
        Me.tblPanel1.SetColumnSpan(Me.chkSelectEmptyField, 2)
        Me.chkSelectEmptyField.Location = New System.Drawing.Point(23, 342)
        Me.chkSelectEmptyField.Name = "chkSelectEmptyField"
        Me.chkSelectEmptyField.Size = New System.Drawing.Size(317, 19)
        Me.chkSelectEmptyField.TabIndex = 12
        Me.chkSelectEmptyField.Text = "Check to always select the first EMPTY field on a form"
        Me.chkSelectEmptyField.UseVisualStyleBackColor = False
        '
        'Label16
        '
        Me.Label16.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(23, 374)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(243, 15)
        Me.Label16.TabIndex = 562
        Me.Label16.Text = "Choose Where to Display the Progress Bar"
        '
        'Label21
        '
        Me.Label21.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(23, 403)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(251, 15)
        Me.Label21.TabIndex = 563
        Me.Label21.Text = "Choose Maximum Size when Adding Images"
        '
        'cboProgBar
        '
        Me.cboProgBar.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboProgBar.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboProgBar.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboProgBar.BackColor = System.Drawing.Color.White
        Me.tblPanel1.SetColumnSpan(Me.cboProgBar, 2)
        Me.cboProgBar.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProgBar.ForeColor = System.Drawing.Color.Black
        Me.cboProgBar.FormattingEnabled = True
        Me.cboProgBar.Location = New System.Drawing.Point(290, 370)
        Me.cboProgBar.Name = "cboProgBar"
        Me.cboProgBar.Size = New System.Drawing.Size(172, 23)
        Me.cboProgBar.TabIndex = 13
        '
        'cboImageSize
        '
        Me.cboImageSize.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboImageSize.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboImageSize.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboImageSize.BackColor = System.Drawing.Color.White
        Me.tblPanel1.SetColumnSpan(Me.cboImageSize, 2)
        Me.cboImageSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImageSize.ForeColor = System.Drawing.Color.Black
        Me.cboImageSize.FormattingEnabled = True
        Me.cboImageSize.Location = New System.Drawing.Point(290, 399)
        Me.cboImageSize.Name = "cboImageSize"
        Me.cboImageSize.Size = New System.Drawing.Size(172, 23)
        Me.cboImageSize.TabIndex = 14
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.btnScanner, 1, 0)
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(478, 91)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(205, 30)
        Me.TableLayoutPanel3.TabIndex = 566
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.Location = New System.Drawing.Point(3, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(132, 15)
        Me.Label4.TabIndex = 565
        Me.Label4.Text = "Select Default Scanner"
        '
        'btnScanner
        '
        Me.btnScanner.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnScanner.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnScanner.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnScanner.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScanner.Location = New System.Drawing.Point(141, 3)
        Me.btnScanner.Name = "btnScanner"
        Me.btnScanner.Size = New System.Drawing.Size(61, 24)
        Me.btnScanner.TabIndex = 20
        Me.btnScanner.Text = "Scanner"
        Me.btnScanner.UseVisualStyleBackColor = False
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(24, 24)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCustom})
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
        'sepCustom
        '
        Me.sepCustom.Name = "sepCustom"
        Me.sepCustom.Size = New System.Drawing.Size(6, 25)
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 33)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(740, 506)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.tblPanel1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(732, 478)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "User Preferences"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.tblPanelBackup)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(732, 478)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Backup & Restore Utilities"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'tblPanelBackup
        '
        Me.tblPanelBackup.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.tblPanelBackup.ColumnCount = 5
        Me.tblPanelBackup.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblPanelBackup.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelBackup.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelBackup.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelBackup.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.tblPanelBackup.Controls.Add(Me.Label8, 0, 0)
        Me.tblPanelBackup.Controls.Add(Me.Label3, 1, 10)
        Me.tblPanelBackup.Controls.Add(Me.chkBackup2, 1, 9)
        Me.tblPanelBackup.Controls.Add(Me.btnBackupCloudGo, 3, 9)
        Me.tblPanelBackup.Controls.Add(Me.btnBackupCloudBrowse, 3, 8)
        Me.tblPanelBackup.Controls.Add(Me.txtBackupCloud, 1, 8)
        Me.tblPanelBackup.Controls.Add(Me.Label9, 0, 7)
        Me.tblPanelBackup.Controls.Add(Me.chkAppendDate, 1, 5)
        Me.tblPanelBackup.Controls.Add(Me.chkBackup1, 1, 4)
        Me.tblPanelBackup.Controls.Add(Me.btnBackupFldrGo, 3, 4)
        Me.tblPanelBackup.Controls.Add(Me.btnBackupFldrBrowse, 3, 3)
        Me.tblPanelBackup.Controls.Add(Me.txtBackupFolder, 1, 3)
        Me.tblPanelBackup.Controls.Add(Me.Label2, 0, 2)
        Me.tblPanelBackup.Controls.Add(Me.txtCurDatabase, 1, 1)
        Me.tblPanelBackup.Controls.Add(Me.btnBackupFldrRestore, 3, 5)
        Me.tblPanelBackup.Controls.Add(Me.btnBackupCloudRestore, 3, 10)
        Me.tblPanelBackup.Controls.Add(Me.Label10, 1, 13)
        Me.tblPanelBackup.Controls.Add(Me.btnBackupFldrClear, 2, 3)
        Me.tblPanelBackup.Controls.Add(Me.btnBackupCloudClear, 2, 8)
        Me.tblPanelBackup.Location = New System.Drawing.Point(6, 6)
        Me.tblPanelBackup.Name = "tblPanelBackup"
        Me.tblPanelBackup.RowCount = 15
        Me.tblPanelBackup.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanelBackup.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanelBackup.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanelBackup.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanelBackup.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanelBackup.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanelBackup.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblPanelBackup.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanelBackup.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanelBackup.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanelBackup.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanelBackup.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tblPanelBackup.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanelBackup.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tblPanelBackup.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.tblPanelBackup.Size = New System.Drawing.Size(720, 466)
        Me.tblPanelBackup.TabIndex = 0
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.AutoSize = True
        Me.tblPanelBackup.SetColumnSpan(Me.Label8, 2)
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(3, 7)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(107, 15)
        Me.Label8.TabIndex = 547
        Me.Label8.Text = "Current Database"
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(23, 297)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(503, 15)
        Me.Label3.TabIndex = 536
        Me.Label3.Text = "NOTE:  Copying the database to your Cloud drive does NOT append a Date to the file" & _
    " name"
        '
        'chkBackup2
        '
        Me.chkBackup2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkBackup2.AutoSize = True
        Me.chkBackup2.BackColor = System.Drawing.Color.Transparent
        Me.chkBackup2.Location = New System.Drawing.Point(23, 265)
        Me.chkBackup2.Name = "chkBackup2"
        Me.chkBackup2.Size = New System.Drawing.Size(332, 19)
        Me.chkBackup2.TabIndex = 6
        Me.chkBackup2.Text = "Run Cloud Backup Each Time this Application is Closed"
        Me.chkBackup2.UseVisualStyleBackColor = False
        '
        'btnBackupCloudGo
        '
        Me.btnBackupCloudGo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBackupCloudGo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBackupCloudGo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackupCloudGo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackupCloudGo.ForeColor = System.Drawing.Color.Teal
        Me.btnBackupCloudGo.Location = New System.Drawing.Point(604, 263)
        Me.btnBackupCloudGo.Name = "btnBackupCloudGo"
        Me.btnBackupCloudGo.Size = New System.Drawing.Size(86, 24)
        Me.btnBackupCloudGo.TabIndex = 8
        Me.btnBackupCloudGo.Text = "Backup NOW"
        Me.btnBackupCloudGo.UseVisualStyleBackColor = False
        '
        'btnBackupCloudBrowse
        '
        Me.btnBackupCloudBrowse.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBackupCloudBrowse.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBackupCloudBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackupCloudBrowse.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackupCloudBrowse.ForeColor = System.Drawing.Color.Teal
        Me.btnBackupCloudBrowse.Location = New System.Drawing.Point(604, 233)
        Me.btnBackupCloudBrowse.Name = "btnBackupCloudBrowse"
        Me.btnBackupCloudBrowse.Size = New System.Drawing.Size(86, 24)
        Me.btnBackupCloudBrowse.TabIndex = 5
        Me.btnBackupCloudBrowse.Text = "Browse"
        Me.btnBackupCloudBrowse.UseVisualStyleBackColor = False
        '
        'txtBackupCloud
        '
        Me.txtBackupCloud.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBackupCloud.BackColor = System.Drawing.Color.White
        Me.txtBackupCloud.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBackupCloud.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtBackupCloud.ForeColor = System.Drawing.Color.Black
        Me.txtBackupCloud.Location = New System.Drawing.Point(23, 234)
        Me.txtBackupCloud.Name = "txtBackupCloud"
        Me.txtBackupCloud.ReadOnly = True
        Me.txtBackupCloud.Size = New System.Drawing.Size(545, 21)
        Me.txtBackupCloud.TabIndex = 542
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label9.AutoSize = True
        Me.tblPanelBackup.SetColumnSpan(Me.Label9, 2)
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(3, 207)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(370, 15)
        Me.Label9.TabIndex = 541
        Me.Label9.Text = "Choose Cloud Backup Location (OneDrive or GoogleDrive Folder)"
        '
        'chkAppendDate
        '
        Me.chkAppendDate.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkAppendDate.AutoSize = True
        Me.chkAppendDate.BackColor = System.Drawing.Color.Transparent
        Me.chkAppendDate.Location = New System.Drawing.Point(23, 155)
        Me.chkAppendDate.Name = "chkAppendDate"
        Me.chkAppendDate.Size = New System.Drawing.Size(221, 19)
        Me.chkAppendDate.TabIndex = 2
        Me.chkAppendDate.Text = "Append Today's Date to Backup File"
        Me.chkAppendDate.UseVisualStyleBackColor = False
        '
        'chkBackup1
        '
        Me.chkBackup1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.chkBackup1.AutoSize = True
        Me.chkBackup1.BackColor = System.Drawing.Color.Transparent
        Me.chkBackup1.Location = New System.Drawing.Point(23, 125)
        Me.chkBackup1.Name = "chkBackup1"
        Me.chkBackup1.Size = New System.Drawing.Size(296, 19)
        Me.chkBackup1.TabIndex = 1
        Me.chkBackup1.Text = "Run Backup Each Time this Application is Closed"
        Me.chkBackup1.UseVisualStyleBackColor = False
        '
        'btnBackupFldrGo
        '
        Me.btnBackupFldrGo.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBackupFldrGo.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBackupFldrGo.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackupFldrGo.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackupFldrGo.ForeColor = System.Drawing.Color.MediumBlue
        Me.btnBackupFldrGo.Location = New System.Drawing.Point(604, 123)
        Me.btnBackupFldrGo.Name = "btnBackupFldrGo"
        Me.btnBackupFldrGo.Size = New System.Drawing.Size(86, 24)
        Me.btnBackupFldrGo.TabIndex = 5
        Me.btnBackupFldrGo.Text = "Backup NOW"
        Me.btnBackupFldrGo.UseVisualStyleBackColor = False
        '
        'btnBackupFldrBrowse
        '
        Me.btnBackupFldrBrowse.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBackupFldrBrowse.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBackupFldrBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackupFldrBrowse.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackupFldrBrowse.ForeColor = System.Drawing.Color.MediumBlue
        Me.btnBackupFldrBrowse.Location = New System.Drawing.Point(604, 93)
        Me.btnBackupFldrBrowse.Name = "btnBackupFldrBrowse"
        Me.btnBackupFldrBrowse.Size = New System.Drawing.Size(86, 24)
        Me.btnBackupFldrBrowse.TabIndex = 0
        Me.btnBackupFldrBrowse.Text = "Browse"
        Me.btnBackupFldrBrowse.UseVisualStyleBackColor = False
        '
        'txtBackupFolder
        '
        Me.txtBackupFolder.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtBackupFolder.BackColor = System.Drawing.Color.White
        Me.txtBackupFolder.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtBackupFolder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtBackupFolder.ForeColor = System.Drawing.Color.Black
        Me.txtBackupFolder.Location = New System.Drawing.Point(23, 94)
        Me.txtBackupFolder.Name = "txtBackupFolder"
        Me.txtBackupFolder.ReadOnly = True
        Me.txtBackupFolder.Size = New System.Drawing.Size(545, 21)
        Me.txtBackupFolder.TabIndex = 538
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.tblPanelBackup.SetColumnSpan(Me.Label2, 2)
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label2.Location = New System.Drawing.Point(3, 67)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(148, 15)
        Me.Label2.TabIndex = 535
        Me.Label2.Text = "Choose Backup Location"
        '
        'txtCurDatabase
        '
        Me.txtCurDatabase.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtCurDatabase.BackColor = System.Drawing.Color.White
        Me.txtCurDatabase.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.tblPanelBackup.SetColumnSpan(Me.txtCurDatabase, 2)
        Me.txtCurDatabase.Cursor = System.Windows.Forms.Cursors.Hand
        Me.txtCurDatabase.ForeColor = System.Drawing.Color.Black
        Me.txtCurDatabase.Location = New System.Drawing.Point(23, 34)
        Me.txtCurDatabase.Name = "txtCurDatabase"
        Me.txtCurDatabase.ReadOnly = True
        Me.txtCurDatabase.Size = New System.Drawing.Size(575, 21)
        Me.txtCurDatabase.TabIndex = 548
        '
        'btnBackupFldrRestore
        '
        Me.btnBackupFldrRestore.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBackupFldrRestore.BackColor = System.Drawing.Color.White
        Me.btnBackupFldrRestore.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackupFldrRestore.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackupFldrRestore.ForeColor = System.Drawing.Color.MediumBlue
        Me.btnBackupFldrRestore.Location = New System.Drawing.Point(604, 153)
        Me.btnBackupFldrRestore.Name = "btnBackupFldrRestore"
        Me.btnBackupFldrRestore.Size = New System.Drawing.Size(86, 24)
        Me.btnBackupFldrRestore.TabIndex = 4
        Me.btnBackupFldrRestore.Text = "Restore NOW"
        Me.btnBackupFldrRestore.UseVisualStyleBackColor = False
        '
        'btnBackupCloudRestore
        '
        Me.btnBackupCloudRestore.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBackupCloudRestore.BackColor = System.Drawing.Color.White
        Me.btnBackupCloudRestore.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackupCloudRestore.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackupCloudRestore.ForeColor = System.Drawing.Color.Teal
        Me.btnBackupCloudRestore.Location = New System.Drawing.Point(604, 293)
        Me.btnBackupCloudRestore.Name = "btnBackupCloudRestore"
        Me.btnBackupCloudRestore.Size = New System.Drawing.Size(86, 24)
        Me.btnBackupCloudRestore.TabIndex = 9
        Me.btnBackupCloudRestore.Text = "Restore NOW"
        Me.btnBackupCloudRestore.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.ForeColor = System.Drawing.Color.MediumBlue
        Me.Label10.Location = New System.Drawing.Point(102, 377)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(386, 15)
        Me.Label10.TabIndex = 551
        Me.Label10.Text = "Double-click on any Database Location field above to open the folder"
        '
        'btnBackupFldrClear
        '
        Me.btnBackupFldrClear.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBackupFldrClear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBackupFldrClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackupFldrClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackupFldrClear.ForeColor = System.Drawing.Color.MediumBlue
        Me.btnBackupFldrClear.Location = New System.Drawing.Point(574, 93)
        Me.btnBackupFldrClear.Name = "btnBackupFldrClear"
        Me.btnBackupFldrClear.Size = New System.Drawing.Size(24, 24)
        Me.btnBackupFldrClear.TabIndex = 3
        Me.btnBackupFldrClear.Text = "X"
        Me.btnBackupFldrClear.UseVisualStyleBackColor = False
        '
        'btnBackupCloudClear
        '
        Me.btnBackupCloudClear.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnBackupCloudClear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBackupCloudClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBackupCloudClear.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBackupCloudClear.ForeColor = System.Drawing.Color.Teal
        Me.btnBackupCloudClear.Location = New System.Drawing.Point(574, 233)
        Me.btnBackupCloudClear.Name = "btnBackupCloudClear"
        Me.btnBackupCloudClear.Size = New System.Drawing.Size(24, 24)
        Me.btnBackupCloudClear.TabIndex = 7
        Me.btnBackupCloudClear.Text = "X"
        Me.btnBackupCloudClear.UseVisualStyleBackColor = False
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(23, 432)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(112, 15)
        Me.Label12.TabIndex = 564
        Me.Label12.Text = "Display Forms As..."
        '
        'cboTablet
        '
        Me.cboTablet.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboTablet.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboTablet.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboTablet.BackColor = System.Drawing.Color.White
        Me.tblPanel1.SetColumnSpan(Me.cboTablet, 2)
        Me.cboTablet.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTablet.ForeColor = System.Drawing.Color.Black
        Me.cboTablet.FormattingEnabled = True
        Me.cboTablet.Location = New System.Drawing.Point(290, 428)
        Me.cboTablet.Name = "cboTablet"
        Me.cboTablet.Size = New System.Drawing.Size(172, 23)
        Me.cboTablet.TabIndex = 15
        '
        'dlgPrefs
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(764, 561)
        Me.ControlBox = False
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.MinimumSize = New System.Drawing.Size(780, 600)
        Me.Name = "dlgPrefs"
        Me.Text = "Update User Preferences"
        Me.tblPanel1.ResumeLayout(False)
        Me.tblPanel1.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.tblPanelBackup.ResumeLayout(False)
        Me.tblPanelBackup.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tblPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents btnBackColorDef As System.Windows.Forms.Button
    Friend WithEvents chkUseOutlook As System.Windows.Forms.CheckBox
    Friend WithEvents btnScanner As System.Windows.Forms.Button
    Friend WithEvents btnGridSelColorDef As System.Windows.Forms.Button
    Friend WithEvents cboProgBar As System.Windows.Forms.ComboBox
    Friend WithEvents txtAttachSize As System.Windows.Forms.TextBox
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnReqFldsDefClr As System.Windows.Forms.Button
    Friend WithEvents btnReqFldsColor As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkReqFldsBold As System.Windows.Forms.CheckBox
    Friend WithEvents btnBackColorCustom As System.Windows.Forms.Button
    Friend WithEvents btnGridSelColorCustom As System.Windows.Forms.Button
    Friend WithEvents chkTbls As System.Windows.Forms.CheckedListBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkSelectEmptyField As System.Windows.Forms.CheckBox
    Friend WithEvents chkPromptBatchEdit As System.Windows.Forms.CheckBox
    Friend WithEvents btnBatchEditColor As System.Windows.Forms.Button
    Friend WithEvents chkShowColors As System.Windows.Forms.CheckBox
    Friend WithEvents chkBatchAdd As System.Windows.Forms.CheckBox
    Friend WithEvents chkListOpts As System.Windows.Forms.CheckedListBox
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnOK As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepCustom As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents btnOptsAll As System.Windows.Forms.Button
    Friend WithEvents btnOptsNone As System.Windows.Forms.Button
    Friend WithEvents chkAttachSize As System.Windows.Forms.CheckBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents btnBatchEditColorDef As System.Windows.Forms.Button
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cboImageSize As System.Windows.Forms.ComboBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents btnWSAll As System.Windows.Forms.Button
    Friend WithEvents btnWSNone As System.Windows.Forms.Button
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents tblPanelBackup As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents txtBackupFolder As System.Windows.Forms.TextBox
    Friend WithEvents btnBackupFldrBrowse As System.Windows.Forms.Button
    Friend WithEvents chkBackup1 As System.Windows.Forms.CheckBox
    Friend WithEvents txtBackupCloud As System.Windows.Forms.TextBox
    Friend WithEvents btnBackupCloudBrowse As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkAppendDate As System.Windows.Forms.CheckBox
    Friend WithEvents chkBackup2 As System.Windows.Forms.CheckBox
    Friend WithEvents btnBackupFldrGo As System.Windows.Forms.Button
    Friend WithEvents btnBackupCloudGo As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtCurDatabase As System.Windows.Forms.TextBox
    Friend WithEvents btnBackupFldrRestore As System.Windows.Forms.Button
    Friend WithEvents btnBackupCloudRestore As System.Windows.Forms.Button
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents btnBackupFldrClear As System.Windows.Forms.Button
    Friend WithEvents btnBackupCloudClear As System.Windows.Forms.Button
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents cboTablet As ComboBox
    Friend WithEvents Label12 As Label
End Class
