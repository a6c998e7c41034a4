<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRptToolbar
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgRptToolbar))
        Me.btnOutlook = New System.Windows.Forms.Button()
        Me.btnMailbox = New System.Windows.Forms.Button()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.btnExport = New System.Windows.Forms.Button()
        Me.btnAttach = New System.Windows.Forms.Button()
        Me.btnSaveToFolder = New System.Windows.Forms.Button()
        Me.btnHTML = New System.Windows.Forms.Button()
        Me.btnWorksheet = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'btnOutlook
        '
        Me.btnOutlook.BackColor = System.Drawing.Color.White
        Me.btnOutlook.BackgroundImage = CType(resources.GetObject("btnOutlook.BackgroundImage"), System.Drawing.Image)
        Me.btnOutlook.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnOutlook.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnOutlook.ForeColor = System.Drawing.Color.White
        Me.btnOutlook.Location = New System.Drawing.Point(2, 52)
        Me.btnOutlook.Name = "btnOutlook"
        Me.btnOutlook.Size = New System.Drawing.Size(88, 42)
        Me.btnOutlook.TabIndex = 1
        Me.btnOutlook.Text = "Email"
        Me.ToolTip1.SetToolTip(Me.btnOutlook, "Email This Report")
        Me.btnOutlook.UseVisualStyleBackColor = False
        '
        'btnMailbox
        '
        Me.btnMailbox.BackColor = System.Drawing.Color.White
        Me.btnMailbox.BackgroundImage = CType(resources.GetObject("btnMailbox.BackgroundImage"), System.Drawing.Image)
        Me.btnMailbox.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnMailbox.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnMailbox.ForeColor = System.Drawing.Color.White
        Me.btnMailbox.Location = New System.Drawing.Point(2, 10)
        Me.btnMailbox.Name = "btnMailbox"
        Me.btnMailbox.Size = New System.Drawing.Size(88, 42)
        Me.btnMailbox.TabIndex = 0
        Me.btnMailbox.Text = "Mailbox"
        Me.ToolTip1.SetToolTip(Me.btnMailbox, "Add Report to Mailbox")
        Me.btnMailbox.UseVisualStyleBackColor = False
        '
        'btnExport
        '
        Me.btnExport.BackColor = System.Drawing.Color.White
        Me.btnExport.BackgroundImage = CType(resources.GetObject("btnExport.BackgroundImage"), System.Drawing.Image)
        Me.btnExport.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnExport.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnExport.ForeColor = System.Drawing.Color.White
        Me.btnExport.Location = New System.Drawing.Point(2, 181)
        Me.btnExport.Name = "btnExport"
        Me.btnExport.Size = New System.Drawing.Size(88, 42)
        Me.btnExport.TabIndex = 4
        Me.btnExport.Text = "Export"
        Me.ToolTip1.SetToolTip(Me.btnExport, "Export Data to Access, Excel or Text")
        Me.btnExport.UseVisualStyleBackColor = False
        '
        'btnAttach
        '
        Me.btnAttach.BackColor = System.Drawing.Color.White
        Me.btnAttach.BackgroundImage = CType(resources.GetObject("btnAttach.BackgroundImage"), System.Drawing.Image)
        Me.btnAttach.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnAttach.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnAttach.ForeColor = System.Drawing.Color.White
        Me.btnAttach.Location = New System.Drawing.Point(2, 139)
        Me.btnAttach.Name = "btnAttach"
        Me.btnAttach.Size = New System.Drawing.Size(88, 42)
        Me.btnAttach.TabIndex = 3
        Me.btnAttach.Text = "Attach"
        Me.ToolTip1.SetToolTip(Me.btnAttach, "Attach Report in Database")
        Me.btnAttach.UseVisualStyleBackColor = False
        '
        'btnSaveToFolder
        '
        Me.btnSaveToFolder.BackColor = System.Drawing.Color.White
        Me.btnSaveToFolder.BackgroundImage = CType(resources.GetObject("btnSaveToFolder.BackgroundImage"), System.Drawing.Image)
        Me.btnSaveToFolder.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnSaveToFolder.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnSaveToFolder.ForeColor = System.Drawing.Color.White
        Me.btnSaveToFolder.Location = New System.Drawing.Point(2, 97)
        Me.btnSaveToFolder.Name = "btnSaveToFolder"
        Me.btnSaveToFolder.Size = New System.Drawing.Size(88, 42)
        Me.btnSaveToFolder.TabIndex = 2
        Me.btnSaveToFolder.Text = "Save"
        Me.ToolTip1.SetToolTip(Me.btnSaveToFolder, "Save Report in Folder")
        Me.btnSaveToFolder.UseVisualStyleBackColor = False
        '
        'btnHTML
        '
        Me.btnHTML.BackColor = System.Drawing.Color.White
        Me.btnHTML.BackgroundImage = CType(resources.GetObject("btnHTML.BackgroundImage"), System.Drawing.Image)
        Me.btnHTML.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnHTML.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnHTML.ForeColor = System.Drawing.Color.White
        Me.btnHTML.Location = New System.Drawing.Point(2, 223)
        Me.btnHTML.Name = "btnHTML"
        Me.btnHTML.Size = New System.Drawing.Size(88, 42)
        Me.btnHTML.TabIndex = 5
        Me.btnHTML.Text = "HTML"
        Me.ToolTip1.SetToolTip(Me.btnHTML, "Export Report as HTML")
        Me.btnHTML.UseVisualStyleBackColor = False
        '
        'btnWorksheet
        '
        Me.btnWorksheet.BackColor = System.Drawing.Color.White
        Me.btnWorksheet.BackgroundImage = CType(resources.GetObject("btnWorksheet.BackgroundImage"), System.Drawing.Image)
        Me.btnWorksheet.BackgroundImageLayout = System.Windows.Forms.ImageLayout.Zoom
        Me.btnWorksheet.Cursor = System.Windows.Forms.Cursors.Hand
        Me.btnWorksheet.ForeColor = System.Drawing.Color.White
        Me.btnWorksheet.Location = New System.Drawing.Point(2, 265)
        Me.btnWorksheet.Name = "btnWorksheet"
        Me.btnWorksheet.Size = New System.Drawing.Size(88, 42)
        Me.btnWorksheet.TabIndex = 6
        Me.btnWorksheet.Text = "Worksheet"
        Me.ToolTip1.SetToolTip(Me.btnWorksheet, "View Data in Worksheet")
        Me.btnWorksheet.UseVisualStyleBackColor = False
        '
        'dlgRptToolbar
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(112, 328)
        Me.Controls.Add(Me.btnWorksheet)
        Me.Controls.Add(Me.btnHTML)
        Me.Controls.Add(Me.btnSaveToFolder)
        Me.Controls.Add(Me.btnAttach)
        Me.Controls.Add(Me.btnExport)
        Me.Controls.Add(Me.btnOutlook)
        Me.Controls.Add(Me.btnMailbox)
        Me.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "dlgRptToolbar"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents btnOutlook As Button
    Friend WithEvents btnMailbox As Button
    Friend WithEvents ToolTip1 As ToolTip
    Friend WithEvents btnExport As Button
    Friend WithEvents btnAttach As Button
    Friend WithEvents btnSaveToFolder As Button
    Friend WithEvents btnHTML As Button
    Friend WithEvents btnWorksheet As Button
End Class
