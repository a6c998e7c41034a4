<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlImage
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        components = New System.ComponentModel.Container()
        ToolStrip1 = New ToolStrip()
        btnTools = New ToolStripDropDownButton()
        miBrowseImg = New ToolStripMenuItem()
        miScanImg = New ToolStripMenuItem()
        miScanImage = New ToolStripMenuItem()
        miSelectScanner = New ToolStripMenuItem()
        ToolStripSeparator1 = New ToolStripSeparator()
        miPasteImg = New ToolStripMenuItem()
        ToolStripSeparator2 = New ToolStripSeparator()
        miDetachImg = New ToolStripMenuItem()
        ToolStripSeparator3 = New ToolStripSeparator()
        miDeleteImg = New ToolStripMenuItem()
        ToolStripSeparator4 = New ToolStripSeparator()
        btnClipper = New ToolStripDropDownButton()
        miCopyImage = New ToolStripMenuItem()
        sepModify = New ToolStripSeparator()
        miModifyImg = New ToolStripMenuItem()
        btnMarkers = New ToolStripButton()
        btnPreview = New ToolStripButton()
        picImage = New PictureBox()
        picMeasure = New PictureBox()
        mnuMarker = New ContextMenuStrip(components)
        miDeleteMarker = New ToolStripMenuItem()
        txtFileName = New TextBox()
        ToolStrip1.SuspendLayout()
        CType(picImage, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(picMeasure, System.ComponentModel.ISupportInitialize).BeginInit()
        mnuMarker.SuspendLayout()
        SuspendLayout()
        ' 
        ' ToolStrip1
        ' 
        ToolStrip1.Font = New Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        ToolStrip1.Items.AddRange(New ToolStripItem() {btnTools, ToolStripSeparator4, btnClipper, btnMarkers, btnPreview})
        ToolStrip1.Location = New Point(0, 0)
        ToolStrip1.Name = "ToolStrip1"
        ToolStrip1.Size = New Size(374, 25)
        ToolStrip1.TabIndex = 0
        ToolStrip1.Text = "ToolStrip1"
        ' 
        ' btnTools
        ' 
        btnTools.DisplayStyle = ToolStripItemDisplayStyle.Text
        btnTools.DropDownItems.AddRange(New ToolStripItem() {miBrowseImg, miScanImg, ToolStripSeparator1, miPasteImg, ToolStripSeparator2, miDetachImg, ToolStripSeparator3, miDeleteImg})
        btnTools.ImageTransparentColor = Color.Magenta
        btnTools.Name = "btnTools"
        btnTools.Size = New Size(45, 22)
        btnTools.Text = "Tools"
        ' 
        ' miBrowseImg
        ' 
        miBrowseImg.Name = "miBrowseImg"
        miBrowseImg.Size = New Size(186, 22)
        miBrowseImg.Text = "Browse"
        ' 
        ' miScanImg
        ' 
        miScanImg.DropDownItems.AddRange(New ToolStripItem() {miScanImage, miSelectScanner})
        miScanImg.Name = "miScanImg"
        miScanImg.Size = New Size(186, 22)
        miScanImg.Text = "Scanner/Digital Camera"
        ' 
        ' miScanImage
        ' 
        miScanImage.DisplayStyle = ToolStripItemDisplayStyle.Text
        miScanImage.Font = New Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        miScanImage.Name = "miScanImage"
        miScanImage.Size = New Size(148, 22)
        miScanImage.Text = "Scan Image"
        ' 
        ' miSelectScanner
        ' 
        miSelectScanner.DisplayStyle = ToolStripItemDisplayStyle.Text
        miSelectScanner.Name = "miSelectScanner"
        miSelectScanner.Size = New Size(148, 22)
        miSelectScanner.Text = "Select Scanner"
        ' 
        ' ToolStripSeparator1
        ' 
        ToolStripSeparator1.Name = "ToolStripSeparator1"
        ToolStripSeparator1.Size = New Size(183, 6)
        ' 
        ' miPasteImg
        ' 
        miPasteImg.Name = "miPasteImg"
        miPasteImg.Size = New Size(186, 22)
        miPasteImg.Text = "Paste from Clipboard"
        ' 
        ' ToolStripSeparator2
        ' 
        ToolStripSeparator2.Name = "ToolStripSeparator2"
        ToolStripSeparator2.Size = New Size(183, 6)
        ' 
        ' miDetachImg
        ' 
        miDetachImg.Name = "miDetachImg"
        miDetachImg.Size = New Size(186, 22)
        miDetachImg.Text = "Detach/Save"
        ' 
        ' ToolStripSeparator3
        ' 
        ToolStripSeparator3.Name = "ToolStripSeparator3"
        ToolStripSeparator3.Size = New Size(183, 6)
        ' 
        ' miDeleteImg
        ' 
        miDeleteImg.Name = "miDeleteImg"
        miDeleteImg.Size = New Size(186, 22)
        miDeleteImg.Text = "Clear/Delete Image"
        ' 
        ' ToolStripSeparator4
        ' 
        ToolStripSeparator4.Name = "ToolStripSeparator4"
        ToolStripSeparator4.Size = New Size(6, 25)
        ' 
        ' btnClipper
        ' 
        btnClipper.DisplayStyle = ToolStripItemDisplayStyle.Text
        btnClipper.DropDownItems.AddRange(New ToolStripItem() {miCopyImage, sepModify, miModifyImg})
        btnClipper.ImageTransparentColor = Color.Magenta
        btnClipper.Name = "btnClipper"
        btnClipper.Size = New Size(57, 22)
        btnClipper.Text = "Options"
        ' 
        ' miCopyImage
        ' 
        miCopyImage.Name = "miCopyImage"
        miCopyImage.Size = New Size(176, 22)
        miCopyImage.Text = "Copy Entire Image"
        ' 
        ' sepModify
        ' 
        sepModify.Name = "sepModify"
        sepModify.Size = New Size(173, 6)
        ' 
        ' miModifyImg
        ' 
        miModifyImg.Name = "miModifyImg"
        miModifyImg.Size = New Size(176, 22)
        miModifyImg.Text = "Modify Current Image"
        ' 
        ' btnMarkers
        ' 
        btnMarkers.DisplayStyle = ToolStripItemDisplayStyle.Text
        btnMarkers.ImageTransparentColor = Color.Magenta
        btnMarkers.Name = "btnMarkers"
        btnMarkers.Size = New Size(78, 22)
        btnMarkers.Text = "Clear Markers"
        btnMarkers.Visible = False
        ' 
        ' btnPreview
        ' 
        btnPreview.DisplayStyle = ToolStripItemDisplayStyle.Text
        btnPreview.ImageTransparentColor = Color.Magenta
        btnPreview.Name = "btnPreview"
        btnPreview.Size = New Size(51, 22)
        btnPreview.Text = "Preview"
        btnPreview.Visible = False
        ' 
        ' picImage
        ' 
        picImage.BackColor = Color.White
        picImage.Location = New Point(3, 30)
        picImage.Name = "picImage"
        picImage.Size = New Size(367, 255)
        picImage.TabIndex = 4
        picImage.TabStop = False
        ' 
        ' picMeasure
        ' 
        picMeasure.BackColor = Color.White
        picMeasure.Location = New Point(3, 30)
        picMeasure.Name = "picMeasure"
        picMeasure.Size = New Size(162, 108)
        picMeasure.TabIndex = 3
        picMeasure.TabStop = False
        picMeasure.Visible = False
        ' 
        ' mnuMarker
        ' 
        mnuMarker.Font = New Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        mnuMarker.ImageScalingSize = New Size(20, 20)
        mnuMarker.Items.AddRange(New ToolStripItem() {miDeleteMarker})
        mnuMarker.Name = "mnuScan"
        mnuMarker.ShowImageMargin = False
        mnuMarker.Size = New Size(116, 26)
        ' 
        ' miDeleteMarker
        ' 
        miDeleteMarker.Font = New Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        miDeleteMarker.Name = "miDeleteMarker"
        miDeleteMarker.Size = New Size(115, 22)
        miDeleteMarker.Text = "Delete Marker"
        ' 
        ' txtFileName
        ' 
        txtFileName.Location = New Point(317, 70)
        txtFileName.Name = "txtFileName"
        txtFileName.Size = New Size(12, 20)
        txtFileName.TabIndex = 5
        txtFileName.Visible = False
        ' 
        ' ctrlImage
        ' 
        AutoScaleDimensions = New SizeF(96F, 96F)
        AutoScaleMode = AutoScaleMode.Dpi
        BorderStyle = BorderStyle.FixedSingle
        Controls.Add(ToolStrip1)
        Controls.Add(picMeasure)
        Controls.Add(picImage)
        Controls.Add(txtFileName)
        Font = New Font("Arial", 8.25F, FontStyle.Regular, GraphicsUnit.Point, CByte(0))
        Name = "ctrlImage"
        Size = New Size(374, 288)
        ToolStrip1.ResumeLayout(False)
        ToolStrip1.PerformLayout()
        CType(picImage, System.ComponentModel.ISupportInitialize).EndInit()
        CType(picMeasure, System.ComponentModel.ISupportInitialize).EndInit()
        mnuMarker.ResumeLayout(False)
        ResumeLayout(False)
        PerformLayout()
    End Sub
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents picImage As System.Windows.Forms.PictureBox
    Friend WithEvents btnTools As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents miBrowseImg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miScanImg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miPasteImg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miDetachImg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ToolStripSeparator3 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miDeleteImg As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents picMeasure As System.Windows.Forms.PictureBox
    Friend WithEvents btnMarkers As System.Windows.Forms.ToolStripButton
    Friend WithEvents mnuMarker As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miDeleteMarker As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents txtFileName As System.Windows.Forms.TextBox
    Friend WithEvents miScanImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miSelectScanner As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnPreview As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnClipper As System.Windows.Forms.ToolStripDropDownButton
    Friend WithEvents miCopyImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepModify As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miModifyImg As System.Windows.Forms.ToolStripMenuItem
End Class
