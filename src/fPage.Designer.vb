<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class fPage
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(fPage))
        Me.mnuAttach = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miAttachOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepAttachX = New System.Windows.Forms.ToolStripSeparator()
        Me.miAttachOutlookMsgs = New System.Windows.Forms.ToolStripMenuItem()
        Me.miAttachText = New System.Windows.Forms.ToolStripMenuItem()
        Me.miAttachFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.miAttachImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUtils = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miRefresh = New System.Windows.Forms.ToolStripMenuItem()
        Me.miResave = New System.Windows.Forms.ToolStripMenuItem()
        Me.miResaveValidate = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepDeDup = New System.Windows.Forms.ToolStripSeparator()
        Me.miDeduplicate = New System.Windows.Forms.ToolStripMenuItem()
        Me.miLinkOrphans = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepImport = New System.Windows.Forms.ToolStripSeparator()
        Me.miImport = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepExport = New System.Windows.Forms.ToolStripSeparator()
        Me.miExport = New System.Windows.Forms.ToolStripMenuItem()
        Me.miExportDisplayed = New System.Windows.Forms.ToolStripMenuItem()
        Me.miExportRecord = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepTemplates = New System.Windows.Forms.ToolStripSeparator()
        Me.miToggleFieldNames = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepStProc = New System.Windows.Forms.ToolStripSeparator()
        Me.miEmailSubject = New System.Windows.Forms.ToolStripMenuItem()
        Me.miEmailDocName = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepEmail = New System.Windows.Forms.ToolStripSeparator()
        Me.miStorageFolder = New System.Windows.Forms.ToolStripMenuItem()
        Me.miSQLRebuildSP = New System.Windows.Forms.ToolStripMenuItem()
        Me.miUpdateFieldByLkup = New System.Windows.Forms.ToolStripMenuItem()
        Me.split1 = New System.Windows.Forms.SplitContainer()
        Me.btnClose = New System.Windows.Forms.ToolStripButton()
        Me.sepNew = New System.Windows.Forms.ToolStripSeparator()
        Me.btnNew = New System.Windows.Forms.ToolStripButton()
        Me.sepEdit = New System.Windows.Forms.ToolStripSeparator()
        Me.btnEdit = New System.Windows.Forms.ToolStripButton()
        Me.sepSave = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSave = New System.Windows.Forms.ToolStripButton()
        Me.sepCancel = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCancel = New System.Windows.Forms.ToolStripButton()
        Me.sepCopy = New System.Windows.Forms.ToolStripSeparator()
        Me.btnCopy = New System.Windows.Forms.ToolStripButton()
        Me.sepDelete = New System.Windows.Forms.ToolStripSeparator()
        Me.btnDelete = New System.Windows.Forms.ToolStripButton()
        Me.sepNav = New System.Windows.Forms.ToolStripSeparator()
        Me.btnNavHide = New System.Windows.Forms.ToolStripButton()
        Me.btnNavShow = New System.Windows.Forms.ToolStripButton()
        Me.sepUtils = New System.Windows.Forms.ToolStripSeparator()
        Me.btnUtilities = New System.Windows.Forms.ToolStripButton()
        Me.sepSearch = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSearch = New System.Windows.Forms.ToolStripButton()
        Me.sepPrint = New System.Windows.Forms.ToolStripSeparator()
        Me.btnPrint = New System.Windows.Forms.ToolStripButton()
        Me.sepAttach = New System.Windows.Forms.ToolStripSeparator()
        Me.btnAttach = New System.Windows.Forms.ToolStripButton()
        Me.sepSheet = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSheet = New System.Windows.Forms.ToolStripButton()
        Me.ToolStrip1 = New System.Windows.Forms.ToolStrip()
        Me.sepSaveNew = New System.Windows.Forms.ToolStripSeparator()
        Me.btnSaveNew = New System.Windows.Forms.ToolStripButton()
        Me.sepFormat = New System.Windows.Forms.ToolStripSeparator()
        Me.btnFormat = New System.Windows.Forms.ToolStripButton()
        Me.sepClip = New System.Windows.Forms.ToolStripSeparator()
        Me.btnClip = New System.Windows.Forms.ToolStripButton()
        Me.statBar = New System.Windows.Forms.StatusStrip()
        Me.lblEditInfo = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblConnection = New System.Windows.Forms.ToolStripStatusLabel()
        Me.mnuFormat = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.miCustomColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.miDefaultColor = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepOpts = New System.Windows.Forms.ToolStripSeparator()
        Me.miPageOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.miTabsOnTop = New System.Windows.Forms.ToolStripMenuItem()
        Me.miTabsOnBottom = New System.Windows.Forms.ToolStripMenuItem()
        Me.miTabsNone = New System.Windows.Forms.ToolStripMenuItem()
        Me.miOptions = New System.Windows.Forms.ToolStripMenuItem()
        Me.miMoreOptsBtn = New System.Windows.Forms.ToolStripMenuItem()
        Me.miMoreOptsToolbar = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepNavColors = New System.Windows.Forms.ToolStripSeparator()
        Me.miColorFields = New System.Windows.Forms.ToolStripMenuItem()
        Me.miNavColors = New System.Windows.Forms.ToolStripMenuItem()
        Me.sepAdd1 = New System.Windows.Forms.ToolStripSeparator()
        Me.miFormatAdd1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFormatAdd2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.miFormatAdd3 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAttach.SuspendLayout()
        Me.mnuUtils.SuspendLayout()
        CType(Me.split1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.split1.SuspendLayout()
        Me.ToolStrip1.SuspendLayout()
        Me.statBar.SuspendLayout()
        Me.mnuFormat.SuspendLayout()
        Me.SuspendLayout()
        '
        'mnuAttach
        '
        Me.mnuAttach.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.mnuAttach.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miAttachOpen, Me.sepAttachX, Me.miAttachOutlookMsgs, Me.miAttachText, Me.miAttachFiles, Me.miAttachImage})
        Me.mnuAttach.Name = "mnuAttach"
        Me.mnuAttach.ShowImageMargin = False
        Me.mnuAttach.Size = New System.Drawing.Size(206, 120)
        '
        'miAttachOpen
        '
        Me.miAttachOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miAttachOpen.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miAttachOpen.Name = "miAttachOpen"
        Me.miAttachOpen.Size = New System.Drawing.Size(205, 22)
        Me.miAttachOpen.Text = "Open Attachments"
        '
        'sepAttachX
        '
        Me.sepAttachX.Name = "sepAttachX"
        Me.sepAttachX.Size = New System.Drawing.Size(202, 6)
        '
        'miAttachOutlookMsgs
        '
        Me.miAttachOutlookMsgs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miAttachOutlookMsgs.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miAttachOutlookMsgs.Name = "miAttachOutlookMsgs"
        Me.miAttachOutlookMsgs.Size = New System.Drawing.Size(205, 22)
        Me.miAttachOutlookMsgs.Text = "Attach Outlook Message(s)"
        '
        'miAttachText
        '
        Me.miAttachText.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miAttachText.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miAttachText.Name = "miAttachText"
        Me.miAttachText.Size = New System.Drawing.Size(205, 22)
        Me.miAttachText.Text = "Attach Text from Clipboard"
        '
        'miAttachFiles
        '
        Me.miAttachFiles.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miAttachFiles.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.miAttachFiles.Name = "miAttachFiles"
        Me.miAttachFiles.Size = New System.Drawing.Size(205, 22)
        Me.miAttachFiles.Text = "Attach File(s) from Clipboard"
        '
        'miAttachImage
        '
        Me.miAttachImage.Name = "miAttachImage"
        Me.miAttachImage.Size = New System.Drawing.Size(205, 22)
        Me.miAttachImage.Text = "Attach Image from Clipboard"
        '
        'mnuUtils
        '
        Me.mnuUtils.AccessibleDescription = ""
        Me.mnuUtils.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuUtils.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miRefresh, Me.miResave, Me.miResaveValidate, Me.sepDeDup, Me.miDeduplicate, Me.miLinkOrphans, Me.sepImport, Me.miImport, Me.sepExport, Me.miExport, Me.miExportDisplayed, Me.miExportRecord, Me.sepTemplates, Me.miToggleFieldNames, Me.sepStProc, Me.miEmailSubject, Me.miEmailDocName, Me.sepEmail, Me.miStorageFolder, Me.miSQLRebuildSP, Me.miUpdateFieldByLkup})
        Me.mnuUtils.Name = "mnuUtils"
        Me.mnuUtils.ShowImageMargin = False
        Me.mnuUtils.Size = New System.Drawing.Size(257, 370)
        '
        'miRefresh
        '
        Me.miRefresh.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miRefresh.Name = "miRefresh"
        Me.miRefresh.Size = New System.Drawing.Size(256, 22)
        Me.miRefresh.Tag = "x"
        Me.miRefresh.Text = "Reload Data"
        '
        'miResave
        '
        Me.miResave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miResave.Name = "miResave"
        Me.miResave.Size = New System.Drawing.Size(256, 22)
        Me.miResave.Tag = "x"
        Me.miResave.Text = "Resave Records"
        '
        'miResaveValidate
        '
        Me.miResaveValidate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miResaveValidate.Name = "miResaveValidate"
        Me.miResaveValidate.Size = New System.Drawing.Size(256, 22)
        Me.miResaveValidate.Tag = "x"
        Me.miResaveValidate.Text = "Resave Records (with Validation)"
        '
        'sepDeDup
        '
        Me.sepDeDup.Name = "sepDeDup"
        Me.sepDeDup.Size = New System.Drawing.Size(253, 6)
        '
        'miDeduplicate
        '
        Me.miDeduplicate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miDeduplicate.Name = "miDeduplicate"
        Me.miDeduplicate.Size = New System.Drawing.Size(256, 22)
        Me.miDeduplicate.Tag = "x"
        Me.miDeduplicate.Text = "De-Duplicate Records"
        '
        'miLinkOrphans
        '
        Me.miLinkOrphans.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miLinkOrphans.Name = "miLinkOrphans"
        Me.miLinkOrphans.Size = New System.Drawing.Size(256, 22)
        Me.miLinkOrphans.Tag = "x"
        Me.miLinkOrphans.Text = "Cleanup Link Orphans"
        '
        'sepImport
        '
        Me.sepImport.Name = "sepImport"
        Me.sepImport.Size = New System.Drawing.Size(253, 6)
        '
        'miImport
        '
        Me.miImport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miImport.Name = "miImport"
        Me.miImport.Size = New System.Drawing.Size(256, 22)
        Me.miImport.Tag = "x"
        Me.miImport.Text = "Import Data"
        '
        'sepExport
        '
        Me.sepExport.Name = "sepExport"
        Me.sepExport.Size = New System.Drawing.Size(253, 6)
        '
        'miExport
        '
        Me.miExport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miExport.Name = "miExport"
        Me.miExport.Size = New System.Drawing.Size(256, 22)
        Me.miExport.Tag = "x"
        Me.miExport.Text = "Export All Data"
        '
        'miExportDisplayed
        '
        Me.miExportDisplayed.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miExportDisplayed.Name = "miExportDisplayed"
        Me.miExportDisplayed.Size = New System.Drawing.Size(256, 22)
        Me.miExportDisplayed.Tag = "x"
        Me.miExportDisplayed.Text = "Export Displayed Records"
        '
        'miExportRecord
        '
        Me.miExportRecord.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miExportRecord.Name = "miExportRecord"
        Me.miExportRecord.Size = New System.Drawing.Size(256, 22)
        Me.miExportRecord.Tag = "x"
        Me.miExportRecord.Text = "Export Selected Record"
        '
        'sepTemplates
        '
        Me.sepTemplates.Name = "sepTemplates"
        Me.sepTemplates.Size = New System.Drawing.Size(253, 6)
        '
        'miToggleFieldNames
        '
        Me.miToggleFieldNames.Name = "miToggleFieldNames"
        Me.miToggleFieldNames.Size = New System.Drawing.Size(256, 22)
        Me.miToggleFieldNames.Text = "Toggle Field Names"
        '
        'sepStProc
        '
        Me.sepStProc.Name = "sepStProc"
        Me.sepStProc.Size = New System.Drawing.Size(253, 6)
        '
        'miEmailSubject
        '
        Me.miEmailSubject.Name = "miEmailSubject"
        Me.miEmailSubject.Size = New System.Drawing.Size(256, 22)
        Me.miEmailSubject.Text = "Edit Email Subject Template"
        '
        'miEmailDocName
        '
        Me.miEmailDocName.Name = "miEmailDocName"
        Me.miEmailDocName.Size = New System.Drawing.Size(256, 22)
        Me.miEmailDocName.Text = "Edit Email Document Name Template"
        '
        'sepEmail
        '
        Me.sepEmail.Name = "sepEmail"
        Me.sepEmail.Size = New System.Drawing.Size(253, 6)
        '
        'miStorageFolder
        '
        Me.miStorageFolder.Name = "miStorageFolder"
        Me.miStorageFolder.Size = New System.Drawing.Size(256, 22)
        Me.miStorageFolder.Text = "Set Storage Folder"
        '
        'miSQLRebuildSP
        '
        Me.miSQLRebuildSP.Name = "miSQLRebuildSP"
        Me.miSQLRebuildSP.Size = New System.Drawing.Size(256, 22)
        Me.miSQLRebuildSP.Text = "Rebuild Navigator Stored Proc"
        '
        'miUpdateFieldByLkup
        '
        Me.miUpdateFieldByLkup.Name = "miUpdateFieldByLkup"
        Me.miUpdateFieldByLkup.Size = New System.Drawing.Size(256, 22)
        Me.miUpdateFieldByLkup.Text = "Update Field from Lookup Table"
        '
        'split1
        '
        Me.split1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right, System.Windows.Forms.AnchorStyles)
        Me.split1.BackColor = System.Drawing.Color.Transparent
        Me.split1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.split1.Location = New System.Drawing.Point(0, 25)
        Me.split1.Name = "split1"
        '
        'split1.Panel1
        '
        Me.split1.Panel1.BackColor = System.Drawing.Color.Transparent
        '
        'split1.Panel2
        '
        Me.split1.Panel2.AutoScroll = True
        Me.split1.Panel2.BackColor = System.Drawing.Color.Transparent
        Me.split1.Size = New System.Drawing.Size(449, 111)
        Me.split1.SplitterDistance = 95
        Me.split1.TabIndex = 2
        '
        'btnClose
        '
        Me.btnClose.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnClose.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(44, 22)
        Me.btnClose.Text = "Close"
        '
        'sepNew
        '
        Me.sepNew.Name = "sepNew"
        Me.sepNew.Size = New System.Drawing.Size(6, 25)
        '
        'btnNew
        '
        Me.btnNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNew.Name = "btnNew"
        Me.btnNew.Size = New System.Drawing.Size(36, 22)
        Me.btnNew.Text = "New"
        '
        'sepEdit
        '
        Me.sepEdit.Name = "sepEdit"
        Me.sepEdit.Size = New System.Drawing.Size(6, 25)
        '
        'btnEdit
        '
        Me.btnEdit.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnEdit.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnEdit.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnEdit.Name = "btnEdit"
        Me.btnEdit.Size = New System.Drawing.Size(32, 22)
        Me.btnEdit.Text = "Edit"
        '
        'sepSave
        '
        Me.sepSave.Name = "sepSave"
        Me.sepSave.Size = New System.Drawing.Size(6, 25)
        '
        'btnSave
        '
        Me.btnSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSave.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSave.Name = "btnSave"
        Me.btnSave.Size = New System.Drawing.Size(38, 22)
        Me.btnSave.Text = "Save"
        '
        'sepCancel
        '
        Me.sepCancel.Name = "sepCancel"
        Me.sepCancel.Size = New System.Drawing.Size(6, 25)
        '
        'btnCancel
        '
        Me.btnCancel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnCancel.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCancel.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(50, 22)
        Me.btnCancel.Text = "Cancel"
        '
        'sepCopy
        '
        Me.sepCopy.Name = "sepCopy"
        Me.sepCopy.Size = New System.Drawing.Size(6, 25)
        '
        'btnCopy
        '
        Me.btnCopy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnCopy.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnCopy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnCopy.Name = "btnCopy"
        Me.btnCopy.Size = New System.Drawing.Size(39, 22)
        Me.btnCopy.Text = "Copy"
        Me.btnCopy.ToolTipText = "Copy Current Record"
        '
        'sepDelete
        '
        Me.sepDelete.Name = "sepDelete"
        Me.sepDelete.Size = New System.Drawing.Size(6, 25)
        '
        'btnDelete
        '
        Me.btnDelete.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnDelete.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnDelete.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnDelete.Name = "btnDelete"
        Me.btnDelete.Size = New System.Drawing.Size(47, 22)
        Me.btnDelete.Text = "Delete"
        '
        'sepNav
        '
        Me.sepNav.Name = "sepNav"
        Me.sepNav.Size = New System.Drawing.Size(6, 25)
        '
        'btnNavHide
        '
        Me.btnNavHide.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnNavHide.Image = CType(resources.GetObject("btnNavHide.Image"), System.Drawing.Image)
        Me.btnNavHide.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNavHide.Name = "btnNavHide"
        Me.btnNavHide.Size = New System.Drawing.Size(60, 22)
        Me.btnNavHide.Text = "Hide List"
        '
        'btnNavShow
        '
        Me.btnNavShow.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnNavShow.Image = CType(resources.GetObject("btnNavShow.Image"), System.Drawing.Image)
        Me.btnNavShow.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnNavShow.Name = "btnNavShow"
        Me.btnNavShow.Size = New System.Drawing.Size(65, 22)
        Me.btnNavShow.Text = "Show List"
        '
        'sepUtils
        '
        Me.sepUtils.Name = "sepUtils"
        Me.sepUtils.Size = New System.Drawing.Size(6, 25)
        '
        'btnUtilities
        '
        Me.btnUtilities.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnUtilities.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnUtilities.Name = "btnUtilities"
        Me.btnUtilities.Size = New System.Drawing.Size(52, 22)
        Me.btnUtilities.Text = "Utilities"
        '
        'sepSearch
        '
        Me.sepSearch.Name = "sepSearch"
        Me.sepSearch.Size = New System.Drawing.Size(6, 25)
        '
        'btnSearch
        '
        Me.btnSearch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSearch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSearch.Name = "btnSearch"
        Me.btnSearch.Size = New System.Drawing.Size(50, 22)
        Me.btnSearch.Text = "Search"
        '
        'sepPrint
        '
        Me.sepPrint.Name = "sepPrint"
        Me.sepPrint.Size = New System.Drawing.Size(6, 25)
        '
        'btnPrint
        '
        Me.btnPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnPrint.Name = "btnPrint"
        Me.btnPrint.Size = New System.Drawing.Size(36, 22)
        Me.btnPrint.Text = "Print"
        '
        'sepAttach
        '
        Me.sepAttach.Name = "sepAttach"
        Me.sepAttach.Size = New System.Drawing.Size(6, 25)
        '
        'btnAttach
        '
        Me.btnAttach.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnAttach.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnAttach.Name = "btnAttach"
        Me.btnAttach.Size = New System.Drawing.Size(44, 22)
        Me.btnAttach.Text = "Attach"
        '
        'sepSheet
        '
        Me.sepSheet.Name = "sepSheet"
        Me.sepSheet.Size = New System.Drawing.Size(6, 25)
        '
        'btnSheet
        '
        Me.btnSheet.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSheet.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSheet.Name = "btnSheet"
        Me.btnSheet.Size = New System.Drawing.Size(70, 22)
        Me.btnSheet.Text = "Worksheet"
        '
        'ToolStrip1
        '
        Me.ToolStrip1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.ToolStrip1.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ToolStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.btnClose, Me.sepNew, Me.btnNew, Me.sepEdit, Me.btnEdit, Me.sepSave, Me.btnSave, Me.sepCancel, Me.btnCancel, Me.sepSaveNew, Me.btnSaveNew, Me.sepCopy, Me.btnCopy, Me.sepNav, Me.btnNavHide, Me.btnNavShow, Me.sepFormat, Me.btnFormat, Me.sepUtils, Me.btnUtilities, Me.sepSearch, Me.btnSearch, Me.sepPrint, Me.btnPrint, Me.sepAttach, Me.btnAttach, Me.sepDelete, Me.btnDelete, Me.sepSheet, Me.btnSheet, Me.sepClip, Me.btnClip})
        Me.ToolStrip1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStrip1.Name = "ToolStrip1"
        Me.ToolStrip1.Size = New System.Drawing.Size(449, 25)
        Me.ToolStrip1.TabIndex = 0
        Me.ToolStrip1.Text = "ToolStrip1"
        '
        'sepSaveNew
        '
        Me.sepSaveNew.Name = "sepSaveNew"
        Me.sepSaveNew.Size = New System.Drawing.Size(6, 25)
        '
        'btnSaveNew
        '
        Me.btnSaveNew.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnSaveNew.ImageScaling = System.Windows.Forms.ToolStripItemImageScaling.None
        Me.btnSaveNew.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnSaveNew.Name = "btnSaveNew"
        Me.btnSaveNew.Size = New System.Drawing.Size(95, 22)
        Me.btnSaveNew.Text = "Save / Add New"
        '
        'sepFormat
        '
        Me.sepFormat.Name = "sepFormat"
        Me.sepFormat.Size = New System.Drawing.Size(6, 25)
        '
        'btnFormat
        '
        Me.btnFormat.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.btnFormat.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnFormat.Name = "btnFormat"
        Me.btnFormat.Size = New System.Drawing.Size(50, 22)
        Me.btnFormat.Text = "Format"
        '
        'sepClip
        '
        Me.sepClip.Name = "sepClip"
        Me.sepClip.Size = New System.Drawing.Size(6, 25)
        '
        'btnClip
        '
        Me.btnClip.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.btnClip.Image = CType(resources.GetObject("btnClip.Image"), System.Drawing.Image)
        Me.btnClip.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.btnClip.Name = "btnClip"
        Me.btnClip.Size = New System.Drawing.Size(23, 22)
        Me.btnClip.ToolTipText = "Copy Form to Clipboard"
        '
        'statBar
        '
        Me.statBar.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.statBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblEditInfo, Me.lblConnection})
        Me.statBar.Location = New System.Drawing.Point(0, 139)
        Me.statBar.Name = "statBar"
        Me.statBar.Size = New System.Drawing.Size(449, 22)
        Me.statBar.TabIndex = 3
        Me.statBar.Text = "StatusStrip1"
        '
        'lblEditInfo
        '
        Me.lblEditInfo.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblEditInfo.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Italic, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblEditInfo.Name = "lblEditInfo"
        Me.lblEditInfo.Size = New System.Drawing.Size(63, 17)
        Me.lblEditInfo.Text = "Editor Info"
        '
        'lblConnection
        '
        Me.lblConnection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblConnection.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConnection.Name = "lblConnection"
        Me.lblConnection.Size = New System.Drawing.Size(867, 17)
        Me.lblConnection.Spring = True
        Me.lblConnection.Text = "Connected To:"
        '
        'mnuFormat
        '
        Me.mnuFormat.AccessibleDescription = ""
        Me.mnuFormat.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.mnuFormat.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miCustomColor, Me.miDefaultColor, Me.sepOpts, Me.miPageOptions, Me.miOptions, Me.sepNavColors, Me.miColorFields, Me.miNavColors, Me.sepAdd1, Me.miFormatAdd1, Me.miFormatAdd2, Me.miFormatAdd3})
        Me.mnuFormat.Name = "mnuUtils"
        Me.mnuFormat.ShowImageMargin = False
        Me.mnuFormat.Size = New System.Drawing.Size(198, 220)
        '
        'miCustomColor
        '
        Me.miCustomColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miCustomColor.Name = "miCustomColor"
        Me.miCustomColor.Size = New System.Drawing.Size(197, 22)
        Me.miCustomColor.Text = "Custom Form Color"
        '
        'miDefaultColor
        '
        Me.miDefaultColor.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miDefaultColor.Name = "miDefaultColor"
        Me.miDefaultColor.Size = New System.Drawing.Size(197, 22)
        Me.miDefaultColor.Text = "Default Form Color (Reset)"
        '
        'sepOpts
        '
        Me.sepOpts.Name = "sepOpts"
        Me.sepOpts.Size = New System.Drawing.Size(194, 6)
        '
        'miPageOptions
        '
        Me.miPageOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miTabsOnTop, Me.miTabsOnBottom, Me.miTabsNone})
        Me.miPageOptions.Name = "miPageOptions"
        Me.miPageOptions.Size = New System.Drawing.Size(197, 22)
        Me.miPageOptions.Text = "Page Format Options"
        '
        'miTabsOnTop
        '
        Me.miTabsOnTop.Name = "miTabsOnTop"
        Me.miTabsOnTop.Size = New System.Drawing.Size(183, 22)
        Me.miTabsOnTop.Text = "Tabs On Top"
        '
        'miTabsOnBottom
        '
        Me.miTabsOnBottom.Name = "miTabsOnBottom"
        Me.miTabsOnBottom.Size = New System.Drawing.Size(183, 22)
        Me.miTabsOnBottom.Text = "Tabs On Bottom"
        '
        'miTabsNone
        '
        Me.miTabsNone.Name = "miTabsNone"
        Me.miTabsNone.Size = New System.Drawing.Size(183, 22)
        Me.miTabsNone.Text = "Full Page (No Tabs)"
        '
        'miOptions
        '
        Me.miOptions.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.miMoreOptsBtn, Me.miMoreOptsToolbar})
        Me.miOptions.Name = "miOptions"
        Me.miOptions.Size = New System.Drawing.Size(197, 22)
        Me.miOptions.Text = "More Options"
        '
        'miMoreOptsBtn
        '
        Me.miMoreOptsBtn.Name = "miMoreOptsBtn"
        Me.miMoreOptsBtn.Size = New System.Drawing.Size(159, 22)
        Me.miMoreOptsBtn.Text = "Button (Default)"
        '
        'miMoreOptsToolbar
        '
        Me.miMoreOptsToolbar.Name = "miMoreOptsToolbar"
        Me.miMoreOptsToolbar.Size = New System.Drawing.Size(159, 22)
        Me.miMoreOptsToolbar.Text = "Toolbar"
        '
        'sepNavColors
        '
        Me.sepNavColors.Name = "sepNavColors"
        Me.sepNavColors.Size = New System.Drawing.Size(194, 6)
        '
        'miColorFields
        '
        Me.miColorFields.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.miColorFields.Name = "miColorFields"
        Me.miColorFields.Size = New System.Drawing.Size(197, 22)
        Me.miColorFields.Text = "Custom Field Color"
        '
        'miNavColors
        '
        Me.miNavColors.Name = "miNavColors"
        Me.miNavColors.Size = New System.Drawing.Size(197, 22)
        Me.miNavColors.Text = "Custom Navigator Colors"
        '
        'sepAdd1
        '
        Me.sepAdd1.Name = "sepAdd1"
        Me.sepAdd1.Size = New System.Drawing.Size(194, 6)
        Me.sepAdd1.Visible = False
        '
        'miFormatAdd1
        '
        Me.miFormatAdd1.Name = "miFormatAdd1"
        Me.miFormatAdd1.Size = New System.Drawing.Size(197, 22)
        Me.miFormatAdd1.Text = "Additional Option"
        Me.miFormatAdd1.Visible = False
        '
        'miFormatAdd2
        '
        Me.miFormatAdd2.Name = "miFormatAdd2"
        Me.miFormatAdd2.Size = New System.Drawing.Size(197, 22)
        Me.miFormatAdd2.Text = "Additional Option"
        Me.miFormatAdd2.Visible = False
        '
        'miFormatAdd3
        '
        Me.miFormatAdd3.Name = "miFormatAdd3"
        Me.miFormatAdd3.Size = New System.Drawing.Size(197, 22)
        Me.miFormatAdd3.Text = "Additional Option"
        Me.miFormatAdd3.Visible = False
        '
        'fPage
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(96.0!, 96.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.ClientSize = New System.Drawing.Size(449, 161)
        Me.Controls.Add(Me.statBar)
        Me.Controls.Add(Me.split1)
        Me.Controls.Add(Me.ToolStrip1)
        Me.DoubleBuffered = True
        Me.Font = New System.Drawing.Font("Arial", 9.0!)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimumSize = New System.Drawing.Size(465, 200)
        Me.Name = "fPage"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.mnuAttach.ResumeLayout(False)
        Me.mnuUtils.ResumeLayout(False)
        CType(Me.split1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.split1.ResumeLayout(False)
        Me.ToolStrip1.ResumeLayout(False)
        Me.ToolStrip1.PerformLayout()
        Me.statBar.ResumeLayout(False)
        Me.statBar.PerformLayout()
        Me.mnuFormat.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents mnuAttach As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miAttachOutlookMsgs As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miAttachText As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miAttachFiles As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miAttachOpen As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepAttachX As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuUtils As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miImport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miRefresh As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miResave As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miDeduplicate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepImport As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miExport As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miExportDisplayed As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miExportRecord As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepTemplates As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepDeDup As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents sepExport As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miSQLRebuildSP As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepStProc As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents split1 As System.Windows.Forms.SplitContainer
    Friend WithEvents miUpdateFieldByLkup As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miAttachImage As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miToggleFieldNames As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnClose As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepNew As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepEdit As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnEdit As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepSave As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepCancel As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCancel As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepCopy As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnCopy As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepDelete As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnDelete As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepNav As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnNavHide As System.Windows.Forms.ToolStripButton
    Friend WithEvents btnNavShow As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepUtils As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnUtilities As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepSearch As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSearch As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepPrint As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnPrint As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepAttach As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnAttach As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepSheet As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnSheet As System.Windows.Forms.ToolStripButton
    Friend WithEvents ToolStrip1 As System.Windows.Forms.ToolStrip
    Friend WithEvents statBar As System.Windows.Forms.StatusStrip
    Friend WithEvents lblEditInfo As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents lblConnection As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents miResaveValidate As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miEmailSubject As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miEmailDocName As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepEmail As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miStorageFolder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnSaveNew As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepSaveNew As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miLinkOrphans As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepClip As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents btnClip As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepFormat As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents mnuFormat As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents miColorFields As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miCustomColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miDefaultColor As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepOpts As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miPageOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miTabsOnTop As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miTabsOnBottom As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miTabsNone As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miOptions As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMoreOptsBtn As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miMoreOptsToolbar As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents sepNavColors As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miNavColors As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents btnFormat As System.Windows.Forms.ToolStripButton
    Friend WithEvents sepAdd1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents miFormatAdd1 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFormatAdd2 As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents miFormatAdd3 As System.Windows.Forms.ToolStripMenuItem
End Class
