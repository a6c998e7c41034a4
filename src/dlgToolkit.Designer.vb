Partial Class dlgToolkit
    Inherits baseDlg

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgToolkit))
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.btnRunGenUtil = New System.Windows.Forms.Button()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.lstGenUtils = New System.Windows.Forms.ListBox()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.chkCountLinesSummary = New System.Windows.Forms.CheckBox()
        Me.btnCountCodeLines = New System.Windows.Forms.Button()
        Me.btnFRNewProject = New System.Windows.Forms.Button()
        Me.lblProjectPath = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.btnFRReformat = New System.Windows.Forms.Button()
        Me.btnFROpenProj = New System.Windows.Forms.Button()
        Me.btnFRSaveProject = New System.Windows.Forms.Button()
        Me.btnFRDelete = New System.Windows.Forms.Button()
        Me.btnFRAddText = New System.Windows.Forms.Button()
        Me.btnFRRun = New System.Windows.Forms.Button()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.lstFRText = New System.Windows.Forms.ListBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.btnFRBrowseFldr = New System.Windows.Forms.Button()
        Me.txtFRFolder = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.btnExclude = New System.Windows.Forms.Button()
        Me.btnASP = New System.Windows.Forms.Button()
        Me.btnClearFileTypes = New System.Windows.Forms.Button()
        Me.btnSearchFldrDel = New System.Windows.Forms.Button()
        Me.btnCSNet = New System.Windows.Forms.Button()
        Me.btnSearchFldrAdd = New System.Windows.Forms.Button()
        Me.btnVBNet = New System.Windows.Forms.Button()
        Me.btnCodeSearchRun = New System.Windows.Forms.Button()
        Me.btnVB6 = New System.Windows.Forms.Button()
        Me.txtFolder = New System.Windows.Forms.TextBox()
        Me.lstExcludeFolders = New System.Windows.Forms.ListBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.chkCase = New System.Windows.Forms.CheckBox()
        Me.chkSpaces = New System.Windows.Forms.CheckBox()
        Me.chkSubFldrs = New System.Windows.Forms.CheckBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.txtTypes = New System.Windows.Forms.TextBox()
        Me.chkExclude = New System.Windows.Forms.CheckBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.chkExcludeFldrs = New System.Windows.Forms.CheckBox()
        Me.btnSearchFolder = New System.Windows.Forms.Button()
        Me.txtItems = New System.Windows.Forms.TextBox()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.btnDBUtility = New System.Windows.Forms.Button()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.btnVerify2 = New System.Windows.Forms.Button()
        Me.btnPwd2 = New System.Windows.Forms.Button()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.txtPath2 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnBrowse2 = New System.Windows.Forms.Button()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.txtPwd2 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.txtLogin2 = New System.Windows.Forms.TextBox()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.cboDBUtility = New System.Windows.Forms.ComboBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.btnVerify1 = New System.Windows.Forms.Button()
        Me.btnPwd1 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtLogin1 = New System.Windows.Forms.TextBox()
        Me.txtPwd1 = New System.Windows.Forms.TextBox()
        Me.txtPath1 = New System.Windows.Forms.TextBox()
        Me.btnBrowse1 = New System.Windows.Forms.Button()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.btnFileReaderRun = New System.Windows.Forms.Button()
        Me.btnFileReaderBrowse = New System.Windows.Forms.Button()
        Me.txtFileReaderFolder = New System.Windows.Forms.TextBox()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.lblClrSingle = New System.Windows.Forms.Label()
        Me.lblClrChild = New System.Windows.Forms.Label()
        Me.lblClrParent = New System.Windows.Forms.Label()
        Me.lblClrSystem = New System.Windows.Forms.Label()
        Me.btnTableRelClear = New System.Windows.Forms.Button()
        Me.btnTableRel = New System.Windows.Forms.Button()
        Me.btnRelExclude = New System.Windows.Forms.Button()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lstRelExclude = New System.Windows.Forms.ListBox()
        Me.btnRelInclude = New System.Windows.Forms.Button()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.lstRelInclude = New System.Windows.Forms.ListBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.TabControl1.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(12, 39)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(784, 398)
        Me.TabControl1.TabIndex = 1
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.btnRunGenUtil)
        Me.TabPage6.Controls.Add(Me.Label26)
        Me.TabPage6.Controls.Add(Me.lstGenUtils)
        Me.TabPage6.Location = New System.Drawing.Point(4, 24)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(776, 370)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "General Utilities"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'btnRunGenUtil
        '
        Me.btnRunGenUtil.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRunGenUtil.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRunGenUtil.ForeColor = System.Drawing.Color.Black
        Me.btnRunGenUtil.Location = New System.Drawing.Point(650, 18)
        Me.btnRunGenUtil.Name = "btnRunGenUtil"
        Me.btnRunGenUtil.Size = New System.Drawing.Size(102, 33)
        Me.btnRunGenUtil.TabIndex = 49
        Me.btnRunGenUtil.Text = "Run Utility"
        Me.btnRunGenUtil.UseVisualStyleBackColor = False
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.BackColor = System.Drawing.Color.Transparent
        Me.Label26.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.ForeColor = System.Drawing.Color.Black
        Me.Label26.Location = New System.Drawing.Point(35, 24)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(280, 15)
        Me.Label26.TabIndex = 48
        Me.Label26.Text = "Select a utility from the list and click 'Run Utility'"
        '
        'lstGenUtils
        '
        Me.lstGenUtils.BackColor = System.Drawing.Color.White
        Me.lstGenUtils.ForeColor = System.Drawing.Color.Black
        Me.lstGenUtils.FormattingEnabled = True
        Me.lstGenUtils.ItemHeight = 15
        Me.lstGenUtils.Location = New System.Drawing.Point(38, 57)
        Me.lstGenUtils.Name = "lstGenUtils"
        Me.lstGenUtils.Size = New System.Drawing.Size(714, 289)
        Me.lstGenUtils.TabIndex = 46
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.chkCountLinesSummary)
        Me.TabPage1.Controls.Add(Me.btnCountCodeLines)
        Me.TabPage1.Controls.Add(Me.btnFRNewProject)
        Me.TabPage1.Controls.Add(Me.lblProjectPath)
        Me.TabPage1.Controls.Add(Me.Label4)
        Me.TabPage1.Controls.Add(Me.btnFRReformat)
        Me.TabPage1.Controls.Add(Me.btnFROpenProj)
        Me.TabPage1.Controls.Add(Me.btnFRSaveProject)
        Me.TabPage1.Controls.Add(Me.btnFRDelete)
        Me.TabPage1.Controls.Add(Me.btnFRAddText)
        Me.TabPage1.Controls.Add(Me.btnFRRun)
        Me.TabPage1.Controls.Add(Me.Label3)
        Me.TabPage1.Controls.Add(Me.lstFRText)
        Me.TabPage1.Controls.Add(Me.Label2)
        Me.TabPage1.Controls.Add(Me.btnFRBrowseFldr)
        Me.TabPage1.Controls.Add(Me.txtFRFolder)
        Me.TabPage1.Controls.Add(Me.Label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(776, 370)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Code Find & Replace"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'chkCountLinesSummary
        '
        Me.chkCountLinesSummary.AutoSize = True
        Me.chkCountLinesSummary.BackColor = System.Drawing.Color.Transparent
        Me.chkCountLinesSummary.ForeColor = System.Drawing.Color.Black
        Me.chkCountLinesSummary.Location = New System.Drawing.Point(291, 262)
        Me.chkCountLinesSummary.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkCountLinesSummary.Name = "chkCountLinesSummary"
        Me.chkCountLinesSummary.Size = New System.Drawing.Size(152, 19)
        Me.chkCountLinesSummary.TabIndex = 8
        Me.chkCountLinesSummary.Text = "Summary Results Only"
        Me.chkCountLinesSummary.UseVisualStyleBackColor = False
        '
        'btnCountCodeLines
        '
        Me.btnCountCodeLines.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCountCodeLines.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCountCodeLines.ForeColor = System.Drawing.Color.Black
        Me.btnCountCodeLines.Location = New System.Drawing.Point(453, 295)
        Me.btnCountCodeLines.Name = "btnCountCodeLines"
        Me.btnCountCodeLines.Size = New System.Drawing.Size(130, 35)
        Me.btnCountCodeLines.TabIndex = 9
        Me.btnCountCodeLines.Text = "Count Code Lines"
        Me.btnCountCodeLines.UseVisualStyleBackColor = False
        '
        'btnFRNewProject
        '
        Me.btnFRNewProject.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFRNewProject.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFRNewProject.ForeColor = System.Drawing.Color.Black
        Me.btnFRNewProject.Location = New System.Drawing.Point(655, 253)
        Me.btnFRNewProject.Name = "btnFRNewProject"
        Me.btnFRNewProject.Size = New System.Drawing.Size(95, 35)
        Me.btnFRNewProject.TabIndex = 6
        Me.btnFRNewProject.Text = "New Project"
        Me.btnFRNewProject.UseVisualStyleBackColor = False
        '
        'lblProjectPath
        '
        Me.lblProjectPath.ForeColor = System.Drawing.Color.DimGray
        Me.lblProjectPath.Location = New System.Drawing.Point(27, 333)
        Me.lblProjectPath.Name = "lblProjectPath"
        Me.lblProjectPath.Size = New System.Drawing.Size(723, 22)
        Me.lblProjectPath.TabIndex = 10
        Me.lblProjectPath.Text = "No Project Open"
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(27, 305)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(76, 15)
        Me.Label4.TabIndex = 9
        Me.Label4.Text = "Project Path:"
        '
        'btnFRReformat
        '
        Me.btnFRReformat.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFRReformat.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFRReformat.ForeColor = System.Drawing.Color.Black
        Me.btnFRReformat.Location = New System.Drawing.Point(204, 253)
        Me.btnFRReformat.Name = "btnFRReformat"
        Me.btnFRReformat.Size = New System.Drawing.Size(81, 35)
        Me.btnFRReformat.TabIndex = 3
        Me.btnFRReformat.Text = "Reformat"
        Me.btnFRReformat.UseVisualStyleBackColor = False
        '
        'btnFROpenProj
        '
        Me.btnFROpenProj.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFROpenProj.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFROpenProj.ForeColor = System.Drawing.Color.Black
        Me.btnFROpenProj.Location = New System.Drawing.Point(453, 253)
        Me.btnFROpenProj.Name = "btnFROpenProj"
        Me.btnFROpenProj.Size = New System.Drawing.Size(95, 35)
        Me.btnFROpenProj.TabIndex = 4
        Me.btnFROpenProj.Text = "Open Project"
        Me.btnFROpenProj.UseVisualStyleBackColor = False
        '
        'btnFRSaveProject
        '
        Me.btnFRSaveProject.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFRSaveProject.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFRSaveProject.ForeColor = System.Drawing.Color.Black
        Me.btnFRSaveProject.Location = New System.Drawing.Point(554, 253)
        Me.btnFRSaveProject.Name = "btnFRSaveProject"
        Me.btnFRSaveProject.Size = New System.Drawing.Size(95, 35)
        Me.btnFRSaveProject.TabIndex = 5
        Me.btnFRSaveProject.Text = "Save Project"
        Me.btnFRSaveProject.UseVisualStyleBackColor = False
        '
        'btnFRDelete
        '
        Me.btnFRDelete.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFRDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFRDelete.ForeColor = System.Drawing.Color.Black
        Me.btnFRDelete.Location = New System.Drawing.Point(117, 253)
        Me.btnFRDelete.Name = "btnFRDelete"
        Me.btnFRDelete.Size = New System.Drawing.Size(81, 35)
        Me.btnFRDelete.TabIndex = 2
        Me.btnFRDelete.Text = "Delete Text"
        Me.btnFRDelete.UseVisualStyleBackColor = False
        '
        'btnFRAddText
        '
        Me.btnFRAddText.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFRAddText.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFRAddText.ForeColor = System.Drawing.Color.Black
        Me.btnFRAddText.Location = New System.Drawing.Point(30, 253)
        Me.btnFRAddText.Name = "btnFRAddText"
        Me.btnFRAddText.Size = New System.Drawing.Size(81, 35)
        Me.btnFRAddText.TabIndex = 1
        Me.btnFRAddText.Text = "Add Text"
        Me.btnFRAddText.UseVisualStyleBackColor = False
        '
        'btnFRRun
        '
        Me.btnFRRun.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFRRun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFRRun.ForeColor = System.Drawing.Color.Black
        Me.btnFRRun.Location = New System.Drawing.Point(620, 295)
        Me.btnFRRun.Name = "btnFRRun"
        Me.btnFRRun.Size = New System.Drawing.Size(130, 35)
        Me.btnFRRun.TabIndex = 7
        Me.btnFRRun.Text = "Find && Replace"
        Me.btnFRRun.UseVisualStyleBackColor = False
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label3.Location = New System.Drawing.Point(190, 75)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(229, 15)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "NOTE:  Only .vb file types will be affected"
        '
        'lstFRText
        '
        Me.lstFRText.BackColor = System.Drawing.Color.White
        Me.lstFRText.Font = New System.Drawing.Font("Consolas", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstFRText.ForeColor = System.Drawing.Color.Black
        Me.lstFRText.FormattingEnabled = True
        Me.lstFRText.ItemHeight = 15
        Me.lstFRText.Location = New System.Drawing.Point(34, 96)
        Me.lstFRText.Name = "lstFRText"
        Me.lstFRText.Size = New System.Drawing.Size(716, 139)
        Me.lstFRText.TabIndex = 8
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(31, 75)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(144, 15)
        Me.Label2.TabIndex = 3
        Me.Label2.Text = "Values to Find && Replace"
        '
        'btnFRBrowseFldr
        '
        Me.btnFRBrowseFldr.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFRBrowseFldr.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFRBrowseFldr.ForeColor = System.Drawing.Color.Black
        Me.btnFRBrowseFldr.Image = CType(resources.GetObject("btnFRBrowseFldr.Image"), System.Drawing.Image)
        Me.btnFRBrowseFldr.Location = New System.Drawing.Point(222, 8)
        Me.btnFRBrowseFldr.Name = "btnFRBrowseFldr"
        Me.btnFRBrowseFldr.Size = New System.Drawing.Size(28, 28)
        Me.btnFRBrowseFldr.TabIndex = 0
        Me.btnFRBrowseFldr.UseVisualStyleBackColor = False
        '
        'txtFRFolder
        '
        Me.txtFRFolder.BackColor = System.Drawing.Color.White
        Me.txtFRFolder.ForeColor = System.Drawing.Color.Black
        Me.txtFRFolder.Location = New System.Drawing.Point(34, 39)
        Me.txtFRFolder.Name = "txtFRFolder"
        Me.txtFRFolder.Size = New System.Drawing.Size(716, 21)
        Me.txtFRFolder.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(31, 15)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(185, 15)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "Choose Code Folder (Top Level)"
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.White
        Me.TabPage5.Controls.Add(Me.Label25)
        Me.TabPage5.Controls.Add(Me.btnExclude)
        Me.TabPage5.Controls.Add(Me.btnASP)
        Me.TabPage5.Controls.Add(Me.btnClearFileTypes)
        Me.TabPage5.Controls.Add(Me.btnSearchFldrDel)
        Me.TabPage5.Controls.Add(Me.btnCSNet)
        Me.TabPage5.Controls.Add(Me.btnSearchFldrAdd)
        Me.TabPage5.Controls.Add(Me.btnVBNet)
        Me.TabPage5.Controls.Add(Me.btnCodeSearchRun)
        Me.TabPage5.Controls.Add(Me.btnVB6)
        Me.TabPage5.Controls.Add(Me.txtFolder)
        Me.TabPage5.Controls.Add(Me.lstExcludeFolders)
        Me.TabPage5.Controls.Add(Me.Label20)
        Me.TabPage5.Controls.Add(Me.chkCase)
        Me.TabPage5.Controls.Add(Me.chkSpaces)
        Me.TabPage5.Controls.Add(Me.chkSubFldrs)
        Me.TabPage5.Controls.Add(Me.Label24)
        Me.TabPage5.Controls.Add(Me.txtTypes)
        Me.TabPage5.Controls.Add(Me.chkExclude)
        Me.TabPage5.Controls.Add(Me.Label22)
        Me.TabPage5.Controls.Add(Me.Label23)
        Me.TabPage5.Controls.Add(Me.chkExcludeFldrs)
        Me.TabPage5.Controls.Add(Me.btnSearchFolder)
        Me.TabPage5.Controls.Add(Me.txtItems)
        Me.TabPage5.ForeColor = System.Drawing.Color.Black
        Me.TabPage5.Location = New System.Drawing.Point(4, 24)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(776, 370)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Code Search"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.BackColor = System.Drawing.Color.Transparent
        Me.Label25.ForeColor = System.Drawing.Color.Black
        Me.Label25.Location = New System.Drawing.Point(35, 289)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(251, 15)
        Me.Label25.TabIndex = 44
        Me.Label25.Text = "Click the IDE Type for Default File Extensions"
        '
        'btnExclude
        '
        Me.btnExclude.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnExclude.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnExclude.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExclude.ForeColor = System.Drawing.Color.Black
        Me.btnExclude.Location = New System.Drawing.Point(358, 308)
        Me.btnExclude.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnExclude.Name = "btnExclude"
        Me.btnExclude.Size = New System.Drawing.Size(65, 32)
        Me.btnExclude.TabIndex = 12
        Me.btnExclude.Text = "EXCLUDE"
        Me.btnExclude.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnExclude.UseVisualStyleBackColor = False
        '
        'btnASP
        '
        Me.btnASP.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnASP.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnASP.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnASP.ForeColor = System.Drawing.Color.Black
        Me.btnASP.Location = New System.Drawing.Point(251, 308)
        Me.btnASP.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnASP.Name = "btnASP"
        Me.btnASP.Size = New System.Drawing.Size(65, 32)
        Me.btnASP.TabIndex = 11
        Me.btnASP.Text = "ASP"
        Me.btnASP.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnASP.UseVisualStyleBackColor = False
        '
        'btnClearFileTypes
        '
        Me.btnClearFileTypes.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnClearFileTypes.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnClearFileTypes.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearFileTypes.ForeColor = System.Drawing.Color.Black
        Me.btnClearFileTypes.Location = New System.Drawing.Point(429, 308)
        Me.btnClearFileTypes.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnClearFileTypes.Name = "btnClearFileTypes"
        Me.btnClearFileTypes.Size = New System.Drawing.Size(65, 32)
        Me.btnClearFileTypes.TabIndex = 13
        Me.btnClearFileTypes.Text = "Clear"
        Me.btnClearFileTypes.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnClearFileTypes.UseVisualStyleBackColor = False
        '
        'btnSearchFldrDel
        '
        Me.btnSearchFldrDel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSearchFldrDel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearchFldrDel.ForeColor = System.Drawing.Color.Black
        Me.btnSearchFldrDel.Location = New System.Drawing.Point(664, 51)
        Me.btnSearchFldrDel.Name = "btnSearchFldrDel"
        Me.btnSearchFldrDel.Size = New System.Drawing.Size(89, 28)
        Me.btnSearchFldrDel.TabIndex = 15
        Me.btnSearchFldrDel.Text = "Remove"
        Me.btnSearchFldrDel.UseVisualStyleBackColor = False
        '
        'btnCSNet
        '
        Me.btnCSNet.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCSNet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCSNet.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCSNet.ForeColor = System.Drawing.Color.Black
        Me.btnCSNet.Location = New System.Drawing.Point(180, 308)
        Me.btnCSNet.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnCSNet.Name = "btnCSNet"
        Me.btnCSNet.Size = New System.Drawing.Size(65, 32)
        Me.btnCSNet.TabIndex = 10
        Me.btnCSNet.Text = "C# (.NET)"
        Me.btnCSNet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnCSNet.UseVisualStyleBackColor = False
        '
        'btnSearchFldrAdd
        '
        Me.btnSearchFldrAdd.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSearchFldrAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearchFldrAdd.ForeColor = System.Drawing.Color.Black
        Me.btnSearchFldrAdd.Location = New System.Drawing.Point(532, 51)
        Me.btnSearchFldrAdd.Name = "btnSearchFldrAdd"
        Me.btnSearchFldrAdd.Size = New System.Drawing.Size(89, 28)
        Me.btnSearchFldrAdd.TabIndex = 14
        Me.btnSearchFldrAdd.Text = "Add Folder"
        Me.btnSearchFldrAdd.UseVisualStyleBackColor = False
        '
        'btnVBNet
        '
        Me.btnVBNet.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnVBNet.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVBNet.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVBNet.ForeColor = System.Drawing.Color.Black
        Me.btnVBNet.Location = New System.Drawing.Point(109, 308)
        Me.btnVBNet.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnVBNet.Name = "btnVBNet"
        Me.btnVBNet.Size = New System.Drawing.Size(65, 32)
        Me.btnVBNet.TabIndex = 9
        Me.btnVBNet.Text = "VB.NET"
        Me.btnVBNet.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnVBNet.UseVisualStyleBackColor = False
        '
        'btnCodeSearchRun
        '
        Me.btnCodeSearchRun.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnCodeSearchRun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnCodeSearchRun.ForeColor = System.Drawing.Color.Black
        Me.btnCodeSearchRun.Location = New System.Drawing.Point(557, 307)
        Me.btnCodeSearchRun.Name = "btnCodeSearchRun"
        Me.btnCodeSearchRun.Size = New System.Drawing.Size(167, 32)
        Me.btnCodeSearchRun.TabIndex = 17
        Me.btnCodeSearchRun.Text = "Run Code Search"
        Me.btnCodeSearchRun.UseVisualStyleBackColor = False
        '
        'btnVB6
        '
        Me.btnVB6.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnVB6.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVB6.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVB6.ForeColor = System.Drawing.Color.Black
        Me.btnVB6.Location = New System.Drawing.Point(38, 308)
        Me.btnVB6.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnVB6.Name = "btnVB6"
        Me.btnVB6.Size = New System.Drawing.Size(65, 32)
        Me.btnVB6.TabIndex = 8
        Me.btnVB6.Text = "VB 6"
        Me.btnVB6.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnVB6.UseVisualStyleBackColor = False
        '
        'txtFolder
        '
        Me.txtFolder.BackColor = System.Drawing.Color.White
        Me.txtFolder.ForeColor = System.Drawing.Color.Black
        Me.txtFolder.Location = New System.Drawing.Point(25, 85)
        Me.txtFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtFolder.Multiline = True
        Me.txtFolder.Name = "txtFolder"
        Me.txtFolder.Size = New System.Drawing.Size(490, 29)
        Me.txtFolder.TabIndex = 2
        '
        'lstExcludeFolders
        '
        Me.lstExcludeFolders.BackColor = System.Drawing.Color.White
        Me.lstExcludeFolders.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstExcludeFolders.ForeColor = System.Drawing.Color.Black
        Me.lstExcludeFolders.FormattingEnabled = True
        Me.lstExcludeFolders.ItemHeight = 14
        Me.lstExcludeFolders.Location = New System.Drawing.Point(532, 87)
        Me.lstExcludeFolders.Name = "lstExcludeFolders"
        Me.lstExcludeFolders.Size = New System.Drawing.Size(221, 200)
        Me.lstExcludeFolders.TabIndex = 16
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.BackColor = System.Drawing.Color.Transparent
        Me.Label20.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.ForeColor = System.Drawing.Color.Black
        Me.Label20.Location = New System.Drawing.Point(22, 22)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(416, 15)
        Me.Label20.TabIndex = 41
        Me.Label20.Text = "This utility finds all code lines that match the Search Text entered below."
        '
        'chkCase
        '
        Me.chkCase.AutoSize = True
        Me.chkCase.BackColor = System.Drawing.Color.Transparent
        Me.chkCase.ForeColor = System.Drawing.Color.Black
        Me.chkCase.Location = New System.Drawing.Point(313, 132)
        Me.chkCase.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkCase.Name = "chkCase"
        Me.chkCase.Size = New System.Drawing.Size(94, 19)
        Me.chkCase.TabIndex = 3
        Me.chkCase.Text = "Ignore Case"
        Me.chkCase.UseVisualStyleBackColor = False
        '
        'chkSpaces
        '
        Me.chkSpaces.AutoSize = True
        Me.chkSpaces.BackColor = System.Drawing.Color.Transparent
        Me.chkSpaces.ForeColor = System.Drawing.Color.Black
        Me.chkSpaces.Location = New System.Drawing.Point(413, 132)
        Me.chkSpaces.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkSpaces.Name = "chkSpaces"
        Me.chkSpaces.Size = New System.Drawing.Size(96, 19)
        Me.chkSpaces.TabIndex = 4
        Me.chkSpaces.Text = "Trim Spaces"
        Me.chkSpaces.UseVisualStyleBackColor = False
        '
        'chkSubFldrs
        '
        Me.chkSubFldrs.AutoSize = True
        Me.chkSubFldrs.BackColor = System.Drawing.Color.Transparent
        Me.chkSubFldrs.ForeColor = System.Drawing.Color.Black
        Me.chkSubFldrs.Location = New System.Drawing.Point(313, 58)
        Me.chkSubFldrs.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkSubFldrs.Name = "chkSubFldrs"
        Me.chkSubFldrs.Size = New System.Drawing.Size(152, 19)
        Me.chkSubFldrs.TabIndex = 1
        Me.chkSubFldrs.Text = "Include All Sub-Folders"
        Me.chkSubFldrs.UseVisualStyleBackColor = False
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.BackColor = System.Drawing.Color.Transparent
        Me.Label24.ForeColor = System.Drawing.Color.Black
        Me.Label24.Location = New System.Drawing.Point(35, 136)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(270, 15)
        Me.Label24.TabIndex = 2
        Me.Label24.Text = "Search Text (Separate values with a semi-colon)"
        '
        'txtTypes
        '
        Me.txtTypes.BackColor = System.Drawing.Color.White
        Me.txtTypes.ForeColor = System.Drawing.Color.Black
        Me.txtTypes.Location = New System.Drawing.Point(25, 239)
        Me.txtTypes.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtTypes.Multiline = True
        Me.txtTypes.Name = "txtTypes"
        Me.txtTypes.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtTypes.Size = New System.Drawing.Size(490, 37)
        Me.txtTypes.TabIndex = 7
        '
        'chkExclude
        '
        Me.chkExclude.AutoSize = True
        Me.chkExclude.BackColor = System.Drawing.Color.Transparent
        Me.chkExclude.ForeColor = System.Drawing.Color.Black
        Me.chkExclude.Location = New System.Drawing.Point(358, 212)
        Me.chkExclude.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkExclude.Name = "chkExclude"
        Me.chkExclude.Size = New System.Drawing.Size(151, 19)
        Me.chkExclude.TabIndex = 6
        Me.chkExclude.Text = "EXCLUDE types below"
        Me.chkExclude.UseVisualStyleBackColor = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.BackColor = System.Drawing.Color.Transparent
        Me.Label22.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.ForeColor = System.Drawing.Color.Black
        Me.Label22.Location = New System.Drawing.Point(35, 213)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(307, 15)
        Me.Label22.TabIndex = 34
        Me.Label22.Text = "File Types (Separate each with a comma... i.e. .txt, .xml)"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.BackColor = System.Drawing.Color.Transparent
        Me.Label23.ForeColor = System.Drawing.Color.Black
        Me.Label23.Location = New System.Drawing.Point(66, 59)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(147, 15)
        Me.Label23.TabIndex = 1
        Me.Label23.Text = "Choose Folder To Search"
        '
        'chkExcludeFldrs
        '
        Me.chkExcludeFldrs.AutoSize = True
        Me.chkExcludeFldrs.BackColor = System.Drawing.Color.Transparent
        Me.chkExcludeFldrs.ForeColor = System.Drawing.Color.Black
        Me.chkExcludeFldrs.Location = New System.Drawing.Point(532, 25)
        Me.chkExcludeFldrs.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.chkExcludeFldrs.Name = "chkExcludeFldrs"
        Me.chkExcludeFldrs.Size = New System.Drawing.Size(114, 19)
        Me.chkExcludeFldrs.TabIndex = 0
        Me.chkExcludeFldrs.Text = "Exclude Folders"
        Me.chkExcludeFldrs.UseVisualStyleBackColor = False
        '
        'btnSearchFolder
        '
        Me.btnSearchFolder.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnSearchFolder.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnSearchFolder.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSearchFolder.Image = CType(resources.GetObject("btnSearchFolder.Image"), System.Drawing.Image)
        Me.btnSearchFolder.Location = New System.Drawing.Point(28, 50)
        Me.btnSearchFolder.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnSearchFolder.Name = "btnSearchFolder"
        Me.btnSearchFolder.Size = New System.Drawing.Size(28, 28)
        Me.btnSearchFolder.TabIndex = 0
        Me.btnSearchFolder.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnSearchFolder.UseVisualStyleBackColor = False
        '
        'txtItems
        '
        Me.txtItems.BackColor = System.Drawing.Color.White
        Me.txtItems.ForeColor = System.Drawing.Color.Black
        Me.txtItems.Location = New System.Drawing.Point(25, 159)
        Me.txtItems.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.txtItems.Multiline = True
        Me.txtItems.Name = "txtItems"
        Me.txtItems.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtItems.Size = New System.Drawing.Size(490, 39)
        Me.txtItems.TabIndex = 5
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.btnDBUtility)
        Me.TabPage3.Controls.Add(Me.Panel2)
        Me.TabPage3.Controls.Add(Me.cboDBUtility)
        Me.TabPage3.Controls.Add(Me.Panel3)
        Me.TabPage3.Controls.Add(Me.Label10)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(776, 370)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Database Utilities"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'btnDBUtility
        '
        Me.btnDBUtility.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnDBUtility.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDBUtility.ForeColor = System.Drawing.Color.Black
        Me.btnDBUtility.Location = New System.Drawing.Point(572, 46)
        Me.btnDBUtility.Name = "btnDBUtility"
        Me.btnDBUtility.Size = New System.Drawing.Size(167, 35)
        Me.btnDBUtility.TabIndex = 3
        Me.btnDBUtility.Text = "Run Database Utility"
        Me.btnDBUtility.UseVisualStyleBackColor = False
        '
        'Panel2
        '
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.btnVerify2)
        Me.Panel2.Controls.Add(Me.btnPwd2)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.txtPath2)
        Me.Panel2.Controls.Add(Me.Label12)
        Me.Panel2.Controls.Add(Me.btnBrowse2)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.txtPwd2)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.txtLogin2)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Location = New System.Drawing.Point(33, 218)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(706, 125)
        Me.Panel2.TabIndex = 2
        '
        'btnVerify2
        '
        Me.btnVerify2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnVerify2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVerify2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVerify2.Image = CType(resources.GetObject("btnVerify2.Image"), System.Drawing.Image)
        Me.btnVerify2.Location = New System.Drawing.Point(658, 88)
        Me.btnVerify2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnVerify2.Name = "btnVerify2"
        Me.btnVerify2.Size = New System.Drawing.Size(28, 28)
        Me.btnVerify2.TabIndex = 4
        Me.btnVerify2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnVerify2.UseVisualStyleBackColor = False
        '
        'btnPwd2
        '
        Me.btnPwd2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnPwd2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPwd2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPwd2.Image = CType(resources.GetObject("btnPwd2.Image"), System.Drawing.Image)
        Me.btnPwd2.Location = New System.Drawing.Point(658, 58)
        Me.btnPwd2.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnPwd2.Name = "btnPwd2"
        Me.btnPwd2.Size = New System.Drawing.Size(28, 28)
        Me.btnPwd2.TabIndex = 2
        Me.btnPwd2.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnPwd2.UseVisualStyleBackColor = False
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label16.Location = New System.Drawing.Point(156, 13)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(385, 14)
        Me.Label16.TabIndex = 23
        Me.Label16.Text = "For SQL enter login/password or leave empty to use Windows Authentication."
        '
        'txtPath2
        '
        Me.txtPath2.BackColor = System.Drawing.Color.White
        Me.txtPath2.ForeColor = System.Drawing.Color.Black
        Me.txtPath2.Location = New System.Drawing.Point(159, 90)
        Me.txtPath2.Name = "txtPath2"
        Me.txtPath2.ReadOnly = True
        Me.txtPath2.Size = New System.Drawing.Size(493, 21)
        Me.txtPath2.TabIndex = 19
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 14.25!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(14, 22)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(88, 23)
        Me.Label12.TabIndex = 27
        Me.Label12.Text = "Source 2"
        '
        'btnBrowse2
        '
        Me.btnBrowse2.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBrowse2.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowse2.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse2.Location = New System.Drawing.Point(87, 89)
        Me.btnBrowse2.Name = "btnBrowse2"
        Me.btnBrowse2.Size = New System.Drawing.Size(66, 24)
        Me.btnBrowse2.TabIndex = 3
        Me.btnBrowse2.Text = "Browse"
        Me.btnBrowse2.UseVisualStyleBackColor = False
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.Location = New System.Drawing.Point(156, 31)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(303, 14)
        Me.Label13.TabIndex = 26
        Me.Label13.Text = "For Access or Excel, enter a password, if source requires it."
        '
        'txtPwd2
        '
        Me.txtPwd2.BackColor = System.Drawing.Color.White
        Me.txtPwd2.ForeColor = System.Drawing.Color.Black
        Me.txtPwd2.Location = New System.Drawing.Point(479, 60)
        Me.txtPwd2.Name = "txtPwd2"
        Me.txtPwd2.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd2.Size = New System.Drawing.Size(173, 21)
        Me.txtPwd2.TabIndex = 1
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label14.Location = New System.Drawing.Point(408, 63)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(63, 15)
        Me.Label14.TabIndex = 25
        Me.Label14.Text = "Password"
        '
        'txtLogin2
        '
        Me.txtLogin2.BackColor = System.Drawing.Color.White
        Me.txtLogin2.ForeColor = System.Drawing.Color.Black
        Me.txtLogin2.Location = New System.Drawing.Point(159, 60)
        Me.txtLogin2.Name = "txtLogin2"
        Me.txtLogin2.Size = New System.Drawing.Size(205, 21)
        Me.txtLogin2.TabIndex = 0
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label15.Location = New System.Drawing.Point(113, 63)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(38, 15)
        Me.Label15.TabIndex = 24
        Me.Label15.Text = "Login"
        '
        'cboDBUtility
        '
        Me.cboDBUtility.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDBUtility.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDBUtility.BackColor = System.Drawing.Color.White
        Me.cboDBUtility.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDBUtility.ForeColor = System.Drawing.Color.Black
        Me.cboDBUtility.FormattingEnabled = True
        Me.cboDBUtility.Location = New System.Drawing.Point(33, 53)
        Me.cboDBUtility.Name = "cboDBUtility"
        Me.cboDBUtility.Size = New System.Drawing.Size(517, 23)
        Me.cboDBUtility.TabIndex = 0
        '
        'Panel3
        '
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.btnVerify1)
        Me.Panel3.Controls.Add(Me.btnPwd1)
        Me.Panel3.Controls.Add(Me.Label7)
        Me.Panel3.Controls.Add(Me.Label5)
        Me.Panel3.Controls.Add(Me.Label6)
        Me.Panel3.Controls.Add(Me.Label8)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.txtLogin1)
        Me.Panel3.Controls.Add(Me.txtPwd1)
        Me.Panel3.Controls.Add(Me.txtPath1)
        Me.Panel3.Controls.Add(Me.btnBrowse1)
        Me.Panel3.Location = New System.Drawing.Point(33, 87)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(706, 125)
        Me.Panel3.TabIndex = 1
        '
        'btnVerify1
        '
        Me.btnVerify1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnVerify1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnVerify1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVerify1.Image = CType(resources.GetObject("btnVerify1.Image"), System.Drawing.Image)
        Me.btnVerify1.Location = New System.Drawing.Point(658, 83)
        Me.btnVerify1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnVerify1.Name = "btnVerify1"
        Me.btnVerify1.Size = New System.Drawing.Size(28, 28)
        Me.btnVerify1.TabIndex = 4
        Me.btnVerify1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnVerify1.UseVisualStyleBackColor = False
        '
        'btnPwd1
        '
        Me.btnPwd1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnPwd1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnPwd1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPwd1.Image = CType(resources.GetObject("btnPwd1.Image"), System.Drawing.Image)
        Me.btnPwd1.Location = New System.Drawing.Point(658, 52)
        Me.btnPwd1.Margin = New System.Windows.Forms.Padding(3, 4, 3, 4)
        Me.btnPwd1.Name = "btnPwd1"
        Me.btnPwd1.Size = New System.Drawing.Size(28, 28)
        Me.btnPwd1.TabIndex = 2
        Me.btnPwd1.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.btnPwd1.UseVisualStyleBackColor = False
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Arial", 14.25!, CType((System.Drawing.FontStyle.Italic Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label7.Location = New System.Drawing.Point(14, 17)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(88, 23)
        Me.Label7.TabIndex = 14
        Me.Label7.Text = "Source 1"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.Location = New System.Drawing.Point(156, 26)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(303, 14)
        Me.Label5.TabIndex = 12
        Me.Label5.Text = "For Access or Excel, enter a password, if source requires it."
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label6.Location = New System.Drawing.Point(408, 58)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(63, 15)
        Me.Label6.TabIndex = 11
        Me.Label6.Text = "Password"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label8.Location = New System.Drawing.Point(113, 58)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(38, 15)
        Me.Label8.TabIndex = 10
        Me.Label8.Text = "Login"
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(156, 8)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(385, 14)
        Me.Label9.TabIndex = 9
        Me.Label9.Text = "For SQL enter login/password or leave empty to use Windows Authentication."
        '
        'txtLogin1
        '
        Me.txtLogin1.BackColor = System.Drawing.Color.White
        Me.txtLogin1.ForeColor = System.Drawing.Color.Black
        Me.txtLogin1.Location = New System.Drawing.Point(159, 55)
        Me.txtLogin1.Name = "txtLogin1"
        Me.txtLogin1.Size = New System.Drawing.Size(205, 21)
        Me.txtLogin1.TabIndex = 0
        '
        'txtPwd1
        '
        Me.txtPwd1.BackColor = System.Drawing.Color.White
        Me.txtPwd1.ForeColor = System.Drawing.Color.Black
        Me.txtPwd1.Location = New System.Drawing.Point(479, 55)
        Me.txtPwd1.Name = "txtPwd1"
        Me.txtPwd1.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPwd1.Size = New System.Drawing.Size(173, 21)
        Me.txtPwd1.TabIndex = 1
        '
        'txtPath1
        '
        Me.txtPath1.BackColor = System.Drawing.Color.White
        Me.txtPath1.ForeColor = System.Drawing.Color.Black
        Me.txtPath1.Location = New System.Drawing.Point(159, 85)
        Me.txtPath1.Name = "txtPath1"
        Me.txtPath1.ReadOnly = True
        Me.txtPath1.Size = New System.Drawing.Size(493, 21)
        Me.txtPath1.TabIndex = 4
        '
        'btnBrowse1
        '
        Me.btnBrowse1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnBrowse1.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnBrowse1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnBrowse1.Location = New System.Drawing.Point(87, 84)
        Me.btnBrowse1.Name = "btnBrowse1"
        Me.btnBrowse1.Size = New System.Drawing.Size(66, 24)
        Me.btnBrowse1.TabIndex = 3
        Me.btnBrowse1.Text = "Browse"
        Me.btnBrowse1.UseVisualStyleBackColor = False
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(41, 12)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(709, 41)
        Me.Label10.TabIndex = 13
        Me.Label10.Text = "Choose the Utility from the drop-down list, enter the required Source information" & _
    ", then click 'Run Utility'." & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "The results will be displayed in a new Excel s" & _
    "preadsheet."
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.btnFileReaderRun)
        Me.TabPage4.Controls.Add(Me.btnFileReaderBrowse)
        Me.TabPage4.Controls.Add(Me.txtFileReaderFolder)
        Me.TabPage4.Controls.Add(Me.Label21)
        Me.TabPage4.Location = New System.Drawing.Point(4, 24)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(776, 370)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "File Reader"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'btnFileReaderRun
        '
        Me.btnFileReaderRun.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFileReaderRun.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFileReaderRun.ForeColor = System.Drawing.Color.Black
        Me.btnFileReaderRun.Location = New System.Drawing.Point(313, 101)
        Me.btnFileReaderRun.Name = "btnFileReaderRun"
        Me.btnFileReaderRun.Size = New System.Drawing.Size(167, 35)
        Me.btnFileReaderRun.TabIndex = 1
        Me.btnFileReaderRun.Text = "Run File Reader"
        Me.btnFileReaderRun.UseVisualStyleBackColor = False
        '
        'btnFileReaderBrowse
        '
        Me.btnFileReaderBrowse.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnFileReaderBrowse.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFileReaderBrowse.ForeColor = System.Drawing.Color.Black
        Me.btnFileReaderBrowse.Image = CType(resources.GetObject("btnFileReaderBrowse.Image"), System.Drawing.Image)
        Me.btnFileReaderBrowse.Location = New System.Drawing.Point(23, 38)
        Me.btnFileReaderBrowse.Name = "btnFileReaderBrowse"
        Me.btnFileReaderBrowse.Size = New System.Drawing.Size(28, 28)
        Me.btnFileReaderBrowse.TabIndex = 0
        Me.btnFileReaderBrowse.UseVisualStyleBackColor = False
        '
        'txtFileReaderFolder
        '
        Me.txtFileReaderFolder.BackColor = System.Drawing.Color.White
        Me.txtFileReaderFolder.ForeColor = System.Drawing.Color.Black
        Me.txtFileReaderFolder.Location = New System.Drawing.Point(55, 42)
        Me.txtFileReaderFolder.Name = "txtFileReaderFolder"
        Me.txtFileReaderFolder.Size = New System.Drawing.Size(704, 21)
        Me.txtFileReaderFolder.TabIndex = 2
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(20, 14)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(496, 15)
        Me.Label21.TabIndex = 15
        Me.Label21.Text = "Choose Top Directory; all files and subfolders will be compiled into an Excel spr" & _
    "eadsheet."
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Label19)
        Me.TabPage2.Controls.Add(Me.Label18)
        Me.TabPage2.Controls.Add(Me.lblClrSingle)
        Me.TabPage2.Controls.Add(Me.lblClrChild)
        Me.TabPage2.Controls.Add(Me.lblClrParent)
        Me.TabPage2.Controls.Add(Me.lblClrSystem)
        Me.TabPage2.Controls.Add(Me.btnTableRelClear)
        Me.TabPage2.Controls.Add(Me.btnTableRel)
        Me.TabPage2.Controls.Add(Me.btnRelExclude)
        Me.TabPage2.Controls.Add(Me.Label17)
        Me.TabPage2.Controls.Add(Me.lstRelExclude)
        Me.TabPage2.Controls.Add(Me.btnRelInclude)
        Me.TabPage2.Controls.Add(Me.Label11)
        Me.TabPage2.Controls.Add(Me.lstRelInclude)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Size = New System.Drawing.Size(776, 370)
        Me.TabPage2.TabIndex = 6
        Me.TabPage2.Text = "Table Relationships"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.BackColor = System.Drawing.Color.Transparent
        Me.Label19.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.ForeColor = System.Drawing.Color.Black
        Me.Label19.Location = New System.Drawing.Point(356, 30)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(236, 15)
        Me.Label19.TabIndex = 60
        Me.Label19.Text = "Double-click on a Folder path to remove it"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.BackColor = System.Drawing.Color.Transparent
        Me.Label18.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label18.ForeColor = System.Drawing.Color.Black
        Me.Label18.Location = New System.Drawing.Point(28, 326)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(396, 15)
        Me.Label18.TabIndex = 59
        Me.Label18.Text = "Double-click on a color to change it; each is used in the Excel workbook"
        '
        'lblClrSingle
        '
        Me.lblClrSingle.BackColor = System.Drawing.Color.Plum
        Me.lblClrSingle.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblClrSingle.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblClrSingle.Location = New System.Drawing.Point(138, 289)
        Me.lblClrSingle.Name = "lblClrSingle"
        Me.lblClrSingle.Size = New System.Drawing.Size(77, 26)
        Me.lblClrSingle.TabIndex = 58
        Me.lblClrSingle.Text = "Single"
        Me.lblClrSingle.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblClrChild
        '
        Me.lblClrChild.BackColor = System.Drawing.Color.LightCyan
        Me.lblClrChild.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblClrChild.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblClrChild.Location = New System.Drawing.Point(326, 289)
        Me.lblClrChild.Name = "lblClrChild"
        Me.lblClrChild.Size = New System.Drawing.Size(77, 26)
        Me.lblClrChild.TabIndex = 57
        Me.lblClrChild.Text = "Child"
        Me.lblClrChild.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblClrParent
        '
        Me.lblClrParent.BackColor = System.Drawing.Color.DarkCyan
        Me.lblClrParent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblClrParent.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblClrParent.ForeColor = System.Drawing.Color.White
        Me.lblClrParent.Location = New System.Drawing.Point(232, 289)
        Me.lblClrParent.Name = "lblClrParent"
        Me.lblClrParent.Size = New System.Drawing.Size(77, 26)
        Me.lblClrParent.TabIndex = 56
        Me.lblClrParent.Text = "Parent"
        Me.lblClrParent.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblClrSystem
        '
        Me.lblClrSystem.BackColor = System.Drawing.Color.Purple
        Me.lblClrSystem.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblClrSystem.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.lblClrSystem.ForeColor = System.Drawing.Color.White
        Me.lblClrSystem.Location = New System.Drawing.Point(44, 289)
        Me.lblClrSystem.Name = "lblClrSystem"
        Me.lblClrSystem.Size = New System.Drawing.Size(77, 26)
        Me.lblClrSystem.TabIndex = 55
        Me.lblClrSystem.Text = "System"
        Me.lblClrSystem.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'btnTableRelClear
        '
        Me.btnTableRelClear.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnTableRelClear.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTableRelClear.ForeColor = System.Drawing.Color.Black
        Me.btnTableRelClear.Location = New System.Drawing.Point(629, 14)
        Me.btnTableRelClear.Name = "btnTableRelClear"
        Me.btnTableRelClear.Size = New System.Drawing.Size(121, 35)
        Me.btnTableRelClear.TabIndex = 5
        Me.btnTableRelClear.Text = "Clear Folder Lists"
        Me.btnTableRelClear.UseVisualStyleBackColor = False
        '
        'btnTableRel
        '
        Me.btnTableRel.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnTableRel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnTableRel.ForeColor = System.Drawing.Color.Black
        Me.btnTableRel.Location = New System.Drawing.Point(531, 289)
        Me.btnTableRel.Name = "btnTableRel"
        Me.btnTableRel.Size = New System.Drawing.Size(219, 35)
        Me.btnTableRel.TabIndex = 4
        Me.btnTableRel.Text = "Create Table Documentation"
        Me.btnTableRel.UseVisualStyleBackColor = False
        '
        'btnRelExclude
        '
        Me.btnRelExclude.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRelExclude.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRelExclude.ForeColor = System.Drawing.Color.Black
        Me.btnRelExclude.Location = New System.Drawing.Point(240, 172)
        Me.btnRelExclude.Name = "btnRelExclude"
        Me.btnRelExclude.Size = New System.Drawing.Size(77, 35)
        Me.btnRelExclude.TabIndex = 2
        Me.btnRelExclude.Text = "Browse"
        Me.btnRelExclude.UseVisualStyleBackColor = False
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.BackColor = System.Drawing.Color.Transparent
        Me.Label17.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label17.ForeColor = System.Drawing.Color.Black
        Me.Label17.Location = New System.Drawing.Point(25, 182)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(155, 15)
        Me.Label17.TabIndex = 54
        Me.Label17.Text = "Choose Folders to Exclude"
        '
        'lstRelExclude
        '
        Me.lstRelExclude.BackColor = System.Drawing.Color.White
        Me.lstRelExclude.ForeColor = System.Drawing.Color.Black
        Me.lstRelExclude.FormattingEnabled = True
        Me.lstRelExclude.ItemHeight = 15
        Me.lstRelExclude.Location = New System.Drawing.Point(28, 213)
        Me.lstRelExclude.Name = "lstRelExclude"
        Me.lstRelExclude.Size = New System.Drawing.Size(722, 64)
        Me.lstRelExclude.TabIndex = 3
        '
        'btnRelInclude
        '
        Me.btnRelInclude.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnRelInclude.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnRelInclude.ForeColor = System.Drawing.Color.Black
        Me.btnRelInclude.Location = New System.Drawing.Point(240, 14)
        Me.btnRelInclude.Name = "btnRelInclude"
        Me.btnRelInclude.Size = New System.Drawing.Size(77, 35)
        Me.btnRelInclude.TabIndex = 0
        Me.btnRelInclude.Text = "Browse"
        Me.btnRelInclude.UseVisualStyleBackColor = False
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.BackColor = System.Drawing.Color.Transparent
        Me.Label11.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label11.ForeColor = System.Drawing.Color.Black
        Me.Label11.Location = New System.Drawing.Point(25, 30)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(195, 15)
        Me.Label11.TabIndex = 51
        Me.Label11.Text = "Choose the Code Folders to Read"
        '
        'lstRelInclude
        '
        Me.lstRelInclude.BackColor = System.Drawing.Color.White
        Me.lstRelInclude.ForeColor = System.Drawing.Color.Black
        Me.lstRelInclude.FormattingEnabled = True
        Me.lstRelInclude.ItemHeight = 15
        Me.lstRelInclude.Location = New System.Drawing.Point(28, 55)
        Me.lstRelInclude.Name = "lstRelInclude"
        Me.lstRelInclude.Size = New System.Drawing.Size(722, 109)
        Me.lstRelInclude.TabIndex = 1
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(810, 25)
        Me.ToolStrip1.TabIndex = 2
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
        'dlgToolkit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.Gray
        Me.ClientSize = New System.Drawing.Size(810, 460)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Controls.Add(Me.TabControl1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "dlgToolkit"
        Me.Text = "VB Toolkit"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage4.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
