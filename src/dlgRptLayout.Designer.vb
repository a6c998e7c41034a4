<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRptLayout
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgRptLayout))
        Me.ToolStrip2 = New System.Windows.Forms.ToolStrip()
        Me.btnAlignToGrid = New System.Windows.Forms.ToolStripButton()
        Me.btnSizeToGrid = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAlignLeft = New System.Windows.Forms.ToolStripButton()
        Me.btnAlignCtr = New System.Windows.Forms.ToolStripButton()
        Me.btnRightAlign = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAlignTop = New System.Windows.Forms.ToolStripButton()
        Me.btnAlignMiddle = New System.Windows.Forms.ToolStripButton()
        Me.btnAlignBtm = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSizeWidth = New System.Windows.Forms.ToolStripButton()
        Me.btnSizeHt = New System.Windows.Forms.ToolStripButton()
        Me.btnSizeBoth = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnHorizEqual = New System.Windows.Forms.ToolStripButton()
        Me.btnHorizInc = New System.Windows.Forms.ToolStripButton()
        Me.btnHorizDec = New System.Windows.Forms.ToolStripButton()
        Me.btnHorizRemove = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnVertEqual = New System.Windows.Forms.ToolStripButton()
        Me.btnVertInc = New System.Windows.Forms.ToolStripButton()
        Me.btnVertDec = New System.Windows.Forms.ToolStripButton()
        Me.btnVertRemove = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCtrHoriz = New System.Windows.Forms.ToolStripButton()
        Me.btnCtrVert = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator11 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFront = New System.Windows.Forms.ToolStripButton()
        Me.btnBack = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.btnClose = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator12 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnOpen = New System.Windows.Forms.ToolStripButton()
        Me.btnLayouts = New System.Windows.Forms.ToolStripButton()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPageSetup = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator13 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCut = New System.Windows.Forms.ToolStripButton()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.btnPaste = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnExplorer = New System.Windows.Forms.ToolStripButton()
        Me.btnProperties = New System.Windows.Forms.ToolStripButton()
        Me.btnGrid = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnReorder = New System.Windows.Forms.ToolStripButton()
        Me.btnScript = New System.Windows.Forms.ToolStripButton()
        Me.btnVBScript = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator14 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUndo = New System.Windows.Forms.ToolStripButton()
        Me.btnRedo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator15 = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCompInfo = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip2.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.SuspendLayout()
        '
        'ToolStrip2
        '
        Me.ToolStrip2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip2.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnAlignToGrid, Me.btnSizeToGrid, Me.ToolStripSeparator9, Me.btnAlignLeft, Me.btnAlignCtr, Me.btnRightAlign, Me.ToolStripSeparator5, Me.btnAlignTop, Me.btnAlignMiddle, Me.btnAlignBtm, Me.ToolStripSeparator6, Me.btnSizeWidth, Me.btnSizeHt, Me.btnSizeBoth, Me.ToolStripSeparator7, Me.btnHorizEqual, Me.btnHorizInc, Me.btnHorizDec, Me.btnHorizRemove, Me.ToolStripSeparator8, Me.btnVertEqual, Me.btnVertInc, Me.btnVertDec, Me.btnVertRemove, Me.ToolStripSeparator10, Me.btnCtrHoriz, Me.btnCtrVert, Me.ToolStripSeparator11, Me.btnFront, Me.btnBack})
        Me.ToolStrip2.Location = New System.Drawing.Point(0, 25)
        Me.ToolStrip2.Name = "ToolStrip2"
        Me.ToolStrip2.Size = New System.Drawing.Size(628, 25)
        Me.ToolStrip2.TabIndex = 1
        Me.ToolStrip2.Text = "ToolStrip2"
        '
        'btnAlignToGrid
        '
        Me.btnAlignToGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignToGrid.Image = CType(resources.GetObject("btnAlignToGrid.Image"), System.Drawing.Image)
        Me.btnAlignToGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAlignToGrid.Name = "btnAlignToGrid"
        Me.btnAlignToGrid.Size = New System.Drawing.Size(23, 22)
        Me.btnAlignToGrid.Text = "Align To Grid"
        '
        'btnSizeToGrid
        '
        Me.btnSizeToGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSizeToGrid.Image = CType(resources.GetObject("btnSizeToGrid.Image"), System.Drawing.Image)
        Me.btnSizeToGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSizeToGrid.Name = "btnSizeToGrid"
        Me.btnSizeToGrid.Size = New System.Drawing.Size(23, 22)
        Me.btnSizeToGrid.Text = "Size To Grid"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(6, 25)
        '
        'btnAlignLeft
        '
        Me.btnAlignLeft.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignLeft.Image = CType(resources.GetObject("btnAlignLeft.Image"), System.Drawing.Image)
        Me.btnAlignLeft.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAlignLeft.Name = "btnAlignLeft"
        Me.btnAlignLeft.Size = New System.Drawing.Size(23, 22)
        Me.btnAlignLeft.Text = "Left Align Objects"
        '
        'btnAlignCtr
        '
        Me.btnAlignCtr.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignCtr.Image = CType(resources.GetObject("btnAlignCtr.Image"), System.Drawing.Image)
        Me.btnAlignCtr.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAlignCtr.Name = "btnAlignCtr"
        Me.btnAlignCtr.Size = New System.Drawing.Size(23, 22)
        Me.btnAlignCtr.Text = "Center Align Objects"
        '
        'btnRightAlign
        '
        Me.btnRightAlign.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRightAlign.Image = CType(resources.GetObject("btnRightAlign.Image"), System.Drawing.Image)
        Me.btnRightAlign.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRightAlign.Name = "btnRightAlign"
        Me.btnRightAlign.Size = New System.Drawing.Size(23, 22)
        Me.btnRightAlign.Text = "Right Align Objects"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(6, 25)
        '
        'btnAlignTop
        '
        Me.btnAlignTop.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignTop.Image = CType(resources.GetObject("btnAlignTop.Image"), System.Drawing.Image)
        Me.btnAlignTop.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAlignTop.Name = "btnAlignTop"
        Me.btnAlignTop.Size = New System.Drawing.Size(23, 22)
        Me.btnAlignTop.Text = "Top Align Objects"
        '
        'btnAlignMiddle
        '
        Me.btnAlignMiddle.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignMiddle.Image = CType(resources.GetObject("btnAlignMiddle.Image"), System.Drawing.Image)
        Me.btnAlignMiddle.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAlignMiddle.Name = "btnAlignMiddle"
        Me.btnAlignMiddle.Size = New System.Drawing.Size(23, 22)
        Me.btnAlignMiddle.Text = "Middle Align Objects"
        '
        'btnAlignBtm
        '
        Me.btnAlignBtm.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnAlignBtm.Image = CType(resources.GetObject("btnAlignBtm.Image"), System.Drawing.Image)
        Me.btnAlignBtm.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAlignBtm.Name = "btnAlignBtm"
        Me.btnAlignBtm.Size = New System.Drawing.Size(23, 22)
        Me.btnAlignBtm.Text = "Bottom Align Objects"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'btnSizeWidth
        '
        Me.btnSizeWidth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSizeWidth.Image = CType(resources.GetObject("btnSizeWidth.Image"), System.Drawing.Image)
        Me.btnSizeWidth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSizeWidth.Name = "btnSizeWidth"
        Me.btnSizeWidth.Size = New System.Drawing.Size(23, 22)
        Me.btnSizeWidth.Text = "Make Same Width"
        '
        'btnSizeHt
        '
        Me.btnSizeHt.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSizeHt.Image = CType(resources.GetObject("btnSizeHt.Image"), System.Drawing.Image)
        Me.btnSizeHt.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSizeHt.Name = "btnSizeHt"
        Me.btnSizeHt.Size = New System.Drawing.Size(23, 22)
        Me.btnSizeHt.Text = "Make Same Height"
        '
        'btnSizeBoth
        '
        Me.btnSizeBoth.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSizeBoth.Image = CType(resources.GetObject("btnSizeBoth.Image"), System.Drawing.Image)
        Me.btnSizeBoth.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSizeBoth.Name = "btnSizeBoth"
        Me.btnSizeBoth.Size = New System.Drawing.Size(23, 22)
        Me.btnSizeBoth.Text = "Make Same Width/Height"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(6, 25)
        '
        'btnHorizEqual
        '
        Me.btnHorizEqual.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnHorizEqual.Image = CType(resources.GetObject("btnHorizEqual.Image"), System.Drawing.Image)
        Me.btnHorizEqual.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHorizEqual.Name = "btnHorizEqual"
        Me.btnHorizEqual.Size = New System.Drawing.Size(23, 22)
        Me.btnHorizEqual.Text = "Space Objects Horizontally Equal"
        '
        'btnHorizInc
        '
        Me.btnHorizInc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnHorizInc.Image = CType(resources.GetObject("btnHorizInc.Image"), System.Drawing.Image)
        Me.btnHorizInc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHorizInc.Name = "btnHorizInc"
        Me.btnHorizInc.Size = New System.Drawing.Size(23, 22)
        Me.btnHorizInc.Text = "Increase Horizontal Spacing"
        '
        'btnHorizDec
        '
        Me.btnHorizDec.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnHorizDec.Image = CType(resources.GetObject("btnHorizDec.Image"), System.Drawing.Image)
        Me.btnHorizDec.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHorizDec.Name = "btnHorizDec"
        Me.btnHorizDec.Size = New System.Drawing.Size(23, 22)
        Me.btnHorizDec.Text = "Decrease Horizontal Spacing"
        '
        'btnHorizRemove
        '
        Me.btnHorizRemove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnHorizRemove.Image = CType(resources.GetObject("btnHorizRemove.Image"), System.Drawing.Image)
        Me.btnHorizRemove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnHorizRemove.Name = "btnHorizRemove"
        Me.btnHorizRemove.Size = New System.Drawing.Size(23, 22)
        Me.btnHorizRemove.Text = "Remove Horizontal Spacing"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'btnVertEqual
        '
        Me.btnVertEqual.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnVertEqual.Image = CType(resources.GetObject("btnVertEqual.Image"), System.Drawing.Image)
        Me.btnVertEqual.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnVertEqual.Name = "btnVertEqual"
        Me.btnVertEqual.Size = New System.Drawing.Size(23, 22)
        Me.btnVertEqual.Text = "Space Objects Vertically Equal"
        '
        'btnVertInc
        '
        Me.btnVertInc.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnVertInc.Image = CType(resources.GetObject("btnVertInc.Image"), System.Drawing.Image)
        Me.btnVertInc.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnVertInc.Name = "btnVertInc"
        Me.btnVertInc.Size = New System.Drawing.Size(23, 22)
        Me.btnVertInc.Text = "Increase Vertical Spacing"
        '
        'btnVertDec
        '
        Me.btnVertDec.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnVertDec.Image = CType(resources.GetObject("btnVertDec.Image"), System.Drawing.Image)
        Me.btnVertDec.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnVertDec.Name = "btnVertDec"
        Me.btnVertDec.Size = New System.Drawing.Size(23, 22)
        Me.btnVertDec.Text = "Decrease Vertical Spacing"
        '
        'btnVertRemove
        '
        Me.btnVertRemove.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnVertRemove.Image = CType(resources.GetObject("btnVertRemove.Image"), System.Drawing.Image)
        Me.btnVertRemove.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnVertRemove.Name = "btnVertRemove"
        Me.btnVertRemove.Size = New System.Drawing.Size(23, 22)
        Me.btnVertRemove.Text = "Remove Vertical Spacing"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(6, 25)
        '
        'btnCtrHoriz
        '
        Me.btnCtrHoriz.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCtrHoriz.Image = CType(resources.GetObject("btnCtrHoriz.Image"), System.Drawing.Image)
        Me.btnCtrHoriz.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCtrHoriz.Name = "btnCtrHoriz"
        Me.btnCtrHoriz.Size = New System.Drawing.Size(23, 22)
        Me.btnCtrHoriz.Text = "Center Objects Horizontally"
        '
        'btnCtrVert
        '
        Me.btnCtrVert.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCtrVert.Image = CType(resources.GetObject("btnCtrVert.Image"), System.Drawing.Image)
        Me.btnCtrVert.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCtrVert.Name = "btnCtrVert"
        Me.btnCtrVert.Size = New System.Drawing.Size(23, 22)
        Me.btnCtrVert.Text = "Center Objects Vertically"
        '
        'ToolStripSeparator11
        '
        Me.ToolStripSeparator11.Name = "ToolStripSeparator11"
        Me.ToolStripSeparator11.Size = New System.Drawing.Size(6, 25)
        '
        'btnFront
        '
        Me.btnFront.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnFront.Image = CType(resources.GetObject("btnFront.Image"), System.Drawing.Image)
        Me.btnFront.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFront.Name = "btnFront"
        Me.btnFront.Size = New System.Drawing.Size(23, 22)
        Me.btnFront.Text = "Bring To Front"
        '
        'btnBack
        '
        Me.btnBack.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnBack.Image = CType(resources.GetObject("btnBack.Image"), System.Drawing.Image)
        Me.btnBack.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnBack.Name = "btnBack"
        Me.btnBack.Size = New System.Drawing.Size(23, 22)
        Me.btnBack.Text = "Send To Back"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnClose, Me.ToolStripSeparator12, Me.btnOpen, Me.btnLayouts, Me.btnSave, Me.btnDelete, Me.ToolStripSeparator2, Me.btnPageSetup, Me.ToolStripSeparator13, Me.btnCut, Me.btnCopy, Me.btnPaste, Me.ToolStripSeparator3, Me.btnExplorer, Me.btnProperties, Me.btnGrid, Me.ToolStripSeparator4, Me.btnReorder, Me.btnScript, Me.btnVBScript, Me.ToolStripSeparator14, Me.btnUndo, Me.btnRedo, Me.ToolStripSeparator15, Me.btnCompInfo})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(628, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'btnClose
        '
        Me.btnClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClose.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnClose.Image = CType(resources.GetObject("btnClose.Image"), System.Drawing.Image)
        Me.btnClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(23, 22)
        Me.btnClose.Text = "Close Designer"
        '
        'ToolStripSeparator12
        '
        Me.ToolStripSeparator12.Name = "ToolStripSeparator12"
        Me.ToolStripSeparator12.Size = New System.Drawing.Size(6, 25)
        '
        'btnOpen
        '
        Me.btnOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnOpen.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnOpen.Image = CType(resources.GetObject("btnOpen.Image"), System.Drawing.Image)
        Me.btnOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnOpen.Name = "btnOpen"
        Me.btnOpen.Size = New System.Drawing.Size(23, 22)
        Me.btnOpen.Text = "Clear Layout Template"
        '
        'btnLayouts
        '
        Me.btnLayouts.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnLayouts.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnLayouts.Image = CType(resources.GetObject("btnLayouts.Image"), System.Drawing.Image)
        Me.btnLayouts.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnLayouts.Name = "btnLayouts"
        Me.btnLayouts.Size = New System.Drawing.Size(23, 22)
        Me.btnLayouts.Text = "Change Layout Template"
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnSave.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnSave.Image = CType(resources.GetObject("btnSave.Image"), System.Drawing.Image)
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(23, 22)
        Me.btnSave.Text = "Save"
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnDelete.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnDelete.Image = CType(resources.GetObject("btnDelete.Image"), System.Drawing.Image)
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(23, 22)
        Me.btnDelete.Text = "Delete"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(6, 25)
        '
        'btnPageSetup
        '
        Me.btnPageSetup.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPageSetup.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPageSetup.Image = CType(resources.GetObject("btnPageSetup.Image"), System.Drawing.Image)
        Me.btnPageSetup.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPageSetup.Name = "btnPageSetup"
        Me.btnPageSetup.Size = New System.Drawing.Size(23, 22)
        Me.btnPageSetup.Text = "Show Page Setup"
        '
        'ToolStripSeparator13
        '
        Me.ToolStripSeparator13.Name = "ToolStripSeparator13"
        Me.ToolStripSeparator13.Size = New System.Drawing.Size(6, 25)
        '
        'btnCut
        '
        Me.btnCut.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCut.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCut.Image = CType(resources.GetObject("btnCut.Image"), System.Drawing.Image)
        Me.btnCut.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCut.Name = "btnCut"
        Me.btnCut.Size = New System.Drawing.Size(23, 22)
        Me.btnCut.Text = "Cut"
        '
        'btnCopy
        '
        Me.btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCopy.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCopy.Image = CType(resources.GetObject("btnCopy.Image"), System.Drawing.Image)
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(23, 22)
        Me.btnCopy.Text = "Copy"
        '
        'btnPaste
        '
        Me.btnPaste.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnPaste.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnPaste.Image = CType(resources.GetObject("btnPaste.Image"), System.Drawing.Image)
        Me.btnPaste.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPaste.Name = "btnPaste"
        Me.btnPaste.Size = New System.Drawing.Size(23, 22)
        Me.btnPaste.Text = "Paste"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(6, 25)
        '
        'btnExplorer
        '
        Me.btnExplorer.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnExplorer.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnExplorer.Image = CType(resources.GetObject("btnExplorer.Image"), System.Drawing.Image)
        Me.btnExplorer.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnExplorer.Name = "btnExplorer"
        Me.btnExplorer.Size = New System.Drawing.Size(23, 22)
        Me.btnExplorer.Text = "View Explorer"
        '
        'btnProperties
        '
        Me.btnProperties.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnProperties.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnProperties.Image = CType(resources.GetObject("btnProperties.Image"), System.Drawing.Image)
        Me.btnProperties.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnProperties.Name = "btnProperties"
        Me.btnProperties.Size = New System.Drawing.Size(23, 22)
        Me.btnProperties.Text = "View Properties"
        '
        'btnGrid
        '
        Me.btnGrid.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnGrid.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnGrid.Image = CType(resources.GetObject("btnGrid.Image"), System.Drawing.Image)
        Me.btnGrid.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnGrid.Name = "btnGrid"
        Me.btnGrid.Size = New System.Drawing.Size(23, 22)
        Me.btnGrid.Text = "View Grid"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(6, 25)
        '
        'btnReorder
        '
        Me.btnReorder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnReorder.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnReorder.Image = CType(resources.GetObject("btnReorder.Image"), System.Drawing.Image)
        Me.btnReorder.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnReorder.Name = "btnReorder"
        Me.btnReorder.Size = New System.Drawing.Size(23, 22)
        Me.btnReorder.Text = "Reorder Group Section"
        '
        'btnScript
        '
        Me.btnScript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnScript.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnScript.Image = CType(resources.GetObject("btnScript.Image"), System.Drawing.Image)
        Me.btnScript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnScript.Name = "btnScript"
        Me.btnScript.Size = New System.Drawing.Size(23, 22)
        Me.btnScript.Text = "Edit Script"
        '
        'btnVBScript
        '
        Me.btnVBScript.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnVBScript.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnVBScript.Image = CType(resources.GetObject("btnVBScript.Image"), System.Drawing.Image)
        Me.btnVBScript.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnVBScript.Name = "btnVBScript"
        Me.btnVBScript.Size = New System.Drawing.Size(23, 22)
        Me.btnVBScript.Text = "Add Default VB Scripts"
        '
        'ToolStripSeparator14
        '
        Me.ToolStripSeparator14.Name = "ToolStripSeparator14"
        Me.ToolStripSeparator14.Size = New System.Drawing.Size(6, 25)
        '
        'btnUndo
        '
        Me.btnUndo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnUndo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnUndo.Image = CType(resources.GetObject("btnUndo.Image"), System.Drawing.Image)
        Me.btnUndo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUndo.Name = "btnUndo"
        Me.btnUndo.Size = New System.Drawing.Size(23, 22)
        Me.btnUndo.Text = "Undo Last Action"
        '
        'btnRedo
        '
        Me.btnRedo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnRedo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnRedo.Image = CType(resources.GetObject("btnRedo.Image"), System.Drawing.Image)
        Me.btnRedo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnRedo.Name = "btnRedo"
        Me.btnRedo.Size = New System.Drawing.Size(23, 22)
        Me.btnRedo.Text = "Redo Last Action"
        '
        'ToolStripSeparator15
        '
        Me.ToolStripSeparator15.Name = "ToolStripSeparator15"
        Me.ToolStripSeparator15.Size = New System.Drawing.Size(6, 25)
        '
        'btnCompInfo
        '
        Me.btnCompInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnCompInfo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.btnCompInfo.Image = CType(resources.GetObject("btnCompInfo.Image"), System.Drawing.Image)
        Me.btnCompInfo.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCompInfo.Name = "btnCompInfo"
        Me.btnCompInfo.Size = New System.Drawing.Size(23, 22)
        Me.btnCompInfo.Text = "Open Reports - Custom Settings"
        '
        'dlgRptLayout
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(628, 247)
        Me.Controls.Add(Me.ToolStrip2)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "dlgRptLayout"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Report Designer"
        Me.ToolStrip2.ResumeLayout(False)
        Me.ToolStrip2.PerformLayout()
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ToolStrip2 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnAlignToGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSizeToGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator9 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAlignLeft As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAlignCtr As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRightAlign As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator5 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAlignTop As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAlignMiddle As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnAlignBtm As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator6 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSizeWidth As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSizeHt As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSizeBoth As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator7 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnHorizEqual As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnHorizInc As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnHorizDec As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnHorizRemove As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator8 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnVertEqual As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnVertInc As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnVertDec As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnVertRemove As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator10 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCtrHoriz As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCtrVert As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator11 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnFront As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnBack As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents btnClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator12 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnOpen As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPageSetup As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator13 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCut As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnPaste As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnExplorer As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnProperties As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnGrid As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnReorder As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnScript As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator14 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnUndo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnRedo As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStripSeparator15 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCompInfo As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnVBScript As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnLayouts As System.Windows.Forms.ToolStripButton
End Class
