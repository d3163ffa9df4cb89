Partial Class frmDravolor
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmDravolor))
        Me.ToolStripContainer1 = New System.Windows.Forms.ToolStripContainer()
        Me.stpStatus = New System.Windows.Forms.StatusStrip()
        Me.lblProgramYear = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.prgPercent = New System.Windows.Forms.ToolStripProgressBar()
        Me.sptMain = New System.Windows.Forms.SplitContainer()
        Me.cmdDiscountAssumptionsAdd = New System.Windows.Forms.Button()
        Me.cmdDiscountAssumptionsEdit = New System.Windows.Forms.Button()
        Me.lblDiscountAssumptions = New System.Windows.Forms.Label()
        Me.cmbDiscountAssumptions = New System.Windows.Forms.ComboBox()
        Me.lblHarvUnit = New System.Windows.Forms.Label()
        Me.txtHeadStone = New System.Windows.Forms.TextBox()
        Me.cmsHeadStone = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsHeadStoneClipboard = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmbRegime = New System.Windows.Forms.ComboBox()
        Me.cmdCompare = New System.Windows.Forms.Button()
        Me.lblRegime = New System.Windows.Forms.Label()
        Me.cmbHarvAge = New System.Windows.Forms.ComboBox()
        Me.cmbProducts = New System.Windows.Forms.ComboBox()
        Me.lblHarv = New System.Windows.Forms.Label()
        Me.lblProducts = New System.Windows.Forms.Label()
        Me.tabsMain = New System.Windows.Forms.TabControl()
        Me.tabRegime = New System.Windows.Forms.TabPage()
        Me.sptRegime = New System.Windows.Forms.SplitContainer()
        Me.grpHeader = New System.Windows.Forms.GroupBox()
        Me.txtHeader = New System.Windows.Forms.TextBox()
        Me.cmsHeader = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.cmsClipboardHeader = New System.Windows.Forms.ToolStripMenuItem()
        Me.grpRegime = New System.Windows.Forms.GroupBox()
        Me.txtOAF2 = New System.Windows.Forms.TextBox()
        Me.lblOAF2 = New System.Windows.Forms.Label()
        Me.txtOAF1 = New System.Windows.Forms.TextBox()
        Me.lblOAF1 = New System.Windows.Forms.Label()
        Me.txtSlope = New System.Windows.Forms.TextBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.cmbBEC = New System.Windows.Forms.ComboBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.cmbDistrict = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.txtDescription = New System.Windows.Forms.TextBox()
        Me.txtBaseYear = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.tabCost = New System.Windows.Forms.TabPage()
        Me.lstEdit = New System.Windows.Forms.ListBox()
        Me.txtEdit = New System.Windows.Forms.TextBox()
        Me.vscAll = New System.Windows.Forms.VScrollBar()
        Me.pnlForm = New System.Windows.Forms.Panel()
        Me.tabBenefits = New System.Windows.Forms.TabPage()
        Me.picBenefits = New System.Windows.Forms.PictureBox()
        Me.cmsReport = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mncReportPDF = New System.Windows.Forms.ToolStripMenuItem()
        Me.mncReportSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mncReportSaveCSV = New System.Windows.Forms.ToolStripMenuItem()
        Me.mncReportPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.mncReportPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.mncCopy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mncSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mncCopyAsImage = New System.Windows.Forms.ToolStripMenuItem()
        Me.tabResults = New System.Windows.Forms.TabPage()
        Me.picResults = New System.Windows.Forms.PictureBox()
        Me.tabReport = New System.Windows.Forms.TabPage()
        Me.picReport = New System.Windows.Forms.PictureBox()
        Me.tabCompare = New System.Windows.Forms.TabPage()
        Me.txtIRR = New System.Windows.Forms.TextBox()
        Me.picCompare = New System.Windows.Forms.PictureBox()
        Me.tabSensitivity = New System.Windows.Forms.TabPage()
        Me.cmbSensitivity = New System.Windows.Forms.ComboBox()
        Me.picSensitivity = New System.Windows.Forms.PictureBox()
        Me.mnuMain = New System.Windows.Forms.MenuStrip()
        Me.FileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmNewProject = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuOpen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnl0 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuRenameRegime = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuRemoveRegime = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuImportRegime = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuExportRegime = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnl1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBatch = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnl2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuPreview = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuPrint = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsmRecentFiles = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripMenuItem1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuExit = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCopyReport = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuSelectAll = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUnlockRegimeVars = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowCalendarYear = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowIncIRR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowReinvestmentIRR = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuShowEarlyStandReplacement = New System.Windows.Forms.ToolStripMenuItem()
        Me.DiscountAssumptiuonsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDiscountAssumptionsCreate = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDiscountAssumptionsLoad = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDiscountAssumptionsSave = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDiscountAssumptionsEdit = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmDiscountAssumptionsRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.HelpToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuHelp = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsbHelpInternal = New System.Windows.Forms.ToolStripMenuItem()
        Me.tsmChangeActiviesYear = New System.Windows.Forms.ToolStripMenuItem()
        Me.toolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.AboutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.tooMain = New System.Windows.Forms.ToolStrip()
        Me.tsbOpen = New System.Windows.Forms.ToolStripButton()
        Me.tsbSave = New System.Windows.Forms.ToolStripButton()
        Me.tsbRenameRegime = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbPage = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrint = New System.Windows.Forms.ToolStripButton()
        Me.tsbPrintPreview = New System.Windows.Forms.ToolStripButton()
        Me.tsbCopyReport = New System.Windows.Forms.ToolStripButton()
        Me.toolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbBatch = New System.Windows.Forms.ToolStripButton()
        Me.tsbParentApp = New System.Windows.Forms.ToolStripButton()
        Me.tsbPlotsy = New System.Windows.Forms.ToolStripButton()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.tsbHelp = New System.Windows.Forms.ToolStripButton()
        Me.cmsRegime = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.tsmRegimeRemove = New System.Windows.Forms.ToolStripMenuItem()
        Me.watchTemp = New System.IO.FileSystemWatcher()
        Me.tipEcon = New System.Windows.Forms.ToolTip(Me.components)
        Me.diaPageSetup = New System.Windows.Forms.PageSetupDialog()
        Me.prnTable = New System.Drawing.Printing.PrintDocument()
        Me.diaPrint = New System.Windows.Forms.PrintDialog()
        Me.timStart = New System.Windows.Forms.Timer(Me.components)
        Me.img = New System.Windows.Forms.ImageList(Me.components)
        Me.imgMsg = New System.Windows.Forms.ImageList(Me.components)
        Me.hlp = New System.Windows.Forms.HelpProvider()
        Me.tsmWhatsNew = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripContainer1.BottomToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.ContentPanel.SuspendLayout()
        Me.ToolStripContainer1.TopToolStripPanel.SuspendLayout()
        Me.ToolStripContainer1.SuspendLayout()
        Me.stpStatus.SuspendLayout()
        CType(Me.sptMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sptMain.Panel1.SuspendLayout()
        Me.sptMain.Panel2.SuspendLayout()
        Me.sptMain.SuspendLayout()
        Me.cmsHeadStone.SuspendLayout()
        Me.tabsMain.SuspendLayout()
        Me.tabRegime.SuspendLayout()
        CType(Me.sptRegime, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.sptRegime.Panel1.SuspendLayout()
        Me.sptRegime.Panel2.SuspendLayout()
        Me.sptRegime.SuspendLayout()
        Me.grpHeader.SuspendLayout()
        Me.cmsHeader.SuspendLayout()
        Me.grpRegime.SuspendLayout()
        Me.tabCost.SuspendLayout()
        Me.tabBenefits.SuspendLayout()
        CType(Me.picBenefits, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.cmsReport.SuspendLayout()
        Me.tabResults.SuspendLayout()
        CType(Me.picResults, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabReport.SuspendLayout()
        CType(Me.picReport, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabCompare.SuspendLayout()
        CType(Me.picCompare, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tabSensitivity.SuspendLayout()
        CType(Me.picSensitivity, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.mnuMain.SuspendLayout()
        Me.tooMain.SuspendLayout()
        Me.cmsRegime.SuspendLayout()
        CType(Me.watchTemp, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ToolStripContainer1
        '
        '
        'ToolStripContainer1.BottomToolStripPanel
        '
        Me.ToolStripContainer1.BottomToolStripPanel.Controls.Add(Me.stpStatus)
        '
        'ToolStripContainer1.ContentPanel
        '
        Me.ToolStripContainer1.ContentPanel.Controls.Add(Me.sptMain)
        Me.ToolStripContainer1.ContentPanel.Size = New System.Drawing.Size(961, 645)
        Me.ToolStripContainer1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ToolStripContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ToolStripContainer1.Name = "ToolStripContainer1"
        Me.ToolStripContainer1.Size = New System.Drawing.Size(961, 716)
        Me.ToolStripContainer1.TabIndex = 0
        Me.ToolStripContainer1.Text = "ToolStripContainer1"
        '
        'ToolStripContainer1.TopToolStripPanel
        '
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.mnuMain)
        Me.ToolStripContainer1.TopToolStripPanel.Controls.Add(Me.tooMain)
        '
        'stpStatus
        '
        Me.stpStatus.Dock = System.Windows.Forms.DockStyle.None
        Me.stpStatus.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblProgramYear, Me.lblStatus, Me.prgPercent})
        Me.stpStatus.Location = New System.Drawing.Point(0, 0)
        Me.stpStatus.Name = "stpStatus"
        Me.stpStatus.Size = New System.Drawing.Size(961, 22)
        Me.stpStatus.TabIndex = 0
        '
        'lblProgramYear
        '
        Me.lblProgramYear.AutoSize = False
        Me.lblProgramYear.Name = "lblProgramYear"
        Me.lblProgramYear.Size = New System.Drawing.Size(80, 17)
        Me.lblProgramYear.Text = "Year="
        Me.lblProgramYear.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = False
        Me.lblStatus.ImageAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblStatus.ImageTransparentColor = System.Drawing.Color.White
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(700, 17)
        Me.lblStatus.Text = "..."
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'prgPercent
        '
        Me.prgPercent.Name = "prgPercent"
        Me.prgPercent.Size = New System.Drawing.Size(100, 16)
        Me.prgPercent.Visible = False
        '
        'sptMain
        '
        Me.sptMain.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.sptMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sptMain.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.sptMain.Location = New System.Drawing.Point(0, 0)
        Me.sptMain.Name = "sptMain"
        Me.sptMain.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'sptMain.Panel1
        '
        Me.sptMain.Panel1.Controls.Add(Me.cmdDiscountAssumptionsAdd)
        Me.sptMain.Panel1.Controls.Add(Me.cmdDiscountAssumptionsEdit)
        Me.sptMain.Panel1.Controls.Add(Me.lblDiscountAssumptions)
        Me.sptMain.Panel1.Controls.Add(Me.cmbDiscountAssumptions)
        Me.sptMain.Panel1.Controls.Add(Me.lblHarvUnit)
        Me.sptMain.Panel1.Controls.Add(Me.txtHeadStone)
        Me.sptMain.Panel1.Controls.Add(Me.cmbRegime)
        Me.sptMain.Panel1.Controls.Add(Me.cmdCompare)
        Me.sptMain.Panel1.Controls.Add(Me.lblRegime)
        Me.sptMain.Panel1.Controls.Add(Me.cmbHarvAge)
        Me.sptMain.Panel1.Controls.Add(Me.cmbProducts)
        Me.sptMain.Panel1.Controls.Add(Me.lblHarv)
        Me.sptMain.Panel1.Controls.Add(Me.lblProducts)
        Me.sptMain.Panel1MinSize = 131
        '
        'sptMain.Panel2
        '
        Me.sptMain.Panel2.Controls.Add(Me.tabsMain)
        Me.sptMain.Panel2.Padding = New System.Windows.Forms.Padding(3)
        Me.sptMain.Size = New System.Drawing.Size(961, 645)
        Me.sptMain.SplitterDistance = 131
        Me.sptMain.TabIndex = 14
        '
        'cmdDiscountAssumptionsAdd
        '
        Me.cmdDiscountAssumptionsAdd.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDiscountAssumptionsAdd.Image = CType(resources.GetObject("cmdDiscountAssumptionsAdd.Image"), System.Drawing.Image)
        Me.cmdDiscountAssumptionsAdd.Location = New System.Drawing.Point(924, 8)
        Me.cmdDiscountAssumptionsAdd.Name = "cmdDiscountAssumptionsAdd"
        Me.cmdDiscountAssumptionsAdd.Size = New System.Drawing.Size(26, 26)
        Me.cmdDiscountAssumptionsAdd.TabIndex = 18
        Me.tipEcon.SetToolTip(Me.cmdDiscountAssumptionsAdd, "Create Discount Assumptions")
        Me.cmdDiscountAssumptionsAdd.UseVisualStyleBackColor = True
        '
        'cmdDiscountAssumptionsEdit
        '
        Me.cmdDiscountAssumptionsEdit.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmdDiscountAssumptionsEdit.Image = CType(resources.GetObject("cmdDiscountAssumptionsEdit.Image"), System.Drawing.Image)
        Me.cmdDiscountAssumptionsEdit.Location = New System.Drawing.Point(891, 8)
        Me.cmdDiscountAssumptionsEdit.Name = "cmdDiscountAssumptionsEdit"
        Me.cmdDiscountAssumptionsEdit.Size = New System.Drawing.Size(26, 26)
        Me.cmdDiscountAssumptionsEdit.TabIndex = 17
        Me.tipEcon.SetToolTip(Me.cmdDiscountAssumptionsEdit, "Edit Discount Assumptions")
        Me.cmdDiscountAssumptionsEdit.UseVisualStyleBackColor = True
        '
        'lblDiscountAssumptions
        '
        Me.lblDiscountAssumptions.AutoSize = True
        Me.lblDiscountAssumptions.Location = New System.Drawing.Point(322, 15)
        Me.lblDiscountAssumptions.Name = "lblDiscountAssumptions"
        Me.lblDiscountAssumptions.Size = New System.Drawing.Size(114, 13)
        Me.lblDiscountAssumptions.TabIndex = 16
        Me.lblDiscountAssumptions.Text = "Discount Assumptions:"
        '
        'cmbDiscountAssumptions
        '
        Me.cmbDiscountAssumptions.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.cmbDiscountAssumptions.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDiscountAssumptions.FormattingEnabled = True
        Me.cmbDiscountAssumptions.Location = New System.Drawing.Point(442, 11)
        Me.cmbDiscountAssumptions.Name = "cmbDiscountAssumptions"
        Me.cmbDiscountAssumptions.Size = New System.Drawing.Size(444, 21)
        Me.cmbDiscountAssumptions.TabIndex = 15
        '
        'lblHarvUnit
        '
        Me.lblHarvUnit.AutoSize = True
        Me.lblHarvUnit.Location = New System.Drawing.Point(202, 72)
        Me.lblHarvUnit.Name = "lblHarvUnit"
        Me.lblHarvUnit.Size = New System.Drawing.Size(20, 13)
        Me.lblHarvUnit.TabIndex = 14
        Me.lblHarvUnit.Text = "yrs"
        '
        'txtHeadStone
        '
        Me.txtHeadStone.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHeadStone.BackColor = System.Drawing.SystemColors.ButtonFace
        Me.txtHeadStone.ContextMenuStrip = Me.cmsHeadStone
        Me.txtHeadStone.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHeadStone.Location = New System.Drawing.Point(325, 40)
        Me.txtHeadStone.Multiline = True
        Me.txtHeadStone.Name = "txtHeadStone"
        Me.txtHeadStone.ReadOnly = True
        Me.txtHeadStone.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHeadStone.Size = New System.Drawing.Size(625, 83)
        Me.txtHeadStone.TabIndex = 13
        '
        'cmsHeadStone
        '
        Me.cmsHeadStone.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsHeadStoneClipboard})
        Me.cmsHeadStone.Name = "cmsText"
        Me.cmsHeadStone.Size = New System.Drawing.Size(172, 26)
        '
        'cmsHeadStoneClipboard
        '
        Me.cmsHeadStoneClipboard.Image = CType(resources.GetObject("cmsHeadStoneClipboard.Image"), System.Drawing.Image)
        Me.cmsHeadStoneClipboard.Name = "cmsHeadStoneClipboard"
        Me.cmsHeadStoneClipboard.Size = New System.Drawing.Size(171, 22)
        Me.cmsHeadStoneClipboard.Text = "Copy to Clipboard"
        '
        'cmbRegime
        '
        Me.cmbRegime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbRegime.FormattingEnabled = True
        Me.cmbRegime.Location = New System.Drawing.Point(84, 11)
        Me.cmbRegime.Name = "cmbRegime"
        Me.cmbRegime.Size = New System.Drawing.Size(223, 21)
        Me.cmbRegime.TabIndex = 5
        '
        'cmdCompare
        '
        Me.cmdCompare.Location = New System.Drawing.Point(84, 96)
        Me.cmdCompare.Name = "cmdCompare"
        Me.cmdCompare.Size = New System.Drawing.Size(223, 24)
        Me.cmdCompare.TabIndex = 11
        Me.cmdCompare.Text = "Send to Compare"
        Me.cmdCompare.UseVisualStyleBackColor = True
        '
        'lblRegime
        '
        Me.lblRegime.AutoSize = True
        Me.lblRegime.Location = New System.Drawing.Point(7, 16)
        Me.lblRegime.Name = "lblRegime"
        Me.lblRegime.Size = New System.Drawing.Size(46, 13)
        Me.lblRegime.TabIndex = 6
        Me.lblRegime.Text = "Regime:"
        '
        'cmbHarvAge
        '
        Me.cmbHarvAge.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbHarvAge.FormattingEnabled = True
        Me.cmbHarvAge.Location = New System.Drawing.Point(84, 69)
        Me.cmbHarvAge.Name = "cmbHarvAge"
        Me.cmbHarvAge.Size = New System.Drawing.Size(112, 21)
        Me.cmbHarvAge.TabIndex = 10
        '
        'cmbProducts
        '
        Me.cmbProducts.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbProducts.FormattingEnabled = True
        Me.cmbProducts.Location = New System.Drawing.Point(84, 40)
        Me.cmbProducts.Name = "cmbProducts"
        Me.cmbProducts.Size = New System.Drawing.Size(223, 21)
        Me.cmbProducts.TabIndex = 7
        '
        'lblHarv
        '
        Me.lblHarv.AutoSize = True
        Me.lblHarv.Location = New System.Drawing.Point(7, 72)
        Me.lblHarv.Name = "lblHarv"
        Me.lblHarv.Size = New System.Drawing.Size(59, 13)
        Me.lblHarv.TabIndex = 9
        Me.lblHarv.Text = "Harvest at:"
        '
        'lblProducts
        '
        Me.lblProducts.AutoSize = True
        Me.lblProducts.Location = New System.Drawing.Point(7, 43)
        Me.lblProducts.Name = "lblProducts"
        Me.lblProducts.Size = New System.Drawing.Size(52, 13)
        Me.lblProducts.TabIndex = 8
        Me.lblProducts.Text = "Products:"
        '
        'tabsMain
        '
        Me.tabsMain.Controls.Add(Me.tabRegime)
        Me.tabsMain.Controls.Add(Me.tabCost)
        Me.tabsMain.Controls.Add(Me.tabBenefits)
        Me.tabsMain.Controls.Add(Me.tabResults)
        Me.tabsMain.Controls.Add(Me.tabReport)
        Me.tabsMain.Controls.Add(Me.tabCompare)
        Me.tabsMain.Controls.Add(Me.tabSensitivity)
        Me.tabsMain.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tabsMain.Location = New System.Drawing.Point(3, 3)
        Me.tabsMain.Margin = New System.Windows.Forms.Padding(0)
        Me.tabsMain.Multiline = True
        Me.tabsMain.Name = "tabsMain"
        Me.tabsMain.Padding = New System.Drawing.Point(20, 6)
        Me.tabsMain.SelectedIndex = 0
        Me.tabsMain.Size = New System.Drawing.Size(951, 500)
        Me.tabsMain.TabIndex = 0
        '
        'tabRegime
        '
        Me.tabRegime.Controls.Add(Me.sptRegime)
        Me.tabRegime.Controls.Add(Me.TextBox5)
        Me.tabRegime.Location = New System.Drawing.Point(4, 28)
        Me.tabRegime.Name = "tabRegime"
        Me.tabRegime.Padding = New System.Windows.Forms.Padding(10)
        Me.tabRegime.Size = New System.Drawing.Size(943, 468)
        Me.tabRegime.TabIndex = 3
        Me.tabRegime.Text = "Regime"
        Me.tabRegime.UseVisualStyleBackColor = True
        '
        'sptRegime
        '
        Me.sptRegime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.sptRegime.FixedPanel = System.Windows.Forms.FixedPanel.Panel1
        Me.sptRegime.Location = New System.Drawing.Point(10, 10)
        Me.sptRegime.Name = "sptRegime"
        Me.sptRegime.Orientation = System.Windows.Forms.Orientation.Horizontal
        '
        'sptRegime.Panel1
        '
        Me.sptRegime.Panel1.Controls.Add(Me.grpHeader)
        '
        'sptRegime.Panel2
        '
        Me.sptRegime.Panel2.Controls.Add(Me.grpRegime)
        Me.sptRegime.Size = New System.Drawing.Size(923, 448)
        Me.sptRegime.SplitterDistance = 200
        Me.sptRegime.TabIndex = 24
        '
        'grpHeader
        '
        Me.grpHeader.Controls.Add(Me.txtHeader)
        Me.grpHeader.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpHeader.Location = New System.Drawing.Point(0, 0)
        Me.grpHeader.Name = "grpHeader"
        Me.grpHeader.Size = New System.Drawing.Size(923, 200)
        Me.grpHeader.TabIndex = 22
        Me.grpHeader.TabStop = False
        Me.grpHeader.Text = "Regime File Header (from Yield Model)"
        '
        'txtHeader
        '
        Me.txtHeader.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtHeader.BackColor = System.Drawing.SystemColors.Window
        Me.txtHeader.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.txtHeader.ContextMenuStrip = Me.cmsHeader
        Me.txtHeader.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtHeader.Location = New System.Drawing.Point(11, 19)
        Me.txtHeader.Multiline = True
        Me.txtHeader.Name = "txtHeader"
        Me.txtHeader.ReadOnly = True
        Me.txtHeader.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
        Me.txtHeader.Size = New System.Drawing.Size(906, 177)
        Me.txtHeader.TabIndex = 20
        Me.txtHeader.WordWrap = False
        '
        'cmsHeader
        '
        Me.cmsHeader.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmsClipboardHeader})
        Me.cmsHeader.Name = "cmsText"
        Me.cmsHeader.Size = New System.Drawing.Size(172, 26)
        '
        'cmsClipboardHeader
        '
        Me.cmsClipboardHeader.Image = CType(resources.GetObject("cmsClipboardHeader.Image"), System.Drawing.Image)
        Me.cmsClipboardHeader.Name = "cmsClipboardHeader"
        Me.cmsClipboardHeader.Size = New System.Drawing.Size(171, 22)
        Me.cmsClipboardHeader.Text = "Copy to Clipboard"
        '
        'grpRegime
        '
        Me.grpRegime.Controls.Add(Me.txtOAF2)
        Me.grpRegime.Controls.Add(Me.lblOAF2)
        Me.grpRegime.Controls.Add(Me.txtOAF1)
        Me.grpRegime.Controls.Add(Me.lblOAF1)
        Me.grpRegime.Controls.Add(Me.txtSlope)
        Me.grpRegime.Controls.Add(Me.Label7)
        Me.grpRegime.Controls.Add(Me.Label6)
        Me.grpRegime.Controls.Add(Me.cmbBEC)
        Me.grpRegime.Controls.Add(Me.Label4)
        Me.grpRegime.Controls.Add(Me.cmbDistrict)
        Me.grpRegime.Controls.Add(Me.Label2)
        Me.grpRegime.Controls.Add(Me.Label9)
        Me.grpRegime.Controls.Add(Me.txtDescription)
        Me.grpRegime.Controls.Add(Me.txtBaseYear)
        Me.grpRegime.Controls.Add(Me.Label5)
        Me.grpRegime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpRegime.Location = New System.Drawing.Point(0, 0)
        Me.grpRegime.Name = "grpRegime"
        Me.grpRegime.Size = New System.Drawing.Size(923, 244)
        Me.grpRegime.TabIndex = 23
        Me.grpRegime.TabStop = False
        Me.grpRegime.Text = "Regime"
        '
        'txtOAF2
        '
        Me.txtOAF2.Location = New System.Drawing.Point(736, 35)
        Me.txtOAF2.Name = "txtOAF2"
        Me.txtOAF2.Size = New System.Drawing.Size(73, 20)
        Me.txtOAF2.TabIndex = 39
        Me.txtOAF2.Text = "1.00"
        Me.txtOAF2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOAF2
        '
        Me.lblOAF2.AutoSize = True
        Me.lblOAF2.Location = New System.Drawing.Point(733, 19)
        Me.lblOAF2.Name = "lblOAF2"
        Me.lblOAF2.Size = New System.Drawing.Size(40, 13)
        Me.lblOAF2.TabIndex = 38
        Me.lblOAF2.Text = "OAF 2:"
        '
        'txtOAF1
        '
        Me.txtOAF1.Location = New System.Drawing.Point(657, 35)
        Me.txtOAF1.Name = "txtOAF1"
        Me.txtOAF1.Size = New System.Drawing.Size(73, 20)
        Me.txtOAF1.TabIndex = 37
        Me.txtOAF1.Text = "1.00"
        Me.txtOAF1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblOAF1
        '
        Me.lblOAF1.AutoSize = True
        Me.lblOAF1.Location = New System.Drawing.Point(654, 19)
        Me.lblOAF1.Name = "lblOAF1"
        Me.lblOAF1.Size = New System.Drawing.Size(40, 13)
        Me.lblOAF1.TabIndex = 36
        Me.lblOAF1.Text = "OAF 1:"
        '
        'txtSlope
        '
        Me.txtSlope.Location = New System.Drawing.Point(578, 35)
        Me.txtSlope.Name = "txtSlope"
        Me.txtSlope.Size = New System.Drawing.Size(73, 20)
        Me.txtSlope.TabIndex = 35
        Me.txtSlope.Text = "0"
        Me.txtSlope.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(575, 19)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(54, 13)
        Me.Label7.TabIndex = 34
        Me.Label7.Text = "Slope (%):"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(341, 19)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(136, 13)
        Me.Label6.TabIndex = 33
        Me.Label6.Text = "Biogeoclimatic Zone (BEC):"
        '
        'cmbBEC
        '
        Me.cmbBEC.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbBEC.FormattingEnabled = True
        Me.cmbBEC.Location = New System.Drawing.Point(344, 35)
        Me.cmbBEC.Name = "cmbBEC"
        Me.cmbBEC.Size = New System.Drawing.Size(228, 21)
        Me.cmbBEC.Sorted = True
        Me.cmbBEC.TabIndex = 32
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(127, 19)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(74, 13)
        Me.Label4.TabIndex = 31
        Me.Label4.Text = "Forest District:"
        '
        'cmbDistrict
        '
        Me.cmbDistrict.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbDistrict.FormattingEnabled = True
        Me.cmbDistrict.Location = New System.Drawing.Point(130, 35)
        Me.cmbDistrict.Name = "cmbDistrict"
        Me.cmbDistrict.Size = New System.Drawing.Size(208, 21)
        Me.cmbDistrict.Sorted = True
        Me.cmbDistrict.TabIndex = 30
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(8, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(63, 13)
        Me.Label2.TabIndex = 27
        Me.Label2.Text = "Description:"
        '
        'Label9
        '
        Me.Label9.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label9.AutoSize = True
        Me.Label9.BackColor = System.Drawing.Color.Yellow
        Me.Label9.Location = New System.Drawing.Point(8, 222)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(402, 13)
        Me.Label9.TabIndex = 26
        Me.Label9.Text = "*All ages in this program are years since disturbance, not the actual age of the " &
    "trees."
        '
        'txtDescription
        '
        Me.txtDescription.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtDescription.Location = New System.Drawing.Point(11, 81)
        Me.txtDescription.Multiline = True
        Me.txtDescription.Name = "txtDescription"
        Me.txtDescription.Size = New System.Drawing.Size(901, 128)
        Me.txtDescription.TabIndex = 0
        '
        'txtBaseYear
        '
        Me.txtBaseYear.Location = New System.Drawing.Point(11, 36)
        Me.txtBaseYear.Name = "txtBaseYear"
        Me.txtBaseYear.Size = New System.Drawing.Size(113, 20)
        Me.txtBaseYear.TabIndex = 25
        Me.txtBaseYear.Text = "0"
        Me.txtBaseYear.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(8, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(116, 13)
        Me.Label5.TabIndex = 24
        Me.Label5.Text = "Age* at base year (yrs):"
        '
        'TextBox5
        '
        Me.TextBox5.Enabled = False
        Me.TextBox5.Location = New System.Drawing.Point(945, 134)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(59, 20)
        Me.TextBox5.TabIndex = 19
        Me.TextBox5.Text = "n/a"
        Me.TextBox5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.TextBox5.Visible = False
        '
        'tabCost
        '
        Me.tabCost.AutoScroll = True
        Me.tabCost.Controls.Add(Me.lstEdit)
        Me.tabCost.Controls.Add(Me.txtEdit)
        Me.tabCost.Controls.Add(Me.vscAll)
        Me.tabCost.Controls.Add(Me.pnlForm)
        Me.tabCost.Location = New System.Drawing.Point(4, 28)
        Me.tabCost.Name = "tabCost"
        Me.tabCost.Size = New System.Drawing.Size(943, 468)
        Me.tabCost.TabIndex = 2
        Me.tabCost.Text = "Costs"
        Me.tabCost.UseVisualStyleBackColor = True
        '
        'lstEdit
        '
        Me.lstEdit.FormattingEnabled = True
        Me.lstEdit.Location = New System.Drawing.Point(403, 13)
        Me.lstEdit.Name = "lstEdit"
        Me.lstEdit.Size = New System.Drawing.Size(115, 108)
        Me.lstEdit.TabIndex = 10
        Me.lstEdit.Visible = False
        '
        'txtEdit
        '
        Me.txtEdit.Location = New System.Drawing.Point(524, 13)
        Me.txtEdit.Multiline = True
        Me.txtEdit.Name = "txtEdit"
        Me.txtEdit.Size = New System.Drawing.Size(100, 20)
        Me.txtEdit.TabIndex = 11
        Me.txtEdit.Visible = False
        '
        'vscAll
        '
        Me.vscAll.Dock = System.Windows.Forms.DockStyle.Right
        Me.vscAll.Location = New System.Drawing.Point(923, 0)
        Me.vscAll.Name = "vscAll"
        Me.vscAll.Size = New System.Drawing.Size(20, 468)
        Me.vscAll.TabIndex = 9
        Me.vscAll.Visible = False
        '
        'pnlForm
        '
        Me.pnlForm.Location = New System.Drawing.Point(13, 13)
        Me.pnlForm.Name = "pnlForm"
        Me.pnlForm.Size = New System.Drawing.Size(384, 235)
        Me.pnlForm.TabIndex = 8
        '
        'tabBenefits
        '
        Me.tabBenefits.AutoScroll = True
        Me.tabBenefits.Controls.Add(Me.picBenefits)
        Me.tabBenefits.Location = New System.Drawing.Point(4, 28)
        Me.tabBenefits.Name = "tabBenefits"
        Me.tabBenefits.Padding = New System.Windows.Forms.Padding(10)
        Me.tabBenefits.Size = New System.Drawing.Size(943, 468)
        Me.tabBenefits.TabIndex = 4
        Me.tabBenefits.Text = "Benefits"
        Me.tabBenefits.UseVisualStyleBackColor = True
        '
        'picBenefits
        '
        Me.picBenefits.ContextMenuStrip = Me.cmsReport
        Me.picBenefits.Location = New System.Drawing.Point(13, 13)
        Me.picBenefits.Name = "picBenefits"
        Me.picBenefits.Size = New System.Drawing.Size(384, 235)
        Me.picBenefits.TabIndex = 1
        Me.picBenefits.TabStop = False
        '
        'cmsReport
        '
        Me.cmsReport.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mncReportPDF, Me.mncReportSave, Me.mncReportSaveCSV, Me.mncReportPrint, Me.mncReportPreview, Me.mncCopy, Me.mncSelectAll, Me.mncCopyAsImage})
        Me.cmsReport.Name = "cmsTable"
        Me.cmsReport.Size = New System.Drawing.Size(154, 180)
        '
        'mncReportPDF
        '
        Me.mncReportPDF.Image = CType(resources.GetObject("mncReportPDF.Image"), System.Drawing.Image)
        Me.mncReportPDF.Name = "mncReportPDF"
        Me.mncReportPDF.Size = New System.Drawing.Size(153, 22)
        Me.mncReportPDF.Text = "PDF Report"
        '
        'mncReportSave
        '
        Me.mncReportSave.Image = CType(resources.GetObject("mncReportSave.Image"), System.Drawing.Image)
        Me.mncReportSave.Name = "mncReportSave"
        Me.mncReportSave.Size = New System.Drawing.Size(153, 22)
        Me.mncReportSave.Text = "Save Report"
        '
        'mncReportSaveCSV
        '
        Me.mncReportSaveCSV.Image = CType(resources.GetObject("mncReportSaveCSV.Image"), System.Drawing.Image)
        Me.mncReportSaveCSV.Name = "mncReportSaveCSV"
        Me.mncReportSaveCSV.Size = New System.Drawing.Size(153, 22)
        Me.mncReportSaveCSV.Text = "CSV Report"
        '
        'mncReportPrint
        '
        Me.mncReportPrint.Image = CType(resources.GetObject("mncReportPrint.Image"), System.Drawing.Image)
        Me.mncReportPrint.Name = "mncReportPrint"
        Me.mncReportPrint.Size = New System.Drawing.Size(153, 22)
        Me.mncReportPrint.Text = "Print Report"
        '
        'mncReportPreview
        '
        Me.mncReportPreview.Image = CType(resources.GetObject("mncReportPreview.Image"), System.Drawing.Image)
        Me.mncReportPreview.Name = "mncReportPreview"
        Me.mncReportPreview.Size = New System.Drawing.Size(153, 22)
        Me.mncReportPreview.Text = "Preview Report"
        '
        'mncCopy
        '
        Me.mncCopy.Image = CType(resources.GetObject("mncCopy.Image"), System.Drawing.Image)
        Me.mncCopy.Name = "mncCopy"
        Me.mncCopy.Size = New System.Drawing.Size(153, 22)
        Me.mncCopy.Text = "Copy"
        '
        'mncSelectAll
        '
        Me.mncSelectAll.Image = CType(resources.GetObject("mncSelectAll.Image"), System.Drawing.Image)
        Me.mncSelectAll.Name = "mncSelectAll"
        Me.mncSelectAll.Size = New System.Drawing.Size(153, 22)
        Me.mncSelectAll.Text = "Select All"
        '
        'mncCopyAsImage
        '
        Me.mncCopyAsImage.Image = CType(resources.GetObject("mncCopyAsImage.Image"), System.Drawing.Image)
        Me.mncCopyAsImage.Name = "mncCopyAsImage"
        Me.mncCopyAsImage.Size = New System.Drawing.Size(153, 22)
        Me.mncCopyAsImage.Text = "Copy as Image"
        '
        'tabResults
        '
        Me.tabResults.AutoScroll = True
        Me.tabResults.Controls.Add(Me.picResults)
        Me.tabResults.Location = New System.Drawing.Point(4, 28)
        Me.tabResults.Name = "tabResults"
        Me.tabResults.Padding = New System.Windows.Forms.Padding(10)
        Me.tabResults.Size = New System.Drawing.Size(943, 468)
        Me.tabResults.TabIndex = 0
        Me.tabResults.Text = "Results"
        Me.tabResults.UseVisualStyleBackColor = True
        '
        'picResults
        '
        Me.picResults.ContextMenuStrip = Me.cmsReport
        Me.picResults.Location = New System.Drawing.Point(13, 13)
        Me.picResults.Name = "picResults"
        Me.picResults.Size = New System.Drawing.Size(384, 235)
        Me.picResults.TabIndex = 2
        Me.picResults.TabStop = False
        '
        'tabReport
        '
        Me.tabReport.AutoScroll = True
        Me.tabReport.Controls.Add(Me.picReport)
        Me.tabReport.Location = New System.Drawing.Point(4, 28)
        Me.tabReport.Name = "tabReport"
        Me.tabReport.Padding = New System.Windows.Forms.Padding(10)
        Me.tabReport.Size = New System.Drawing.Size(943, 468)
        Me.tabReport.TabIndex = 8
        Me.tabReport.Text = "Report"
        Me.tabReport.UseVisualStyleBackColor = True
        '
        'picReport
        '
        Me.picReport.ContextMenuStrip = Me.cmsReport
        Me.picReport.Location = New System.Drawing.Point(13, 13)
        Me.picReport.Name = "picReport"
        Me.picReport.Size = New System.Drawing.Size(384, 235)
        Me.picReport.TabIndex = 4
        Me.picReport.TabStop = False
        '
        'tabCompare
        '
        Me.tabCompare.AutoScroll = True
        Me.tabCompare.Controls.Add(Me.txtIRR)
        Me.tabCompare.Controls.Add(Me.picCompare)
        Me.tabCompare.Location = New System.Drawing.Point(4, 28)
        Me.tabCompare.Name = "tabCompare"
        Me.tabCompare.Padding = New System.Windows.Forms.Padding(10)
        Me.tabCompare.Size = New System.Drawing.Size(943, 468)
        Me.tabCompare.TabIndex = 1
        Me.tabCompare.Text = "Compare"
        Me.tabCompare.UseVisualStyleBackColor = True
        '
        'txtIRR
        '
        Me.txtIRR.Location = New System.Drawing.Point(29, 28)
        Me.txtIRR.Multiline = True
        Me.txtIRR.Name = "txtIRR"
        Me.txtIRR.Size = New System.Drawing.Size(203, 143)
        Me.txtIRR.TabIndex = 6
        Me.txtIRR.Visible = False
        '
        'picCompare
        '
        Me.picCompare.ContextMenuStrip = Me.cmsReport
        Me.picCompare.Location = New System.Drawing.Point(13, 13)
        Me.picCompare.Name = "picCompare"
        Me.picCompare.Size = New System.Drawing.Size(384, 235)
        Me.picCompare.TabIndex = 0
        Me.picCompare.TabStop = False
        '
        'tabSensitivity
        '
        Me.tabSensitivity.AutoScroll = True
        Me.tabSensitivity.Controls.Add(Me.cmbSensitivity)
        Me.tabSensitivity.Controls.Add(Me.picSensitivity)
        Me.tabSensitivity.Location = New System.Drawing.Point(4, 28)
        Me.tabSensitivity.Name = "tabSensitivity"
        Me.tabSensitivity.Padding = New System.Windows.Forms.Padding(10)
        Me.tabSensitivity.Size = New System.Drawing.Size(943, 468)
        Me.tabSensitivity.TabIndex = 6
        Me.tabSensitivity.Text = "Sensitivity Analysis"
        Me.tabSensitivity.UseVisualStyleBackColor = True
        '
        'cmbSensitivity
        '
        Me.cmbSensitivity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cmbSensitivity.FormattingEnabled = True
        Me.cmbSensitivity.Location = New System.Drawing.Point(77, 49)
        Me.cmbSensitivity.Name = "cmbSensitivity"
        Me.cmbSensitivity.Size = New System.Drawing.Size(222, 21)
        Me.cmbSensitivity.TabIndex = 12
        '
        'picSensitivity
        '
        Me.picSensitivity.ContextMenuStrip = Me.cmsReport
        Me.picSensitivity.Location = New System.Drawing.Point(13, 13)
        Me.picSensitivity.Name = "picSensitivity"
        Me.picSensitivity.Size = New System.Drawing.Size(384, 235)
        Me.picSensitivity.TabIndex = 3
        Me.picSensitivity.TabStop = False
        '
        'mnuMain
        '
        Me.mnuMain.Dock = System.Windows.Forms.DockStyle.None
        Me.mnuMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.FileToolStripMenuItem, Me.EditToolStripMenuItem, Me.DiscountAssumptiuonsToolStripMenuItem, Me.HelpToolStripMenuItem})
        Me.mnuMain.Location = New System.Drawing.Point(0, 0)
        Me.mnuMain.Name = "mnuMain"
        Me.mnuMain.Size = New System.Drawing.Size(961, 24)
        Me.mnuMain.TabIndex = 0
        Me.mnuMain.Text = "MenuStrip1"
        '
        'FileToolStripMenuItem
        '
        Me.FileToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmNewProject, Me.mnuOpen, Me.mnuSave, Me.mnuSaveAs, Me.mnl0, Me.mnuRenameRegime, Me.mnuRemoveRegime, Me.mnuImportRegime, Me.mnuExportRegime, Me.mnl1, Me.mnuBatch, Me.mnl2, Me.mnuPreview, Me.mnuPrint, Me.toolStripSeparator2, Me.tsmRecentFiles, Me.ToolStripMenuItem1, Me.mnuExit})
        Me.FileToolStripMenuItem.Name = "FileToolStripMenuItem"
        Me.FileToolStripMenuItem.Size = New System.Drawing.Size(37, 20)
        Me.FileToolStripMenuItem.Text = "&File"
        '
        'tsmNewProject
        '
        Me.tsmNewProject.Image = CType(resources.GetObject("tsmNewProject.Image"), System.Drawing.Image)
        Me.tsmNewProject.Name = "tsmNewProject"
        Me.tsmNewProject.Size = New System.Drawing.Size(169, 22)
        Me.tsmNewProject.Text = "New Project"
        '
        'mnuOpen
        '
        Me.mnuOpen.Image = CType(resources.GetObject("mnuOpen.Image"), System.Drawing.Image)
        Me.mnuOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuOpen.Name = "mnuOpen"
        Me.mnuOpen.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.O), System.Windows.Forms.Keys)
        Me.mnuOpen.Size = New System.Drawing.Size(169, 22)
        Me.mnuOpen.Text = "&Open..."
        '
        'mnuSave
        '
        Me.mnuSave.Image = CType(resources.GetObject("mnuSave.Image"), System.Drawing.Image)
        Me.mnuSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuSave.Name = "mnuSave"
        Me.mnuSave.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.S), System.Windows.Forms.Keys)
        Me.mnuSave.Size = New System.Drawing.Size(169, 22)
        Me.mnuSave.Text = "&Save"
        '
        'mnuSaveAs
        '
        Me.mnuSaveAs.Image = CType(resources.GetObject("mnuSaveAs.Image"), System.Drawing.Image)
        Me.mnuSaveAs.Name = "mnuSaveAs"
        Me.mnuSaveAs.Size = New System.Drawing.Size(169, 22)
        Me.mnuSaveAs.Text = "Save &As..."
        '
        'mnl0
        '
        Me.mnl0.Name = "mnl0"
        Me.mnl0.Size = New System.Drawing.Size(166, 6)
        '
        'mnuRenameRegime
        '
        Me.mnuRenameRegime.Image = CType(resources.GetObject("mnuRenameRegime.Image"), System.Drawing.Image)
        Me.mnuRenameRegime.Name = "mnuRenameRegime"
        Me.mnuRenameRegime.Size = New System.Drawing.Size(169, 22)
        Me.mnuRenameRegime.Text = "Rename Regime..."
        '
        'mnuRemoveRegime
        '
        Me.mnuRemoveRegime.Image = CType(resources.GetObject("mnuRemoveRegime.Image"), System.Drawing.Image)
        Me.mnuRemoveRegime.Name = "mnuRemoveRegime"
        Me.mnuRemoveRegime.Size = New System.Drawing.Size(169, 22)
        Me.mnuRemoveRegime.Text = "Remove Regime"
        '
        'mnuImportRegime
        '
        Me.mnuImportRegime.Name = "mnuImportRegime"
        Me.mnuImportRegime.Size = New System.Drawing.Size(169, 22)
        Me.mnuImportRegime.Text = "Import Regime..."
        '
        'mnuExportRegime
        '
        Me.mnuExportRegime.Name = "mnuExportRegime"
        Me.mnuExportRegime.Size = New System.Drawing.Size(169, 22)
        Me.mnuExportRegime.Text = "Export Regime..."
        '
        'mnl1
        '
        Me.mnl1.Name = "mnl1"
        Me.mnl1.Size = New System.Drawing.Size(166, 6)
        '
        'mnuBatch
        '
        Me.mnuBatch.Image = CType(resources.GetObject("mnuBatch.Image"), System.Drawing.Image)
        Me.mnuBatch.ImageTransparentColor = System.Drawing.Color.Fuchsia
        Me.mnuBatch.Name = "mnuBatch"
        Me.mnuBatch.Size = New System.Drawing.Size(169, 22)
        Me.mnuBatch.Text = "Batch Mode..."
        '
        'mnl2
        '
        Me.mnl2.Name = "mnl2"
        Me.mnl2.Size = New System.Drawing.Size(166, 6)
        '
        'mnuPreview
        '
        Me.mnuPreview.Image = CType(resources.GetObject("mnuPreview.Image"), System.Drawing.Image)
        Me.mnuPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuPreview.Name = "mnuPreview"
        Me.mnuPreview.Size = New System.Drawing.Size(169, 22)
        Me.mnuPreview.Text = "Print Pre&view..."
        '
        'mnuPrint
        '
        Me.mnuPrint.Image = CType(resources.GetObject("mnuPrint.Image"), System.Drawing.Image)
        Me.mnuPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuPrint.Name = "mnuPrint"
        Me.mnuPrint.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.P), System.Windows.Forms.Keys)
        Me.mnuPrint.Size = New System.Drawing.Size(169, 22)
        Me.mnuPrint.Text = "&Print..."
        '
        'toolStripSeparator2
        '
        Me.toolStripSeparator2.Name = "toolStripSeparator2"
        Me.toolStripSeparator2.Size = New System.Drawing.Size(166, 6)
        '
        'tsmRecentFiles
        '
        Me.tsmRecentFiles.Image = CType(resources.GetObject("tsmRecentFiles.Image"), System.Drawing.Image)
        Me.tsmRecentFiles.Name = "tsmRecentFiles"
        Me.tsmRecentFiles.Size = New System.Drawing.Size(169, 22)
        Me.tsmRecentFiles.Text = "Recent"
        '
        'ToolStripMenuItem1
        '
        Me.ToolStripMenuItem1.Name = "ToolStripMenuItem1"
        Me.ToolStripMenuItem1.Size = New System.Drawing.Size(166, 6)
        '
        'mnuExit
        '
        Me.mnuExit.Name = "mnuExit"
        Me.mnuExit.Size = New System.Drawing.Size(169, 22)
        Me.mnuExit.Text = "E&xit"
        '
        'EditToolStripMenuItem
        '
        Me.EditToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCopyReport, Me.mnuSelectAll, Me.mnuUnlockRegimeVars, Me.mnuShowCalendarYear, Me.mnuShowIncIRR, Me.mnuShowReinvestmentIRR, Me.mnuShowEarlyStandReplacement})
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        Me.EditToolStripMenuItem.Size = New System.Drawing.Size(39, 20)
        Me.EditToolStripMenuItem.Text = "&Edit"
        '
        'mnuCopyReport
        '
        Me.mnuCopyReport.Image = CType(resources.GetObject("mnuCopyReport.Image"), System.Drawing.Image)
        Me.mnuCopyReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.mnuCopyReport.Name = "mnuCopyReport"
        Me.mnuCopyReport.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.C), System.Windows.Forms.Keys)
        Me.mnuCopyReport.Size = New System.Drawing.Size(236, 22)
        Me.mnuCopyReport.Text = "&Copy"
        '
        'mnuSelectAll
        '
        Me.mnuSelectAll.Image = CType(resources.GetObject("mnuSelectAll.Image"), System.Drawing.Image)
        Me.mnuSelectAll.Name = "mnuSelectAll"
        Me.mnuSelectAll.ShortcutKeys = CType((System.Windows.Forms.Keys.Control Or System.Windows.Forms.Keys.A), System.Windows.Forms.Keys)
        Me.mnuSelectAll.Size = New System.Drawing.Size(236, 22)
        Me.mnuSelectAll.Text = "Select All"
        '
        'mnuUnlockRegimeVars
        '
        Me.mnuUnlockRegimeVars.Image = CType(resources.GetObject("mnuUnlockRegimeVars.Image"), System.Drawing.Image)
        Me.mnuUnlockRegimeVars.Name = "mnuUnlockRegimeVars"
        Me.mnuUnlockRegimeVars.Size = New System.Drawing.Size(236, 22)
        Me.mnuUnlockRegimeVars.Text = "Unlock Regime Variables"
        '
        'mnuShowCalendarYear
        '
        Me.mnuShowCalendarYear.CheckOnClick = True
        Me.mnuShowCalendarYear.Name = "mnuShowCalendarYear"
        Me.mnuShowCalendarYear.Size = New System.Drawing.Size(236, 22)
        Me.mnuShowCalendarYear.Text = "Show Calendar Year"
        '
        'mnuShowIncIRR
        '
        Me.mnuShowIncIRR.CheckOnClick = True
        Me.mnuShowIncIRR.Name = "mnuShowIncIRR"
        Me.mnuShowIncIRR.Size = New System.Drawing.Size(236, 22)
        Me.mnuShowIncIRR.Text = "Show FFT Incremental IRR"
        '
        'mnuShowReinvestmentIRR
        '
        Me.mnuShowReinvestmentIRR.CheckOnClick = True
        Me.mnuShowReinvestmentIRR.Name = "mnuShowReinvestmentIRR"
        Me.mnuShowReinvestmentIRR.Size = New System.Drawing.Size(236, 22)
        Me.mnuShowReinvestmentIRR.Text = "Show Reinvestment IRR"
        '
        'mnuShowEarlyStandReplacement
        '
        Me.mnuShowEarlyStandReplacement.CheckOnClick = True
        Me.mnuShowEarlyStandReplacement.Name = "mnuShowEarlyStandReplacement"
        Me.mnuShowEarlyStandReplacement.Size = New System.Drawing.Size(236, 22)
        Me.mnuShowEarlyStandReplacement.Text = "Show Early Stand Replacement"
        '
        'DiscountAssumptiuonsToolStripMenuItem
        '
        Me.DiscountAssumptiuonsToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmDiscountAssumptionsCreate, Me.tsmDiscountAssumptionsLoad, Me.tsmDiscountAssumptionsSave, Me.tsmDiscountAssumptionsEdit, Me.tsmDiscountAssumptionsRemove})
        Me.DiscountAssumptiuonsToolStripMenuItem.Name = "DiscountAssumptiuonsToolStripMenuItem"
        Me.DiscountAssumptiuonsToolStripMenuItem.Size = New System.Drawing.Size(138, 20)
        Me.DiscountAssumptiuonsToolStripMenuItem.Text = "Discount Assumptions"
        '
        'tsmDiscountAssumptionsCreate
        '
        Me.tsmDiscountAssumptionsCreate.Image = CType(resources.GetObject("tsmDiscountAssumptionsCreate.Image"), System.Drawing.Image)
        Me.tsmDiscountAssumptionsCreate.Name = "tsmDiscountAssumptionsCreate"
        Me.tsmDiscountAssumptionsCreate.Size = New System.Drawing.Size(239, 22)
        Me.tsmDiscountAssumptionsCreate.Text = "Create Discount Assumptions..."
        '
        'tsmDiscountAssumptionsLoad
        '
        Me.tsmDiscountAssumptionsLoad.Image = CType(resources.GetObject("tsmDiscountAssumptionsLoad.Image"), System.Drawing.Image)
        Me.tsmDiscountAssumptionsLoad.Name = "tsmDiscountAssumptionsLoad"
        Me.tsmDiscountAssumptionsLoad.Size = New System.Drawing.Size(239, 22)
        Me.tsmDiscountAssumptionsLoad.Text = "Load Discount Assumptions..."
        '
        'tsmDiscountAssumptionsSave
        '
        Me.tsmDiscountAssumptionsSave.Image = CType(resources.GetObject("tsmDiscountAssumptionsSave.Image"), System.Drawing.Image)
        Me.tsmDiscountAssumptionsSave.Name = "tsmDiscountAssumptionsSave"
        Me.tsmDiscountAssumptionsSave.Size = New System.Drawing.Size(239, 22)
        Me.tsmDiscountAssumptionsSave.Text = "Save Discount Assumptions..."
        '
        'tsmDiscountAssumptionsEdit
        '
        Me.tsmDiscountAssumptionsEdit.Image = CType(resources.GetObject("tsmDiscountAssumptionsEdit.Image"), System.Drawing.Image)
        Me.tsmDiscountAssumptionsEdit.Name = "tsmDiscountAssumptionsEdit"
        Me.tsmDiscountAssumptionsEdit.Size = New System.Drawing.Size(239, 22)
        Me.tsmDiscountAssumptionsEdit.Text = "Edit Discount Assumptions..."
        '
        'tsmDiscountAssumptionsRemove
        '
        Me.tsmDiscountAssumptionsRemove.Image = CType(resources.GetObject("tsmDiscountAssumptionsRemove.Image"), System.Drawing.Image)
        Me.tsmDiscountAssumptionsRemove.Name = "tsmDiscountAssumptionsRemove"
        Me.tsmDiscountAssumptionsRemove.Size = New System.Drawing.Size(239, 22)
        Me.tsmDiscountAssumptionsRemove.Text = "Remove Discount Assumptions"
        '
        'HelpToolStripMenuItem
        '
        Me.HelpToolStripMenuItem.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuHelp, Me.tsmWhatsNew, Me.tsbHelpInternal, Me.tsmChangeActiviesYear, Me.toolStripSeparator5, Me.AboutToolStripMenuItem})
        Me.HelpToolStripMenuItem.Name = "HelpToolStripMenuItem"
        Me.HelpToolStripMenuItem.Size = New System.Drawing.Size(44, 20)
        Me.HelpToolStripMenuItem.Text = "&Help"
        '
        'mnuHelp
        '
        Me.mnuHelp.Image = CType(resources.GetObject("mnuHelp.Image"), System.Drawing.Image)
        Me.mnuHelp.Name = "mnuHelp"
        Me.mnuHelp.ShortcutKeys = System.Windows.Forms.Keys.F1
        Me.mnuHelp.Size = New System.Drawing.Size(238, 22)
        Me.mnuHelp.Text = "View Help"
        '
        'tsbHelpInternal
        '
        Me.tsbHelpInternal.Name = "tsbHelpInternal"
        Me.tsbHelpInternal.Size = New System.Drawing.Size(238, 22)
        Me.tsbHelpInternal.Text = "Activity Costs && Product Prices"
        '
        'tsmChangeActiviesYear
        '
        Me.tsmChangeActiviesYear.Image = CType(resources.GetObject("tsmChangeActiviesYear.Image"), System.Drawing.Image)
        Me.tsmChangeActiviesYear.Name = "tsmChangeActiviesYear"
        Me.tsmChangeActiviesYear.Size = New System.Drawing.Size(238, 22)
        Me.tsmChangeActiviesYear.Text = "Select Activities File"
        '
        'toolStripSeparator5
        '
        Me.toolStripSeparator5.Name = "toolStripSeparator5"
        Me.toolStripSeparator5.Size = New System.Drawing.Size(235, 6)
        '
        'AboutToolStripMenuItem
        '
        Me.AboutToolStripMenuItem.Name = "AboutToolStripMenuItem"
        Me.AboutToolStripMenuItem.Size = New System.Drawing.Size(238, 22)
        Me.AboutToolStripMenuItem.Text = "&About..."
        '
        'tooMain
        '
        Me.tooMain.Dock = System.Windows.Forms.DockStyle.None
        Me.tooMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsbOpen, Me.tsbSave, Me.tsbRenameRegime, Me.ToolStripSeparator8, Me.tsbPage, Me.tsbPrint, Me.tsbPrintPreview, Me.tsbCopyReport, Me.toolStripSeparator6, Me.tsbBatch, Me.tsbParentApp, Me.tsbPlotsy, Me.ToolStripSeparator1, Me.tsbHelp})
        Me.tooMain.Location = New System.Drawing.Point(3, 24)
        Me.tooMain.Name = "tooMain"
        Me.tooMain.Size = New System.Drawing.Size(260, 25)
        Me.tooMain.TabIndex = 1
        '
        'tsbOpen
        '
        Me.tsbOpen.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbOpen.Image = CType(resources.GetObject("tsbOpen.Image"), System.Drawing.Image)
        Me.tsbOpen.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbOpen.Name = "tsbOpen"
        Me.tsbOpen.Size = New System.Drawing.Size(23, 22)
        Me.tsbOpen.Text = "&Open"
        Me.tsbOpen.ToolTipText = "Open"
        '
        'tsbSave
        '
        Me.tsbSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbSave.Image = CType(resources.GetObject("tsbSave.Image"), System.Drawing.Image)
        Me.tsbSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbSave.Name = "tsbSave"
        Me.tsbSave.Size = New System.Drawing.Size(23, 22)
        Me.tsbSave.Text = "&Save"
        '
        'tsbRenameRegime
        '
        Me.tsbRenameRegime.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbRenameRegime.Image = CType(resources.GetObject("tsbRenameRegime.Image"), System.Drawing.Image)
        Me.tsbRenameRegime.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbRenameRegime.Name = "tsbRenameRegime"
        Me.tsbRenameRegime.Size = New System.Drawing.Size(23, 22)
        Me.tsbRenameRegime.Text = "Rename Regime"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(6, 25)
        '
        'tsbPage
        '
        Me.tsbPage.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPage.Image = CType(resources.GetObject("tsbPage.Image"), System.Drawing.Image)
        Me.tsbPage.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPage.Name = "tsbPage"
        Me.tsbPage.Size = New System.Drawing.Size(23, 22)
        Me.tsbPage.Text = "Print Layout"
        Me.tsbPage.Visible = False
        '
        'tsbPrint
        '
        Me.tsbPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrint.Image = CType(resources.GetObject("tsbPrint.Image"), System.Drawing.Image)
        Me.tsbPrint.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrint.Name = "tsbPrint"
        Me.tsbPrint.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrint.Text = "&Print"
        '
        'tsbPrintPreview
        '
        Me.tsbPrintPreview.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPrintPreview.Image = CType(resources.GetObject("tsbPrintPreview.Image"), System.Drawing.Image)
        Me.tsbPrintPreview.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPrintPreview.Name = "tsbPrintPreview"
        Me.tsbPrintPreview.Size = New System.Drawing.Size(23, 22)
        Me.tsbPrintPreview.Text = "Print Preview"
        '
        'tsbCopyReport
        '
        Me.tsbCopyReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbCopyReport.Image = CType(resources.GetObject("tsbCopyReport.Image"), System.Drawing.Image)
        Me.tsbCopyReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbCopyReport.Name = "tsbCopyReport"
        Me.tsbCopyReport.Size = New System.Drawing.Size(23, 22)
        Me.tsbCopyReport.Text = "&Copy Report"
        '
        'toolStripSeparator6
        '
        Me.toolStripSeparator6.Name = "toolStripSeparator6"
        Me.toolStripSeparator6.Size = New System.Drawing.Size(6, 25)
        '
        'tsbBatch
        '
        Me.tsbBatch.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbBatch.Image = CType(resources.GetObject("tsbBatch.Image"), System.Drawing.Image)
        Me.tsbBatch.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbBatch.Name = "tsbBatch"
        Me.tsbBatch.Size = New System.Drawing.Size(23, 22)
        Me.tsbBatch.Text = "Batch Process"
        '
        'tsbParentApp
        '
        Me.tsbParentApp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbParentApp.Image = CType(resources.GetObject("tsbParentApp.Image"), System.Drawing.Image)
        Me.tsbParentApp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbParentApp.Name = "tsbParentApp"
        Me.tsbParentApp.Size = New System.Drawing.Size(23, 22)
        Me.tsbParentApp.Text = "Return to TIPSY"
        '
        'tsbPlotsy
        '
        Me.tsbPlotsy.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbPlotsy.Enabled = False
        Me.tsbPlotsy.Image = CType(resources.GetObject("tsbPlotsy.Image"), System.Drawing.Image)
        Me.tsbPlotsy.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbPlotsy.Name = "tsbPlotsy"
        Me.tsbPlotsy.Size = New System.Drawing.Size(23, 22)
        Me.tsbPlotsy.Text = "Send data to Plotsy"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(6, 25)
        '
        'tsbHelp
        '
        Me.tsbHelp.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tsbHelp.Image = CType(resources.GetObject("tsbHelp.Image"), System.Drawing.Image)
        Me.tsbHelp.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.tsbHelp.Name = "tsbHelp"
        Me.tsbHelp.Size = New System.Drawing.Size(23, 22)
        Me.tsbHelp.Text = "He&lp"
        Me.tsbHelp.ToolTipText = "View Help"
        '
        'cmsRegime
        '
        Me.cmsRegime.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsmRegimeRemove})
        Me.cmsRegime.Name = "cmsRegime"
        Me.cmsRegime.Size = New System.Drawing.Size(161, 26)
        '
        'tsmRegimeRemove
        '
        Me.tsmRegimeRemove.Image = CType(resources.GetObject("tsmRegimeRemove.Image"), System.Drawing.Image)
        Me.tsmRegimeRemove.Name = "tsmRegimeRemove"
        Me.tsmRegimeRemove.Size = New System.Drawing.Size(160, 22)
        Me.tsmRegimeRemove.Text = "Remove Regime"
        '
        'watchTemp
        '
        Me.watchTemp.EnableRaisingEvents = True
        Me.watchTemp.NotifyFilter = System.IO.NotifyFilters.FileName
        Me.watchTemp.SynchronizingObject = Me
        '
        'diaPageSetup
        '
        Me.diaPageSetup.Document = Me.prnTable
        '
        'prnTable
        '
        Me.prnTable.DocumentName = "Table"
        '
        'diaPrint
        '
        Me.diaPrint.Document = Me.prnTable
        Me.diaPrint.UseEXDialog = True
        '
        'timStart
        '
        '
        'img
        '
        Me.img.ImageStream = CType(resources.GetObject("img.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.img.TransparentColor = System.Drawing.Color.Transparent
        Me.img.Images.SetKeyName(0, "ProtectFormHS.png")
        '
        'imgMsg
        '
        Me.imgMsg.ImageStream = CType(resources.GetObject("imgMsg.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.imgMsg.TransparentColor = System.Drawing.Color.Empty
        Me.imgMsg.Images.SetKeyName(0, "Information.bmp")
        Me.imgMsg.Images.SetKeyName(1, "Warning.bmp")
        Me.imgMsg.Images.SetKeyName(2, "Critical.bmp")
        '
        'hlp
        '
        Me.hlp.HelpNamespace = "F:\VB.NET2010\DRAVOLOR\DRAVOLOR\bin\Release\Dravolor.chm"
        '
        'tsmWhatsNew
        '
        Me.tsmWhatsNew.Name = "tsmWhatsNew"
        Me.tsmWhatsNew.Size = New System.Drawing.Size(238, 22)
        Me.tsmWhatsNew.Text = "What's New"
        '
        'frmDravolor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(961, 716)
        Me.Controls.Add(Me.ToolStripContainer1)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.mnuMain
        Me.Name = "frmDravolor"
        Me.ToolStripContainer1.BottomToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.BottomToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ContentPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.ResumeLayout(False)
        Me.ToolStripContainer1.TopToolStripPanel.PerformLayout()
        Me.ToolStripContainer1.ResumeLayout(False)
        Me.ToolStripContainer1.PerformLayout()
        Me.stpStatus.ResumeLayout(False)
        Me.stpStatus.PerformLayout()
        Me.sptMain.Panel1.ResumeLayout(False)
        Me.sptMain.Panel1.PerformLayout()
        Me.sptMain.Panel2.ResumeLayout(False)
        CType(Me.sptMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sptMain.ResumeLayout(False)
        Me.cmsHeadStone.ResumeLayout(False)
        Me.tabsMain.ResumeLayout(False)
        Me.tabRegime.ResumeLayout(False)
        Me.tabRegime.PerformLayout()
        Me.sptRegime.Panel1.ResumeLayout(False)
        Me.sptRegime.Panel2.ResumeLayout(False)
        CType(Me.sptRegime, System.ComponentModel.ISupportInitialize).EndInit()
        Me.sptRegime.ResumeLayout(False)
        Me.grpHeader.ResumeLayout(False)
        Me.grpHeader.PerformLayout()
        Me.cmsHeader.ResumeLayout(False)
        Me.grpRegime.ResumeLayout(False)
        Me.grpRegime.PerformLayout()
        Me.tabCost.ResumeLayout(False)
        Me.tabCost.PerformLayout()
        Me.tabBenefits.ResumeLayout(False)
        CType(Me.picBenefits, System.ComponentModel.ISupportInitialize).EndInit()
        Me.cmsReport.ResumeLayout(False)
        Me.tabResults.ResumeLayout(False)
        CType(Me.picResults, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabReport.ResumeLayout(False)
        CType(Me.picReport, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabCompare.ResumeLayout(False)
        Me.tabCompare.PerformLayout()
        CType(Me.picCompare, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tabSensitivity.ResumeLayout(False)
        CType(Me.picSensitivity, System.ComponentModel.ISupportInitialize).EndInit()
        Me.mnuMain.ResumeLayout(False)
        Me.mnuMain.PerformLayout()
        Me.tooMain.ResumeLayout(False)
        Me.tooMain.PerformLayout()
        Me.cmsRegime.ResumeLayout(False)
        CType(Me.watchTemp, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
