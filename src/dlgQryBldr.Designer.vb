<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgQryBldr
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgQryBldr))
        Me.pnlCalc = New System.Windows.Forms.TableLayoutPanel()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.cboCalcFormulas = New System.Windows.Forms.ComboBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cboCalcFlds = New System.Windows.Forms.ComboBox()
        Me.txtCalcFlds = New System.Windows.Forms.TextBox()
        Me.pnlWhere = New System.Windows.Forms.TableLayoutPanel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cboWhereFlds = New System.Windows.Forms.ComboBox()
        Me.lstWhere = New System.Windows.Forms.ListBox()
        Me.cboAndOr = New System.Windows.Forms.ComboBox()
        Me.cboFilters = New System.Windows.Forms.ComboBox()
        Me.cboOps = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.lblOpers = New System.Windows.Forms.Label()
        Me.lblFilters = New System.Windows.Forms.Label()
        Me.btnWhereAdd = New System.Windows.Forms.Button()
        Me.btnWhereDelete = New System.Windows.Forms.Button()
        Me.btnWhereUp = New System.Windows.Forms.Button()
        Me.btnWhereDown = New System.Windows.Forms.Button()
        Me.txtWhere = New System.Windows.Forms.TextBox()
        Me.cboDetailTbl = New System.Windows.Forms.ComboBox()
        Me.cboDetailKeyFld = New System.Windows.Forms.ComboBox()
        Me.btnDAll = New System.Windows.Forms.Button()
        Me.btnDNone = New System.Windows.Forms.Button()
        Me.cboJoin = New System.Windows.Forms.ComboBox()
        Me.txtJoin = New System.Windows.Forms.Label()
        Me.txtDataQry = New System.Windows.Forms.TextBox()
        Me.pnlOrderBy = New System.Windows.Forms.TableLayoutPanel()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.cboOrderFlds = New System.Windows.Forms.ComboBox()
        Me.lstOrderBy = New System.Windows.Forms.ListBox()
        Me.btnOrderDown = New System.Windows.Forms.Button()
        Me.btnOrderUp = New System.Windows.Forms.Button()
        Me.btnOrderDelete = New System.Windows.Forms.Button()
        Me.btnOrderAdd = New System.Windows.Forms.Button()
        Me.cboDir = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.cboMasterTbl = New System.Windows.Forms.ComboBox()
        Me.cboMasterKeyFld = New System.Windows.Forms.ComboBox()
        Me.btnMAll = New System.Windows.Forms.Button()
        Me.btnMNone = New System.Windows.Forms.Button()
        Me.lstMasterFlds = New System.Windows.Forms.CheckedListBox()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.sepCreate = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCreateQry = New System.Windows.Forms.ToolStripButton()
        Me.sepTest = New System.Windows.Forms.ToolStripSeparator()
        Me.btnTestQry = New System.Windows.Forms.ToolStripButton()
        Me.sepTest2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnTestQry2 = New System.Windows.Forms.ToolStripButton()
        Me.sepClear = New System.Windows.Forms.ToolStripSeparator()
        Me.btnClearQry = New System.Windows.Forms.ToolStripButton()
        Me.sep100 = New System.Windows.Forms.ToolStripSeparator()
        Me.cboLimit = New System.Windows.Forms.ToolStripComboBox()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.mnuSort = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miSort = New System.Windows.Forms.ToolStripMenuItem()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.pnlTables = New System.Windows.Forms.TableLayoutPanel()
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.lstDetailFlds = New System.Windows.Forms.CheckedListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.pnlFilters = New System.Windows.Forms.TableLayoutPanel()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.CtrlCustomQry1 = New baseTalvelia.ctrlCustomQry()
        Me.pnlCalc.SuspendLayout()
        Me.pnlWhere.SuspendLayout()
        Me.pnlOrderBy.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.mnuSort.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.pnlTables.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.pnlFilters.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlCalc
        '
        Me.pnlCalc.AutoSize = True
        Me.pnlCalc.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlCalc.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlCalc.ColumnCount = 4
        Me.pnlFilters.SetColumnSpan(Me.pnlCalc, 3)
        Me.pnlCalc.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlCalc.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlCalc.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.pnlCalc.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlCalc.Controls.Add(Me.Label12, 0, 0)
        Me.pnlCalc.Controls.Add(Me.Label10, 0, 1)
        Me.pnlCalc.Controls.Add(Me.cboCalcFormulas, 1, 1)
        Me.pnlCalc.Controls.Add(Me.Label6, 0, 2)
        Me.pnlCalc.Controls.Add(Me.cboCalcFlds, 1, 2)
        Me.pnlCalc.Controls.Add(Me.txtCalcFlds, 3, 0)
        Me.pnlCalc.Location = New System.Drawing.Point(3, 281)
        Me.pnlCalc.Name = "pnlCalc"
        Me.pnlCalc.RowCount = 4
        Me.pnlCalc.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 29.0!))
        Me.pnlCalc.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlCalc.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlCalc.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.pnlCalc.Size = New System.Drawing.Size(815, 102)
        Me.pnlCalc.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.Color.Transparent
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.ForeColor = System.Drawing.Color.Black
        Me.Label12.Location = New System.Drawing.Point(4, 7)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(103, 15)
        Me.Label12.TabIndex = 51
        Me.Label12.Text = "Calculated Fields"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label10
        '
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label10.AutoSize = True
        Me.Label10.BackColor = System.Drawing.Color.Transparent
        Me.Label10.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label10.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label10.ForeColor = System.Drawing.Color.Black
        Me.Label10.Location = New System.Drawing.Point(3, 36)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(106, 15)
        Me.Label10.TabIndex = 50
        Me.Label10.Text = "Sample Formulas"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboCalcFormulas
        '
        Me.cboCalcFormulas.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboCalcFormulas.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCalcFormulas.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCalcFormulas.BackColor = System.Drawing.Color.White
        Me.cboCalcFormulas.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCalcFormulas.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCalcFormulas.ForeColor = System.Drawing.Color.Black
        Me.cboCalcFormulas.FormattingEnabled = True
        Me.cboCalcFormulas.Location = New System.Drawing.Point(115, 32)
        Me.cboCalcFormulas.Name = "cboCalcFormulas"
        Me.cboCalcFormulas.Size = New System.Drawing.Size(347, 23)
        Me.cboCalcFormulas.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.cboCalcFormulas, "Choose ORDER BY Field")
        '
        'Label6
        '
        Me.Label6.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label6.AutoSize = True
        Me.Label6.BackColor = System.Drawing.Color.Transparent
        Me.Label6.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label6.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label6.ForeColor = System.Drawing.Color.Black
        Me.Label6.Location = New System.Drawing.Point(3, 67)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 15)
        Me.Label6.TabIndex = 49
        Me.Label6.Text = "Available Fields"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboCalcFlds
        '
        Me.cboCalcFlds.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboCalcFlds.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboCalcFlds.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboCalcFlds.BackColor = System.Drawing.Color.White
        Me.cboCalcFlds.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCalcFlds.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboCalcFlds.ForeColor = System.Drawing.Color.Black
        Me.cboCalcFlds.FormattingEnabled = True
        Me.cboCalcFlds.Location = New System.Drawing.Point(115, 63)
        Me.cboCalcFlds.Name = "cboCalcFlds"
        Me.cboCalcFlds.Size = New System.Drawing.Size(347, 23)
        Me.cboCalcFlds.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.cboCalcFlds, "Choose Filter Field")
        '
        'txtCalcFlds
        '
        Me.txtCalcFlds.BackColor = System.Drawing.Color.White
        Me.txtCalcFlds.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtCalcFlds.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtCalcFlds.ForeColor = System.Drawing.Color.MediumBlue
        Me.txtCalcFlds.Location = New System.Drawing.Point(478, 3)
        Me.txtCalcFlds.Multiline = True
        Me.txtCalcFlds.Name = "txtCalcFlds"
        Me.pnlCalc.SetRowSpan(Me.txtCalcFlds, 3)
        Me.txtCalcFlds.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtCalcFlds.Size = New System.Drawing.Size(334, 86)
        Me.txtCalcFlds.TabIndex = 2
        '
        'pnlWhere
        '
        Me.pnlWhere.AutoSize = True
        Me.pnlWhere.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlWhere.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlWhere.ColumnCount = 8
        Me.pnlWhere.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlWhere.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlWhere.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 40.0!))
        Me.pnlWhere.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlWhere.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlWhere.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlWhere.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlWhere.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlWhere.Controls.Add(Me.Label4, 0, 0)
        Me.pnlWhere.Controls.Add(Me.cboWhereFlds, 1, 0)
        Me.pnlWhere.Controls.Add(Me.lstWhere, 0, 5)
        Me.pnlWhere.Controls.Add(Me.cboAndOr, 1, 4)
        Me.pnlWhere.Controls.Add(Me.cboFilters, 2, 1)
        Me.pnlWhere.Controls.Add(Me.cboOps, 1, 1)
        Me.pnlWhere.Controls.Add(Me.Label9, 0, 4)
        Me.pnlWhere.Controls.Add(Me.lblOpers, 0, 1)
        Me.pnlWhere.Controls.Add(Me.lblFilters, 0, 2)
        Me.pnlWhere.Controls.Add(Me.btnWhereAdd, 3, 4)
        Me.pnlWhere.Controls.Add(Me.btnWhereDelete, 4, 4)
        Me.pnlWhere.Controls.Add(Me.btnWhereUp, 5, 4)
        Me.pnlWhere.Controls.Add(Me.btnWhereDown, 6, 4)
        Me.pnlWhere.Controls.Add(Me.txtWhere, 1, 2)
        Me.pnlWhere.Location = New System.Drawing.Point(3, 3)
        Me.pnlWhere.Name = "pnlWhere"
        Me.pnlWhere.RowCount = 4
        Me.pnlWhere.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlWhere.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlWhere.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlWhere.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlWhere.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlWhere.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlWhere.Size = New System.Drawing.Size(462, 260)
        Me.pnlWhere.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label4.AutoSize = True
        Me.Label4.BackColor = System.Drawing.Color.Transparent
        Me.Label4.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label4.ForeColor = System.Drawing.Color.Black
        Me.Label4.Location = New System.Drawing.Point(3, 7)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(71, 15)
        Me.Label4.TabIndex = 49
        Me.Label4.Text = "Filter Fields"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboWhereFlds
        '
        Me.cboWhereFlds.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboWhereFlds.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboWhereFlds.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboWhereFlds.BackColor = System.Drawing.Color.White
        Me.pnlWhere.SetColumnSpan(Me.cboWhereFlds, 7)
        Me.cboWhereFlds.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWhereFlds.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboWhereFlds.ForeColor = System.Drawing.Color.Black
        Me.cboWhereFlds.FormattingEnabled = True
        Me.cboWhereFlds.Location = New System.Drawing.Point(88, 3)
        Me.cboWhereFlds.Name = "cboWhereFlds"
        Me.cboWhereFlds.Size = New System.Drawing.Size(371, 23)
        Me.cboWhereFlds.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.cboWhereFlds, "Choose Filter Field")
        '
        'lstWhere
        '
        Me.lstWhere.BackColor = System.Drawing.Color.White
        Me.lstWhere.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlWhere.SetColumnSpan(Me.lstWhere, 8)
        Me.lstWhere.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.lstWhere.ForeColor = System.Drawing.Color.MediumBlue
        Me.lstWhere.FormattingEnabled = True
        Me.lstWhere.ItemHeight = 15
        Me.lstWhere.Location = New System.Drawing.Point(3, 120)
        Me.lstWhere.Name = "lstWhere"
        Me.lstWhere.Size = New System.Drawing.Size(456, 137)
        Me.lstWhere.TabIndex = 10
        '
        'cboAndOr
        '
        Me.cboAndOr.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboAndOr.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboAndOr.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboAndOr.BackColor = System.Drawing.Color.White
        Me.pnlWhere.SetColumnSpan(Me.cboAndOr, 2)
        Me.cboAndOr.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAndOr.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboAndOr.ForeColor = System.Drawing.Color.Black
        Me.cboAndOr.FormattingEnabled = True
        Me.cboAndOr.Location = New System.Drawing.Point(88, 89)
        Me.cboAndOr.Name = "cboAndOr"
        Me.cboAndOr.Size = New System.Drawing.Size(134, 23)
        Me.cboAndOr.TabIndex = 4
        Me.ToolTip1.SetToolTip(Me.cboAndOr, "Choose And/Or")
        '
        'cboFilters
        '
        Me.cboFilters.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboFilters.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFilters.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFilters.BackColor = System.Drawing.Color.White
        Me.pnlWhere.SetColumnSpan(Me.cboFilters, 6)
        Me.cboFilters.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFilters.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFilters.ForeColor = System.Drawing.Color.Black
        Me.cboFilters.FormattingEnabled = True
        Me.cboFilters.Location = New System.Drawing.Point(188, 32)
        Me.cboFilters.Name = "cboFilters"
        Me.cboFilters.Size = New System.Drawing.Size(271, 23)
        Me.cboFilters.TabIndex = 2
        Me.ToolTip1.SetToolTip(Me.cboFilters, "Choose WHERE Filter")
        '
        'cboOps
        '
        Me.cboOps.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboOps.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboOps.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboOps.BackColor = System.Drawing.Color.White
        Me.cboOps.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOps.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOps.ForeColor = System.Drawing.Color.Black
        Me.cboOps.FormattingEnabled = True
        Me.cboOps.Location = New System.Drawing.Point(88, 32)
        Me.cboOps.Name = "cboOps"
        Me.cboOps.Size = New System.Drawing.Size(94, 23)
        Me.cboOps.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.cboOps, "Choose OPERATOR")
        '
        'Label9
        '
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Transparent
        Me.Label9.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label9.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.ForeColor = System.Drawing.Color.Black
        Me.Label9.Location = New System.Drawing.Point(3, 93)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(53, 15)
        Me.Label9.TabIndex = 53
        Me.Label9.Text = "AND/OR"
        Me.Label9.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblOpers
        '
        Me.lblOpers.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblOpers.AutoSize = True
        Me.lblOpers.BackColor = System.Drawing.Color.Transparent
        Me.lblOpers.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblOpers.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblOpers.ForeColor = System.Drawing.Color.Black
        Me.lblOpers.Location = New System.Drawing.Point(3, 36)
        Me.lblOpers.Name = "lblOpers"
        Me.lblOpers.Size = New System.Drawing.Size(79, 15)
        Me.lblOpers.TabIndex = 51
        Me.lblOpers.Text = "Op / Prompts"
        Me.lblOpers.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblFilters
        '
        Me.lblFilters.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.lblFilters.AutoSize = True
        Me.lblFilters.BackColor = System.Drawing.Color.Transparent
        Me.lblFilters.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblFilters.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilters.ForeColor = System.Drawing.Color.Black
        Me.lblFilters.Location = New System.Drawing.Point(3, 64)
        Me.lblFilters.Name = "lblFilters"
        Me.lblFilters.Size = New System.Drawing.Size(69, 15)
        Me.lblFilters.TabIndex = 54
        Me.lblFilters.Text = "Enter Value"
        Me.lblFilters.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnWhereAdd
        '
        Me.btnWhereAdd.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnWhereAdd.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnWhereAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnWhereAdd.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWhereAdd.Image = CType(resources.GetObject("btnWhereAdd.Image"), System.Drawing.Image)
        Me.btnWhereAdd.Location = New System.Drawing.Point(228, 88)
        Me.btnWhereAdd.Name = "btnWhereAdd"
        Me.btnWhereAdd.Size = New System.Drawing.Size(26, 26)
        Me.btnWhereAdd.TabIndex = 6
        Me.btnWhereAdd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnWhereAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnWhereAdd, "Add WHERE Item to List")
        Me.btnWhereAdd.UseVisualStyleBackColor = False
        '
        'btnWhereDelete
        '
        Me.btnWhereDelete.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnWhereDelete.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnWhereDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnWhereDelete.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWhereDelete.Image = CType(resources.GetObject("btnWhereDelete.Image"), System.Drawing.Image)
        Me.btnWhereDelete.Location = New System.Drawing.Point(260, 88)
        Me.btnWhereDelete.Name = "btnWhereDelete"
        Me.btnWhereDelete.Size = New System.Drawing.Size(26, 26)
        Me.btnWhereDelete.TabIndex = 7
        Me.btnWhereDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnWhereDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnWhereDelete, "Delete Selected Item")
        Me.btnWhereDelete.UseVisualStyleBackColor = False
        '
        'btnWhereUp
        '
        Me.btnWhereUp.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnWhereUp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnWhereUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnWhereUp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWhereUp.Image = CType(resources.GetObject("btnWhereUp.Image"), System.Drawing.Image)
        Me.btnWhereUp.Location = New System.Drawing.Point(292, 88)
        Me.btnWhereUp.Name = "btnWhereUp"
        Me.btnWhereUp.Size = New System.Drawing.Size(26, 26)
        Me.btnWhereUp.TabIndex = 8
        Me.btnWhereUp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnWhereUp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnWhereUp, "Move Selected Item UP")
        Me.btnWhereUp.UseVisualStyleBackColor = False
        '
        'btnWhereDown
        '
        Me.btnWhereDown.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnWhereDown.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnWhereDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnWhereDown.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWhereDown.Image = CType(resources.GetObject("btnWhereDown.Image"), System.Drawing.Image)
        Me.btnWhereDown.Location = New System.Drawing.Point(324, 88)
        Me.btnWhereDown.Name = "btnWhereDown"
        Me.btnWhereDown.Size = New System.Drawing.Size(26, 26)
        Me.btnWhereDown.TabIndex = 9
        Me.btnWhereDown.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnWhereDown.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnWhereDown, "Move Selected Item DOWN")
        Me.btnWhereDown.UseVisualStyleBackColor = False
        '
        'txtWhere
        '
        Me.txtWhere.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtWhere.BackColor = System.Drawing.Color.White
        Me.txtWhere.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlWhere.SetColumnSpan(Me.txtWhere, 7)
        Me.txtWhere.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtWhere.ForeColor = System.Drawing.Color.Black
        Me.txtWhere.Location = New System.Drawing.Point(88, 61)
        Me.txtWhere.Name = "txtWhere"
        Me.txtWhere.Size = New System.Drawing.Size(371, 21)
        Me.txtWhere.TabIndex = 3
        Me.ToolTip1.SetToolTip(Me.txtWhere, "Enter Filter Value")
        '
        'cboDetailTbl
        '
        Me.cboDetailTbl.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboDetailTbl.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDetailTbl.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDetailTbl.BackColor = System.Drawing.Color.White
        Me.cboDetailTbl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDetailTbl.ForeColor = System.Drawing.Color.Black
        Me.cboDetailTbl.FormattingEnabled = True
        Me.cboDetailTbl.Location = New System.Drawing.Point(541, 43)
        Me.cboDetailTbl.Name = "cboDetailTbl"
        Me.cboDetailTbl.Size = New System.Drawing.Size(213, 23)
        Me.cboDetailTbl.TabIndex = 6
        Me.cboDetailTbl.Tag = "f"
        '
        'cboDetailKeyFld
        '
        Me.cboDetailKeyFld.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboDetailKeyFld.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDetailKeyFld.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDetailKeyFld.BackColor = System.Drawing.Color.White
        Me.cboDetailKeyFld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDetailKeyFld.ForeColor = System.Drawing.Color.Black
        Me.cboDetailKeyFld.FormattingEnabled = True
        Me.cboDetailKeyFld.Location = New System.Drawing.Point(541, 79)
        Me.cboDetailKeyFld.Name = "cboDetailKeyFld"
        Me.cboDetailKeyFld.Size = New System.Drawing.Size(213, 23)
        Me.cboDetailKeyFld.TabIndex = 7
        Me.cboDetailKeyFld.Tag = "f"
        '
        'btnDAll
        '
        Me.btnDAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDAll.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnDAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDAll.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDAll.Location = New System.Drawing.Point(761, 41)
        Me.btnDAll.Name = "btnDAll"
        Me.btnDAll.Size = New System.Drawing.Size(42, 26)
        Me.btnDAll.TabIndex = 8
        Me.btnDAll.Text = "All"
        Me.btnDAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnDAll, "Select All")
        Me.btnDAll.UseVisualStyleBackColor = False
        '
        'btnDNone
        '
        Me.btnDNone.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnDNone.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnDNone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDNone.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDNone.Location = New System.Drawing.Point(760, 77)
        Me.btnDNone.Name = "btnDNone"
        Me.btnDNone.Size = New System.Drawing.Size(42, 26)
        Me.btnDNone.TabIndex = 9
        Me.btnDNone.Text = "None"
        Me.btnDNone.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnDNone, "Clear Selections")
        Me.btnDNone.UseVisualStyleBackColor = False
        '
        'cboJoin
        '
        Me.cboJoin.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboJoin.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboJoin.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboJoin.BackColor = System.Drawing.Color.White
        Me.pnlTables.SetColumnSpan(Me.cboJoin, 6)
        Me.cboJoin.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboJoin.ForeColor = System.Drawing.Color.Black
        Me.cboJoin.FormattingEnabled = True
        Me.cboJoin.Location = New System.Drawing.Point(106, 7)
        Me.cboJoin.Name = "cboJoin"
        Me.cboJoin.Size = New System.Drawing.Size(698, 23)
        Me.cboJoin.TabIndex = 0
        Me.cboJoin.Tag = "f"
        Me.ToolTip1.SetToolTip(Me.cboJoin, "Choose JOIN Type")
        '
        'txtJoin
        '
        Me.txtJoin.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.txtJoin.BackColor = System.Drawing.Color.Transparent
        Me.txtJoin.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtJoin.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.txtJoin.ForeColor = System.Drawing.Color.Black
        Me.txtJoin.Location = New System.Drawing.Point(3, 0)
        Me.txtJoin.Name = "txtJoin"
        Me.txtJoin.Size = New System.Drawing.Size(97, 36)
        Me.txtJoin.TabIndex = 11
        Me.txtJoin.Text = "JOIN Selected Tables"
        Me.txtJoin.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'txtDataQry
        '
        Me.txtDataQry.BackColor = System.Drawing.Color.White
        Me.txtDataQry.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.txtDataQry.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtDataQry.ForeColor = System.Drawing.Color.MediumBlue
        Me.txtDataQry.Location = New System.Drawing.Point(12, 41)
        Me.txtDataQry.Multiline = True
        Me.txtDataQry.Name = "txtDataQry"
        Me.txtDataQry.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtDataQry.Size = New System.Drawing.Size(845, 146)
        Me.txtDataQry.TabIndex = 1
        '
        'pnlOrderBy
        '
        Me.pnlOrderBy.AutoSize = True
        Me.pnlOrderBy.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlOrderBy.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlOrderBy.ColumnCount = 5
        Me.pnlOrderBy.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlOrderBy.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlOrderBy.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlOrderBy.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlOrderBy.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlOrderBy.Controls.Add(Me.Label13, 0, 0)
        Me.pnlOrderBy.Controls.Add(Me.Label5, 0, 1)
        Me.pnlOrderBy.Controls.Add(Me.cboOrderFlds, 0, 2)
        Me.pnlOrderBy.Controls.Add(Me.lstOrderBy, 0, 5)
        Me.pnlOrderBy.Controls.Add(Me.btnOrderDown, 4, 3)
        Me.pnlOrderBy.Controls.Add(Me.btnOrderUp, 3, 3)
        Me.pnlOrderBy.Controls.Add(Me.btnOrderDelete, 2, 3)
        Me.pnlOrderBy.Controls.Add(Me.btnOrderAdd, 1, 3)
        Me.pnlOrderBy.Controls.Add(Me.cboDir, 0, 3)
        Me.pnlOrderBy.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlOrderBy.Location = New System.Drawing.Point(481, 3)
        Me.pnlOrderBy.Name = "pnlOrderBy"
        Me.pnlOrderBy.RowCount = 4
        Me.pnlOrderBy.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.pnlOrderBy.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.pnlOrderBy.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlOrderBy.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlOrderBy.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlOrderBy.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlOrderBy.Size = New System.Drawing.Size(334, 260)
        Me.pnlOrderBy.TabIndex = 1
        '
        'Label13
        '
        Me.Label13.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label13.AutoSize = True
        Me.Label13.BackColor = System.Drawing.Color.Transparent
        Me.pnlOrderBy.SetColumnSpan(Me.Label13, 4)
        Me.Label13.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label13.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label13.ForeColor = System.Drawing.Color.Black
        Me.Label13.Location = New System.Drawing.Point(3, 6)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(84, 15)
        Me.Label13.TabIndex = 51
        Me.Label13.Text = "Sort By Fields"
        Me.Label13.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label5.AutoSize = True
        Me.Label5.BackColor = System.Drawing.Color.Transparent
        Me.pnlOrderBy.SetColumnSpan(Me.Label5, 4)
        Me.Label5.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label5.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label5.ForeColor = System.Drawing.Color.Black
        Me.Label5.Location = New System.Drawing.Point(3, 34)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(76, 15)
        Me.Label5.TabIndex = 50
        Me.Label5.Text = "ORDER BY..."
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboOrderFlds
        '
        Me.cboOrderFlds.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboOrderFlds.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboOrderFlds.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboOrderFlds.BackColor = System.Drawing.Color.White
        Me.pnlOrderBy.SetColumnSpan(Me.cboOrderFlds, 5)
        Me.cboOrderFlds.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOrderFlds.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboOrderFlds.ForeColor = System.Drawing.Color.Black
        Me.cboOrderFlds.FormattingEnabled = True
        Me.cboOrderFlds.Location = New System.Drawing.Point(3, 59)
        Me.cboOrderFlds.Name = "cboOrderFlds"
        Me.cboOrderFlds.Size = New System.Drawing.Size(328, 23)
        Me.cboOrderFlds.TabIndex = 0
        Me.ToolTip1.SetToolTip(Me.cboOrderFlds, "Choose ORDER BY Field")
        '
        'lstOrderBy
        '
        Me.lstOrderBy.BackColor = System.Drawing.Color.White
        Me.lstOrderBy.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlOrderBy.SetColumnSpan(Me.lstOrderBy, 5)
        Me.lstOrderBy.Font = New System.Drawing.Font("Courier New", 9.0!)
        Me.lstOrderBy.ForeColor = System.Drawing.Color.MediumBlue
        Me.lstOrderBy.FormattingEnabled = True
        Me.lstOrderBy.ItemHeight = 15
        Me.lstOrderBy.Location = New System.Drawing.Point(3, 120)
        Me.lstOrderBy.Name = "lstOrderBy"
        Me.lstOrderBy.Size = New System.Drawing.Size(328, 137)
        Me.lstOrderBy.TabIndex = 6
        '
        'btnOrderDown
        '
        Me.btnOrderDown.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnOrderDown.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOrderDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOrderDown.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOrderDown.Image = CType(resources.GetObject("btnOrderDown.Image"), System.Drawing.Image)
        Me.btnOrderDown.Location = New System.Drawing.Point(279, 88)
        Me.btnOrderDown.Name = "btnOrderDown"
        Me.btnOrderDown.Size = New System.Drawing.Size(26, 26)
        Me.btnOrderDown.TabIndex = 5
        Me.btnOrderDown.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOrderDown.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnOrderDown, "Move Selected Item DOWN")
        Me.btnOrderDown.UseVisualStyleBackColor = False
        '
        'btnOrderUp
        '
        Me.btnOrderUp.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnOrderUp.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOrderUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOrderUp.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOrderUp.Image = CType(resources.GetObject("btnOrderUp.Image"), System.Drawing.Image)
        Me.btnOrderUp.Location = New System.Drawing.Point(247, 88)
        Me.btnOrderUp.Name = "btnOrderUp"
        Me.btnOrderUp.Size = New System.Drawing.Size(26, 26)
        Me.btnOrderUp.TabIndex = 4
        Me.btnOrderUp.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOrderUp.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnOrderUp, "Move Selected Item UP")
        Me.btnOrderUp.UseVisualStyleBackColor = False
        '
        'btnOrderDelete
        '
        Me.btnOrderDelete.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnOrderDelete.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOrderDelete.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOrderDelete.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOrderDelete.Image = CType(resources.GetObject("btnOrderDelete.Image"), System.Drawing.Image)
        Me.btnOrderDelete.Location = New System.Drawing.Point(215, 88)
        Me.btnOrderDelete.Name = "btnOrderDelete"
        Me.btnOrderDelete.Size = New System.Drawing.Size(26, 26)
        Me.btnOrderDelete.TabIndex = 3
        Me.btnOrderDelete.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOrderDelete.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnOrderDelete, "Delete Selected Item")
        Me.btnOrderDelete.UseVisualStyleBackColor = False
        '
        'btnOrderAdd
        '
        Me.btnOrderAdd.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnOrderAdd.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnOrderAdd.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnOrderAdd.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOrderAdd.Image = CType(resources.GetObject("btnOrderAdd.Image"), System.Drawing.Image)
        Me.btnOrderAdd.Location = New System.Drawing.Point(183, 88)
        Me.btnOrderAdd.Name = "btnOrderAdd"
        Me.btnOrderAdd.Size = New System.Drawing.Size(26, 26)
        Me.btnOrderAdd.TabIndex = 2
        Me.btnOrderAdd.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.btnOrderAdd.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnOrderAdd, "Add ORDER BY Item")
        Me.btnOrderAdd.UseVisualStyleBackColor = False
        '
        'cboDir
        '
        Me.cboDir.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboDir.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboDir.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboDir.BackColor = System.Drawing.Color.White
        Me.cboDir.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDir.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboDir.ForeColor = System.Drawing.Color.Black
        Me.cboDir.FormattingEnabled = True
        Me.cboDir.Location = New System.Drawing.Point(3, 89)
        Me.cboDir.Name = "cboDir"
        Me.cboDir.Size = New System.Drawing.Size(174, 23)
        Me.cboDir.TabIndex = 1
        Me.ToolTip1.SetToolTip(Me.cboDir, "Choose Sort Direction")
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.BackColor = System.Drawing.Color.Transparent
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label3.ForeColor = System.Drawing.Color.Black
        Me.Label3.Location = New System.Drawing.Point(3, 36)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(97, 36)
        Me.Label3.TabIndex = 13
        Me.Label3.Text = "Select Primary Table"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMasterTbl
        '
        Me.cboMasterTbl.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboMasterTbl.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboMasterTbl.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboMasterTbl.BackColor = System.Drawing.Color.White
        Me.cboMasterTbl.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMasterTbl.ForeColor = System.Drawing.Color.Black
        Me.cboMasterTbl.FormattingEnabled = True
        Me.cboMasterTbl.Location = New System.Drawing.Point(106, 43)
        Me.cboMasterTbl.Name = "cboMasterTbl"
        Me.cboMasterTbl.Size = New System.Drawing.Size(258, 23)
        Me.cboMasterTbl.TabIndex = 1
        Me.cboMasterTbl.Tag = "f"
        '
        'cboMasterKeyFld
        '
        Me.cboMasterKeyFld.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.cboMasterKeyFld.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboMasterKeyFld.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboMasterKeyFld.BackColor = System.Drawing.Color.White
        Me.cboMasterKeyFld.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMasterKeyFld.ForeColor = System.Drawing.Color.Black
        Me.cboMasterKeyFld.FormattingEnabled = True
        Me.cboMasterKeyFld.Location = New System.Drawing.Point(106, 79)
        Me.cboMasterKeyFld.Name = "cboMasterKeyFld"
        Me.cboMasterKeyFld.Size = New System.Drawing.Size(258, 23)
        Me.cboMasterKeyFld.TabIndex = 2
        Me.cboMasterKeyFld.Tag = "f"
        '
        'btnMAll
        '
        Me.btnMAll.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnMAll.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnMAll.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMAll.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMAll.Location = New System.Drawing.Point(370, 41)
        Me.btnMAll.Name = "btnMAll"
        Me.btnMAll.Size = New System.Drawing.Size(42, 26)
        Me.btnMAll.TabIndex = 3
        Me.btnMAll.Text = "All"
        Me.btnMAll.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnMAll, "Select All")
        Me.btnMAll.UseVisualStyleBackColor = False
        '
        'btnMNone
        '
        Me.btnMNone.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnMNone.BackColor = System.Drawing.Color.WhiteSmoke
        Me.btnMNone.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnMNone.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnMNone.Location = New System.Drawing.Point(370, 77)
        Me.btnMNone.Name = "btnMNone"
        Me.btnMNone.Size = New System.Drawing.Size(42, 26)
        Me.btnMNone.TabIndex = 4
        Me.btnMNone.Text = "None"
        Me.btnMNone.TextImageRelation = System.Windows.Forms.TextImageRelation.ImageBeforeText
        Me.ToolTip1.SetToolTip(Me.btnMNone, "Clear Selections")
        Me.btnMNone.UseVisualStyleBackColor = False
        '
        'lstMasterFlds
        '
        Me.lstMasterFlds.BackColor = System.Drawing.Color.White
        Me.lstMasterFlds.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstMasterFlds.CheckOnClick = True
        Me.pnlTables.SetColumnSpan(Me.lstMasterFlds, 3)
        Me.lstMasterFlds.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstMasterFlds.ForeColor = System.Drawing.Color.Black
        Me.lstMasterFlds.FormattingEnabled = True
        Me.lstMasterFlds.Location = New System.Drawing.Point(3, 117)
        Me.lstMasterFlds.Name = "lstMasterFlds"
        Me.lstMasterFlds.Size = New System.Drawing.Size(409, 258)
        Me.lstMasterFlds.TabIndex = 5
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnCancel, Me.sepCreate, Me.btnCreateQry, Me.sepTest, Me.btnTestQry, Me.sepTest2, Me.btnTestQry2, Me.sepClear, Me.btnClearQry, Me.sep100, Me.cboLimit})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(881, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnOK
        '
        Me.btnOK.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnOK.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOK.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(61, 22)
        Me.btnOK.Text = "Continue"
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
        'sepCreate
        '
        Me.sepCreate.Name = "sepCreate"
        Me.sepCreate.Size = New System.Drawing.Size(6, 25)
        '
        'btnCreateQry
        '
        Me.btnCreateQry.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCreateQry.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCreateQry.Name = "btnCreateQry"
        Me.btnCreateQry.Size = New System.Drawing.Size(74, 22)
        Me.btnCreateQry.Text = "Build Query"
        '
        'sepTest
        '
        Me.sepTest.Name = "sepTest"
        Me.sepTest.Size = New System.Drawing.Size(6, 25)
        '
        'btnTestQry
        '
        Me.btnTestQry.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestQry.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTestQry.Name = "btnTestQry"
        Me.btnTestQry.Size = New System.Drawing.Size(69, 22)
        Me.btnTestQry.Text = "Test Query"
        '
        'sepTest2
        '
        Me.sepTest2.Name = "sepTest2"
        Me.sepTest2.Size = New System.Drawing.Size(6, 25)
        '
        'btnTestQry2
        '
        Me.btnTestQry2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnTestQry2.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTestQry2.Name = "btnTestQry2"
        Me.btnTestQry2.Size = New System.Drawing.Size(117, 22)
        Me.btnTestQry2.Text = "Test Query w/Action"
        '
        'sepClear
        '
        Me.sepClear.Name = "sepClear"
        Me.sepClear.Size = New System.Drawing.Size(6, 25)
        '
        'btnClearQry
        '
        Me.btnClearQry.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClearQry.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClearQry.Name = "btnClearQry"
        Me.btnClearQry.Size = New System.Drawing.Size(76, 22)
        Me.btnClearQry.Text = "Clear Query"
        '
        'sep100
        '
        Me.sep100.Name = "sep100"
        Me.sep100.Size = New System.Drawing.Size(6, 25)
        '
        'cboLimit
        '
        Me.cboLimit.BackColor = System.Drawing.Color.White
        Me.cboLimit.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.cboLimit.ForeColor = System.Drawing.Color.Black
        Me.cboLimit.Name = "cboLimit"
        Me.cboLimit.Size = New System.Drawing.Size(121, 25)
        '
        'mnuSort
        '
        Me.mnuSort.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miSort})
        Me.mnuSort.Name = "mnuSort"
        Me.mnuSort.Size = New System.Drawing.Size(174, 26)
        '
        'miSort
        '
        Me.miSort.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.miSort.Image = CType(resources.GetObject("miSort.Image"), System.Drawing.Image)
        Me.miSort.Name = "miSort"
        Me.miSort.Size = New System.Drawing.Size(173, 22)
        Me.miSort.Text = "Sort Alphabetically"
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TabControl1.Location = New System.Drawing.Point(12, 206)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(849, 443)
        Me.TabControl1.TabIndex = 2
        '
        'TabPage1
        '
        Me.TabPage1.BackColor = System.Drawing.Color.White
        Me.TabPage1.Controls.Add(Me.pnlTables)
        Me.TabPage1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.TabPage1.Location = New System.Drawing.Point(4, 24)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(841, 415)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Select Data Source(s)"
        '
        'pnlTables
        '
        Me.pnlTables.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlTables.ColumnCount = 8
        Me.pnlTables.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlTables.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlTables.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlTables.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlTables.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlTables.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlTables.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.pnlTables.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlTables.Controls.Add(Me.btnDNone, 6, 2)
        Me.pnlTables.Controls.Add(Me.btnDAll, 6, 1)
        Me.pnlTables.Controls.Add(Me.btnMNone, 2, 2)
        Me.pnlTables.Controls.Add(Me.btnMAll, 2, 1)
        Me.pnlTables.Controls.Add(Me.TableLayoutPanel3, 4, 3)
        Me.pnlTables.Controls.Add(Me.Label3, 0, 1)
        Me.pnlTables.Controls.Add(Me.Label2, 0, 2)
        Me.pnlTables.Controls.Add(Me.lstMasterFlds, 0, 4)
        Me.pnlTables.Controls.Add(Me.lstDetailFlds, 4, 4)
        Me.pnlTables.Controls.Add(Me.cboMasterTbl, 1, 1)
        Me.pnlTables.Controls.Add(Me.cboMasterKeyFld, 1, 2)
        Me.pnlTables.Controls.Add(Me.cboDetailKeyFld, 5, 2)
        Me.pnlTables.Controls.Add(Me.Label1, 4, 2)
        Me.pnlTables.Controls.Add(Me.cboDetailTbl, 5, 1)
        Me.pnlTables.Controls.Add(Me.Label8, 4, 1)
        Me.pnlTables.Controls.Add(Me.txtJoin, 0, 0)
        Me.pnlTables.Controls.Add(Me.cboJoin, 1, 0)
        Me.pnlTables.Location = New System.Drawing.Point(12, 12)
        Me.pnlTables.Name = "pnlTables"
        Me.pnlTables.RowCount = 6
        Me.pnlTables.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlTables.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlTables.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlTables.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlTables.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlTables.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlTables.Size = New System.Drawing.Size(821, 388)
        Me.pnlTables.TabIndex = 0
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.AutoSize = True
        Me.TableLayoutPanel3.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(438, 111)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 1
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(0, 0)
        Me.TableLayoutPanel3.TabIndex = 7
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.Color.Transparent
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label2.ForeColor = System.Drawing.Color.Black
        Me.Label2.Location = New System.Drawing.Point(3, 82)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(94, 15)
        Me.Label2.TabIndex = 14
        Me.Label2.Text = "Select Key Field"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lstDetailFlds
        '
        Me.lstDetailFlds.BackColor = System.Drawing.Color.White
        Me.lstDetailFlds.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lstDetailFlds.CheckOnClick = True
        Me.pnlTables.SetColumnSpan(Me.lstDetailFlds, 3)
        Me.lstDetailFlds.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lstDetailFlds.ForeColor = System.Drawing.Color.Black
        Me.lstDetailFlds.FormattingEnabled = True
        Me.lstDetailFlds.Location = New System.Drawing.Point(438, 117)
        Me.lstDetailFlds.Name = "lstDetailFlds"
        Me.lstDetailFlds.Size = New System.Drawing.Size(366, 258)
        Me.lstDetailFlds.TabIndex = 10
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label1.BackColor = System.Drawing.Color.Transparent
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label1.ForeColor = System.Drawing.Color.Black
        Me.Label1.Location = New System.Drawing.Point(438, 72)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(97, 36)
        Me.Label1.TabIndex = 48
        Me.Label1.Text = "Field to Link to Primary Table"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label8
        '
        Me.Label8.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label8.BackColor = System.Drawing.Color.Transparent
        Me.Label8.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label8.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Label8.ForeColor = System.Drawing.Color.Black
        Me.Label8.Location = New System.Drawing.Point(438, 36)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(97, 36)
        Me.Label8.TabIndex = 15
        Me.Label8.Text = "Select Linked (Child) Table"
        Me.Label8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TabPage2
        '
        Me.TabPage2.BackColor = System.Drawing.Color.White
        Me.TabPage2.Controls.Add(Me.pnlFilters)
        Me.TabPage2.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.TabPage2.Location = New System.Drawing.Point(4, 24)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(841, 415)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Filter, Sort, Calculated Fields"
        '
        'pnlFilters
        '
        Me.pnlFilters.ColumnCount = 3
        Me.pnlFilters.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFilters.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.pnlFilters.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlFilters.Controls.Add(Me.pnlCalc, 0, 2)
        Me.pnlFilters.Controls.Add(Me.pnlWhere, 0, 0)
        Me.pnlFilters.Controls.Add(Me.pnlOrderBy, 2, 0)
        Me.pnlFilters.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlFilters.Location = New System.Drawing.Point(12, 12)
        Me.pnlFilters.Name = "pnlFilters"
        Me.pnlFilters.RowCount = 3
        Me.pnlFilters.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlFilters.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 12.0!))
        Me.pnlFilters.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlFilters.Size = New System.Drawing.Size(821, 397)
        Me.pnlFilters.TabIndex = 0
        '
        'TabPage3
        '
        Me.TabPage3.BackColor = System.Drawing.Color.White
        Me.TabPage3.Controls.Add(Me.CtrlCustomQry1)
        Me.TabPage3.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.TabPage3.Location = New System.Drawing.Point(4, 24)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(841, 415)
        Me.TabPage3.TabIndex = 3
        Me.TabPage3.Text = "<No Custom Action>"
        '
        'CtrlCustomQry1
        '
        Me.CtrlCustomQry1.BackColor = System.Drawing.Color.White
        Me.CtrlCustomQry1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.CtrlCustomQry1.ForeColor = System.Drawing.Color.Black
        Me.CtrlCustomQry1.Location = New System.Drawing.Point(3, 10)
        Me.CtrlCustomQry1.Name = "CtrlCustomQry1"
        Me.CtrlCustomQry1.Size = New System.Drawing.Size(828, 402)
        Me.CtrlCustomQry1.TabIndex = 0
        '
        'dlgQryBldr
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(881, 661)
        Me.ControlBox = False
        Me.Controls.Add(Me.txtDataQry)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "dlgQryBldr"
        Me.Text = "Create Custom Data Source(s)"
        Me.pnlCalc.ResumeLayout(False)
        Me.pnlCalc.PerformLayout()
        Me.pnlWhere.ResumeLayout(False)
        Me.pnlWhere.PerformLayout()
        Me.pnlOrderBy.ResumeLayout(False)
        Me.pnlOrderBy.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.mnuSort.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.pnlTables.ResumeLayout(False)
        Me.pnlTables.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.pnlFilters.ResumeLayout(False)
        Me.pnlFilters.PerformLayout()
        Me.TabPage3.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlCalc As TableLayoutPanel
    Friend WithEvents ToolStrip1 As ToolStrip
    Friend WithEvents btnOK As ToolStripButton
    Friend WithEvents btnCancel As ToolStripButton
    Friend WithEvents cboOps As ComboBox
    Friend WithEvents Label3 As Label
    Friend WithEvents cboMasterKeyFld As ComboBox
    Friend WithEvents btnMNone As Button
    Friend WithEvents btnMAll As Button
    Friend WithEvents cboMasterTbl As ComboBox
    Friend WithEvents cboDetailTbl As ComboBox
    Friend WithEvents cboDetailKeyFld As ComboBox
    Friend WithEvents btnDAll As Button
    Friend WithEvents btnDNone As Button
    Friend WithEvents txtJoin As Label
    Friend WithEvents cboJoin As ComboBox
    Friend WithEvents txtDataQry As TextBox
    Friend WithEvents Label4 As Label
    Friend WithEvents cboFilters As ComboBox
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents txtWhere As TextBox
    Friend WithEvents cboWhereFlds As ComboBox
    Friend WithEvents lstWhere As ListBox
    Friend WithEvents cboAndOr As ComboBox
    Friend WithEvents btnWhereAdd As Button
    Friend WithEvents btnWhereDelete As Button
    Friend WithEvents pnlWhere As TableLayoutPanel
    Friend WithEvents lblOpers As Label
    Friend WithEvents Label9 As Label
    Friend WithEvents btnWhereUp As Button
    Friend WithEvents btnWhereDown As Button
    Friend WithEvents lstMasterFlds As CheckedListBox
    Friend WithEvents pnlOrderBy As TableLayoutPanel
    Friend WithEvents Label5 As Label
    Friend WithEvents cboOrderFlds As ComboBox
    Friend WithEvents lstOrderBy As ListBox
    Friend WithEvents btnOrderDown As Button
    Friend WithEvents btnOrderUp As Button
    Friend WithEvents btnOrderDelete As Button
    Friend WithEvents btnOrderAdd As Button
    Friend WithEvents cboDir As ComboBox
    Friend WithEvents txtCalcFlds As TextBox
    Friend WithEvents Label6 As Label
    Friend WithEvents cboCalcFlds As ComboBox
    Friend WithEvents cboCalcFormulas As ComboBox
    Friend WithEvents mnuSort As ContextMenuStrip
    Friend WithEvents miSort As ToolStripMenuItem
    Friend WithEvents sepCancel As ToolStripSeparator
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents pnlTables As TableLayoutPanel
    Friend WithEvents Label2 As Label
    Friend WithEvents pnlFilters As TableLayoutPanel
    Friend WithEvents CtrlCustomQry1 As ctrlCustomQry
    Friend WithEvents lblFilters As Label
    Friend WithEvents TableLayoutPanel3 As TableLayoutPanel
    Friend WithEvents lstDetailFlds As CheckedListBox
    Friend WithEvents Label1 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents sepCreate As ToolStripSeparator
    Friend WithEvents btnCreateQry As ToolStripButton
    Friend WithEvents sepTest As ToolStripSeparator
    Friend WithEvents btnTestQry As ToolStripButton
    Friend WithEvents sepTest2 As ToolStripSeparator
    Friend WithEvents btnTestQry2 As ToolStripButton
    Friend WithEvents sepClear As ToolStripSeparator
    Friend WithEvents btnClearQry As ToolStripButton
    Friend WithEvents sep100 As ToolStripSeparator
    Friend WithEvents cboLimit As ToolStripComboBox
    Friend WithEvents Label12 As Label
    Friend WithEvents Label10 As Label
    Friend WithEvents Label13 As Label
End Class
