Partial Class ctrlSheet
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlSheet))
        Me.mnuCols = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miCopyPwd = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepCopyPwd = New System.Windows.Forms.ToolStripSeparator()
        Me.miFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFilterActive = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFilterInActive = New System.Windows.Forms.ToolStripMenuItem()
        Me.miCustomFilter = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFilterEquals = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFilterEqualsNot = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.miFilterGreater = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFilterLessThan = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFilterGreaterEqual = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFilterLessThanEqual = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.miFilterContains = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFilterContainsNot = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFilterClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepToggleActive = New System.Windows.Forms.ToolStripSeparator()
        Me.miToggleActive = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepSummary = New System.Windows.Forms.ToolStripSeparator()
        Me.miSummary = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepViewOnForm = New System.Windows.Forms.ToolStripSeparator()
        Me.miViewOnForm = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepFilter1 = New System.Windows.Forms.ToolStripSeparator()
        Me.miColGoTo = New System.Windows.Forms.ToolStripMenuItem()
        Me.miOrderColsList = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepSaveCols = New System.Windows.Forms.ToolStripSeparator()
        Me.miColOrderReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.miColSizeReset = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepHide = New System.Windows.Forms.ToolStripSeparator()
        Me.miHide = New System.Windows.Forms.ToolStripMenuItem()
        Me.miUnhide = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepStats = New System.Windows.Forms.ToolStripSeparator()
        Me.miColStatsSel = New System.Windows.Forms.ToolStripMenuItem()
        Me.miColStats = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepCopyCell = New System.Windows.Forms.ToolStripSeparator()
        Me.miCopyCell = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnClose = New System.Windows.Forms.ToolStripButton()
        Me.sepCustom = New System.Windows.Forms.ToolStripSeparator()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.sepNewCustom = New System.Windows.Forms.ToolStripSeparator()
        Me.btnNewCustom = New System.Windows.Forms.ToolStripButton()
        Me.btnNewOpts = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miNewItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepNewItem = New System.Windows.Forms.ToolStripSeparator()
        Me.sepEdit = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEditList = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miEditRecord = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepBatch = New System.Windows.Forms.ToolStripSeparator()
        Me.miBatchEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.miBatchEditCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.miCustomEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepCopy = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEditEntry = New System.Windows.Forms.ToolStripButton()
        Me.sepEntry1 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDeleteEntry = New System.Windows.Forms.ToolStripButton()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.sepPrint = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.sepWordWrap = New System.Windows.Forms.ToolStripSeparator()
        Me.lblWordWrap = New System.Windows.Forms.ToolStripLabel()
        Me.sepFormat = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFormat = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miWordWrap = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.miAlign = New System.Windows.Forms.ToolStripMenuItem()
        Me.miAlignLeft = New System.Windows.Forms.ToolStripMenuItem()
        Me.miAlignCenter = New System.Windows.Forms.ToolStripMenuItem()
        Me.miAlignRight = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.miAlignClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFormatText = New System.Windows.Forms.ToolStripMenuItem()
        Me.miUpperCase = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLowerCase = New System.Windows.Forms.ToolStripMenuItem()
        Me.miProperCase = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.miFormatPhoneDash = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFormatPhoneParen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.miFormatZipCode = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem7 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem6 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem4 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miSSN = New System.Windows.Forms.ToolStripMenuItem()
        Me.miEIN = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepFindReplace = New System.Windows.Forms.ToolStripSeparator()
        Me.miFindReplace = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.miColors = New System.Windows.Forms.ToolStripMenuItem()
        Me.miColorsAltBgrnd = New System.Windows.Forms.ToolStripMenuItem()
        Me.miColorsAltClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.miColorsSelBackgrnd = New System.Windows.Forms.ToolStripMenuItem()
        Me.miColorsSelText = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.miColorsSelClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miCustomColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.miDefaultColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepUserFilter = New System.Windows.Forms.ToolStripSeparator()
        Me.miUserFilterUpdate = New System.Windows.Forms.ToolStripMenuItem()
        Me.miUserFilterClear = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepAttach = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAttach = New System.Windows.Forms.ToolStripButton()
        Me.sepExcel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnExcel = New System.Windows.Forms.ToolStripButton()
        Me.sepBitmap = New System.Windows.Forms.ToolStripSeparator()
        Me.btnBitmap = New System.Windows.Forms.ToolStripButton()
        Me.sepTools = New System.Windows.Forms.ToolStripSeparator()
        Me.btnTools = New System.Windows.Forms.ToolStripDropDownButton()
        Me.sepUtils = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUtils = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miShowAllFields = New System.Windows.Forms.ToolStripMenuItem()
        Me.miReload = New System.Windows.Forms.ToolStripMenuItem()
        Me.miResave = New System.Windows.Forms.ToolStripMenuItem()
        Me.miResaveValidate = New System.Windows.Forms.ToolStripMenuItem()
        Me.miDeduplicate = New System.Windows.Forms.ToolStripMenuItem()
        Me.miUpdateFromSource = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepImport = New System.Windows.Forms.ToolStripSeparator()
        Me.miImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.miExportSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.miExportDisplayed = New System.Windows.Forms.ToolStripMenuItem()
        Me.miExportAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepIndex = New System.Windows.Forms.ToolStripSeparator()
        Me.miTableIndex = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepEmails = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEmails = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miEmailCopyToText = New System.Windows.Forms.ToolStripMenuItem()
        Me.miEmailCopyToSS = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepEmailCopy = New System.Windows.Forms.ToolStripSeparator()
        Me.miEmailCopyClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepPgView = New System.Windows.Forms.ToolStripSeparator()
        Me.btnStayOnTop = New System.Windows.Forms.ToolStripButton()
        Me.btnPageView = New System.Windows.Forms.ToolStripButton()
        Me.sepDelete = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDelete = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miDeleteCurrent = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepMIDelete = New System.Windows.Forms.ToolStripSeparator()
        Me.miDeleteSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.miDeleteDisplayed = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepPurge = New System.Windows.Forms.ToolStripSeparator()
        Me.miPurge = New System.Windows.Forms.ToolStripMenuItem()
        Me.miUndeleteSelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.miUndeleteAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepXSheet = New System.Windows.Forms.ToolStripSeparator()
        Me.btnXSheet = New System.Windows.Forms.ToolStripButton()
        Me.sepView = New System.Windows.Forms.ToolStripSeparator()
        Me.btnView = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miSheetAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepSheet = New System.Windows.Forms.ToolStripSeparator()
        Me.miViewCurrent = New System.Windows.Forms.ToolStripMenuItem()
        Me.miViewDeleted = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepSearch = New System.Windows.Forms.ToolStripSeparator()
        Me.btnGoToColumn = New System.Windows.Forms.ToolStripButton()
        Me.sepGoTo = New System.Windows.Forms.ToolStripSeparator()
        Me.btnTextSearch = New System.Windows.Forms.ToolStripButton()
        Me.sepFilter = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUnfilter = New System.Windows.Forms.ToolStripDropDownButton()
        Me.sepUpDown = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUp = New System.Windows.Forms.ToolStripButton()
        Me.sepRowDown = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDown = New System.Windows.Forms.ToolStripButton()
        Me.sepRenumber = New System.Windows.Forms.ToolStripSeparator()
        Me.btnRenumber = New System.Windows.Forms.ToolStripDropDownButton()
        Me.miRenum1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRenum3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miRenum5 = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepRenumC = New System.Windows.Forms.ToolStripSeparator()
        Me.miRenumCustom = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepCount = New System.Windows.Forms.ToolStripSeparator()
        Me.lblCount = New System.Windows.Forms.ToolStripLabel()
        Me.lblSearch = New System.Windows.Forms.ToolStripLabel()
        Me.lblMessage = New System.Windows.Forms.ToolStripLabel()
        Me.statBar = New System.Windows.Forms.StatusStrip()
        Me.lblFilter = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblPath = New System.Windows.Forms.ToolStripStatusLabel()
        Me.miOpenWebsite = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCols.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.statBar.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuCols
        '
        Me.mnuCols.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuCols.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.mnuCols.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miCopyPwd, Me.miOpenWebsite, Me.sepCopyPwd, Me.miFilter, Me.miFilterActive, Me.miFilterInActive, Me.miCustomFilter, Me.miFilterClear, Me.sepToggleActive, Me.miToggleActive, Me.sepSummary, Me.miSummary, Me.sepViewOnForm, Me.miViewOnForm, Me.sepFilter1, Me.miColGoTo, Me.miOrderColsList, Me.sepSaveCols, Me.miColOrderReset, Me.miColSizeReset, Me.sepHide, Me.miHide, Me.miUnhide, Me.sepStats, Me.miColStatsSel, Me.miColStats, Me.sepCopyCell, Me.miCopyCell})
        Me.mnuCols.Name = "mnuCols"
        Me.mnuCols.ShowImageMargin = False
        Me.mnuCols.Size = New System.Drawing.Size(199, 498)
        '
        'miCopyPwd
        '
        Me.miCopyPwd.Name = "miCopyPwd"
        Me.miCopyPwd.Size = New System.Drawing.Size(198, 22)
        Me.miCopyPwd.Text = "Copy Password"
        '
        'sepCopyPwd
        '
        Me.sepCopyPwd.Name = "sepCopyPwd"
        Me.sepCopyPwd.Size = New System.Drawing.Size(195, 6)
        '
        'miFilter
        '
        Me.miFilter.Name = "miFilter"
        Me.miFilter.Size = New System.Drawing.Size(198, 22)
        Me.miFilter.Text = "Filter By This Column"
        '
        'miFilterActive
        '
        Me.miFilterActive.Name = "miFilterActive"
        Me.miFilterActive.Size = New System.Drawing.Size(198, 22)
        Me.miFilterActive.Text = "Show Active Only"
        '
        'miFilterInActive
        '
        Me.miFilterInActive.Name = "miFilterInActive"
        Me.miFilterInActive.Size = New System.Drawing.Size(198, 22)
        Me.miFilterInActive.Text = "Show Inactive Only"
        '
        'miCustomFilter
        '
        Me.miCustomFilter.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miFilterEquals, Me.miFilterEqualsNot, Me.ToolStripSeparator2, Me.miFilterGreater, Me.miFilterLessThan, Me.miFilterGreaterEqual, Me.miFilterLessThanEqual, Me.ToolStripSeparator12, Me.miFilterContains, Me.miFilterContainsNot})
        Me.miCustomFilter.Name = "miCustomFilter"
        Me.miCustomFilter.Size = New System.Drawing.Size(198, 22)
        Me.miCustomFilter.Text = "Filter This Column Where..."
        '
        'miFilterEquals
        '
        Me.miFilterEquals.Name = "miFilterEquals"
        Me.miFilterEquals.Size = New System.Drawing.Size(253, 22)
        Me.miFilterEquals.Text = "Value Equals..."
        '
        'miFilterEqualsNot
        '
        Me.miFilterEqualsNot.Name = "miFilterEqualsNot"
        Me.miFilterEqualsNot.Size = New System.Drawing.Size(253, 22)
        Me.miFilterEqualsNot.Text = "Value Does NOT Equal..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(250, 6)
        '
        'miFilterGreater
        '
        Me.miFilterGreater.Name = "miFilterGreater"
        Me.miFilterGreater.Size = New System.Drawing.Size(253, 22)
        Me.miFilterGreater.Text = "Value is Greater Than..."
        '
        'miFilterLessThan
        '
        Me.miFilterLessThan.Name = "miFilterLessThan"
        Me.miFilterLessThan.Size = New System.Drawing.Size(253, 22)
        Me.miFilterLessThan.Text = "Value is Less Than..."
        '
        'miFilterGreaterEqual
        '
        Me.miFilterGreaterEqual.Name = "miFilterGreaterEqual"
        Me.miFilterGreaterEqual.Size = New System.Drawing.Size(253, 22)
        Me.miFilterGreaterEqual.Text = "Value is Greater or Equal To..."
        '
        'miFilterLessThanEqual
        '
        Me.miFilterLessThanEqual.Name = "miFilterLessThanEqual"
        Me.miFilterLessThanEqual.Size = New System.Drawing.Size(253, 22)
        Me.miFilterLessThanEqual.Text = "Value is Less Than or Equal To..."
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(250, 6)
        '
        'miFilterContains
        '
        Me.miFilterContains.Name = "miFilterContains"
        Me.miFilterContains.Size = New System.Drawing.Size(253, 22)
        Me.miFilterContains.Text = "Value CONTAINS"
        '
        'miFilterContainsNot
        '
        Me.miFilterContainsNot.Name = "miFilterContainsNot"
        Me.miFilterContainsNot.Size = New System.Drawing.Size(253, 22)
        Me.miFilterContainsNot.Text = "Value DOES NOT CONTAIN"
        '
        'miFilterClear
        '
        Me.miFilterClear.Name = "miFilterClear"
        Me.miFilterClear.Size = New System.Drawing.Size(198, 22)
        Me.miFilterClear.Text = "Show All"
        '
        'sepToggleActive
        '
        Me.sepToggleActive.Name = "sepToggleActive"
        Me.sepToggleActive.Size = New System.Drawing.Size(195, 6)
        '
        'miToggleActive
        '
        Me.miToggleActive.Name = "miToggleActive"
        Me.miToggleActive.Size = New System.Drawing.Size(198, 22)
        Me.miToggleActive.Text = "Toggle 'Is Active'"
        '
        'sepSummary
        '
        Me.sepSummary.Name = "sepSummary"
        Me.sepSummary.Size = New System.Drawing.Size(195, 6)
        '
        'miSummary
        '
        Me.miSummary.Name = "miSummary"
        Me.miSummary.Size = New System.Drawing.Size(198, 22)
        Me.miSummary.Text = "Create Summary"
        '
        'sepViewOnForm
        '
        Me.sepViewOnForm.Name = "sepViewOnForm"
        Me.sepViewOnForm.Size = New System.Drawing.Size(195, 6)
        '
        'miViewOnForm
        '
        Me.miViewOnForm.Name = "miViewOnForm"
        Me.miViewOnForm.Size = New System.Drawing.Size(198, 22)
        Me.miViewOnForm.Text = "View (Read Only)"
        '
        'sepFilter1
        '
        Me.sepFilter1.Name = "sepFilter1"
        Me.sepFilter1.Size = New System.Drawing.Size(195, 6)
        '
        'miColGoTo
        '
        Me.miColGoTo.Name = "miColGoTo"
        Me.miColGoTo.Size = New System.Drawing.Size(198, 22)
        Me.miColGoTo.Text = "Go to Column..."
        '
        'miOrderColsList
        '
        Me.miOrderColsList.Name = "miOrderColsList"
        Me.miOrderColsList.Size = New System.Drawing.Size(198, 22)
        Me.miOrderColsList.Text = "Select Column Order"
        '
        'sepSaveCols
        '
        Me.sepSaveCols.Name = "sepSaveCols"
        Me.sepSaveCols.Size = New System.Drawing.Size(195, 6)
        '
        'miColOrderReset
        '
        Me.miColOrderReset.Name = "miColOrderReset"
        Me.miColOrderReset.Size = New System.Drawing.Size(198, 22)
        Me.miColOrderReset.Text = "Default Column Order"
        '
        'miColSizeReset
        '
        Me.miColSizeReset.Name = "miColSizeReset"
        Me.miColSizeReset.Size = New System.Drawing.Size(198, 22)
        Me.miColSizeReset.Text = "Default Column Widths"
        '
        'sepHide
        '
        Me.sepHide.Name = "sepHide"
        Me.sepHide.Size = New System.Drawing.Size(195, 6)
        '
        'miHide
        '
        Me.miHide.Name = "miHide"
        Me.miHide.Size = New System.Drawing.Size(198, 22)
        Me.miHide.Text = "Hide Selected Column"
        '
        'miUnhide
        '
        Me.miUnhide.Name = "miUnhide"
        Me.miUnhide.Size = New System.Drawing.Size(198, 22)
        Me.miUnhide.Text = "Unhide Column"
        '
        'sepStats
        '
        Me.sepStats.Name = "sepStats"
        Me.sepStats.Size = New System.Drawing.Size(195, 6)
        '
        'miColStatsSel
        '
        Me.miColStatsSel.Name = "miColStatsSel"
        Me.miColStatsSel.Size = New System.Drawing.Size(198, 22)
        Me.miColStatsSel.Text = "Selected Statistics"
        '
        'miColStats
        '
        Me.miColStats.Name = "miColStats"
        Me.miColStats.Size = New System.Drawing.Size(198, 22)
        Me.miColStats.Text = "Column Statistics"
        '
        'sepCopyCell
        '
        Me.sepCopyCell.Name = "sepCopyCell"
        Me.sepCopyCell.Size = New System.Drawing.Size(195, 6)
        '
        'miCopyCell
        '
        Me.miCopyCell.Name = "miCopyCell"
        Me.miCopyCell.Size = New System.Drawing.Size(198, 22)
        Me.miCopyCell.Text = "Copy Cell Value"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.ToolStrip1.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnClose, Me.sepCustom, Me.btnNew, Me.sepNewCustom, Me.btnNewCustom, Me.btnNewOpts, Me.sepEdit, Me.btnEditList, Me.sepCopy, Me.btnEditEntry, Me.sepEntry1, Me.btnDeleteEntry, Me.btnCopy, Me.sepPrint, Me.btnPrint, Me.sepWordWrap, Me.lblWordWrap, Me.sepFormat, Me.btnFormat, Me.sepAttach, Me.btnAttach, Me.sepExcel, Me.btnExcel, Me.sepBitmap, Me.btnBitmap, Me.sepTools, Me.btnTools, Me.sepUtils, Me.btnUtils, Me.sepEmails, Me.btnEmails, Me.sepPgView, Me.btnStayOnTop, Me.btnPageView, Me.sepDelete, Me.btnDelete, Me.sepXSheet, Me.btnXSheet, Me.sepView, Me.btnView, Me.sepSearch, Me.btnGoToColumn, Me.sepGoTo, Me.btnTextSearch, Me.sepFilter, Me.btnUnfilter, Me.sepUpDown, Me.btnUp, Me.sepRowDown, Me.btnDown, Me.sepRenumber, Me.btnRenumber, Me.sepCount, Me.lblCount, Me.lblSearch, Me.lblMessage})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(257, 27)
        Me.ToolStrip1.TabIndex = 2
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnClose
        '
        Me.btnClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(44, 24)
        Me.btnClose.Text = "Close"
        '
        'sepCustom
        '
        Me.sepCustom.Name = "sepCustom"
        Me.sepCustom.Size = New System.Drawing.Size(6, 27)
        '
        'btnNew
        '
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnNew.ForeColor = System.Drawing.Color.Blue
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(36, 24)
        Me.btnNew.Tag = ""
        Me.btnNew.Text = "New"
        Me.btnNew.ToolTipText = "Create A New Record"
        '
        'sepNewCustom
        '
        Me.sepNewCustom.Name = "sepNewCustom"
        Me.sepNewCustom.Size = New System.Drawing.Size(6, 27)
        '
        'btnNewCustom
        '
        Me.btnNewCustom.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnNewCustom.ForeColor = System.Drawing.Color.Purple
        Me.btnNewCustom.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewCustom.Name = "btnNewCustom"
        Me.btnNewCustom.Size = New System.Drawing.Size(36, 24)
        Me.btnNewCustom.Tag = ""
        Me.btnNewCustom.Text = "New"
        Me.btnNewCustom.ToolTipText = "Create A New Record"
        '
        'btnNewOpts
        '
        Me.btnNewOpts.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnNewOpts.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miNewItem, Me.sepNewItem})
        Me.btnNewOpts.ForeColor = System.Drawing.Color.Blue
        Me.btnNewOpts.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNewOpts.Name = "btnNewOpts"
        Me.btnNewOpts.Size = New System.Drawing.Size(45, 24)
        Me.btnNewOpts.Tag = ""
        Me.btnNewOpts.Text = "New"
        Me.btnNewOpts.ToolTipText = "Create A New Record"
        '
        'miNewItem
        '
        Me.miNewItem.Name = "miNewItem"
        Me.miNewItem.Size = New System.Drawing.Size(122, 22)
        Me.miNewItem.Text = "Add Item"
        '
        'sepNewItem
        '
        Me.sepNewItem.Name = "sepNewItem"
        Me.sepNewItem.Size = New System.Drawing.Size(119, 6)
        '
        'sepEdit
        '
        Me.sepEdit.Name = "sepEdit"
        Me.sepEdit.Size = New System.Drawing.Size(6, 27)
        '
        'btnEditList
        '
        Me.btnEditList.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnEditList.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miEditRecord, Me.sepBatch, Me.miBatchEdit, Me.miBatchEditCopy, Me.miCustomEdit})
        Me.btnEditList.ForeColor = System.Drawing.Color.Green
        Me.btnEditList.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditList.Name = "btnEditList"
        Me.btnEditList.Size = New System.Drawing.Size(41, 24)
        Me.btnEditList.Tag = ""
        Me.btnEditList.Text = "Edit"
        Me.btnEditList.ToolTipText = "Edit Current Record"
        '
        'miEditRecord
        '
        Me.miEditRecord.Name = "miEditRecord"
        Me.miEditRecord.Size = New System.Drawing.Size(261, 22)
        Me.miEditRecord.Text = "Edit Selected Record"
        '
        'sepBatch
        '
        Me.sepBatch.Name = "sepBatch"
        Me.sepBatch.Size = New System.Drawing.Size(258, 6)
        '
        'miBatchEdit
        '
        Me.miBatchEdit.Name = "miBatchEdit"
        Me.miBatchEdit.Size = New System.Drawing.Size(261, 22)
        Me.miBatchEdit.Text = "Batch Edit Selected Records"
        '
        'miBatchEditCopy
        '
        Me.miBatchEditCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miBatchEditCopy.Name = "miBatchEditCopy"
        Me.miBatchEditCopy.Size = New System.Drawing.Size(261, 22)
        Me.miBatchEditCopy.Text = "Copy/Batch Edit Selected Records"
        '
        'miCustomEdit
        '
        Me.miCustomEdit.Name = "miCustomEdit"
        Me.miCustomEdit.Size = New System.Drawing.Size(261, 22)
        Me.miCustomEdit.Text = "Custom Edit Option"
        '
        'sepCopy
        '
        Me.sepCopy.ForeColor = System.Drawing.Color.Green
        Me.sepCopy.Name = "sepCopy"
        Me.sepCopy.Size = New System.Drawing.Size(6, 27)
        '
        'btnEditEntry
        '
        Me.btnEditEntry.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnEditEntry.ForeColor = System.Drawing.Color.Green
        Me.btnEditEntry.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEditEntry.Name = "btnEditEntry"
        Me.btnEditEntry.Size = New System.Drawing.Size(32, 19)
        Me.btnEditEntry.Tag = ""
        Me.btnEditEntry.Text = "Edit"
        Me.btnEditEntry.ToolTipText = "Edit Selected Entry"
        '
        'sepEntry1
        '
        Me.sepEntry1.Name = "sepEntry1"
        Me.sepEntry1.Size = New System.Drawing.Size(6, 27)
        '
        'btnDeleteEntry
        '
        Me.btnDeleteEntry.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnDeleteEntry.ForeColor = System.Drawing.Color.Red
        Me.btnDeleteEntry.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDeleteEntry.Name = "btnDeleteEntry"
        Me.btnDeleteEntry.Size = New System.Drawing.Size(47, 19)
        Me.btnDeleteEntry.Tag = ""
        Me.btnDeleteEntry.Text = "Delete"
        Me.btnDeleteEntry.ToolTipText = "Delete Selected Entry"
        '
        'btnCopy
        '
        Me.btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(39, 19)
        Me.btnCopy.Tag = ""
        Me.btnCopy.Text = "Copy"
        Me.btnCopy.ToolTipText = "Copy Current Record"
        '
        'sepPrint
        '
        Me.sepPrint.Name = "sepPrint"
        Me.sepPrint.Size = New System.Drawing.Size(6, 27)
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(36, 19)
        Me.btnPrint.Tag = ""
        Me.btnPrint.Text = "Print"
        Me.btnPrint.ToolTipText = "Show Print Options"
        '
        'sepWordWrap
        '
        Me.sepWordWrap.Name = "sepWordWrap"
        Me.sepWordWrap.Size = New System.Drawing.Size(6, 27)
        '
        'lblWordWrap
        '
        Me.lblWordWrap.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblWordWrap.Name = "lblWordWrap"
        Me.lblWordWrap.Size = New System.Drawing.Size(19, 15)
        Me.lblWordWrap.Tag = ""
        Me.lblWordWrap.Text = "W"
        '
        'sepFormat
        '
        Me.sepFormat.Name = "sepFormat"
        Me.sepFormat.Size = New System.Drawing.Size(6, 27)
        '
        'btnFormat
        '
        Me.btnFormat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFormat.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miWordWrap, Me.ToolStripSeparator11, Me.miAlign, Me.miFormatText, Me.sepFindReplace, Me.miFindReplace, Me.ToolStripSeparator10, Me.miColors, Me.ToolStripMenuItem1, Me.sepUserFilter, Me.miUserFilterUpdate, Me.miUserFilterClear})
        Me.btnFormat.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFormat.Name = "btnFormat"
        Me.btnFormat.Size = New System.Drawing.Size(59, 19)
        Me.btnFormat.Text = "Format"
        Me.btnFormat.ToolTipText = "Toggle Word Wrap"
        '
        'miWordWrap
        '
        Me.miWordWrap.Name = "miWordWrap"
        Me.miWordWrap.Size = New System.Drawing.Size(175, 22)
        Me.miWordWrap.Text = "Toggle Word Wrap"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(172, 6)
        '
        'miAlign
        '
        Me.miAlign.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miAlignLeft, Me.miAlignCenter, Me.miAlignRight, Me.ToolStripSeparator5, Me.miAlignClear})
        Me.miAlign.Name = "miAlign"
        Me.miAlign.Size = New System.Drawing.Size(175, 22)
        Me.miAlign.Text = "Text Alignment"
        '
        'miAlignLeft
        '
        Me.miAlignLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miAlignLeft.Name = "miAlignLeft"
        Me.miAlignLeft.Size = New System.Drawing.Size(215, 22)
        Me.miAlignLeft.Text = "Align Left"
        '
        'miAlignCenter
        '
        Me.miAlignCenter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miAlignCenter.Name = "miAlignCenter"
        Me.miAlignCenter.Size = New System.Drawing.Size(215, 22)
        Me.miAlignCenter.Text = "Align Center"
        '
        'miAlignRight
        '
        Me.miAlignRight.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miAlignRight.Name = "miAlignRight"
        Me.miAlignRight.Size = New System.Drawing.Size(215, 22)
        Me.miAlignRight.Text = "Align Right"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(212, 6)
        '
        'miAlignClear
        '
        Me.miAlignClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miAlignClear.Name = "miAlignClear"
        Me.miAlignClear.Size = New System.Drawing.Size(215, 22)
        Me.miAlignClear.Text = "Clear Custom Alignments"
        '
        'miFormatText
        '
        Me.miFormatText.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miUpperCase, Me.miLowerCase, Me.miProperCase, Me.ToolStripSeparator1, Me.miFormatPhoneDash, Me.miFormatPhoneParen, Me.ToolStripSeparator6, Me.miFormatZipCode, Me.ToolStripSeparator13, Me.ToolStripMenuItem7, Me.ToolStripMenuItem6, Me.ToolStripMenuItem5, Me.ToolStripMenuItem4, Me.ToolStripSeparator3, Me.ToolStripMenuItem3, Me.ToolStripMenuItem2, Me.miSSN, Me.miEIN})
        Me.miFormatText.Name = "miFormatText"
        Me.miFormatText.Size = New System.Drawing.Size(175, 22)
        Me.miFormatText.Text = "Text Formatting"
        '
        'miUpperCase
        '
        Me.miUpperCase.Name = "miUpperCase"
        Me.miUpperCase.Size = New System.Drawing.Size(246, 22)
        Me.miUpperCase.Text = "Upper Case"
        '
        'miLowerCase
        '
        Me.miLowerCase.Name = "miLowerCase"
        Me.miLowerCase.Size = New System.Drawing.Size(246, 22)
        Me.miLowerCase.Text = "Lower Case"
        '
        'miProperCase
        '
        Me.miProperCase.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miProperCase.Name = "miProperCase"
        Me.miProperCase.Size = New System.Drawing.Size(246, 22)
        Me.miProperCase.Text = "Proper Case"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(243, 6)
        '
        'miFormatPhoneDash
        '
        Me.miFormatPhoneDash.Name = "miFormatPhoneDash"
        Me.miFormatPhoneDash.Size = New System.Drawing.Size(246, 22)
        Me.miFormatPhoneDash.Text = "Phone Number 000-000-0000"
        '
        'miFormatPhoneParen
        '
        Me.miFormatPhoneParen.Name = "miFormatPhoneParen"
        Me.miFormatPhoneParen.Size = New System.Drawing.Size(246, 22)
        Me.miFormatPhoneParen.Text = "Phone Number (000) 000-0000"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(243, 6)
        '
        'miFormatZipCode
        '
        Me.miFormatZipCode.Name = "miFormatZipCode"
        Me.miFormatZipCode.Size = New System.Drawing.Size(246, 22)
        Me.miFormatZipCode.Text = "Zip Code 00000-0000"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(243, 6)
        '
        'ToolStripMenuItem7
        '
        Me.ToolStripMenuItem7.Name = "ToolStripMenuItem7"
        Me.ToolStripMenuItem7.Size = New System.Drawing.Size(246, 22)
        Me.ToolStripMenuItem7.Text = "SSN:  000-00-0000"
        '
        'ToolStripMenuItem6
        '
        Me.ToolStripMenuItem6.Name = "ToolStripMenuItem6"
        Me.ToolStripMenuItem6.Size = New System.Drawing.Size(246, 22)
        Me.ToolStripMenuItem6.Text = "Zip Code 00000-0000"
        '
        'ToolStripMenuItem5
        '
        Me.ToolStripMenuItem5.Name = "ToolStripMenuItem5"
        Me.ToolStripMenuItem5.Size = New System.Drawing.Size(246, 22)
        Me.ToolStripMenuItem5.Text = "Phone Number (000) 000-0000"
        '
        'ToolStripMenuItem4
        '
        Me.ToolStripMenuItem4.Name = "ToolStripMenuItem4"
        Me.ToolStripMenuItem4.Size = New System.Drawing.Size(246, 22)
        Me.ToolStripMenuItem4.Text = "Phone Number 000-000-0000"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(243, 6)
        '
        'ToolStripMenuItem3
        '
        Me.ToolStripMenuItem3.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripMenuItem3.Name = "ToolStripMenuItem3"
        Me.ToolStripMenuItem3.Size = New System.Drawing.Size(246, 22)
        Me.ToolStripMenuItem3.Text = "Proper Case"
        '
        'ToolStripMenuItem2
        '
        Me.ToolStripMenuItem2.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.ToolStripMenuItem2.Name = "ToolStripMenuItem2"
        Me.ToolStripMenuItem2.Size = New System.Drawing.Size(246, 22)
        Me.ToolStripMenuItem2.Text = "Upper Case"
        '
        'miSSN
        '
        Me.miSSN.Name = "miSSN"
        Me.miSSN.Size = New System.Drawing.Size(246, 22)
        Me.miSSN.Text = "SSN:  000-00-0000"
        '
        'miEIN
        '
        Me.miEIN.Name = "miEIN"
        Me.miEIN.Size = New System.Drawing.Size(246, 22)
        Me.miEIN.Text = "EIN:  00-0000000"
        '
        'sepFindReplace
        '
        Me.sepFindReplace.Name = "sepFindReplace"
        Me.sepFindReplace.Size = New System.Drawing.Size(172, 6)
        '
        'miFindReplace
        '
        Me.miFindReplace.Name = "miFindReplace"
        Me.miFindReplace.Size = New System.Drawing.Size(175, 22)
        Me.miFindReplace.Text = "Find / Replace"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(172, 6)
        '
        'miColors
        '
        Me.miColors.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miColorsAltBgrnd, Me.miColorsAltClear, Me.ToolStripSeparator7, Me.miColorsSelBackgrnd, Me.miColorsSelText, Me.ToolStripSeparator4, Me.miColorsSelClear})
        Me.miColors.Name = "miColors"
        Me.miColors.Size = New System.Drawing.Size(175, 22)
        Me.miColors.Text = "Row Colors"
        '
        'miColorsAltBgrnd
        '
        Me.miColorsAltBgrnd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miColorsAltBgrnd.Name = "miColorsAltBgrnd"
        Me.miColorsAltBgrnd.Size = New System.Drawing.Size(224, 22)
        Me.miColorsAltBgrnd.Text = "Alternate Background Color"
        '
        'miColorsAltClear
        '
        Me.miColorsAltClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miColorsAltClear.Name = "miColorsAltClear"
        Me.miColorsAltClear.Size = New System.Drawing.Size(224, 22)
        Me.miColorsAltClear.Text = "Clear Alternate Color"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(221, 6)
        '
        'miColorsSelBackgrnd
        '
        Me.miColorsSelBackgrnd.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miColorsSelBackgrnd.Name = "miColorsSelBackgrnd"
        Me.miColorsSelBackgrnd.Size = New System.Drawing.Size(224, 22)
        Me.miColorsSelBackgrnd.Text = "Selected Background Color"
        '
        'miColorsSelText
        '
        Me.miColorsSelText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miColorsSelText.Name = "miColorsSelText"
        Me.miColorsSelText.Size = New System.Drawing.Size(224, 22)
        Me.miColorsSelText.Text = "Selected Text Color"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(221, 6)
        '
        'miColorsSelClear
        '
        Me.miColorsSelClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miColorsSelClear.Name = "miColorsSelClear"
        Me.miColorsSelClear.Size = New System.Drawing.Size(224, 22)
        Me.miColorsSelClear.Text = "Clear Select Colors"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miCustomColor, Me.miDefaultColor})
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(175, 22)
        Me.ToolStripMenuItem1.Text = "Page Color"
        '
        'miCustomColor
        '
        Me.miCustomColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miCustomColor.Name = "miCustomColor"
        Me.miCustomColor.Size = New System.Drawing.Size(182, 22)
        Me.miCustomColor.Text = "Custom Color"
        '
        'miDefaultColor
        '
        Me.miDefaultColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miDefaultColor.Name = "miDefaultColor"
        Me.miDefaultColor.Size = New System.Drawing.Size(182, 22)
        Me.miDefaultColor.Text = "Reset Default Color"
        '
        'sepUserFilter
        '
        Me.sepUserFilter.Name = "sepUserFilter"
        Me.sepUserFilter.Size = New System.Drawing.Size(172, 6)
        '
        'miUserFilterUpdate
        '
        Me.miUserFilterUpdate.Name = "miUserFilterUpdate"
        Me.miUserFilterUpdate.Size = New System.Drawing.Size(175, 22)
        Me.miUserFilterUpdate.Text = "Set User Filter"
        '
        'miUserFilterClear
        '
        Me.miUserFilterClear.Name = "miUserFilterClear"
        Me.miUserFilterClear.Size = New System.Drawing.Size(175, 22)
        Me.miUserFilterClear.Text = "Clear User Filter"
        '
        'sepAttach
        '
        Me.sepAttach.Name = "sepAttach"
        Me.sepAttach.Size = New System.Drawing.Size(6, 27)
        '
        'btnAttach
        '
        Me.btnAttach.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAttach.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAttach.Name = "btnAttach"
        Me.btnAttach.Size = New System.Drawing.Size(44, 19)
        Me.btnAttach.Text = "Attach"
        '
        'sepExcel
        '
        Me.sepExcel.Name = "sepExcel"
        Me.sepExcel.Size = New System.Drawing.Size(6, 27)
        '
        'btnExcel
        '
        Me.btnExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnExcel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExcel.Name = "btnExcel"
        Me.btnExcel.Size = New System.Drawing.Size(84, 19)
        Me.btnExcel.Text = "Copy to Excel"
        '
        'sepBitmap
        '
        Me.sepBitmap.Name = "sepBitmap"
        Me.sepBitmap.Size = New System.Drawing.Size(6, 27)
        '
        'btnBitmap
        '
        Me.btnBitmap.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnBitmap.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBitmap.Name = "btnBitmap"
        Me.btnBitmap.Size = New System.Drawing.Size(50, 19)
        Me.btnBitmap.Text = "Bitmap"
        '
        'sepTools
        '
        Me.sepTools.Name = "sepTools"
        Me.sepTools.Size = New System.Drawing.Size(6, 27)
        '
        'btnTools
        '
        Me.btnTools.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnTools.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTools.Name = "btnTools"
        Me.btnTools.Size = New System.Drawing.Size(50, 19)
        Me.btnTools.Text = "Tools"
        '
        'sepUtils
        '
        Me.sepUtils.Name = "sepUtils"
        Me.sepUtils.Size = New System.Drawing.Size(6, 27)
        '
        'btnUtils
        '
        Me.btnUtils.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnUtils.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miShowAllFields, Me.miReload, Me.miResave, Me.miResaveValidate, Me.miDeduplicate, Me.miUpdateFromSource, Me.sepImport, Me.miImport, Me.miExportSelected, Me.miExportDisplayed, Me.miExportAll, Me.sepIndex, Me.miTableIndex})
        Me.btnUtils.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUtils.Name = "btnUtils"
        Me.btnUtils.Size = New System.Drawing.Size(61, 19)
        Me.btnUtils.Text = "Utilities"
        Me.btnUtils.ToolTipText = "Data Utilities"
        '
        'miShowAllFields
        '
        Me.miShowAllFields.Name = "miShowAllFields"
        Me.miShowAllFields.Size = New System.Drawing.Size(265, 22)
        Me.miShowAllFields.Text = "Show All Fields"
        '
        'miReload
        '
        Me.miReload.Name = "miReload"
        Me.miReload.Size = New System.Drawing.Size(265, 22)
        Me.miReload.Text = "Reload Data"
        '
        'miResave
        '
        Me.miResave.Name = "miResave"
        Me.miResave.Size = New System.Drawing.Size(265, 22)
        Me.miResave.Text = "Resave Records"
        '
        'miResaveValidate
        '
        Me.miResaveValidate.Name = "miResaveValidate"
        Me.miResaveValidate.Size = New System.Drawing.Size(265, 22)
        Me.miResaveValidate.Text = "Resave Records (with Validation)"
        '
        'miDeduplicate
        '
        Me.miDeduplicate.Name = "miDeduplicate"
        Me.miDeduplicate.Size = New System.Drawing.Size(265, 22)
        Me.miDeduplicate.Text = "De-Duplicate Records"
        '
        'miUpdateFromSource
        '
        Me.miUpdateFromSource.Name = "miUpdateFromSource"
        Me.miUpdateFromSource.Size = New System.Drawing.Size(265, 22)
        Me.miUpdateFromSource.Text = "Update Fields from Another Source"
        '
        'sepImport
        '
        Me.sepImport.Name = "sepImport"
        Me.sepImport.Size = New System.Drawing.Size(262, 6)
        '
        'miImport
        '
        Me.miImport.Name = "miImport"
        Me.miImport.Size = New System.Drawing.Size(265, 22)
        Me.miImport.Text = "Import Data"
        '
        'miExportSelected
        '
        Me.miExportSelected.Name = "miExportSelected"
        Me.miExportSelected.Size = New System.Drawing.Size(265, 22)
        Me.miExportSelected.Text = "Export Selected Row(s)"
        '
        'miExportDisplayed
        '
        Me.miExportDisplayed.Name = "miExportDisplayed"
        Me.miExportDisplayed.Size = New System.Drawing.Size(265, 22)
        Me.miExportDisplayed.Text = "Export Displayed Rows"
        '
        'miExportAll
        '
        Me.miExportAll.Name = "miExportAll"
        Me.miExportAll.Size = New System.Drawing.Size(265, 22)
        Me.miExportAll.Text = "Export All Data"
        '
        'sepIndex
        '
        Me.sepIndex.Name = "sepIndex"
        Me.sepIndex.Size = New System.Drawing.Size(262, 6)
        '
        'miTableIndex
        '
        Me.miTableIndex.Name = "miTableIndex"
        Me.miTableIndex.Size = New System.Drawing.Size(265, 22)
        Me.miTableIndex.Text = "Refresh Table Index"
        '
        'sepEmails
        '
        Me.sepEmails.Name = "sepEmails"
        Me.sepEmails.Size = New System.Drawing.Size(6, 27)
        '
        'btnEmails
        '
        Me.btnEmails.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnEmails.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miEmailCopyToText, Me.miEmailCopyToSS, Me.sepEmailCopy, Me.miEmailCopyClipboard})
        Me.btnEmails.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEmails.Name = "btnEmails"
        Me.btnEmails.Size = New System.Drawing.Size(114, 19)
        Me.btnEmails.Text = "Email Addresses"
        Me.btnEmails.ToolTipText = "Save Email Addresses"
        '
        'miEmailCopyToText
        '
        Me.miEmailCopyToText.Name = "miEmailCopyToText"
        Me.miEmailCopyToText.Size = New System.Drawing.Size(245, 22)
        Me.miEmailCopyToText.Text = "Copy to Text File"
        '
        'miEmailCopyToSS
        '
        Me.miEmailCopyToSS.Name = "miEmailCopyToSS"
        Me.miEmailCopyToSS.ShowShortcutKeys = False
        Me.miEmailCopyToSS.Size = New System.Drawing.Size(245, 22)
        Me.miEmailCopyToSS.Text = "Copy to Spreadsheet"
        '
        'sepEmailCopy
        '
        Me.sepEmailCopy.Name = "sepEmailCopy"
        Me.sepEmailCopy.Size = New System.Drawing.Size(242, 6)
        '
        'miEmailCopyClipboard
        '
        Me.miEmailCopyClipboard.Name = "miEmailCopyClipboard"
        Me.miEmailCopyClipboard.Size = New System.Drawing.Size(245, 22)
        Me.miEmailCopyClipboard.Text = "Copy to Clipboard (semi-colon)"
        '
        'sepPgView
        '
        Me.sepPgView.Name = "sepPgView"
        Me.sepPgView.Size = New System.Drawing.Size(6, 27)
        '
        'btnStayOnTop
        '
        Me.btnStayOnTop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnStayOnTop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnStayOnTop.Name = "btnStayOnTop"
        Me.btnStayOnTop.Size = New System.Drawing.Size(76, 19)
        Me.btnStayOnTop.Text = "Stay On Top"
        Me.btnStayOnTop.ToolTipText = "Open Page View"
        '
        'btnPageView
        '
        Me.btnPageView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPageView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPageView.Name = "btnPageView"
        Me.btnPageView.Size = New System.Drawing.Size(69, 19)
        Me.btnPageView.Text = "Page View"
        Me.btnPageView.ToolTipText = "Open Page View"
        '
        'sepDelete
        '
        Me.sepDelete.Name = "sepDelete"
        Me.sepDelete.Size = New System.Drawing.Size(6, 27)
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnDelete.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miDeleteCurrent, Me.sepMIDelete, Me.miDeleteSelected, Me.miDeleteDisplayed, Me.sepPurge, Me.miPurge, Me.miUndeleteSelected, Me.miUndeleteAll})
        Me.btnDelete.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.ForeColor = System.Drawing.Color.Red
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(56, 19)
        Me.btnDelete.Text = "Delete"
        Me.btnDelete.ToolTipText = "Click to delete selected rows"
        '
        'miDeleteCurrent
        '
        Me.miDeleteCurrent.Name = "miDeleteCurrent"
        Me.miDeleteCurrent.Size = New System.Drawing.Size(280, 22)
        Me.miDeleteCurrent.Text = "Delete Current Record"
        '
        'sepMIDelete
        '
        Me.sepMIDelete.Name = "sepMIDelete"
        Me.sepMIDelete.Size = New System.Drawing.Size(277, 6)
        '
        'miDeleteSelected
        '
        Me.miDeleteSelected.Name = "miDeleteSelected"
        Me.miDeleteSelected.Size = New System.Drawing.Size(280, 22)
        Me.miDeleteSelected.Text = "Delete Selected Rows"
        '
        'miDeleteDisplayed
        '
        Me.miDeleteDisplayed.Name = "miDeleteDisplayed"
        Me.miDeleteDisplayed.Size = New System.Drawing.Size(280, 22)
        Me.miDeleteDisplayed.Text = "Delete Displayed Rows"
        '
        'sepPurge
        '
        Me.sepPurge.Name = "sepPurge"
        Me.sepPurge.Size = New System.Drawing.Size(277, 6)
        '
        'miPurge
        '
        Me.miPurge.Name = "miPurge"
        Me.miPurge.Size = New System.Drawing.Size(280, 22)
        Me.miPurge.Text = "Purge Displayed Rows (No Undelete)"
        '
        'miUndeleteSelected
        '
        Me.miUndeleteSelected.Name = "miUndeleteSelected"
        Me.miUndeleteSelected.Size = New System.Drawing.Size(280, 22)
        Me.miUndeleteSelected.Text = "Undelete Selected Rows"
        '
        'miUndeleteAll
        '
        Me.miUndeleteAll.Name = "miUndeleteAll"
        Me.miUndeleteAll.Size = New System.Drawing.Size(280, 22)
        Me.miUndeleteAll.Text = "Undelete All Displayed Records"
        '
        'sepXSheet
        '
        Me.sepXSheet.Name = "sepXSheet"
        Me.sepXSheet.Size = New System.Drawing.Size(6, 27)
        '
        'btnXSheet
        '
        Me.btnXSheet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnXSheet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnXSheet.Name = "btnXSheet"
        Me.btnXSheet.Size = New System.Drawing.Size(70, 19)
        Me.btnXSheet.Text = "Worksheet"
        Me.btnXSheet.ToolTipText = "Current Sheet"
        '
        'sepView
        '
        Me.sepView.Name = "sepView"
        Me.sepView.Size = New System.Drawing.Size(6, 27)
        '
        'btnView
        '
        Me.btnView.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnView.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miSheetAll, Me.sepSheet, Me.miViewCurrent, Me.miViewDeleted})
        Me.btnView.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnView.Name = "btnView"
        Me.btnView.Size = New System.Drawing.Size(46, 19)
        Me.btnView.Text = "View"
        '
        'miSheetAll
        '
        Me.miSheetAll.Name = "miSheetAll"
        Me.miSheetAll.Size = New System.Drawing.Size(205, 22)
        Me.miSheetAll.Text = "Worksheet - All Records"
        '
        'sepSheet
        '
        Me.sepSheet.Name = "sepSheet"
        Me.sepSheet.Size = New System.Drawing.Size(202, 6)
        '
        'miViewCurrent
        '
        Me.miViewCurrent.Name = "miViewCurrent"
        Me.miViewCurrent.Size = New System.Drawing.Size(205, 22)
        Me.miViewCurrent.Text = "Current Records"
        '
        'miViewDeleted
        '
        Me.miViewDeleted.Name = "miViewDeleted"
        Me.miViewDeleted.Size = New System.Drawing.Size(205, 22)
        Me.miViewDeleted.Text = "Deleted Records"
        '
        'sepSearch
        '
        Me.sepSearch.Name = "sepSearch"
        Me.sepSearch.Size = New System.Drawing.Size(6, 27)
        '
        'btnGoToColumn
        '
        Me.btnGoToColumn.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnGoToColumn.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGoToColumn.Name = "btnGoToColumn"
        Me.btnGoToColumn.Size = New System.Drawing.Size(52, 19)
        Me.btnGoToColumn.Text = "Go To..."
        '
        'sepGoTo
        '
        Me.sepGoTo.Name = "sepGoTo"
        Me.sepGoTo.Size = New System.Drawing.Size(6, 27)
        '
        'btnTextSearch
        '
        Me.btnTextSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnTextSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnTextSearch.Name = "btnTextSearch"
        Me.btnTextSearch.Size = New System.Drawing.Size(50, 19)
        Me.btnTextSearch.Text = "Search"
        '
        'sepFilter
        '
        Me.sepFilter.Name = "sepFilter"
        Me.sepFilter.Size = New System.Drawing.Size(6, 27)
        '
        'btnUnfilter
        '
        Me.btnUnfilter.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnUnfilter.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUnfilter.Name = "btnUnfilter"
        Me.btnUnfilter.Size = New System.Drawing.Size(67, 19)
        Me.btnUnfilter.Text = "Un-Filter"
        Me.btnUnfilter.Visible = False
        '
        'sepUpDown
        '
        Me.sepUpDown.Name = "sepUpDown"
        Me.sepUpDown.Size = New System.Drawing.Size(6, 27)
        Me.sepUpDown.Tag = "e"
        '
        'btnUp
        '
        Me.btnUp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUp.Image = CType(resources.GetObject("btnUp.Image"), System.Drawing.Image)
        Me.btnUp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUp.Name = "btnUp"
        Me.btnUp.Size = New System.Drawing.Size(24, 24)
        Me.btnUp.ToolTipText = "Move Row Up"
        '
        'sepRowDown
        '
        Me.sepRowDown.Name = "sepRowDown"
        Me.sepRowDown.Size = New System.Drawing.Size(6, 27)
        '
        'btnDown
        '
        Me.btnDown.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDown.Image = CType(resources.GetObject("btnDown.Image"), System.Drawing.Image)
        Me.btnDown.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDown.Name = "btnDown"
        Me.btnDown.Size = New System.Drawing.Size(24, 24)
        Me.btnDown.ToolTipText = "Move Row Down"
        '
        'sepRenumber
        '
        Me.sepRenumber.Name = "sepRenumber"
        Me.sepRenumber.Size = New System.Drawing.Size(6, 27)
        '
        'btnRenumber
        '
        Me.btnRenumber.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnRenumber.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miRenum1, Me.miRenum3, Me.miRenum5, Me.sepRenumC, Me.miRenumCustom})
        Me.btnRenumber.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRenumber.Name = "btnRenumber"
        Me.btnRenumber.Size = New System.Drawing.Size(79, 19)
        Me.btnRenumber.Text = "Renumber"
        '
        'miRenum1
        '
        Me.miRenum1.Name = "miRenum1"
        Me.miRenum1.Size = New System.Drawing.Size(187, 22)
        Me.miRenum1.Text = "Renumber by 1"
        '
        'miRenum3
        '
        Me.miRenum3.Name = "miRenum3"
        Me.miRenum3.Size = New System.Drawing.Size(187, 22)
        Me.miRenum3.Text = "Renumber by 3"
        '
        'miRenum5
        '
        Me.miRenum5.Name = "miRenum5"
        Me.miRenum5.Size = New System.Drawing.Size(187, 22)
        Me.miRenum5.Text = "Renumber by 5"
        '
        'sepRenumC
        '
        Me.sepRenumC.Name = "sepRenumC"
        Me.sepRenumC.Size = New System.Drawing.Size(184, 6)
        '
        'miRenumCustom
        '
        Me.miRenumCustom.Name = "miRenumCustom"
        Me.miRenumCustom.Size = New System.Drawing.Size(187, 22)
        Me.miRenumCustom.Text = "Renumber - Custom"
        '
        'sepCount
        '
        Me.sepCount.Name = "sepCount"
        Me.sepCount.Size = New System.Drawing.Size(6, 27)
        '
        'lblCount
        '
        Me.lblCount.Name = "lblCount"
        Me.lblCount.Size = New System.Drawing.Size(14, 15)
        Me.lblCount.Text = "0"
        '
        'lblSearch
        '
        Me.lblSearch.Name = "lblSearch"
        Me.lblSearch.Size = New System.Drawing.Size(0, 0)
        '
        'lblMessage
        '
        Me.lblMessage.Name = "lblMessage"
        Me.lblMessage.Size = New System.Drawing.Size(0, 0)
        '
        'statBar
        '
        Me.statBar.ImageScalingSize = New System.Drawing.Size(20, 20)
        Me.statBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblFilter, Me.lblPath})
        Me.statBar.Location = New System.Drawing.Point(0, 119)
        Me.statBar.Name = "statBar"
        Me.statBar.Size = New System.Drawing.Size(257, 23)
        Me.statBar.TabIndex = 3
        Me.statBar.Text = "StatusStrip1"
        '
        'lblFilter
        '
        Me.lblFilter.BackColor = System.Drawing.Color.Transparent
        Me.lblFilter.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblFilter.Name = "lblFilter"
        Me.lblFilter.Size = New System.Drawing.Size(72, 18)
        Me.lblFilter.Text = "No User Filter"
        '
        'lblPath
        '
        Me.lblPath.BackColor = System.Drawing.Color.Transparent
        Me.lblPath.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.lblPath.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblPath.Font = New System.Drawing.Font("Arial", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblPath.Name = "lblPath"
        Me.lblPath.Size = New System.Drawing.Size(170, 18)
        Me.lblPath.Spring = True
        Me.lblPath.Text = "..."
        '
        'miOpenWebsite
        '
        Me.miOpenWebsite.Name = "miOpenWebsite"
        Me.miOpenWebsite.Size = New System.Drawing.Size(198, 22)
        Me.miOpenWebsite.Text = "Open Website"
        '
        'ctrlSheet
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.BackColor = System.Drawing.Color.White
        Me.Controls.Add(Me.statBar)
        Me.Controls.Add(Me.ToolStrip1)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Name = "ctrlSheet"
        Me.Size = New System.Drawing.Size(257, 142)
        Me.mnuCols.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.statBar.ResumeLayout(False)
        Me.statBar.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
