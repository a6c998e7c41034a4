Partial Class dlgChartDesigner
    Inherits baseDlg

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim ChartArea1 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend1 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Series1 As System.Windows.Forms.DataVisualization.Charting.Series = New System.Windows.Forms.DataVisualization.Charting.Series()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgChartDesigner))
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnOK = New System.Windows.Forms.ToolStripButton()
        Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.sepReset = New System.Windows.Forms.ToolStripSeparator()
        Me.btnReset = New System.Windows.Forms.ToolStripButton()
        Me.sepSave = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.sepPrint = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.sepWorksheet = New System.Windows.Forms.ToolStripSeparator()
        Me.btnWorksheet = New System.Windows.Forms.ToolStripButton()
        Me.sepClipboard = New System.Windows.Forms.ToolStripSeparator()
        Me.btnClipboard = New System.Windows.Forms.ToolStripButton()
        Me.sepApply = New System.Windows.Forms.ToolStripSeparator()
        Me.btnApply = New System.Windows.Forms.ToolStripButton()
        Me.ContextMenuStrip1 = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuResetChartPosition = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuMovePieSlice = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSetDataPointColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuCopyToClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.Chart1 = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.pnlProps1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Show_Filter = New System.Windows.Forms.CheckBox()
        Me.Legend_Font_Format = New System.Windows.Forms.TextBox()
        Me.pnlValueFlds = New System.Windows.Forms.TableLayoutPanel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel()
        Me.btnUp = New System.Windows.Forms.Button()
        Me.btnDown = New System.Windows.Forms.Button()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Chart_Type = New System.Windows.Forms.ComboBox()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Chart_Color_Palette = New System.Windows.Forms.ComboBox()
        Me.Chart_Color_Gradient = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.btnStriplineColor = New System.Windows.Forms.Button()
        Me.Stripline_Color = New System.Windows.Forms.TextBox()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Include_Stripline = New System.Windows.Forms.CheckBox()
        Me.Stripline_Offset = New System.Windows.Forms.ComboBox()
        Me.Stripline_Width = New System.Windows.Forms.ComboBox()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.btnFontValues = New System.Windows.Forms.Button()
        Me.Data_Font_Name = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Chart_Title = New System.Windows.Forms.TextBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Legend_Location = New System.Windows.Forms.ComboBox()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Legend_Alignment = New System.Windows.Forms.ComboBox()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Series_Field_1 = New System.Windows.Forms.ComboBox()
        Me.Sort_Field_1 = New System.Windows.Forms.ComboBox()
        Me.Sort_Order_1 = New System.Windows.Forms.ComboBox()
        Me.Value_Fields = New System.Windows.Forms.CheckedListBox()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Bar_Column_Style = New System.Windows.Forms.ComboBox()
        Me.Bar_Column_Width = New System.Windows.Forms.ComboBox()
        Me.Pie_Horizontal_LineSize = New System.Windows.Forms.ComboBox()
        Me.Pie_Style = New System.Windows.Forms.ComboBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Pie_Label_Location = New System.Windows.Forms.ComboBox()
        Me.Point_Marker_Style = New System.Windows.Forms.ComboBox()
        Me.Point_Marker_Size = New System.Windows.Forms.ComboBox()
        Me.Line_Border_Style = New System.Windows.Forms.ComboBox()
        Me.Line_Width = New System.Windows.Forms.ComboBox()
        Me.Label_Format_X = New System.Windows.Forms.TextBox()
        Me.Label_Format_Y = New System.Windows.Forms.TextBox()
        Me.Data_Font_Format = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Summary_Type = New System.Windows.Forms.ComboBox()
        Me.Filter_Field_1 = New System.Windows.Forms.ComboBox()
        Me.Legend_Title_Font_Name = New System.Windows.Forms.Label()
        Me.Legend_Font_Name = New System.Windows.Forms.Label()
        Me.Font_Name_X = New System.Windows.Forms.Label()
        Me.Font_Name_Y = New System.Windows.Forms.Label()
        Me.btnFont_Title = New System.Windows.Forms.Button()
        Me.btnFontLegend = New System.Windows.Forms.Button()
        Me.btnFont_X = New System.Windows.Forms.Button()
        Me.btnFont_Y = New System.Windows.Forms.Button()
        Me.LblXY_Font_Name = New System.Windows.Forms.Label()
        Me.btnXYLabels = New System.Windows.Forms.Button()
        Me.LblXY_Font_Format = New System.Windows.Forms.TextBox()
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.pnlFonts = New System.Windows.Forms.Panel()
        Me.btnFontColor = New System.Windows.Forms.Button()
        Me.btnFontCancel = New System.Windows.Forms.Button()
        Me.btnFontOK = New System.Windows.Forms.Button()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.lblColor = New System.Windows.Forms.Label()
        Me.cboFontName = New System.Windows.Forms.ComboBox()
        Me.cboFontSize = New System.Windows.Forms.ComboBox()
        Me.cboFontFormat = New System.Windows.Forms.ComboBox()
        Me.chkFontItalic = New System.Windows.Forms.CheckBox()
        Me.chkFontBold = New System.Windows.Forms.CheckBox()
        Me.ToolStrip1.SuspendLayout()
        Me.ContextMenuStrip1.SuspendLayout()
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlProps1.SuspendLayout()
        Me.pnlValueFlds.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlFonts.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnOK, Me.sepCancel, Me.btnCancel, Me.sepReset, Me.btnReset, Me.sepSave, Me.btnSave, Me.sepPrint, Me.btnPrint, Me.sepWorksheet, Me.btnWorksheet, Me.sepClipboard, Me.btnClipboard, Me.sepApply, Me.btnApply})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(1123, 25)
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
        'sepReset
        '
        Me.sepReset.Name = "sepReset"
        Me.sepReset.Size = New System.Drawing.Size(6, 25)
        '
        'btnReset
        '
        Me.btnReset.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnReset.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReset.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReset.Name = "btnReset"
        Me.btnReset.Size = New System.Drawing.Size(134, 22)
        Me.btnReset.Text = "Reset Default Settings"
        '
        'sepSave
        '
        Me.sepSave.Name = "sepSave"
        Me.sepSave.Size = New System.Drawing.Size(6, 25)
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSave.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(76, 22)
        Me.btnSave.Text = "Save Image"
        '
        'sepPrint
        '
        Me.sepPrint.Name = "sepPrint"
        Me.sepPrint.Size = New System.Drawing.Size(6, 25)
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPrint.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(36, 22)
        Me.btnPrint.Text = "Print"
        '
        'sepWorksheet
        '
        Me.sepWorksheet.Name = "sepWorksheet"
        Me.sepWorksheet.Size = New System.Drawing.Size(6, 25)
        '
        'btnWorksheet
        '
        Me.btnWorksheet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnWorksheet.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnWorksheet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnWorksheet.Name = "btnWorksheet"
        Me.btnWorksheet.Size = New System.Drawing.Size(128, 22)
        Me.btnWorksheet.Text = "View Data Worksheet"
        '
        'sepClipboard
        '
        Me.sepClipboard.Name = "sepClipboard"
        Me.sepClipboard.Size = New System.Drawing.Size(6, 25)
        '
        'btnClipboard
        '
        Me.btnClipboard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnClipboard.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClipboard.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClipboard.Name = "btnClipboard"
        Me.btnClipboard.Size = New System.Drawing.Size(147, 22)
        Me.btnClipboard.Text = "Copy Image to Clipboard"
        '
        'sepApply
        '
        Me.sepApply.Name = "sepApply"
        Me.sepApply.Size = New System.Drawing.Size(6, 25)
        '
        'btnApply
        '
        Me.btnApply.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnApply.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnApply.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnApply.Name = "btnApply"
        Me.btnApply.Size = New System.Drawing.Size(95, 22)
        Me.btnApply.Text = "Apply Changes"
        '
        'ContextMenuStrip1
        '
        Me.ContextMenuStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ContextMenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuResetChartPosition, Me.mnuMovePieSlice, Me.mnuSetDataPointColor, Me.ToolStripSeparator1, Me.mnuCopyToClipboard})
        Me.ContextMenuStrip1.Name = "ContextMenuStrip1"
        Me.ContextMenuStrip1.Size = New System.Drawing.Size(190, 98)
        '
        'mnuResetChartPosition
        '
        Me.mnuResetChartPosition.Name = "mnuResetChartPosition"
        Me.mnuResetChartPosition.Size = New System.Drawing.Size(189, 22)
        Me.mnuResetChartPosition.Text = "Reset Chart Position"
        '
        'mnuMovePieSlice
        '
        Me.mnuMovePieSlice.Name = "mnuMovePieSlice"
        Me.mnuMovePieSlice.Size = New System.Drawing.Size(189, 22)
        Me.mnuMovePieSlice.Text = "Explode Slice"
        '
        'mnuSetDataPointColor
        '
        Me.mnuSetDataPointColor.Name = "mnuSetDataPointColor"
        Me.mnuSetDataPointColor.Size = New System.Drawing.Size(189, 22)
        Me.mnuSetDataPointColor.Text = "Set Data Point Color..."
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(186, 6)
        '
        'mnuCopyToClipboard
        '
        Me.mnuCopyToClipboard.Name = "mnuCopyToClipboard"
        Me.mnuCopyToClipboard.Size = New System.Drawing.Size(189, 22)
        Me.mnuCopyToClipboard.Text = "Copy To Clipboard"
        '
        'Chart1
        '
        Me.Chart1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chart1.BorderlineColor = System.Drawing.Color.DimGray
        Me.Chart1.BorderlineDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
        ChartArea1.Name = "ChartArea1"
        Me.Chart1.ChartAreas.Add(ChartArea1)
        Legend1.Name = "Legend1"
        Me.Chart1.Legends.Add(Legend1)
        Me.Chart1.Location = New System.Drawing.Point(3, 7)
        Me.Chart1.Name = "Chart1"
        Series1.ChartArea = "ChartArea1"
        Series1.Legend = "Legend1"
        Series1.Name = "Series1"
        Me.Chart1.Series.Add(Series1)
        Me.Chart1.Size = New System.Drawing.Size(725, 634)
        Me.Chart1.TabIndex = 1
        Me.Chart1.Text = "Chart1"
        '
        'pnlProps1
        '
        Me.pnlProps1.AutoSize = True
        Me.pnlProps1.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlProps1.ColumnCount = 5
        Me.pnlProps1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlProps1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlProps1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlProps1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlProps1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.pnlProps1.Controls.Add(Me.Show_Filter, 1, 20)
        Me.pnlProps1.Controls.Add(Me.Legend_Font_Format, 1, 12)
        Me.pnlProps1.Controls.Add(Me.pnlValueFlds, 0, 21)
        Me.pnlProps1.Controls.Add(Me.Label31, 0, 0)
        Me.pnlProps1.Controls.Add(Me.Label1, 0, 1)
        Me.pnlProps1.Controls.Add(Me.Chart_Type, 1, 1)
        Me.pnlProps1.Controls.Add(Me.Label27, 0, 2)
        Me.pnlProps1.Controls.Add(Me.Chart_Color_Palette, 1, 2)
        Me.pnlProps1.Controls.Add(Me.Chart_Color_Gradient, 2, 2)
        Me.pnlProps1.Controls.Add(Me.Label12, 0, 3)
        Me.pnlProps1.Controls.Add(Me.btnStriplineColor, 2, 3)
        Me.pnlProps1.Controls.Add(Me.Stripline_Color, 1, 3)
        Me.pnlProps1.Controls.Add(Me.Label33, 0, 4)
        Me.pnlProps1.Controls.Add(Me.Include_Stripline, 1, 4)
        Me.pnlProps1.Controls.Add(Me.Stripline_Offset, 2, 4)
        Me.pnlProps1.Controls.Add(Me.Stripline_Width, 3, 4)
        Me.pnlProps1.Controls.Add(Me.Label23, 0, 5)
        Me.pnlProps1.Controls.Add(Me.Label28, 0, 12)
        Me.pnlProps1.Controls.Add(Me.Label7, 0, 13)
        Me.pnlProps1.Controls.Add(Me.Chart_Title, 1, 13)
        Me.pnlProps1.Controls.Add(Me.Label3, 0, 14)
        Me.pnlProps1.Controls.Add(Me.Legend_Location, 1, 14)
        Me.pnlProps1.Controls.Add(Me.Label32, 0, 15)
        Me.pnlProps1.Controls.Add(Me.Legend_Alignment, 1, 15)
        Me.pnlProps1.Controls.Add(Me.Label26, 0, 16)
        Me.pnlProps1.Controls.Add(Me.Label2, 0, 17)
        Me.pnlProps1.Controls.Add(Me.Label30, 0, 18)
        Me.pnlProps1.Controls.Add(Me.Series_Field_1, 1, 17)
        Me.pnlProps1.Controls.Add(Me.Sort_Field_1, 1, 18)
        Me.pnlProps1.Controls.Add(Me.Sort_Order_1, 3, 18)
        Me.pnlProps1.Controls.Add(Me.Value_Fields, 1, 21)
        Me.pnlProps1.Controls.Add(Me.Label34, 0, 22)
        Me.pnlProps1.Controls.Add(Me.Label9, 0, 23)
        Me.pnlProps1.Controls.Add(Me.Bar_Column_Style, 1, 23)
        Me.pnlProps1.Controls.Add(Me.Bar_Column_Width, 3, 23)
        Me.pnlProps1.Controls.Add(Me.Pie_Horizontal_LineSize, 3, 24)
        Me.pnlProps1.Controls.Add(Me.Pie_Style, 1, 24)
        Me.pnlProps1.Controls.Add(Me.Label19, 0, 24)
        Me.pnlProps1.Controls.Add(Me.Label10, 0, 25)
        Me.pnlProps1.Controls.Add(Me.Label20, 0, 26)
        Me.pnlProps1.Controls.Add(Me.Label18, 0, 27)
        Me.pnlProps1.Controls.Add(Me.Pie_Label_Location, 1, 25)
        Me.pnlProps1.Controls.Add(Me.Point_Marker_Style, 1, 26)
        Me.pnlProps1.Controls.Add(Me.Point_Marker_Size, 3, 26)
        Me.pnlProps1.Controls.Add(Me.Line_Border_Style, 1, 27)
        Me.pnlProps1.Controls.Add(Me.Line_Width, 3, 27)
        Me.pnlProps1.Controls.Add(Me.Label_Format_X, 1, 5)
        Me.pnlProps1.Controls.Add(Me.Label_Format_Y, 2, 5)
        Me.pnlProps1.Controls.Add(Me.Data_Font_Format, 3, 5)
        Me.pnlProps1.Controls.Add(Me.Label11, 0, 19)
        Me.pnlProps1.Controls.Add(Me.Summary_Type, 1, 19)
        Me.pnlProps1.Controls.Add(Me.Filter_Field_1, 2, 19)
        Me.pnlProps1.Controls.Add(Me.Legend_Title_Font_Name, 0, 6)
        Me.pnlProps1.Controls.Add(Me.Legend_Font_Name, 0, 7)
        Me.pnlProps1.Controls.Add(Me.Font_Name_X, 0, 8)
        Me.pnlProps1.Controls.Add(Me.Font_Name_Y, 0, 9)
        Me.pnlProps1.Controls.Add(Me.btnFont_Title, 3, 6)
        Me.pnlProps1.Controls.Add(Me.btnFontLegend, 3, 7)
        Me.pnlProps1.Controls.Add(Me.btnFont_X, 3, 8)
        Me.pnlProps1.Controls.Add(Me.btnFont_Y, 3, 9)
        Me.pnlProps1.Controls.Add(Me.LblXY_Font_Format, 2, 12)
        Me.pnlProps1.Controls.Add(Me.LblXY_Font_Name, 0, 10)
        Me.pnlProps1.Controls.Add(Me.btnXYLabels, 3, 10)
        Me.pnlProps1.Controls.Add(Me.btnFontValues, 3, 11)
        Me.pnlProps1.Controls.Add(Me.Data_Font_Name, 0, 11)
        Me.pnlProps1.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlProps1.Location = New System.Drawing.Point(3, 7)
        Me.pnlProps1.Name = "pnlProps1"
        Me.pnlProps1.RowCount = 29
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlProps1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlProps1.Size = New System.Drawing.Size(358, 869)
        Me.pnlProps1.TabIndex = 0
        '
        'Show_Filter
        '
        Me.Show_Filter.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Show_Filter.AutoSize = True
        Me.pnlProps1.SetColumnSpan(Me.Show_Filter, 3)
        Me.Show_Filter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Show_Filter.Location = New System.Drawing.Point(125, 563)
        Me.Show_Filter.Name = "Show_Filter"
        Me.Show_Filter.Size = New System.Drawing.Size(135, 18)
        Me.Show_Filter.TabIndex = 22
        Me.Show_Filter.Text = "Show Filter Under Title"
        Me.Show_Filter.UseVisualStyleBackColor = True
        '
        'Legend_Font_Format
        '
        Me.Legend_Font_Format.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Legend_Font_Format.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Legend_Font_Format.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Legend_Font_Format.ForeColor = System.Drawing.Color.Black
        Me.Legend_Font_Format.Location = New System.Drawing.Point(125, 347)
        Me.Legend_Font_Format.Name = "Legend_Font_Format"
        Me.Legend_Font_Format.Size = New System.Drawing.Size(32, 20)
        Me.Legend_Font_Format.TabIndex = 127
        Me.Legend_Font_Format.Visible = False
        Me.Legend_Font_Format.WordWrap = False
        '
        'pnlValueFlds
        '
        Me.pnlValueFlds.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.pnlValueFlds.AutoSize = True
        Me.pnlValueFlds.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlValueFlds.BackColor = System.Drawing.Color.Transparent
        Me.pnlValueFlds.ColumnCount = 1
        Me.pnlValueFlds.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle())
        Me.pnlValueFlds.Controls.Add(Me.Label5, 0, 0)
        Me.pnlValueFlds.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.pnlValueFlds.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlValueFlds.Location = New System.Drawing.Point(3, 603)
        Me.pnlValueFlds.Name = "pnlValueFlds"
        Me.pnlValueFlds.RowCount = 2
        Me.pnlValueFlds.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.pnlValueFlds.RowStyles.Add(New System.Windows.Forms.RowStyle())
        Me.pnlValueFlds.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.pnlValueFlds.Size = New System.Drawing.Size(116, 61)
        Me.pnlValueFlds.TabIndex = 24
        '
        'Label5
        '
        Me.Label5.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(21, 5)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(73, 14)
        Me.Label5.TabIndex = 27
        Me.Label5.Text = "Value Field(s)"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.AutoSize = True
        Me.TableLayoutPanel2.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.btnUp, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.btnDown, 1, 0)
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 28)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(110, 30)
        Me.TableLayoutPanel2.TabIndex = 28
        '
        'btnUp
        '
        Me.btnUp.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnUp.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnUp.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnUp.Location = New System.Drawing.Point(3, 3)
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(49, 24)
        Me.btnUp.TabIndex = 0
        Me.btnUp.Text = "Up"
        Me.btnUp.UseVisualStyleBackColor = False
        '
        'btnDown
        '
        Me.btnDown.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.btnDown.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnDown.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnDown.Location = New System.Drawing.Point(58, 3)
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(49, 24)
        Me.btnDown.TabIndex = 1
        Me.btnDown.Text = "Down"
        Me.btnDown.UseVisualStyleBackColor = False
        '
        'Label31
        '
        Me.Label31.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label31.AutoSize = True
        Me.pnlProps1.SetColumnSpan(Me.Label31, 2)
        Me.Label31.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label31.Location = New System.Drawing.Point(3, 5)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(122, 15)
        Me.Label31.TabIndex = 105
        Me.Label31.Text = "CHART PROPERTIES"
        '
        'Label1
        '
        Me.Label1.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 32)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(59, 14)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "Chart Type"
        '
        'Chart_Type
        '
        Me.Chart_Type.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chart_Type.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Chart_Type.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Chart_Type.BackColor = System.Drawing.Color.White
        Me.pnlProps1.SetColumnSpan(Me.Chart_Type, 3)
        Me.Chart_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Chart_Type.ForeColor = System.Drawing.Color.Black
        Me.Chart_Type.FormattingEnabled = True
        Me.Chart_Type.Location = New System.Drawing.Point(125, 28)
        Me.Chart_Type.Name = "Chart_Type"
        Me.Chart_Type.Size = New System.Drawing.Size(220, 22)
        Me.Chart_Type.TabIndex = 0
        '
        'Label27
        '
        Me.Label27.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(3, 60)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(111, 14)
        Me.Label27.TabIndex = 65
        Me.Label27.Text = "Color Palette/Gradiant"
        '
        'Chart_Color_Palette
        '
        Me.Chart_Color_Palette.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chart_Color_Palette.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Chart_Color_Palette.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Chart_Color_Palette.BackColor = System.Drawing.Color.White
        Me.Chart_Color_Palette.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Chart_Color_Palette.ForeColor = System.Drawing.Color.Black
        Me.Chart_Color_Palette.FormattingEnabled = True
        Me.Chart_Color_Palette.Location = New System.Drawing.Point(125, 56)
        Me.Chart_Color_Palette.Name = "Chart_Color_Palette"
        Me.Chart_Color_Palette.Size = New System.Drawing.Size(101, 22)
        Me.Chart_Color_Palette.TabIndex = 1
        '
        'Chart_Color_Gradient
        '
        Me.Chart_Color_Gradient.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chart_Color_Gradient.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Chart_Color_Gradient.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Chart_Color_Gradient.BackColor = System.Drawing.Color.White
        Me.pnlProps1.SetColumnSpan(Me.Chart_Color_Gradient, 2)
        Me.Chart_Color_Gradient.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Chart_Color_Gradient.ForeColor = System.Drawing.Color.Black
        Me.Chart_Color_Gradient.FormattingEnabled = True
        Me.Chart_Color_Gradient.Location = New System.Drawing.Point(232, 56)
        Me.Chart_Color_Gradient.Name = "Chart_Color_Gradient"
        Me.Chart_Color_Gradient.Size = New System.Drawing.Size(113, 22)
        Me.Chart_Color_Gradient.TabIndex = 2
        '
        'Label12
        '
        Me.Label12.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label12.Location = New System.Drawing.Point(3, 89)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(67, 14)
        Me.Label12.TabIndex = 64
        Me.Label12.Text = "Stripe Line"
        '
        'btnStriplineColor
        '
        Me.btnStriplineColor.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.btnStriplineColor.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.pnlProps1.SetColumnSpan(Me.btnStriplineColor, 2)
        Me.btnStriplineColor.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnStriplineColor.Location = New System.Drawing.Point(232, 84)
        Me.btnStriplineColor.Name = "btnStriplineColor"
        Me.btnStriplineColor.Size = New System.Drawing.Size(113, 24)
        Me.btnStriplineColor.TabIndex = 4
        Me.btnStriplineColor.Text = "Line Color"
        Me.btnStriplineColor.UseVisualStyleBackColor = False
        '
        'Stripline_Color
        '
        Me.Stripline_Color.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Stripline_Color.BackColor = System.Drawing.Color.White
        Me.Stripline_Color.ForeColor = System.Drawing.Color.Black
        Me.Stripline_Color.Location = New System.Drawing.Point(125, 86)
        Me.Stripline_Color.Name = "Stripline_Color"
        Me.Stripline_Color.Size = New System.Drawing.Size(101, 20)
        Me.Stripline_Color.TabIndex = 3
        '
        'Label33
        '
        Me.Label33.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(3, 118)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(110, 14)
        Me.Label33.TabIndex = 97
        Me.Label33.Text = "Line Offset % / Width"
        '
        'Include_Stripline
        '
        Me.Include_Stripline.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Include_Stripline.AutoSize = True
        Me.Include_Stripline.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Include_Stripline.Location = New System.Drawing.Point(125, 116)
        Me.Include_Stripline.Name = "Include_Stripline"
        Me.Include_Stripline.Size = New System.Drawing.Size(86, 18)
        Me.Include_Stripline.TabIndex = 5
        Me.Include_Stripline.Text = "Use Stripline"
        Me.Include_Stripline.UseVisualStyleBackColor = True
        '
        'Stripline_Offset
        '
        Me.Stripline_Offset.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Stripline_Offset.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Stripline_Offset.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Stripline_Offset.BackColor = System.Drawing.Color.White
        Me.Stripline_Offset.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Stripline_Offset.ForeColor = System.Drawing.Color.Black
        Me.Stripline_Offset.FormattingEnabled = True
        Me.Stripline_Offset.Location = New System.Drawing.Point(232, 114)
        Me.Stripline_Offset.Name = "Stripline_Offset"
        Me.Stripline_Offset.Size = New System.Drawing.Size(55, 22)
        Me.Stripline_Offset.TabIndex = 6
        '
        'Stripline_Width
        '
        Me.Stripline_Width.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Stripline_Width.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Stripline_Width.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Stripline_Width.BackColor = System.Drawing.Color.White
        Me.Stripline_Width.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Stripline_Width.ForeColor = System.Drawing.Color.Black
        Me.Stripline_Width.FormattingEnabled = True
        Me.Stripline_Width.Location = New System.Drawing.Point(293, 114)
        Me.Stripline_Width.Name = "Stripline_Width"
        Me.Stripline_Width.Size = New System.Drawing.Size(52, 22)
        Me.Stripline_Width.TabIndex = 7
        '
        'Label23
        '
        Me.Label23.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label23.AutoSize = True
        Me.Label23.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label23.Location = New System.Drawing.Point(3, 144)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(45, 15)
        Me.Label23.TabIndex = 113
        Me.Label23.Text = "FONTS"
        '
        'btnFontValues
        '
        Me.btnFontValues.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnFontValues.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnFontValues.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFontValues.Location = New System.Drawing.Point(293, 317)
        Me.btnFontValues.Name = "btnFontValues"
        Me.btnFontValues.Size = New System.Drawing.Size(52, 24)
        Me.btnFontValues.TabIndex = 13
        Me.btnFontValues.Text = "Edit"
        Me.btnFontValues.UseVisualStyleBackColor = False
        '
        'Data_Font_Name
        '
        Me.Data_Font_Name.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Data_Font_Name.AutoEllipsis = True
        Me.Data_Font_Name.AutoSize = True
        Me.pnlProps1.SetColumnSpan(Me.Data_Font_Name, 2)
        Me.Data_Font_Name.Location = New System.Drawing.Point(3, 322)
        Me.Data_Font_Name.MaximumSize = New System.Drawing.Size(270, 0)
        Me.Data_Font_Name.Name = "Data_Font_Name"
        Me.Data_Font_Name.Size = New System.Drawing.Size(101, 14)
        Me.Data_Font_Name.TabIndex = 123
        Me.Data_Font_Name.Text = "Data Values Format"
        '
        'Label28
        '
        Me.Label28.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label28.AutoSize = True
        Me.Label28.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label28.Location = New System.Drawing.Point(3, 349)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(52, 15)
        Me.Label28.TabIndex = 68
        Me.Label28.Text = "LEGEND"
        '
        'Label7
        '
        Me.Label7.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(3, 375)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(55, 14)
        Me.Label7.TabIndex = 101
        Me.Label7.Text = "Chart Title"
        '
        'Chart_Title
        '
        Me.Chart_Title.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Chart_Title.BackColor = System.Drawing.Color.White
        Me.pnlProps1.SetColumnSpan(Me.Chart_Title, 3)
        Me.Chart_Title.ForeColor = System.Drawing.Color.Black
        Me.Chart_Title.Location = New System.Drawing.Point(125, 372)
        Me.Chart_Title.Name = "Chart_Title"
        Me.Chart_Title.Size = New System.Drawing.Size(220, 20)
        Me.Chart_Title.TabIndex = 14
        '
        'Label3
        '
        Me.Label3.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 402)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(48, 14)
        Me.Label3.TabIndex = 23
        Me.Label3.Text = "Location"
        '
        'Legend_Location
        '
        Me.Legend_Location.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Legend_Location.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Legend_Location.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Legend_Location.BackColor = System.Drawing.Color.White
        Me.pnlProps1.SetColumnSpan(Me.Legend_Location, 3)
        Me.Legend_Location.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Legend_Location.ForeColor = System.Drawing.Color.Black
        Me.Legend_Location.FormattingEnabled = True
        Me.Legend_Location.Location = New System.Drawing.Point(125, 398)
        Me.Legend_Location.Name = "Legend_Location"
        Me.Legend_Location.Size = New System.Drawing.Size(220, 22)
        Me.Legend_Location.TabIndex = 15
        '
        'Label32
        '
        Me.Label32.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(3, 430)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(93, 14)
        Me.Label32.TabIndex = 79
        Me.Label32.Text = "Columns or Rows"
        '
        'Legend_Alignment
        '
        Me.Legend_Alignment.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Legend_Alignment.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Legend_Alignment.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Legend_Alignment.BackColor = System.Drawing.Color.White
        Me.pnlProps1.SetColumnSpan(Me.Legend_Alignment, 3)
        Me.Legend_Alignment.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Legend_Alignment.ForeColor = System.Drawing.Color.Black
        Me.Legend_Alignment.FormattingEnabled = True
        Me.Legend_Alignment.Location = New System.Drawing.Point(125, 426)
        Me.Legend_Alignment.Name = "Legend_Alignment"
        Me.Legend_Alignment.Size = New System.Drawing.Size(220, 22)
        Me.Legend_Alignment.TabIndex = 16
        '
        'Label26
        '
        Me.Label26.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label26.AutoSize = True
        Me.Label26.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label26.Location = New System.Drawing.Point(3, 456)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(36, 15)
        Me.Label26.TabIndex = 104
        Me.Label26.Text = "DATA"
        '
        'Label2
        '
        Me.Label2.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 483)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(80, 14)
        Me.Label2.TabIndex = 25
        Me.Label2.Text = "Series Field (1)"
        '
        'Label30
        '
        Me.Label30.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(3, 511)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(103, 14)
        Me.Label30.TabIndex = 76
        Me.Label30.Text = "Sort Field / Direction"
        '
        'Series_Field_1
        '
        Me.Series_Field_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Series_Field_1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Series_Field_1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Series_Field_1.BackColor = System.Drawing.Color.White
        Me.pnlProps1.SetColumnSpan(Me.Series_Field_1, 3)
        Me.Series_Field_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Series_Field_1.ForeColor = System.Drawing.Color.Black
        Me.Series_Field_1.FormattingEnabled = True
        Me.Series_Field_1.Location = New System.Drawing.Point(125, 479)
        Me.Series_Field_1.Name = "Series_Field_1"
        Me.Series_Field_1.Size = New System.Drawing.Size(220, 22)
        Me.Series_Field_1.TabIndex = 17
        '
        'Sort_Field_1
        '
        Me.Sort_Field_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Sort_Field_1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Sort_Field_1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Sort_Field_1.BackColor = System.Drawing.Color.White
        Me.pnlProps1.SetColumnSpan(Me.Sort_Field_1, 2)
        Me.Sort_Field_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Sort_Field_1.ForeColor = System.Drawing.Color.Black
        Me.Sort_Field_1.FormattingEnabled = True
        Me.Sort_Field_1.Location = New System.Drawing.Point(125, 507)
        Me.Sort_Field_1.Name = "Sort_Field_1"
        Me.Sort_Field_1.Size = New System.Drawing.Size(162, 22)
        Me.Sort_Field_1.TabIndex = 18
        '
        'Sort_Order_1
        '
        Me.Sort_Order_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Sort_Order_1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Sort_Order_1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Sort_Order_1.BackColor = System.Drawing.Color.White
        Me.Sort_Order_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Sort_Order_1.ForeColor = System.Drawing.Color.Black
        Me.Sort_Order_1.FormattingEnabled = True
        Me.Sort_Order_1.Location = New System.Drawing.Point(293, 507)
        Me.Sort_Order_1.Name = "Sort_Order_1"
        Me.Sort_Order_1.Size = New System.Drawing.Size(52, 22)
        Me.Sort_Order_1.TabIndex = 19
        '
        'Value_Fields
        '
        Me.Value_Fields.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Value_Fields.BackColor = System.Drawing.Color.White
        Me.Value_Fields.CheckOnClick = True
        Me.pnlProps1.SetColumnSpan(Me.Value_Fields, 3)
        Me.Value_Fields.ForeColor = System.Drawing.Color.Black
        Me.Value_Fields.FormattingEnabled = True
        Me.Value_Fields.Location = New System.Drawing.Point(125, 587)
        Me.Value_Fields.Name = "Value_Fields"
        Me.Value_Fields.Size = New System.Drawing.Size(220, 94)
        Me.Value_Fields.TabIndex = 23
        '
        'Label34
        '
        Me.Label34.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label34.AutoSize = True
        Me.pnlProps1.SetColumnSpan(Me.Label34, 2)
        Me.Label34.Font = New System.Drawing.Font("Arial", 9.0!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label34.Location = New System.Drawing.Point(3, 689)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(136, 15)
        Me.Label34.TabIndex = 106
        Me.Label34.Text = "STYLE / SIZE SETTINGS"
        '
        'Label9
        '
        Me.Label9.AccessibleDescription = "bar"
        Me.Label9.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label9.Location = New System.Drawing.Point(3, 716)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(77, 14)
        Me.Label9.TabIndex = 36
        Me.Label9.Text = "Bar / Column"
        '
        'Bar_Column_Style
        '
        Me.Bar_Column_Style.AccessibleDescription = "bar"
        Me.Bar_Column_Style.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Bar_Column_Style.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Bar_Column_Style.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Bar_Column_Style.BackColor = System.Drawing.Color.White
        Me.pnlProps1.SetColumnSpan(Me.Bar_Column_Style, 2)
        Me.Bar_Column_Style.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Bar_Column_Style.ForeColor = System.Drawing.Color.Black
        Me.Bar_Column_Style.FormattingEnabled = True
        Me.Bar_Column_Style.Location = New System.Drawing.Point(125, 712)
        Me.Bar_Column_Style.Name = "Bar_Column_Style"
        Me.Bar_Column_Style.Size = New System.Drawing.Size(162, 22)
        Me.Bar_Column_Style.TabIndex = 25
        '
        'Bar_Column_Width
        '
        Me.Bar_Column_Width.AccessibleDescription = "bar"
        Me.Bar_Column_Width.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Bar_Column_Width.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Bar_Column_Width.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Bar_Column_Width.BackColor = System.Drawing.Color.White
        Me.Bar_Column_Width.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Bar_Column_Width.ForeColor = System.Drawing.Color.Black
        Me.Bar_Column_Width.FormattingEnabled = True
        Me.Bar_Column_Width.Location = New System.Drawing.Point(293, 712)
        Me.Bar_Column_Width.Name = "Bar_Column_Width"
        Me.Bar_Column_Width.Size = New System.Drawing.Size(52, 22)
        Me.Bar_Column_Width.TabIndex = 26
        '
        'Pie_Horizontal_LineSize
        '
        Me.Pie_Horizontal_LineSize.AccessibleDescription = "pie"
        Me.Pie_Horizontal_LineSize.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pie_Horizontal_LineSize.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Pie_Horizontal_LineSize.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Pie_Horizontal_LineSize.BackColor = System.Drawing.Color.White
        Me.Pie_Horizontal_LineSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Pie_Horizontal_LineSize.ForeColor = System.Drawing.Color.Black
        Me.Pie_Horizontal_LineSize.FormattingEnabled = True
        Me.Pie_Horizontal_LineSize.Location = New System.Drawing.Point(293, 740)
        Me.Pie_Horizontal_LineSize.Name = "Pie_Horizontal_LineSize"
        Me.Pie_Horizontal_LineSize.Size = New System.Drawing.Size(52, 22)
        Me.Pie_Horizontal_LineSize.TabIndex = 28
        '
        'Pie_Style
        '
        Me.Pie_Style.AccessibleDescription = "pie"
        Me.Pie_Style.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pie_Style.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Pie_Style.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Pie_Style.BackColor = System.Drawing.Color.White
        Me.pnlProps1.SetColumnSpan(Me.Pie_Style, 2)
        Me.Pie_Style.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Pie_Style.ForeColor = System.Drawing.Color.Black
        Me.Pie_Style.FormattingEnabled = True
        Me.Pie_Style.Location = New System.Drawing.Point(125, 740)
        Me.Pie_Style.Name = "Pie_Style"
        Me.Pie_Style.Size = New System.Drawing.Size(162, 22)
        Me.Pie_Style.TabIndex = 27
        '
        'Label19
        '
        Me.Label19.AccessibleDescription = "pie"
        Me.Label19.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label19.AutoSize = True
        Me.Label19.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label19.Location = New System.Drawing.Point(3, 744)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(86, 14)
        Me.Label19.TabIndex = 54
        Me.Label19.Text = "Pie / Doughnut"
        '
        'Label10
        '
        Me.Label10.AccessibleDescription = "pie"
        Me.Label10.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label10.Location = New System.Drawing.Point(3, 772)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(94, 14)
        Me.Label10.TabIndex = 82
        Me.Label10.Text = "Pie Label Location"
        '
        'Label20
        '
        Me.Label20.AccessibleDescription = "point"
        Me.Label20.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label20.AutoSize = True
        Me.Label20.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label20.Location = New System.Drawing.Point(3, 800)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(35, 14)
        Me.Label20.TabIndex = 55
        Me.Label20.Text = "Point"
        '
        'Label18
        '
        Me.Label18.AccessibleDescription = "line"
        Me.Label18.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label18.AutoSize = True
        Me.Label18.Font = New System.Drawing.Font("Arial", 8.25!, CType((System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Underline), System.Drawing.FontStyle), System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label18.Location = New System.Drawing.Point(3, 828)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(74, 14)
        Me.Label18.TabIndex = 53
        Me.Label18.Text = "Line / Spline"
        '
        'Pie_Label_Location
        '
        Me.Pie_Label_Location.AccessibleDescription = "pie"
        Me.Pie_Label_Location.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Pie_Label_Location.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Pie_Label_Location.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Pie_Label_Location.BackColor = System.Drawing.Color.White
        Me.pnlProps1.SetColumnSpan(Me.Pie_Label_Location, 3)
        Me.Pie_Label_Location.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Pie_Label_Location.ForeColor = System.Drawing.Color.Black
        Me.Pie_Label_Location.FormattingEnabled = True
        Me.Pie_Label_Location.Location = New System.Drawing.Point(125, 768)
        Me.Pie_Label_Location.Name = "Pie_Label_Location"
        Me.Pie_Label_Location.Size = New System.Drawing.Size(220, 22)
        Me.Pie_Label_Location.TabIndex = 29
        '
        'Point_Marker_Style
        '
        Me.Point_Marker_Style.AccessibleDescription = "point"
        Me.Point_Marker_Style.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Point_Marker_Style.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Point_Marker_Style.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Point_Marker_Style.BackColor = System.Drawing.Color.White
        Me.pnlProps1.SetColumnSpan(Me.Point_Marker_Style, 2)
        Me.Point_Marker_Style.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Point_Marker_Style.ForeColor = System.Drawing.Color.Black
        Me.Point_Marker_Style.FormattingEnabled = True
        Me.Point_Marker_Style.Location = New System.Drawing.Point(125, 796)
        Me.Point_Marker_Style.Name = "Point_Marker_Style"
        Me.Point_Marker_Style.Size = New System.Drawing.Size(162, 22)
        Me.Point_Marker_Style.TabIndex = 30
        '
        'Point_Marker_Size
        '
        Me.Point_Marker_Size.AccessibleDescription = "point"
        Me.Point_Marker_Size.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Point_Marker_Size.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Point_Marker_Size.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Point_Marker_Size.BackColor = System.Drawing.Color.White
        Me.Point_Marker_Size.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Point_Marker_Size.ForeColor = System.Drawing.Color.Black
        Me.Point_Marker_Size.FormattingEnabled = True
        Me.Point_Marker_Size.Location = New System.Drawing.Point(293, 796)
        Me.Point_Marker_Size.Name = "Point_Marker_Size"
        Me.Point_Marker_Size.Size = New System.Drawing.Size(52, 22)
        Me.Point_Marker_Size.TabIndex = 31
        '
        'Line_Border_Style
        '
        Me.Line_Border_Style.AccessibleDescription = "line"
        Me.Line_Border_Style.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Line_Border_Style.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Line_Border_Style.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Line_Border_Style.BackColor = System.Drawing.Color.White
        Me.pnlProps1.SetColumnSpan(Me.Line_Border_Style, 2)
        Me.Line_Border_Style.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Line_Border_Style.ForeColor = System.Drawing.Color.Black
        Me.Line_Border_Style.FormattingEnabled = True
        Me.Line_Border_Style.Location = New System.Drawing.Point(125, 824)
        Me.Line_Border_Style.Name = "Line_Border_Style"
        Me.Line_Border_Style.Size = New System.Drawing.Size(162, 22)
        Me.Line_Border_Style.TabIndex = 32
        '
        'Line_Width
        '
        Me.Line_Width.AccessibleDescription = "line"
        Me.Line_Width.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Line_Width.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Line_Width.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Line_Width.BackColor = System.Drawing.Color.White
        Me.Line_Width.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Line_Width.ForeColor = System.Drawing.Color.Black
        Me.Line_Width.FormattingEnabled = True
        Me.Line_Width.Location = New System.Drawing.Point(293, 824)
        Me.Line_Width.Name = "Line_Width"
        Me.Line_Width.Size = New System.Drawing.Size(52, 22)
        Me.Line_Width.TabIndex = 33
        '
        'Label_Format_X
        '
        Me.Label_Format_X.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label_Format_X.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label_Format_X.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label_Format_X.ForeColor = System.Drawing.Color.Black
        Me.Label_Format_X.Location = New System.Drawing.Point(125, 142)
        Me.Label_Format_X.Name = "Label_Format_X"
        Me.Label_Format_X.Size = New System.Drawing.Size(32, 20)
        Me.Label_Format_X.TabIndex = 124
        Me.Label_Format_X.Visible = False
        Me.Label_Format_X.WordWrap = False
        '
        'Label_Format_Y
        '
        Me.Label_Format_Y.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label_Format_Y.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Label_Format_Y.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Label_Format_Y.ForeColor = System.Drawing.Color.Black
        Me.Label_Format_Y.Location = New System.Drawing.Point(232, 142)
        Me.Label_Format_Y.Name = "Label_Format_Y"
        Me.Label_Format_Y.Size = New System.Drawing.Size(32, 20)
        Me.Label_Format_Y.TabIndex = 125
        Me.Label_Format_Y.Visible = False
        Me.Label_Format_Y.WordWrap = False
        '
        'Data_Font_Format
        '
        Me.Data_Font_Format.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Data_Font_Format.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Data_Font_Format.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Data_Font_Format.ForeColor = System.Drawing.Color.Black
        Me.Data_Font_Format.Location = New System.Drawing.Point(293, 142)
        Me.Data_Font_Format.Name = "Data_Font_Format"
        Me.Data_Font_Format.Size = New System.Drawing.Size(32, 20)
        Me.Data_Font_Format.TabIndex = 126
        Me.Data_Font_Format.Visible = False
        Me.Data_Font_Format.WordWrap = False
        '
        'Label11
        '
        Me.Label11.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 539)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(109, 14)
        Me.Label11.TabIndex = 83
        Me.Label11.Text = "Summary / Filter Field"
        '
        'Summary_Type
        '
        Me.Summary_Type.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Summary_Type.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Summary_Type.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Summary_Type.BackColor = System.Drawing.Color.White
        Me.Summary_Type.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Summary_Type.ForeColor = System.Drawing.Color.Black
        Me.Summary_Type.FormattingEnabled = True
        Me.Summary_Type.Location = New System.Drawing.Point(125, 535)
        Me.Summary_Type.Name = "Summary_Type"
        Me.Summary_Type.Size = New System.Drawing.Size(101, 22)
        Me.Summary_Type.TabIndex = 20
        '
        'Filter_Field_1
        '
        Me.Filter_Field_1.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Filter_Field_1.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.Filter_Field_1.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.Filter_Field_1.BackColor = System.Drawing.Color.White
        Me.pnlProps1.SetColumnSpan(Me.Filter_Field_1, 2)
        Me.Filter_Field_1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.Filter_Field_1.ForeColor = System.Drawing.Color.Black
        Me.Filter_Field_1.FormattingEnabled = True
        Me.Filter_Field_1.Location = New System.Drawing.Point(232, 535)
        Me.Filter_Field_1.Name = "Filter_Field_1"
        Me.Filter_Field_1.Size = New System.Drawing.Size(113, 22)
        Me.Filter_Field_1.TabIndex = 21
        '
        'Legend_Title_Font_Name
        '
        Me.Legend_Title_Font_Name.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Legend_Title_Font_Name.AutoEllipsis = True
        Me.Legend_Title_Font_Name.AutoSize = True
        Me.pnlProps1.SetColumnSpan(Me.Legend_Title_Font_Name, 2)
        Me.Legend_Title_Font_Name.Location = New System.Drawing.Point(3, 172)
        Me.Legend_Title_Font_Name.MaximumSize = New System.Drawing.Size(270, 0)
        Me.Legend_Title_Font_Name.Name = "Legend_Title_Font_Name"
        Me.Legend_Title_Font_Name.Size = New System.Drawing.Size(91, 14)
        Me.Legend_Title_Font_Name.TabIndex = 116
        Me.Legend_Title_Font_Name.Text = "Chart Title Format"
        '
        'Legend_Font_Name
        '
        Me.Legend_Font_Name.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Legend_Font_Name.AutoEllipsis = True
        Me.Legend_Font_Name.AutoSize = True
        Me.pnlProps1.SetColumnSpan(Me.Legend_Font_Name, 2)
        Me.Legend_Font_Name.Location = New System.Drawing.Point(3, 202)
        Me.Legend_Font_Name.MaximumSize = New System.Drawing.Size(270, 0)
        Me.Legend_Font_Name.Name = "Legend_Font_Name"
        Me.Legend_Font_Name.Size = New System.Drawing.Size(79, 14)
        Me.Legend_Font_Name.TabIndex = 121
        Me.Legend_Font_Name.Text = "Legend Format"
        '
        'Font_Name_X
        '
        Me.Font_Name_X.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Font_Name_X.AutoEllipsis = True
        Me.Font_Name_X.AutoSize = True
        Me.pnlProps1.SetColumnSpan(Me.Font_Name_X, 2)
        Me.Font_Name_X.Location = New System.Drawing.Point(3, 232)
        Me.Font_Name_X.MaximumSize = New System.Drawing.Size(270, 0)
        Me.Font_Name_X.Name = "Font_Name_X"
        Me.Font_Name_X.Size = New System.Drawing.Size(103, 14)
        Me.Font_Name_X.TabIndex = 110
        Me.Font_Name_X.Text = "X Axis Label Format"
        '
        'Font_Name_Y
        '
        Me.Font_Name_Y.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.Font_Name_Y.AutoEllipsis = True
        Me.Font_Name_Y.AutoSize = True
        Me.pnlProps1.SetColumnSpan(Me.Font_Name_Y, 2)
        Me.Font_Name_Y.Location = New System.Drawing.Point(3, 262)
        Me.Font_Name_Y.MaximumSize = New System.Drawing.Size(270, 0)
        Me.Font_Name_Y.Name = "Font_Name_Y"
        Me.Font_Name_Y.Size = New System.Drawing.Size(104, 14)
        Me.Font_Name_Y.TabIndex = 107
        Me.Font_Name_Y.Text = "Y Axis Label Format"
        '
        'btnFont_Title
        '
        Me.btnFont_Title.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnFont_Title.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnFont_Title.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFont_Title.Location = New System.Drawing.Point(293, 167)
        Me.btnFont_Title.Name = "btnFont_Title"
        Me.btnFont_Title.Size = New System.Drawing.Size(52, 24)
        Me.btnFont_Title.TabIndex = 8
        Me.btnFont_Title.Text = "Edit"
        Me.btnFont_Title.UseVisualStyleBackColor = False
        '
        'btnFontLegend
        '
        Me.btnFontLegend.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnFontLegend.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnFontLegend.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFontLegend.Location = New System.Drawing.Point(293, 197)
        Me.btnFontLegend.Name = "btnFontLegend"
        Me.btnFontLegend.Size = New System.Drawing.Size(52, 24)
        Me.btnFontLegend.TabIndex = 9
        Me.btnFontLegend.Text = "Edit"
        Me.btnFontLegend.UseVisualStyleBackColor = False
        '
        'btnFont_X
        '
        Me.btnFont_X.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnFont_X.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnFont_X.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFont_X.Location = New System.Drawing.Point(293, 227)
        Me.btnFont_X.Name = "btnFont_X"
        Me.btnFont_X.Size = New System.Drawing.Size(52, 24)
        Me.btnFont_X.TabIndex = 10
        Me.btnFont_X.Text = "Edit"
        Me.btnFont_X.UseVisualStyleBackColor = False
        '
        'btnFont_Y
        '
        Me.btnFont_Y.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnFont_Y.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnFont_Y.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFont_Y.Location = New System.Drawing.Point(293, 257)
        Me.btnFont_Y.Name = "btnFont_Y"
        Me.btnFont_Y.Size = New System.Drawing.Size(52, 24)
        Me.btnFont_Y.TabIndex = 11
        Me.btnFont_Y.Text = "Edit"
        Me.btnFont_Y.UseVisualStyleBackColor = False
        '
        'LblXY_Font_Name
        '
        Me.LblXY_Font_Name.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.LblXY_Font_Name.AutoEllipsis = True
        Me.LblXY_Font_Name.AutoSize = True
        Me.pnlProps1.SetColumnSpan(Me.LblXY_Font_Name, 2)
        Me.LblXY_Font_Name.Location = New System.Drawing.Point(3, 292)
        Me.LblXY_Font_Name.MaximumSize = New System.Drawing.Size(270, 0)
        Me.LblXY_Font_Name.Name = "LblXY_Font_Name"
        Me.LblXY_Font_Name.Size = New System.Drawing.Size(104, 14)
        Me.LblXY_Font_Name.TabIndex = 128
        Me.LblXY_Font_Name.Text = "XY Line Text Format"
        '
        'btnXYLabels
        '
        Me.btnXYLabels.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.btnXYLabels.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnXYLabels.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnXYLabels.Location = New System.Drawing.Point(293, 287)
        Me.btnXYLabels.Name = "btnXYLabels"
        Me.btnXYLabels.Size = New System.Drawing.Size(52, 24)
        Me.btnXYLabels.TabIndex = 12
        Me.btnXYLabels.Text = "Edit"
        Me.btnXYLabels.UseVisualStyleBackColor = False
        '
        'LblXY_Font_Format
        '
        Me.LblXY_Font_Format.Anchor = System.Windows.Forms.AnchorStyles.Left
        Me.LblXY_Font_Format.BackColor = System.Drawing.Color.WhiteSmoke
        Me.LblXY_Font_Format.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.LblXY_Font_Format.ForeColor = System.Drawing.Color.Black
        Me.LblXY_Font_Format.Location = New System.Drawing.Point(232, 347)
        Me.LblXY_Font_Format.Name = "LblXY_Font_Format"
        Me.LblXY_Font_Format.Size = New System.Drawing.Size(32, 20)
        Me.LblXY_Font_Format.TabIndex = 129
        Me.LblXY_Font_Format.Visible = False
        Me.LblXY_Font_Format.WordWrap = False
        '
        'SplitContainer1
        '
        Me.SplitContainer1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.SplitContainer1.BackColor = System.Drawing.Color.White
        Me.SplitContainer1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.SplitContainer1.Location = New System.Drawing.Point(0, 28)
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        Me.SplitContainer1.Panel1.AutoScroll = True
        Me.SplitContainer1.Panel1.Controls.Add(Me.pnlProps1)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.pnlFonts)
        Me.SplitContainer1.Panel2.Controls.Add(Me.Chart1)
        Me.SplitContainer1.Size = New System.Drawing.Size(1123, 648)
        Me.SplitContainer1.SplitterDistance = 384
        Me.SplitContainer1.TabIndex = 2
        '
        'pnlFonts
        '
        Me.pnlFonts.BackColor = System.Drawing.Color.Gainsboro
        Me.pnlFonts.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.pnlFonts.Controls.Add(Me.btnFontColor)
        Me.pnlFonts.Controls.Add(Me.btnFontCancel)
        Me.pnlFonts.Controls.Add(Me.btnFontOK)
        Me.pnlFonts.Controls.Add(Me.Label22)
        Me.pnlFonts.Controls.Add(Me.Label21)
        Me.pnlFonts.Controls.Add(Me.Label17)
        Me.pnlFonts.Controls.Add(Me.lblColor)
        Me.pnlFonts.Controls.Add(Me.cboFontName)
        Me.pnlFonts.Controls.Add(Me.cboFontSize)
        Me.pnlFonts.Controls.Add(Me.cboFontFormat)
        Me.pnlFonts.Controls.Add(Me.chkFontItalic)
        Me.pnlFonts.Controls.Add(Me.chkFontBold)
        Me.pnlFonts.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.pnlFonts.Location = New System.Drawing.Point(3, 163)
        Me.pnlFonts.Name = "pnlFonts"
        Me.pnlFonts.Size = New System.Drawing.Size(295, 166)
        Me.pnlFonts.TabIndex = 0
        '
        'btnFontColor
        '
        Me.btnFontColor.BackColor = System.Drawing.Color.White
        Me.btnFontColor.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFontColor.Image = CType(resources.GetObject("btnFontColor.Image"), System.Drawing.Image)
        Me.btnFontColor.Location = New System.Drawing.Point(251, 85)
        Me.btnFontColor.Name = "btnFontColor"
        Me.btnFontColor.Size = New System.Drawing.Size(28, 24)
        Me.btnFontColor.TabIndex = 5
        Me.btnFontColor.UseVisualStyleBackColor = False
        '
        'btnFontCancel
        '
        Me.btnFontCancel.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnFontCancel.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFontCancel.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFontCancel.Location = New System.Drawing.Point(162, 121)
        Me.btnFontCancel.Name = "btnFontCancel"
        Me.btnFontCancel.Size = New System.Drawing.Size(73, 24)
        Me.btnFontCancel.TabIndex = 7
        Me.btnFontCancel.Text = "Cancel"
        Me.btnFontCancel.UseVisualStyleBackColor = False
        '
        'btnFontOK
        '
        Me.btnFontOK.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.btnFontOK.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.btnFontOK.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnFontOK.Location = New System.Drawing.Point(83, 121)
        Me.btnFontOK.Name = "btnFontOK"
        Me.btnFontOK.Size = New System.Drawing.Size(73, 24)
        Me.btnFontOK.TabIndex = 6
        Me.btnFontOK.Text = "OK"
        Me.btnFontOK.UseVisualStyleBackColor = False
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label22.Location = New System.Drawing.Point(8, 90)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(69, 14)
        Me.Label22.TabIndex = 109
        Me.Label22.Text = "Label Format"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label21.Location = New System.Drawing.Point(8, 61)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(52, 14)
        Me.Label21.TabIndex = 108
        Me.Label21.Text = "Font Size"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Label17.Location = New System.Drawing.Point(8, 36)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(58, 14)
        Me.Label17.TabIndex = 107
        Me.Label17.Text = "Font Name"
        '
        'lblColor
        '
        Me.lblColor.AutoSize = True
        Me.lblColor.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblColor.Location = New System.Drawing.Point(8, 10)
        Me.lblColor.Name = "lblColor"
        Me.lblColor.Size = New System.Drawing.Size(110, 15)
        Me.lblColor.TabIndex = 106
        Me.lblColor.Text = "Current Font Color"
        '
        'cboFontName
        '
        Me.cboFontName.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFontName.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFontName.BackColor = System.Drawing.Color.White
        Me.cboFontName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFontName.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFontName.ForeColor = System.Drawing.Color.Black
        Me.cboFontName.FormattingEnabled = True
        Me.cboFontName.Location = New System.Drawing.Point(83, 31)
        Me.cboFontName.Name = "cboFontName"
        Me.cboFontName.Size = New System.Drawing.Size(196, 22)
        Me.cboFontName.TabIndex = 0
        '
        'cboFontSize
        '
        Me.cboFontSize.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFontSize.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFontSize.BackColor = System.Drawing.Color.White
        Me.cboFontSize.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFontSize.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFontSize.ForeColor = System.Drawing.Color.Black
        Me.cboFontSize.FormattingEnabled = True
        Me.cboFontSize.Location = New System.Drawing.Point(83, 58)
        Me.cboFontSize.Name = "cboFontSize"
        Me.cboFontSize.Size = New System.Drawing.Size(79, 22)
        Me.cboFontSize.TabIndex = 1
        '
        'cboFontFormat
        '
        Me.cboFontFormat.AutoCompleteMode = System.Windows.Forms.AutoCompleteMode.SuggestAppend
        Me.cboFontFormat.AutoCompleteSource = System.Windows.Forms.AutoCompleteSource.ListItems
        Me.cboFontFormat.BackColor = System.Drawing.Color.White
        Me.cboFontFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboFontFormat.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cboFontFormat.ForeColor = System.Drawing.Color.Black
        Me.cboFontFormat.FormattingEnabled = True
        Me.cboFontFormat.Location = New System.Drawing.Point(83, 87)
        Me.cboFontFormat.Name = "cboFontFormat"
        Me.cboFontFormat.Size = New System.Drawing.Size(162, 22)
        Me.cboFontFormat.TabIndex = 4
        '
        'chkFontItalic
        '
        Me.chkFontItalic.AutoSize = True
        Me.chkFontItalic.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFontItalic.Location = New System.Drawing.Point(168, 60)
        Me.chkFontItalic.Name = "chkFontItalic"
        Me.chkFontItalic.Size = New System.Drawing.Size(47, 18)
        Me.chkFontItalic.TabIndex = 2
        Me.chkFontItalic.Text = "Italic"
        Me.chkFontItalic.UseVisualStyleBackColor = True
        '
        'chkFontBold
        '
        Me.chkFontBold.AutoSize = True
        Me.chkFontBold.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.chkFontBold.Location = New System.Drawing.Point(225, 60)
        Me.chkFontBold.Name = "chkFontBold"
        Me.chkFontBold.Size = New System.Drawing.Size(47, 18)
        Me.chkFontBold.TabIndex = 3
        Me.chkFontBold.Text = "Bold"
        Me.chkFontBold.UseVisualStyleBackColor = True
        '
        'dlgChartDesigner
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.AutoScroll = True
        Me.ClientSize = New System.Drawing.Size(1123, 679)
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Margin = New System.Windows.Forms.Padding(5)
        Me.MinimumSize = New System.Drawing.Size(1036, 718)
        Me.Name = "dlgChartDesigner"
        Me.ShowIcon = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Chart Title"
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ContextMenuStrip1.ResumeLayout(False)
        CType(Me.Chart1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlProps1.ResumeLayout(False)
        Me.pnlProps1.PerformLayout()
        Me.pnlValueFlds.ResumeLayout(False)
        Me.pnlValueFlds.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel1.PerformLayout()
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlFonts.ResumeLayout(False)
        Me.pnlFonts.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
